' Handles events on the header fields and the in-grid editors of an entry form whose lines sit in
' the grid DG1. Typing a name or code into the account or customer boxes queries ACC_A or ACC_B,
' through SQL Server when DatabaseType is True and through OLE DB otherwise, and copies the first
' matching row back, so each name box and its code box fill each other in and NumCode or NCustomer
' is set. Changes to the document type, payment type, currency, discount and charge boxes
' recompute amounts, mostly by calling SumNumbers for indexes 1 and 2. Key handlers turn Enter
' into Tab, open lookup dialogs on F4, and move the grid cursor after an overlay editor writes its
' value back through PSetCellValue.
Imports System.Math

Partial Public Class FrmSN1
    Inherits System.Windows.Forms.Form

    Private Sub SName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SName.TextChanged
        ' Any error, such as a failed query or a missing column, moves on to the next statement
        ' instead of leaving the handler, so a failed lookup leaves the fields as they were.
        On Error Resume Next
        ' The name lookup runs only while SCode is empty, so after a match has filled SCode, later
        ' edits to the name query nothing until SCode is cleared.
        If SName.Text <> "" And SCode.Text = "" Then
            Dim DS As New DataSet, AAdapt As New OleDb.OleDbDataAdapter
            Dim Adapt As New SqlClient.SqlDataAdapter
            If DatabaseType = True Then
                Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_A] Where [Name] = @Name", GSQLConnection)
                Adapt.SelectCommand.Parameters.AddWithValue("@Name", SName.Text)
                Adapt.Fill(DS, "ACC_A")
                Adapt.Dispose()
            Else
                ' OLE DB binds ? placeholders by position, so the name passed to AddWithValue is
                ' ignored and only the order of the added values matters.
                AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Name] = ?", AccessConnection)
                AAdapt.SelectCommand.Parameters.AddWithValue("@Name", SName.Text)
                AAdapt.Fill(DS, "ACC_A")
                AAdapt.Dispose()
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                ' When several accounts share a name, only the first returned row is used.
                NumCode = DS.Tables("ACC_A").Rows(0)("Number").ToString
                SCode.Text = DS.Tables("ACC_A").Rows(0)("Code").ToString
            Else
                ' NumCode 0 marks "no account found"; SName_KeyDown relies on it to open the
                ' lookup dialog on Enter instead of tabbing on.
                NumCode = 0
            End If
            DS.Clear()
        End If
    End Sub

    Private Sub CCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CCode.TextChanged
        On Error Resume Next
        ' Unlike the two name handlers, this lookup runs on every change, and a blank or unmatched
        ' code clears Customer and resets NCustomer to 0.
        If CCode.Text <> "" Then
            Dim DS As New DataSet, AAdapt As New OleDb.OleDbDataAdapter
            Dim Adapt As New SqlClient.SqlDataAdapter
            If DatabaseType = True Then
                Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_B] Where [Code] = @Code", GSQLConnection)
                Adapt.SelectCommand.Parameters.AddWithValue("@Code", CCode.Text)
                Adapt.Fill(DS, "ACC_B")
                Adapt.Dispose()
            Else
                AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_B] Where [Code] = ?", AccessConnection)
                AAdapt.SelectCommand.Parameters.AddWithValue("@Code", CCode.Text)
                AAdapt.Fill(DS, "ACC_B")
                AAdapt.Dispose()
            End If
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                NCustomer = DS.Tables("ACC_B").Rows(0)("Number").ToString
                ' Writing Customer raises Customer_TextChanged, which does not query back because
                ' CCode is no longer empty, so the two boxes do not feed each other in a loop.
                Customer.Text = DS.Tables("ACC_B").Rows(0)("Name").ToString
            Else
                Customer.Text = ""
                NCustomer = 0
            End If
            DS.Clear()
        Else
            Customer.Text = ""
            NCustomer = 0
        End If
    End Sub

    Private Sub Customer_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Customer.TextChanged
        On Error Resume Next
        ' A match writes CCode, which raises CCode_TextChanged; that re-reads the row by code and
        ' sets Customer and NCustomer again from it.
        If Customer.Text <> "" And CCode.Text = "" Then
            Dim DS As New DataSet, AAdapt As New OleDb.OleDbDataAdapter
            Dim Adapt As New SqlClient.SqlDataAdapter
            If DatabaseType = True Then
                Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_B] Where [Name] = @Name", GSQLConnection)
                Adapt.SelectCommand.Parameters.AddWithValue("@Name", Customer.Text)
                Adapt.Fill(DS, "ACC_B")
                Adapt.Dispose()
            Else
                AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_B] Where [Name] = ?", AccessConnection)
                AAdapt.SelectCommand.Parameters.AddWithValue("@Name", Customer.Text)
                AAdapt.Fill(DS, "ACC_B")
                AAdapt.Dispose()
            End If
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                NCustomer = DS.Tables("ACC_B").Rows(0)("Number").ToString
                CCode.Text = DS.Tables("ACC_B").Rows(0)("Code").ToString
            Else
                NCustomer = 0
            End If
            DS.Clear()
        End If
    End Sub

    Private Sub NoInv_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoInv.SelectedIndexChanged
        ' Each listed group of document-type texts maps to a pair: the first group gives CodeInv 0
        ' and InvCode 5, the second 1 and 6, the third 2 and 7; any other text leaves both values
        ' unchanged.
        Select Case NoInv.Text
            Case "مبيعات", "مر.مبيعات", "مبيعات نقدية", "مر.مبيعات نقدية"
                CodeInv = 0
                InvCode = 5
            Case "مشتريات", "مر.مشتريات"
                CodeInv = 1
                InvCode = 6
            Case "إخراج", "إدخال", "إخراج أمانات", "إدخال أمانات"
                CodeInv = 2
                InvCode = 7
        End Select
        ' These calls come after the mapping so the recalculation sees the new CodeInv and
        ' InvCode.
        Garsarex()
        DG_Size(1)
        SumNumbers(1, True)
        SumNumbers(2, False)
    End Sub

    Private Sub TPay_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TPay.SelectedIndexChanged
        Garsarex()
        SumNumbers(1, True)
        SumNumbers(2, False)
        ' When the payment text matches the listed value, SolD takes the current SolNet.
        If TPay.Text = "نقدي" Then SolD.Text = SolNet.Text
        ' Running after the line above, this forces SolD to 0 for the two listed document types
        ' whatever the payment type, so the 0 wins. Writing SolD raises SolD_TextChanged, which
        ' reruns the sums when dano is True.
        If NoInv.Text = "مبيعات نقدية" Or NoInv.Text = "مر.مبيعات نقدية" Then SolD.Text = 0
    End Sub

    Private Sub Money_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        ' MSolM keeps the value SolM had before the currency changed; it must be read before SolM
        ' is overwritten below.
        MSolM = Val(SolM.Text)
        ' LRMoney and LSolM are kept at the same index as SMoney, so the three lists are read as
        ' parallel; SolM and RMoney then take the text of the matching entries.
        LRMoney.SelectedIndex = SMoney.SelectedIndex
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
        RMoney.Text = LRMoney.Text
    End Sub

    Private Sub Discount_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Discount.TextChanged
        ' While dano is False, edits to Discount, SolH, SolOther and SolD change no other field.
        If Not dano Then Exit Sub
        ' Discount is read as a percentage of Total and rounded to Users_Digits places; Val gives
        ' 0 for blank text. For example, Total 250 and Discount 10 give SolH 25, and writing SolH
        ' raises SolH_TextChanged, which updates SolNet.
        SolH.Text = Round(Val(Total.Text) * Val(Discount.Text) / 100, Users_Digits)
    End Sub

    Private Sub SolH_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SolH.TextChanged, _
        SolOther.TextChanged
        If Not dano Then Exit Sub
        ' SolNet is Total plus MVAT minus SolH plus SolOther. For example, Total 250, MVAT 37.5,
        ' SolH 25 and SolOther 5 give 267.5, rounded to Users_Digits places.
        SolNet.Text = Round(Val(Total.Text) + MVAT - Val(SolH.Text) + Val(SolOther.Text), Users_Digits)
        SumNumbers(1, False)
        SumNumbers(2, False)
    End Sub

    Private Sub SolD_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SolD.TextChanged
        If Not dano Then Exit Sub
        SumNumbers(1, False)
        SumNumbers(2, False)
    End Sub

    Private Sub SolM_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SolM.TextChanged
        ' Unlike its neighbours, this handler does not check dano.
        SumNumbers(2, False)
    End Sub

    Private Sub Text1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Text1.TextChanged
        On Error Resume Next
        With DG1
            ' The serial lookup runs only when Users_Check(23) is False, the editor sits on column
            ' 4, Text1 is not blank and column 2 of the current row is still empty.
            If Not Users_Check(23) And .CurrentCell.ColumnIndex = 4 And Not Text1.Text = "" And _
            .Item(2, .CurrentRow.Index).Value = "" Then
                DS = New DataSet
                If DatabaseType = True Then
                    ' SQL Server can reuse the named @Serial for both columns; the OLE DB branch
                    ' needs the same text added twice because its placeholders are positional.
                    ' SSP(1) is appended as the rest of the query.
                    Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_A] Where [Serial1] = @Serial" + _
                    " Or [Serial2] = @Serial" + SSP(1), GSQLConnection)
                    Adapt.SelectCommand.Parameters.AddWithValue("@Serial", Text1.Text)
                    Adapt.Fill(DS, "Stock_A")
                Else
                    AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Serial1] = ?" + _
                    " Or [Serial2] = ?" + SSP(1), AccessConnection)
                    AAdapt.SelectCommand.Parameters.AddWithValue("@Serial1", Text1.Text)
                    AAdapt.SelectCommand.Parameters.AddWithValue("@Serial2", Text1.Text)
                    AAdapt.Fill(DS, "Stock_A")
                End If
                ' Only whether a row exists matters here; the rows are cleared and, on a match,
                ' the editor's text is written to the cell at once and the cursor moves on without
                ' Enter.
                If DS.Tables("Stock_A").Rows.Count > 0 Then
                    DS.Clear()
                    PSetCellValue(1, LastCol, LastRow)
                    .Focus()
                    ' The scan starts at the current column and stops at the first visible column
                    ' to its right; if none is visible, the cursor stays where it is.
                    i = .CurrentCell.ColumnIndex
                    While i < .ColumnCount - 1
                        i += 1
                        If .Columns(i).Visible = True Then
                            .CurrentCell = DG1.Rows(.CurrentRow.Index).Cells(i)
                            Exit While
                        End If
                    End While
                Else
                    DS.Clear()
                End If
            End If
        End With
    End Sub

    Private Sub NumInv_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
    Handles NumInv.KeyDown, NoInv.KeyDown, RMoney.KeyDown, NumOrder.KeyDown, SalesMan.KeyDown, SDate.KeyDown, _
    SMoney.KeyDown, SolD.KeyDown, SolH.KeyDown, SolM.KeyDown, SolOther.KeyDown, _
    TPay.KeyDown, TSale.KeyDown, Discount.KeyDown
        ' Enter is turned into Tab, so focus follows the form's tab order.
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}")
    End Sub

    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        Else
            ' F4 opens the lookup only when Users_CheckL(1) is True; tCode and tName hand the
            ' current code and name to the dialog through shared fields set before ShowDialog.
            If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
                Dim FrmAL As New FrmAL1
                tCode = SCode.Text
                tName = SName.Text
                i = FrmAL.ShowDialog(Me)
                ' 1 and 6 are DialogResult.OK and DialogResult.Yes; either copies column 1 of the
                ' dialog's current row into SCode.
                If i = 1 Or i = 6 Then
                    SCode.Text = FrmAL.DG.Item(1, FrmAL.DG.CurrentRow.Index).Value
                End If
                ' A form shown with ShowDialog is not disposed when it closes, so it is disposed
                ' here.
                FrmAL.Dispose()
            End If
        End If
    End Sub

    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SName.KeyDown
        On Error Resume Next
        ' Enter moves on only when the name matched an account (NumCode not 0).
        If e.KeyCode = Keys.Enter And NumCode <> 0 Then
            SendKeys.Send("{TAB}")
        Else
            ' And binds tighter than Or, so the dialog opens on F4, or on Enter while NumCode is
            ' 0, in both cases only when Users_CheckL(1) is True.
            If (e.KeyCode = Keys.F4 Or e.KeyCode = Keys.Enter And NumCode = 0) And Users_CheckL(1) Then
                Dim FrmAL As New FrmAL1
                tCode = SCode.Text
                tName = SName.Text
                i = FrmAL.ShowDialog(Me)
                If i = 1 Or i = 6 Then
                    SCode.Text = FrmAL.DG.Item(1, FrmAL.DG.CurrentRow.Index).Value
                End If
                FrmAL.Dispose()
            End If
        End If
    End Sub

    Private Sub CCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        Else
            If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
                ' The chosen code is written to CCode, which raises CCode_TextChanged and fills
                ' Customer and NCustomer from ACC_B.
                Dim FrmAL As New FrmAL5
                tCode = CCode.Text
                tName = Customer.Text
                i = FrmAL.ShowDialog(Me)
                If i = 1 Or i = 6 Then
                    CCode.Text = FrmAL.DG.Item(1, FrmAL.DG.CurrentRow.Index).Value
                End If
                FrmAL.Dispose()
            End If
        End If
    End Sub

    Private Sub Customer_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Customer.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        Else
            If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
                Dim FrmAL As New FrmAL5
                tCode = CCode.Text
                tName = Customer.Text
                i = FrmAL.ShowDialog(Me)
                If i = 1 Or i = 6 Then
                    CCode.Text = FrmAL.DG.Item(1, FrmAL.DG.CurrentRow.Index).Value
                End If
                FrmAL.Dispose()
            End If
        End If
    End Sub

    Private Sub PayTime_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles PayTime.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
            ' Leaving this field fills columns 0 and 1 of the first grid row with Users_Stock and
            ' Users_Group, but only where those cells are empty.
            If DG1.Item(0, 0).Value = "" Then DG1.Item(0, 0).Value = Users_Stock
            If DG1.Item(1, 0).Value = "" Then DG1.Item(1, 0).Value = Users_Group
        End If
    End Sub

    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' The typed value is written back to the cell at LastCol and LastRow before the
                ' grid takes focus and the cursor moves.
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                ' LastCol is the column the editor was on. If it was not the last column, the
                ' cursor moves right; if it was, the Else branch moves to column 0 of the next
                ' row.
                If LastCol < DG1.ColumnCount - 1 Then
                    i = DG1.CurrentCell.ColumnIndex
                    While i < DG1.ColumnCount - 1
                        i += 1
                        If DG1.Columns(i).Visible = True Then
                            DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                            Exit While
                        End If
                    End While
                    ' When the scan finds no visible column to the right, the cursor wraps to column
                    ' 0 of the next row. That row takes columns 0 and 1 from the row just left,
                    ' wherever its own cells are empty.
                    If i = DG1.ColumnCount - 1 And Not DG1.Columns(i).Visible Then
                        gStr = DG1.Item(0, DG1.CurrentRow.Index).Value
                        gStr1 = DG1.Item(1, DG1.CurrentRow.Index).Value
                        DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(0)
                        If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then _
                        DG1.Item(0, DG1.CurrentRow.Index).Value = gStr
                        If DG1.Item(1, DG1.CurrentRow.Index).Value = "" Then _
                        DG1.Item(1, DG1.CurrentRow.Index).Value = gStr1
                    End If
                Else
                    ' The row check stops the move on the last row: with RowCount 5 and current
                    ' index 4, 4 + 1 equals 5, so the cursor stays.
                    If DG1.CurrentRow.Index + 1 <> DG1.RowCount Then
                        gStr = DG1.Item(0, DG1.CurrentRow.Index).Value
                        gStr1 = DG1.Item(1, DG1.CurrentRow.Index).Value
                        DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(0)
                        If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then _
                        DG1.Item(0, DG1.CurrentRow.Index).Value = gStr
                        If DG1.Item(1, DG1.CurrentRow.Index).Value = "" Then _
                        DG1.Item(1, DG1.CurrentRow.Index).Value = gStr1
                    End If
                End If
            Case Keys.Escape
                ' Escape hides the editor without calling PSetCellValue, so the typed text is not
                ' written to the cell.
                bDoNotEdit = False
                Text1.Visible = False
                DG1.Focus()
            Case Keys.Up
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                ' The arrow key is sent after the grid has focus, so the grid, not the editor,
                ' moves its selection one row.
                SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub

    ''' <summary>
    ''' Enter here follows the same steps as in Text1_KeyDown; Up and Down are not handled, so they
    ''' are left to ACombo1's own handling.
    ''' </summary>
    Private Sub ACombo1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                If LastCol < DG1.ColumnCount - 1 Then
                    i = DG1.CurrentCell.ColumnIndex
                    While i < DG1.ColumnCount - 1
                        i += 1
                        If DG1.Columns(i).Visible = True Then
                            DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                            Exit While
                        End If
                    End While
                    If i = DG1.ColumnCount - 1 And Not DG1.Columns(i).Visible Then
                        gStr = DG1.Item(0, DG1.CurrentRow.Index).Value
                        gStr1 = DG1.Item(1, DG1.CurrentRow.Index).Value
                        DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(0)
                        If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then _
                        DG1.Item(0, DG1.CurrentRow.Index).Value = gStr
                        If DG1.Item(1, DG1.CurrentRow.Index).Value = "" Then _
                        DG1.Item(1, DG1.CurrentRow.Index).Value = gStr1
                    End If
                Else
                    If DG1.CurrentRow.Index + 1 <> DG1.RowCount Then
                        gStr = DG1.Item(0, DG1.CurrentRow.Index).Value
                        gStr1 = DG1.Item(1, DG1.CurrentRow.Index).Value
                        DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(0)
                        If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then _
                        DG1.Item(0, DG1.CurrentRow.Index).Value = gStr
                        If DG1.Item(1, DG1.CurrentRow.Index).Value = "" Then _
                        DG1.Item(1, DG1.CurrentRow.Index).Value = gStr1
                    End If
                End If
            Case Keys.Escape
                bDoNotEdit = False
                ' As with Text1, Escape hides the editor and writes nothing to the cell.
                ACombo1.Visible = False
                DG1.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Enter here follows the same steps as in Text1_KeyDown, writing the date editor's value back
    ''' before the cursor moves.
    ''' </summary>
    Private Sub TDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TDate.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                If LastCol < DG1.ColumnCount - 1 Then
                    i = DG1.CurrentCell.ColumnIndex
                    While i < DG1.ColumnCount - 1
                        i += 1
                        If DG1.Columns(i).Visible = True Then
                            DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                            Exit While
                        End If
                    End While
                    If i = DG1.ColumnCount - 1 And Not DG1.Columns(i).Visible Then
                        gStr = DG1.Item(0, DG1.CurrentRow.Index).Value
                        gStr1 = DG1.Item(1, DG1.CurrentRow.Index).Value
                        DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(0)
                        If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then _
                        DG1.Item(0, DG1.CurrentRow.Index).Value = gStr
                        If DG1.Item(1, DG1.CurrentRow.Index).Value = "" Then _
                        DG1.Item(1, DG1.CurrentRow.Index).Value = gStr1
                    End If
                Else
                    If DG1.CurrentRow.Index + 1 <> DG1.RowCount Then
                        gStr = DG1.Item(0, DG1.CurrentRow.Index).Value
                        gStr1 = DG1.Item(1, DG1.CurrentRow.Index).Value
                        DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(0)
                        If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then _
                        DG1.Item(0, DG1.CurrentRow.Index).Value = gStr
                        If DG1.Item(1, DG1.CurrentRow.Index).Value = "" Then _
                        DG1.Item(1, DG1.CurrentRow.Index).Value = gStr1
                    End If
                End If
            Case Keys.Escape
                ' Escape resets bDoNotEdit and hides the editor without writing its value to the
                ' cell.
                bDoNotEdit = False
                TDate.Visible = False
                DG1.Focus()
        End Select
    End Sub

End Class
