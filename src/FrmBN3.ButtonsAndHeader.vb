' Drives the FrmBN3 form's command buttons, its header fields and the keyboard flow of the DG1
' cell editors. The buttons export DG1 to an Excel file chosen in FrmMain's save dialog, reload
' the field captions, print the Stock_F_G row numbered NumRec, save through S_Save, and close with
' an optional save. The load handler copies T_NumRec into NumRec before Fill_Card runs, so callers
' set T_NumRec first. SCode and SName look each other up in ACC_A and leave NumCode at the matched
' Number, or 0. Text1, ACombo1 and TDate commit through PSetCellValue and then step to the next
' visible column or the next row.
Partial Public Class FrmBN3
    Inherits System.Windows.Forms.Form

    Private Sub CmdXls1_Click(sender As System.Object, e As System.EventArgs) Handles CmdXls1.Click
        With FrmMain.SaveFileDialog1
            .Filter = "Excel 2007 Workbook (*.xlsx) | *.xlsx|Excel 97-2003 Workbook (*.xls) | *.xls"
            ' FileName is cleared first so that a cancelled dialog leaves it empty and the export
            ' below is skipped.
            .FileName = ""
            .Title = "Save As ..."
            .InitialDirectory = ""
            .ValidateNames = False
            .ShowDialog()
        End With

        Cursor = Cursors.WaitCursor
        ' FilterIndex is 1-based in filter order, so 1 means the .xlsx entry and 2 the .xls entry;
        ' it is passed on to Create_Excel_File.
        If (FrmMain.SaveFileDialog1.FileName <> "") Then _
         Create_Excel_File(FrmMain.SaveFileDialog1.FileName, DG1, FrmMain.SaveFileDialog1.FilterIndex)
        Cursor = Cursors.Default
    End Sub

    Private Sub CmdFields_Click(sender As System.Object, e As System.EventArgs) Handles CmdFields.Click
        ' T_NumRec is the same shared value that FrmBN3_Load reads as the record number; here it
        ' is set to 4 just before FrmFixed is shown modally.
        T_NumRec = 4
        FrmFixed.ShowDialog(Me)
        ' PassGo is read only after the modal FrmFixed has closed; when it is False the column
        ' captions stay as they were.
        If PassGo Then
            Get_Fields()

            DG_Size(1)
            ' Columns 0 to 14 are relabelled, so DG1 needs at least 15 columns and Caption2_List
            ' at least 15 items once Get_Fields has run.
            For i As Integer = 0 To 14
                DG1.Columns(i).HeaderText = Caption2_List.Items(i)
            Next i
        End If
    End Sub
    Private Sub CmdPrint_Click(sender As System.Object, e As System.EventArgs) Handles CmdPrint.Click
        ' Both branches fill the Stock_F_G table of DS with the row whose Number equals NumRec.
        ' True uses the SQL Server connection and False uses the OLE DB connection.
        If DatabaseType = True Then
            Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM Stock_F_G Where [Number] = " & NumRec, GSQLConnection)
            Adapt.Fill(DS, "Stock_F_G")
        Else
            AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM Stock_F_G Where [Number] = " & NumRec, AccessConnection)
            AAdapt.Fill(DS, "Stock_F_G")
        End If
        ClassReport.Print_Crystal(DS, 58, True)
        ' A data adapter's Fill appends rows, so DS is cleared here to keep the next print from
        ' also showing this record.
        DS.Clear()
    End Sub
    Private Sub CmdSave_Click(sender As System.Object, e As System.EventArgs) Handles CmdSave.Click
        S_Save(True)
    End Sub
    Private Sub CmdMaster_Click(sender As System.Object, e As System.EventArgs) Handles CmdMaster.Click
        On Error Resume Next
        Dim NewFrmBN3 As New FrmQN1
        ' T_NumRec is set after the form is constructed but before Show or ShowDialog, because a
        ' form's Load runs only when it is shown.
        T_NumRec = NumQ
        New_Edit(10) = Users_CheckL(22)
        ' When Users_Check(10) is true the FrmQN1 window opens modeless; otherwise it blocks this
        ' form until it closes.
        If Users_Check(10) Then
            NewFrmBN3.Show(Me)
        Else
            NewFrmBN3.ShowDialog(Me)
        End If
    End Sub

    Private Sub CmdExit_Click(sender As System.Object, e As System.EventArgs) Handles CmdExit.Click
        ' The save prompt appears only while CmdSave is enabled and Users_Check(3) is true; in
        ' every other case the form closes at once.
        If CmdSave.Enabled And Users_Check(3) Then
            Dim Res As Integer
            Res = MsgBox("هل تريد حفظ الجرد قبل الإغلاق ؟", MsgBoxStyle.DefaultButton1 + MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle)
            If Res = vbCancel Then Exit Sub
            ' Ok is reset to True so that a No answer closes the form. After a Yes answer, closing
            ' depends on the value of Ok left once S_Save(False) returns.
            Ok = True
            Cursor = Cursors.WaitCursor
            If Res = vbYes Then S_Save(False)
            Cursor = Cursors.Default
            If Ok Then Me.Close()
        Else
            Me.Close()
        End If
    End Sub

    Private Sub FrmBN3_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        ' F10 presses Save by focusing CmdSave and sending Enter, but only while the button is
        ' enabled.
        If e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F11 And Not (SFind = "") Then
            Dim I, J As Integer
            J = DG1.CurrentCell.ColumnIndex + 1
            For I = DG1.CurrentRow.Index To DG1.RowCount - 1
                For J = J To DG1.ColumnCount - 1
                    If DG1.Columns(J).Visible = False Then GoTo lstep
                    ' InStr returns the 1-based position of SFind, or 0, and If Ok treats any
                    ' nonzero position as a match.
                    Ok = InStr(DG1.Rows(I).Cells(J).FormattedValue, SFind)
                    If Ok Then
                        DG1.Rows(I).Cells(J).Selected = True
                        DG1.Focus()
                        Exit Sub
                    End If
