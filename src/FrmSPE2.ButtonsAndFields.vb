' Builds and edits a payment schedule for one stored invoice: the amount in Soler is split into
' CPay parts of Payment each, dated from FPay and stepped monthly or weekly. The parts are written
' into rows of DG, and SumNumbers keeps Total, Sum1, Sum2 and Sum3 in step with those rows. Load
' copies the record number and invoice kind into NumRec and NoInv before Fill_Card runs. Saving
' refreshes the sums before SS_Save, and printing reloads the invoice's records into DS from the
' selected database kind. The grid editors Text1, ACombo1 and TDate write back through
' PSetCellValue, and the form-level i is reused as a scratch index throughout.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient

Partial Public Class FrmSPE2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When no account matched (NumCode11 = 0), the user's default code is put in Code11. Setting
    ''' it fires Code11_TextChanged, which looks up NumCode11 again. Name11 is set after that
    ''' lookup, so it ends as Users_Name11. SumNumbers runs before SS_Save so the save sees current
    ''' totals, and On Error Resume Next still lets focus reach SolD.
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
    ''' Refresh and save share one right, New_Edit(9). The print right depends on the invoice kind:
    ''' 65 for sales kinds, 55 for purchase kinds and 75 for product or secretariat movements. Any
    ''' other NoInv leaves CmdPrint as it was. NumRec = 0 disables printing in every case, since
    ''' CmdPrint_Click loads its records by NumRec.
    ''' </summary>
    Private Sub Majed()
        CmdRef.Enabled = New_Edit(9)
        CmdSave.Enabled = New_Edit(9)

        If NoInv = "Sales" Or NoInv = "Returned Sales" Or NoInv = "Cash Sales" Or NoInv = "Returned Cash Sales" Then CmdPrint.Enabled = Users_CheckL(65) Else If NoInv = "Purchases" Or NoInv = "Returned Purchases" Then CmdPrint.Enabled = Users_CheckL(55) _
       Else If NoInv = "Products Out" Or NoInv = "Products In" Or NoInv = "Secretariats Out" Or NoInv = "Secretariats In" Then CmdPrint.Enabled = Users_CheckL(75)
        EditAC.Enabled = Users_CheckL(2)
        MoveAC.Enabled = Users_CheckL(153)
        If NumRec = 0 Then CmdPrint.Enabled = False
    End Sub

    ''' <summary>
    ''' Total sums column 0 and Sum2 sums column 10, using Val, so blank rows add 0. Sum1 copies
    ''' Total and Sum3 = Sum1 - Sum2, with each rounded to Users_Digits. For example, rows of 100
    ''' and 50.5 with 100 in column 10 of the first row give Total 150.5, Sum2 100 and Sum3 50.5.
    ''' </summary>
    Private Sub SumNumbers()
        On Error Resume Next
        Total.Text = 0 : Sum2.Text = 0
        If DG.RowCount > 0 Then
            For i As Integer = 0 To DG.RowCount - 1
                Total.Text = Val(Total.Text) + Val(DG.Item(0, i).Value)
                Sum2.Text = Val(Sum2.Text) + Val(DG.Item(10, i).Value)
                ' Row headers are renumbered 1..n, so they stay in order after a row is removed.
                DG.Rows(i).HeaderCell.Value = (i + 1).ToString
            Next
        End If

        Total.Text = Math.Round(Val(Total.Text), Users_Digits)
        Sum1.Text = Math.Round(Val(Total.Text), Users_Digits)
        Sum2.Text = Math.Round(Val(Sum2.Text), Users_Digits)
        Sum3.Text = Math.Round(Val(Sum1.Text) - Val(Sum2.Text), Users_Digits)
        ' Soler is overwritten only by a positive total, so an empty schedule keeps the typed
        ' amount. A change here fires Soler_TextChanged, which recomputes Balance and Payment.
        If Val(Total.Text) > 0 Then Soler.Text = Total.Text
    End Sub

    ''' <summary>
    ''' Stock_F must be filled first, because the ACC_A and ACC_B queries read NumCode and NCustomer
    ''' from its first row. Fill appends to tables of the same name, so DS.Clear at the end stops
    ''' the next print from carrying over these rows. The three branches differ only in provider and
    ''' identifier quoting.
    ''' </summary>
    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        If DatabaseType = 0 Then
            Adapt = New SqlDataAdapter("SELECT * FROM [Stock_F] Where [Number] = " & (NumRec), GSQLConnection)
            Adapt.Fill(DS, "Stock_F")
            Adapt = New SqlDataAdapter("SELECT * FROM [Stock_J] Where [NumInv] = " & (NumRec), GSQLConnection)
            Adapt.Fill(DS, "Stock_J")
            Adapt = New SqlDataAdapter("SELECT * FROM [ACC_A] Where [Number] = " & DS.Tables("Stock_F").Rows(0).Item("NumCode").ToString, GSQLConnection)
            Adapt.Fill(DS, "ACC_A")
            Adapt = New SqlDataAdapter("SELECT * FROM [ACC_B] Where [Number] = " & DS.Tables("Stock_F").Rows(0).Item("NCustomer").ToString, GSQLConnection)
            Adapt.Fill(DS, "ACC_B")
            Adapt = New SqlDataAdapter("SELECT * FROM [ACC_K] Where [NumInv] = " & (NumRec), GSQLConnection)
            Adapt.Fill(DS, "ACC_K")
        ElseIf DatabaseType = 1 Then
            AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_F] Where [Number] = " & (NumRec), AccessConnection)
            AAdapt.Fill(DS, "Stock_F")
            AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_J] Where [NumInv] = " & (NumRec), AccessConnection)
            AAdapt.Fill(DS, "Stock_J")
            AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Number] = " & DS.Tables("Stock_F").Rows(0).Item("NumCode").ToString, AccessConnection)
            AAdapt.Fill(DS, "ACC_A")
            AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_B] Where [Number] = " & DS.Tables("Stock_F").Rows(0).Item("NCustomer").ToString, AccessConnection)
            AAdapt.Fill(DS, "ACC_B")
            AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_K] Where [NumInv] = " & (NumRec), AccessConnection)
            AAdapt.Fill(DS, "ACC_K")
        ElseIf DatabaseType = 2 Then
            MAdapt = New MySqlDataAdapter("SELECT * FROM Stock_F Where Number = " & (NumRec), MySQLConnection)
            MAdapt.Fill(DS, "Stock_F")
            MAdapt = New MySqlDataAdapter("SELECT * FROM Stock_J Where NumInv = " & (NumRec), MySQLConnection)
            MAdapt.Fill(DS, "Stock_J")
            MAdapt = New MySqlDataAdapter("SELECT * FROM ACC_A Where Number = " & DS.Tables("Stock_F").Rows(0).Item("NumCode").ToString, MySQLConnection)
            MAdapt.Fill(DS, "ACC_A")
            MAdapt = New MySqlDataAdapter("SELECT * FROM ACC_B Where Number = " & DS.Tables("Stock_F").Rows(0).Item("NCustomer").ToString, MySQLConnection)
            MAdapt.Fill(DS, "ACC_B")
            MAdapt = New MySqlDataAdapter("SELECT * FROM ACC_K Where NumInv = " & (NumRec), MySQLConnection)
            MAdapt.Fill(DS, "ACC_K")
        End If

        ' The report is fed every table loaded above, under report number 156.
        Call ClassReportE.Print_Crystal(DS, 156, True)
        DS.Clear()
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Call S_Save()
    End Sub

    ''' <summary>
    ''' Rows that are regenerated are those where column 7 is "UnPaid" with column 9 at zero, or
    ''' where column 8 is zero. And binds tighter than Or here. All other rows are kept, and new
    ''' parts are appended after them until Soler is covered.
    ''' </summary>
    Private Sub CmdRef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRef.Click
        On Error Resume Next
        If MsgBox(LMessage(24), 36, STitle) = MsgBoxResult.Yes Then
            Dim DD As Date = FPay.Value, Amount As Double
            Amount = Val(Soler.Text)
            Call DG_Size()

            ' l only counts the original rows, while i advances only past kept rows. RemoveAt
            ' shifts the next row into index i, so i must stay in place after a removal.
            i = 0
            For l As Integer = 0 To DG.RowCount - 1
                If DG.Item(7, i).Value = "UnPaid" And Val(DG.Item(9, i).Value) = 0 Or Val(DG.Item(8, i).Value) = 0 Then DG.Rows.RemoveAt(i) Else i = i + 1
            Next

            Call SumNumbers()
            i = DG.RowCount
            Soler.Text = Amount
            ' New rows start at i, the count of kept rows. Every row but the last allowed one gets
            ' Payment while at least Payment remains, otherwise it gets the remainder. For
            ' example, Soler 1000 and CPay 3 at 2 digits give 333.33, 333.33, then 1000 - 666.66 =
            ' 333.34.
            For l As Integer = i To (Val(CPay.Text) - 1)
                DG.RowCount = DG.RowCount + 1
                If l < (Val(CPay.Text) - 1) And (Val(Soler.Text) - Val(Total.Text)) >= Val(Payment.Text) Then DG.Item(0, l).Value = (Payment.Text) Else DG.Item(0, l).Value = Val(Soler.Text) - Val(Total.Text)

                ' The date is written before DD is stepped. A Pay value other than Monthly or
                ' Weekly gives every row the same date.
                DG.Item(1, l).Value = Format(DD, "dd/MM/yyyy")
                If Pay.Text = "Monthly" Then DD = DateAdd("M", 1, DD) Else If Pay.Text = "Weekly" Then DD = DateAdd("D", 7, DD)
                DG.Item(2, l).Value = ""
                DG.Item(3, l).Value = ""
                DG.Item(4, l).Value = ""
                DG.Item(5, l).Value = ""
                DG.Item(6, l).Value = ""
                DG.Item(7, l).Value = ""
                DG.Item(8, l).Value = ""
                DG.Item(9, l).Value = ""
                DG.Item(10, l).Value = ""

                Total.Text = Val(Total.Text) + Val(DG.Item(0, l).Value)

                ' With Users_Check(22) set, each row gets a reference built as count/row-SNumInv,
                ' for example 3/1- followed by SNumInv for the first of three rows, plus the type
                ' Promissory and the account in Code11/Name11.
                If Users_Check(22) Then
                    DG.Item(3, l).Value = CPay.Text & "/" & l + 1 & "-" & SNumInv
                    DG.Item(4, l).Value = "Promissory"
                    DG.Item(5, l).Value = Code11.Text
                    DG.Item(6, l).Value = Name11.Text
                End If
                ' The loop stops as soon as the running total equals Soler exactly. This can
                ' happen before CPay rows when a remainder row closes the gap early.
                If Val(Total.Text) = Val(Soler.Text) Then Exit For
            Next
            ' Fifty blank rows are added for manual entry. They add nothing to the sums because
            ' Val of a blank cell is 0.
            DG.RowCount = DG.RowCount + 50

            Call SumNumbers()
        End If
    End Sub

    ''' <summary>
    ''' Style 35 asks Yes/No/Cancel with a question icon. Cancel keeps the form open, and No closes
    ''' it without saving. Ok is reset to True first, so the final close depends only on what the
    ''' save path leaves in it.
    ''' </summary>
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        If CmdSave.Enabled And Users_Check(3) Then
            Dim T As Integer
            T = MsgBox(LMessage(17), 35, STitle)
            If T = vbCancel Then Exit Sub
            Ok = True

            Me.Cursor = Cursors.WaitCursor
            If T = vbYes Then Call S_Save()
            Me.Cursor = Cursors.Default
            If Ok Then Me.Close()
        Else
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' F10 and F12 act as the Save and Exit buttons by focusing the button and sending Enter. F10
    ''' does this only while saving is enabled.
    ''' </summary>
    Private Sub FrmSPE2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.Focus()
            Call SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.Focus()
            Call SendKeys.Send("{Enter}")
        End If
    End Sub

    ''' <summary>
    ''' The record number and invoice kind are copied first, so Fill_Card runs with NumRec and NoInv
    ''' already set.
    ''' </summary>
    Private Sub FrmSPE2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        NumRec = T_NumRec
        NoInv = tNoInv
        Call Fill_Card()
    End Sub

    ''' <summary>
    ''' A zero or non-numeric count is replaced by 1 to avoid dividing by zero. That assignment
    ''' re-enters this handler, now with 1. For example, Soler 1000 and CPay 3 at 2 digits give
    ''' Payment 333.33.
    ''' </summary>
    Private Sub CPay_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CPay.TextChanged
        If Val(CPay.Text) = 0 Then CPay.Text = 1
        Payment.Text = Math.Round(Val(Soler.Text) / Val(CPay.Text), Users_Digits)
    End Sub

    ''' <summary>
    ''' This also runs when SolD changes. Balance is whatever SolNet leaves after the SolD part and
    ''' the scheduled amount, for example 1200 - 200 - 1000 = 0.
    ''' </summary>
    Private Sub Soler_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Soler.TextChanged, SolD.TextChanged
        If Val(CPay.Text) = 0 Then CPay.Text = 1
        Balance.Text = Val(SolNet.Text) - Val(SolD.Text) - Val(Soler.Text)
        Payment.Text = Math.Round(Val(Soler.Text) / Val(CPay.Text), Users_Digits)
    End Sub

    ''' <summary>
    ''' The account is looked up by code among rows whose NoName is false. The first match gives
    ''' NumCode11 and Name11, and no match clears both. For Access the ? placeholder is positional,
    ''' so the parameter's name is ignored.
    ''' </summary>
    Private Sub Code11_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Code11.TextChanged
        On Error Resume Next
        If Code11.Text <> "" Then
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

            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode11 = Val(DS.Tables("ACC_A").Rows(0).Item("Number").ToString)
                Name11.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
            Else
                Name11.Text = "" : NumCode11 = 0
            End If
            ' The ACC_A table is emptied after each lookup, because Fill appends and Rows(0) would
            ' otherwise keep returning an older match.
            DS.Tables("ACC_A").Clear()
        Else
            Name11.Text = "" : NumCode11 = 0
        End If
    End Sub

    ''' <summary>
    ''' Enter in these fields moves focus on as Tab would.
    ''' </summary>
    Private Sub SolNet_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SolNet.KeyDown, SolD.KeyDown, CPay.KeyDown, FPay.KeyDown, Pay.KeyDown, Soler.KeyDown, Payment.KeyDown, Check21.KeyDown, Balance.KeyDown
        If e.KeyCode = Keys.Enter Then Call SendKeys.Send("{TAB}")
    End Sub

    ''' <summary>
    ''' F4 opens FrmALE1 preset through tCode/tName. A result of 1 or 6 (OK or Yes) copies column 1
    ''' of its current row into Code11, which then triggers the lookup above.
    ''' </summary>
    Private Sub Code11_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code11.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            Call SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim FrmAL1 As New FrmALE1
            tCode = Code11.Text : tName = Name11.Text
            i = FrmAL1.ShowDialog(Me)
            If i = 1 Or i = 6 Then Code11.Text = FrmAL1.DG.Item(1, FrmAL1.DG.CurrentRow.Index).Value
            FrmAL1.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Enter writes the editor's value back to LastCol/LastRow, then moves to the next visible
    ''' column. Escape hides the editor without writing back. Up and Down write back and then pass
    ''' the arrow key to DG.
    ''' </summary>
    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                ' On the last column, the cursor moves to column 0 of the next row unless the
                ' current row is already the last.
                If LastCol < DG.ColumnCount - 1 Then
                    i = DG.CurrentCell.ColumnIndex
                    Do While i < DG.ColumnCount - 1
                        i = i + 1
                        If DG.Columns.Item(i).Visible Then
                            DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                            Exit Do
                        End If
                    Loop

                    ' When the scan finds no visible column to the right, the cursor goes to column
                    ' 0 of the next row.
                    If i = DG.ColumnCount - 1 And Not DG.Columns.Item(i).Visible Then DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(0)

                ElseIf DG.CurrentRow.Index + 1 <> DG.RowCount Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(0)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                Text1.Visible = False
                DG.Focus()
            Case Keys.Up
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                Call SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                Call SendKeys.Send("{Down}")
        End Select
    End Sub

    ''' <summary>
    ''' This follows the same Enter and Escape rules as Text1_KeyDown, but the arrow keys are left
    ''' to the combo box.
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
                        If DG.Columns.Item(i).Visible Then
                            DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                            Exit Do
                        End If
                    Loop

                    If i = DG.ColumnCount - 1 And Not DG.Columns.Item(i).Visible Then DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(0)

                ElseIf DG.CurrentRow.Index + 1 <> DG.RowCount Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(0)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                ACombo1.Visible = False
                DG.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' This follows the same Enter and Escape rules as Text1_KeyDown, for the date editor.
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
                        If DG.Columns.Item(i).Visible Then
                            DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                            Exit Do
                        End If
                    Loop

                    If i = DG.ColumnCount - 1 And Not DG.Columns.Item(i).Visible Then DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(0)

                ElseIf DG.CurrentRow.Index + 1 <> DG.RowCount Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(0)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                TDate.Visible = False
                DG.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' F2 starts editing the current cell, and F3 copies the value from the row above. F4 depends
    ''' on the column: 5 and 6 search accounts by code or by name, 2 and 4 fill ACombo1 from
    ''' Stock_J.Note or ACC_K.Type, and 1 opens the date editor. F8 deletes a row under CmdRef's
    ''' removal rule, or when column 7 is blank.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next

        If DG.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                Call pEditGrid(Chr(0), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.F3 And DG.CurrentCell.RowIndex > 0 Then
                DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index).Value = DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index - 1).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 5 Then
                Call Activation_FrmAL1(DG.Item(5, DG.CurrentRow.Index).Value, "", -1)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 6 Then
                Call Activation_FrmAL1("", DG.Item(6, DG.CurrentRow.Index).Value, -1)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 2 Then
                Call Read_Text(ACombo1, "Stock_J", "Note")
                Call Activation_Item(1)
                ACombo1.Text = DG.Item(2, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 4 Then
                Call Read_Text(ACombo1, "ACC_K", "Type")
                Call Activation_Item(1)
                ACombo1.Text = DG.Item(4, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 1 Then
                Call Activation_Item(3)
                ' A blank date cell opens at FPay's date rather than failing in CDate.
                If DG.Item(1, DG.CurrentRow.Index).Value = "" Then TDate.Value = FPay.Value Else TDate.Value = CDate(DG.Item(1, DG.CurrentRow.Index).Value)
            ElseIf e.KeyCode = Keys.F8 And (DG.Item(7, DG.CurrentRow.Index).Value = "UnPaid" And Val(DG.Item(9, DG.CurrentRow.Index).Value) = 0 Or Val(DG.Item(8, DG.CurrentRow.Index).Value) = 0 Or DG.Item(7, DG.CurrentRow.Index).Value = "") Then
                DG.Rows.RemoveAt(DG.CurrentRow.Index)
                Call SumNumbers()
            ElseIf e.KeyCode = Keys.Enter Then
                ' Enter is swallowed so the grid does not move down a row itself. The same
                ' next-visible-column walk as in the editors runs instead.
                e.SuppressKeyPress = True ' Do Not Add Row in Grid 
                If DG.CurrentCell.ColumnIndex < DG.ColumnCount - 1 Then
                    i = DG.CurrentCell.ColumnIndex
                    Do While i < DG.ColumnCount - 1
                        i = i + 1
                        If DG.Columns.Item(i).Visible Then
                            DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                            Exit Do
                        End If
                    Loop

                    If i = DG.ColumnCount - 1 And Not DG.Columns.Item(i).Visible Then DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(0)

                ElseIf DG.CurrentRow.Index + 1 <> DG.RowCount Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(0)
                End If

                System.Windows.Forms.Application.DoEvents()
            End If
        End If
    End Sub

End Class
