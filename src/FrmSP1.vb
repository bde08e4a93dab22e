' Edits the payment schedule of one Stock_F record, whose Number arrives in T_NumRec at load. Each
' schedule line is a row of DG, taken from the record's Stock_J rows and, through each row's
' NumDoc, from one ACC_K record. Fill_Card loads the header fields and then calls Majed, Ref and
' SumNumbers. CmdRef rebuilds the unsettled part of the schedule from Soler, CPay, Payment and
' Pay, and cell editing goes through three floating editors that Activation_Item opens and
' PSetCellValue commits. SS_Save undoes the entries an earlier save made for rows still open,
' writes them again from DG and rewrites Stock_J. Each query goes to SQL Server or Access
' depending on DatabaseType and fills the shared DataSet DS.
Imports System.Data.OleDb
Imports System.Data.SqlClient

Public Class FrmSP1
    ''' <summary>
    ''' One DataSet used by every method. DataAdapter.Fill adds rows to a table that already exists,
    ''' so each lookup clears its table, or the whole set, before the next lookup reads Rows(0). A
    ''' row left over would make that read return the previous record.
    ''' </summary>
    Private DS As New DataSet
    ''' <summary>
    ''' CmdExit_Click sets Ok to True before saving and SS_Save sets it to False on failure, which
    ''' decides whether the form closes. Inv tells the next Add_Rec call to tag its ACC_E line with
    ''' this invoice. Add_Rec resets Inv after every call, so it must be set again before each call
    ''' that needs it.
    ''' </summary>
    Private Ok, Inv As Boolean
    ''' <summary>
    ''' SNumInv is the NumInv text of Stock_F and is copied into ACC_K and into generated document
    ''' numbers. NoInv is copied from tNoInv at load; Majed uses it to choose print rights, and
    ''' SS_Save uses it to choose the ttpDate text.
    ''' </summary>
    Private SNumInv, NoInv As String
    ''' <summary>
    ''' Replaced by a new adapter for every SQL Server query. AAdapt plays the same role for Access,
    ''' and DatabaseType decides which of the two is used.
    ''' </summary>
    Private Adapt As New SqlDataAdapter

    ''' <summary>
    ''' The cell that the open floating editor belongs to, captured by Activation_Item.
    ''' PSetCellValue writes to this cell rather than to the current cell, which a click may already
    ''' have moved.
    ''' </summary>
    Private LastCol, LastRow As Integer
    Public IsSave As Boolean = False
    ''' <summary>
    ''' True from the moment an editor opens until PSetCellValue or Escape closes it. DG_CellClick
    ''' uses it to commit the pending edit before the click takes effect.
    ''' </summary>
    Private bDoNotEdit As Boolean = False
    ''' <summary>
    ''' True only while an F2 press is being handled. It tells pEditGrid to preload the editor with
    ''' the cell's value instead of starting empty and replaying the typed key.
    ''' </summary>
    Private bF2Key As Boolean = False
    Private AAdapt As New OleDbDataAdapter
    ''' <summary>
    ''' Class-level counters shared by several methods. The dialog handlers store ShowDialog results
    ''' in i, the Enter handlers step through columns with i, and SS_Save receives NumB values in i
    ''' and j. Ref and SumNumbers declare their own locals.
    ''' </summary>
    Private i, j As Integer
    ''' <summary>
    ''' NumCode11 is the Number of the account shown in Code11, or 0 when none matches;
    ''' Code11_TextChanged keeps it current. NumRec is the Stock_F Number this form edits. NumQ is
    ''' that record's NumRec column and serves as the ACC_E Number for summary lines.
    ''' </summary>
    Private NumCode11, NumRec, NumQ As Integer

    ''' <summary>
    ''' Doubles every single quote so that a value can sit inside a quoted SQL literal; for example,
    ''' it's becomes it''s. Convert.ToString turns Nothing and DBNull into an empty string, so null
    ''' columns become empty literals.
    ''' </summary>
    Private Function SqlText(ByVal Value As Object) As String
        Return Convert.ToString(Value).Replace("'", "''")
    End Function

    ''' <summary>
    ''' Columns 3 to 7 hold the ACC_K document fields. When Users_Check(22) is false they are
    ''' hidden, leaving only the amount, date and note, and column 2 fills the remaining width.
    ''' Columns 8 to 10 keep their designed settings.
    ''' </summary>
    Private Sub DG_Size()
        On Error Resume Next
        With DG
            .Columns(0).Width = 75
            .Columns(1).Width = 90
            If Users_Check(22) = True Then
                .Columns(3).Width = 75
                .Columns(4).Width = 75
                .Columns(5).Width = 80
                .Columns(6).Width = 180
                .Columns(7).Width = 70
            Else
                .Columns(3).Visible = False
                .Columns(4).Visible = False
                .Columns(5).Visible = False
                .Columns(6).Visible = False
                .Columns(7).Visible = False
            End If
            .Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds DG from the database: Stock_J supplies columns 0, 1, 2 and 8, and the ACC_K record
    ''' named by each row's NumDoc supplies columns 3 to 7, 9 and 10. SS_Save calls it after writing
    ''' so that DG shows what was stored.
    ''' </summary>
    Private Sub Ref()
        Dim i, j As Integer
        On Error Resume Next
        With DG
            ' Removes row 0 once for each existing row, which empties DG. New rows are then added
            ' by raising RowCount.
            For i = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next
            If DatabaseType = True Then
                ' Ordering by Date and then NumDoc puts the schedule in date order. Rows sharing a
                ' date keep their document order.
                Adapt = New SqlDataAdapter("SELECT * FROM [Stock_J] Where [NumInv] = " & NumRec & " Order By [Date], [NumDoc]", GSQLConnection)
                Adapt.Fill(DS, "Stock_J")
                Call DG_Size()
            Else
                AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_J] Where [NumInv] = " & NumRec & " Order By [Date], [NumDoc]", AccessConnection)
                AAdapt.Fill(DS, "Stock_J")
                Call DG_Size()
            End If
            ' Each Stock_J row becomes DG row j. RowCount is raised one at a time, so row j exists
            ' before its cells are written.
            For j = 0 To DS.Tables("Stock_J").Rows.Count - 1
                .RowCount += 1
                .Item(0, j).Value = DS.Tables("Stock_J").Rows(j)("Payment").ToString
                .Item(1, j).Value = Format(CDate(DS.Tables("Stock_J").Rows(j)("Date").ToString), "yyyy/MM/dd")
                .Item(2, j).Value = DS.Tables("Stock_J").Rows(j)("Note").ToString
                ' A NumDoc of 0 marks a line that has no ACC_K record. Only lines with a record
                ' get columns 3 to 7, 9 and 10 filled.
                If Val(DS.Tables("Stock_J").Rows(j)("NumDoc").ToString) <> 0 Then
                    If DatabaseType = True Then
                        Adapt = New SqlDataAdapter("SELECT * FROM [ACC_K] Where [Number] = " & DS.Tables("Stock_J").Rows(j)("NumDoc").ToString, GSQLConnection)
                        Adapt.Fill(DS, "ACC_K")
                    Else
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_K] Where [Number] = " & DS.Tables("Stock_J").Rows(j)("NumDoc").ToString, AccessConnection)
                        AAdapt.Fill(DS, "ACC_K")
                    End If
                    If DS.Tables("ACC_K").Rows.Count > 0 Then
                        .Item(3, j).Value = DS.Tables("ACC_K").Rows(0)("NumDoc").ToString
                        .Item(4, j).Value = DS.Tables("ACC_K").Rows(0)("Type").ToString
                        .Item(5, j).Value = DS.Tables("ACC_K").Rows(0)("Code2").ToString
                        .Item(6, j).Value = DS.Tables("ACC_K").Rows(0)("Name2").ToString
                        .Item(7, j).Value = DS.Tables("ACC_K").Rows(0)("SPay").ToString
                        ' Column 9 joins NumRec2 to NumRec5 as text, so Val reads it as 0 only
                        ' when all four are zero. For example, "0"&"0"&"0"&"0" gives "0000", but
                        ' "0"&"15"&"0"&"0" gives "01500", which Val reads as 1500. CmdRef, F8 and
                        ' SS_Save treat a zero here as meaning no later record refers to this one.
                        .Item(9, j).Value = DS.Tables("ACC_K").Rows(0)("NumRec2").ToString & DS.Tables("ACC_K").Rows(0)("NumRec3").ToString & DS.Tables("ACC_K").Rows(0)("NumRec4").ToString & DS.Tables("ACC_K").Rows(0)("NumRec5").ToString
                        .Item(10, j).Value = DS.Tables("ACC_K").Rows(0)("SolPay").ToString
                    End If
                    ' Cleared for each row, so the next row's lookup starts from an empty ACC_K
                    ' table and Rows(0) is that row's own record.
                    DS.Tables("ACC_K").Clear()
                End If
                ' Column 8 keeps the ACC_K Number even when no record was found. A zero there
                ' marks a row that has never been saved.
                .Item(8, j).Value = DS.Tables("Stock_J").Rows(j)("NumDoc").ToString
                Application.DoEvents()
            Next
            ' Fifty blank rows are appended for new entries. SS_Save skips them because their
            ' column 0 is empty.
            .RowCount += 50
            DS.Clear()
        End With
    End Sub

    ''' <summary>
    ''' Resolves an account typed into column 5 (by code) or column 6 (by name) and fills both
    ''' columns from ACC_A. Every other column just receives the text as typed.
    ''' </summary>
    Private Sub Check_Wafa(ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Col = 5 And TextValue <> "" Then
                If DatabaseType = True Then
                    Adapt = New SqlDataAdapter("SELECT * FROM [ACC_A] Where [Code] = @Code", GSQLConnection)
                    Adapt.SelectCommand.Parameters.AddWithValue("@Code", TextValue)
                    Adapt.Fill(DS, "ACC_A")
                Else
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Code] = ?", AccessConnection)
                    AAdapt.SelectCommand.Parameters.AddWithValue("@Code", TextValue)
                    AAdapt.Fill(DS, "ACC_A")
                End If
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    ' An account whose NoName is true is rejected with a message, and the cells
                    ' keep their previous values.
                    If CBool(DS.Tables("ACC_A").Rows(0)("NoName").ToString()) = True Then
                        MsgBox("الحساب الذي أدخلته مرفوض ، لأنه حساب رئيسي", MsgBoxStyle.Exclamation, STitle)
                    Else
                        .Item(5, Row).Value = DS.Tables("ACC_A").Rows(0)("Code").ToString
                        .Item(6, Row).Value = DS.Tables("ACC_A").Rows(0)("Name").ToString
                    End If
                Else
                    ' When no account matches, the typed text seeds the FrmAL1 picker, which can
                    ' fill columns 5 and 6 itself. DS is cleared first so the empty ACC_A table
                    ' does not carry into later lookups.
                    DS.Clear()
                    Call Activation_FrmAL1(TextValue, "", Row)
                End If
                DS.Clear()
            ElseIf Col = 6 And TextValue <> "" Then
                If DatabaseType = True Then
                    Adapt = New SqlDataAdapter("SELECT * FROM [ACC_A] Where [Name] = @Name", GSQLConnection)
                    Adapt.SelectCommand.Parameters.AddWithValue("@Name", TextValue)
                    Adapt.Fill(DS, "ACC_A")
                Else
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Name] = ?", AccessConnection)
                    AAdapt.SelectCommand.Parameters.AddWithValue("@Name", TextValue)
                    AAdapt.Fill(DS, "ACC_A")
                End If
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    If CBool(DS.Tables("ACC_A").Rows(0)("NoName").ToString()) = True Then
                        MsgBox("الحساب الذي أدخلته مرفوض ، لأنه حساب رئيسي", MsgBoxStyle.Exclamation, STitle)
                    Else
                        .Item(5, Row).Value = DS.Tables("ACC_A").Rows(0)("Code").ToString
                        .Item(6, Row).Value = DS.Tables("ACC_A").Rows(0)("Name").ToString
                    End If
                Else
                    DS.Clear()
                    Call Activation_FrmAL1("", TextValue, Row)
                End If
                DS.Clear()
            Else
                ' This covers columns 2 and 4, which come from ACombo1, and the other Text1
                ' columns such as 3.
                .Item(Col, Row).Value = TextValue
            End If
        End With
    End Sub

    ''' <summary>
    ''' Commits whichever floating editor is visible into cell (Col, Row) and hides it. Callers pass
    ''' LastCol and LastRow, so the value goes to the cell the editor was opened on.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Text1.Visible = True Then
                If Col = 0 Then
                    ' Column 0 holds the amount and is stored as its Val, so "12a" becomes 12. The
                    ' totals are then recomputed.
                    .Item(Col, Row).Value = Val(Text1.Text)
                    Call SumNumbers()
                Else
                    Call Check_Wafa(Text1.Text, Col, Row)
                End If
                Text1.Visible = False
            ElseIf TDate.Visible = True Then
                ' Dates are stored as yyyy/MM/dd text, which SS_Save and the date editors read
                ' back through CDate.
                .Item(Col, Row).Value = Format(TDate.Value, "yyyy/MM/dd")
                TDate.Visible = False
            ElseIf ACombo1.Visible = True Then
                Call Check_Wafa(ACombo1.Text, Col, Row)
                ACombo1.Visible = False
            End If
            ' Clearing the flag stops DG_CellClick from committing again.
            bDoNotEdit = False
        End With
    End Sub

    ''' <summary>
    ''' A selects the editor: 1 opens ACombo1 for columns 2 and 4, 2 opens Text1, and 3 opens TDate.
    ''' The editor is sized to the current cell, placed over it, given the cell's colours and
    ''' focused.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        bDoNotEdit = True
        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex
        If A = 1 Then
            With DG.CurrentCell
                Dim Rect As Rectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                ' MaxLength changes only for the columns listed here. Any other column keeps the
                ' limit that was last set.
                If LastCol = 2 Then
                    ACombo1.MaxLength = 255
                ElseIf LastCol = 4 Then
                    ACombo1.MaxLength = 30
                End If
                ACombo1.Size = DG.CurrentCell.Size
                ' Mirrors the cell's horizontal position inside DG. With DG.Left 10, DG.Width 500,
                ' Rect.Left 20 and Rect.Width 75, the editor's left edge is 10 + 500 − 20 − 75 =
                ' 415.
                ACombo1.Left = DG.Width - Rect.Width - Rect.Left + DG.Left
                ACombo1.Top = Rect.Top + DG.Top
                ACombo1.BackColor = DG.CurrentCell.Style.BackColor
                ACombo1.ForeColor = DG.CurrentCell.Style.ForeColor
                ACombo1.Visible = True
                ACombo1.Focus()
            End With
        ElseIf A = 2 Then
            With DG.CurrentCell
                Dim Rect As Rectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                If LastCol = 0 Then
                    Text1.MaxLength = 14
                ElseIf LastCol = 3 Then
                    Text1.MaxLength = 15
                ElseIf LastCol = 5 Then
                    Text1.MaxLength = 9
                ElseIf LastCol = 6 Then
                    Text1.MaxLength = 50
                End If
                Text1.Size = DG.CurrentCell.Size
                Text1.Left = DG.Width - Rect.Width - Rect.Left + DG.Left
                Text1.Top = Rect.Top + DG.Top
                Text1.BackColor = DG.CurrentCell.Style.BackColor
                Text1.ForeColor = DG.CurrentCell.Style.ForeColor
                Text1.Visible = True
                Text1.Focus()
            End With
        ElseIf A = 3 Then
            With DG.CurrentCell
                Dim Rect As Rectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                TDate.Size = DG.CurrentCell.Size
                TDate.Left = DG.Width - Rect.Width - Rect.Left + DG.Left
                TDate.Top = Rect.Top + DG.Top
                TDate.BackColor = DG.CurrentCell.Style.BackColor
                TDate.ForeColor = DG.CurrentCell.Style.ForeColor
                TDate.Visible = True
                TDate.Focus()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Opens the FrmAL1 account picker, provided Users_CheckL(1) allows it, and copies the chosen
    ''' account into columns 5 and 6 of Row. The search text goes through the shared tCode and
    ''' tName.
    ''' </summary>
    Private Sub Activation_FrmAL1(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_CheckL(1) = True Then
            Dim FTree As New FrmAL1
            tCode = ttCode
            tName = ttName
            i = FTree.ShowDialog(Me)
            ' A result of 1 or 6 means DialogResult.OK or DialogResult.Yes. Any other result
            ' leaves the row unchanged.
            If i = 6 Or i = 1 Then
                Dim Z As DataGridViewRow
                ' When several rows are selected, each one overwrites the same two cells, so the
                ' last one enumerated is kept.
                For Each Z In FTree.DG.SelectedRows
                    DG.Item(5, Row).Value = FTree.DG.Item(1, Z.Index).Value
                    DG.Item(6, Row).Value = FTree.DG.Item(2, Z.Index).Value
                Next
            End If
            FTree.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Starts editing the cell at (Col, Row) in response to a keystroke or F2, choosing the editor
    ''' by column. Enter (13) and Escape (27) do nothing here because the KeyDown handlers deal with
    ''' them.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
            ' DG_KeyDown passes Chr(Keys.F2), which is Chr(113), so an F2 press also gets past the
            ' Enter and Escape check.
            If bF2Key = True Then
                If Col = 1 Then
                    Call Activation_Item(3)
                    If DG.Item(Col, Row).Value = "" Then
                        TDate.Value = FPay.Value
                    Else
                        TDate.Value = DG.Item(Col, Row).Value
                    End If
                ElseIf Col = 2 Then
                    Call Read_Text(ACombo1, "Stock_J", "Note")
                    Call Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value
                ElseIf Col = 4 Then
                    Call Read_Text(ACombo1, "ACC_K", "Type")
                    Call Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value
                ElseIf Col <> 7 And (DG.Item(7, Row).Value = "" Or DG.Item(7, Row).Value = "غير مسدد") Then
                    Call Activation_Item(2)
                    Text1.Text = DG.Item(Col, Row).Value
                End If
                ' Moves the caret to the end of the preloaded text.
                If Col <> 1 Then SendKeys.Send("{End}")
            Else
                If Col = 1 Then
                    Call Activation_Item(3)
                    If DG.Item(Col, Row).Value = "" Then
                        TDate.Value = FPay.Value
                    Else
                        TDate.Value = DG.Item(Col, Row).Value
                    End If
                ElseIf Col = 2 Then
                    Call Read_Text(ACombo1, "Stock_J", "Note")
                    Call Activation_Item(1)
                    ACombo1.Text = ""
                    ' Opening the editor takes the keystroke, so it is replayed with SendKeys. The
                    ' key that started the edit becomes the editor's first character.
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 4 Then
                    Call Read_Text(ACombo1, "ACC_K", "Type")
                    Call Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col <> 7 And (DG.Item(7, Row).Value = "" Or DG.Item(7, Row).Value = "غير مسدد") Then
                    Call Activation_Item(2)
                    Text1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                    SendKeys.Send("{End}")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Resets the header fields, then overwrites them from the Stock_F row whose Number is NumRec
    ''' when that row exists. It then calls Majed, Ref and SumNumbers in that order.
    ''' </summary>
    Private Sub Fill_Card()
        On Error Resume Next
        SolNet.Text = ""
        SolD.Text = ""
        Balance.Text = ""
        Soler.Text = ""
        Me.Pay.Text = "أسبوعي"
        Me.CPay.Text = ""
        Me.Payment.Text = ""
        FPay.Value = Now.Date
        SNumInv = ""
        Me.Total.Text = "0.00"
        ' Setting Code11 fires Code11_TextChanged, which looks up NumCode11 and Name11. Name11 is
        ' then overwritten with Users_Name11.
        Me.Check21.Checked = Users_Check(21)
        Code11.Text = Users_Code11
        Name11.Text = Users_Name11
        If DataBaseType = True Then
            Adapt = New SqlDataAdapter("SELECT * FROM [Stock_F] Where [Number] = " & NumRec, GSQLConnection)
            Adapt.Fill(DS, "Stock_F")
        Else
            AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_F] Where [Number] = " & NumRec, AccessConnection)
            AAdapt.Fill(DS, "Stock_F")
        End If
        If DS.Tables("Stock_F").Rows.Count > 0 Then
            ' Kept for SS_Save, which uses it as the ACC_E Number of the summary lines and as
            ' NumRec1 when Check21 is checked.
            NumQ = DS.Tables("Stock_F").Rows(0)("NumRec").ToString
            SNumInv = DS.Tables("Stock_F").Rows(0)("NumInv").ToString
            SolNet.Text = DS.Tables("Stock_F").Rows(0)("SolNet").ToString
            SolD.Text = DS.Tables("Stock_F").Rows(0)("SolD").ToString
            ' For example, SolNet 5000 and SolD 1200 give a Balance of 3800, rounded to
            ' Users_Digits.
            Balance.Text = Math.Round((Val(SolNet.Text) - Val(SolD.Text)), Users_Digits)
            Pay.Text = DS.Tables("Stock_F").Rows(0)("Pay").ToString
            CPay.Text = DS.Tables("Stock_F").Rows(0)("CPay").ToString
            Payment.Text = DS.Tables("Stock_F").Rows(0)("Payment").ToString
            FPay.Value = DS.Tables("Stock_F").Rows(0)("FPay").ToString
        End If
        DS.Clear()
        ' Ref fills the rows, and SumNumbers then totals them into Soler. Changing Soler fires
        ' Soler_TextChanged, which recomputes Balance and Payment.
        Call Majed()
        Call Ref()
        Call SumNumbers()
    End Sub

    ''' <summary>
    ''' Writes one ACC_E line through Data_Insert for the current journal entry. Its Number is
    ''' tNumInv, its Num is NumP and its text is gStr, while currency and date come from the Stock_F
    ''' row already in DS. When Stock_F Send is true, it also calls Make_HR and, for invoice-tagged
    ''' lines, Ins_To_Pay.
    ''' </summary>
    Private Sub Add_Rec(ByVal Amount As Double, ByVal SCode As String, ByVal SName As String, ByVal NumCode As Integer, ByVal TF As Boolean)
        On Error Resume Next
        Dim InvNum, A As Integer
        Dim SSNumInv As String
        ' Only when the caller has set Inv does the line carry this invoice's SNumInv and NumRec.
        ' Otherwise it gets an empty string and 0.
        If Inv = True Then
            SSNumInv = SNumInv
            InvNum = NumRec
        Else
            SSNumInv = ""
            InvNum = 0
        End If
        ' NumP values 1 and 2 give 0, and 100 and 101 give 1. The value is written to the NumInv
        ' column, so SS_Save's NumInv = 1 query finds exactly the summary lines.
        If NumP < 100 Then A = 0 Else A = 1
        ' The values map onto the column list in order. Maden gets Amount and Daen gets 0, NumInv
        ' gets A, SNumDoc gets SSNumInv and NumDoc gets InvNum.
        If TF = True Then
            Call Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", _
                tNumInv & ", " & NumP & ", '" & SqlText(DS.Tables("Stock_F").Rows(0)("Money")) & "', '" & SqlText(DS.Tables("Stock_F").Rows(0)("RMoney")) & "', " & DS.Tables("Stock_F").Rows(0)("SolM").ToString & ", " & NumCode & ", '" & SqlText(SCode) & "', '" & SqlText(SName) & "', " & Amount & ", 0, '" & SqlText(gStr) & "', " & Change_To_String(False) & ", '', " & A & ", '" & SqlText(SSNumInv) & "', " & InvNum & ", 0, 0, '', '', '" & Format(CDate(DS.Tables("Stock_F").Rows(0)("Date").ToString), S_Date) & "'")
        Else
            ' The value list is the same as above, but Daen is named before Maden, so Amount lands
            ' in Daen and 0 in Maden.
            Call Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Daen], [Maden], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", _
                tNumInv & ", " & NumP & ", '" & SqlText(DS.Tables("Stock_F").Rows(0)("Money")) & "', '" & SqlText(DS.Tables("Stock_F").Rows(0)("RMoney")) & "', " & DS.Tables("Stock_F").Rows(0)("SolM").ToString & ", " & NumCode & ", '" & SqlText(SCode) & "', '" & SqlText(SName) & "', " & Amount & ", 0, '" & SqlText(gStr) & "', " & Change_To_String(False) & ", '', " & A & ", '" & SqlText(SSNumInv) & "', " & InvNum & ", 0, 0, '', '', '" & Format(CDate(DS.Tables("Stock_F").Rows(0)("Date").ToString), S_Date) & "'")
        End If
        ' TF is passed on to Make_HR and chooses the flag given to Ins_To_Pay, so the side chosen
        ' for the ACC_E line is matched by both calls.
        If CBool(DS.Tables("Stock_F").Rows(0)("Send").ToString) = True Then
            If TF = True Then
                Call Make_HR(Amount, Val(DS.Tables("Stock_F").Rows(0)("SolM").ToString), DS.Tables("Stock_F").Rows(0)("Money").ToString, True, SCode)
                If Inv = True And InvNum <> 0 Then Call Ins_To_Pay(Amount, 0, InvNum, False, Val(DS.Tables("Stock_F").Rows(0)("SolM").ToString), tNumInv, "", SCode, SName, NumCode)
            Else
                Call Make_HR(Amount, Val(DS.Tables("Stock_F").Rows(0)("SolM").ToString), DS.Tables("Stock_F").Rows(0)("Money").ToString, False, SCode)
                If Inv = True And InvNum <> 0 Then Call Ins_To_Pay(Amount, 0, InvNum, True, Val(DS.Tables("Stock_F").Rows(0)("SolM").ToString), tNumInv, "", SCode, SName, NumCode)
            End If
        End If
        ' Inv applies to one call only.
        Inv = False
    End Sub

    ''' <summary>
    ''' Replaces everything the last save generated for the rows that are still open, then writes DG
    ''' again. Step one undoes each eligible ACC_K record together with its ACC_D and ACC_E entries.
    ''' Step two undoes the summary lines, step three writes new records row by row, step four adds
    ''' the summary pair, and the last step updates Stock_F and reloads DG.
    ''' </summary>
    Private Sub SS_Save()
        Dim ttpDate, pDate, sAmount, sPart As String
        Dim x, y, k, r As Integer
        ' A failing step stops the save at SaveFailed: it is reported and Ok is False, the invoice not marked saved.
        On Error GoTo SaveFailed
        Me.Cursor = Cursors.WaitCursor
        Call Open_Net()
        If DatabaseType = True Then
            Adapt = New SqlDataAdapter("SELECT * FROM [Stock_F] Where [Number] = " & NumRec, GSQLConnection)
            Adapt.Fill(DS, "Stock_F")
            ' Only Stock_J rows with a nonzero NumDoc have an ACC_K record to undo.
            Adapt = New SqlDataAdapter("SELECT * FROM [Stock_J] Where [NumInv] = " & NumRec & " And [NumDoc] <> 0", GSQLConnection)
            Adapt.Fill(DS, "Stock_J")
            ' The ACC_Y row for the Stock_F currency supplies SolO, Money and PMoney, which are
            ' used to spell amounts in words.
            Adapt = New SqlDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = @Money", GSQLConnection)
            Adapt.SelectCommand.Parameters.AddWithValue("@Money", DS.Tables("Stock_F").Rows(0)("Money").ToString)
            Adapt.Fill(DS, "ACC_Y")
        Else
            AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_F] Where [Number] = " & NumRec, AccessConnection)
            AAdapt.Fill(DS, "Stock_F")
            AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_J] Where [NumInv] = " & NumRec & " And [NumDoc] <> 0", AccessConnection)
            AAdapt.Fill(DS, "Stock_J")
            AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = ?", AccessConnection)
            AAdapt.SelectCommand.Parameters.AddWithValue("@Money", DS.Tables("Stock_F").Rows(0)("Money").ToString)
            AAdapt.Fill(DS, "ACC_Y")
        End If

        For x = 0 To DS.Tables("Stock_J").Rows.Count - 1
            If DatabaseType = True Then
                Adapt = New SqlDataAdapter("SELECT * FROM [ACC_K] Where [Number] = " & DS.Tables("Stock_J").Rows(x)("NumDoc").ToString, GSQLConnection)
                Adapt.Fill(DS, "ACC_K")
            Else
                AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_K] Where [Number] = " & DS.Tables("Stock_J").Rows(x)("NumDoc").ToString, AccessConnection)
                AAdapt.Fill(DS, "ACC_K")
            End If
            If DS.Tables("ACC_K").Rows.Count > 0 Then
                ' A record is undone only when its SPay is still the unpaid text and NumRec2 to
                ' NumRec5 are all zero. Records that are settled or referred to stay untouched,
                ' and their rows keep their NumDoc.
                If DS.Tables("ACC_K").Rows(0)("SPay").ToString = "غير مسدد" And Val(DS.Tables("ACC_K").Rows(0)("NumRec2").ToString) = 0 And Val(DS.Tables("ACC_K").Rows(0)("NumRec3").ToString) = 0 And Val(DS.Tables("ACC_K").Rows(0)("NumRec4").ToString) = 0 And Val(DS.Tables("ACC_K").Rows(0)("NumRec5").ToString) = 0 Then
                    ' NumRec1 names the ACC_D and ACC_E entries written with the record. When
                    ' Part1 is true those entries are the shared NumQ lines, which step two
                    ' handles instead.
                    If Val(DS.Tables("ACC_K").Rows(0)("NumRec1").ToString) <> 0 And CBool(DS.Tables("ACC_K").Rows(0)("Part1").ToString) = False Then
                        If CBool(DS.Tables("ACC_K").Rows(0)("Send").ToString) = True Then
                            If DatabaseType = True Then
                                Adapt = New SqlDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & DS.Tables("ACC_K").Rows(0)("NumRec1").ToString & " Order By [Num]", GSQLConnection)
                                Adapt.Fill(DS, "ACC_E")
                            Else
                                AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & DS.Tables("ACC_K").Rows(0)("NumRec1").ToString & " Order By [Num]", AccessConnection)
                                AAdapt.Fill(DS, "ACC_E")
                            End If
                            ' Each line is replayed with its amount negated. A nonzero Maden goes
                            ' with True and otherwise Daen goes with False, matching the TF that
                            ' Add_Rec used, so the reversal hits the same side.
                            For y = 0 To DS.Tables("ACC_E").Rows.Count - 1
                                If Val(DS.Tables("ACC_E").Rows(y)("Maden").ToString) <> 0 Then
                                    Call Make_HR(-Val(DS.Tables("ACC_E").Rows(y)("Maden").ToString), Val(DS.Tables("ACC_E").Rows(y)("SolM").ToString), DS.Tables("ACC_E").Rows(y)("Money").ToString, True, DS.Tables("ACC_E").Rows(y)("Code").ToString)
                                    Call Make_HR_A(-Val(DS.Tables("ACC_E").Rows(y)("Maden").ToString), Val(DS.Tables("ACC_E").Rows(y)("SolM").ToString), DS.Tables("ACC_E").Rows(y)("Money").ToString, True, DS.Tables("ACC_E").Rows(y)("CCode").ToString)
                                    Call Ins_To_Pay(-Val(DS.Tables("ACC_E").Rows(y)("Maden").ToString), Val(DS.Tables("ACC_E").Rows(y)("Type").ToString), Val(DS.Tables("ACC_E").Rows(y)("NumDoc").ToString), False, Val(DS.Tables("ACC_E").Rows(y)("SolM").ToString), Val(DS.Tables("ACC_E").Rows(y)("Number").ToString), DS.Tables("ACC_E").Rows(y)("Date").ToString, DS.Tables("ACC_E").Rows(y)("Code").ToString, DS.Tables("ACC_E").Rows(y)("Name").ToString, Val(DS.Tables("ACC_E").Rows(y)("NumCode").ToString))
                                Else
                                    Call Make_HR(-Val(DS.Tables("ACC_E").Rows(y)("Daen").ToString), Val(DS.Tables("ACC_E").Rows(y)("SolM").ToString), DS.Tables("ACC_E").Rows(y)("Money").ToString, False, DS.Tables("ACC_E").Rows(y)("Code").ToString)
                                    Call Make_HR_A(-Val(DS.Tables("ACC_E").Rows(y)("Daen").ToString), Val(DS.Tables("ACC_E").Rows(y)("SolM").ToString), DS.Tables("ACC_E").Rows(y)("Money").ToString, False, DS.Tables("ACC_E").Rows(y)("CCode").ToString)
                                    Call Ins_To_Pay(-Val(DS.Tables("ACC_E").Rows(y)("Daen").ToString), Val(DS.Tables("ACC_E").Rows(y)("Type").ToString), Val(DS.Tables("ACC_E").Rows(y)("NumDoc").ToString), True, Val(DS.Tables("ACC_E").Rows(y)("SolM").ToString), Val(DS.Tables("ACC_E").Rows(y)("Number").ToString), DS.Tables("ACC_E").Rows(y)("Date").ToString, DS.Tables("ACC_E").Rows(y)("Code").ToString, DS.Tables("ACC_E").Rows(y)("Name").ToString, Val(DS.Tables("ACC_E").Rows(y)("NumCode").ToString))
                                End If
                            Next
                            DS.Tables("ACC_E").Clear()
                        End If
                        ' The entries are deleted whether or not Send is true. When Send is false
                        ' nothing was posted, so there is nothing to reverse.
                        Call Data_Delete("ACC_D", " Where [Number] = " & DS.Tables("ACC_K").Rows(0)("NumRec1").ToString)
                        Call Data_Delete("ACC_E", " Where [Number] = " & DS.Tables("ACC_K").Rows(0)("NumRec1").ToString)
                    End If
                    Call Data_Delete("ACC_K", " Where [Number] = " & DS.Tables("Stock_J").Rows(x)("NumDoc").ToString)
                End If
            End If
            DS.Tables("ACC_K").Clear()
        Next
        DS.Tables("Stock_J").Clear()
        ' All Stock_J rows of the record are deleted, including those whose ACC_K was kept. They
        ' are rewritten from DG below.
        Call Data_Delete("Stock_J", " Where [NumInv] = " & NumRec)

        ' Lines with NumInv = 1 are the summary pair that Add_Rec wrote with NumP 100 and 101 when
        ' Check21 was checked. They are reversed in the same way as above and then deleted.
        If CBool(DS.Tables("Stock_F").Rows(0)("Send").ToString) = True Then
            If DatabaseType = True Then
                Adapt = New SqlDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & NumQ & " And [NumInv] = 1", GSQLConnection)
                Adapt.Fill(DS, "ACC_E")
            Else
                AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & NumQ & " And [NumInv] = 1", AccessConnection)
                AAdapt.Fill(DS, "ACC_E")
            End If
            For k = 0 To DS.Tables("ACC_E").Rows.Count - 1
                If Val(DS.Tables("ACC_E").Rows(k)("Maden").ToString) <> 0 Then
                    Call Make_HR(-Val(DS.Tables("ACC_E").Rows(k)("Maden").ToString), Val(DS.Tables("ACC_E").Rows(k)("SolM").ToString), DS.Tables("ACC_E").Rows(k)("Money").ToString, True, DS.Tables("ACC_E").Rows(k)("Code").ToString)
                    Call Ins_To_Pay(-Val(DS.Tables("ACC_E").Rows(k)("Maden").ToString), Val(DS.Tables("ACC_E").Rows(k)("Type").ToString), Val(DS.Tables("ACC_E").Rows(k)("NumDoc").ToString), False, Val(DS.Tables("ACC_E").Rows(k)("SolM").ToString), Val(DS.Tables("ACC_E").Rows(k)("Number").ToString), DS.Tables("ACC_E").Rows(k)("Date").ToString, DS.Tables("ACC_E").Rows(k)("Code").ToString, DS.Tables("ACC_E").Rows(k)("Name").ToString, Val(DS.Tables("ACC_E").Rows(k)("NumCode").ToString))
                Else
                    Call Make_HR(-Val(DS.Tables("ACC_E").Rows(k)("Daen").ToString), Val(DS.Tables("ACC_E").Rows(k)("SolM").ToString), DS.Tables("ACC_E").Rows(k)("Money").ToString, False, DS.Tables("ACC_E").Rows(k)("Code").ToString)
                    Call Ins_To_Pay(-Val(DS.Tables("ACC_E").Rows(k)("Daen").ToString), Val(DS.Tables("ACC_E").Rows(k)("Type").ToString), Val(DS.Tables("ACC_E").Rows(k)("NumDoc").ToString), True, Val(DS.Tables("ACC_E").Rows(k)("SolM").ToString), Val(DS.Tables("ACC_E").Rows(k)("Number").ToString), DS.Tables("ACC_E").Rows(k)("Date").ToString, DS.Tables("ACC_E").Rows(k)("Code").ToString, DS.Tables("ACC_E").Rows(k)("Name").ToString, Val(DS.Tables("ACC_E").Rows(k)("NumCode").ToString))
                End If
            Next
            DS.Tables("ACC_E").Clear()
        End If
        Call Data_Delete("ACC_E", " Where [Number] = " & NumQ & " And [NumInv] = 1")

        ' ttpDate is one of two texts: the first for the five NoInv values listed here, the second
        ' for all others. It is stored as the ACC_K NoInv and decides the order of the two journal
        ' lines below.
        If NoInv = "مبيعات" Or NoInv = "مبيعات نقدية" Or NoInv = "مر.مشتريات" Or NoInv = "إخراج" Or NoInv = "إخراج أمانات" Then
            ttpDate = "أوراق قبض"
        Else
            ttpDate = "أوراق دفع"
        End If

        With DG
            For r = 0 To .RowCount - 1
                ' Rows with a zero or empty amount, including the blank padding rows, are skipped
                ' entirely.
                If Val(.Item(0, r).Value) <> 0 Then
                    ' An empty date falls back to FPay.
                    If .Item(1, r).Value = "" Then
                        pDate = Format(FPay.Value, S_Date)
                    Else
                        pDate = Format(CDate(.Item(1, r).Value), S_Date)
                    End If
                    ' A row with no account in column 5 uses the Code11 account and its NumCode11.
                    ' Otherwise FoFo is looked up from ACC_A by code, and keeps its earlier value
                    ' when nothing is found.
                    If .Item(5, r).Value = "" Then
                        tColor = Code11.Text
                        tMensure = Name11.Text
                        FoFo = NumCode11
                    Else
                        tColor = .Item(5, r).Value
                        tMensure = .Item(6, r).Value
                        If DatabaseType = True Then
                            Adapt = New SqlDataAdapter("SELECT * FROM [ACC_A] Where [Code] = @Code", GSQLConnection)
                            Adapt.SelectCommand.Parameters.AddWithValue("@Code", tColor)
                            Adapt.Fill(DS, "ACC_A")
                        Else
                            AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Code] = ?", AccessConnection)
                            AAdapt.SelectCommand.Parameters.AddWithValue("@Code", tColor)
                            AAdapt.Fill(DS, "ACC_A")
                        End If
                        If DS.Tables("ACC_A").Rows.Count > 0 Then
                            FoFo = DS.Tables("ACC_A").Rows(0)("Number").ToString
                        End If
                        DS.Tables("ACC_A").Clear()
                    End If
                    ' An amount with a decimal point is spelled as its whole part plus its
                    ' fraction times SolO. For example, 125.5 with SolO 100 gives the words for
                    ' 125 with the Money name, then the words for 50 with the PMoney name.
                    If .Item(0, r).Value.ToString.Contains(".") Then
                        sAmount = .Item(0, r).Value.ToString.Substring(0, .Item(0, r).Value.ToString.IndexOf("."))
                        sPart = Val(.Item(0, r).Value.ToString.Substring(.Item(0, r).Value.ToString.IndexOf("."))) * Val(DS.Tables("ACC_Y").Rows(0)("SolO").ToString)
                        sAmount = NumberToArWord(Val(sAmount), True) & " " & DS.Tables("ACC_Y").Rows(0)("Money").ToString
                        sPart = NumberToArWord(Val(sPart), True) & " " & DS.Tables("ACC_Y").Rows(0)("PMoney").ToString
                        sAmount &= ", " & sPart
                    Else
                        sAmount = Val(.Item(0, r).Value)
                        sAmount = NumberToArWord(Val(sAmount), True) & " " & DS.Tables("ACC_Y").Rows(0)("Money").ToString
                    End If
                    ' In VB And binds tighter than Or, so the test reads as (unpaid and column 9
                    ' zero) or column 8 zero, all under Users_Check(22). This matches the records
                    ' undone above plus rows that were never saved.
                    If Users_Check(22) = True And (.Item(7, r).Value = "غير مسدد" And Val(.Item(9, r).Value) = 0 Or Val(.Item(8, r).Value) = 0) Then
                        ' Unless Check21 is checked, each row gets its own ACC_D entry numbered by
                        ' Add_Rec_Empty(12, …), with its NumB read into j. When Check21 is
                        ' checked, every row shares NumQ as its journal number and no per-row
                        ' ACC_D is written.
                        If Check21.Checked = False Then
                            Call Read_NumB_ACC_D(ttpDate, j, gStr)
                            tNumInv = Add_Rec_Empty(12, "ACC_D")
                        Else
                            tNumInv = NumQ
                        End If
                        Call Read_NumB_ACC_K(ttpDate, i)
                        ' A new empty ACC_K record is created, and its Number, T_NumRec, is the
                        ' target of the update below. NumB for the record comes back in i.
                        T_NumRec = Add_Rec_Empty(3, "ACC_K")
                        ' Fills the ACC_K record from the row, from Stock_F and from the resolved
                        ' account. NumRec1 is set to tNumInv and Part1 to Check21's state, which
                        ' step one reads at the next save. SPay is set to the unpaid text, so the
                        ' record stays eligible for replacement.
                        Call Data_UpDate("ACC_K", "[NumB] = " & i & ", " & "[NumDoc] = '" & SqlText(.Item(3, r).Value) & "', " & "[Type] = '" & SqlText(.Item(4, r).Value) & "', " & "[NoInv] = '" & ttpDate & "', [NoInvE] = '" & To_English(ttpDate) & "', " & "[FDate] = '" & Format(CDate(DS.Tables("Stock_F").Rows(0)("Date").ToString), S_Date) & "', [TDate] = '" & pDate & "', [NumRec1] = " & tNumInv & ", " & _
                            "[Amount] = " & Val(.Item(0, r).Value) & ", " & "[Part1] = " & Change_To_String(Check21.Checked) & ", " & "[Money] = '" & SqlText(DS.Tables("Stock_F").Rows(0)("Money")) & "', " & "[RMoney] = '" & SqlText(DS.Tables("Stock_F").Rows(0)("RMoney")) & "', " & "[SolM] = " & DS.Tables("Stock_F").Rows(0)("SolM").ToString & ", " & "[NumCode1] = " & DS.Tables("Stock_F").Rows(0)("NumCode").ToString & ", " & "[Code1] = '" & SqlText(DS.Tables("Stock_F").Rows(0)("Code")) & "', " & "[Name1] = '" & SqlText(DS.Tables("Stock_F").Rows(0)("Name")) & "', " & _
                            "[NumCode2] = " & FoFo & ", [Code2] = '" & SqlText(tColor) & "', [Name2] = '" & SqlText(tMensure) & "', " & "[NCustomer] = " & DS.Tables("Stock_F").Rows(0)("NCustomer").ToString & ", " & "[CCode] = '" & SqlText(DS.Tables("Stock_F").Rows(0)("CCode")) & "', " & "[Customer] = '" & SqlText(DS.Tables("Stock_F").Rows(0)("Customer")) & "', " & "[Note] = '" & SqlText(.Item(2, r).Value) & "', " & "[NumInv] = " & NumRec & ", [SNumInv] = '" & SqlText(SNumInv) & "', " & "[SP] = " & Change_To_String(DS.Tables("Stock_F").Rows(0)("SP").ToString) & ", " & "[Send] = " & Change_To_String(DS.Tables("Stock_F").Rows(0)("Send").ToString) & ", " & "[SSend] = '" & SqlText(DS.Tables("Stock_F").Rows(0)("SSend")) & "', " & "[SSendE] = '" & SqlText(DS.Tables("Stock_F").Rows(0)("SSendE")) & "', " & "[SPay] = 'غير مسدد', [SPayE] = 'UnPaid', " & "[SAmount] = '" & SqlText(sAmount) & "'", " Where [Number] = " & T_NumRec)
                        If Check21.Checked = False Then
                            Call Data_UpDate("ACC_D", "[NumB] = " & j & ", [Date] = '" & Format(CDate(DS.Tables("Stock_F").Rows(0)("Date").ToString), S_Date) & "', " & "[NumRec] = '" & SqlText(.Item(3, r).Value) & "', [NumInv] = " & T_NumRec & ", " & "[NoInv] = '" & ttpDate & "', [NoInvE] = '" & To_English(ttpDate) & "', " & "[Maden] = " & Val(.Item(0, r).Value) & ", " & "[Daen] = " & Val(.Item(0, r).Value) & ", [Betwen] = 0, [Code] = 3, " & "[Money] = '" & SqlText(DS.Tables("Stock_F").Rows(0)("Money")) & "', " & "[RMoney] = '" & SqlText(DS.Tables("Stock_F").Rows(0)("RMoney")) & "', " & "[SolM] = " & DS.Tables("Stock_F").Rows(0)("SolM").ToString & ", " & "[Note] = '" & SqlText(.Item(2, r).Value) & "', " & "[SP] = " & Change_To_String(DS.Tables("Stock_F").Rows(0)("SP").ToString) & ", " & "[Send] = " & Change_To_String(DS.Tables("Stock_F").Rows(0)("Send").ToString) & ", " & "[SSend] = '" & SqlText(DS.Tables("Stock_F").Rows(0)("SSend")) & "', " & "[SSendE] = '" & SqlText(DS.Tables("Stock_F").Rows(0)("SSendE")) & "'", " Where [Number] = " & tNumInv)
                        End If

                        ' Per-row journal lines are written only without Check21; otherwise the
                        ' summary pair below covers the whole total. Each row gets two Add_Rec
                        ' lines of equal amount, NumP 1 with TF True and NumP 2 with TF False.
                        If Check21.Checked = False Then
                            ' For the second ttpDate text, the Stock_F account comes first and
                            ' carries the invoice tag, and the row's account comes second. For the
                            ' first text the order is reversed, and the invoice tag moves to the
                            ' Stock_F line, which then comes second.
                            If ttpDate = "أوراق دفع" Then
                                NumP = 1
                                Inv = True
                                If .Item(4, r).Value = "" Then
                                    ' gStr becomes the Note of the next ACC_E line. Column 4's
                                    ' type is used when present and ttpDate otherwise, followed by
                                    ' the document number from column 3.
                                    gStr = ttpDate & " رقم " & .Item(3, r).Value
                                Else
                                    gStr = .Item(4, r).Value & " رقم " & .Item(3, r).Value
                                End If
                                Call Add_Rec(Val(.Item(0, r).Value), DS.Tables("Stock_F").Rows(0)("Code").ToString, DS.Tables("Stock_F").Rows(0)("Name").ToString, DS.Tables("Stock_F").Rows(0)("NumCode").ToString, True)
                                If .Item(4, r).Value = "" Then
                                    If Val(DS.Tables("Stock_F").Rows(0)("NCustomer").ToString) = 0 Then
                                        gStr = ttpDate & " رقم " & .Item(3, r).Value & " / " & DS.Tables("Stock_F").Rows(0)("Code").ToString & " " & DS.Tables("Stock_F").Rows(0)("Name").ToString
                                    Else
                                        gStr = ttpDate & " رقم " & .Item(3, r).Value & " / " & DS.Tables("Stock_F").Rows(0)("CCode").ToString & " " & DS.Tables("Stock_F").Rows(0)("Customer").ToString
                                    End If
                                Else
                                    If Val(DS.Tables("Stock_F").Rows(0)("NCustomer").ToString) = 0 Then
                                        gStr = .Item(4, r).Value & " رقم " & .Item(3, r).Value & " / " & DS.Tables("Stock_F").Rows(0)("Code").ToString & " " & DS.Tables("Stock_F").Rows(0)("Name").ToString
                                    Else
                                        gStr = .Item(4, r).Value & " رقم " & .Item(3, r).Value & " / " & DS.Tables("Stock_F").Rows(0)("CCode").ToString & " " & DS.Tables("Stock_F").Rows(0)("Customer").ToString
                                    End If
                                End If
                                NumP = 2
                                Call Add_Rec(Val(.Item(0, r).Value), tColor, tMensure, FoFo, False)
                            Else
                                If .Item(4, r).Value = "" Then
                                    If Val(DS.Tables("Stock_F").Rows(0)("NCustomer").ToString) = 0 Then
                                        gStr = ttpDate & " رقم " & .Item(3, r).Value & " / " & DS.Tables("Stock_F").Rows(0)("Code").ToString & " " & DS.Tables("Stock_F").Rows(0)("Name").ToString
                                    Else
                                        gStr = ttpDate & " رقم " & .Item(3, r).Value & " / " & DS.Tables("Stock_F").Rows(0)("CCode").ToString & " " & DS.Tables("Stock_F").Rows(0)("Customer").ToString
                                    End If
                                Else
                                    If Val(DS.Tables("Stock_F").Rows(0)("NCustomer").ToString) = 0 Then
                                        gStr = .Item(4, r).Value & " رقم " & .Item(3, r).Value & " / " & DS.Tables("Stock_F").Rows(0)("Code").ToString & " " & DS.Tables("Stock_F").Rows(0)("Name").ToString
                                    Else
                                        gStr = .Item(4, r).Value & " رقم " & .Item(3, r).Value & " / " & DS.Tables("Stock_F").Rows(0)("CCode").ToString & " " & DS.Tables("Stock_F").Rows(0)("Customer").ToString
                                    End If
                                End If
                                NumP = 1
                                Call Add_Rec(Val(.Item(0, r).Value), tColor, tMensure, FoFo, True)
                                NumP = 2
                                Inv = True
                                If .Item(4, r).Value = "" Then
                                    gStr = ttpDate & " رقم " & .Item(3, r).Value
                                Else
                                    gStr = .Item(4, r).Value & " رقم " & .Item(3, r).Value
                                End If
                                Call Add_Rec(Val(.Item(0, r).Value), DS.Tables("Stock_F").Rows(0)("Code").ToString, DS.Tables("Stock_F").Rows(0)("Name").ToString, DS.Tables("Stock_F").Rows(0)("NumCode").ToString, False)
                            End If
                        End If
                        ' The new ACC_K Number goes into column 8, so the Stock_J insert below
                        ' links the row to it.
                        .Item(8, r).Value = T_NumRec
                    End If
                    ' Every non-empty row is written back to Stock_J, eligible or not. Kept rows
                    ' reuse the NumDoc of their untouched ACC_K record.
                    Call Data_Insert("Stock_J", "[NumInv], [NumDoc], [NumCode], [Code], [CCode], [Date], [Payment], [Note]", NumRec & ", " & Val(.Item(8, r).Value) & ", " & DS.Tables("Stock_F").Rows(0)("NumCode").ToString & ", '" & SqlText(DS.Tables("Stock_F").Rows(0)("Code")) & "', '" & SqlText(DS.Tables("Stock_F").Rows(0)("CCode")) & "', '" & pDate & "', " & Val(.Item(0, r).Value) & ", '" & SqlText(.Item(2, r).Value) & "'")
                End If
            Next
        End With

        ' With Check21 checked, a single pair of lines for the full Total replaces the per-row
        ' lines. It uses NumP 100 and 101, so A is 1 and step two of the next save can find these
        ' lines.
        If Users_Check(22) = True And Check21.Checked = True And CBool(DS.Tables("Stock_F").Rows(0)("Send").ToString) = True Then
            If Val(DS.Tables("Stock_F").Rows(0)("NCustomer").ToString) = 0 Then
                gStr = ttpDate & " عدد " & CPay.Text & " / " & DS.Tables("Stock_F").Rows(0)("Code").ToString & " " & DS.Tables("Stock_F").Rows(0)("Name").ToString
            Else
                gStr = ttpDate & " عدد " & CPay.Text & " / " & DS.Tables("Stock_F").Rows(0)("CCode").ToString & " " & DS.Tables("Stock_F").Rows(0)("Customer").ToString
            End If
            If ttpDate = "أوراق دفع" Then
                NumP = 100
                Inv = True
                Call Add_Rec(Val(Total.Text), DS.Tables("Stock_F").Rows(0)("Code").ToString, DS.Tables("Stock_F").Rows(0)("Name").ToString, DS.Tables("Stock_F").Rows(0)("NumCode").ToString, True)
                NumP = 101
                Call Add_Rec(Val(Total.Text), Code11.Text, Name11.Text, NumCode11, False)
            Else
                NumP = 100
                Call Add_Rec(Val(Total.Text), Code11.Text, Name11.Text, NumCode11, True)
                NumP = 101
                Inv = True
                Call Add_Rec(Val(Total.Text), DS.Tables("Stock_F").Rows(0)("Code").ToString, DS.Tables("Stock_F").Rows(0)("Name").ToString, DS.Tables("Stock_F").Rows(0)("NumCode").ToString, False)
            End If
        End If

        ' Stores the schedule settings from the header fields back into the Stock_F record.
        Call Data_UpDate("Stock_F", "[SolD] = " & Val(SolD.Text) & ", [Pay] = '" & SqlText(Pay.Text) & "', [PayE] = '" & SqlText(To_English(Pay.Text)) & "', [CPay] = " & Val(CPay.Text) & ", [Payment] = " & Val(Payment.Text) & ", [FPay] = '" & Format(FPay.Value, S_Date) & "'", " Where [Number] = " & NumRec)
        DS.Clear()
        IsSave = True
        ' Ref reloads DG from what was just written. It runs after DS.Clear because it fills the
        ' same tables again.
        Call Ref()
        Call Close_Net()
        Me.Cursor = Cursors.Default
        Exit Sub
