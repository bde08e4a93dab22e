' Loads and edits the form's two grids: DG1 holds stock lines read from Stock_M for record NumRec,
' and DG2 holds account entry lines read from ACC_E for record NumQ. Editing works through overlay
' controls: pEditGrid picks a combo or text box for the cell, Activation_Item places it over the
' cell and sets bDoNotEdit, and PSetCellValue later writes the editor's value back and clears the
' flag. For DG2, typed account codes, names and currencies go through Check_Wafa, which looks them
' up in ACC_A and ACC_Y and opens the FrmAL1 picker through Activation_FrmAL1 when a code or name
' has no match. Queries fill the shared DS, which is cleared afterwards so the next fill starts
' from empty tables. DatabaseType chooses between SQL Server and OLE DB adapters.
#Region "Imports"
Imports VB = Microsoft.VisualBasic
Imports System.Data
Imports System.Data.DataTable
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports CrystalDecisions.Windows.Forms
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
#End Region

Partial Public Class FrmSN6
    Inherits System.Windows.Forms.Form

#Region "Defintion"
    ''' <summary>
    ''' Record number whose ACC_E lines Ref(2) loads into DG2; DG1 uses NumRec instead.
    ''' </summary>
    Dim NumQ As Integer
    ''' <summary>
    ''' Row of the cell being edited, recorded by Activation_Item when an overlay editor opens;
    ''' LastCol is set alongside it.
    ''' </summary>
    Dim LastRow As Integer
    ''' <summary>
    ''' Holds the FrmAL1 dialog result in Activation_FrmAL1, where 6 (Yes) or 1 (OK) means an
    ''' account was picked.
    ''' </summary>
    Dim i As Integer
#End Region

#Region "Ref"
    ''' <summary>
    ''' Rebuilds one grid from the database. Index 1 reloads DG1 from the Stock_M rows of NumRec,
    ''' and Index 2 reloads DG2 from the ACC_E rows of NumQ, both ordered by Num; any other Index
    ''' does nothing. Existing rows are removed, the query result is copied cell by cell, and 50
    ''' empty rows are appended for new input.
    ''' </summary>
    Private Sub Ref(ByVal Index As Integer)
        ' With On Error Resume Next, a failing step is passed over and the rest of the method
        ' still runs, except a failed fill, which is reported and ends the reload.
        On Error Resume Next
        Dim P2 As DataGridView
        Dim X, J, I2 As Integer
        Dim R As Integer = -1
        If Index = 1 Then
            P2 = DG1
            With P2
                ' Column captions 0 to 4 come from the first five Caption2_List items; only DG1
                ' gets its headers set here.
                For X = 0 To 4
                    .Columns(X).HeaderText = Caption2_List.Items(X)
                Next
                ' The loop counts down from the current row count but always removes row 0, so it
                ' deletes as many rows as the grid held when it began.
                For J = P2.RowCount - 1 To 0 Step -1
                    .Rows.RemoveAt(0)
                Next
                ' Err is reset so that the check after Fill sees only a failure of the fill
                ' itself, not one left over from the header or removal steps.
                Err.Clear()
                If DatabaseType Then
                    ' NumRec is concatenated into the SQL text, so it must be numeric for the
                    ' query to parse.
                    Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_M] Where [Number] = " & NumRec & " Order By [Num]", GSQLConnection)
                    Adapt.Fill(DS, "Stock_M")
                    If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical, STitle) : Exit Sub
                    ' DG_Size runs only after a successful fill and before any data is copied in.
                    DG_Size(1)
                Else
                    AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_M] Where [Number] = " & NumRec & " Order By [Num]", AccessConnection)
                    AAdapt.Fill(DS, "Stock_M")
                    If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical, STitle) : Exit Sub
                    DG_Size(1)
                End If
                ' I2 only counts iterations. R starts at -1 and is advanced first, so it is the
                ' zero-based index of both the data row and the grid row; with three result rows,
                ' R takes 0, 1 and 2, and the grid grows by one row per pass.
                For I2 = 1 To DS.Tables("Stock_M").Rows.Count
                    .RowCount = .RowCount + 1
                    R = R + 1
                    ' Columns map as 0 Total, 1 Name, 2 Qty, 3 UPrice, 4 Note; ToString turns
                    ' database nulls into empty text.
                    P2(0, R).Value = DS.Tables("Stock_M").Rows(R)("Total").ToString
                    P2(1, R).Value = DS.Tables("Stock_M").Rows(R)("Name").ToString
                    P2(2, R).Value = DS.Tables("Stock_M").Rows(R)("Qty").ToString
                    P2(3, R).Value = DS.Tables("Stock_M").Rows(R)("UPrice").ToString
                    P2(4, R).Value = DS.Tables("Stock_M").Rows(R)("Note").ToString
                    Application.DoEvents()
                Next
                ' Fifty spare rows follow the loaded lines so the user can type new lines
                ' directly.
                .RowCount = .RowCount + 50
                ' The table is emptied so the next Fill into Stock_M does not append to these
                ' rows.
                DS.Tables("Stock_M").Clear()
            End With
        ElseIf Index = 2 Then
            P2 = DG2
            With P2
                ' Unlike DG1, DG2 keeps its existing headers.
                For J = P2.RowCount - 1 To 0 Step -1
                    .Rows.RemoveAt(0)
                Next
                Err.Clear()
                If DatabaseType Then
                    Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & NumQ & " Order By [Num]", GSQLConnection)
                    Adapt.Fill(DS, "ACC_E")
                    If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical, STitle) : Exit Sub
                    DG_Size(2)
                Else
                    AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & NumQ & " Order By [Num]", AccessConnection)
                    AAdapt.Fill(DS, "ACC_E")
                    If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical, STitle) : Exit Sub
                    DG_Size(2)
                End If
                For I2 = 1 To DS.Tables("ACC_E").Rows.Count
                    .RowCount = .RowCount + 1
                    R = R + 1
                    ' Columns map as 0 Maden, 1 Daen, 2 Code, 3 Name, 4 Note, 5 SNumDoc, 6 Money,
                    ' 7 SolM, 8 RMoney, 9 NumDoc, 10 NumInv.
                    P2(0, R).Value = DS.Tables("ACC_E").Rows(R)("Maden").ToString
                    P2(1, R).Value = DS.Tables("ACC_E").Rows(R)("Daen").ToString
                    P2(2, R).Value = DS.Tables("ACC_E").Rows(R)("Code").ToString
                    P2(3, R).Value = DS.Tables("ACC_E").Rows(R)("Name").ToString
                    P2(4, R).Value = DS.Tables("ACC_E").Rows(R)("Note").ToString
                    P2(5, R).Value = DS.Tables("ACC_E").Rows(R)("SNumDoc").ToString
                    ' When the line's currency equals the form's currency in SMoney, the currency
                    ' and rate cells stay blank; column 8 (RMoney) is copied in both cases.
                    If DS.Tables("ACC_E").Rows(R)("Money").ToString <> SMoney.Text Then
                        P2(6, R).Value = DS.Tables("ACC_E").Rows(R)("Money").ToString
                        P2(7, R).Value = DS.Tables("ACC_E").Rows(R)("SolM").ToString
                    Else
                        P2(6, R).Value = ""
                        P2(7, R).Value = ""
                    End If
                    P2(8, R).Value = DS.Tables("ACC_E").Rows(R)("RMoney").ToString
                    P2(9, R).Value = DS.Tables("ACC_E").Rows(R)("NumDoc").ToString
                    P2(10, R).Value = DS.Tables("ACC_E").Rows(R)("NumInv").ToString
                    Application.DoEvents()
                Next
                .RowCount = .RowCount + 50
                ' The table is emptied so the next Fill into ACC_E starts without these rows.
                DS.Tables("ACC_E").Clear()
            End With
        End If
    End Sub
#End Region
#Region "Check_Wafa"
    ''' <summary>
    ''' Validates a value entered into DG2 and fills the dependent cells. Column 2 is looked up as
    ''' an account code, column 3 as an account name and column 6 as a currency; any other column,
    ''' or an empty value in those, is stored as typed. Only Index 2 is handled, and PSetCellValue
    ''' passes the overlay editor's text here.
    ''' </summary>
    Private Sub Check_Wafa(ByVal Index As Integer, ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        Dim P2 As DataGridView
        If Index = 2 Then
            P2 = DG2
            If Col = 2 And TextValue <> "" Then
                If DatabaseType Then
                    ' The lookup is parameterised; the OLE DB branch uses a positional ?
                    ' placeholder, so the parameter name is not what binds it there.
                    Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_A] Where [Code] = @Code", GSQLConnection)
                    Adapt.SelectCommand.Parameters.AddWithValue("@Code", TextValue)
                    Adapt.Fill(DS, "ACC_A")
                Else
                    AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Code] = ?", AccessConnection)
                    AAdapt.SelectCommand.Parameters.AddWithValue("@Code", TextValue)
                    AAdapt.Fill(DS, "ACC_A")
                End If
                ' Only the first matching account row is used.
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    ' An account flagged NoName is rejected with a warning, and the row's cells
                    ' are left unchanged.
                    If CBool(DS.Tables("ACC_A").Rows(0)("NoName").ToString) Then
                        MsgBox("الحساب الذي أدخلته مرفوض ، لأنه حساب رئيسي", MsgBoxStyle.Exclamation, STitle)
                    Else
                        ' Code and name are both rewritten from the database, so entering a code
                        ' also fills the name cell, and entering a name also fills the code cell.
                        P2(2, Row).Value = DS.Tables("ACC_A").Rows(0)("Code").ToString
                        P2(3, Row).Value = DS.Tables("ACC_A").Rows(0)("Name").ToString
                        ' Currency columns 6 to 8 are filled only when the account's currency
                        ' differs from the form's currency. For a same-currency account the
                        ' currency and rate are emptied, as a loaded line in that currency shows.
                        If DS.Tables("ACC_A").Rows(0)("Money").ToString <> SMoney.Text Then
                            If DatabaseType Then
                                Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = @Money", GSQLConnection)
                                Adapt.SelectCommand.Parameters.AddWithValue("@Money", DS.Tables("ACC_A").Rows(0)("Money").ToString)
                                Adapt.Fill(DS, "ACC_Y")
                            Else
                                AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = ?", AccessConnection)
                                AAdapt.SelectCommand.Parameters.AddWithValue("@Money", DS.Tables("ACC_A").Rows(0)("Money").ToString)
                                AAdapt.Fill(DS, "ACC_Y")
                            End If
                            ' If the currency is not found in ACC_Y, columns 6 to 8 keep their
                            ' previous values.
                            If DS.Tables("ACC_Y").Rows.Count > 0 Then
                                P2(6, Row).Value = DS.Tables("ACC_Y").Rows(0)("Money").ToString
                                P2(7, Row).Value = DS.Tables("ACC_Y").Rows(0)("SolM").ToString
                                P2(8, Row).Value = DS.Tables("ACC_Y").Rows(0)("RMoney").ToString
                            End If
                        Else
                            P2(6, Row).Value = "" : P2(7, Row).Value = ""
                        End If
                        ' Totals are recomputed only after an account is accepted.
                        SumNumbers(2, False)
                    End If
                Else
                    ' DS is cleared before the picker opens because Activation_FrmAL1 fills ACC_A
                    ' again and reads its first row.
                    DS.Clear()
                    ' With no match, the picker opens with the typed code in tCode and an empty
                    ' name.
                    Activation_FrmAL1(TextValue, "", Row)
                End If
                ' Clearing the whole DataSet drops the ACC_A and ACC_Y rows so later lookups read
                ' fresh first rows.
                DS.Clear()
            ElseIf Col = 3 And TextValue <> "" Then
                If DatabaseType Then
                    Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_A] Where [Name] = @Name", GSQLConnection)
                    Adapt.SelectCommand.Parameters.AddWithValue("@Name", TextValue)
                    Adapt.Fill(DS, "ACC_A")
                Else
                    AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Name] = ?", AccessConnection)
                    AAdapt.SelectCommand.Parameters.AddWithValue("@Name", TextValue)
                    AAdapt.Fill(DS, "ACC_A")
                End If
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    If CBool(DS.Tables("ACC_A").Rows(0)("NoName").ToString) Then
                        MsgBox("الحساب الذي أدخلته مرفوض ، لأنه حساب رئيسي", MsgBoxStyle.Exclamation, STitle)
                    Else
                        P2(2, Row).Value = DS.Tables("ACC_A").Rows(0)("Code").ToString
                        P2(3, Row).Value = DS.Tables("ACC_A").Rows(0)("Name").ToString
                        If DS.Tables("ACC_A").Rows(0)("Money").ToString <> SMoney.Text Then
                            If DatabaseType Then
                                Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = @Money", GSQLConnection)
                                Adapt.SelectCommand.Parameters.AddWithValue("@Money", DS.Tables("ACC_A").Rows(0)("Money").ToString)
                                Adapt.Fill(DS, "ACC_Y")
                            Else
                                AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = ?", AccessConnection)
                                AAdapt.SelectCommand.Parameters.AddWithValue("@Money", DS.Tables("ACC_A").Rows(0)("Money").ToString)
                                AAdapt.Fill(DS, "ACC_Y")
                            End If
                            If DS.Tables("ACC_Y").Rows.Count > 0 Then
                                P2(6, Row).Value = DS.Tables("ACC_Y").Rows(0)("Money").ToString
                                P2(7, Row).Value = DS.Tables("ACC_Y").Rows(0)("SolM").ToString
                                P2(8, Row).Value = DS.Tables("ACC_Y").Rows(0)("RMoney").ToString
                            End If
                        Else
                            P2(6, Row).Value = "" : P2(7, Row).Value = ""
                        End If
                        SumNumbers(2, False)
                    End If
                Else
                    DS.Clear()
                    ' Here the typed name is passed and the code is left empty.
                    Activation_FrmAL1("", TextValue, Row)
                End If
                DS.Clear()
            ElseIf Col = 6 And TextValue <> "" Then
                If DatabaseType Then
                    Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = @Money", GSQLConnection)
                    Adapt.SelectCommand.Parameters.AddWithValue("@Money", TextValue)
                    Adapt.Fill(DS, "ACC_Y")
                Else
                    AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = ?", AccessConnection)
                    AAdapt.SelectCommand.Parameters.AddWithValue("@Money", TextValue)
                    AAdapt.Fill(DS, "ACC_Y")
                End If
                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                    P2(6, Row).Value = DS.Tables("ACC_Y").Rows(0)("Money").ToString
                    P2(7, Row).Value = DS.Tables("ACC_Y").Rows(0)("SolM").ToString
                    P2(8, Row).Value = DS.Tables("ACC_Y").Rows(0)("RMoney").ToString
                    SumNumbers(2, False)
                End If
                DS.Clear()
            Else
                ' Columns without a lookup, such as the note column 4 and column 5, take the text
                ' unchanged.
                P2(Col, Row).Value = TextValue
            End If
        End If
    End Sub
#End Region
#Region "PSetCellValue"
    ''' <summary>
    ''' Commits the visible overlay editor's text into cell (Col, Row) of DG1 or DG2, hides the
    ''' editor and clears bDoNotEdit. It pairs with Activation_Item, which showed the editor; when
    ''' no editor is visible, only the flag is cleared.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Index As Integer, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        Dim P2 As DataGridView
        If Index = 1 Then
            P2 = DG1
            If Text1.Visible = True Then
                ' DG1 columns 0, 2 and 3 (Total, Qty, UPrice) are stored as numbers through Val,
                ' so "12abc" becomes 12 and plain text becomes 0. Sum_Qty then recomputes from the
                ' changed cell.
                If Col = 0 Or Col = 2 Or Col = 3 Then
                    P2(Col, Row).Value = Val(Text1.Text)
                    Sum_Qty(Col, Row)
                Else
                    P2(Col, Row).Value = Text1.Text
                End If
                Text1.Visible = False
            ElseIf ACombo1.Visible = True Then
                P2(Col, Row).Value = ACombo1.Text
                ACombo1.Visible = False
            End If
            bDoNotEdit = False
        ElseIf Index = 2 Then
            P2 = DG2
            If Text2.Visible = True Then
                ' Columns 0 and 1 are numeric; both are zeroed first so the line ends up with a
                ' value in only the edited one.
                If Col < 2 Then
                    P2(0, Row).Value = 0
                    P2(1, Row).Value = 0
                    ' Typing = asks for a computed value. Totals are recomputed first, so Betwen
                    ' reflects this line with both columns at zero, and that figure then becomes
                    ' the entry.
                    If Text2.Text = "=" Then
                        SumNumbers(2, False)
                        ' When the line has no foreign currency (blank currency, no account code,
                        ' or the form's own currency), Betwen is used as it is, rounded to
                        ' Users_Digits places.
                        If CBool(P2(6, Row).Value = "" Or P2(2, Row).Value = "" Or P2(6, Row).Value = SMoney.Text) Then
                            Text2.Text = System.Math.Round(Val(Betwen.Text), Users_Digits)
                        Else
                            ' Otherwise the value is scaled by SolM over the line's rate in column
                            ' 7; for example, Betwen 100, SolM 1 and a line rate of 0.5 give 200.
                            Text2.Text = System.Math.Round(Val(Betwen.Text) * Val(SolM.Text) / Val(P2(7, Row).Value), Users_Digits)
                        End If
                    End If
                    ' Val turns any non-numeric entry into 0, and the totals are recomputed with
                    ' the new value.
                    P2(Col, Row).Value = Val(Text2.Text)
                    SumNumbers(2, False)
                ElseIf Col = 7 Then
                    ' A rate is stored only on a line that has a currency and only when the entry
                    ' is non-zero; otherwise the old rate stays.
                    If P2(6, Row).Value <> "" And Val(Text2.Text) <> 0 Then
                        P2(Col, Row).Value = Val(Text2.Text)
                        SumNumbers(2, False)
                    End If
                Else
                    ' Code, name, currency and the remaining text columns go through Check_Wafa
                    ' for a lookup or for plain storage.
                    Check_Wafa(2, Text2.Text, Col, Row)
                End If
                ' The text box is hidden after any of the branches above has run.
                Text2.Visible = False
            ElseIf ACombo2.Visible = True Then
                Check_Wafa(2, ACombo2.Text, Col, Row)
                ACombo2.Visible = False
            End If
            ' Clearing bDoNotEdit ends the edit state that Activation_Item set.
            bDoNotEdit = False
        End If
    End Sub
#End Region
#Region "Activation_Item"
    ''' <summary>
    ''' Shows an overlay editor over the current cell of DG1 (Index 1) or DG2 (Index 2); A = 1 uses
    ''' the combo box and A = 2 the text box. The editor copies the cell's size, position and
    ''' colours and takes focus, and PSetCellValue later writes its text back.
    ''' </summary>
    Private Sub Activation_Item(ByVal Index As Integer, ByVal A As Byte)
        On Error Resume Next
        ' bDoNotEdit stays True until PSetCellValue clears it.
        bDoNotEdit = True
        If Index = 1 Then
            LastRow = DG1.CurrentCell.RowIndex
            LastCol = DG1.CurrentCell.ColumnIndex
            If A = 1 Then
                With DG1.CurrentCell
                    ' The display rectangle is relative to the grid, so the grid's Left and Top
                    ' are added to place the editor in the grid's parent coordinates.
                    Dim Rectangle1 As Rectangle = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    ' The DG1 combo accepts 75 characters in column 1 and 80 in the other columns.
                    If LastCol = 1 Then : ACombo1.MaxLength = 75
                    Else : ACombo1.MaxLength = 80
                    End If
                    ACombo1.Size = DG1.CurrentCell.Size
                    ACombo1.Left = Rectangle1.Left + DG1.Left
                    ACombo1.Top = Rectangle1.Top + DG1.Top
                    ACombo1.BackColor = DG1.CurrentCell.Style.BackColor
                    ACombo1.ForeColor = DG1.CurrentCell.Style.ForeColor
                    ACombo1.Visible = True
                    ACombo1.Focus()
                End With
            ElseIf A = 2 Then
                With DG1.CurrentCell
                    Dim Rectangle1 As Rectangle = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    Text1.Size = DG1.CurrentCell.Size
                    Text1.Left = Rectangle1.Left + DG1.Left
                    Text1.Top = Rectangle1.Top + DG1.Top
                    Text1.BackColor = DG1.CurrentCell.Style.BackColor
                    Text1.ForeColor = DG1.CurrentCell.Style.ForeColor
                    Text1.Visible = True
                    Text1.Focus()
                End With
            End If
        ElseIf Index = 2 Then
            LastRow = DG2.CurrentCell.RowIndex
            LastCol = DG2.CurrentCell.ColumnIndex
            If A = 1 Then
                With DG2.CurrentCell
                    Dim Rectangle1 As Rectangle = DG2.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    ' Only columns 4 and 6 set the combo's MaxLength; for any other column it
                    ' keeps the last value set.
                    If LastCol = 4 Then : ACombo2.MaxLength = 255
                    ElseIf LastCol = 6 Then : ACombo2.MaxLength = 25
                    End If
                    ACombo2.Size = DG2.CurrentCell.Size
                    ACombo2.Left = Rectangle1.Left + DG2.Left
                    ACombo2.Top = Rectangle1.Top + DG2.Top
                    ACombo2.BackColor = DG2.CurrentCell.Style.BackColor
                    ACombo2.ForeColor = DG2.CurrentCell.Style.ForeColor
                    ACombo2.Visible = True
                    ACombo2.Focus()
                End With
            ElseIf A = 2 Then
                With DG2.CurrentCell
                    Dim Rectangle1 As Rectangle = DG2.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    ' Text lengths for DG2 are 9 for the code column, 50 for the name column and
                    ' 15 for column 5; all other columns, including the numeric ones, get 12.
                    If LastCol = 2 Then : Text2.MaxLength = 9
                    ElseIf LastCol = 3 Then : Text2.MaxLength = 50
                    ElseIf LastCol = 5 Then : Text2.MaxLength = 15
                    Else : Text2.MaxLength = 12
                    End If
                    Text2.Size = DG2.CurrentCell.Size
                    Text2.Left = Rectangle1.Left + DG2.Left
                    Text2.Top = Rectangle1.Top + DG2.Top
                    Text2.BackColor = DG2.CurrentCell.Style.BackColor
                    Text2.ForeColor = DG2.CurrentCell.Style.ForeColor
                    Text2.Visible = True
                    Text2.Focus()
                End With
            End If
        End If
    End Sub
