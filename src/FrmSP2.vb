' Edits the payment instalments of one stock invoice and, on save, turns the rows that qualify
' into account documents and ledger entries. Load copies the shared record number and kind.
' Fill_Card then reads the invoice header, Ref reloads the grid from Stock_J and the linked ACC_K
' documents, and SumNumbers totals it. Cells are edited through three floating editors (Text1,
' ACombo1, TDate): Activation_Item places one over the current cell and PSetCellValue writes it
' back into the remembered cell. SS_Save reverses and deletes what an earlier save created that is
' still unpaid, then rebuilds it from the grid. All reads go through the shared DataSet DS, with a
' SqlClient or OleDb adapter chosen by DatabaseType.
Imports System.Data.SqlClient
Imports System.Data.OleDb

Public Class FrmSP2

    ''' <summary>
    ''' Invoice date from Stock_F. Blank date cells get this date, both when the date editor opens
    ''' on them and when rows are saved.
    ''' </summary>
    Private SDate As Date
    ''' <summary>
    ''' Every method in the form shares this DataSet: each fills named tables and then clears them.
    ''' Fill appends to a table that already holds rows, so without the clear a later Rows(0) could
    ''' still return the previous lookup's row.
    ''' </summary>
    Private DS As DataSet = New DataSet()
    ''' <summary>
    ''' Set to False on the error path of SS_Save. CmdExit_Click sets it to True before saving and
    ''' closes the form only if it is still True afterwards.
    ''' </summary>
    Private Ok As Boolean
    ''' <summary>
    ''' One-shot flag read by Add_Rec. When True, the next entry is linked to this invoice, and
    ''' Add_Rec then resets it, so callers set it just before the one call that should carry the
    ''' link.
    ''' </summary>
    Private Inv As Boolean
    ''' <summary>
    ''' Invoice number text from Stock_F. It is stored with each saved document and used in the
    ''' document numbers CmdRef_Click builds.
    ''' </summary>
    Private SNumInv As String
    ''' <summary>
    ''' Invoice kind copied from the shared tNoInv at load. It picks the print permission in Majed
    ''' and the document label in SS_Save.
    ''' </summary>
    Private NoInv As String
    ''' <summary>
    ''' Used when DatabaseType is True. AAdapt is the OleDb counterpart used otherwise.
    ''' </summary>
    Private Adapt As SqlDataAdapter = New SqlDataAdapter
    ''' <summary>
    ''' The cell an editor was opened on, recorded by Activation_Item. PSetCellValue writes to this
    ''' cell even after the grid's current cell has moved.
    ''' </summary>
    Private LastCol As Integer
    Private LastRow As Integer
    ''' <summary>
    ''' Set only when a save runs to its end; it is public so the form that opened this one can read
    ''' it.
    ''' </summary>
    Public IsSave As Boolean = False
    Private bDoNotEdit As Boolean = False 'True if we do not want to enter edit mode in DG
    Private bF2Edit As Boolean = False 'True while the F2 key starts editing in DG
    Private AAdapt As OleDbDataAdapter = New OleDbDataAdapter
    ''' <summary>
    ''' Shared scratch values. i holds dialog results, column indexes and the value passed to
    ''' Read_NumB_ACC_K. j is the value passed to Read_NumB_ACC_D and later written into ACC_D's
    ''' NumB.
    ''' </summary>
    Private i As Integer
    Private j As Integer
    ''' <summary>
    ''' Number of the account entered in Code11, kept in step by Code11_TextChanged. A value of 0
    ''' means the code matched no usable account, which makes S_Save restore the user's default.
    ''' </summary>
    Private NumCode11 As Integer
    ''' <summary>
    ''' Stock_F number of the invoice being edited; every query in this form is keyed on it.
    ''' </summary>
    Private NumRec As Integer
    ''' <summary>
    ''' NumRec column of the invoice header. SS_Save uses it as the shared voucher number for
    ''' combined entries and for documents saved with Check21 on.
    ''' </summary>
    Private NumQ As Integer

    ''' <summary>
    ''' Sets column widths. Columns 3 to 7 (document number, type, account code, account name,
    ''' status) are shown only when Users_Check(22) is on, the same switch that lets SS_Save create
    ''' documents. Column 2 takes the remaining width.
    ''' </summary>
    Private Sub DG_Size()
        On Error Resume Next
        With DG
            .Columns(0).Width = 75
            .Columns(1).Width = 90
            If Users_Check(22) Then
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

    Private Sub Ref()
        On Error Resume Next
        Dim i, j As Integer
        With DG
            ' Removes the top row RowCount times, emptying the grid, blank padding rows included,
            ' before the reload.
            For i = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next
            ' Loads this invoice's instalment rows, ordered by date and then by document number.
            If DatabaseType Then
                Adapt = New SqlDataAdapter("SELECT * FROM [Stock_J] Where [NumInv] = " & CStr(NumRec) & " Order By [Date], [NumDoc]", GSQLConnection)
                Adapt.Fill(DS, "Stock_J")
                DG_Size()
            Else
                AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_J] Where [NumInv] = " & CStr(NumRec) & " Order By [Date], [NumDoc]", AccessConnection)
                AAdapt.Fill(DS, "Stock_J")
                DG_Size()
            End If
            ' Each Stock_J row becomes one grid row: amount, date as yyyy/MM/dd and note. Column 8
            ' gets its NumDoc, the ACC_K number that SS_Save and the delete rules use to tell
            ' saved rows from new ones.
            For j = 0 To DS.Tables("Stock_J").Rows.Count - 1
                .RowCount = .RowCount + 1
                .Item(0, j).Value = DS.Tables("Stock_J").Rows(j)("Payment").ToString
                .Item(1, j).Value = Format(CDate(DS.Tables("Stock_J").Rows(j)("Date").ToString), "yyyy/MM/dd")
                .Item(2, j).Value = DS.Tables("Stock_J").Rows(j)("Note").ToString
                ' A NumDoc of 0 means no document exists, so columns 3 to 7, 9 and 10 stay empty
                ' for that row.
                If Val(DS.Tables("Stock_J").Rows(j)("NumDoc").ToString) <> 0 Then
                    If DatabaseType Then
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
                        ' Column 9 joins NumRec2 to NumRec5 as text, so its Val is 0 only when
                        ' each part is 0 or empty. For example, "0","12","0","0" gives "01200",
                        ' Val 1200, which marks the document as taken further and keeps the row
                        ' from being deleted or rebuilt.
                        .Item(9, j).Value = DS.Tables("ACC_K").Rows(0)("NumRec2").ToString & DS.Tables("ACC_K").Rows(0)("NumRec3").ToString & DS.Tables("ACC_K").Rows(0)("NumRec4").ToString & DS.Tables("ACC_K").Rows(0)("NumRec5").ToString
                        .Item(10, j).Value = DS.Tables("ACC_K").Rows(0)("SolPay").ToString
                    End If
                    ' Cleared per row so that the next row's lookup reads its own result in
                    ' Rows(0).
                    DS.Tables("ACC_K").Clear()
                End If
                .Item(8, j).Value = DS.Tables("Stock_J").Rows(j)("NumDoc").ToString
                ' DoEvents keeps the form responsive while rows load, one query per document.
                Application.DoEvents()
            Next j
            ' Fifty blank rows follow the data for new instalments. Blank rows have amount 0, so
            ' SS_Save skips them.
            .RowCount = .RowCount + 50
            DS.Clear()
        End With
    End Sub

    ''' <summary>
    ''' Checks a value entered in an account column and fills both account cells from ACC_A. Column
    ''' 5 matches by Code and column 6 by Name. A match whose NoName reads True is refused with a
    ''' warning and the cells stay unchanged. No match opens the FrmAL1 picker seeded with the typed
    ''' text. Any other column gets the text stored as typed.
    ''' </summary>
    Private Sub Check_Wafa(ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Col = 5 And TextValue <> "" Then
                If DatabaseType Then
                    Adapt = New SqlDataAdapter("SELECT * FROM [ACC_A] Where [Code] = @Code", GSQLConnection)
                    Adapt.SelectCommand.Parameters.AddWithValue("@Code", TextValue)
                    Adapt.Fill(DS, "ACC_A")
                Else
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Code] = ?", AccessConnection)
                    AAdapt.SelectCommand.Parameters.AddWithValue("@Code", TextValue)
                    AAdapt.Fill(DS, "ACC_A")
                End If
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    ' NoName's text is converted to Boolean here, so "True" refuses the account
                    ' and "False" accepts it.
                    If DS.Tables("ACC_A").Rows(0)("NoName").ToString Then
                        MsgBox("الحساب الذي أدخلته مرفوض ، لأنه حساب رئيسي", MsgBoxStyle.Exclamation, STitle)
                    Else
                        .Item(5, Row).Value = DS.Tables("ACC_A").Rows(0)("Code").ToString
                        .Item(6, Row).Value = DS.Tables("ACC_A").Rows(0)("Name").ToString
                    End If
                Else
                    DS.Clear()
                    Activation_FrmAL1(TextValue, "", Row)
                End If
                DS.Clear()
            ElseIf Col = 6 And TextValue <> "" Then
                If DatabaseType Then
                    Adapt = New SqlDataAdapter("SELECT * FROM [ACC_A] Where [Name] = @Name", GSQLConnection)
                    Adapt.SelectCommand.Parameters.AddWithValue("@Name", TextValue)
                    Adapt.Fill(DS, "ACC_A")
                Else
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Name] = ?", AccessConnection)
                    AAdapt.SelectCommand.Parameters.AddWithValue("@Name", TextValue)
                    AAdapt.Fill(DS, "ACC_A")
                End If
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    If DS.Tables("ACC_A").Rows(0)("NoName").ToString Then
                        MsgBox("الحساب الذي أدخلته مرفوض ، لأنه حساب رئيسي", MsgBoxStyle.Exclamation, STitle)
                    Else
                        .Item(5, Row).Value = DS.Tables("ACC_A").Rows(0)("Code").ToString
                        .Item(6, Row).Value = DS.Tables("ACC_A").Rows(0)("Name").ToString
                    End If
                Else
                    DS.Clear()
                    Activation_FrmAL1("", TextValue, Row)
                End If
                DS.Clear()
            Else
                .Item(Col, Row).Value = TextValue
            End If
        End With
    End Sub

    ''' <summary>
    ''' Commits whichever floating editor is visible into cell (Col, Row) and hides it, checking the
    ''' text box, then the date picker, then the combo. Column 0 stores Val of the text (for example
    ''' "12.5x" stores 12.5) and re-totals through SumNumbers. Other text goes through Check_Wafa.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Text1.Visible Then
                If Col = 0 Then
                    .Item(Col, Row).Value = Val(Text1.Text)
                    SumNumbers()
                Else
                    Check_Wafa(Text1.Text, Col, Row)
                End If
                Text1.Visible = False
            Else
                If TDate.Visible Then
                    .Item(Col, Row).Value = Format(TDate.Value, "yyyy/MM/dd")
                    TDate.Visible = False
                Else
                    If ACombo1.Visible Then
                        Check_Wafa(ACombo1.Text, Col, Row)
                        ACombo1.Visible = False
                    End If
                End If
            End If
            ' Cleared so that a later cell click does not commit the same editor a second time.
            bDoNotEdit = False
        End With
    End Sub

    ''' <summary>
    ''' Places one editor over the current cell: A = 1 is the combo, 2 the text box and 3 the date
    ''' picker.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        ' Set first, so that a click on another cell (DG_CellClick) commits this editor's value
        ' into LastCol/LastRow rather than into the clicked cell.
        bDoNotEdit = True
        With DG
            LastRow = .CurrentCell.RowIndex
            LastCol = .CurrentCell.ColumnIndex
            If A = 1 Then
                Dim ocl As DataGridViewCell = .CurrentCell
                Dim Rect As Rectangle = .GetCellDisplayRectangle(ocl.ColumnIndex, ocl.RowIndex, True)
                ' Length limits by column: note 255 and type 30 in the combo. A column not listed
                ' keeps whatever limit was last set.
                If LastCol = 2 Then
                    ACombo1.MaxLength = 255
                ElseIf LastCol = 4 Then
                    ACombo1.MaxLength = 30
                End If
                ACombo1.Size = .CurrentCell.Size
                ' The left edge is measured back from the grid's right side. With the grid at Left
                ' 10, Width 600 and a cell rectangle at Left 100, Width 90, the editor goes to 600
                ' - 90 - 100 + 10 = 420.
                ACombo1.Left = .Width - Rect.Width - Rect.Left + .Left
                ACombo1.Top = Rect.Top + .Top
                ACombo1.BackColor = .CurrentCell.Style.BackColor
                ACombo1.ForeColor = .CurrentCell.Style.ForeColor
                ACombo1.Visible = True
                ACombo1.Focus()
            ElseIf A = 2 Then
                Dim ocl As DataGridViewCell = .CurrentCell
                Dim Rect As Rectangle = .GetCellDisplayRectangle(ocl.ColumnIndex, ocl.RowIndex, True)
                ' Text box limits: amount 14, document number 15, account code 9, account name 50.
                If LastCol = 0 Then
                    Text1.MaxLength = 14
                ElseIf LastCol = 3 Then
                    Text1.MaxLength = 15
                ElseIf LastCol = 5 Then
                    Text1.MaxLength = 9
                ElseIf LastCol = 6 Then
                    Text1.MaxLength = 50
                End If
                Text1.Size = .CurrentCell.Size
                Text1.Left = .Width - Rect.Width - Rect.Left + .Left
                Text1.Top = Rect.Top + .Top
                Text1.BackColor = .CurrentCell.Style.BackColor
                Text1.ForeColor = .CurrentCell.Style.ForeColor
                Text1.Visible = True
                Text1.Focus()
            ElseIf A = 3 Then
                Dim ocl As DataGridViewCell = .CurrentCell
                Dim Rect As Rectangle = .GetCellDisplayRectangle(ocl.ColumnIndex, ocl.RowIndex, True)
                TDate.Size = .CurrentCell.Size
                TDate.Left = .Width - Rect.Width - Rect.Left + .Left
                TDate.Top = Rect.Top + .Top
                TDate.BackColor = .CurrentCell.Style.BackColor
                TDate.ForeColor = .CurrentCell.Style.ForeColor
                TDate.Visible = True
                TDate.Focus()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Opens the FrmAL1 picker, seeded through the shared tCode and tName, only if Users_CheckL(1)
    ''' allows it. A result of 6 (Yes) or 1 (OK) copies code and name from each selected picker row
    ''' into columns 5 and 6 of Row, so with several rows selected the last one iterated wins. A Row
    ''' of -1 means the current row.
    ''' </summary>
    Private Sub Activation_FrmAL1(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_CheckL(1) Then
            Dim FrmAL1 As FrmAL1 = New FrmAL1
            tCode = ttCode
            tName = ttName
            i = FrmAL1.ShowDialog(Me)
            If i = 6 Or i = 1 Then
                If Row < 0 Then Row = DG.CurrentRow.Index
                With DG
                    Dim r As DataGridViewRow
                    For Each r In FrmAL1.DG.SelectedRows
                        .Item(5, Row).Value = FrmAL1.DG.Item(1, r.Index).Value
                        .Item(6, Row).Value = FrmAL1.DG.Item(2, r.Index).Value
                    Next
                End With
            End If
            FrmAL1.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Opens the right editor when a key is typed or F2 is pressed on a cell; Return and Escape
    ''' open nothing. Column 1 uses the date picker. Columns 2 and 4 use the combo, filled by
    ''' Read_Text from Stock_J notes or ACC_K types. Any other column except 7 uses the text box,
    ''' but only while the row's status in column 7 is empty or "غير مسدد".
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If (Asc(KeyCode) <> System.Windows.Forms.Keys.Return And Asc(KeyCode) <> Keys.Escape) Then
            ' With F2, the editor starts from the cell's value and the caret is sent to the end.
            ' Otherwise it starts empty and the typed key is replayed into it through SendKeys, so
            ' the first keystroke is not lost.
            If bF2Edit Then
                If (Col = 1) Then
                    Call Activation_Item(3) ' TBoX Date
                    ' A blank date cell starts the picker at the invoice date.
                    If DG.Item(Col, Row).Value = "" Then
                        TDate.Value = SDate
                    Else
                        TDate.Value = CDate(DG.Item(Col, Row).Value)
                    End If
                ElseIf (Col = 2) Then
                    Call Read_Text(ACombo1, "Stock_J", "Note")
                    Call Activation_Item(1) 'Combox1
                    ACombo1.Text = CStr(DG.Item(Col, Row).Value)
                ElseIf (Col = 4) Then
                    Call Read_Text(ACombo1, "ACC_K", "Type")
                    Call Activation_Item(1) 'Combox1
                    ACombo1.Text = CStr(DG.Item(Col, Row).Value)
                ElseIf Not (Col = 7) And (DG.Item(7, Row).Value = "" Or DG.Item(7, Row).Value = "غير مسدد") Then
                    Call Activation_Item(2) ' TBox1
                    Text1.Text = CStr(DG.Item(Col, Row).Value)
                End If
                If Not (Col = 1) Then SendKeys.Send("{End}")
            Else
                If Col = 1 Then
                    Call Activation_Item(3) ' TBoX Date
                    If DG.Item(Col, Row).Value = "" Then
                        TDate.Value = SDate
                    Else
                        TDate.Value = CDate(DG.Item(Col, Row).Value)
                    End If
                ElseIf Col = 2 Then
                    Call Read_Text(ACombo1, "Stock_J", "Note")
                    Call Activation_Item(1) 'Combox1
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 4 Then
                    Call Read_Text(ACombo1, "ACC_K", "Type")
                    Call Activation_Item(1) 'Combox1
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Not (Col = 7) And (DG.Item(7, Row).Value = "" Or DG.Item(7, Row).Value = "غير مسدد") Then
                    Call Activation_Item(2) ' TBox1
                    Text1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                    SendKeys.Send("{End}")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads the invoice header and then the grid. The header must come first, because NumQ,
    ''' SNumInv and SDate are used by Ref, by CmdRef_Click and by SS_Save.
    ''' </summary>
    Private Sub Fill_Card()
        On Error Resume Next
        SNumInv = ""
        SolNet.Text = ""
        SolD.Text = ""
        Balance.Text = ""
        Soler.Text = ""
        Soler.Text = ""
        CPay.Text = ""
        Total.Text = "0.00"
        ' Defaults from the user's settings: whether entries are combined (Check21), and the
        ' default counter account in Code11, which Code11_TextChanged resolves into Name11 and
        ' NumCode11.
        Check21.Checked = Users_Check(21)
        Code11.Text = Users_Code11
        Name11.Text = Users_Name11
        If DatabaseType Then
            Adapt = New SqlDataAdapter("SELECT * FROM [Stock_F] Where [Number] = " & CStr(NumRec), GSQLConnection)
            Adapt.Fill(DS, "Stock_F")
        Else
            AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_F] Where [Number] = " & CStr(NumRec), AccessConnection)
            AAdapt.Fill(DS, "Stock_F")
        End If
        If DS.Tables("Stock_F").Rows.Count > 0 Then
            NumQ = CInt(DS.Tables("Stock_F").Rows(0)("NumRec").ToString)
            SNumInv = DS.Tables("Stock_F").Rows(0)("NumInv").ToString
            SolNet.Text = DS.Tables("Stock_F").Rows(0)("SolNet").ToString
            SolD.Text = DS.Tables("Stock_F").Rows(0)("SolD").ToString
            ' Balance is SolNet - SolD rounded to Users_Digits decimals; for example, 1000 and
            ' 250.5 give 749.5.
            Balance.Text = Math.Round(Val(SolNet.Text) - Val(SolD.Text), Users_Digits)
            ' Setting Soler fires Soler_TextChanged, which sets CPay to 1 while CPay is still
            ' empty. The next line then overwrites CPay with the stored count, so the stored value
            ' wins.
            Soler.Text = DS.Tables("Stock_F").Rows(0)("Soler").ToString
            CPay.Text = DS.Tables("Stock_F").Rows(0)("CPay").ToString
            SDate = CDate(DS.Tables("Stock_F").Rows(0)("Date").ToString)
        End If
        DS.Clear()
        ' Permissions are set before the grid loads, and totals are computed after it.
        Majed()
        Ref()
        SumNumbers()
    End Sub

    ''' <summary>
    ''' Doubles each apostrophe so a value can sit inside a quoted SQL literal; for example, it's
    ''' becomes it''s. The grid editors also refuse the apostrophe key.
    ''' </summary>
    Private Function SqlText(ByVal Value As Object) As String
        Return Convert.ToString(Value).Replace("'", "''")
    End Function

    ''' <summary>
    ''' Writes one ACC_E entry for Amount under voucher tNumInv, with NumP as its line number and
    ''' the shared gStr as its note. It uses the currency, rate and date of the Stock_F row in DS,
    ''' which must already be filled. TF True puts Amount in Maden and 0 in Daen; False swaps the
    ''' column list, so the same values land as Daen = Amount and Maden = 0.
    ''' </summary>
    Private Sub Add_Rec(ByVal Amount As Double, ByVal SCode As String, ByVal SName As String, ByVal NumCode As Integer, ByVal TF As Boolean)
        On Error Resume Next
        Dim NumDoc As Integer
        Dim SNumDoc As String
        ' With Inv set, the entry carries the invoice number text and NumRec as its document;
        ' otherwise they are empty text and 0. Inv is reset at the end.
        If Inv Then
            SNumDoc = SNumInv
            NumDoc = NumRec
        Else
            SNumDoc = ""
            NumDoc = 0
        End If
        Dim NumB As Integer
        If NumP < 100 Then NumB = 0 Else NumB = 1
        If TF Then
            Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", _
            tNumInv & ", " & NumP & ", '" & SqlText(DS.Tables("Stock_F").Rows(0)("Money").ToString) & "', '" & SqlText(DS.Tables("Stock_F").Rows(0)("RMoney").ToString) & "', " & DS.Tables("Stock_F").Rows(0)("SolM").ToString & ", " & NumCode & ", '" & SqlText(SCode) & "', '" & SqlText(SName) & "', " & Amount & ", 0, '" & SqlText(gStr) & "', " & Change_To_String(False) & ", '', " & NumB & ", '" & SqlText(SNumDoc) & "', " & NumDoc & ", 0, 0, '', '', '" & Format(CDate(DS.Tables("Stock_F").Rows(0)("Date").ToString), S_Date) & "'")
        Else
            Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Daen], [Maden], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", _
            tNumInv & ", " & NumP & ", '" & SqlText(DS.Tables("Stock_F").Rows(0)("Money").ToString) & "', '" & SqlText(DS.Tables("Stock_F").Rows(0)("RMoney").ToString) & "', " & DS.Tables("Stock_F").Rows(0)("SolM").ToString & ", " & NumCode & ", '" & SqlText(SCode) & "', '" & SqlText(SName) & "', " & Amount & ", 0, '" & SqlText(gStr) & "', " & Change_To_String(False) & ", '', " & NumB & ", '" & SqlText(SNumDoc) & "', " & NumDoc & ", 0, 0, '', '', '" & Format(CDate(DS.Tables("Stock_F").Rows(0)("Date").ToString), S_Date) & "'")
        End If
        ' Balances change only when the invoice's Send flag is set. Make_HR always runs, and
        ' Ins_To_Pay runs only for the entry linked to the invoice, with the opposite of TF as its
        ' fourth argument.
        If CBool(DS.Tables("Stock_F").Rows(0)("Send").ToString) Then
            If TF Then
                Make_HR(Amount, Val(DS.Tables("Stock_F").Rows(0)("SolM").ToString), DS.Tables("Stock_F").Rows(0)("Money").ToString, True, SCode)
                If Inv And NumDoc <> 0 Then
                    Ins_To_Pay(Amount, 0, NumDoc, False, Val(DS.Tables("Stock_F").Rows(0)("SolM").ToString), tNumInv, "", SCode, SName, NumCode)
                End If
            Else
                Make_HR(Amount, Val(DS.Tables("Stock_F").Rows(0)("SolM").ToString), DS.Tables("Stock_F").Rows(0)("Money").ToString, False, SCode)
                If Inv And NumDoc <> 0 Then
                    Ins_To_Pay(Amount, 0, NumDoc, True, Val(DS.Tables("Stock_F").Rows(0)("SolM").ToString), tNumInv, "", SCode, SName, NumCode)
                End If
            End If
        End If
        Inv = False
    End Sub

    ''' <summary>
    ''' Rewrites the invoice's instalment documents in three phases: undo what the last save left
    ''' that can still be undone, delete the Stock_J rows, then insert again from the grid. DS's
    ''' Stock_F and ACC_Y tables stay filled until the end, because Add_Rec and the amount-in-words
    ''' step read Rows(0) from them.
    ''' </summary>
    Private Sub SS_Save()
        ' A failing step stops the save at SaveFailed: it is reported and Ok is False, the invoice not marked saved.
        On Error GoTo SaveFailed
        Dim k, m, p, r As Integer
        Me.Cursor = Cursors.WaitCursor
        Dim NumB, NoInvE As String
        Dim PDate, SS As String
        ' The connection is opened here and closed on both the normal path and the error path.
        Open_Net()
        If DatabaseType Then
            Adapt = New SqlDataAdapter("SELECT * FROM [Stock_F] Where [Number] = " & CStr(NumRec), GSQLConnection)
            Adapt.Fill(DS, "Stock_F")
            Adapt = New SqlDataAdapter("SELECT * FROM [Stock_J] Where [NumInv] = " & CStr(NumRec) & " And [NumDoc] <> 0", GSQLConnection)
            Adapt.Fill(DS, "Stock_J")
            ' ACC_Y is matched on the invoice's currency name. Its SolO, Money and PMoney fields
            ' supply the fraction factor and the currency words for amounts in words.
            Adapt = New SqlDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = '" & DS.Tables("Stock_F").Rows(0)("Money").ToString & "'", GSQLConnection)
            Adapt.Fill(DS, "ACC_Y")
        Else
            AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_F] Where [Number] = " & CStr(NumRec), AccessConnection)
            AAdapt.Fill(DS, "Stock_F")
            AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_J] Where [NumInv] = " & CStr(NumRec) & " And [NumDoc] <> 0", AccessConnection)
            AAdapt.Fill(DS, "Stock_J")
            AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = '" & DS.Tables("Stock_F").Rows(0)("Money").ToString & "'", AccessConnection)
            AAdapt.Fill(DS, "ACC_Y")
        End If
        ' Only old documents still marked "غير مسدد" with NumRec2 to NumRec5 all 0 are removed.
        ' Any other document stays in ACC_K, and its grid row keeps pointing at it through column
        ' 8.
        For k = 0 To DS.Tables("Stock_J").Rows.Count - 1
            If DatabaseType Then
                Adapt = New SqlDataAdapter("SELECT * FROM [ACC_K] Where [Number] = " & DS.Tables("Stock_J").Rows(k)("NumDoc").ToString, GSQLConnection)
                Adapt.Fill(DS, "ACC_K")
            Else
                AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_K] Where [Number] = " & DS.Tables("Stock_J").Rows(k)("NumDoc").ToString, AccessConnection)
                AAdapt.Fill(DS, "ACC_K")
            End If
            If DS.Tables("ACC_K").Rows.Count > 0 Then
                If DS.Tables("ACC_K").Rows(0)("SPay").ToString = "غير مسدد" And Val(DS.Tables("ACC_K").Rows(0)("NumRec2").ToString) = 0 And Val(DS.Tables("ACC_K").Rows(0)("NumRec3").ToString) = 0 And Val(DS.Tables("ACC_K").Rows(0)("NumRec4").ToString) = 0 And Val(DS.Tables("ACC_K").Rows(0)("NumRec5").ToString) = 0 Then
                    ' A document with its own voucher (NumRec1 set, Part1 False) first has that
                    ' voucher's entries reversed, and then its ACC_D and ACC_E rows are deleted.
                    ' Part1 documents share the combined voucher NumQ, which is undone separately
                    ' below.
                    If Val(DS.Tables("ACC_K").Rows(0)("NumRec1").ToString) <> 0 And Not CBool(DS.Tables("ACC_K").Rows(0)("Part1").ToString) Then
                        If CBool(DS.Tables("ACC_K").Rows(0)("Send").ToString) Then
                            If DatabaseType Then
                                Adapt = New SqlDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & DS.Tables("ACC_K").Rows(0)("NumRec1").ToString & " Order By [Num]", GSQLConnection)
                                Adapt.Fill(DS, "ACC_E")
                            Else
                                AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & DS.Tables("ACC_K").Rows(0)("NumRec1").ToString & " Order By [Num]", AccessConnection)
                                AAdapt.Fill(DS, "ACC_E")
                            End If
                            ' Each entry is undone by replaying it with a negated amount on the
                            ' same side. For example, Maden 300 goes through Make_HR, Make_HR_A
                            ' (with CCode) and Ins_To_Pay as -300 on the debit side; a Daen entry
                            ' does the same on the credit side.
                            For m = 0 To DS.Tables("ACC_E").Rows.Count - 1
                                If Val(DS.Tables("ACC_E").Rows(m)("Maden").ToString) <> 0 Then
                                    Make_HR(-Val(DS.Tables("ACC_E").Rows(m)("Maden").ToString), Val(DS.Tables("ACC_E").Rows(m)("SolM").ToString), DS.Tables("ACC_E").Rows(m)("Money").ToString, True, DS.Tables("ACC_E").Rows(m)("Code").ToString)
                                    Make_HR_A(-Val(DS.Tables("ACC_E").Rows(m)("Maden").ToString), Val(DS.Tables("ACC_E").Rows(m)("SolM").ToString), DS.Tables("ACC_E").Rows(m)("Money").ToString, True, DS.Tables("ACC_E").Rows(m)("CCode").ToString)
                                    Ins_To_Pay(-Val(DS.Tables("ACC_E").Rows(m)("Maden").ToString), Val(DS.Tables("ACC_E").Rows(m)("Type").ToString), Val(DS.Tables("ACC_E").Rows(m)("NumDoc").ToString), False, Val(DS.Tables("ACC_E").Rows(m)("SolM").ToString), Val(DS.Tables("ACC_E").Rows(m)("Number").ToString), DS.Tables("ACC_E").Rows(m)("Date").ToString, DS.Tables("ACC_E").Rows(m)("Code").ToString, DS.Tables("ACC_E").Rows(m)("Name").ToString, Val(DS.Tables("ACC_E").Rows(m)("NumCode").ToString))
                                Else
                                    Make_HR(-Val(DS.Tables("ACC_E").Rows(m)("Daen").ToString), Val(DS.Tables("ACC_E").Rows(m)("SolM").ToString), DS.Tables("ACC_E").Rows(m)("Money").ToString, False, DS.Tables("ACC_E").Rows(m)("Code").ToString)
                                    Make_HR_A(-Val(DS.Tables("ACC_E").Rows(m)("Daen").ToString), Val(DS.Tables("ACC_E").Rows(m)("SolM").ToString), DS.Tables("ACC_E").Rows(m)("Money").ToString, False, DS.Tables("ACC_E").Rows(m)("CCode").ToString)
                                    Ins_To_Pay(-Val(DS.Tables("ACC_E").Rows(m)("Daen").ToString), Val(DS.Tables("ACC_E").Rows(m)("Type").ToString), Val(DS.Tables("ACC_E").Rows(m)("NumDoc").ToString), True, Val(DS.Tables("ACC_E").Rows(m)("SolM").ToString), Val(DS.Tables("ACC_E").Rows(m)("Number").ToString), DS.Tables("ACC_E").Rows(m)("Date").ToString, DS.Tables("ACC_E").Rows(m)("Code").ToString, DS.Tables("ACC_E").Rows(m)("Name").ToString, Val(DS.Tables("ACC_E").Rows(m)("NumCode").ToString))
                                End If
                            Next
                            DS.Tables("ACC_E").Clear()
                        End If
                        Data_Delete("ACC_D", " Where [Number] = " & DS.Tables("ACC_K").Rows(0)("NumRec1").ToString)
                        Data_Delete("ACC_E", " Where [Number] = " & DS.Tables("ACC_K").Rows(0)("NumRec1").ToString)
                    End If
                    ' The document row itself is deleted whether or not it had its own voucher.
                    Data_Delete("ACC_K", " Where [Number] = " & DS.Tables("Stock_J").Rows(k)("NumDoc").ToString)
                End If
            End If
            DS.Tables("ACC_K").Clear()
        Next
        ' All Stock_J rows of the invoice are deleted, kept documents included. The grid loop
        ' below inserts them again with their NumDoc from column 8.
        DS.Tables("Stock_J").Clear()
        Data_Delete("Stock_J", " Where [NumInv] = " & CStr(NumRec))
        ' Combined entries from an earlier save (Number NumQ, NumInv 1) are reversed only if the
        ' invoice is sent, but they are deleted in either case.
        If CBool(DS.Tables("Stock_F").Rows(0)("Send").ToString) Then
            If DatabaseType Then
                Adapt = New SqlDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & CStr(NumQ) & " And [NumInv] = 1", GSQLConnection)
                Adapt.Fill(DS, "ACC_E")
            Else
                AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & CStr(NumQ) & " And [NumInv] = 1", AccessConnection)
                AAdapt.Fill(DS, "ACC_E")
            End If
            For p = 0 To DS.Tables("ACC_E").Rows.Count - 1
                If Val(DS.Tables("ACC_E").Rows(p)("Maden").ToString) <> 0 Then
                    Make_HR(-Val(DS.Tables("ACC_E").Rows(p)("Maden").ToString), Val(DS.Tables("ACC_E").Rows(p)("SolM").ToString), DS.Tables("ACC_E").Rows(p)("Money").ToString, True, DS.Tables("ACC_E").Rows(p)("Code").ToString)
                    Ins_To_Pay(-Val(DS.Tables("ACC_E").Rows(p)("Maden").ToString), Val(DS.Tables("ACC_E").Rows(p)("Type").ToString), Val(DS.Tables("ACC_E").Rows(p)("NumDoc").ToString), False, Val(DS.Tables("ACC_E").Rows(p)("SolM").ToString), Val(DS.Tables("ACC_E").Rows(p)("Number").ToString), DS.Tables("ACC_E").Rows(p)("Date").ToString, DS.Tables("ACC_E").Rows(p)("Code").ToString, DS.Tables("ACC_E").Rows(p)("Name").ToString, Val(DS.Tables("ACC_E").Rows(p)("NumCode").ToString))
                Else
                    Make_HR(-Val(DS.Tables("ACC_E").Rows(p)("Daen").ToString), Val(DS.Tables("ACC_E").Rows(p)("SolM").ToString), DS.Tables("ACC_E").Rows(p)("Money").ToString, False, DS.Tables("ACC_E").Rows(p)("Code").ToString)
                    Ins_To_Pay(-Val(DS.Tables("ACC_E").Rows(p)("Daen").ToString), Val(DS.Tables("ACC_E").Rows(p)("Type").ToString), Val(DS.Tables("ACC_E").Rows(p)("NumDoc").ToString), True, Val(DS.Tables("ACC_E").Rows(p)("SolM").ToString), Val(DS.Tables("ACC_E").Rows(p)("Number").ToString), DS.Tables("ACC_E").Rows(p)("Date").ToString, DS.Tables("ACC_E").Rows(p)("Code").ToString, DS.Tables("ACC_E").Rows(p)("Name").ToString, Val(DS.Tables("ACC_E").Rows(p)("NumCode").ToString))
                End If
            Next
            DS.Tables("ACC_E").Clear()
        End If
        Data_Delete("ACC_E", " Where [Number] = " & CStr(NumQ) & " And [NumInv] = 1")
        ' NoInv picks the label for new documents: the five kinds listed get "أوراق قبض", and
        ' every other kind gets "أوراق دفع". The label also decides which account each entry
        ' debits below.
        If NoInv = "مبيعات" Or NoInv = "مبيعات نقدية" Or NoInv = "مر.مشتريات" Or NoInv = "إخراج" Or NoInv = "إخراج أمانات" Then
            NumB = "أوراق قبض"
        Else
            NumB = "أوراق دفع"
        End If
        With DG
            For r = 0 To .RowCount - 1
                ' Only rows with a non-zero amount are saved, which skips the blank padding rows.
                If Val(.Item(0, r).Value) <> 0 Then
                    If .Item(1, r).Value = "" Then
                        PDate = Format(SDate, S_Date)
                    Else
                        PDate = Format(CDate(.Item(1, r).Value), S_Date)
                    End If
                    ' A row without an account code uses the counter account in Code11, Name11 and
                    ' NumCode11. Otherwise the row's code is looked up in ACC_A for its number in
                    ' FoFo, with tColor and tMensure holding code and name.
                    If .Item(5, r).Value = "" Then
                        tColor = Code11.Text
                        tMensure = Name11.Text
                        FoFo = NumCode11
                    Else
                        tColor = CStr(.Item(5, r).Value)
                        tMensure = CStr(.Item(6, r).Value)
                        If DatabaseType Then
                            Adapt = New SqlDataAdapter("SELECT * FROM [ACC_A] Where [Code] = @Code", GSQLConnection)
                            Adapt.SelectCommand.Parameters.AddWithValue("@Code", tColor)
                            Adapt.Fill(DS, "ACC_A")
                        Else
                            AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Code] = ?", AccessConnection)
                            AAdapt.SelectCommand.Parameters.AddWithValue("@Code", tColor)
                            AAdapt.Fill(DS, "ACC_A")
                        End If
                        If DS.Tables("ACC_A").Rows.Count > 0 Then
                            FoFo = CInt(DS.Tables("ACC_A").Rows(0)("Number").ToString)
                        End If
                        DS.Tables("ACC_A").Clear()
                    End If
                    ' Builds the amount in words. For example, 125.50 with SolO 100 splits into
                    ' "125" and Val(".50") = 0.5, and 0.5 × 100 gives 50. Each part goes through
                    ' NumberToArWord, is followed by the Money or PMoney name, and the two are
                    ' joined by a comma. A whole amount gives one part.
                    If .Item(0, r).Value.ToString.Contains(".") Then
                        SS = .Item(0, r).Value.ToString.Substring(0, .Item(0, r).Value.ToString.IndexOf("."))
                        NoInvE = Val(.Item(0, r).Value.ToString.Substring(.Item(0, r).Value.ToString.IndexOf("."))) * Val(DS.Tables("ACC_Y").Rows(0)("SolO").ToString)
                        SS = NumberToArWord(Val(SS), True) & " " & DS.Tables("ACC_Y").Rows(0)("Money").ToString
                        NoInvE = NumberToArWord(Val(NoInvE), True) & " " & DS.Tables("ACC_Y").Rows(0)("PMoney").ToString
                        SS = SS & ", " & NoInvE
                    Else
                        SS = Val(.Item(0, r).Value)
                        SS = NumberToArWord(Val(SS), True) & " " & DS.Tables("ACC_Y").Rows(0)("Money").ToString
                    End If
                    ' And binds tighter than Or here. A row gets a new document when documents are
                    ' enabled and either it is unpaid with column 9 at 0, or it has no document
                    ' yet (column 8 at 0). These are the rows whose old documents the first phase
                    ' deleted.
                    If Users_Check(22) And (.Item(7, r).Value = "غير مسدد" And Val(.Item(9, r).Value) = 0 Or Val(.Item(8, r).Value) = 0) Then
                        ' With Check21 off, each row gets its own ACC_D voucher, created empty by
                        ' Add_Rec_Empty and filled by the update below. With Check21 on, the row
                        ' points at the shared voucher NumQ.
                        If Not Check21.Checked Then
                            Read_NumB_ACC_D(NumB, j, gStr)
                            tNumInv = CInt(Add_Rec_Empty(12, "ACC_D"))
                        Else
                            tNumInv = NumQ
                        End If
                        Read_NumB_ACC_K(NumB, i)
                        ' A new empty ACC_K row is created and its number is kept in the shared
                        ' T_NumRec. The update then fills it, recording Check21 in Part1 so the
                        ' next save knows which reversal applies.
                        T_NumRec = CInt(Add_Rec_Empty(3, "ACC_K"))
                        Data_UpDate("ACC_K", "[NumB] = " & i & ", " & "[NumDoc] = '" & SqlText(.Item(3, r).Value) & "', " & "[Type] = '" & SqlText(.Item(4, r).Value) & "', " & "[NoInv] = '" & NumB & "', [NoInvE] = '" & To_English(NumB) & "', " & "[FDate] = '" & Format(CDate(DS.Tables("Stock_F").Rows(0)("Date").ToString), S_Date) & "', [TDate] = '" & PDate & "', [NumRec1] = " & tNumInv & ", " & "[Amount] = " & Val(.Item(0, r).Value) & ", " & "[Part1] = " & Change_To_String(Check21.Checked) & ", " & "[Money] = '" & SqlText(DS.Tables("Stock_F").Rows(0)("Money").ToString) & "', " & "[RMoney] = '" & SqlText(DS.Tables("Stock_F").Rows(0)("RMoney").ToString) & "', " & "[SolM] = " & DS.Tables("Stock_F").Rows(0)("SolM").ToString & ", " & "[NumCode1] = " & DS.Tables("Stock_F").Rows(0)("NumCode").ToString & ", " & "[Code1] = '" & SqlText(DS.Tables("Stock_F").Rows(0)("Code").ToString) & "', " & "[Name1] = '" & SqlText(DS.Tables("Stock_F").Rows(0)("Name").ToString) & "', " & "[NumCode2] = " & FoFo & ", [Code2] = '" & SqlText(tColor) & "', [Name2] = '" & SqlText(tMensure) & "', " & "[NCustomer] = " & DS.Tables("Stock_F").Rows(0)("NCustomer").ToString & ", " & "[CCode] = '" & SqlText(DS.Tables("Stock_F").Rows(0)("CCode").ToString) & "', " & "[Customer] = '" & SqlText(DS.Tables("Stock_F").Rows(0)("Customer").ToString) & "', " & "[Note] = '" & SqlText(.Item(2, r).Value) & "', " & "[NumInv] = " & NumRec & ", [SNumInv] = '" & SqlText(SNumInv) & "', " & "[SP] = " & Change_To_String(CBool(DS.Tables("Stock_F").Rows(0)("SP").ToString)) & ", " & "[Send] = " & Change_To_String(CBool(DS.Tables("Stock_F").Rows(0)("Send").ToString)) & ", " & "[SSend] = '" & SqlText(DS.Tables("Stock_F").Rows(0)("SSend").ToString) & "', " & "[SSendE] = '" & SqlText(DS.Tables("Stock_F").Rows(0)("SSendE").ToString) & "', " & "[SPay] = 'غير مسدد', [SPayE] = 'UnPaid', " & "[SAmount] = '" & SqlText(SS) & "'", " Where [Number] = " & CStr(T_NumRec))
                        If Not Check21.Checked Then
                            Data_UpDate("ACC_D", "[NumB] = " & j & ", [Date] = '" & Format(CDate(DS.Tables("Stock_F").Rows(0)("Date").ToString), S_Date) & "', " & "[NumRec] = '" & SqlText(.Item(3, r).Value) & "', [NumInv] = " & T_NumRec & ", " & "[NoInv] = '" & NumB & "', [NoInvE] = '" & To_English(NumB) & "', " & "[Maden] = " & Val(.Item(0, r).Value) & ", " & "[Daen] = " & Val(.Item(0, r).Value) & ", [Betwen] = 0, [Code] = 3, " & "[Money] = '" & SqlText(DS.Tables("Stock_F").Rows(0)("Money").ToString) & "', " & "[RMoney] = '" & SqlText(DS.Tables("Stock_F").Rows(0)("RMoney").ToString) & "', " & "[SolM] = " & DS.Tables("Stock_F").Rows(0)("SolM").ToString & ", " & "[Note] = '" & SqlText(.Item(2, r).Value) & "', " & "[SP] = " & Change_To_String(CBool(DS.Tables("Stock_F").Rows(0)("SP").ToString)) & ", " & "[Send] = " & Change_To_String(CBool(DS.Tables("Stock_F").Rows(0)("Send").ToString)) & ", " & "[SSend] = '" & SqlText(DS.Tables("Stock_F").Rows(0)("SSend").ToString) & "', " & "[SSendE] = '" & SqlText(DS.Tables("Stock_F").Rows(0)("SSendE").ToString) & "'", " Where [Number] = " & CStr(tNumInv))
                        End If
                        If Not Check21.Checked Then
                            If NumB = "أوراق دفع" Then
                                NumP = 1
                                Inv = True
                                If .Item(4, r).Value = "" Then
                                    ' The invoice-account entry's note names the type, or the
                                    ' label when the type is empty, with the document number. The
                                    ' row-account entry's note also adds the invoice account, or
                                    ' the customer when NCustomer is set.
                                    gStr = NumB & " رقم " & .Item(3, r).Value
                                Else
                                    gStr = .Item(4, r).Value & " رقم " & .Item(3, r).Value
                                End If
                                Add_Rec(Val(.Item(0, r).Value), DS.Tables("Stock_F").Rows(0)("Code").ToString, DS.Tables("Stock_F").Rows(0)("Name").ToString, CInt(DS.Tables("Stock_F").Rows(0)("NumCode").ToString), True)
                                If .Item(4, r).Value = "" Then
                                    If Val(DS.Tables("Stock_F").Rows(0)("NCustomer").ToString) = 0 Then
                                        gStr = NumB & " رقم " & .Item(3, r).Value & " / " & DS.Tables("Stock_F").Rows(0)("Code").ToString & " " & DS.Tables("Stock_F").Rows(0)("Name").ToString
                                    Else
                                        gStr = NumB & " رقم " & .Item(3, r).Value & " / " & DS.Tables("Stock_F").Rows(0)("CCode").ToString & " " & DS.Tables("Stock_F").Rows(0)("Customer").ToString
                                    End If
                                Else
                                    If Val(DS.Tables("Stock_F").Rows(0)("NCustomer").ToString) = 0 Then
                                        gStr = .Item(4, r).Value & " رقم " & .Item(3, r).Value & " / " & DS.Tables("Stock_F").Rows(0)("Code").ToString & " " & DS.Tables("Stock_F").Rows(0)("Name").ToString
                                    Else
                                        gStr = .Item(4, r).Value & " رقم " & .Item(3, r).Value & " / " & DS.Tables("Stock_F").Rows(0)("CCode").ToString & " " & DS.Tables("Stock_F").Rows(0)("Customer").ToString
                                    End If
                                End If
                                NumP = 2
                                Add_Rec(Val(.Item(0, r).Value), tColor, tMensure, FoFo, False)
                            Else
                                If .Item(4, r).Value = "" Then
                                    If Val(DS.Tables("Stock_F").Rows(0)("NCustomer").ToString) = 0 Then
                                        gStr = NumB & " رقم " & .Item(3, r).Value & " / " & DS.Tables("Stock_F").Rows(0)("Code").ToString & " " & DS.Tables("Stock_F").Rows(0)("Name").ToString
                                    Else
                                        gStr = NumB & " رقم " & .Item(3, r).Value & " / " & DS.Tables("Stock_F").Rows(0)("CCode").ToString & " " & DS.Tables("Stock_F").Rows(0)("Customer").ToString
                                    End If
                                Else
                                    If Val(DS.Tables("Stock_F").Rows(0)("NCustomer").ToString) = 0 Then
                                        gStr = .Item(4, r).Value & " رقم " & .Item(3, r).Value & " / " & DS.Tables("Stock_F").Rows(0)("Code").ToString & " " & DS.Tables("Stock_F").Rows(0)("Name").ToString
                                    Else
                                        gStr = .Item(4, r).Value & " رقم " & .Item(3, r).Value & " / " & DS.Tables("Stock_F").Rows(0)("CCode").ToString & " " & DS.Tables("Stock_F").Rows(0)("Customer").ToString
                                    End If
                                End If
                                NumP = 1
                                Add_Rec(Val(.Item(0, r).Value), tColor, tMensure, FoFo, True)
                                NumP = 2
                                Inv = True
                                If .Item(4, r).Value = "" Then
                                    gStr = NumB & " رقم " & .Item(3, r).Value
                                Else
                                    gStr = .Item(4, r).Value & " رقم " & .Item(3, r).Value
                                End If
                                Add_Rec(Val(.Item(0, r).Value), DS.Tables("Stock_F").Rows(0)("Code").ToString, DS.Tables("Stock_F").Rows(0)("Name").ToString, CInt(DS.Tables("Stock_F").Rows(0)("NumCode").ToString), False)
                            End If
                        End If
                        ' Column 8 gets the new ACC_K number, so the Stock_J row inserted next
                        ' refers to it.
                        .Item(8, r).Value = T_NumRec
                    End If
                    ' Every saved row, new document or not, goes back into Stock_J with its date
                    ' (blank cells take the invoice date) and the document number from column 8.
                    Data_Insert("Stock_J", "[NumInv], [NumDoc], [NumCode], [Code], [CCode], [Date], [Payment], [Note]", NumRec & ", " & Val(.Item(8, r).Value) & ", " & DS.Tables("Stock_F").Rows(0)("NumCode").ToString & ", '" & SqlText(DS.Tables("Stock_F").Rows(0)("Code").ToString) _
                                       & "', '" & SqlText(DS.Tables("Stock_F").Rows(0)("CCode").ToString) & "', '" & PDate & "', " & Val(.Item(0, r).Value) & ", '" & SqlText(.Item(2, r).Value) & "'")
                End If
            Next r
        End With
        ' With Check21 on, a single pair of entries (NumP 100 and 101) for the grid total replaces
        ' the per-row entries. It goes under voucher tNumInv, uses the counter account from
        ' Code11, and is written only when the invoice is sent.
        If Users_Check(22) And Check21.Checked And CBool(DS.Tables("Stock_F").Rows(0)("Send").ToString) Then
            If Val(DS.Tables("Stock_F").Rows(0)("NCustomer").ToString) = 0 Then
                gStr = NumB & " عدد " & Soler.Text & " / " & DS.Tables("Stock_F").Rows(0)("Code").ToString & " " & DS.Tables("Stock_F").Rows(0)("Name").ToString
            Else
                gStr = NumB & " عدد " & Soler.Text & " / " & DS.Tables("Stock_F").Rows(0)("CCode").ToString & " " & DS.Tables("Stock_F").Rows(0)("Customer").ToString
            End If
            If NumB = "أوراق دفع" Then
                NumP = 100
                Inv = True
                Add_Rec(Val(Total.Text), DS.Tables("Stock_F").Rows(0)("Code").ToString, DS.Tables("Stock_F").Rows(0)("Name").ToString, CInt(DS.Tables("Stock_F").Rows(0)("NumCode").ToString), True)
                NumP = 101
                Add_Rec(Val(Total.Text), Code11.Text, Name11.Text, NumCode11, False)
            Else
                NumP = 100
                Add_Rec(Val(Total.Text), Code11.Text, Name11.Text, NumCode11, True)
                NumP = 101
                Inv = True
                Add_Rec(Val(Total.Text), DS.Tables("Stock_F").Rows(0)("Code").ToString, DS.Tables("Stock_F").Rows(0)("Name").ToString, CInt(DS.Tables("Stock_F").Rows(0)("NumCode").ToString), False)
            End If
        End If
        ' The header keeps the paid amount and the instalment count shown on the form.
        Data_UpDate("Stock_F", "[SolD] = " & Val(SolD.Text) & ", [CPay] = " & Val(CPay.Text), " Where [Number] = " & CStr(NumRec))
        DS.Clear()
        IsSave = True
        ' Ref reloads the grid, so column 8 and the statuses show what was just saved.
        Ref()
        Close_Net()
        Me.Cursor = Cursors.Default
        Exit Sub