' Reached from any failing step of the save.
SaveFailed:
        Ok = False : Call Close_Net() : Me.Cursor = Cursors.Default
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
    End Sub

    ''' <summary>
    ''' Restores the user's default account when Code11 matched nothing, then recomputes the totals
    ''' before saving so that Total is current for the summary lines.
    ''' </summary>
    Private Sub S_Save()
        On Error Resume Next
        If NumCode11 = 0 Then
            Code11.Text = Users_Code11
            Name11.Text = Users_Name11
        End If
        Call SumNumbers()
        Call SS_Save()
        SolD.Focus()
    End Sub

    ''' <summary>
    ''' Sets button rights through New_Edit(9) and Users_CheckL. Print rights depend on NoInv's
    ''' group; for any other NoInv, CmdPrint keeps its previous state. A record with NumRec 0 can
    ''' never be printed.
    ''' </summary>
    Private Sub Majed()
        Me.CmdRef.Enabled = New_Edit(9)
        Me.CmdSave.Enabled = New_Edit(9)

        If NoInv = "مبيعات" Or NoInv = "مر.مبيعات" Or NoInv = "مبيعات نقدية" Or NoInv = "مر.مبيعات نقدية" Then
            Me.CmdPrint.Enabled = Users_CheckL(65)
        ElseIf NoInv = "مشتريات" Or NoInv = "مر.مشتريات" Then
            Me.CmdPrint.Enabled = Users_CheckL(55)
        ElseIf NoInv = "إخراج" Or NoInv = "إدخال" Or NoInv = "إخراج أمانات" Or NoInv = "إدخال أمانات" Then
            Me.CmdPrint.Enabled = Users_CheckL(75)
        End If
        Me.EditAC.Enabled = Users_CheckL(2)
        Me.MoveAC.Enabled = Users_CheckL(153)
        If NumRec = 0 Then Me.CmdPrint.Enabled = False
    End Sub

    ''' <summary>
    ''' Recomputes the footer totals from DG. Total and Sum1 are the sum of column 0, Sum2 is the
    ''' sum of column 10, and Sum3 is Sum1 − Sum2. All are rounded to Users_Digits.
    ''' </summary>
    Private Sub SumNumbers()
        Dim i As Integer
        On Error Resume Next
        Total.Text = 0
        Sum2.Text = 0
        With DG
            If .RowCount > 0 Then
                For i = 0 To .RowCount - 1
                    Total.Text = Val(Total.Text) + Val(.Item(0, i).Value)
                    Sum2.Text = Val(Sum2.Text) + Val(.Item(10, i).Value)
                Next
            End If
            Total.Text = Math.Round(Val(Total.Text), Users_Digits)
            Sum1.Text = Math.Round(Val(Total.Text), Users_Digits)
            Sum2.Text = Math.Round(Val(Sum2.Text), Users_Digits)
            Sum3.Text = Math.Round(Val(Sum1.Text) - Val(Sum2.Text), Users_Digits)
            ' Soler follows Total only when Total is positive, so an empty schedule keeps the
            ' amount loaded from Stock_F. A change to Soler fires Soler_TextChanged.
            If Val(Total.Text) > 0 Then Soler.Text = Total.Text
        End With
    End Sub

    ''' <summary>
    ''' Loads the record, its Stock_J rows, its ACC_A account, its ACC_B customer and its ACC_K
    ''' records into DS, then hands DS to ClassReport.Print_Crystal.
    ''' </summary>
    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        If DatabaseType = True Then
            Adapt = New SqlDataAdapter("SELECT * FROM [Stock_F] Where [Number] = " & NumRec, GSQLConnection)
            Adapt.Fill(DS, "Stock_F")
            Adapt = New SqlDataAdapter("SELECT * FROM [Stock_J] Where [NumInv] = " & NumRec, GSQLConnection)
            Adapt.Fill(DS, "Stock_J")
            Adapt = New SqlDataAdapter("SELECT * FROM [ACC_A] Where [Number] = " & DS.Tables("Stock_F").Rows(0)("NumCode").ToString, GSQLConnection)
            Adapt.Fill(DS, "ACC_A")
            Adapt = New SqlDataAdapter("SELECT * FROM [ACC_B] Where [Number] = " & DS.Tables("Stock_F").Rows(0)("NCustomer").ToString, GSQLConnection)
            Adapt.Fill(DS, "ACC_B")
            Adapt = New SqlDataAdapter("SELECT * FROM [ACC_K] Where [NumInv] = " & NumRec, GSQLConnection)
            Adapt.Fill(DS, "ACC_K")
        Else
            AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_F] Where [Number] = " & NumRec, AccessConnection)
            AAdapt.Fill(DS, "Stock_F")
            AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_J] Where [NumInv] = " & NumRec, AccessConnection)
            AAdapt.Fill(DS, "Stock_J")
            AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Number] = " & DS.Tables("Stock_F").Rows(0)("NumCode").ToString, AccessConnection)
            AAdapt.Fill(DS, "ACC_A")
            AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_B] Where [Number] = " & DS.Tables("Stock_F").Rows(0)("NCustomer").ToString, AccessConnection)
            AAdapt.Fill(DS, "ACC_B")
            AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_K] Where [NumInv] = " & NumRec, AccessConnection)
            AAdapt.Fill(DS, "ACC_K")
        End If
        Call ClassReport.Print_Crystal(DS, 56, True)
        DS.Clear()
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Call S_Save()
    End Sub

    ''' <summary>
    ''' After confirmation, keeps the rows that are settled or referred to and regenerates the rest
    ''' of the schedule. The new rows cover Soler minus the kept total, with CPay rows in all, dated
    ''' from FPay in steps chosen by Pay.
    ''' </summary>
    Private Sub CmdRef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRef.Click
        On Error Resume Next
        If MsgBox("هل أنت متأكد من الإدراج ؟", MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) = MsgBoxResult.Yes Then
            Dim ttDate As Date = FPay.Value
            ' Soler is saved first because SumNumbers overwrites it with the kept total. For
            ' example, with Soler 1000 and kept rows summing to 400, it is restored to 1000 and
            ' the new rows cover 600.
            Dim ZSoler As Double = Val(Soler.Text)
            Call DG_Size()
            i = 0
            Dim j As Integer
            With DG
                For j = 0 To .RowCount - 1
                    ' This is the same test as in SS_Save, with And binding before Or. Rows that
                    ' are unpaid and not referred to, and rows never saved (including blank rows),
                    ' are removed; i advances only past kept rows.
                    If .Item(7, i).Value = "غير مسدد" And Val(.Item(9, i).Value) = 0 Or Val(.Item(8, i).Value) = 0 Then
                        .Rows.RemoveAt(i)
                    Else
                        i += 1
                    End If
                Next
                Call SumNumbers()
                i = .RowCount
                Soler.Text = ZSoler
                ' New rows start after the kept ones and stop at CPay rows in all. When the kept
                ' rows already number CPay or more, none are added.
                For j = i To Val(CPay.Text) - 1
                    .RowCount += 1
                    ' Rows before the last get Payment while the remainder allows, and otherwise
                    ' the remainder. For example, with Soler 1000, CPay 3 and Payment 333.33, the
                    ' rows are 333.33, 333.33 and 1000 − 666.66 = 333.34. When nothing remains,
                    ' one zero row is added, which SS_Save skips.
                    If j < Val(CPay.Text) - 1 And Val(Soler.Text) - Val(Total.Text) >= Val(Payment.Text) Then
                        .Item(0, j).Value = Payment.Text
                    Else
                        .Item(0, j).Value = Val(Soler.Text) - Val(Total.Text)
                    End If
                    .Item(1, j).Value = Format(ttDate, "yyyy/MM/dd")
                    ' One Pay text advances the next date by one month and the other by seven
                    ' days. Any other text gives every row the FPay date.
                    If Pay.Text = "شهري" Then
                        ttDate = DateAdd("M", 1, ttDate)
                    ElseIf Pay.Text = "أسبوعي" Then
                        ttDate = DateAdd("D", 7, ttDate)
                    End If
                    .Item(2, j).Value = ""
                    .Item(3, j).Value = ""
                    .Item(4, j).Value = ""
                    .Item(5, j).Value = ""
                    .Item(6, j).Value = ""
                    .Item(7, j).Value = ""
                    .Item(8, j).Value = ""
                    .Item(9, j).Value = ""
                    .Item(10, j).Value = ""
                    Total.Text = Val(Total.Text) + Val(.Item(0, j).Value)
                    If Users_Check(22) = True Then
                        ' In VB + binds before &, so j + 1 is added first. For example, CPay 4 and
                        ' j = 2 give "4/3-" followed by SNumInv, counting kept rows as well.
                        .Item(3, j).Value = CPay.Text & "/" & j + 1 & "-" & SNumInv
                        .Item(4, j).Value = "سند لأمر"
                        .Item(5, j).Value = Code11.Text
                        .Item(6, j).Value = Name11.Text
                    End If
                    ' Stops as soon as the rows add up to Soler, even if fewer than CPay rows were
                    ' made.
                    If Val(Total.Text) = Val(Soler.Text) Then Exit For
                    Application.DoEvents()
                Next
                .RowCount += 50
                Call SumNumbers()
            End With
        End If
    End Sub

    ''' <summary>
    ''' When saving is possible and Users_Check(3) is on, the user is asked whether to save. Cancel
    ''' keeps the form open, No closes it, and Yes saves and closes only if SS_Save left Ok true.
    ''' </summary>
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        If CmdSave.Enabled = True And Users_Check(3) = True Then
            Dim Ans As Integer = MsgBox("هل تريد الحفظ قبل الإغلاق ؟", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle)
            If Ans = MsgBoxResult.Cancel Then
                Exit Sub
            Else
                Ok = True
                Me.Cursor = Cursors.WaitCursor
                If Ans = MsgBoxResult.Yes Then Call S_Save()
                Me.Cursor = Cursors.Default
                If Ok = True Then Me.Close()
            End If
        Else
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' F10 and F12 act by focusing the button and sending Enter, so the button's enabled state and
    ''' its own handler apply.
    ''' </summary>
    Private Sub FrmSP1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.Focus()
            SendKeys.Send("{Enter}")
        End If
    End Sub

    ''' <summary>
    ''' NumRec and NoInv are copied from the globals once, so later writes to T_NumRec by SS_Save or
    ''' DG_MouseDown do not change which record this form edits.
    ''' </summary>
    Private Sub FrmSP1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        NumRec = T_NumRec
        NoInv = tNoInv
        Call Fill_Card()
    End Sub

    ''' <summary>
    ''' A count of zero is replaced by 1, which fires this handler again, so Payment is never
    ''' divided by zero. Payment is Soler ÷ CPay rounded to Users_Digits.
    ''' </summary>
    Private Sub CPay_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CPay.TextChanged
        If Val(CPay.Text) = 0 Then CPay.Text = 1
        Payment.Text = Math.Round(Val(Soler.Text) / Val(CPay.Text), Users_Digits)
    End Sub

    ''' <summary>
    ''' For example, SolNet 5000, SolD 1000 and Soler 4000 give a Balance of 0. Payment is
    ''' recomputed as in CPay_TextChanged.
    ''' </summary>
    Private Sub Soler_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Soler.TextChanged, SolD.TextChanged
        If Val(CPay.Text) = 0 Then CPay.Text = 1
        Balance.Text = Val(SolNet.Text) - Val(SolD.Text) - Val(Soler.Text)
        Payment.Text = Math.Round(Val(Soler.Text) / Val(CPay.Text), Users_Digits)
    End Sub

    Private Sub Code11_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Code11.TextChanged
        On Error Resume Next
        If Code11.Text <> "" Then
            If DatabaseType = True Then
                ' Only accounts with NoName false match, as Check_Wafa requires. SQL Server
                ' compares the text 'False' and Access uses its Boolean literal.
                Adapt = New SqlDataAdapter("SELECT * FROM [ACC_A] Where [Code] = @Code And [NoName] = 'False'", GSQLConnection)
                Adapt.SelectCommand.Parameters.AddWithValue("@Code", Code11.Text)
                Adapt.Fill(DS, "ACC_A")
            Else
                AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Code] = ? And [NoName] = False", AccessConnection)
                AAdapt.SelectCommand.Parameters.AddWithValue("@Code", Code11.Text)
                AAdapt.Fill(DS, "ACC_A")
            End If
            ' No match, or an empty Code11, sets NumCode11 to 0, which makes S_Save restore the
            ' user's default account.
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode11 = Val(DS.Tables("ACC_A").Rows(0)("Number").ToString())
                Name11.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                Name11.Text = ""
                NumCode11 = 0
            End If
            DS.Tables("ACC_A").Clear()
        Else
            Name11.Text = ""
            NumCode11 = 0
        End If
    End Sub

    Private Sub SolNet_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SolNet.KeyDown, FPay.KeyDown, Pay.KeyDown, Check21.KeyDown, SolD.KeyDown, CPay.KeyDown, Payment.KeyDown, Soler.KeyDown, Balance.KeyDown
        ' Enter behaves as Tab, moving focus through the header fields.
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}")
    End Sub

    Private Sub Code11_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code11.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim FTree As New FrmAL1
            tCode = Code11.Text
            tName = Name11.Text
            ' OK or Yes from the picker puts its current row's code into Code11. That change fires
            ' Code11_TextChanged, which fills Name11 and NumCode11.
            i = FTree.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                Code11.Text = FTree.DG.Item(1, FTree.DG.CurrentRow.Index).Value
            End If
            FTree.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Enter commits the edit and moves to the next visible column. Escape discards the edit. Up
    ''' and Down commit and then move DG's current cell by sending the arrow key.
    ''' </summary>
    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                Call PSetCellValue(LastCol, LastRow)
                With DG
                    .Focus()
                    ' Steps right until it reaches a visible column. When only hidden columns lie
                    ' to the right, it goes to column 0 of the next row; from the last column it
                    ' does so only when a next row exists.
                    If LastCol < .ColumnCount - 1 Then
                        i = .CurrentCell.ColumnIndex
                        While i < .ColumnCount - 1
                            i += 1
                            If .Columns(i).Visible = True Then
                                .CurrentCell = .Rows(.CurrentRow.Index).Cells(i)
                                Exit While
                            End If
                        End While
                        If i = .ColumnCount - 1 And .Columns(i).Visible = False Then .CurrentCell = .Rows(.CurrentRow.Index + 1).Cells(0)
                    Else
                        If .CurrentRow.Index + 1 <> .RowCount Then .CurrentCell = .Rows(.CurrentRow.Index + 1).Cells(0)
                    End If
                End With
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
    ''' Same Enter and Escape handling as Text1_KeyDown. Up and Down are left to the combo box.
    ''' </summary>
    Private Sub ACombo1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                Call PSetCellValue(LastCol, LastRow)
                With DG
                    .Focus()
                    If LastCol < .ColumnCount - 1 Then
                        i = .CurrentCell.ColumnIndex
                        While i < .ColumnCount - 1
                            i += 1
                            If .Columns(i).Visible = True Then
                                .CurrentCell = .Rows(.CurrentRow.Index).Cells(i)
                                Exit While
                            End If
                        End While
                        If i = .ColumnCount - 1 And .Columns(i).Visible = False Then .CurrentCell = .Rows(.CurrentRow.Index + 1).Cells(0)
                    Else
                        If .CurrentRow.Index + 1 <> .RowCount Then .CurrentCell = .Rows(.CurrentRow.Index + 1).Cells(0)
                    End If
                End With
            Case Keys.Escape
                bDoNotEdit = False
                ACombo1.Visible = False
                DG.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Same Enter and Escape handling as Text1_KeyDown, so the arrow keys still change the date.
    ''' </summary>
    Private Sub TDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TDate.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                Call PSetCellValue(LastCol, LastRow)
                With DG
                    .Focus()
                    If LastCol < .ColumnCount - 1 Then
                        i = .CurrentCell.ColumnIndex
                        While i < .ColumnCount - 1
                            i += 1
                            If .Columns(i).Visible = True Then
                                .CurrentCell = .Rows(.CurrentRow.Index).Cells(i)
                                Exit While
                            End If
                        End While
                        If i = .ColumnCount - 1 And .Columns(i).Visible = False Then .CurrentCell = .Rows(.CurrentRow.Index + 1).Cells(0)
                    Else
                        If .CurrentRow.Index + 1 <> .RowCount Then .CurrentCell = .Rows(.CurrentRow.Index + 1).Cells(0)
                    End If
                End With
            Case Keys.Escape
                bDoNotEdit = False
                TDate.Visible = False
                DG.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Keyboard commands for DG; nothing happens when DG has no rows. F2 edits the cell and F3
    ''' copies the cell above. F4 opens a picker or editor for columns 1, 2, 4, 5 and 6, F8 deletes
    ''' an open row, and Enter moves to the next cell.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        With DG
            If .RowCount > 0 Then
                If e.KeyCode = Keys.F2 Then
                    bF2Key = True
                    ' Function keys raise no KeyPress, so F2 reaches pEditGrid only through this
                    ' call. bF2Key is reset right away so that later typed keys start empty
                    ' editors.
                    Call pEditGrid(Chr(e.KeyCode), .CurrentCell.ColumnIndex, .CurrentCell.RowIndex)
                    bF2Key = False
                ElseIf e.KeyCode = Keys.F3 And .CurrentCell.RowIndex > 0 Then
                    ' Rows above 0 only, since row 0 has nothing above it.
                    .Item(.CurrentCell.ColumnIndex, .CurrentRow.Index).Value = .Item(.CurrentCell.ColumnIndex, .CurrentRow.Index - 1).Value
                ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 5 Then
                    Call Activation_FrmAL1(.Item(5, .CurrentRow.Index).Value, "", .CurrentRow.Index)
                ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 6 Then
                    Call Activation_FrmAL1("", .Item(6, .CurrentRow.Index).Value, .CurrentRow.Index)
                ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 2 Then
                    Call Read_Text(ACombo1, "Stock_J", "Note")
                    Call Activation_Item(1)
                    ACombo1.Text = .Item(2, .CurrentRow.Index).Value
                ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 4 Then
                    Call Read_Text(ACombo1, "ACC_K", "Type")
                    Call Activation_Item(1)
                    ACombo1.Text = .Item(4, .CurrentRow.Index).Value
                ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 1 Then
                    Call Activation_Item(3)
                    If .Item(1, .CurrentRow.Index).Value = "" Then
                        TDate.Value = FPay.Value
                    Else
                        TDate.Value = .Item(1, .CurrentRow.Index).Value
                    End If
                ElseIf e.KeyCode = Keys.F8 And (.Item(7, .CurrentRow.Index).Value = "غير مسدد" And Val(.Item(9, .CurrentRow.Index).Value) = 0 Or Val(.Item(8, .CurrentRow.Index).Value) = 0 Or .Item(7, .CurrentRow.Index).Value = "") Then
                    .Rows.RemoveAt(.CurrentRow.Index)
                    Call SumNumbers()
                ElseIf e.KeyCode = Keys.Enter Then
                    ' SuppressKeyPress stops DG's own Enter move, so only the column stepping
                    ' below applies.
                    e.SuppressKeyPress = True
                    If .CurrentCell.ColumnIndex < .ColumnCount - 1 Then
                        i = .CurrentCell.ColumnIndex
                        While i < .ColumnCount - 1
                            i += 1
                            If .Columns(i).Visible = True Then
                                .CurrentCell = .Rows(.CurrentRow.Index).Cells(i)
                                Exit While
                            End If
                        End While
                        If i = .ColumnCount - 1 And .Columns(i).Visible = False Then .CurrentCell = .Rows(.CurrentRow.Index + 1).Cells(0)
                    Else
                        If .CurrentRow.Index + 1 <> .RowCount Then .CurrentCell = .Rows(.CurrentRow.Index + 1).Cells(0)
                    End If
                    Application.DoEvents()
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Double-click opens the same picker or editor as F4 for columns 1, 2, 4, 5 and 6.
    ''' </summary>
    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        With DG
            If .CurrentCell.ColumnIndex = 5 Then
                Call Activation_FrmAL1(.Item(5, .CurrentRow.Index).Value, "", .CurrentRow.Index)
            ElseIf .CurrentCell.ColumnIndex = 6 Then
                Call Activation_FrmAL1("", .Item(6, .CurrentRow.Index).Value, .CurrentRow.Index)
            ElseIf .CurrentCell.ColumnIndex = 2 Then
                Call Read_Text(ACombo1, "Stock_J", "Note")
                Call Activation_Item(1)
                ACombo1.Text = .Item(2, .CurrentRow.Index).Value
            ElseIf .CurrentCell.ColumnIndex = 4 Then
                Call Read_Text(ACombo1, "ACC_K", "Type")
                Call Activation_Item(1)
                ACombo1.Text = .Item(4, .CurrentRow.Index).Value
            ElseIf .CurrentCell.ColumnIndex = 1 Then
                Call Activation_Item(3)
                If .Item(1, .CurrentRow.Index).Value = "" Then
                    TDate.Value = FPay.Value
                Else
                    TDate.Value = .Item(1, .CurrentRow.Index).Value
                End If
            End If
        End With
    End Sub

    Private Sub DG_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        ' Commits an open editor before the click changes the current cell. LastCol and LastRow
        ' still name the cell that was being edited.
        If bDoNotEdit = True Then Call PSetCellValue(LastCol, LastRow)
    End Sub

    Private Sub DG_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress
        ' Every character typed on DG starts an edit of the current cell.
        Call pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        With DG
            ' Sets the grid-wide colours on every formatting event: light green by default and
            ' white on alternating rows.
            .DefaultCellStyle.BackColor = Color.LightGreen
            .AlternatingRowsDefaultCellStyle.BackColor = Color.White
        End With
    End Sub

    ''' <summary>
    ''' A right-click on a row that has an account in column 5 shows PopMnu. It also sets the shared
    ''' T_NumRec to that account's ACC_A Number and tCode to its code.
    ''' </summary>
    Private Sub DG_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG.MouseDown
        With DG
            If .RowCount = 0 Then
                Exit Sub
            End If
            Dim HitRow As Integer = .HitTest(e.X, e.Y).RowIndex
            ' HitTest gives −1 over headers or empty space, in which case the current row is used.
            If HitRow < 0 Then HitRow = .CurrentRow.Index
            If .Item(5, HitRow).Value = "" Then
                Exit Sub
            ElseIf e.Button = MouseButtons.Right Then
                PopMnu.Show(MousePosition.X, MousePosition.Y)
                If DatabaseType = True Then
                    GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = @Code"
                    GSQLCmd.Parameters.Clear()
                    GSQLCmd.Parameters.AddWithValue("@Code", DG.Item(5, HitRow).Value)
                    GDR = GSQLCmd.ExecuteReader()
                    GDR.Read()
                    ' T_NumRec is changed only when the code exists, and otherwise keeps its
                    ' previous value.
                    If GDR.HasRows = True Then T_NumRec = GDR("Number")
                    GDR.Close()
                    GSQLCmd.Parameters.Clear()
                Else
                    AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = ?"
                    AccessCmd.Parameters.Clear()
                    AccessCmd.Parameters.AddWithValue("@Code", DG.Item(5, HitRow).Value)
                    AccessDR = AccessCmd.ExecuteReader()
                    AccessDR.Read()
                    If AccessDR.HasRows = True Then T_NumRec = AccessDR("Number")
                    AccessDR.Close()
                    AccessCmd.Parameters.Clear()
                End If
                tCode = DG.Item(5, HitRow).Value
            End If
        End With
    End Sub

    Private Sub Text1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress, ACombo1.KeyPress
        ' Single quotes are refused in the cell editors.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub

    Private Sub Code11_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Code11.KeyPress, CPay.KeyPress
        ' Allows only backspace (8), minus (45) and the digits 48 to 57, so Code11 and CPay take
        ' whole numbers only.
        If (Asc(e.KeyChar) = 8) Or (Asc(e.KeyChar) = 45) Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub SolNet_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SolNet.KeyPress, SolD.KeyPress, Payment.KeyPress, Balance.KeyPress, Soler.KeyPress
        ' Same as Code11_KeyPress but also allows the period (46), so these amounts can have
        ' decimals.
        If (Asc(e.KeyChar) = 8) Or (Asc(e.KeyChar) = 45) Or (Asc(e.KeyChar) = 46) Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Before opening FrmAN1, clears tCodeR, resets Is_Save(0) and sets New_Edit(0) from
    ''' Users_CheckL(2). The form opens modeless when Users_Check(10) is on and modal otherwise.
    ''' </summary>
    Private Sub EditAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditAC.Click
        On Error Resume Next
        Dim X As New FrmAN1
        tCodeR = ""
        Is_Save(0) = False
        New_Edit(0) = Users_CheckL(2)
        If Users_Check(10) = True Then
            X.Show(Me)
        Else
            X.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Opens FrmAA2, modeless or modal according to Users_Check(10), in the same way as
    ''' EditAC_Click.
    ''' </summary>
    Private Sub MoveAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        Dim X As New FrmAA2
        If Users_Check(10) = True Then
            X.Show(Me)
        Else
            X.ShowDialog(Me)
        End If
    End Sub

End Class