lstep:
                Next J
                ' After the first row, later rows are scanned from column 0 rather than from the
                ' column after the current cell.
                J = 0
            Next I
        ElseIf e.KeyCode = Keys.F12 Then
            ' F12 presses Exit, so it goes through the same save prompt as clicking CmdExit.
            CmdExit.Focus()
            SendKeys.Send("{Enter}")
        End If
    End Sub

    Private Sub FrmBN3_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Read_Money(SMoney, LRMoney, LSolM)
        ' NumRec is also the record number that CmdPrint_Click selects from Stock_F_G.
        NumRec = T_NumRec
        Read_TSale(TSale)
        ' With SFind empty, F11 does nothing until a search string is set.
        SFind = ""
        Auto_Size()
        Fill_Card()
    End Sub

    Private Sub SCode_TextChanged(sender As System.Object, e As System.EventArgs) Handles SCode.TextChanged
        On Error Resume Next

        ' A matching Code sets NumCode from Number and fills SName and TSale from the first
        ' matching row. No match, or an empty SCode, leaves NumCode at 0 and SName empty.
        If SCode.Text <> "" Then
            ' Clearing SName raises SName_TextChanged, but that handler queries only while SCode
            ' is empty, so it does nothing here.
            SName.Text = ""
            NumCode = 0
            Dim DS As New DataSet
            Dim Adapt As New SqlClient.SqlDataAdapter
            Dim AAdapt As New OleDb.OleDbDataAdapter

            If DatabaseType Then
                Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_A] Where [Code] = @Code", GSQLConnection)
                Adapt.SelectCommand.Parameters.AddWithValue("@Code", SCode.Text)
                Adapt.Fill(DS, "ACC_A")
                Adapt.Dispose()
            Else
                AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Code] = ?", AccessConnection)
                AAdapt.SelectCommand.Parameters.AddWithValue("?", SCode.Text)
                AAdapt.Fill(DS, "ACC_A")
                AAdapt.Dispose()
            End If

            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = CInt(DS.Tables("ACC_A").Rows(0).Item("Number").ToString)
                SName.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                TSale.Text = DS.Tables("ACC_A").Rows(0).Item("TSale").ToString
            Else
                SName.Text = ""
                NumCode = 0
            End If
            DS.Clear()
        Else
            SName.Text = ""
            NumCode = 0
        End If
    End Sub

    Private Sub SName_TextChanged(sender As System.Object, e As System.EventArgs) Handles SName.TextChanged
        On Error Resume Next

        ' The name lookup runs only while SCode is empty. Setting SCode below raises
        ' SCode_TextChanged, which queries by Code again and replaces SName with the Name stored
        ' for that Code.
        If SName.Text <> "" And SCode.Text = "" Then
            Dim DS As New DataSet
            Dim Adapt As New SqlClient.SqlDataAdapter
            Dim AAdapt As New OleDb.OleDbDataAdapter

            If DatabaseType Then
                Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_A] Where [Name] = @Name", GSQLConnection)
                Adapt.SelectCommand.Parameters.AddWithValue("@Name", SName.Text)
                Adapt.Fill(DS, "ACC_A")
                Adapt.Dispose()
            Else
                AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Name] = ?", AccessConnection)
                AAdapt.SelectCommand.Parameters.AddWithValue("?", SName.Text)
                AAdapt.Fill(DS, "ACC_A")
                AAdapt.Dispose()
            End If

            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = CInt(DS.Tables("ACC_A").Rows(0).Item("Number").ToString)
                SCode.Text = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
            Else
                NumCode = 0
            End If
            DS.Clear()
        End If
    End Sub

    Private Sub Money_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        ' MSolM keeps the old numeric value of SolM before it is replaced from LSolM; Val yields 0
        ' for non-numeric text.
        MSolM = Val(SolM.Text)
        ' LRMoney and LSolM are parallel lists kept at SMoney's index; for example, choosing the
        ' third SMoney entry selects the third entry of each.
        LRMoney.SelectedIndex = SMoney.SelectedIndex
        LSolM.SelectedIndex = SMoney.SelectedIndex
        ' Setting SolM.Text raises SolM_TextChanged, which reruns SumNumbers(2, False).
        SolM.Text = LSolM.Text
        RMoney.Text = LRMoney.Text
    End Sub

    Private Sub SolM_TextChanged(sender As System.Object, e As System.EventArgs) Handles SolM.TextChanged
        SumNumbers(2, False)
    End Sub


    Private Sub NumInv_KeyDown(sender As Object, e As KeyEventArgs) _
        Handles SolM.KeyDown, NumInv.KeyDown, SMoney.KeyDown, RMoney.KeyDown, TSale.KeyDown, SDate.KeyDown
        ' Enter moves on as Tab does in these header fields.
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}")
    End Sub

    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next

        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim Frm As New FrmAL1
            tCode = SCode.Text
            tName = SName.Text
            i = Frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = Frm.DG.Item(1, Frm.DG.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub SName_KeyDown(sender As Object, e As KeyEventArgs) Handles SName.KeyDown
        On Error Resume Next

        ' Enter with a matched account moves on and fills cell (0,0) with Users_Stock and cell
        ' (1,0) with Users_Group, each only if it is empty.
        If e.KeyCode = Keys.Enter And NumCode <> 0 Then
            SendKeys.Send("{TAB}")
            If DG1.Item(0, 0).Value = "" Then DG1.Item(0, 0).Value = Users_Stock
            If DG1.Item(1, 0).Value = "" Then DG1.Item(1, 0).Value = Users_Group
        ElseIf (e.KeyCode = Keys.F4 Or e.KeyCode = Keys.Enter And NumCode = 0) And Users_CheckL(1) Then
            Dim Frm As New FrmAL1
            tCode = SCode.Text
            tName = SName.Text
            i = Frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = Frm.DG.Item(1, Frm.DG.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub Text1_KeyDown(sender As Object, e As KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next

        Select Case e.KeyCode
            Case Keys.Enter
                ' The edited value is written back through PSetCellValue(1, LastCol, LastRow)
                ' before focus returns to DG1, so every move below happens after the commit.
                Call PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                ' Unless LastCol is the last column, the cursor steps right to the first visible
                ' column after the current one.
                If LastCol < DG1.ColumnCount - 1 Then
                    i = DG1.CurrentCell.ColumnIndex
                    Do While i < DG1.ColumnCount - 1
                        i += 1
                        If DG1.Columns(i).Visible = True Then
                            DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                            Exit Do
                        End If
                    Loop
                    ' When no later column is visible, the cursor moves to column 0 of the next
                    ' row.
                    If i = DG1.ColumnCount - 1 AndAlso DG1.Columns(i).Visible = False Then
                        ' gStr and gStr1 carry columns 0 and 1 of the row being left. The next row
                        ' inherits them only where its own cells are empty, so repeated entries
                        ' keep the same first two values.
                        gStr = DG1.Item(0, DG1.CurrentRow.Index).Value
                        gStr1 = DG1.Item(1, DG1.CurrentRow.Index).Value
                        DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(0)
                        If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = gStr
                        If DG1.Item(1, DG1.CurrentRow.Index).Value = "" Then DG1.Item(1, DG1.CurrentRow.Index).Value = gStr1
                    End If
                ElseIf DG1.CurrentRow.Index + 1 <> DG1.RowCount Then
                    gStr = DG1.Item(0, DG1.CurrentRow.Index).Value
                    gStr1 = DG1.Item(1, DG1.CurrentRow.Index).Value
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(0)
                    If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = gStr
                    If DG1.Item(1, DG1.CurrentRow.Index).Value = "" Then DG1.Item(1, DG1.CurrentRow.Index).Value = gStr1
                End If
            Case Keys.Escape
                ' Escape hides the editor without calling PSetCellValue, so the cell keeps its
                ' previous value, and it clears bDoNotEdit.
                bDoNotEdit = False
                Text1.Visible = False
                DG1.Focus()
            Case Keys.Up
                ' Up and Down first commit the value and then send the arrow key to DG1, so the
                ' cursor moves only after the cell is updated.
                Call PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                SendKeys.Send("{Up}")
            Case Keys.Down
                Call PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub

    Private Sub ACombo1_KeyDown(sender As Object, e As KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next

        Select Case e.KeyCode
            Case Keys.Enter
                ' The Enter path is the same as in Text1_KeyDown: it commits the value, moves to
                ' the next visible column or wraps to the next row, and carries columns 0 and 1
                ' down into empty cells.
                Call PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                If LastCol < DG1.ColumnCount - 1 Then
                    i = DG1.CurrentCell.ColumnIndex
                    Do While i < DG1.ColumnCount - 1
                        i += 1
                        If DG1.Columns(i).Visible = True Then
                            DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                            Exit Do
                        End If
                    Loop
                    If i = DG1.ColumnCount - 1 AndAlso DG1.Columns(i).Visible = False Then
                        gStr = DG1.Item(0, DG1.CurrentRow.Index).Value
                        gStr1 = DG1.Item(1, DG1.CurrentRow.Index).Value
                        DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(0)
                        If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = gStr
                        If DG1.Item(1, DG1.CurrentRow.Index).Value = "" Then DG1.Item(1, DG1.CurrentRow.Index).Value = gStr1
                    End If
                ElseIf DG1.CurrentRow.Index + 1 <> DG1.RowCount Then
                    gStr = DG1.Item(0, DG1.CurrentRow.Index).Value
                    gStr1 = DG1.Item(1, DG1.CurrentRow.Index).Value
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(0)
                    If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = gStr
                    If DG1.Item(1, DG1.CurrentRow.Index).Value = "" Then DG1.Item(1, DG1.CurrentRow.Index).Value = gStr1
                End If
            Case Keys.Escape
                ' Escape discards the ACombo1 edit by hiding it without a commit.
                bDoNotEdit = False
                ACombo1.Visible = False
                DG1.Focus()
        End Select
    End Sub

    Private Sub TDate_KeyDown(sender As Object, e As KeyEventArgs) Handles TDate.KeyDown
        On Error Resume Next

        Select Case e.KeyCode
            Case Keys.Enter
                ' The Enter path for the date editor matches Text1_KeyDown, including the carry of
                ' columns 0 and 1 into empty cells of the next row.
                Call PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                If LastCol < DG1.ColumnCount - 1 Then
                    i = DG1.CurrentCell.ColumnIndex
                    Do While i < DG1.ColumnCount - 1
                        i += 1
                        If DG1.Columns(i).Visible = True Then
                            DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                            Exit Do
                        End If
                    Loop
                    If i = DG1.ColumnCount - 1 AndAlso DG1.Columns(i).Visible = False Then
                        gStr = DG1.Item(0, DG1.CurrentRow.Index).Value
                        gStr1 = DG1.Item(1, DG1.CurrentRow.Index).Value
                        DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(0)
                        If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = gStr
                        If DG1.Item(1, DG1.CurrentRow.Index).Value = "" Then DG1.Item(1, DG1.CurrentRow.Index).Value = gStr1
                    End If
                ElseIf DG1.CurrentRow.Index + 1 <> DG1.RowCount Then
                    gStr = DG1.Item(0, DG1.CurrentRow.Index).Value
                    gStr1 = DG1.Item(1, DG1.CurrentRow.Index).Value
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(0)
                    If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = gStr
                    If DG1.Item(1, DG1.CurrentRow.Index).Value = "" Then DG1.Item(1, DG1.CurrentRow.Index).Value = gStr1
                End If
            Case Keys.Escape
                ' Escape hides TDate without writing its value to the cell.
                bDoNotEdit = False
                TDate.Visible = False
                DG1.Focus()
        End Select
    End Sub

End Class
