' Puts floating editors over the current cell of the DG grid, fills grid rows with Stock_A items
' picked in a dialog, loads the Stock_F header record for NumRec, and checks whether an invoice
' number is already taken. pEditGrid picks the editor and the list loader for each column, then
' calls Activation_Item to size, place and focus it. Every query chooses the SqlClient or the
' OleDb path from DatabaseType. The methods share form-level state: LastRow/LastCol, the DS tables
' (cleared after each use), and the flags Ok, Send, dano and i.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Windows.Forms.DataGridView
Imports System.Windows.Forms.DataGridViewCell
Partial Public Class FrmSN4
    Inherits System.Windows.Forms.Form

    '***********************************************************************************


    '*************************************************
    ' For Grid Event Start
    Private Sub Activation_Item(ByVal A As Byte)
        ' Places one editor over the current cell: A = 1 is the combo, 2 the text box, 3 the date
        ' picker. Any other value only records the cell and sets bDoNotEdit. Because errors
        ' resume, a missing CurrentCell makes each later step fail silently instead of stopping.
        On Error Resume Next
        bDoNotEdit = True
        ' Remembers the cell being edited; the column checks below read LastCol rather than the
        ' cell itself.
        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex
        If A = 1 Then
            Dim Cell As DataGridViewCell
            Dim Rect As System.Drawing.Rectangle
            Cell = DG.CurrentCell
            Rect = DG.GetCellDisplayRectangle(Cell.ColumnIndex, Cell.RowIndex, True)
            ' Combo length limits by column: 0, 1, 6, 7 and 10 allow 50, column 5 allows 30,
            ' column 9 allows 10. Any other column keeps whatever limit was set last.
            If LastCol = 0 Or LastCol = 1 Or LastCol = 6 Or LastCol = 7 Or LastCol = 10 Then
                ACombo1.MaxLength = 50
            ElseIf LastCol = 5 Then
                ACombo1.MaxLength = 30
            ElseIf LastCol = 9 Then
                ACombo1.MaxLength = 10
            End If
            ACombo1.Size = DG.CurrentCell.Size
            ' Mirrors the cell horizontally across the grid width. For example, with DG.Left 10,
            ' DG.Width 500, cell Left 100 and Width 80, the result is 500 - 80 - 100 + 10 = 330.
            ACombo1.Left = DG.Width - Rect.Width - Rect.Left + DG.Left
            ' Offsets by the grid's own position, so the editor lines up only if it and DG share
            ' the same parent container.
            ACombo1.Top = Rect.Top + DG.Top
            ' Copies the cell's colours so the overlay looks like the cell it covers.
            ACombo1.BackColor = DG.CurrentCell.Style.BackColor
            ACombo1.ForeColor = DG.CurrentCell.Style.ForeColor
            ACombo1.Visible = True
            ACombo1.Focus()
        ElseIf A = 2 Then
            Dim Cell As DataGridViewCell
            Dim Rect As System.Drawing.Rectangle
            Cell = DG.CurrentCell
            Rect = DG.GetCellDisplayRectangle(Cell.ColumnIndex, Cell.RowIndex, True)
            ' Text box limits: column 2 allows 20, columns 3 and 11 allow 50, column 4 allows 30,
            ' and every other column falls back to 12.
            If LastCol = 2 Then
                Text1.MaxLength = 20
            ElseIf LastCol = 3 Or LastCol = 11 Then
                Text1.MaxLength = 50
            ElseIf LastCol = 4 Then
                Text1.MaxLength = 30
            Else
                Text1.MaxLength = 12
            End If
            Text1.Size = DG.CurrentCell.Size
            Text1.Left = DG.Width - Rect.Width - Rect.Left + DG.Left
            Text1.Top = Rect.Top + DG.Top
            Text1.BackColor = DG.CurrentCell.Style.BackColor
            Text1.ForeColor = DG.CurrentCell.Style.ForeColor
            Text1.Visible = True
            Text1.Focus()
        ElseIf A = 3 Then
            Dim Cell As DataGridViewCell
            Dim Rect As System.Drawing.Rectangle
            Cell = DG.CurrentCell
            Rect = DG.GetCellDisplayRectangle(Cell.ColumnIndex, Cell.RowIndex, True)
            ' The date picker needs no length limit, only the same placement and colours.
            TDate.Size = DG.CurrentCell.Size
            TDate.Left = DG.Width - Rect.Width - Rect.Left + DG.Left
            TDate.Top = Rect.Top + DG.Top
            TDate.BackColor = DG.CurrentCell.Style.BackColor
            TDate.ForeColor = DG.CurrentCell.Style.ForeColor
            TDate.Visible = True
            TDate.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Runs only when Users_CheckL(11) is True. It sets tCode/tName/tGroup before opening FrmBL1
    ''' modally. The Row argument is ignored and replaced with the current row index.
    ''' </summary>
    Private Sub Activation_FrmBL1(ByVal ttCode As String, ByVal ttName As String, ByVal ttGroup As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_CheckL(11) = True Then
            Dim F_Show As New FrmBL1
            tCode = ttCode
            tName = ttName
            tGroup = ttGroup
            i = F_Show.ShowDialog(Me)
            ' A result of 6 (DialogResult.Yes) loads every Stock_A row marked 'X'. A result of 1
            ' (DialogResult.OK) loads only the rows selected in the dialog's grid. Any other
            ' result changes nothing.
            If i = 6 Then
                Row = DG.CurrentRow.Index
                If DatabaseType = True Then
                    ' SSP(1) is appended verbatim after the 'X' filter, so it must be empty or a
                    ' valid continuation of the WHERE clause.
                    Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_A] Where [Select] = 'X'" & SSP(1) & " Order By [Code]", GSQLConnection)
                    Adapt.Fill(DS, "Stock_A")
                Else
                    AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Select] = 'X'" & SSP(1) & " Order By [Code]", AccessConnection)
                    AAdapt.Fill(DS, "Stock_A")
                End If
                ' K counts from 1, so each record is read at K - 1. Three records fill the current
                ' row and then two newly inserted rows below it.
                For K As Integer = 1 To DS.Tables("Stock_A").Rows.Count
                    ' Columns 0 and 10 receive Users_Stock only when empty, so a stock already
                    ' chosen on the row is kept.
                    If DG.Item(0, Row).Value = "" Then DG.Item(0, Row).Value = Users_Stock
                    DG.Item(1, Row).Value = DS.Tables("Stock_A").Rows(K - 1).Item("Group").ToString
                    DG.Item(2, Row).Value = DS.Tables("Stock_A").Rows(K - 1).Item("Code").ToString
                    DG.Item(3, Row).Value = DS.Tables("Stock_A").Rows(K - 1).Item("NameA").ToString
                    ' The DefType text is converted to Boolean: "True" takes Type1/Serial1,
                    ' anything else takes Type2/Serial2.
                    If DS.Tables("Stock_A").Rows(K - 1).Item("DefType").ToString Then
                        DG.Item(9, Row).Value = DS.Tables("Stock_A").Rows(K - 1).Item("Type1").ToString
                        DG.Item(4, Row).Value = DS.Tables("Stock_A").Rows(K - 1).Item("Serial1").ToString
                    Else
                        DG.Item(9, Row).Value = DS.Tables("Stock_A").Rows(K - 1).Item("Type2").ToString
                        DG.Item(4, Row).Value = DS.Tables("Stock_A").Rows(K - 1).Item("Serial2").ToString
                    End If
                    DG.Item(6, Row).Value = DS.Tables("Stock_A").Rows(K - 1).Item("Mensure").ToString
                    DG.Item(7, Row).Value = DS.Tables("Stock_A").Rows(K - 1).Item("Color").ToString
                    If DG.Item(10, Row).Value = "" Then DG.Item(10, Row).Value = Users_Stock
                    ' Column 14 gets the unit price for the code and type. Column 15 is column 8
                    ' times column 14, rounded to Users_Digits: 3 × 2.456 with 2 digits gives
                    ' 7.37, and an empty column 8 reads as 0.
                    DG.Item(14, Row).Value = Get_UPrice(DG.Item(2, Row).Value, "", DG.Item(9, Row).Value, Users_PurPrice, Users_SolM, Users_Money)
                    DG.Item(15, Row).Value = Math.Round(Val(DG.Item(8, Row).Value) * Val(DG.Item(14, Row).Value), Users_Digits)
                    SumNumbers()
                    ' A new row is inserted only between records, so no blank row is left after
                    ' the last one.
                    If K < DS.Tables("Stock_A").Rows.Count Then
                        Row = Row + 1
                        DG.Rows.Insert(Row)
                        ' Moves CurrentCell to the new row, keeping the column, so later steps
                        ' follow the row being filled.
                        DG.CurrentCell = DG.Rows(Row).Cells(DG.CurrentCell.ColumnIndex)
                    End If
                    ' Lets the form repaint between rows during a long fill.
                    Application.DoEvents()
                Next
                ' Fill appends to an existing table, so clearing here keeps the next load from
                ' mixing with these rows.
                DS.Clear()
            ElseIf i = 1 Then
                ' i is reused as a counter of processed selections and compared with
                ' SelectedRows.Count to decide whether to insert a row.
                i = 0
                Row = DG.CurrentRow.Index
                For Each Row1 As DataGridViewRow In F_Show.DG.SelectedRows
                    If DatabaseType = True Then
                        ' Takes the Number from column 0 of each selected dialog row and
                        ' concatenates it into the query as-is.
                        Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_A] Where [Number] = " & F_Show.DG.Item(0, Row1.Index).Value, GSQLConnection)
                        Adapt.Fill(DS, "Stock_A")
                        i = i + 1
                    Else
                        AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Number] = " & F_Show.DG.Item(0, Row1.Index).Value, AccessConnection)
                        AAdapt.Fill(DS, "Stock_A")
                        i = i + 1
                    End If
                    ' Only Rows(0) is used because the query matches a single Number. An empty
                    ' result fills nothing, but i has already advanced.
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        If DG.Item(0, Row).Value = "" Then DG.Item(0, Row).Value = Users_Stock
                        DG.Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Group").ToString
                        DG.Item(2, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
                        DG.Item(3, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                        If DS.Tables("Stock_A").Rows(0).Item("DefType").ToString Then
                            DG.Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                            DG.Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
                        Else
                            DG.Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                            DG.Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
                        End If
                        DG.Item(6, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Mensure").ToString
                        DG.Item(7, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Color").ToString
                        If DG.Item(10, Row).Value = "" Then DG.Item(10, Row).Value = Users_Stock
                        DG.Item(14, Row).Value = Get_UPrice(DG.Item(2, Row).Value, "", DG.Item(9, Row).Value, Users_PurPrice, Users_SolM, Users_Money)
                        DG.Item(15, Row).Value = Math.Round(Val(DG.Item(8, Row).Value) * Val(DG.Item(14, Row).Value), Users_Digits)
                        SumNumbers()
                        If i < F_Show.DG.SelectedRows.Count Then
                            Row = Row + 1
                            DG.Rows.Insert(Row)
                            DG.CurrentCell = DG.Rows(Row).Cells(DG.CurrentCell.ColumnIndex)
                        End If
                        Application.DoEvents()
                    End If
                    ' Clearing after each selection keeps Rows(0) pointing at the current record.
                    DS.Clear()
                Next
            End If
            ' Runs for every dialog result once the permission check has passed.
            F_Show.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Column map: 0 and 10 load the stock list, 1 the groups, 5 the serials and 9 the types for
    ''' the code in column 2, and 6/7 texts from Stock_B. Columns 12/13 use the date picker; all
    ''' others use the text box. Each Read_* call fills ACombo1 before Activation_Item shows it.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        ' Enter and Escape open no editor. Code 0 (F2 from DG_KeyDown) opens it with the cell's
        ' current value; any other key opens an empty editor and replays that key into it.
        If Not Asc(KeyCode) = 13 And Not Asc(KeyCode) = 27 Then
            If Asc(KeyCode) = 0 Then
                If Col = 0 Then
                    Read_Stock(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value
                ElseIf Col = 1 Then
                    Read_SGroup(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value
                ElseIf Col = 5 Then
                    Read_Serial(ACombo1, DG.Item(2, Row).Value)
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value
                ElseIf Col = 6 Then
                    Read_Text(ACombo1, "Stock_B", "Mensure")
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value
                ElseIf Col = 7 Then
                    Read_Text(ACombo1, "Stock_B", "Color")
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value
                ElseIf Col = 9 Then
                    Read_Type(ACombo1, DG.Item(2, Row).Value)
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value
                ElseIf Col = 10 Then
                    Read_Stock(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value
                ElseIf Col = 12 Or Col = 13 Then
                    Activation_Item(3)
                    ' An empty date cell starts from the header date in SDate; otherwise the
                    ' cell's value is converted to a date.
                    If DG.Item(Col, Row).Value = "" Then
                        TDate.Value = SDate.Value
                    Else
                        TDate.Value = DG.Item(Col, Row).Value
                    End If
                Else
                    Activation_Item(2)
                    Text1.Text = DG.Item(Col, Row).Value
                End If
                ' Sends End so the caret sits after the pre-filled text and typing appends. The
                ' date picker is skipped.
                If Not Col = 12 And Not Col = 13 Then SendKeys.Send("{End}")
            Else
                If Col = 0 Then
                    Read_Stock(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = ""
                    ' The key is replayed only after the editor has focus, so the keystroke that
                    ' opened editing lands in the editor.
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 1 Then
                    Read_SGroup(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 5 Then
                    Read_Serial(ACombo1, DG.Item(2, Row).Value)
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 6 Then
                    Read_Text(ACombo1, "Stock_B", "Mensure")
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 7 Then
                    Read_Text(ACombo1, "Stock_B", "Color")
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 9 Then
                    Read_Type(ACombo1, DG.Item(2, Row).Value)
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 10 Then
                    Read_Stock(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 12 Or Col = 13 Then
                    ' For date columns the typed key is not replayed, so the picker opens just as
                    ' it does for F2.
                    Activation_Item(3)
                    If DG.Item(Col, Row).Value = "" Then
                        TDate.Value = SDate.Value
                    Else
                        TDate.Value = DG.Item(Col, Row).Value
                    End If
                Else
                    Activation_Item(2)
                    Text1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                    ' End follows the replayed key so further typing continues after it.
                    SendKeys.Send("{End}")
                End If
            End If
        End If
    End Sub

    '/*************************************************
    ' For Database Event Start

    Private Sub Fill_Card(ByVal MR As Boolean)
        ' Resets the header controls and flags first, so a missing record leaves a blank new
        ' header rather than the previous one's values.
        On Error Resume Next
        SDate.Value = Now.Date
        Send = False
        dano = False
        NumB = 0 : NumInv.Text = "" : SP.Checked = False : Note.Text = "" : Audit.Checked = False
        If DatabaseType = True Then
            ' NumRec selects the record; the Stock_F table is cleared again before Garsarex runs.
            Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_F] Where [Number] = " & NumRec, GSQLConnection)
            Adapt.Fill(DS, "Stock_F") : Adapt.Dispose()
        Else
            AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_F] Where [Number] = " & NumRec, AccessConnection)
            AAdapt.Fill(DS, "Stock_F") : AAdapt.Dispose()
        End If
        If DS.Tables("Stock_F").Rows.Count > 0 Then
            ' Every field is read as text and implicitly converted, including SP, Audit and Send
            ' from "True"/"False".
            NumB = DS.Tables("Stock_F").Rows(0).Item("NumB").ToString
            NumInv.Text = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString
            SDate.Value = DS.Tables("Stock_F").Rows(0).Item("Date").ToString
            Note.Text = DS.Tables("Stock_F").Rows(0).Item("Note").ToString
            SP.Checked = DS.Tables("Stock_F").Rows(0).Item("SP").ToString
            Audit.Checked = DS.Tables("Stock_F").Rows(0).Item("Audit").ToString
            Send = DS.Tables("Stock_F").Rows(0).Item("Send").ToString
            ' The title combines a fixed prefix with the saved user name and NumB.
            Me.Text = "مناقلة المواد / " & DS.Tables("Stock_F").Rows(0).Item("UserName").ToString & " - " & DS.Tables("Stock_F").Rows(0).Item("NumB").ToString
        Else
            ' No record exists, so Read_NumB_Stock_F supplies the next NumB. The title shows the
            ' current user and a new-record marker.
            Read_NumB_Stock_F("مناقلة", NumB)
            ' With Users_Check(4) on, a new transfer reuses NumB as its invoice number.
            If Users_Check(4) = True Then NumInv.Text = NumB
            Me.Text = "مناقلة المواد / " & Users_UserName & " - " & "جديد" & " - " & NumB
        End If
        ' dano is False while the header loads and becomes True only after Garsarex.
        DS.Clear() : Garsarex()
        dano = True
        '/*************************************************
        If MR = True Then
            ' MR forces Ref and SumNumbers. Otherwise they run only when Users_Check(24) is False.
            Ref()
            SumNumbers()
        Else
            If Users_Check(24) = False Then
                Ref()
                SumNumbers()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets Ok to True when no transfer in Stock_F uses this NumInv, or when the first match is
    ''' NumRec itself. Sets it to False when the first match belongs to another record.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next
        If DatabaseType = True Then
            GSQLCmd.CommandText = "Select [Number] from [Stock_F] Where [NoInv] = 'مناقلة' And [NumInv] = @NumInv"
            ' The shared command's parameters are cleared before and after use, so other callers
            ' never inherit @NumInv.
            GSQLCmd.Parameters.Clear()
            GSQLCmd.Parameters.AddWithValue("@NumInv", NumInv.Text)
            ' Read moves to the first match; with several matches, only that one's Number is
            ' compared.
            GDR = GSQLCmd.ExecuteReader : GDR.Read()
            If GDR.HasRows = False Then
                Ok = True
            Else
                If GDR.Item("Number") = NumRec Then
                    Ok = True
                ElseIf GDR.Item("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            ' Closes the reader so the shared command and connection can run the next query.
            GDR.Close()
            GSQLCmd.Parameters.Clear()
        Else
            ' OleDb binds ? by position, so the parameter's name is ignored and its order is what
            ' counts.
            AccessCmd.CommandText = "Select [Number] from [Stock_F] Where [NoInv] = 'مناقلة' And [NumInv] = ?"
            AccessCmd.Parameters.Clear()
            AccessCmd.Parameters.AddWithValue("?", NumInv.Text)
            AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
            If AccessDR.HasRows = False Then
                Ok = True
            Else
                If AccessDR.Item("Number") = NumRec Then
                    Ok = True
                ElseIf AccessDR.Item("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            ' Same cleanup as the SQL path: close the reader, then drop the parameter.
            AccessDR.Close()
            AccessCmd.Parameters.Clear()
        End If
    End Sub

End Class
