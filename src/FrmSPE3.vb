' Edits the payment rows of one stock record and keeps their linked cheque documents and journal
' entries in step. On load, Fill_Card reads the Stock_F header for NumRec and Ref loads its
' Stock_J rows into the grid, adding details from the ACC_K document each row points to. Cells are
' edited through three overlay controls (Text1, ACombo1, TDate) that Activation_Item places over
' the current cell; PSetCellValue later writes the value back to LastCol/LastRow. SS_Save first
' reverses and deletes the replaceable documents and entries, then rebuilds Stock_J, ACC_K, ACC_D
' and ACC_E from the grid. Every query branches on DatabaseType to the SQL Server, OleDb or MySQL
' provider. Most steps share the single DataSet DS and globals such as gStr, NumP, tNumInv and
' T_NumRec, so the order of calls matters.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient
Imports ADODB
Public Class FrmSPE3
    ''' <summary>
    ''' Header date from Stock_F. It is the default for date cells left empty while editing and for
    ''' grid rows saved without a date.
    ''' </summary>
    Private SDate As Date
    ''' <summary>
    ''' One DataSet shared by every method. Fill appends rows to a named table, and the code reads
    ''' Rows(0) as "the" record, so each method clears what it filled before another query reuses
    ''' the same table name.
    ''' </summary>
    Private DS As New DataSet
    ''' <summary>
    ''' Set True by CmdExit_Click before it saves and set False by SS_Save's failure handler. It
    ''' decides whether the form closes after a save attempt.
    ''' </summary>
    Private Ok As Boolean
    ''' <summary>
    ''' One-shot flag read by Add_Rec: when True, the ACC_E row gets SNumInv and NumRec in its
    ''' SNumDoc and NumDoc columns. Add_Rec resets it to False on exit, so callers set it again just
    ''' before each call that needs the link.
    ''' </summary>
    Private Inv As Boolean
    ''' <summary>
    ''' NumInv text of the Stock_F header. It is written into new ACC_K rows and embedded in the
    ''' document numbers CmdRef_Click generates.
    ''' </summary>
    Private SNumInv As String
    ''' <summary>
    ''' Kind of stock record, copied from tNoInv at load. It chooses "Chq. Receivable" or "Chq.
    ''' Payable" in SS_Save and the permission that enables printing in Garsarex.
    ''' </summary>
    Private NoInv As String
    ''' <summary>
    ''' Each provider has its own adapter field. Every query replaces it with a new adapter, so no
    ''' adapter state carries from one query to the next.
    ''' </summary>
    Private Adapt As New SqlDataAdapter
    ''' <summary>
    ''' LastCol and LastRow hold the cell an overlay editor was opened on. PSetCellValue commits to
    ''' these even after the grid's current cell has moved, for example when DG_CellClick commits on
    ''' a click elsewhere.
    ''' </summary>
    Private LastCol As Integer
    Private LastRow As Integer
    ''' <summary>
    ''' Set True only at the end of a save that raised no error; nothing in this form resets it.
    ''' </summary>
    Public IsSave As Boolean = False
    ''' <summary>
    ''' True while an overlay editor is open and uncommitted. DG_CellClick commits the pending value
    ''' when it is set, and Activation_FrmAL1 uses it to choose between the passed row and the
    ''' current row.
    ''' </summary>
    Private bDoNotEdit As Boolean = False
    Private AAdapt As New OleDbDataAdapter
    Private MAdapt As New MySqlDataAdapter
    ''' <summary>
    ''' i and j are scratch integers shared by several methods: i holds dialog results, navigation
    ''' indexes, CmdRef_Click's row cursor and the value passed to Read_NumB_ACC_K; j is passed to
    ''' Read_NumB_ACC_D. NumCode11 is the ACC_A Number of the account in Code11, or 0 when Code11 is
    ''' empty or matches no non-main account.
    ''' </summary>
    Private i, j, NumCode11 As Integer
    ''' <summary>
    ''' NumRec is the Stock_F Number being edited. NumQ is that record's NumRec column, used as the
    ''' ACC_E Number for the combined entries posted when Check21 is ticked, and as the shared
    ''' voucher number for documents created in that mode.
    ''' </summary>
    Private NumRec, NumQ As Integer

    '___________________________________________________________________________________________
    '__________________________________Sizing DataGrid__________________________________________
    Private Sub DG_Size()
        ' Missing columns are skipped silently, so this can run before or after the grid's columns
        ' exist.
        On Error Resume Next
        With DG
            .Columns(0).Width = 75 ' Amount
            .Columns(1).Width = 90 ' the date
            ' The same Users_Check(22) flag also gates ACC_K document creation in SS_Save. With it
            ' off, columns 3 to 7 are hidden, not sized, and saving writes only plain Stock_J
            ' rows.
            If Users_Check(22) Then
                .Columns(3).Width = 75 ' Document No
                .Columns(4).Width = 75 ' type
                .Columns(5).Width = 80 ' Account code
                .Columns(6).Width = 180 ' Account name
                .Columns(7).Width = 75 ' document state
            Else
                .Columns(3).Visible = False
                .Columns(4).Visible = False
                .Columns(5).Visible = False
                .Columns(6).Visible = False
                .Columns(7).Visible = False
            End If
            ' The note column fills whatever width the fixed-width columns leave.
            .Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill ' the note
        End With
    End Sub
    '_________________________________ReFreash Button___________________________________________
    Private Sub Ref()
        ' Errors are ignored so one bad stored value (such as an unparsable date) does not stop
        ' loading the remaining rows.
        On Error Resume Next
        Dim I As Integer
        With DG
            For I = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next
            ' Loads this record's payment rows ordered by date, then by document number. Stock_J
            ' is expected to be empty on entry because Fill appends.
            If DatabaseType = 0 Then
                '--------------------------------------------------------------------------------------------------------------------
                Adapt = New SqlDataAdapter("SELECT * FROM [Stock_J] Where [NumInv] = " & NumRec & " Order By [Date], [NumDoc]", GSQLConnection)
                Adapt.Fill(DS, "Stock_J")
                DG_Size()
            ElseIf DatabaseType = 1 Then
                '--------------------------------------------------------------------------------------------------------------------
                AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_J] Where [NumInv] = " & NumRec & " Order By [Date], [NumDoc]", AccessConnection)
                AAdapt.Fill(DS, "Stock_J")
                DG_Size()
            ElseIf DatabaseType = 2 Then
                '--------------------------------------------------------------------------------------------------------------------
                MAdapt = New MySqlDataAdapter("SELECT * FROM Stock_J Where NumInv = " & NumRec & " Order By Date, NumDoc", MySQLConnection)
                MAdapt.Fill(DS, "Stock_J")
                DG_Size()
            End If
            '--------------------------------------------------------------------------------------------------------------------
            For I = 0 To DS.Tables("Stock_J").Rows.Count - 1
                .RowCount += 1
                .Item(0, I).Value = DS.Tables("Stock_J").Rows(I).Item("Payment").ToString
                ' The stored value goes through its text form and CDate, so it is parsed with the
                ' current culture, then shown as dd/MM/yyyy.
                .Item(1, I).Value = Format(CDate(DS.Tables("Stock_J").Rows(I).Item("Date").ToString), "dd/MM/yyyy")
                .Item(2, I).Value = DS.Tables("Stock_J").Rows(I).Item("Note").ToString
                ' Only rows linked to an ACC_K document (non-zero NumDoc) pull document details.
                ' Val turns an empty or non-numeric NumDoc into 0, so such rows keep blank
                ' document columns.
                If Val(DS.Tables("Stock_J").Rows(I).Item("NumDoc").ToString) <> 0.0 Then
                    If DatabaseType = 0 Then
                        Adapt = New SqlDataAdapter("SELECT * FROM [ACC_K] Where [Number] = " & DS.Tables("Stock_J").Rows(I).Item("NumDoc").ToString, GSQLConnection)
                        Adapt.Fill(DS, "ACC_K")
                    ElseIf DatabaseType = 1 Then
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_K] Where [Number] = " & DS.Tables("Stock_J").Rows(I).Item("NumDoc").ToString, AccessConnection)
                        AAdapt.Fill(DS, "ACC_K")
                    ElseIf DatabaseType = 2 Then
                        MAdapt = New MySqlDataAdapter("SELECT * FROM ACC_K Where Number = " & DS.Tables("Stock_J").Rows(I).Item("NumDoc").ToString, MySQLConnection)
                        MAdapt.Fill(DS, "ACC_K")
                    End If
                    ' ACC_K is cleared after every row, so Rows(0) is always the document of the
                    ' current payment row.
                    If DS.Tables("ACC_K").Rows.Count > 0 Then
                        .Item(3, I).Value = DS.Tables("ACC_K").Rows(0).Item("NumDoc").ToString
                        .Item(4, I).Value = DS.Tables("ACC_K").Rows(0).Item("Type").ToString
                        .Item(5, I).Value = DS.Tables("ACC_K").Rows(0).Item("Code2").ToString
                        .Item(6, I).Value = DS.Tables("ACC_K").Rows(0).Item("Name2").ToString
                        .Item(7, I).Value = DS.Tables("ACC_K").Rows(0).Item("SPayE").ToString
                        ' Column 9 joins NumRec2 to NumRec5 as text. For example, "0","0","0","0"
                        ' gives "0000", which Val reads as 0; that is how CmdRef_Click, DG_KeyDown
                        ' and SS_Save decide a document has no follow-up records.
                        .Item(9, I).Value = DS.Tables("ACC_K").Rows(0).Item("NumRec2").ToString & DS.Tables("ACC_K").Rows(0).Item("NumRec3").ToString & DS.Tables("ACC_K").Rows(0).Item("NumRec4").ToString & DS.Tables("ACC_K").Rows(0).Item("NumRec5").ToString
                        .Item(10, I).Value = DS.Tables("ACC_K").Rows(0).Item("SolPay").ToString
                    End If
                    DS.Tables("ACC_K").Clear()
                End If
                ' Column 8 always holds the Stock_J NumDoc, 0 for unlinked rows. Later code treats
                ' Val(column 8) = 0 as "not yet linked to a document".
                .Item(8, I).Value = DS.Tables("Stock_J").Rows(I).Item("NumDoc").ToString
            Next I
            ' Fifty blank rows are appended for new entries. Their amount is empty, so SS_Save
            ' skips them.
            .RowCount += 50
            '--------------------------------------------------------------------------------------------------------------------
            DS.Clear()
        End With
    End Sub
    '_________________________________Check Person________________________________________________
    Private Sub Check_Evdario(ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            ' An empty value in column 5 or 6 falls through to the final Else and blanks the cell
            ' without a lookup.
            If Col = 5 And TextValue <> "" Then
                '--------------------------------------------------------------------------------------------------------------------
                If DatabaseType = 0 Then
                    ' The query is parameterised; OleDb matches "?" by position, so the "@Code"
                    ' name given to it has no effect there.
                    Adapt = New SqlDataAdapter("SELECT * FROM [ACC_A] Where [Code] = @Code", GSQLConnection)
                    Adapt.SelectCommand.Parameters.AddWithValue("@Code", TextValue)
                    Adapt.Fill(DS, "ACC_A")
                ElseIf DatabaseType = 1 Then
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Code] = ?", AccessConnection)
                    AAdapt.SelectCommand.Parameters.AddWithValue("@Code", TextValue)
                    AAdapt.Fill(DS, "ACC_A")
                ElseIf DatabaseType = 2 Then
                    MAdapt = New MySqlDataAdapter("SELECT * FROM ACC_A Where Code = @Code", MySQLConnection)
                    MAdapt.SelectCommand.Parameters.AddWithValue("@Code", TextValue)
                    MAdapt.Fill(DS, "ACC_A")
                End If
                '--------------------------------------------------------------------------------------------------------------------
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    ' A matching account whose NoName converts to True is refused with a message,
                    ' and the cells keep their previous values. Otherwise the stored code and name
                    ' replace what was typed.
                    If CBool(DS.Tables("ACC_A").Rows(0).Item("NoName").ToString) Then
                        MsgBox("The account you entered is unacceptable, because it is a main account", vbExclamation, STitle)
                    Else
                        .Item(5, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
                        .Item(6, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                    End If
                Else
                    ' An unknown code opens the account picker pre-filled with the typed code. DS
                    ' is cleared first so the empty ACC_A lookup leaves nothing behind while the
                    ' dialog runs.
                    DS.Clear()
                    Activation_FrmAL1(TextValue, "", Row)
                End If
                ' Cleared on every path, so the next lookup into ACC_A starts empty.
                DS.Clear()
            ElseIf Col = 6 And TextValue <> "" Then
                If DatabaseType = 0 Then
                    ' Same flow as the code lookup, but it matches on the exact account name and
                    ' pre-fills the picker with the name instead.
                    Adapt = New SqlDataAdapter("SELECT * FROM [ACC_A] Where [Name] = @Name", GSQLConnection)
                    Adapt.SelectCommand.Parameters.AddWithValue("@Name", TextValue)
                    Adapt.Fill(DS, "ACC_A")
                ElseIf DatabaseType = 1 Then
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Name] = ?", AccessConnection)
                    AAdapt.SelectCommand.Parameters.AddWithValue("@Name", TextValue)
                    AAdapt.Fill(DS, "ACC_A")
                ElseIf DatabaseType = 2 Then
                    MAdapt = New MySqlDataAdapter("SELECT * FROM ACC_A Where Name = @Name", MySQLConnection)
                    MAdapt.SelectCommand.Parameters.AddWithValue("@Name", TextValue)
                    MAdapt.Fill(DS, "ACC_A")
                End If
                '--------------------------------------------------------------------------------------------------------------------
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    If CBool(DS.Tables("ACC_A").Rows(0).Item("NoName").ToString) Then
                        MsgBox("The account you entered is unacceptable, because it is a main account", vbExclamation, STitle)
                    Else
                        .Item(5, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
                        .Item(6, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                    End If
                Else
                    DS.Clear()
                    Activation_FrmAL1("", TextValue, Row)
                End If
                DS.Clear()
            Else
                ' Document number, note, type and any other column reach here and are stored
                ' verbatim.
                .Item(Col, Row).Value = TextValue
            End If
        End With
    End Sub
    '_________________________________End Check Person_____________________________________________
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Text1.Visible = True Then
                If Col = 0 Then
                    ' The amount is stored as a number via Val: "12.5abc" becomes 12.5 and ""
                    ' becomes 0. Totals are recomputed at once.
                    .Item(Col, Row).Value = Val(Text1.Text)
                    SumNumbers()
                Else
                    Check_Evdario(Text1.Text, Col, Row)
                End If
                Text1.Visible = False
            ElseIf TDate.Visible = True Then
                ' Dates go back as dd/MM/yyyy text, the same format Ref writes, so later CDate
                ' calls see one layout.
                .Item(Col, Row).Value = Format(TDate.Value, "dd/MM/yyyy")
                TDate.Visible = False
            ElseIf ACombo1.Visible = True Then
                Check_Evdario(ACombo1.Text, Col, Row)
                ACombo1.Visible = False
            End If
            ' Clearing the flag stops DG_CellClick from committing the same edit a second time.
            bDoNotEdit = False
        End With
    End Sub
    ''' <summary>
    ''' Opens an overlay editor on the current cell: A = 1 for the combo, 2 for the text box, 3 for
    ''' the date picker. The cell's display rectangle is relative to the grid, so the grid's
    ''' Left/Top are added to place the editor in the grid's container. The editor copies the cell's
    ''' size and colours, so it covers the cell exactly.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        bDoNotEdit = True
        Dim Ezz As DataGridViewCell
        Dim RowRec As Rectangle
        ' The cell is recorded before any editor takes focus, because focus changes can move the
        ' grid's current cell before the commit.
        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex
        If A = 1 Then
            Ezz = DG.CurrentCell
            RowRec = DG.GetCellDisplayRectangle(Ezz.ColumnIndex, Ezz.RowIndex, True)
            ' The combo length depends on the column: 255 for notes and 30 for type. Other columns
            ' keep whatever limit was set last.
            If LastCol = 2 Then
                ACombo1.MaxLength = 255
            ElseIf LastCol = 4 Then
                ACombo1.MaxLength = 30
            End If
            ACombo1.Size = DG.CurrentCell.Size
            ACombo1.Left = RowRec.Left + DG.Left
            ACombo1.Top = RowRec.Top + DG.Top
            ACombo1.BackColor = DG.CurrentCell.Style.BackColor
            ACombo1.ForeColor = DG.CurrentCell.Style.ForeColor
            ACombo1.Visible = True
            ACombo1.Focus()
        ElseIf A = 2 Then
            Ezz = DG.CurrentCell
            RowRec = DG.GetCellDisplayRectangle(Ezz.ColumnIndex, Ezz.RowIndex, True)
            ' Text box limits are 14 for amount, 15 for document number, 9 for account code and 50
            ' for account name.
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
            Text1.Left = RowRec.Left + DG.Left
            Text1.Top = RowRec.Top + DG.Top
            Text1.BackColor = DG.CurrentCell.Style.BackColor
            Text1.ForeColor = DG.CurrentCell.Style.ForeColor
            Text1.Visible = True
            Text1.Focus()
        ElseIf A = 3 Then
            Ezz = DG.CurrentCell
            RowRec = DG.GetCellDisplayRectangle(Ezz.ColumnIndex, Ezz.RowIndex, True)
            TDate.Size = DG.CurrentCell.Size
            TDate.Left = RowRec.Left + DG.Left
            TDate.Top = RowRec.Top + DG.Top
            TDate.BackColor = DG.CurrentCell.Style.BackColor
            TDate.ForeColor = DG.CurrentCell.Style.ForeColor
            TDate.Visible = True
            TDate.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Opens the account picker FrmALE1, passing the search values through the shared tCode and
    ''' tName. When it returns 1 (OK) or 6 (Yes), its columns 1 and 2 go into the code and name
    ''' cells of the target row. Without Users_CheckL(1) nothing happens.
    ''' </summary>
    Private Sub Activation_FrmAL1(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_CheckL(1) Then
            Dim A As New FrmALE1
            tCode = ttCode
            tName = ttName
            i = A.ShowDialog(Me)
            If i = 6 Or i = 1 Then
                ' During a commit, PSetCellValue clears bDoNotEdit only after this returns, so the
                ' passed Row (LastRow) is kept. From F4 or a double-click the flag is False, so
                ' the 0 passed there is replaced by the current row.
                If Not bDoNotEdit Then Row = DG.CurrentRow.Index
                ' When several picker rows are selected, each one overwrites the same two cells,
                ' so the last selected row wins.
                For Each ZRow As DataGridViewRow In A.DG.SelectedRows
                    DG.Item(5, Row).Value = A.DG.Item(1, ZRow.Index).Value
                    DG.Item(6, Row).Value = A.DG.Item(2, ZRow.Index).Value
                Next
            End If
            A.Dispose()
        End If
    End Sub
    '_________________________________Edit Grid Values____________________________________________
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
                If Asc(KeyCode) = 0 Then
                    ' The date column always uses the picker, which starts at SDate when the cell
                    ' is empty.
                    If Col = 1 Then
                        Activation_Item(3)
                        If .Item(Col, Row).Value = "" Then
                            TDate.Value = SDate
                        Else
                            TDate.Value = CDate(.Item(Col, Row).Value)
                        End If
                    ElseIf Col = 2 Then
                        Read_Text(ACombo1, "Stock_J", "Note")
                        Activation_Item(1)
                        ACombo1.Text = .Item(Col, Row).Value
                    ElseIf Col = 4 Then
                        Read_Text(ACombo1, "ACC_K", "Type")
                        Activation_Item(1)
                        ACombo1.Text = .Item(Col, Row).Value
                    ElseIf Not Col = 7 And (.Item(7, Row).Value = "" Or .Item(7, Row).Value = "UnPaid") Then
                        Activation_Item(2)
                        Text1.Text = .Item(Col, Row).Value
                    End If

                    If Col <> 1 Then
                        ' {End} puts the caret after the existing text so the user can append. The
                        ' date picker is skipped because it has no caret.
                        SendKeys.Send("{End}")
                    End If
                Else
                    If Col = 1 Then
                        Activation_Item(3)
                        If .Item(Col, Row).Value = "" Then
                            TDate.Value = SDate
                        Else
                            TDate.Value = CDate(.Item(Col, Row).Value)
                        End If
                    ElseIf Col = 2 Then
                        Read_Text(ACombo1, "Stock_J", "Note")
                        Activation_Item(1)
                        ACombo1.Text = ""
                        ' Key_Text converts the typed character before SendKeys sends it to the
                        ' combo, which now has focus.
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 4 Then
                        Read_Text(ACombo1, "ACC_K", "Type")
                        Activation_Item(1)
                        ACombo1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Not Col = 7 And (.Item(7, Row).Value = "" Or .Item(7, Row).Value = "UnPaid") Then
                        Activation_Item(2)
                        Text1.Text = ""
                        ' The character goes first and {End} follows, so the caret sits after it.
                        SendKeys.Send(Key_Text(KeyCode))
                        SendKeys.Send("{End}")
                    End If
                End If
            End If
        End With
    End Sub
    '_________________________________Fill Card Values____________________________________________
    Private Sub Fill_Card()
        On Error Resume Next
        '----------------------------------------------
        SNumInv = ""
        SolNet.Text = ""
        SolD.Text = ""
        Balance.Text = ""
        Soler.Text = ""
        Soler.Text = ""
        CPay.Text = ""
        Total.Text = "0.00"
        '-------------------------------------------------------------------------------------------------------------------
        Check21.Checked = Users_Check(21)
        Code11.Text = Users_Code11
        Name11.Text = Users_Name11
        '-------------------------------------------------------------------------------------------------------------------
        If DatabaseType = 0 Then
            Adapt = New SqlDataAdapter("SELECT * FROM [Stock_F] Where [Number] = " & NumRec, GSQLConnection)
            Adapt.Fill(DS, "Stock_F")
        ElseIf DatabaseType = 1 Then
            AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_F] Where [Number] = " & NumRec, AccessConnection)
            AAdapt.Fill(DS, "Stock_F")
        ElseIf DatabaseType = 2 Then
            MAdapt = New MySqlDataAdapter("SELECT * FROM Stock_F Where Number = " & NumRec, MySQLConnection)
            MAdapt.Fill(DS, "Stock_F")
        End If
        ' When no Stock_F row matches, the card stays empty and SDate keeps its previous value.
        If DS.Tables("Stock_F").Rows.Count > 0 Then
            NumQ = DS.Tables("Stock_F").Rows(0).Item("NumRec").ToString
            SNumInv = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString
            SolNet.Text = DS.Tables("Stock_F").Rows(0).Item("SolNet").ToString
            SolD.Text = DS.Tables("Stock_F").Rows(0).Item("SolD").ToString
            ' Balance is net minus paid, rounded to Users_Digits. For example, 1000 - 250.456 with
            ' 2 digits gives 749.54.
            Balance.Text = Math.Round((Val(SolNet.Text) - Val(SolD.Text)), Users_Digits)
            Soler.Text = DS.Tables("Stock_F").Rows(0).Item("Soler").ToString
            CPay.Text = DS.Tables("Stock_F").Rows(0).Item("CPay").ToString
            SDate = CDate(DS.Tables("Stock_F").Rows(0).Item("Date").ToString)
        End If
        ' Cleared before Ref fills Stock_J into the same DataSet.
        DS.Clear()
        Garsarex()
        Ref()
        SumNumbers()
    End Sub
    '_________________________________Text Literal For SQL__________________________________________
    Private Function SQL_Text(ByVal Value As Object) As String
        Dim S As String = If(Value Is Nothing, "", Value.ToString)
        If DatabaseType = 2 Then
            S = S.Replace("\", "\\")
        End If
        Return S.Replace("'", "''")
    End Function
    '_________________________________Add Delete Customer Account__________________________________
    Private Sub Add_Rec(ByVal Amount As Double, ByVal SCode As String, ByVal SName As String, ByVal NumCode As Integer, ByVal TF As Boolean)
        On Error Resume Next
        Dim Temp2 As String
        Dim Temp1 As Integer
        ' Only when Inv is set does the line carry the record's SNumInv and NumRec, in its SNumDoc
        ' and NumDoc columns.
        If Inv Then
            Temp2 = SNumInv
            Temp1 = NumRec
        Else
            Temp2 = ""
            Temp1 = 0
        End If
        Dim Temp As Integer
        ' Temp lands in the ACC_E NumInv column: 1 when NumP is 100 or more (the combined lines
        ' SS_Save posts when Check21 is ticked) and 0 otherwise. SS_Save's later reversal selects
        ' exactly the NumInv = 1 lines of Number NumQ.
        If NumP < 100 Then
            Temp = 0
        Else
            Temp = 1
        End If
        If TF Then
            Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", tNumInv & ", " & NumP & ", '" & SQL_Text(DS.Tables("Stock_F").Rows(0).Item("Money")) & "', '" & SQL_Text(DS.Tables("Stock_F").Rows(0).Item("RMoney")) & "', " & DS.Tables("Stock_F").Rows(0).Item("SolM").ToString & ", " & NumCode & ", '" & SQL_Text(SCode) & "', '" & SQL_Text(SName) & "', " & Amount & ", 0, '" & SQL_Text(gStr) & "', " & Change_To_String(False) & ", '', " & Temp & ", '" & SQL_Text(Temp2) & "', " & Temp1 & ", 0, 0, '', '', '" & Format(CDate(DS.Tables("Stock_F").Rows(0).Item("Date").ToString), S_Date) & "'")
        Else
            Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Daen], [Maden], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", tNumInv & ", " & NumP & ", '" & SQL_Text(DS.Tables("Stock_F").Rows(0).Item("Money")) & "', '" & SQL_Text(DS.Tables("Stock_F").Rows(0).Item("RMoney")) & "', " & DS.Tables("Stock_F").Rows(0).Item("SolM").ToString & ", " & NumCode & ", '" & SQL_Text(SCode) & "', '" & SQL_Text(SName) & "', " & Amount & ", 0, '" & SQL_Text(gStr) & "', " & Change_To_String(False) & ", '', " & Temp & ", '" & SQL_Text(Temp2) & "', " & Temp1 & ", 0, 0, '', '', '" & Format(CDate(DS.Tables("Stock_F").Rows(0).Item("Date").ToString), S_Date) & "'")
        End If
        '-------------------------------------------------------------------------------------------------------------------
        If CBool(DS.Tables("Stock_F").Rows(0).Item("Send").ToString) Then
            If TF Then
                Make_HR(Amount, Val(DS.Tables("Stock_F").Rows(0).Item("SolM").ToString), DS.Tables("Stock_F").Rows(0).Item("Money").ToString, True, SCode, tNumInv, CDate(DS.Tables("Stock_F").Rows(0).Item("Date").ToString))
                If Inv And Temp1 <> 0 Then
                    Ins_To_Pay(Amount, 0, Temp1, False, Val(DS.Tables("Stock_F").Rows(0).Item("SolM").ToString), tNumInv, "", SCode, SName, NumCode)
                End If
            Else
                Make_HR(Amount, Val(DS.Tables("Stock_F").Rows(0).Item("SolM").ToString), DS.Tables("Stock_F").Rows(0).Item("Money").ToString, False, SCode, tNumInv, CDate(DS.Tables("Stock_F").Rows(0).Item("Date").ToString))
                If Inv And Temp1 <> 0 Then
                    Ins_To_Pay(Amount, 0, Temp1, True, Val(DS.Tables("Stock_F").Rows(0).Item("SolM").ToString), tNumInv, "", SCode, SName, NumCode)
                End If
            End If
        End If
        '-------------------------------------------------------------------------------------------------------------------
        Inv = False
    End Sub

    '_________________________________SS Save Button_______________________________________________
    Private Sub SS_Save()
        ' A failing step stops the save at SaveFailed: it is reported and Ok is False, the invoice not marked saved.
        On Error GoTo SaveFailed
        ' DStr2 holds "Chq. Receivable" or "Chq. Payable" for the whole save. V walks grid rows,
        ' Row walks Stock_J rows, and W and Zx walk ACC_E lines.
        Dim DStr2, STemp1, STemp2 As String
        Dim V, Row, Zx, W As Integer
        '-------------------------------------------------------------------------------------------------------------------
        Me.Cursor = Cursors.WaitCursor
        ' Open_Net is matched by Close_Net on both the normal exit and the SaveFailed path.
        Open_Net()
        ' Loads the header, the Stock_J rows already linked to a document (NumDoc <> 0) and the
        ' ACC_Y row for the header's currency. ACC_Y supplies Money, PMoney and SolO for the
        ' amount-in-words text below. An empty Stock_F result raises an error here and jumps to
        ' SaveFailed.
        If DatabaseType = 0 Then
            Adapt = New SqlDataAdapter("SELECT * FROM [Stock_F] Where [Number] = " & NumRec, GSQLConnection)
            Adapt.Fill(DS, "Stock_F")

            Adapt = New SqlDataAdapter("SELECT * FROM [Stock_J] Where [NumInv] = " & NumRec & " And [NumDoc] <> 0", GSQLConnection)
            Adapt.Fill(DS, "Stock_J")

            Adapt = New SqlDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = @Money", GSQLConnection)
            Adapt.SelectCommand.Parameters.AddWithValue("@Money", DS.Tables("Stock_F").Rows(0).Item("Money").ToString)
            Adapt.Fill(DS, "ACC_Y")
        ElseIf DatabaseType = 1 Then
            AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_F] Where [Number] = " & NumRec, AccessConnection)
            AAdapt.Fill(DS, "Stock_F")

            AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_J] Where [NumInv] = " & NumRec & " And [NumDoc] <> 0", AccessConnection)
            AAdapt.Fill(DS, "Stock_J")

            AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = ?", AccessConnection)
            AAdapt.SelectCommand.Parameters.AddWithValue("@Money", DS.Tables("Stock_F").Rows(0).Item("Money").ToString)
            AAdapt.Fill(DS, "ACC_Y")
        ElseIf DatabaseType = 2 Then
            MAdapt = New MySqlDataAdapter("SELECT * FROM Stock_F Where Number = " & NumRec, MySQLConnection)
            MAdapt.Fill(DS, "Stock_F")

            MAdapt = New MySqlDataAdapter("SELECT * FROM Stock_J Where NumInv = " & NumRec & " And NumDoc <> 0", MySQLConnection)
            MAdapt.Fill(DS, "Stock_J")

            MAdapt = New MySqlDataAdapter("SELECT * FROM ACC_Y Where Money = @Money", MySQLConnection)
            MAdapt.SelectCommand.Parameters.AddWithValue("@Money", DS.Tables("Stock_F").Rows(0).Item("Money").ToString)
            MAdapt.Fill(DS, "ACC_Y")
        End If
        '-------------------------------------------------------------------------------------------------------------------
        For Row = 0 To DS.Tables("Stock_J").Rows.Count - 1
            If DatabaseType = 0 Then
                Adapt = New SqlDataAdapter("SELECT * FROM [ACC_K] Where [Number] = " & DS.Tables("Stock_J").Rows(Row).Item("NumDoc").ToString, GSQLConnection)
                Adapt.Fill(DS, "ACC_K")
            ElseIf DatabaseType = 1 Then
                AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_K] Where [Number] = " & DS.Tables("Stock_J").Rows(Row).Item("NumDoc").ToString, AccessConnection)
                AAdapt.Fill(DS, "ACC_K")
            ElseIf DatabaseType = 2 Then
                MAdapt = New MySqlDataAdapter("SELECT * FROM ACC_K Where Number = " & DS.Tables("Stock_J").Rows(Row).Item("NumDoc").ToString, MySQLConnection)
                MAdapt.Fill(DS, "ACC_K")
            End If
            If DS.Tables("ACC_K").Rows.Count > 0 Then
                If DS.Tables("ACC_K").Rows(0).Item("SPay").ToString = "غير مسدد" And Val(DS.Tables("ACC_K").Rows(0).Item("NumRec2").ToString) = 0.0 And Val(DS.Tables("ACC_K").Rows(0).Item("NumRec3").ToString) = 0.0 And Val(DS.Tables("ACC_K").Rows(0).Item("NumRec4").ToString) = 0.0 And Val(DS.Tables("ACC_K").Rows(0).Item("NumRec5").ToString) = 0.0 Then '---------------------------------------------------
                    ' A document with a NumRec1 voucher and Part1 False has its own journal. That
                    ' journal is reversed when the document was sent, then its ACC_D and ACC_E
                    ' rows are deleted. Part1 True documents share the combined NumQ lines, which
                    ' are undone later.
                    If Val(DS.Tables("ACC_K").Rows(0).Item("NumRec1").ToString) <> 0.0 And CBool(DS.Tables("ACC_K").Rows(0).Item("Part1").ToString) = False Then
                        If CBool(DS.Tables("ACC_K").Rows(0).Item("Send").ToString) Then
                            If DatabaseType = 0 Then
                                Adapt = New SqlDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & DS.Tables("ACC_K").Rows(0).Item("NumRec1").ToString & " Order By [Num]", GSQLConnection)
                                Adapt.Fill(DS, "ACC_E")
                            ElseIf DatabaseType = 1 Then
                                AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & DS.Tables("ACC_K").Rows(0).Item("NumRec1").ToString & " Order By [Num]", AccessConnection)
                                AAdapt.Fill(DS, "ACC_E")
                            ElseIf DatabaseType = 2 Then
                                MAdapt = New MySqlDataAdapter("SELECT * FROM ACC_E Where Number = " & DS.Tables("ACC_K").Rows(0).Item("NumRec1").ToString & " Order By Num", MySQLConnection)
                                MAdapt.Fill(DS, "ACC_E")
                            End If
                            ' Each journal line is posted again with its amount negated on the
                            ' same side. For example, a Maden of 500 is re-posted as Make_HR(-500,
                            ' ..., True, ...), with matching Make_HR_A (on CCode) and Ins_To_Pay
                            ' calls, so the earlier posting cancels out.
                            For W = 0 To DS.Tables("ACC_E").Rows.Count - 1
                                If Val(DS.Tables("ACC_E").Rows(W).Item("Maden").ToString) <> 0.0 Then
                                    Make_HR(-Val(DS.Tables("ACC_E").Rows(W).Item("Maden").ToString), Val(DS.Tables("ACC_E").Rows(W).Item("SolM").ToString), DS.Tables("ACC_E").Rows(W).Item("Money").ToString, True, DS.Tables("ACC_E").Rows(W).Item("Code").ToString, DS.Tables("ACC_E").Rows(W).Item("Number").ToString, CDate(DS.Tables("ACC_E").Rows(W).Item("Date").ToString))
                                    Make_HR_A(-Val(DS.Tables("ACC_E").Rows(W).Item("Maden").ToString), Val(DS.Tables("ACC_E").Rows(W).Item("SolM").ToString), DS.Tables("ACC_E").Rows(W).Item("Money").ToString, True, DS.Tables("ACC_E").Rows(W).Item("CCode").ToString, DS.Tables("ACC_E").Rows(W).Item("Number").ToString, CDate(DS.Tables("ACC_E").Rows(W).Item("Date").ToString))
                                    Ins_To_Pay(-Val(DS.Tables("ACC_E").Rows(W).Item("Maden").ToString), Val(DS.Tables("ACC_E").Rows(W).Item("Type").ToString), Val(DS.Tables("ACC_E").Rows(W).Item("NumDoc").ToString), False, Val(DS.Tables("ACC_E").Rows(W).Item("SolM").ToString), Val(DS.Tables("ACC_E").Rows(W).Item("Number").ToString), DS.Tables("ACC_E").Rows(W).Item("Date").ToString, DS.Tables("ACC_E").Rows(W).Item("Code").ToString, DS.Tables("ACC_E").Rows(W).Item("Name").ToString, Val(DS.Tables("ACC_E").Rows(W).Item("NumCode").ToString))
                                Else
                                    Make_HR(-Val(DS.Tables("ACC_E").Rows(W).Item("Daen").ToString), Val(DS.Tables("ACC_E").Rows(W).Item("SolM").ToString), DS.Tables("ACC_E").Rows(W).Item("Money").ToString, False, DS.Tables("ACC_E").Rows(W).Item("Code").ToString, DS.Tables("ACC_E").Rows(W).Item("Number").ToString, CDate(DS.Tables("ACC_E").Rows(W).Item("Date").ToString))
                                    Make_HR_A(-Val(DS.Tables("ACC_E").Rows(W).Item("Daen").ToString), Val(DS.Tables("ACC_E").Rows(W).Item("SolM").ToString), DS.Tables("ACC_E").Rows(W).Item("Money").ToString, False, DS.Tables("ACC_E").Rows(W).Item("CCode").ToString, DS.Tables("ACC_E").Rows(W).Item("Number").ToString, CDate(DS.Tables("ACC_E").Rows(W).Item("Date").ToString))
                                    Ins_To_Pay(-Val(DS.Tables("ACC_E").Rows(W).Item("Daen").ToString), Val(DS.Tables("ACC_E").Rows(W).Item("Type").ToString), Val(DS.Tables("ACC_E").Rows(W).Item("NumDoc").ToString), True, Val(DS.Tables("ACC_E").Rows(W).Item("SolM").ToString), Val(DS.Tables("ACC_E").Rows(W).Item("Number").ToString), DS.Tables("ACC_E").Rows(W).Item("Date").ToString, DS.Tables("ACC_E").Rows(W).Item("Code").ToString, DS.Tables("ACC_E").Rows(W).Item("Name").ToString, Val(DS.Tables("ACC_E").Rows(W).Item("NumCode").ToString))
                                End If
                            Next
                            DS.Tables("ACC_E").Clear()
                        End If
                        Data_Delete("ACC_D", " Where [Number] = " & DS.Tables("ACC_K").Rows(0).Item("NumRec1").ToString)
                        Data_Delete("ACC_E", " Where [Number] = " & DS.Tables("ACC_K").Rows(0).Item("NumRec1").ToString)
                    End If
                    ' The ACC_K document is removed whether or not it had a separate voucher.
                    Data_Delete("ACC_K", " Where [Number] = " & DS.Tables("Stock_J").Rows(Row).Item("NumDoc").ToString)
                End If
            End If
            ' Cleared every pass so Rows(0) always refers to the current Stock_J row's document.
            DS.Tables("ACC_K").Clear()
        Next
        ' All of this record's Stock_J rows go, linked or not, including those whose documents
        ' were kept. The grid is now the only source for re-inserting them.
        DS.Tables("Stock_J").Clear()
        Data_Delete("Stock_J", " Where [NumInv] = " & NumRec)
        '-------------------------------------------------------------------------------------------------------------------ReFun HR
        If CBool(DS.Tables("Stock_F").Rows(0).Item("Send").ToString) Then
            '-------------------------------------------------------------------------------------------------------------------
            If DatabaseType = 0 Then
                ' Second phase: the combined lines from the last save (Number NumQ, NumInv 1) are
                ' reversed like the per-document journals, but without Make_HR_A, and only when
                ' the header is marked Send. They are then deleted either way.
                Adapt = New SqlDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & NumQ & " And [NumInv] = 1", GSQLConnection)
                Adapt.Fill(DS, "ACC_E")
            ElseIf DatabaseType = 1 Then
                AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & NumQ & " And [NumInv] = 1", AccessConnection)
                AAdapt.Fill(DS, "ACC_E")
            ElseIf DatabaseType = 2 Then
                MAdapt = New MySqlDataAdapter("SELECT * FROM ACC_E Where Number = " & NumQ & " And NumInv = 1", MySQLConnection)
                MAdapt.Fill(DS, "ACC_E")
            End If
            For Zx = 0 To DS.Tables("ACC_E").Rows.Count - 1
                If Val(DS.Tables("ACC_E").Rows(Zx).Item("Maden").ToString) <> 0.0 Then
                    Make_HR(-Val(DS.Tables("ACC_E").Rows(Zx).Item("Maden").ToString), Val(DS.Tables("ACC_E").Rows(Zx).Item("SolM").ToString), DS.Tables("ACC_E").Rows(Zx).Item("Money").ToString, True, DS.Tables("ACC_E").Rows(Zx).Item("Code").ToString, DS.Tables("ACC_E").Rows(Zx).Item("Number").ToString, CDate(DS.Tables("ACC_E").Rows(Zx).Item("Date").ToString))
                    Ins_To_Pay(-Val(DS.Tables("ACC_E").Rows(Zx).Item("Maden").ToString), Val(DS.Tables("ACC_E").Rows(Zx).Item("Type").ToString), Val(DS.Tables("ACC_E").Rows(Zx).Item("NumDoc").ToString), False, Val(DS.Tables("ACC_E").Rows(Zx).Item("SolM").ToString), Val(DS.Tables("ACC_E").Rows(Zx).Item("Number").ToString), DS.Tables("ACC_E").Rows(Zx).Item("Date").ToString, DS.Tables("ACC_E").Rows(Zx).Item("Code").ToString, DS.Tables("ACC_E").Rows(Zx).Item("Name").ToString, Val(DS.Tables("ACC_E").Rows(Zx).Item("NumCode").ToString))
                Else
                    Make_HR(-Val(DS.Tables("ACC_E").Rows(Zx).Item("Daen").ToString), Val(DS.Tables("ACC_E").Rows(Zx).Item("SolM").ToString), DS.Tables("ACC_E").Rows(Zx).Item("Money").ToString, False, DS.Tables("ACC_E").Rows(Zx).Item("Code").ToString, DS.Tables("ACC_E").Rows(Zx).Item("Number").ToString, CDate(DS.Tables("ACC_E").Rows(Zx).Item("Date").ToString))
                    Ins_To_Pay(-Val(DS.Tables("ACC_E").Rows(Zx).Item("Daen").ToString), Val(DS.Tables("ACC_E").Rows(Zx).Item("Type").ToString), Val(DS.Tables("ACC_E").Rows(Zx).Item("NumDoc").ToString), True, Val(DS.Tables("ACC_E").Rows(Zx).Item("SolM").ToString), Val(DS.Tables("ACC_E").Rows(Zx).Item("Number").ToString), DS.Tables("ACC_E").Rows(Zx).Item("Date").ToString, DS.Tables("ACC_E").Rows(Zx).Item("Code").ToString, DS.Tables("ACC_E").Rows(Zx).Item("Name").ToString, Val(DS.Tables("ACC_E").Rows(Zx).Item("NumCode").ToString))
                End If
            Next
            DS.Tables("ACC_E").Clear()
        End If
        '-------------------------------------------------------------------------------------------------------------------
        Data_Delete("ACC_E", " Where [Number] = " & NumQ & " And [NumInv] = 1")
        '-------------------------------------------------------------------------------------------------------------------
        Dim DDate As String
        ' Outgoing kinds (sales, cash sales, returned purchases and the two "Out" kinds) create
        ' receivable cheques. Every other value, including an unrecognised one, creates payable
        ' cheques.
        If NoInv = "Sales" Or NoInv = "Cash Sales" Or NoInv = "Returned Purchases" Or NoInv = "Products Out" Or NoInv = "Secretariats Out" Then
            DStr2 = "Chq. Receivable"
        Else
            DStr2 = "Chq. Payable"
        End If
        '-------------------------------------------------------------------------------------------------------------------
        With DG
            ' Third phase: every grid row with a non-zero amount is written back. Rows whose
            ' amount is 0 or empty, such as the blank padding rows, are dropped.
            For V = 0 To .RowCount - 1
                If Not Val(.Item(0, V).Value) = 0.0 Then
                    ' An empty date falls back to SDate. Dates are written in the S_Date layout
                    ' used for all inserts.
                    If .Item(1, V).Value = "" Then
                        DDate = Format(SDate, S_Date)
                    Else
                        DDate = Format(CDate(.Item(1, V).Value), S_Date)
                    End If
                    ' A row without an account code takes the header account (Code11, Name11,
                    ' NumCode11). Otherwise the row's code is looked up to get its ACC_A Number
                    ' for FoFo.
                    If .Item(5, V).Value = "" Then
                        tColor = Code11.Text
                        tMensure = Name11.Text
                        FoFo = NumCode11
                    Else
                        tColor = .Item(5, V).Value
                        tMensure = .Item(6, V).Value
                        If DatabaseType = 0 Then
                            Adapt = New SqlDataAdapter("SELECT * FROM [ACC_A] Where [Code] = @Code", GSQLConnection)
                            Adapt.SelectCommand.Parameters.AddWithValue("@Code", tColor)
                            Adapt.Fill(DS, "ACC_A")
                        ElseIf DatabaseType = 1 Then
                            AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Code] = ?", AccessConnection)
                            AAdapt.SelectCommand.Parameters.AddWithValue("@Code", tColor)
                            AAdapt.Fill(DS, "ACC_A")
                        ElseIf DatabaseType = 2 Then
                            MAdapt = New MySqlDataAdapter("SELECT * FROM ACC_A Where Code = @Code", MySQLConnection)
                            MAdapt.SelectCommand.Parameters.AddWithValue("@Code", tColor)
                            MAdapt.Fill(DS, "ACC_A")
                        End If
                        If DS.Tables("ACC_A").Rows.Count > 0 Then
                            FoFo = DS.Tables("ACC_A").Rows(0).Item("Number").ToString
                        End If
                        DS.Tables("ACC_A").Clear()
                    End If

                    '----------------------------------------------------------------------------------------------------------------
                    If .Item(0, V).Value.ToString.Contains(".") Then
                        STemp1 = .Item(0, V).Value.ToString.Substring(0, .Item(0, V).Value.ToString.IndexOf("."))
                        STemp2 = Val(.Item(0, V).Value.ToString.Substring(.Item(0, V).Value.ToString.IndexOf("."))) * Val(DS.Tables("ACC_Y").Rows(0).Item("SolO").ToString)
                        STemp1 = NumberToEnWord(CStr(Val(STemp1)), True) & " " & DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                        STemp2 = NumberToEnWord(CStr(Val(STemp2)), True) & " " & DS.Tables("ACC_Y").Rows(0).Item("PMoney").ToString
                        STemp1 &= ", " & STemp2
                    Else
                        ' Whole amounts carry only the main currency name.
                        STemp1 = Val(.Item(0, V).Value)
                        STemp1 = NumberToEnWord(CStr(Val(STemp1)), True) & " " & DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                    End If
                    '-------------------------------------------------------------------------------------------------------------------
                    If Users_Check(22) And (.Item(7, V).Value = "UnPaid" And Val(.Item(9, V).Value) = 0.0 Or Val(.Item(8, V).Value) = 0.0) Then
                        ' Unticked Check21: each row gets its own new ACC_D voucher, whose Number
                        ' becomes tNumInv. Ticked: every row shares NumQ, and the combined entries
                        ' are posted after the loop.
                        If Check21.Checked = False Then
                            Read_NumB_ACC_D(DStr2, j, gStr)
                            tNumInv = Add_Rec_Empty(12, "ACC_D")
                        Else
                            tNumInv = NumQ
                        End If
                        ' i is passed to Read_NumB_ACC_K and then stored as the document's NumB.
                        ' Add_Rec_Empty gives the new ACC_K row, and its Number goes into the
                        ' shared T_NumRec.
                        Read_NumB_ACC_K(DStr2, i, "")
                        T_NumRec = Add_Rec_Empty(3, "ACC_K")
                        ' Fills the new document from the row and the header. Status is written as
                        ' unpaid in both SPay and SPayE, NumRec1 points at the voucher, and Part1
                        ' records Check21, which tells the next save's first phase whether this
                        ' document owns a separate journal.
                        Data_UpDate("ACC_K", "[NumB] = " & i & ", " & "[NumDoc] = '" & SQL_Text(.Item(3, V).Value) & "', " & "[Type] = '" & SQL_Text(.Item(4, V).Value) & "', " & "[NoInvE] = '" & DStr2 & "', [NoInv] = '" & To_Arabic(DStr2) & "', " & "[FDate] = '" & Format(CDate(DS.Tables("Stock_F").Rows(0).Item("Date").ToString), S_Date) & "', [TDate] = '" & DDate & "', [NumRec1] = " & tNumInv & ", " & "[Amount] = " & Val(.Item(0, V).Value) & ", " & "[Part1] = " & Change_To_String(Check21.Checked) & ", " & "[Money] = '" & SQL_Text(DS.Tables("Stock_F").Rows(0).Item("Money")) & "', " & "[RMoney] = '" & SQL_Text(DS.Tables("Stock_F").Rows(0).Item("RMoney")) & "', " & "[SolM] = " & DS.Tables("Stock_F").Rows(0).Item("SolM").ToString & ", " & "[NumCode1] = " & DS.Tables("Stock_F").Rows(0).Item("NumCode").ToString & ", " & "[Code1] = '" & SQL_Text(DS.Tables("Stock_F").Rows(0).Item("Code")) & "', " & "[Name1] = '" & SQL_Text(DS.Tables("Stock_F").Rows(0).Item("Name")) & "', " & "[NumCode2] = " & FoFo & ", [Code2] = '" & SQL_Text(tColor) & "', [Name2] = '" & SQL_Text(tMensure) & "', " & "[NCustomer] = " & DS.Tables("Stock_F").Rows(0).Item("NCustomer").ToString & ", " & "[CCode] = '" & SQL_Text(DS.Tables("Stock_F").Rows(0).Item("CCode")) & "', " & "[Customer] = '" & SQL_Text(DS.Tables("Stock_F").Rows(0).Item("Customer")) & "', " & "[Note] = '" & SQL_Text(.Item(2, V).Value) & "', " & "[NumInv] = " & NumRec & ", [SNumInv] = '" & SQL_Text(SNumInv) & "', " & "[SP] = " & Change_To_String(CBool(DS.Tables("Stock_F").Rows(0).Item("SP").ToString)) & ", " & "[Send] = " & Change_To_String(CBool(DS.Tables("Stock_F").Rows(0).Item("Send").ToString)) & ", " & "[SSend] = '" & SQL_Text(DS.Tables("Stock_F").Rows(0).Item("SSend")) & "', " & "[SSendE] = '" & SQL_Text(DS.Tables("Stock_F").Rows(0).Item("SSendE")) & "', " & "[SPay] = 'غير مسدد', [SPayE] = 'UnPaid', " & "[SAmount] = '" & SQL_Text(STemp1) & "'", " Where [Number] = " & T_NumRec)
                        '-------------------------------------------------------------------------------------------------------------------
                        If Check21.Checked = False Then
                            ' The voucher carries the amount as both Maden and Daen, and its
                            ' NumInv points back to the new ACC_K document.
                            Data_UpDate("ACC_D", "[NumB] = " & j & ", [Date] = '" & Format(CDate(DS.Tables("Stock_F").Rows(0).Item("Date").ToString), S_Date) & "', " & "[NumRec] = '" & SQL_Text(.Item(3, V).Value) & "', [NumInv] = " & T_NumRec & ", " & "[NoInvE] = '" & DStr2 & "', [NoInv] = '" & To_Arabic(DStr2) & "', " & "[Maden] = " & Val(.Item(0, V).Value) & ", " & "[Daen] = " & Val(.Item(0, V).Value) & ", [Betwen] = 0, [Code] = 3, " & "[Money] = '" & SQL_Text(DS.Tables("Stock_F").Rows(0).Item("Money")) & "', " & "[RMoney] = '" & SQL_Text(DS.Tables("Stock_F").Rows(0).Item("RMoney")) & "', " & "[SolM] = " & DS.Tables("Stock_F").Rows(0).Item("SolM").ToString & ", " & "[Note] = '" & SQL_Text(.Item(2, V).Value) & "', " & "[SP] = " & Change_To_String(CBool(DS.Tables("Stock_F").Rows(0).Item("SP").ToString)) & ", " & "[Send] = " & Change_To_String(CBool(DS.Tables("Stock_F").Rows(0).Item("Send").ToString)) & ", " & "[SSend] = '" & SQL_Text(DS.Tables("Stock_F").Rows(0).Item("SSend")) & "', " & "[SSendE] = '" & SQL_Text(DS.Tables("Stock_F").Rows(0).Item("SSendE")) & "'", " Where [Number] = " & tNumInv)
                        End If
                        '-------------------------------------------------------------------------------------------------------------------
                        If Check21.Checked = False Then
                            ' Each row gets a balanced pair of Add_Rec lines: NumP 1 on the Maden
                            ' side and NumP 2 on the Daen side. For payable cheques the header
                            ' account is on the Maden side and the row's account on the Daen side;
                            ' receivable cheques swap them. Only the header-account line sets Inv,
                            ' and its note omits the "/ code name" suffix the other line carries.
                            If DStr2 = "Chq. Payable" Then
                                NumP = 1
                                Inv = True
                                If .Item(4, V).Value = "" Then
                                    gStr = DStr2 & " No " & .Item(3, V).Value
                                Else
                                    gStr = .Item(4, V).Value & " No " & .Item(3, V).Value
                                End If
                                Add_Rec(Val(.Item(0, V).Value), DS.Tables("Stock_F").Rows(0).Item("Code").ToString, DS.Tables("Stock_F").Rows(0).Item("Name").ToString, DS.Tables("Stock_F").Rows(0).Item("NumCode").ToString, True)
                                If .Item(4, V).Value = "" Then
                                    ' The suffix names the customer (CCode, Customer) when the
                                    ' header has a non-zero NCustomer, otherwise the header
                                    ' account.
                                    If Val(DS.Tables("Stock_F").Rows(0).Item("NCustomer").ToString) = 0 Then
                                        gStr = DStr2 & " No " & .Item(3, V).Value & " / " & DS.Tables("Stock_F").Rows(0).Item("Code").ToString & " " & DS.Tables("Stock_F").Rows(0).Item("Name").ToString
                                    Else
                                        gStr = DStr2 & " No " & .Item(3, V).Value & " / " & DS.Tables("Stock_F").Rows(0).Item("CCode").ToString & " " & DS.Tables("Stock_F").Rows(0).Item("Customer").ToString
                                    End If
                                Else
                                    If Val(DS.Tables("Stock_F").Rows(0).Item("NCustomer").ToString) = 0 Then
                                        gStr = .Item(4, V).Value & " No " & .Item(3, V).Value & " / " & DS.Tables("Stock_F").Rows(0).Item("Code").ToString & " " & DS.Tables("Stock_F").Rows(0).Item("Name").ToString
                                    Else
                                        gStr = .Item(4, V).Value & " No " & .Item(3, V).Value & " / " & DS.Tables("Stock_F").Rows(0).Item("CCode").ToString & " " & DS.Tables("Stock_F").Rows(0).Item("Customer").ToString
                                    End If
                                End If
                                NumP = 2
                                Add_Rec(Val(.Item(0, V).Value), tColor, tMensure, FoFo, False)
                            Else
                                If .Item(4, V).Value = "" Then
                                    If Val(DS.Tables("Stock_F").Rows(0).Item("NCustomer").ToString) = 0 Then
                                        gStr = DStr2 & " No " & .Item(3, V).Value & " / " & DS.Tables("Stock_F").Rows(0).Item("Code").ToString & " " & DS.Tables("Stock_F").Rows(0).Item("Name").ToString
                                    Else
                                        gStr = DStr2 & " No " & .Item(3, V).Value & " / " & DS.Tables("Stock_F").Rows(0).Item("CCode").ToString & " " & DS.Tables("Stock_F").Rows(0).Item("Customer").ToString
                                    End If
                                Else
                                    If Val(DS.Tables("Stock_F").Rows(0).Item("NCustomer").ToString) = 0 Then
                                        gStr = .Item(4, V).Value & " No " & .Item(3, V).Value & " / " & DS.Tables("Stock_F").Rows(0).Item("Code").ToString & " " & DS.Tables("Stock_F").Rows(0).Item("Name").ToString
                                    Else
                                        gStr = .Item(4, V).Value & " No " & .Item(3, V).Value & " / " & DS.Tables("Stock_F").Rows(0).Item("CCode").ToString & " " & DS.Tables("Stock_F").Rows(0).Item("Customer").ToString
                                    End If
                                End If
                                NumP = 1
                                Add_Rec(Val(.Item(0, V).Value), tColor, tMensure, FoFo, True)
                                NumP = 2
                                Inv = True
                                If .Item(4, V).Value = "" Then
                                    gStr = DStr2 & " No " & .Item(3, V).Value
                                Else
                                    gStr = .Item(4, V).Value & " No " & .Item(3, V).Value
                                End If
                                Add_Rec(Val(.Item(0, V).Value), DS.Tables("Stock_F").Rows(0).Item("Code").ToString, DS.Tables("Stock_F").Rows(0).Item("Name").ToString, DS.Tables("Stock_F").Rows(0).Item("NumCode").ToString, False)
                            End If
                        End If
                        ' The new ACC_K number goes into column 8, so the Stock_J insert that
                        ' follows links the row to its document. Rows that did not qualify keep
                        ' their old NumDoc there.
                        .Item(8, V).Value = T_NumRec
                    End If
                    '-------------------------------------------------------------------------------------------------------------------
                    Data_Insert("Stock_J", "[NumInv], [NumDoc], [NumCode], [Code], [CCode], [Date], [Payment], [Note]", "" & NumRec & ", " & Val(.Item(8, V).Value) & ", " & DS.Tables("Stock_F").Rows(0).Item("NumCode").ToString & ", '" & SQL_Text(DS.Tables("Stock_F").Rows(0).Item("Code")) & "', '" & SQL_Text(DS.Tables("Stock_F").Rows(0).Item("CCode")) & "', '" & DDate & "', " & Val(.Item(0, V).Value) & ", '" & SQL_Text(.Item(2, V).Value) & "'")
                End If
            Next
        End With
        '-------------------------------------------------------------------------------------------------------------------
        If Users_Check(22) And Check21.Checked And CBool(DS.Tables("Stock_F").Rows(0).Item("Send").ToString) Then
            If Val(DS.Tables("Stock_F").Rows(0).Item("NCustomer").ToString) = 0 Then
                gStr = DStr2 & " Qty " & Soler.Text & " / " & DS.Tables("Stock_F").Rows(0).Item("Code").ToString & " " & DS.Tables("Stock_F").Rows(0).Item("Name").ToString
            Else
                gStr = DStr2 & " Qty " & Soler.Text & " / " & DS.Tables("Stock_F").Rows(0).Item("CCode").ToString & " " & DS.Tables("Stock_F").Rows(0).Item("Customer").ToString
            End If
            '-------------------------------------------------------------------------------------------------------------------
            If DStr2 = "Chq. Payable" Then
                NumP = 100
                Inv = True
                Add_Rec(Val(Total.Text), DS.Tables("Stock_F").Rows(0).Item("Code").ToString, DS.Tables("Stock_F").Rows(0).Item("Name").ToString, DS.Tables("Stock_F").Rows(0).Item("NumCode").ToString, True)
                NumP = 101
                Add_Rec(Val(Total.Text), Code11.Text, Name11.Text, NumCode11, False)
            Else
                NumP = 100
                Add_Rec(Val(Total.Text), Code11.Text, Name11.Text, NumCode11, True)
                NumP = 101
                Inv = True
                Add_Rec(Val(Total.Text), DS.Tables("Stock_F").Rows(0).Item("Code").ToString, DS.Tables("Stock_F").Rows(0).Item("Name").ToString, DS.Tables("Stock_F").Rows(0).Item("NumCode").ToString, False)
            End If
        End If
        '-------------------------------------------------------------------------------------------------------------------
        Data_UpDate("Stock_F", "[SolD] = " & Val(SolD.Text) & ", [CPay] = " & Val(CPay.Text), " Where [Number] = " & NumRec)
        '-------------------------------------------------------------------------------------------------------------------
        DS.Clear()
        ' Reached only when no step raised an error. Ref then reloads the grid from what was just
        ' written, so new document numbers and states appear while the connection is still open.
        IsSave = True
        Ref()
        Close_Net()
        Me.Cursor = Cursors.Default
        Exit Sub
