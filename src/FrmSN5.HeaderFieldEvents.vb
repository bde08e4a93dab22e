' Keeps an entry form's header fields in step and drives keyboard entry in its grid. Account
' lookups match ACC_B by code or by name to fill CCode, Customer and NCustomer, and the discount
' and net fields are recomputed as they change. Each query goes through SqlClient when
' DatabaseType is True and through OleDb otherwise. The floating editors Text1, ACombo1 and TDate
' write their value with PSetCellValue(LastCol, LastRow), then move to the next visible column or
' to the next row. Handlers share the form-level variables i, gStr, gStr1, tCode and tName, so
' each sets them before it reads them.
Imports System.Data.OleDb
Imports System.Data.SqlClient

Partial Public Class FrmSN5
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Looks up the account whose Code equals the typed text and fills Customer and NCustomer from
    ''' it. An empty code clears both fields.
    ''' </summary>
    Private Sub CCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CCode.TextChanged
        ' Any failed query or conversion skips only that statement, so the fields are cleared
        ' before the lookup.
        On Error Resume Next

        'Detail Code Account
        If CCode.Text <> "" Then
            Customer.Text = ""
            NCustomer = 0
            Dim DSN As New DataSet
            Dim DA1 As New SqlDataAdapter
            Dim AA1 As New OleDbDataAdapter

            ' OleDb uses positional ? markers, so the "@Code" name given to it below is only a
            ' label and the order of parameters is what binds them.
            If DatabaseType = True Then
                DA1 = New SqlDataAdapter("SELECT * FROM [ACC_B] Where [Code] = @Code", GSQLConnection)
                DA1.SelectCommand.Parameters.AddWithValue("@Code", CCode.Text)
                DA1.Fill(DSN, "ACC_B")
                DA1.Dispose()
            Else
                AA1 = New OleDbDataAdapter("SELECT * FROM [ACC_B] Where [Code] = ?", AccessConnection)
                AA1.SelectCommand.Parameters.AddWithValue("@Code", CCode.Text)
                AA1.Fill(DSN, "ACC_B")
                AA1.Dispose()
            End If

            If DSN.Tables("ACC_B").Rows.Count > 0 Then
                ' Only the first matching row is used. If Number is not numeric, the conversion to
                ' Integer fails and this line is skipped, so NCustomer stays 0.
                NCustomer = DSN.Tables("ACC_B").Rows(0).Item("Number").ToString
                ' Setting Customer.Text raises Customer_TextChanged, but CCode is non-empty here,
                ' so that handler's guard stops a reverse lookup.
                Customer.Text = DSN.Tables("ACC_B").Rows(0).Item("Name").ToString
            Else
                Customer.Text = ""
                NCustomer = 0
            End If
            DSN.Clear()

        Else
            Customer.Text = ""
            NCustomer = 0
        End If
    End Sub

    ''' <summary>
    ''' Reverse lookup that runs only while CCode is empty. It finds the account by exact Name and
    ''' fills NCustomer and CCode from the first match. On no match only NCustomer is reset, and
    ''' CCode stays empty.
    ''' </summary>
    Private Sub Customer_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Customer.TextChanged
        On Error Resume Next

        'Detail Name Account
        If Customer.Text <> "" And CCode.Text = "" Then
            Dim DSN As New DataSet
            Dim DA1 As New SqlDataAdapter
            Dim AA1 As New OleDbDataAdapter

            If DatabaseType = True Then
                DA1 = New SqlDataAdapter("SELECT * FROM [ACC_B] Where [Name] = @Name", GSQLConnection)
                DA1.SelectCommand.Parameters.AddWithValue("@Name", Customer.Text)
                DA1.Fill(DSN, "ACC_B")
                DA1.Dispose()
            Else
                AA1 = New OleDbDataAdapter("SELECT * FROM [ACC_B] Where [Name] = ?", AccessConnection)
                AA1.SelectCommand.Parameters.AddWithValue("@Name", Customer.Text)
                AA1.Fill(DSN, "ACC_B")
                AA1.Dispose()
            End If

            If DSN.Tables("ACC_B").Rows.Count > 0 Then
                NCustomer = DSN.Tables("ACC_B").Rows(0).Item("Number").ToString
                ' Assigning CCode raises CCode_TextChanged, which queries again by this code and
                ' rewrites Customer and NCustomer from the first row with that code. With
                ' duplicate names, the row picked here decides which account is used.
                CCode.Text = DSN.Tables("ACC_B").Rows(0).Item("Code").ToString
            Else
                NCustomer = 0
            End If
            DSN.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Keeps the previous numeric value of SolM in MSolM before it is overwritten. Val reads
    ''' leading digits only, so "12.5abc" gives 12.5 and "" gives 0. LRMoney and LSolM are used as
    ''' lists parallel to SMoney, so each needs an item at every index SMoney can select.
    ''' </summary>
    Private Sub Money_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        MSolM = Val(SolM.Text)
        LRMoney.SelectedIndex = SMoney.SelectedIndex
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
        RMoney.Text = LRMoney.Text
    End Sub

    ''' <summary>
    ''' Turns the discount percentage into an amount rounded to Users_Digits places. For example,
    ''' Total 200 with Discount 15 gives SolH = 30. While dano is False nothing is recomputed.
    ''' </summary>
    Private Sub Discount_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Discount.TextChanged
        If dano = False Then Exit Sub

        ' Writing SolH raises SolH_TextChanged, so the net total follows from this line.
        SolH.Text = Math.Round(Val(Total.Text) * Val(Discount.Text) / 100, Users_Digits)
    End Sub

    ''' <summary>
    ''' Recomputes the net as Total + MVAT − SolH, then calls SumNumbers. For example, 200 + 10 − 30
    ''' gives SolNet = 180. Math.Round on a Double rounds a midpoint to the even digit.
    ''' </summary>
    Private Sub SolH_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SolH.TextChanged
        If dano = False Then Exit Sub

        SolNet.Text = Math.Round((Val(Total.Text) + MVAT) - Val(SolH.Text), Users_Digits)
        SumNumbers()
    End Sub

    ''' <summary>
    ''' Finishes a serial-number entry without pressing Enter. This runs while Users_Check(23) is
    ''' False, the editor sits on column 4 and the row's column 2 is empty. Each keystroke then
    ''' looks for a Stock_A row whose Serial1 or Serial2 equals the text, and a match commits the
    ''' cell and moves on.
    ''' </summary>
    Private Sub Text1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text1.TextChanged
        On Error Resume Next
        With DG
            If Users_Check(23) = False And .CurrentCell.ColumnIndex = 4 And Text1.Text <> "" And .Item(2, .CurrentRow.Index).Value = "" Then
                If DatabaseType = True Then
                    ' SSP(1) is appended verbatim after the WHERE conditions, so any text it holds
                    ' joins the query.
                    Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Serial1] = @Serial1 Or [Serial2] = @Serial2" & SSP(1), GSQLConnection)
                    Adapt.SelectCommand.Parameters.AddWithValue("@Serial1", Text1.Text)
                    Adapt.SelectCommand.Parameters.AddWithValue("@Serial2", Text1.Text)
                    Adapt.Fill(DS, "Stock_A")
                Else
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Serial1] = ? Or [Serial2] = ?" & SSP(1), AccessConnection)
                    AAdapt.SelectCommand.Parameters.AddWithValue("@Serial1", Text1.Text)
                    AAdapt.SelectCommand.Parameters.AddWithValue("@Serial2", Text1.Text)
                    AAdapt.Fill(DS, "Stock_A")
                End If

                ' Fill adds rows to the form-wide DS. Clearing it in both branches keeps these
                ' rows out of the Stock_A count on the next lookup.
                If DS.Tables("Stock_A").Rows.Count > 0 Then

                    DS.Clear()
                    PSetCellValue(LastCol, LastRow)
                    .Focus()
                    ' Scans right from the current column and stops at the first visible one. If
                    ' none is visible, the current cell stays where it is.
                    i = .CurrentCell.ColumnIndex
                    Do While i < .ColumnCount - 1
                        i += 1
                        If .Columns(i).Visible = True Then
                            .CurrentCell = DG.Rows(.CurrentRow.Index).Cells(i)
                            Exit Do
                        End If
                    Loop
                Else
                    DS.Clear()
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' One handler for ten header controls. Enter is turned into Tab so focus follows the tab
    ''' order.
    ''' </summary>
    Private Sub NumInv_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SDate.KeyDown, NumInv.KeyDown, TSale.KeyDown, SolM.KeyDown, RMoney.KeyDown, SMoney.KeyDown, NoInv.KeyDown, TPay.KeyDown, SolH.KeyDown, SalesMan.KeyDown
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        End If
    End Sub

    ''' <summary>
    ''' F4, when Users_CheckL(1) is True, opens the FrmAL1 picker. tCode and tName pass the current
    ''' text to it and must be set before ShowDialog.
    ''' </summary>
    Private Sub SCode_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next

        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim Frm As New FrmAL1
            tCode = SCode.Text
            tName = SName.Text
            i = Frm.ShowDialog(Me)
            ' A result of 1 or 6 is DialogResult.OK or Yes. Column 1 of the picker's current row
            ' is then copied into SCode.
            If i = 1 Or i = 6 Then
                SCode.Text = Frm.DG(1, Frm.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub

    Private Sub SName_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SName.KeyDown
        On Error Resume Next

        ' Enter only tabs on while NumCode is non-zero. With NumCode 0, Enter opens the picker as
        ' F4 does, and if Users_CheckL(1) is False the key does nothing.
        If e.KeyCode = Keys.Enter And NumCode <> 0 Then
            SendKeys.Send("{TAB}")
        ElseIf (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Enter And NumCode = 0)) And Users_CheckL(1) = True Then
            Dim Frm As New FrmAL1
            tCode = SCode.Text
            tName = SName.Text
            i = Frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                SCode.Text = Frm.DG(1, Frm.DG.CurrentRow.Index).Value
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same picker flow using FrmAL5. Writing CCode raises CCode_TextChanged, which then fills
    ''' Customer and NCustomer.
    ''' </summary>
    Private Sub CCode_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next

        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim Frm As New FrmAL5
            tCode = CCode.Text
            tName = Customer.Text
            i = Frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                CCode.Text = Frm.DG(1, Frm.DG.CurrentRow.Index).Value
            End If
        End If

    End Sub

    ''' <summary>
    ''' The picked code goes into CCode and not Customer. The name then follows from the
    ''' CCode_TextChanged lookup.
    ''' </summary>
    Private Sub Customer_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Customer.KeyDown
        On Error Resume Next

        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim Frm As New FrmAL5
            tCode = CCode.Text
            tName = Customer.Text
            i = Frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                CCode.Text = Frm.DG(1, Frm.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enter moves focus on and seeds the first grid row with Users_Stock in column 0 and
    ''' Users_Group in column 1 where those cells are blank.
    ''' </summary>
    Private Sub Discount_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Discount.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
            If DG(0, 0).Value = "" Then
                DG(0, 0).Value = Users_Stock
            End If
            If DG(1, 0).Value = "" Then
                DG(1, 0).Value = Users_Group
            End If

        End If
    End Sub

    ''' <summary>
    ''' Enter writes the edited value back, then advances entry. For example, with six columns,
    ''' editing column 3 and columns 4 and 5 hidden, i ends at 5 on a hidden column, so entry drops
    ''' to column 0 of the next row.
    ''' </summary>
    Private Sub Text1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next

        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow)
                DG.Focus()

                ' When LastCol is the last column, the ElseIf below moves to the next row only if
                ' the current row is not the last one. The values in columns 0 and 1 are carried
                ' down in the same way.
                If LastCol < DG.ColumnCount - 1 Then
                    i = DG.CurrentCell.ColumnIndex
                    Do While i < DG.ColumnCount - 1
                        i += 1
                        If DG.Columns(i).Visible = True Then
                            DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                            Exit Do
                        End If
                    Loop
                    ' When the scan finds no visible column to the right, entry moves to column 0 of
                    ' the next row. That row takes columns 0 and 1 from the row being left if its own cells
                    ' are empty.
                    If i = DG.ColumnCount - 1 And DG.Columns(i).Visible = False Then
                        ' gStr and gStr1 are read before CurrentCell moves, because afterwards
                        ' CurrentRow points to the new row.
                        gStr = DG(0, DG.CurrentRow.Index).Value
                        gStr1 = DG(1, DG.CurrentRow.Index).Value
                        DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(0)
                        If DG(0, DG.CurrentRow.Index).Value = "" Then
                            DG(0, DG.CurrentRow.Index).Value = gStr
                        End If
                        If DG(1, DG.CurrentRow.Index).Value = "" Then
                            DG(1, DG.CurrentRow.Index).Value = gStr1
                        End If
                    End If
                ElseIf Not DG.CurrentRow.Index + 1 = DG.RowCount Then
                    gStr = DG(0, DG.CurrentRow.Index).Value
                    gStr1 = DG(1, DG.CurrentRow.Index).Value
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(0)
                    If DG(0, DG.CurrentRow.Index).Value = "" Then
                        DG(0, DG.CurrentRow.Index).Value = gStr
                    End If
                    If DG(1, DG.CurrentRow.Index).Value = "" Then
                        DG(1, DG.CurrentRow.Index).Value = gStr1
                    End If
                End If
            ' Escape hides the editor without calling PSetCellValue, so the typed text is dropped,
            ' and it clears bDoNotEdit.
            Case Keys.Escape
                bDoNotEdit = False
                Text1.Visible = False
                DG.Focus()
            ' Up and Down first commit the value, then pass the arrow key to the grid so its
            ' current row moves.
            Case Keys.Up
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                System.Windows.Forms.SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                System.Windows.Forms.SendKeys.Send("{Down}")
        End Select
    End Sub

    ''' <summary>
    ''' Same Enter and Escape flow as Text1, for the combo editor. Up and Down are not handled here,
    ''' so they stay with the combo.
    ''' </summary>
    Private Sub ACombo1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next

        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow)
                DG.Focus()

                If LastCol < DG.ColumnCount - 1 Then
                    i = DG.CurrentCell.ColumnIndex
                    Do While i < DG.ColumnCount - 1
                        i += 1
                        If DG.Columns(i).Visible = True Then
                            DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                            Exit Do
                        End If
                    Loop
                    ' Same fallback as in Text1_KeyDown: no visible column to the right sends
                    ' entry to column 0 of the next row.
                    If i = DG.ColumnCount - 1 And DG.Columns(i).Visible = False Then
                        gStr = DG(0, DG.CurrentRow.Index).Value
                        gStr1 = DG(1, DG.CurrentRow.Index).Value
                        DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(0)
                        If DG(0, DG.CurrentRow.Index).Value = "" Then
                            DG(0, DG.CurrentRow.Index).Value = gStr
                        End If
                        If DG(1, DG.CurrentRow.Index).Value = "" Then
                            DG(1, DG.CurrentRow.Index).Value = gStr1
                        End If
                    End If
                ElseIf Not DG.CurrentRow.Index + 1 = DG.RowCount Then
                    gStr = DG(0, DG.CurrentRow.Index).Value
                    gStr1 = DG(1, DG.CurrentRow.Index).Value
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(0)
                    If DG(0, DG.CurrentRow.Index).Value = "" Then
                        DG(0, DG.CurrentRow.Index).Value = gStr
                    End If
                    If DG(1, DG.CurrentRow.Index).Value = "" Then
                        DG(1, DG.CurrentRow.Index).Value = gStr1
                    End If
                End If

            Case Keys.Escape
                bDoNotEdit = False
                ACombo1.Visible = False
                DG.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Same Enter and Escape flow, for the date editor. Arrow keys are left to the date control.
    ''' </summary>
    Private Sub TDate_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TDate.KeyDown
        On Error Resume Next

        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow)
                DG.Focus()

                If LastCol < DG.ColumnCount - 1 Then
                    i = DG.CurrentCell.ColumnIndex
                    Do While i < DG.ColumnCount - 1
                        i += 1
                        If DG.Columns(i).Visible = True Then
                            DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                            Exit Do
                        End If
                    Loop
                    If i = DG.ColumnCount - 1 And DG.Columns(i).Visible = False Then
                        gStr = DG(0, DG.CurrentRow.Index).Value
                        gStr1 = DG(1, DG.CurrentRow.Index).Value
                        DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(0)
                        If DG(0, DG.CurrentRow.Index).Value = "" Then
                            DG(0, DG.CurrentRow.Index).Value = gStr
                        End If
                        If DG(1, DG.CurrentRow.Index).Value = "" Then
                            DG(1, DG.CurrentRow.Index).Value = gStr1
                        End If
                    End If
                ElseIf Not DG.CurrentRow.Index + 1 = DG.RowCount Then
                    gStr = DG(0, DG.CurrentRow.Index).Value
                    gStr1 = DG(1, DG.CurrentRow.Index).Value
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(0)
                    If DG(0, DG.CurrentRow.Index).Value = "" Then
                        DG(0, DG.CurrentRow.Index).Value = gStr
                    End If
                    If DG(1, DG.CurrentRow.Index).Value = "" Then
                        DG(1, DG.CurrentRow.Index).Value = gStr1
                    End If
                End If

            Case Keys.Escape
                bDoNotEdit = False
                TDate.Visible = False
                DG.Focus()
        End Select
    End Sub
End Class