SaveFailed:
        Ok = False : Close_Net() : Me.Cursor = Cursors.Default
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
    End Sub

    ''' <summary>
    ''' When Code11 did not resolve, the user's default account is put back first, and
    ''' Code11_TextChanged resolves it. Totals are then refreshed before SS_Save reads them.
    ''' </summary>
    Private Sub S_Save()
        On Error Resume Next
        If NumCode11 = 0 Then
            Code11.Text = Users_Code11
            Name11.Text = Users_Name11
        End If
        SumNumbers()
        SS_Save()
        SolD.Focus()
    End Sub

    ''' <summary>
    ''' Enables controls from permissions. Refresh and save follow New_Edit(9). Print follows a
    ''' permission chosen by invoice kind; it is left unchanged for kinds not listed and turned off
    ''' for record number 0.
    ''' </summary>
    Private Sub Majed()
        CmdRef.Enabled = New_Edit(9)
        CmdSave.Enabled = New_Edit(9)
        If NoInv = "مبيعات" Or NoInv = "مر.مبيعات" Or NoInv = "مبيعات نقدية" Or NoInv = "مر.مبيعات نقدية" Then
            CmdPrint.Enabled = Users_CheckL(65)
        ElseIf NoInv = "مشتريات" Or NoInv = "مر.مشتريات" Then
            CmdPrint.Enabled = Users_CheckL(55)
        ElseIf NoInv = "إخراج" Or NoInv = "إدخال" Or NoInv = "إخراج أمانات" Or NoInv = "إدخال أمانات" Then
            CmdPrint.Enabled = Users_CheckL(75)
        End If
        EditAC.Enabled = Users_CheckL(2)
        MoveAC.Enabled = Users_CheckL(153)
        If NumRec = 0 Then
            CmdPrint.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Totals column 0 into Total and Sum1, and column 10 into Sum2, each rounded to Users_Digits;
    ''' Sum3 is Sum1 - Sum2. For example, amounts 100 and 50 with 30 in column 10 give 150, 150, 30
    ''' and 120. A positive total is copied into Soler, which fires Soler_TextChanged.
    ''' </summary>
    Private Sub SumNumbers()
        On Error Resume Next
        Dim i As Integer
        Total.Text = 0
        Sum2.Text = 0
        If DG.RowCount > 0 Then
            For i = 0 To DG.RowCount - 1
                Total.Text = Val(Total.Text) + Val(DG.Item(0, i).Value)
                Sum2.Text = Val(Sum2.Text) + Val(DG.Item(10, i).Value)
            Next i
        End If
        Total.Text = Math.Round(Val(Total.Text), Users_Digits)
        Sum1.Text = Math.Round(Val(Total.Text), Users_Digits)
        Sum2.Text = Math.Round(Val(Sum2.Text), Users_Digits)
        Sum3.Text = Math.Round(Val(Sum1.Text) - Val(Sum2.Text), Users_Digits)
        If Val(Total.Text) > 0 Then
            Soler.Text = Total.Text
        End If
    End Sub

    ''' <summary>
    ''' Loads Stock_F, Stock_J, the invoice account from ACC_A, the customer from ACC_B and every
    ''' ACC_K document of the invoice into DS, then passes DS to ClassReport.Print_Crystal. DS is
    ''' cleared afterwards so later lookups start empty.
    ''' </summary>
    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        If DatabaseType Then
            Adapt = New SqlDataAdapter("SELECT * FROM [Stock_F] Where [Number] = " & CStr(NumRec), GSQLConnection)
            Adapt.Fill(DS, "Stock_F")
            Adapt = New SqlDataAdapter("SELECT * FROM [Stock_J] Where [NumInv] = " & CStr(NumRec), GSQLConnection)
            Adapt.Fill(DS, "Stock_J")
            Adapt = New SqlDataAdapter("SELECT * FROM [ACC_A] Where [Number] = " & DS.Tables("Stock_F").Rows(0)("NumCode").ToString, GSQLConnection)
            Adapt.Fill(DS, "ACC_A")
            Adapt = New SqlDataAdapter("SELECT * FROM [ACC_B] Where [Number] = " & DS.Tables("Stock_F").Rows(0)("NCustomer").ToString, GSQLConnection)
            Adapt.Fill(DS, "ACC_B")
            Adapt = New SqlDataAdapter("SELECT * FROM [ACC_K] Where [NumInv] = " & CStr(NumRec), GSQLConnection)
            Adapt.Fill(DS, "ACC_K")
        Else
            AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_F] Where [Number] = " & CStr(NumRec), AccessConnection)
            AAdapt.Fill(DS, "Stock_F")
            AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_J] Where [NumInv] = " & CStr(NumRec), AccessConnection)
            AAdapt.Fill(DS, "Stock_J")
            AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Number] = " & DS.Tables("Stock_F").Rows(0)("NumCode").ToString, AccessConnection)
            AAdapt.Fill(DS, "ACC_A")
            AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_B] Where [Number] = " & DS.Tables("Stock_F").Rows(0)("NCustomer").ToString, AccessConnection)
            AAdapt.Fill(DS, "ACC_B")
            AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_K] Where [NumInv] = " & CStr(NumRec), AccessConnection)
            AAdapt.Fill(DS, "ACC_K")
        End If
        ClassReport.Print_Crystal(DS, 57, True)
        DS.Clear()
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub

    ''' <summary>
    ''' After confirmation, rebuilds the instalment rows. Rows with no document, or with an unpaid
    ''' document taken no further (the same test as saving), are removed; padding rows go too
    ''' because their column 8 is 0. New rows are then added until the count reaches CPay.
    ''' </summary>
    Private Sub CmdRef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRef.Click
        On Error Resume Next
        Dim j As Integer
        If MsgBox("هل أنت متأكد من الإدراج ؟", MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) = MsgBoxResult.Yes Then
            DG_Size()
            ' i indexes the row under test. It advances only past kept rows, because RemoveAt
            ' shifts the next row into the same index.
            i = 0
            For j = 0 To DG.RowCount - 1
                If (DG.Item(7, i).Value = "غير مسدد" And Val(DG.Item(9, i).Value) = 0 Or Val(DG.Item(8, i).Value) = 0) Then
                    DG.Rows.RemoveAt(i)
                Else
                    i = i + 1
                End If
            Next
            SumNumbers()
            i = DG.RowCount
            ' For example, CPay 3 with one kept row adds rows 1 and 2, dated at the invoice date.
            ' A new row gets the Balance as its amount only when CPay is 1; otherwise amounts are
            ' left for the user.
            For j = i To Val(CPay.Text) - 1
                DG.RowCount = DG.RowCount + 1
                If Val(CPay.Text) = 1 Then
                    DG.Item(0, j).Value = Balance.Text
                End If
                DG.Item(1, j).Value = Format(SDate, "yyyy/MM/dd")
                DG.Item(2, j).Value = ""
                DG.Item(3, j).Value = ""
                DG.Item(4, j).Value = ""
                DG.Item(5, j).Value = ""
                DG.Item(6, j).Value = ""
                DG.Item(7, j).Value = ""
                DG.Item(8, j).Value = ""
                DG.Item(9, j).Value = ""
                DG.Item(10, j).Value = ""
                Total.Text = Val(Total.Text) + Val(DG.Item(0, j).Value)
                If Users_Check(22) Then
                    ' With documents enabled, the number is the count, a slash, the position, a
                    ' dash and the invoice number, so the second of three reads 3/2-SNumInv. The
                    ' type is set to "حوالة" and the account to the counter account from Code11.
                    DG.Item(3, j).Value = CPay.Text & "/" & j + 1 & "-" & SNumInv
                    DG.Item(4, j).Value = "حوالة"
                    DG.Item(5, j).Value = Code11.Text
                    DG.Item(6, j).Value = Name11.Text
                End If
                Application.DoEvents()
            Next j
            ' Fifty blank rows follow again, and totals are recomputed, because the loop added
            ' only into Total.
            DG.RowCount = DG.RowCount + 50
            SumNumbers()
        End If
    End Sub

    ''' <summary>
    ''' When saving is allowed and Users_Check(3) is on, the form asks before closing. OkCancel (1)
    ''' plus AbortRetryIgnore (2) give style 3, YesNoCancel. Cancel (2) keeps the form open, Yes (6)
    ''' saves and closes only if Ok stayed True, and No closes without saving.
    ''' </summary>
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Dim Res As Integer
        If CmdSave.Enabled And Users_Check(3) Then
            Res = MsgBox("هل تريد الحفظ قبل الإغلاق ؟", MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, STitle)
            If Res = 2 Then Exit Sub
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If Res = 6 Then S_Save()
            Me.Cursor = Cursors.Default
            If Ok Then Me.Close()
        Else
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' F10 and F12 act on the save and exit buttons by focusing them and sending Enter, so the same
    ''' checks run as for a click.
    ''' </summary>
    Private Sub FrmSP2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.Focus()
            SendKeys.Send("{Enter}")
        End If
    End Sub

    ''' <summary>
    ''' NumRec and NoInv are copied from the shared T_NumRec and tNoInv, which the opener must set
    ''' first. The copies matter because T_NumRec is later overwritten by saving and by
    ''' right-clicking the grid.
    ''' </summary>
    Private Sub FrmSP2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        NumRec = T_NumRec
        NoInv = tNoInv
        Call Fill_Card()
    End Sub

    ''' <summary>
    ''' Defaults the instalment count to 1 when it is empty or 0, and recomputes Balance as SolNet -
    ''' SolD, here without rounding.
    ''' </summary>
    Private Sub Soler_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Soler.TextChanged
        If Val(CPay.Text) = 0 Then
            CPay.Text = 1
        End If
        Balance.Text = Val(SolNet.Text) - Val(SolD.Text)
    End Sub

    ''' <summary>
    ''' Resolves the counter account code into NumCode11 and Name11, accepting only accounts whose
    ''' NoName is false. An unknown or empty code clears the name and sets NumCode11 to 0.
    ''' </summary>
    Private Sub Code11_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Code11.TextChanged
        On Error Resume Next
        If Code11.Text <> "" Then
            If DatabaseType Then
                Adapt = New SqlDataAdapter("SELECT * FROM [ACC_A] Where [Code] = @Code And [NoName] = 'False'", GSQLConnection)
                Adapt.SelectCommand.Parameters.AddWithValue("@Code", Code11.Text)
                Adapt.Fill(DS, "ACC_A")
            Else
                AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Code] = ? And [NoName] = False", AccessConnection)
                AAdapt.SelectCommand.Parameters.AddWithValue("@Code", Code11.Text)
                AAdapt.Fill(DS, "ACC_A")
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode11 = CInt(Val(DS.Tables("ACC_A").Rows(0)("Number").ToString))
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

    ''' <summary>
    ''' Enter moves to the next control in tab order for these fields.
    ''' </summary>
    Private Sub SolNet_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SolNet.KeyDown, SolD.KeyDown, Soler.KeyDown, CPay.KeyDown, Balance.KeyDown, Check21.KeyDown
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        End If
    End Sub

    ''' <summary>
    ''' F4 opens the FrmAL1 picker when allowed. On OK or Yes, the code from the picker's current
    ''' row goes into Code11, whose TextChanged then fills the name and number.
    ''' </summary>
    Private Sub Code11_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code11.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim FrmAL1 As FrmAL1 = New FrmAL1
            tCode = Code11.Text
            tName = Name11.Text
            i = FrmAL1.ShowDialog(Me)
            If i = 1 Or i = 6 Then Code11.Text = FrmAL1.DG.Item(1, FrmAL1.DG.CurrentRow.Index).Value
            FrmAL1.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Enter commits the value and moves right to the next visible column, or to column 0 of the
    ''' next row. Escape hides the editor without writing. Up and Down commit and then move the grid
    ''' selection.
    ''' </summary>
    Private Sub Text1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Dim KeyCode As Short = e.KeyCode
        Select Case KeyCode
            Case Keys.Enter
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                If LastCol < DG.ColumnCount - 1 Then
                    i = DG.CurrentCell.ColumnIndex
                    Do While i < DG.ColumnCount - 1
                        i = i + 1
                        If DG.Columns(i).Visible = True Then
                            DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                            Exit Do
                        End If
                    Loop
                    ' When the search ends on the last column and that column is hidden, no
                    ' visible column exists to the right, so the cursor moves to the next row.
                    If i = DG.ColumnCount - 1 And DG.Columns(i).Visible = False Then DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(0)
                Else
                    ' On the last grid row there is no next row, so the selection stays where it
                    ' is.
                    If Not DG.CurrentRow.Index + 1 = DG.RowCount Then DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(0)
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
    ''' Handles Enter and Escape the same way as Text1_KeyDown. There is no Up or Down case, so
    ''' arrow keys stay with the combo's list.
    ''' </summary>
    Private Sub ACombo1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Dim KeyCode As Short = e.KeyCode
        Select Case KeyCode
            Case Keys.Enter
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                If LastCol < DG.ColumnCount - 1 Then
                    i = DG.CurrentCell.ColumnIndex
                    Do While i < DG.ColumnCount - 1
                        i = i + 1
                        If DG.Columns(i).Visible = True Then
                            DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                            Exit Do
                        End If
                    Loop
                    If i = DG.ColumnCount - 1 And DG.Columns(i).Visible = False Then DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(0)
                Else
                    If Not DG.CurrentRow.Index + 1 = DG.RowCount Then DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(0)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                ACombo1.Visible = False
                DG.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Enter commits and advances and Escape cancels, as for the combo; arrow keys stay with the
    ''' date picker.
    ''' </summary>
    Private Sub TDate_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TDate.KeyDown
        On Error Resume Next
        Dim KeyCode As Short = e.KeyCode
        Select Case KeyCode
            Case Keys.Enter
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                If LastCol < DG.ColumnCount - 1 Then
                    i = DG.CurrentCell.ColumnIndex
                    Do While i < DG.ColumnCount - 1
                        i = i + 1
                        If DG.Columns(i).Visible = True Then
                            DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                            Exit Do
                        End If
                    Loop
                    If i = DG.ColumnCount - 1 And DG.Columns(i).Visible = False Then DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(0)
                Else
                    If Not DG.CurrentRow.Index + 1 = DG.RowCount Then DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(0)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                TDate.Visible = False
                DG.Focus()
        End Select
    End Sub

    Private Sub DG_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        With DG
            If .RowCount > 0 Then
                If e.KeyCode = Keys.F2 Then
                    ' bF2Edit is on only for the duration of this call, so pEditGrid opens the
                    ' editor with the cell's current value instead of replaying a key.
                    bF2Edit = True
                    Call pEditGrid(Chr(e.KeyCode), .CurrentCell.ColumnIndex, .CurrentCell.RowIndex)
                    bF2Edit = False
                ElseIf e.KeyCode = Keys.F3 And .CurrentCell.RowIndex > 0 Then
                    .Item(.CurrentCell.ColumnIndex, .CurrentRow.Index).Value = .Item(.CurrentCell.ColumnIndex, .CurrentRow.Index - 1).Value
                ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 5 Then
                    Call Activation_FrmAL1(.Item(5, .CurrentRow.Index).Value, "", -1)
                ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 6 Then
                    Call Activation_FrmAL1("", .Item(6, .CurrentRow.Index).Value, -1)
                ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 2 Then
                    Call Read_Text(ACombo1, "Stock_J", "Note")
                    Call Activation_Item(1) 'Combox1
                    ACombo1.Text = .Item(2, .CurrentRow.Index).Value
                ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 4 Then
                    Call Read_Text(ACombo1, "ACC_K", "Type")
                    Call Activation_Item(1) 'Combox1
                    ACombo1.Text = .Item(4, .CurrentRow.Index).Value
                ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 1 Then
                    Call Activation_Item(3) ' TBoX Date
                    If .Item(1, .CurrentRow.Index).Value = "" Then
                        TDate.Value = SDate
                    Else
                        TDate.Value = CDate(.Item(1, .CurrentRow.Index).Value)
                    End If
                ElseIf e.KeyCode = Keys.F8 And (.Item(7, .CurrentRow.Index).Value = "غير مسدد" And Val(.Item(9, .CurrentRow.Index).Value) = 0 Or Val(.Item(8, .CurrentRow.Index).Value) = 0 Or .Item(7, .CurrentRow.Index).Value = "") Then
                    DG.Rows.RemoveAt(DG.CurrentRow.Index)
                    SumNumbers()
                ElseIf e.KeyCode = Keys.Enter Then
                    ' SuppressKeyPress stops the grid's own Enter move and the KeyPress that would
                    ' follow. The same visible-column search used by the editors then moves the
                    ' selection right.
                    e.SuppressKeyPress = True
                    If DG.CurrentCell.ColumnIndex < DG.ColumnCount - 1 Then
                        i = DG.CurrentCell.ColumnIndex
                        Do While i < DG.ColumnCount - 1
                            i = i + 1
                            If DG.Columns(i).Visible = True Then
                                DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                                Exit Do
                            End If
                        Loop
                        If i = DG.ColumnCount - 1 And DG.Columns(i).Visible = False Then DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(0)
                    Else
                        If Not DG.CurrentRow.Index + 1 = DG.RowCount Then DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(0)
                    End If
                    Application.DoEvents()
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' A double-click opens the same editor or picker that F4 opens for columns 1, 2, 4, 5 and 6.
    ''' </summary>
    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        With DG
            If .CurrentCell.ColumnIndex = 5 Then
                Call Activation_FrmAL1(.Item(5, .CurrentRow.Index).Value, "", -1)
            ElseIf .CurrentCell.ColumnIndex = 6 Then
                Call Activation_FrmAL1("", .Item(6, .CurrentRow.Index).Value, -1)
            ElseIf .CurrentCell.ColumnIndex = 2 Then
                Call Read_Text(ACombo1, "Stock_J", "Note")
                Call Activation_Item(1) 'Combox1
                ACombo1.Text = .Item(2, .CurrentRow.Index).Value
            ElseIf .CurrentCell.ColumnIndex = 4 Then
                Call Read_Text(ACombo1, "ACC_K", "Type")
                Call Activation_Item(1) 'Combox1
                ACombo1.Text = .Item(4, .CurrentRow.Index).Value
            ElseIf .CurrentCell.ColumnIndex = 1 Then
                Call Activation_Item(3) ' TBoX Date
                If .Item(1, .CurrentRow.Index).Value = "" Then
                    TDate.Value = SDate
                Else
                    TDate.Value = CDate(.Item(1, .CurrentRow.Index).Value)
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Clicking any cell while an editor is open commits the editor to the cell it was opened on,
    ''' not to the clicked cell.
    ''' </summary>
    Private Sub DG_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        If bDoNotEdit Then PSetCellValue(LastCol, LastRow)
    End Sub

    ''' <summary>
    ''' Each typed character starts editing through pEditGrid, which replays it into the editor it
    ''' opens.
    ''' </summary>
    Private Sub DG_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress
        Call pEditGrid(CChar(e.KeyChar), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub

    ''' <summary>
    ''' Sets the row colours on every formatting call: light green rows alternating with white.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' A right-click on a row with an account code opens PopMnu and looks that code up in ACC_A
    ''' with the shared command. The account's Number goes into T_NumRec and the code into tCode. A
    ''' click below the rows uses the current row, and T_NumRec is left unchanged when no account
    ''' matches.
    ''' </summary>
    Private Sub DG_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG.MouseDown
        With DG
            If .RowCount = 0 Then Exit Sub
            Dim HitRow As Integer = .HitTest(e.X, e.Y).RowIndex
            If HitRow < 0 Then HitRow = .CurrentRow.Index
            If .Item(5, HitRow).Value = "" Then Exit Sub
            If e.Button = Windows.Forms.MouseButtons.Right Then
                PopMnu.Show(MousePosition.X, MousePosition.Y)
                If DatabaseType Then
                    GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = @Code"
                    GSQLCmd.Parameters.Clear()
                    GSQLCmd.Parameters.AddWithValue("@Code", CStr(.Item(5, HitRow).Value))
                    GDR = GSQLCmd.ExecuteReader
                    GDR.Read()
                    If GDR.HasRows Then T_NumRec = CInt(GDR.Item("Number"))
                    GDR.Close()
                    GSQLCmd.Parameters.Clear()
                Else
                    AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = ?"
                    AccessCmd.Parameters.Clear()
                    AccessCmd.Parameters.AddWithValue("@Code", CStr(.Item(5, HitRow).Value))
                    AccessDR = AccessCmd.ExecuteReader
                    AccessDR.Read()
                    If AccessDR.HasRows Then T_NumRec = CInt(AccessDR.Item("Number"))
                    AccessDR.Close()
                    AccessCmd.Parameters.Clear()
                End If
                tCode = .Item(5, HitRow).Value
            End If
        End With
    End Sub

    ''' <summary>
    ''' Swallows the apostrophe typed in the text box and the combo.
    ''' </summary>
    Private Sub Text1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress, ACombo1.KeyPress
        If CStr(e.KeyChar) = "'" Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Lets only Backspace (8), minus (45) and digits (48 to 57) into the account code and Soler.
    ''' </summary>
    Private Sub Code11_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Code11.KeyPress, Soler.KeyPress
        If (Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57)) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same filter as Code11_KeyPress, plus the period (46), so these amounts can have decimals.
    ''' </summary>
    Private Sub SolNet_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SolD.KeyPress, SolNet.KeyPress, Balance.KeyPress, CPay.KeyPress
        If (Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57)) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Resets the shared tCodeR, Is_Save(0) and New_Edit(0) before opening FrmAN1. The form opens
    ''' modeless when Users_Check(10) is on and modal otherwise.
    ''' </summary>
    Private Sub EditAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditAC.Click
        On Error Resume Next
        Dim FrmAN1 As FrmAN1 = New FrmAN1
        tCodeR = ""
        Is_Save(0) = False
        New_Edit(0) = Users_CheckL(2)
        If Users_Check(10) Then
            FrmAN1.Show(Me)
        Else
            FrmAN1.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Opens FrmAA2, modeless or modal by the same Users_Check(10) switch as EditAC_Click.
    ''' </summary>
    Private Sub MoveAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        Dim FrmAA2 As FrmAA2 = New FrmAA2
        If Users_Check(10) Then
            FrmAA2.Show(Me)
        Else
            FrmAA2.ShowDialog(Me)
        End If
    End Sub
End Class