' On failure, whatever was written before the failing step is not undone here. Ok becomes False so
' CmdExit_Click keeps the form open, and the error text is shown.
SaveFailed:
        Ok = False : Close_Net() : Me.Cursor = Cursors.Default
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
    End Sub

    '_________________________________Save Button___________________________________________________
    Private Sub S_Save()
        On Error Resume Next
        If NumCode11 = 0 Then
            Code11.Text = Users_Code11
            Name11.Text = Users_Name11
        End If
        SumNumbers()
        SS_Save()
        ' Focus moves to the paid-amount field after saving, whether it succeeded or not.
        SolD.Focus()
    End Sub
    '_______________________________________Permissions____________________________________________________
    Private Sub Garsarex()
        CmdRef.Enabled = New_Edit(9)
        CmdSave.Enabled = New_Edit(9)
        If NoInv = "Sales" Or NoInv = "Returned Sales" Or NoInv = "Cash Sales" Or NoInv = "Returned Cash Sales" Then
            CmdPrint.Enabled = Users_CheckL(65)
        ElseIf NoInv = "Purchases" Or NoInv = "Returned Purchases" Then
            CmdPrint.Enabled = Users_CheckL(55)
        ElseIf NoInv = "Products Out" Or NoInv = "Products In" Or NoInv = "Secretariats Out" Or NoInv = "Secretariats In" Then
            CmdPrint.Enabled = Users_CheckL(75)
        End If
        EditAC.Enabled = Users_CheckL(2)
        MoveAC.Enabled = Users_CheckL(153)
        If NumRec = 0 Then
            CmdPrint.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Recomputes the footer totals and numbers the row headers 1..n. Total (and Sum1) add column
    ''' 0, Sum2 adds column 10, and Sum3 is their difference, all rounded to Users_Digits. For
    ''' example, amounts 100 and 250.5 with column 10 values 100 and empty give Total 350.5, Sum2
    ''' 100 and Sum3 250.5.
    ''' </summary>
    Private Sub SumNumbers()
        On Error Resume Next
        Dim I As Integer
        '-------------------------------------------------------------------------------------------------------------------
        Total.Text = 0
        Sum2.Text = 0
        If DG.RowCount > 0 Then
            For I = 0 To DG.RowCount - 1
                Total.Text = Val(Total.Text) + Val(DG.Item(0, I).Value)
                Sum2.Text = Val(Sum2.Text) + Val(DG.Item(10, I).Value)
                DG.Rows(I).HeaderCell.Value = (I + 1).ToString
            Next
        End If
        '-------------------------------------------------------------------------------------------------------------------
        Total.Text = Math.Round(Val(Total.Text), Users_Digits)
        Sum1.Text = Math.Round(Val(Total.Text), Users_Digits)
        Sum2.Text = Math.Round(Val(Sum2.Text), Users_Digits)
        Sum3.Text = Math.Round(Val(Sum1.Text) - Val(Sum2.Text), Users_Digits)
        ' Soler follows Total only when it is positive. The assignment fires Soler_TextChanged,
        ' which refreshes Balance and defaults CPay to 1.
        If Val(Total.Text) > 0 Then
            Soler.Text = Total.Text
        End If
    End Sub
    ''' <summary>
    ''' Collects the header, payment rows, account (ACC_A by NumCode), customer (ACC_B by NCustomer)
    ''' and all documents of this record into DS, then hands it to Print_Crystal with 157. There is
    ''' no error handler, so a missing Stock_F row raises here; Garsarex disables the button when
    ''' NumRec is 0.
    ''' </summary>
    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        If DatabaseType = 0 Then
            Adapt = New SqlDataAdapter("SELECT * FROM [Stock_F] Where [Number] = " & NumRec, GSQLConnection)
            Adapt.Fill(DS, "Stock_F")
            Adapt = New SqlDataAdapter("SELECT * FROM [Stock_J] Where [NumInv] = " & NumRec, GSQLConnection)
            Adapt.Fill(DS, "Stock_J")
            Adapt = New SqlDataAdapter("SELECT * FROM [ACC_A] Where [Number] = " & DS.Tables("Stock_F").Rows(0).Item("NumCode").ToString, GSQLConnection)
            Adapt.Fill(DS, "ACC_A")
            Adapt = New SqlDataAdapter("SELECT * FROM [ACC_B] Where [Number] = " & DS.Tables("Stock_F").Rows(0).Item("NCustomer").ToString, GSQLConnection)
            Adapt.Fill(DS, "ACC_B")
            Adapt = New SqlDataAdapter("SELECT * FROM [ACC_K] Where [NumInv] = " & NumRec, GSQLConnection)
            Adapt.Fill(DS, "ACC_K")
        ElseIf DatabaseType = 1 Then
            AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_F] Where [Number] = " & NumRec, AccessConnection)
            AAdapt.Fill(DS, "Stock_F")
            AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_J] Where [NumInv] = " & NumRec, AccessConnection)
            AAdapt.Fill(DS, "Stock_J")
            AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Number] = " & DS.Tables("Stock_F").Rows(0).Item("NumCode").ToString, AccessConnection)
            AAdapt.Fill(DS, "ACC_A")
            AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_B] Where [Number] = " & DS.Tables("Stock_F").Rows(0).Item("NCustomer").ToString, AccessConnection)
            AAdapt.Fill(DS, "ACC_B")
            AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_K] Where [NumInv] = " & NumRec, AccessConnection)
            AAdapt.Fill(DS, "ACC_K")
        ElseIf DatabaseType = 2 Then
            MAdapt = New MySqlDataAdapter("SELECT * FROM Stock_F Where Number = " & NumRec, MySQLConnection)
            MAdapt.Fill(DS, "Stock_F")
            MAdapt = New MySqlDataAdapter("SELECT * FROM Stock_J Where NumInv = " & NumRec, MySQLConnection)
            MAdapt.Fill(DS, "Stock_J")
            MAdapt = New MySqlDataAdapter("SELECT * FROM ACC_A Where Number = " & DS.Tables("Stock_F").Rows(0).Item("NumCode").ToString, MySQLConnection)
            MAdapt.Fill(DS, "ACC_A")
            MAdapt = New MySqlDataAdapter("SELECT * FROM ACC_B Where Number = " & DS.Tables("Stock_F").Rows(0).Item("NCustomer").ToString, MySQLConnection)
            MAdapt.Fill(DS, "ACC_B")
            MAdapt = New MySqlDataAdapter("SELECT * FROM ACC_K Where NumInv = " & NumRec, MySQLConnection)
            MAdapt.Fill(DS, "ACC_K")
        End If
        ClassReportE.Print_Crystal(DS, 157, True)
        ' Cleared so later Fill calls on the same table names start empty.
        DS.Clear()
    End Sub
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub
    ''' <summary>
    ''' After confirmation, drops every row whose document is replaceable (the same test SS_Save
    ''' uses), then pads the grid up to CPay generated instalment rows. The 50 blank rows have an
    ''' empty column 8, so they are dropped too.
    ''' </summary>
    Private Sub CmdRef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRef.Click
        On Error Resume Next
        If MsgBox(LMessage(24), vbQuestion + vbYesNo, STitle) = vbYes Then
            DG_Size()
            i = 0
            ' i advances only when a row is kept, because after RemoveAt the next row moves into
            ' index i. For example, with rows keep, drop, drop: i goes to 1, the second row is
            ' removed, the third moves to 1 and is removed.
            For r2 As Integer = 0 To DG.RowCount - 1
                If (DG.Item(7, i).Value = "UnPaid" And Val(DG.Item(9, i).Value) = 0.0 Or Val(DG.Item(8, i).Value) = 0.0) Then
                    DG.Rows.RemoveAt(i)
                Else
                    i = i + 1
                End If
            Next
            SumNumbers()
            '-------------------------------Add Empty Rows to the Grid---------------------------------
            i = DG.RowCount
            ' Adds rows from the current count up to CPay - 1. For example, CPay 3 with one kept
            ' row adds rows 1 and 2. Only when CPay is 1 does the new row get the Balance as its
            ' amount; otherwise amounts stay blank.
            For N As Integer = i To Val(CPay.Text) - 1
                DG.RowCount += 1
                If Val(CPay.Text) = 1 Then
                    DG.Item(0, N).Value = Balance.Text ' Amount
                End If
                DG.Item(1, N).Value = Format(SDate, "dd/MM/yyyy") ' the date
                DG.Item(2, N).Value = "" ' the note
                DG.Item(3, N).Value = "" ' Document No
                DG.Item(4, N).Value = "" ' type
                DG.Item(5, N).Value = "" ' Account code
                DG.Item(6, N).Value = "" ' Account name
                DG.Item(7, N).Value = "" ' document state
                DG.Item(8, N).Value = ""
                DG.Item(9, N).Value = ""
                DG.Item(10, N).Value = ""
                Total.Text = Val(Total.Text) + Val(DG.Item(0, N).Value)
                If Users_Check(22) Then
                    ' Generated document numbers read CPay/(N+1)-SNumInv. For example, CPay 3, N 1
                    ' and SNumInv "45" give "3/2-45". Type is "Transfer" and the account is the
                    ' header account.
                    DG.Item(3, N).Value = CPay.Text & "/" & (N + 1) & "-" & SNumInv
                    DG.Item(4, N).Value = "Transfer"
                    DG.Item(5, N).Value = Code11.Text
                    DG.Item(6, N).Value = Name11.Text
                End If
            Next
            ' Fifty blank rows are appended again for manual entry, as Ref does.
            DG.RowCount += 50
            SumNumbers()
        End If
    End Sub
    ''' <summary>
    ''' When saving is allowed and Users_Check(3) is on, the user is asked first. vbOKCancel (1) +
    ''' vbAbortRetryIgnore (2) add up to 3, the Yes/No/Cancel button set. Cancel stays on the form,
    ''' Yes saves, and No closes without saving.
    ''' </summary>
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        If CmdSave.Enabled And Users_Check(3) Then
            Dim ZS As Integer = MsgBox(LMessage(17), vbQuestion + vbOKCancel + vbAbortRetryIgnore, STitle)
            If ZS = vbCancel Then
                Exit Sub
            End If
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If ZS = vbYes Then
                S_Save()
            End If
            Me.Cursor = Cursors.Default
            ' Ok is set False by SS_Save on failure, which keeps the form open.
            If Ok Then
                Me.Close()
            End If
        Else
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' F10 and F12 act like clicking Save and Exit by focusing the button and sending Enter.
    ''' Form-level KeyDown only sees keys pressed in child controls when KeyPreview is on.
    ''' </summary>
    Private Sub FrmSPE3_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.Focus()
            SendKeys.Send("{Enter}")
        End If
    End Sub
    ''' <summary>
    ''' The record number and kind are copied from shared globals at load, so later writes to
    ''' T_NumRec (by SS_Save and DG_MouseDown) do not change which record this form edits.
    ''' </summary>
    Private Sub FrmSPE3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        NumRec = T_NumRec
        NoInv = tNoInv
        Fill_Card()
    End Sub
    ''' <summary>
    ''' An empty or zero instalment count defaults to 1. The balance is recomputed here without the
    ''' rounding Fill_Card applies.
    ''' </summary>
    Private Sub Soler_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Soler.TextChanged
        If Val(CPay.Text) = 0 Then
            CPay.Text = 1
        End If
        Balance.Text = Val(SolNet.Text) - Val(SolD.Text)
    End Sub
    ''' <summary>
    ''' Resolves the header account from its code, accepting only accounts that are not main
    ''' accounts. The NoName literal differs by provider: 'False' as text for SQL Server and a
    ''' boolean False for OleDb and MySQL. No match clears Name11 and sets NumCode11 to 0, which
    ''' S_Save treats as "use the user default".
    ''' </summary>
    Private Sub Code11_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Code11.TextChanged
        On Error Resume Next
        If Not Code11.Text = "" Then
            If DatabaseType = 0 Then
                Adapt = New SqlDataAdapter("SELECT * FROM [ACC_A] Where [Code] = @Code And [NoName] = 'False'", GSQLConnection)
                Adapt.SelectCommand.Parameters.AddWithValue("@Code", Code11.Text)
                Adapt.Fill(DS, "ACC_A")
            ElseIf DatabaseType = 1 Then
                AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Code] = ? And [NoName] = False", AccessConnection)
                AAdapt.SelectCommand.Parameters.AddWithValue("@Code", Code11.Text)
                AAdapt.Fill(DS, "ACC_A")
            ElseIf DatabaseType = 2 Then
                MAdapt = New MySqlDataAdapter("SELECT * FROM ACC_A Where Code = @Code And NoName = False", MySQLConnection)
                MAdapt.SelectCommand.Parameters.AddWithValue("@Code", Code11.Text)
                MAdapt.Fill(DS, "ACC_A")
            End If
            '--------------------------------------------------------------------------------------------------------------------
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode11 = Val(DS.Tables("ACC_A").Rows(0).Item("Number").ToString)
                Name11.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
            Else
                Name11.Text = ""
                NumCode11 = 0
            End If
            ' Only ACC_A is cleared, so any other tables another method has filled in DS are left
            ' as they are.
            DS.Tables("ACC_A").Clear()
        Else
            Name11.Text = ""
            NumCode11 = 0
        End If
    End Sub
    ''' <summary>
    ''' In the header fields, Enter moves to the next control like Tab.
    ''' </summary>
    Private Sub SolNet_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SolNet.KeyDown, SolD.KeyDown, Soler.KeyDown, CPay.KeyDown, Balance.KeyDown, Check21.KeyDown
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        End If
    End Sub
    ''' <summary>
    ''' F4 opens the account picker. The chosen code is written into Code11, and its TextChanged
    ''' handler then fills Name11 and NumCode11. Unlike Activation_FrmAL1, this takes the picker's
    ''' current row, not its selection.
    ''' </summary>
    Private Sub Code11_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code11.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim A As New FrmALE1
            tCode = Code11.Text
            tName = Name11.Text
            i = A.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                Code11.Text = A.DG.Item(1, A.DG.CurrentRow.Index).Value
            End If
            A.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Enter commits the edit and moves to the next visible column of the same row. When every
    ''' later column is hidden, it moves to column 0 of the next row. Up and Down commit and pass
    ''' the arrow to the grid so editing continues vertically.
    ''' </summary>
    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                If LastCol < DG.ColumnCount - 1 Then
                    ' The search starts from the grid's current column after refocusing, which
                    ' normally is the cell that was just edited.
                    i = DG.CurrentCell.ColumnIndex
                    Do While i < DG.ColumnCount - 1
                        i = i + 1
                        If DG.Columns(i).Visible = True Then
                            DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                            Exit Do
                        End If
                    Loop
                    If i = DG.ColumnCount - 1 And DG.Columns(i).Visible = False Then
                        DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(0)
                    End If
                Else
                    If Not DG.CurrentRow.Index + 1 = DG.RowCount Then
                        DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(0)
                    End If
                End If
            ' Escape discards the typed text: the cell keeps its old value and the pending-edit
            ' flag is cleared.
            Case Keys.Escape
                bDoNotEdit = False
                Text1.Visible = False
                DG.Focus()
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
    ''' Same commit-and-advance behaviour as the text box. Arrow keys are not intercepted, so they
    ''' stay with the combo for choosing items.
    ''' </summary>
    Private Sub ACombo1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow)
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
                    If i = DG.ColumnCount - 1 And DG.Columns(i).Visible = False Then
                        DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(0)
                    End If
                Else
                    If Not DG.CurrentRow.Index + 1 = DG.RowCount Then
                        DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(0)
                    End If
                End If
            Case Keys.Escape
                bDoNotEdit = False
                ACombo1.Visible = False
                DG.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Same commit-and-advance behaviour. Arrow keys stay with the date picker for changing the
    ''' date.
    ''' </summary>
    Private Sub TDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TDate.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow)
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
                    If i = DG.ColumnCount - 1 And DG.Columns(i).Visible = False Then
                        DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(0)
                    End If
                Else
                    If Not DG.CurrentRow.Index + 1 = DG.RowCount Then
                        DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(0)
                    End If
                End If
            Case Keys.Escape
                bDoNotEdit = False
                TDate.Visible = False
                DG.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Grid shortcuts. F2 edits the current value, F3 copies the cell above, F4 opens the column's
    ''' picker or editor, F8 deletes a replaceable row, and Enter moves to the next visible column.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If DG.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                pEditGrid(Chr(0), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.F3 And DG.CurrentCell.RowIndex > 0 Then
                ' F3 copies only the current column from the row above; row 0 is excluded by the
                ' RowIndex > 0 check.
                DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index).Value = DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index - 1).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 5 Then
                ' The 0 row argument is replaced by the current row inside Activation_FrmAL1,
                ' because no edit is pending here.
                Activation_FrmAL1(DG.Item(5, DG.CurrentRow.Index).Value, "", 0)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 6 Then
                Activation_FrmAL1("", DG.Item(6, DG.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 2 Then
                Read_Text(ACombo1, "Stock_J", "Note")
                Activation_Item(1)
                ACombo1.Text = DG.Item(2, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 4 Then
                Read_Text(ACombo1, "ACC_K", "Type")
                Activation_Item(1)
                ACombo1.Text = DG.Item(4, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 1 Then
                Activation_Item(3)
                If DG.Item(1, DG.CurrentRow.Index).Value = "" Then
                    TDate.Value = SDate
                Else
                    TDate.Value = CDate(DG.Item(1, DG.CurrentRow.Index).Value)
                End If

            ElseIf e.KeyCode = Keys.F8 And (DG.Item(7, DG.CurrentRow.Index).Value = "UnPaid" And Val(DG.Item(9, DG.CurrentRow.Index).Value) = 0.0 Or Val(DG.Item(8, DG.CurrentRow.Index).Value) = 0.0 Or DG.Item(7, DG.CurrentRow.Index).Value = "") Then
                DG.Rows.RemoveAt(DG.CurrentRow.Index)
                SumNumbers()
            ElseIf e.KeyCode = Keys.Enter Then
                ' Suppressing the key stops the grid's default Enter (moving down a row) and the
                ' KeyPress that would follow.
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
                    If i = DG.ColumnCount - 1 And DG.Columns(i).Visible = False Then
                        DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(0)
                    End If
                Else
                    If Not DG.CurrentRow.Index + 1 = DG.RowCount Then
                        DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(0)
                    End If
                End If
                ' Pending messages are processed so the new current cell is painted before further
                ' keys arrive.
                Application.DoEvents()
            End If
        End If
    End Sub
    ''' <summary>
    ''' A double-click opens the same picker or editor as F4 for code, name, note, type and date.
    ''' Amount and document number still need F2 or typing.
    ''' </summary>
    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.CurrentCell.ColumnIndex = 5 Then
            Activation_FrmAL1(DG.Item(5, DG.CurrentRow.Index).Value, "", 0)
        ElseIf DG.CurrentCell.ColumnIndex = 6 Then
            Activation_FrmAL1("", DG.Item(6, DG.CurrentRow.Index).Value, 0)
        ElseIf DG.CurrentCell.ColumnIndex = 2 Then
            Read_Text(ACombo1, "Stock_J", "Note")
            Activation_Item(1)
            ACombo1.Text = DG.Item(2, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 4 Then
            Read_Text(ACombo1, "ACC_K", "Type")
            Activation_Item(1)
            ACombo1.Text = DG.Item(4, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 1 Then
            Activation_Item(3)
            If DG.Item(1, DG.CurrentRow.Index).Value = "" Then
                TDate.Value = SDate
            Else
                TDate.Value = CDate(DG.Item(1, DG.CurrentRow.Index).Value)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Clicking anywhere in the grid while an editor is open commits it to the cell it was opened
    ''' on, not to the clicked cell.
    ''' </summary>
    Private Sub DG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        If bDoNotEdit Then
            PSetCellValue(LastCol, LastRow)
        End If
    End Sub
    ''' <summary>
    ''' Every character typed on the grid reaches pEditGrid, which opens the right editor for the
    ''' current column.
    ''' </summary>
    Private Sub DG_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress
        pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub
    ''' <summary>
    ''' Alternating row colours are set again on every formatting event: light green rows
    ''' alternating with white.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' A right-click on a row that has an account code shows PopMnu. It puts that account's ACC_A
    ''' Number in the shared T_NumRec and its code in tCode.
    ''' </summary>
    Private Sub DG_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG.MouseDown
        If DG.RowCount = 0 Then
            Exit Sub
        End If
        Dim HitRow As Integer = DG.HitTest(e.X, e.Y).RowIndex
        ' HitTest returns -1 outside the rows, for example on the column header; the current row
        ' is used then.
        If HitRow < 0 Then HitRow = DG.CurrentRow.Index
        If DG.Item(5, HitRow).Value = "" Then
            Exit Sub
        End If
        If e.Button = Windows.Forms.MouseButtons.Right Then
            PopMnu.Show(System.Windows.Forms.Control.MousePosition.X, System.Windows.Forms.Control.MousePosition.Y)
            If DatabaseType = 0 Then
                GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = '" & SQL_Text(DG.Item(5, HitRow).Value) & "'"
                GDR = GSQLCmd.ExecuteReader
                ' HasRows is checked after Read. When no account matches, T_NumRec keeps its
                ' previous value.
                GDR.Read()
                If GDR.HasRows Then
                    T_NumRec = GDR("Number")
                End If
                GDR.Close()
            ElseIf DatabaseType = 1 Then
                AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [Code] = '" & SQL_Text(DG.Item(5, HitRow).Value) & "'"
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows Then
                    T_NumRec = AccessDR("Number")
                End If
                AccessDR.Close()
            ElseIf DatabaseType = 2 Then
                MySQLCmd.CommandText = "SELECT * FROM ACC_A Where Code = '" & SQL_Text(DG.Item(5, HitRow).Value) & "'"
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                If MyDR.HasRows Then
                    T_NumRec = MyDR("Number")
                End If
                MyDR.Close()
            End If
            tCode = DG.Item(5, HitRow).Value
        End If
    End Sub
    ''' <summary>
    ''' Apostrophes cannot be typed into the text or combo editors.
    ''' </summary>
    Private Sub Text1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress, ACombo1.KeyPress
        If e.KeyChar = "'" Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Only backspace (8), minus (45) and digits 48 to 57 are accepted.
    ''' </summary>
    Private Sub Code11_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Code11.KeyPress, Soler.KeyPress
        If (Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57)) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub
    Private Sub SolNet_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SolNet.KeyPress, SolD.KeyPress, CPay.KeyPress, Balance.KeyPress
        ' Like the code fields, but the decimal point (46) is also allowed, for amounts.
        If (Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57)) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Opens the account editor with fresh shared inputs: an empty tCodeR and GSearch(0),
    ''' Is_Save(0) False, and New_Edit(0) from the user's permission. It opens modeless when
    ''' Users_Check(10) is on, otherwise as a modal dialog.
    ''' </summary>
    Private Sub EditAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditAC.Click
        On Error Resume Next
        Dim ZAccount As New FrmANE1
        tCodeR = ""
        Is_Save(0) = False
        New_Edit(0) = Users_CheckL(2)
        GSearch(0) = ""
        If Users_Check(10) Then
            ZAccount.Show(Me)
        Else
            ZAccount.ShowDialog(Me)
        End If
    End Sub
    ''' <summary>
    ''' Uses the same modeless-or-modal rule as EditAC_Click.
    ''' </summary>
    Private Sub MoveAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        Dim ZAccount As New FrmAAE2
        If Users_Check(10) Then
            ZAccount.Show(Me)
        Else
            ZAccount.ShowDialog(Me)
        End If
    End Sub
End Class
