' Floats an editor (combo box, text box or date picker) over the current cell of a data grid so
' the cell is edited in place, and fills a grid row from an account record picked in a child
' dialog. Grid 0 uses the form's own DG0, ACombo0, Text0 and TDate0 controls, while any other
' index finds its matching controls by name. Activation_Item leaves LastRow and LastCol on the
' cell being edited and sets bDoNotEdit. The two dialog methods pass a code and name through the
' form-level fields tCode and tName, keep the result in i, load the picked record through DS, and
' then call SumNumbers(0).
Partial Public Class FrmVELLANO30
    Inherits System.Windows.Forms.Form

    '**************************************************
    '   كود التعامل مع الجدول بيانات
    '**************************************************

#Region "Main"

    ''' <summary>
    ''' Index chooses the grid and A chooses the editor: 1 is the combo, 2 the text box and 3 the
    ''' date picker; any other A only records LastRow and LastCol.
    ''' </summary>
    Private Sub Activation_Item(Index As Integer, A As Byte)
        ' With no current cell, every statement that touches it raises, is skipped, and execution
        ' goes on.
        On Error Resume Next
        bDoNotEdit = True
        If Index = 0 Then
            LastRow = DG0.CurrentCell.RowIndex
            LastCol = DG0.CurrentCell.ColumnIndex
            If A = 1 Then
                With DG0.CurrentCell
                    ' The rectangle is relative to the grid's client area, so adding the grid's
                    ' Left and Top puts the editor over the cell when both controls share a
                    ' parent.
                    Dim T = DG0.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    ' Columns other than 6 and 7 keep whatever MaxLength the combo had from its
                    ' last use.
                    If LastCol = 6 Then
                        ACombo0.MaxLength = 255
                    ElseIf LastCol = 7 Then
                        ACombo0.MaxLength = 25
                    End If
                    ACombo0.Size = DG0.CurrentCell.Size
                    ACombo0.Left = T.Left + DG0.Left
                    ACombo0.Top = T.Top + DG0.Top
                    ACombo0.BackColor = DG0.CurrentCell.Style.BackColor
                    ACombo0.ForeColor = DG0.CurrentCell.Style.ForeColor
                    ACombo0.Visible = True
                    ACombo0.Focus()
                End With
            ElseIf A = 2 Then
                With DG0.CurrentCell
                    Dim T = DG0.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    ' For example, column 2 allows 9 characters, while an unlisted column such as
                    ' 8 falls to the Else branch and allows 12.
                    If LastCol = 2 Then
                        Text0.MaxLength = 9
                    ElseIf LastCol = 3 Then
                        Text0.MaxLength = 50
                    ElseIf LastCol = 4 Then
                        Text0.MaxLength = 20
                    ElseIf LastCol = 5 Then
                        Text0.MaxLength = 255
                    Else
                        Text0.MaxLength = 12
                    End If
                    Text0.Size = DG0.CurrentCell.Size
                    Text0.Left = T.Left + DG0.Left
                    Text0.Top = T.Top + DG0.Top
                    Text0.BackColor = DG0.CurrentCell.Style.BackColor
                    Text0.ForeColor = DG0.CurrentCell.Style.ForeColor
                    Text0.Visible = True
                    Text0.Focus()
                End With

            ElseIf A = 3 Then
                With DG0.CurrentCell
                    Dim T = DG0.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)

                    ' The date picker gets no length limit, only the cell's size, position and
                    ' colours.
                    TDate0.Size = DG0.CurrentCell.Size
                    TDate0.Left = T.Left + DG0.Left
                    TDate0.Top = T.Top + DG0.Top
                    TDate0.BackColor = DG0.CurrentCell.Style.BackColor
                    TDate0.ForeColor = DG0.CurrentCell.Style.ForeColor
                    TDate0.Visible = True
                    TDate0.Focus()
                End With


            End If
        Else
            ' The names are built from Index, so Index 2 finds DG2, Text2, TDate2 and ACombo2
            ' anywhere in the control tree. The Object type makes every later call late-bound, and
            ' a missing control gives Nothing.
            Dim DG As Object = Me.Controls.Find("DG" & Index, True).FirstOrDefault
            Dim Text As Object = Me.Controls.Find("Text" & Index, True).FirstOrDefault
            Dim TDate As Object = Me.Controls.Find("TDate" & Index, True).FirstOrDefault
            Dim ACombo As Object = Me.Controls.Find("ACombo" & Index, True).FirstOrDefault
            LastRow = DG.CurrentCell.RowIndex
            LastCol = DG.CurrentCell.ColumnIndex
            If A = 1 Then
                With CType(DG.CurrentCell, DataGridViewCell)
                    Dim T As Rectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    ' Column 14 allows 10 characters, and unlisted columns such as 8 keep the
                    ' combo's previous limit.
                    If LastCol = 0 Or LastCol = 1 Or LastCol = 13 Then
                        ACombo.MaxLength = 50
                    ElseIf LastCol = 5 Or LastCol = 6 Then
                        ACombo.MaxLength = 50
                    ElseIf LastCol = 7 Then
                        ACombo.MaxLength = 30
                    ElseIf LastCol = 9 Then
                        ACombo.MaxLength = 10
                    ElseIf LastCol = 14 Or LastCol = 15 Then
                        ACombo.MaxLength = 10
                    End If
                    ACombo.Size = DG.CurrentCell.Size
                    ACombo.Left = T.Left + DG.Left
                    ACombo.Top = T.Top + DG.Top
                    ACombo.BackColor = DG.CurrentCell.Style.BackColor
                    ACombo.ForeColor = DG.CurrentCell.Style.ForeColor
                    ACombo.Visible = True
                    ACombo.Focus()
                End With
            ElseIf A = 2 Then
                With CType(DG.CurrentCell, DataGridViewCell)
                    Dim T As Rectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    ' Unlike grid 0, column 2 here allows 20 characters, and unlisted columns
                    ' allow 12.
                    If LastCol = 2 Then
                        Text.MaxLength = 20
                    ElseIf LastCol = 3 Or LastCol = 5 Or LastCol = 6 Or LastCol = 12 Then
                        Text.MaxLength = 50
                    ElseIf LastCol = 4 Or LastCol = 7 Then
                        Text.MaxLength = 30
                    Else
                        Text.MaxLength = 12
                    End If
                    Text.Size = DG.CurrentCell.Size
                    Text.Left = T.Left + DG.Left
                    Text.Top = T.Top + DG.Top
                    Text.BackColor = DG.CurrentCell.Style.BackColor
                    Text.ForeColor = DG.CurrentCell.Style.ForeColor
                    Text.Visible = True
                    Text.Focus()
                End With

            ElseIf A = 3 Then
                With CType(DG.CurrentCell, DataGridViewCell)
                    Dim T As Rectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)

                    TDate.Size = DG.CurrentCell.Size
                    TDate.Left = T.Left + DG.Left
                    TDate.Top = T.Top + DG.Top
                    TDate.BackColor = DG.CurrentCell.Style.BackColor
                    TDate.ForeColor = DG.CurrentCell.Style.ForeColor
                    TDate.Visible = True
                    TDate.Focus()
                End With

            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs only when Users_CheckL(1) is True and OpenHistory is False. tCode and tName are set
    ''' before the dialog opens.
    ''' </summary>
    Private Sub Activation_FrmAL01(ttCode As String, ttName As String, Row As Integer)
        On Error Resume Next
        If Users_CheckL(1) = True And OpenHistory = False Then
            Dim ChildForm = New FrmALE01
            tCode = ttCode
            tName = ttName
            i = ChildForm.ShowDialog(Me)
            ' Both Yes and OK count as a pick, and any other result leaves the grid unchanged.
            If i = DialogResult.Yes Or i = DialogResult.OK Then
                ' The Row argument is replaced by the grid's current row, so the value passed in
                ' is not used.
                Row = DG0.CurrentRow.Index
                SomethingChanged()
                ' The key is the first column of the dialog's selected row, and doubling single
                ' quotes keeps it inside the SQL string literal.
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [UUID] = '" & Replace(Convert.ToString(ChildForm.DG.Item(0, ChildForm.DG.CurrentRow.Index).Value), "'", "''") & "'", "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    ' A record whose NoName field reads True is loaded but not written to the row.
                    If Not CBool(DS.Tables("ACC_A").Rows(0).Item("NoName").ToString) Then Read_From_ACC_A(DG0, Row, DS, SMoney.Text, 0, 0)
                End If
                ' DS.Clear runs whether or not a record was written, so the next read starts from
                ' empty tables.
                DS.Clear()
                SumNumbers(0)
            End If
            ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
            ChildForm.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Works like Activation_FrmAL01, but the gate is Users_EmpChk(71), the dialog is FrmALE04, the
    ''' table is ACC_B, and no SMoney value is passed to the reader.
    ''' </summary>
    Private Sub Activation_FrmAL04(ttCode As String, ttName As String, Row As Integer)
        On Error Resume Next
        If Users_EmpChk(71) = True And OpenHistory = False Then
            Dim ChildForm = New FrmALE04
            tCode = ttCode
            tName = ttName
            i = ChildForm.ShowDialog(Me)
            If i = DialogResult.Yes Or i = DialogResult.OK Then
                Row = DG0.CurrentRow.Index
                SomethingChanged()
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [UUID] = '" & Replace(Convert.ToString(ChildForm.DG.Item(0, ChildForm.DG.CurrentRow.Index).Value), "'", "''") & "'", "ACC_B", DS)
                If DS.Tables("ACC_B").Rows.Count > 0 Then
                    If Not CBool(DS.Tables("ACC_B").Rows(0).Item("NoName").ToString) Then Read_From_ACC_B(DG0, Row, DS, 0, 0)
                End If
                DS.Clear()
                SumNumbers(0)
            End If
            ChildForm.Dispose()
        End If
    End Sub


#End Region

End Class