#End Region
#Region "Activation_FrmAL1"
    ''' <summary>
    ''' Opens the FrmAL1 account picker, prefilled through the shared tCode and tName. When an
    ''' account is accepted, its code, name and currency are written into DG2's current row and the
    ''' totals are recomputed. Nothing happens when Users_CheckL(1) is false.
    ''' </summary>
    Private Sub Activation_FrmAL1(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_CheckL(1) Then
            Dim FrmAL1 As New FrmAL1
            tCode = ttCode
            tName = ttName
            ' The dialog is modal, and its result is kept in the field i.
            i = FrmAL1.ShowDialog((Me))
            If i = 6 Or i = 1 Then
                ' The Row argument is replaced by DG2's current row, so the account lands on
                ' whichever row is current after the dialog closes.
                Row = DG2.CurrentRow.Index
                If DatabaseType Then
                    ' The account is read back by its Number, taken from column 0 of the picker
                    ' grid's current row and concatenated into the SQL.
                    Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_A] Where [Number] = " & FrmAL1.DG(0, FrmAL1.DG.CurrentRow.Index).Value, GSQLConnection)
                    Adapt.Fill(DS, "ACC_A")
                Else
                    AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Number] = " & FrmAL1.DG(0, FrmAL1.DG.CurrentRow.Index).Value, AccessConnection)
                    AAdapt.Fill(DS, "ACC_A")
                End If
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    ' A NoName account picked here is ignored without a message, unlike in
                    ' Check_Wafa.
                    If Not CBool(DS.Tables("ACC_A").Rows(0)("NoName").ToString) Then
                        DG2(2, Row).Value = DS.Tables("ACC_A").Rows(0)("Code").ToString
                        DG2(3, Row).Value = DS.Tables("ACC_A").Rows(0)("Name").ToString
                        If DS.Tables("ACC_A").Rows(0)("Money").ToString <> SMoney.Text Then
                            If DatabaseType Then
                                Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = @Money", GSQLConnection)
                                Adapt.SelectCommand.Parameters.AddWithValue("@Money", DS.Tables("ACC_A").Rows(0)("Money").ToString)
                                Adapt.Fill(DS, "ACC_Y")
                            Else
                                AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = ?", AccessConnection)
                                AAdapt.SelectCommand.Parameters.AddWithValue("@Money", DS.Tables("ACC_A").Rows(0)("Money").ToString)
                                AAdapt.Fill(DS, "ACC_Y")
                            End If
                            If DS.Tables("ACC_Y").Rows.Count > 0 Then
                                DG2(6, Row).Value = DS.Tables("ACC_Y").Rows(0)("Money").ToString
                                DG2(7, Row).Value = DS.Tables("ACC_Y").Rows(0)("SolM").ToString
                                DG2(8, Row).Value = DS.Tables("ACC_Y").Rows(0)("RMoney").ToString
                            End If
                            DS.Tables("ACC_Y").Clear()
                        Else
                            DG2(6, Row).Value = "" : DG2(7, Row).Value = ""
                        End If
                    End If
                End If
                ' DS is cleared and the totals are recomputed even when no account was written.
                DS.Clear()
                SumNumbers(2, False)
            End If
            ' The picker is disposed after both accepted and cancelled results.
            FrmAL1.Dispose()
        End If
    End Sub
#End Region
#Region "pEditGrid"
    ''' <summary>
    ''' Starts editing a grid cell in response to a key. Enter (13) and Escape (27) are ignored, and
    ''' any other key opens the editor chosen for the column through Activation_Item. Combo columns
    ''' first get their item list, then the editor is shown, and then its text is set, so the list
    ''' is ready before the editor appears.
    ''' </summary>
    Private Sub pEditGrid(ByVal Index As Integer, ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Index = 1 Then
            If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
                ' When the key is Chr(0) (F2 from the KeyDown handlers), the editor opens with the
                ' cell's current value. Any other key opens it empty, and the key is replayed with
                ' SendKeys so the first keystroke lands in the editor.
                If Asc(KeyCode) = 0 Then
                    ' DG1 columns 1 and 4 use the combo, filled with the Stock_M Name or Note
                    ' values by Read_Text; the other columns use the text box.
                    If Col = 1 Then
                        Read_Text(ACombo1, "Stock_M", "Name")
                        Activation_Item(1, 1)
                        ACombo1.Text = DG1(Col, Row).Value
                    ElseIf Col = 4 Then
                        Read_Text(ACombo1, "Stock_M", "Note")
                        Activation_Item(1, 1)
                        ACombo1.Text = DG1(Col, Row).Value
                    Else
                        Activation_Item(1, 2)
                        Text1.Text = DG1(Col, Row).Value
                    End If
                    ' {End} moves the caret after the loaded value.
                    If Col <> 16 And Col <> 17 Then SendKeys.Send("{End}")
                Else
                    If Col = 1 Then
                        Read_Text(ACombo1, "Stock_M", "Name")
                        Activation_Item(1, 1)
                        ACombo1.Text = ""
                        ' The pressed key is sent again through Key_Text to the now focused combo,
                        ' so the first keystroke appears in the editor.
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 4 Then
                        Read_Text(ACombo1, "Stock_M", "Note")
                        Activation_Item(1, 1)
                        ACombo1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    Else
                        Activation_Item(1, 2)
                        Text1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                        ' Sending {End} after the key keeps the caret behind the first typed
                        ' character.
                        SendKeys.Send("{End}")
                    End If
                End If
            End If
        ElseIf Index = 2 Then
            If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
                If Asc(KeyCode) = 0 Then
                    ' DG2 column 4 lists notes from ACC_X and column 6 lists currencies through
                    ' Read_SMoney. The other columns, including code and name, use the text box
                    ' and are checked when committed.
                    If Col = 4 Then
                        Read_Text(ACombo2, "ACC_X", "Note")
                        Activation_Item(2, 1)
                        ACombo2.Text = DG2(Col, Row).Value
                    ElseIf Col = 6 Then
                        Read_SMoney(ACombo2)
                        Activation_Item(2, 1)
                        ACombo2.Text = DG2(Col, Row).Value
                    Else
                        Activation_Item(2, 2)
                        Text2.Text = DG2(Col, Row).Value
                    End If
                    ' In DG2, {End} is sent for every column, with no exceptions.
                    SendKeys.Send("{End}")
                Else
                    If Col = 4 Then
                        Read_Text(ACombo2, "ACC_X", "Note")
                        Activation_Item(2, 1)
                        ACombo2.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 6 Then
                        Read_SMoney(ACombo2)
                        Activation_Item(2, 1)
                        ACombo2.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    Else
                        Activation_Item(2, 2)
                        Text2.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                        SendKeys.Send("{End}")
                    End If
                End If
            End If
        End If
    End Sub
#End Region

End Class
