' Handles the buttons, header fields and keys of a stock document form that has three item grids
' (DG1, DG2, DG3). The grid handlers share one column layout: 0 and 1 hold values copied from
' Users_Stock and Users_Group, 8 is the quantity, 10 the unit price and 11 the amount. Every
' handler that changes grid rows ends by calling SumNumbers with that grid's number so the totals
' stay current. Form-level NumRec selects the card that Fill_Card, CmdPrint and S_Save work on.
' The shared Ok flag is checked after S_Save to decide whether a new card is started or the form
' closes, and i and j are shared scratch counters reused by several handlers.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Partial Public Class FrmSN3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Multiplies every nonzero quantity in DG3 by a factor the user types in. A zero or
    ''' non-numeric entry gives 0 and changes nothing. On Error Resume Next makes any failing cell
    ''' step be skipped instead of stopping the loop.
    ''' </summary>
    Private Sub CmdQty3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdQty3.Click
        On Error Resume Next
        Dim i As Integer
        If DG3.RowCount > 0 Then
            j = Val(InputBox("... أدخل العدد الذي تريد ضربه بالكميات", STitle, "1"))
            If j <> 0 Then
                With DG3
                    For i = 0 To .RowCount - 1
                        ' Rows with zero quantity are left alone, which also keeps the price step
                        ' below from dividing by zero.
                        If Val(.Item(8, i).Value) <> 0 Then
                            .Item(8, i).Value = Val(.Item(8, i).Value) * j
                            ' When a price exists the amount is rebuilt from it. For example,
                            ' quantity 3 times factor 2 gives 6, and 6 at price 2.5 gives amount
                            ' 15. When there is no price, the price is instead derived as amount
                            ' divided by the new quantity.
                            If Val(.Item(10, i).Value) <> 0 Then
                                .Item(11, i).Value = Math.Round(Val(.Item(8, i).Value) * Val(.Item(10, i).Value), Users_Digits)
                            Else
                                If Val(.Item(8, i).Value) <> 0 Then .Item(10, i).Value = Math.Round(Val(.Item(11, i).Value) / Val(.Item(8, i).Value), Users_Digits)
                            End If
                        End If
                    Next i
                End With
                ' Refreshes the totals for grid 3 after the quantities change.
                SumNumbers(3)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Imports rows from the grid in FrmExcel into DG1, inserting them just below the current row.
    ''' Nothing happens unless that dialog returns Yes.
    ''' </summary>
    Private Sub CmdXls1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls1.Click
        On Error Resume Next

        Dim FrmExcel As New FrmExcel, k As Integer, r As Integer

        If FrmExcel.ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then
            Me.Cursor = Cursors.WaitCursor
            ' For an empty grid the first row goes in at index 0. That insert makes RowCount 1, so
            ' every later row takes the Else branch and lands at i+1, keeping the imported rows in
            ' source order.
            If DG1.RowCount = 0 Then i = 0 Else i = DG1.CurrentRow.Index
            With FrmExcel.DG
                For r = 0 To .RowCount - 1
                    If DG1.RowCount = 0 Then
                        DG1.Rows.Insert(0)
                    Else
                        i += 1 : DG1.Rows.Insert(i)
                    End If

                    j = 0
                    ' Source columns are laid onto the visible DG1 columns in order, and hidden
                    ' columns are skipped. For example, with columns 0, 1 and 3 visible and column
                    ' 2 hidden, source columns 0, 1 and 2 fill DG1 columns 0, 1 and 3.
                    For k = 0 To DG1.ColumnCount - 1
                        If DG1.Columns(k).Visible = True Then
                            DG1.Item(k, i).Value = .Item(j, r).Value.ToString
                            j += 1
                        End If
                    Next k
                    ' Lets the form repaint and handle input during a long import.
                    System.Windows.Forms.Application.DoEvents()
                Next r
            End With
            SumNumbers(1)
            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Does the same import as CmdXls1_Click, but into DG2 and refreshing totals for grid 2.
    ''' </summary>
    Private Sub CmdXls2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls2.Click
        On Error Resume Next

        Dim FrmExcel As New FrmExcel, k As Integer, r As Integer

        If FrmExcel.ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then
            Me.Cursor = Cursors.WaitCursor
            If DG2.RowCount = 0 Then i = 0 Else i = DG2.CurrentRow.Index
            With FrmExcel.DG
                For r = 0 To .RowCount - 1
                    If DG2.RowCount = 0 Then
                        DG2.Rows.Insert(0)
                    Else
                        i += 1 : DG2.Rows.Insert(i)
                    End If

                    j = 0
                    For k = 0 To DG2.ColumnCount - 1
                        If DG2.Columns(k).Visible = True Then
                            DG2.Item(k, i).Value = .Item(j, r).Value.ToString
                            j += 1
                        End If
                    Next k
                    System.Windows.Forms.Application.DoEvents()
                Next r
            End With
            SumNumbers(2)
            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Does the same import as CmdXls1_Click, but into DG3 and refreshing totals for grid 3.
    ''' </summary>
    Private Sub CmdXls3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls3.Click
        On Error Resume Next

        Dim FrmExcel As New FrmExcel, k As Integer, r As Integer

        If FrmExcel.ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then
            Me.Cursor = Cursors.WaitCursor
            If DG3.RowCount = 0 Then i = 0 Else i = DG3.CurrentRow.Index
            With FrmExcel.DG
                For r = 0 To .RowCount - 1
                    If DG3.RowCount = 0 Then
                        DG3.Rows.Insert(0)
                    Else
                        i += 1 : DG3.Rows.Insert(i)
                    End If

                    j = 0
                    For k = 0 To DG3.ColumnCount - 1
                        If DG3.Columns(k).Visible = True Then
                            DG3.Item(k, i).Value = .Item(j, r).Value.ToString
                            j += 1
                        End If
                    Next k
                    System.Windows.Forms.Application.DoEvents()
                Next r
            End With
            SumNumbers(3)
            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Exports DG1 to an Excel file through the main form's shared SaveFileDialog1.
    ''' </summary>
    Private Sub CmdXls1_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls1_1.Click
        FrmMain.SaveFileDialog1.Filter = "Excel 2007 Workbook (*.xlsx) | *.xlsx|Excel 97-2003 Workbook (*.xls) | *.xls"
        ' FileName is cleared first so that a cancelled dialog leaves it empty and the export on
        ' the next line is skipped.
        FrmMain.SaveFileDialog1.FileName = ""
        FrmMain.SaveFileDialog1.Title = "Save As ..."
        FrmMain.SaveFileDialog1.InitialDirectory = ""
        FrmMain.SaveFileDialog1.ValidateNames = False
        FrmMain.SaveFileDialog1.ShowDialog()
        Me.Cursor = Cursors.WaitCursor
        ' FilterIndex tells Create_Excel_File which format was picked: 1 for the .xlsx entry, 2
        ' for the .xls entry.
        If FrmMain.SaveFileDialog1.FileName <> "" Then Create_Excel_File(FrmMain.SaveFileDialog1.FileName, DG1, FrmMain.SaveFileDialog1.FilterIndex)
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Does the same export as CmdXls1_1_Click, for DG2.
    ''' </summary>
    Private Sub CmdXls2_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls2_1.Click
        FrmMain.SaveFileDialog1.Filter = "Excel 2007 Workbook (*.xlsx) | *.xlsx|Excel 97-2003 Workbook (*.xls) | *.xls"
        FrmMain.SaveFileDialog1.FileName = ""
        FrmMain.SaveFileDialog1.Title = "Save As ..."
        FrmMain.SaveFileDialog1.InitialDirectory = ""
        FrmMain.SaveFileDialog1.ValidateNames = False
        FrmMain.SaveFileDialog1.ShowDialog()
        Me.Cursor = Cursors.WaitCursor
        If FrmMain.SaveFileDialog1.FileName <> "" Then Create_Excel_File(FrmMain.SaveFileDialog1.FileName, DG2, FrmMain.SaveFileDialog1.FilterIndex)
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Does the same export as CmdXls1_1_Click, for DG3.
    ''' </summary>
    Private Sub CmdXls3_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls3_1.Click
        FrmMain.SaveFileDialog1.Filter = "Excel 2007 Workbook (*.xlsx) | *.xlsx|Excel 97-2003 Workbook (*.xls) | *.xls"
        FrmMain.SaveFileDialog1.FileName = ""
        FrmMain.SaveFileDialog1.Title = "Save As ..."
        FrmMain.SaveFileDialog1.InitialDirectory = ""
        FrmMain.SaveFileDialog1.ValidateNames = False
        FrmMain.SaveFileDialog1.ShowDialog()
        Me.Cursor = Cursors.WaitCursor
        If FrmMain.SaveFileDialog1.FileName <> "" Then Create_Excel_File(FrmMain.SaveFileDialog1.FileName, DG3, FrmMain.SaveFileDialog1.FilterIndex)
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Serves both field buttons. It opens FrmFixed with T_NumRec set to 19 and, only when PassGo
    ''' is set afterwards, reloads the field settings and resizes all three grids.
    ''' </summary>
    Private Sub CmdFields_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFields1.Click, CmdFields2.Click
        Dim k As Integer

        T_NumRec = 19 : FrmFixed.ShowDialog(Me)
        If PassGo Then
            Get_Fields()
            DG_Size(1) : DG_Size(2) : DG_Size(3)

            ' Copies the first 15 captions onto the same 15 columns of every grid, so
            ' Caption2_List needs at least 15 items.
            For k = 0 To 14
                DG1.Columns(k).HeaderText = Caption2_List.Items(k)
                DG2.Columns(k).HeaderText = Caption2_List.Items(k)
                DG3.Columns(k).HeaderText = Caption2_List.Items(k)
            Next k
        End If
    End Sub

    ''' <summary>
    ''' Loads the current card's rows from Stock_F_G into DS, choosing the SQL Server or Access
    ''' connection by DatabaseType, and prints them.
    ''' </summary>
    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        On Error Resume Next
        If DatabaseType Then
            Adapt = New SqlDataAdapter("SELECT * FROM Stock_F_G Where [Number] = " & NumRec, GSQLConnection)
            Adapt.Fill(DS, "Stock_F_G")
        Else
            AAdapt = New OleDbDataAdapter("SELECT * FROM Stock_F_G Where [Number] = " & NumRec, AccessConnection)
            AAdapt.Fill(DS, "Stock_F_G")
        End If

        ' Report 62 is used when NoInv holds the correction label and report 61 otherwise. DS is
        ' cleared after each print so the next fill does not add to old rows.
        If NoInv.Text = "تصحيح" Then
            Print_Crystal(DS, 62, True) : DS.Clear()
        Else
            Print_Crystal(DS, 61, True) : DS.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Starts a blank card. If saving is possible and Users_Check(0) passes, it first asks whether
    ''' to save the current card.
    ''' </summary>
    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        Dim Msg As Boolean

        ' Ok is set True before the optional save and read after it, so the new card is only
        ' started if Ok is still True by then.
        Ok = True : Msg = CmdSave.Enabled And Users_Check(0)
        If Msg Then
            ' T_NumRec is reused here to hold the message box answer. A Cancel answer leaves the
            ' current card untouched.
            T_NumRec = MsgBox("هل تريد حفظ البطاقة قبل إنشاء بطاقة جديدة ؟", vbQuestion + vbAbortRetryIgnore + vbOKCancel, STitle)
            If T_NumRec = vbCancel Then
                Exit Sub
            Else
                Me.Cursor = Cursors.WaitCursor
                If T_NumRec = vbYes Then S_Save(False)
            End If
        End If

        If Ok Then
            ' The flag is set before Fill_Card runs with NumRec 0, which loads the empty card.
            New_Edit(15) = True
            NumRec = 0 : Fill_Card(False) : NumInv.Focus()
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        S_Save(True)
    End Sub

    ''' <summary>
    ''' Correction mode: rebuilds DG3 from every stocked item whose current balances are nonzero, so
    ''' the quantities can settle those balances.
    ''' </summary>
    Private Sub CmdMaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMaster.Click
        On Error Resume Next
        Dim dt As New DataTable()
        ' These locals hide the form-level NumRec and j, so the rounding work below does not
        ' change which card the form points to.
        Dim k As Double, NumRec As Double
        Dim n As Integer, j As Integer
        If MsgBox("هل أنت متأكد من التصحيح ؟", vbQuestion + vbYesNo, STitle) = vbYes Then
            Me.Cursor = Cursors.WaitCursor

            With DG3
                ' RowCount is read once when the loop starts, and each pass removes the top row,
                ' so the grid ends up empty.
                For n = 0 To .RowCount - 1
                    .Rows.RemoveAt(0)
                Next n

                If DatabaseType Then
                    GSQLCmd = New SqlCommand("Select Stock_A.Code AS SCode, Stock_B.Stock AS SStock, Stock_A.Type1 AS SType1, Stock_A.Type2 AS SType2, Stock_B.Mensure AS SMensure, Stock_B.Color AS SColor, Stock_B.NumNow1 AS SNumNow1, Stock_B.NumNow2 AS SNumNow2, Stock_A.NumType AS SNumType, Stock_A.NameA AS SNameA, Stock_A.[Group] AS SGroup, Stock_A.Serial1 AS SSerial1, Stock_A.Serial2 AS SSerial2, Stock_A.Money AS SMoney FROM Stock_A INNER JOIN Stock_B ON Stock_A.Number = Stock_B.Number Where (Stock_B.NumNow1 <> 0 OR Stock_B.NumNow2 <> 0) And Stock_A.NoPec = 'مخزنية' And Stock_A.NumType > 1 Order By Stock_A.[Group], Stock_A.Code, Stock_B.Stock", GSQLConnection)
                    ' i starts at -1 so that the first added row gets index 0.
                    GDR = GSQLCmd.ExecuteReader() : dt.Load(GDR) : GDR.Close() : i = -1
                Else
                    AccessCmd = New OleDbCommand("Select Stock_A.Code AS SCode, Stock_B.Stock AS SStock, Stock_A.Type1 AS SType1, Stock_A.Type2 AS SType2, Stock_B.Mensure AS SMensure, Stock_B.Color AS SColor, Stock_B.NumNow1 AS SNumNow1, Stock_B.NumNow2 AS SNumNow2, Stock_A.NumType AS SNumType, Stock_A.NameA AS SNameA, Stock_A.[Group] AS SGroup, Stock_A.Serial1 AS SSerial1, Stock_A.Serial2 AS SSerial2, Stock_A.Money AS SMoney FROM Stock_A INNER JOIN Stock_B ON Stock_A.Number = Stock_B.Number Where (Stock_B.NumNow1 <> 0 OR Stock_B.NumNow2 <> 0) And Stock_A.NoPec = 'مخزنية' And Stock_A.NumType > 1 Order By Stock_A.[Group], Stock_A.Code, Stock_B.Stock", AccessConnection)
                    AccessDR = AccessCmd.ExecuteReader() : dt.Load(AccessDR) : AccessDR.Close() : i = -1
                End If

                For j = 0 To (dt.Rows.Count - 1)
                    ' Negative NumNow2 is turned into whole units by dividing by NumType and
                    ' rounding up. For example, NumNow2 -25 with NumType 12 gives 25 Mod 12 = 1
                    ' and 25 \ 12 = 2, so NumRec becomes 3.
                    If Val(dt.Rows(j).Item("SNumNow2").ToString) < 0 Then
                        .RowCount += 1 : i += 1
                        k = Math.Abs(Val(dt.Rows(j).Item("SNumNow2").ToString)) Mod Val(dt.Rows(j).Item("SNumType").ToString)
                        NumRec = (Math.Abs(Val(dt.Rows(j).Item("SNumNow2").ToString)) \ Val(dt.Rows(j).Item("SNumType").ToString))
                        If k <> 0 Then NumRec += 1
                        .Item(0, i).Value = dt.Rows(j).Item("SStock").ToString
                        .Item(1, i).Value = dt.Rows(j).Item("SGroup").ToString
                        .Item(2, i).Value = dt.Rows(j).Item("SCode").ToString
                        .Item(3, i).Value = dt.Rows(j).Item("SNameA").ToString
                        .Item(4, i).Value = dt.Rows(j).Item("SSerial1").ToString
                        .Item(6, i).Value = dt.Rows(j).Item("SMensure").ToString
                        .Item(7, i).Value = dt.Rows(j).Item("SColor").ToString
                        ' The negative quantity is capped by NumNow1. With NumRec 3, a NumNow1 of
                        ' 5 gives -3 and a NumNow1 of 2 gives -2.
                        If Val(dt.Rows(j).Item("SNumNow1").ToString) > NumRec Then
                            .Item(8, i).Value = -Math.Round(NumRec, Users_Digits)
                        Else
                            .Item(8, i).Value = -Math.Round(Val(dt.Rows(j).Item("SNumNow1").ToString), Users_Digits)
                        End If
                        .Item(9, i).Value = dt.Rows(j).Item("SType1").ToString
                        ' The price comes from Get_UPrice using the item code, the unit in column
                        ' 9 and the price type in TSale, and the amount is quantity times price.
                        .Item(10, i).Value = Get_UPrice(.Item(2, i).Value, "", .Item(9, i).Value, TSale.Text, Users_SolM, Users_Money)
                        .Item(11, i).Value = Math.Round(Val(.Item(8, i).Value) * Val(.Item(10, i).Value), Users_Digits)
                        ' A row whose quantity rounds to zero is removed, and i steps back so the
                        ' next item reuses that index.
                        If Val(.Item(8, i).Value) = 0 Then
                            .Rows.RemoveAt(i) : i -= 1
                        End If
                    Else
                        If Val(dt.Rows(j).Item("SNumNow1").ToString) <> 0 Then
                            .RowCount += 1 : i += 1
                            ' k is NumNow1 counted in small units. For example, NumNow1 4 with
                            ' NumType 12 gives k 48.
                            k = Math.Abs(Val(dt.Rows(j).Item("SNumNow1").ToString)) * Val(dt.Rows(j).Item("SNumType").ToString)
                            .Item(0, i).Value = dt.Rows(j).Item("SStock").ToString
                            .Item(1, i).Value = dt.Rows(j).Item("SGroup").ToString
                            .Item(2, i).Value = dt.Rows(j).Item("SCode").ToString
                            .Item(3, i).Value = dt.Rows(j).Item("SNameA").ToString
                            .Item(4, i).Value = dt.Rows(j).Item("SSerial1").ToString
                            .Item(6, i).Value = dt.Rows(j).Item("SMensure").ToString
                            .Item(7, i).Value = dt.Rows(j).Item("SColor").ToString
                            ' If NumNow2 covers all of NumNow1, the quantity is NumNow1. Otherwise
                            ' it is the whole units in NumNow2, so NumNow2 30 with NumType 12
                            ' gives 2.
                            If Val(dt.Rows(j).Item("SNumNow2").ToString) >= k Then
                                .Item(8, i).Value = Math.Round(Math.Abs(Val(dt.Rows(j).Item("SNumNow1").ToString)), Users_Digits)
                            Else
                                .Item(8, i).Value = Math.Round(CLng(Val(dt.Rows(j).Item("SNumNow2").ToString)) \ CLng(Val(dt.Rows(j).Item("SNumType").ToString)), Users_Digits)
                            End If
                            .Item(9, i).Value = dt.Rows(j).Item("SType1").ToString
                            .Item(10, i).Value = Get_UPrice(.Item(2, i).Value, "", .Item(9, i).Value, TSale.Text, Users_SolM, Users_Money)
                            .Item(11, i).Value = Math.Round(Val(.Item(8, i).Value) * Val(.Item(10, i).Value), Users_Digits)
                            If Val(.Item(8, i).Value) = 0 Then
                                .Rows.RemoveAt(i) : i -= 1
                            End If
                        End If
                    End If
                    System.Windows.Forms.Application.DoEvents()
                Next j

                ' Adds 50 blank rows after the generated lines so more entries can be typed in.
                .RowCount += 50 : dt.Clear()
            End With

            SumNumbers(3) : Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Closes the form, first offering to save when saving is possible and Users_Check(3) passes.
    ''' After a save attempt the form closes only if Ok is still True.
    ''' </summary>
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Dim Msg As Boolean, Answer As Integer

        Msg = CmdSave.Enabled And Users_Check(3)
        If Msg Then
            Answer = MsgBox("هل تريد حفظ البطاقة قبل الإغلاق ؟", vbQuestion + vbAbortRetryIgnore + vbOKCancel, STitle)
            If Answer = vbCancel Then Exit Sub
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If Answer = vbYes Then S_Save(False)
            Me.Cursor = Cursors.Default
            If Ok Then Close()
        Else
            Close()
        End If
    End Sub

    ''' <summary>
    ''' F10, F9 and F12 focus the save, new or exit button and send Enter to it, which runs that
    ''' button's click handler. Save and new are only triggered while their buttons are enabled.
    ''' </summary>
    Private Sub FrmSN3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.Focus() : SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled = True Then
            CmdNew.Focus() : SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.Focus() : SendKeys.Send("{Enter}")
        End If
    End Sub

    ''' <summary>
    ''' NumRec is taken from T_NumRec, which must be set before the form loads. TSale is then
    ''' filled, and Fill_Card(True) loads the card.
    ''' </summary>
    Private Sub FrmSN3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dano = False
        NumRec = T_NumRec : Call Read_TSale(TSale)
        SFind = "" : Auto_Size()
        Fill_Card(True)
    End Sub

    ''' <summary>
    ''' The correction label shows the CmdMaster button, hides the grid tabs and fixes the price
    ''' type to a set text. Any other choice restores the tabs and the user's purchase price
    ''' setting.
    ''' </summary>
    Private Sub NoInv_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoInv.SelectedIndexChanged
        If NoInv.Text = "تصحيح" Then
            CmdMaster.Visible = True
            TabControl1.Visible = False : TSale.Enabled = False : TSale.Text = "آخر سعر تكلفة"
        Else
            CmdMaster.Visible = False
            TabControl1.Visible = True : TSale.Enabled = True : TSale.Text = Users_PurPrice
        End If
    End Sub

    ''' <summary>
    ''' Pressing Enter in these header fields moves focus to the next control, just as Tab does.
    ''' </summary>
    Private Sub NumInv_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SDate.KeyDown, NumInv.KeyDown, NoInv.KeyDown, SolOther.KeyDown
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}")
    End Sub

    ''' <summary>
    ''' Pressing Enter in TSale moves on and fills columns 0 and 1 of the first row of each grid
    ''' with the user's default stock and group, but only where they are blank.
    ''' </summary>
    Private Sub TSale_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TSale.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
            If DG1.Item(0, 0).Value = "" Then DG1.Item(0, 0).Value = Users_Stock
            If DG1.Item(1, 0).Value = "" Then DG1.Item(1, 0).Value = Users_Group
            If DG2.Item(0, 0).Value = "" Then DG2.Item(0, 0).Value = Users_Stock
            If DG2.Item(1, 0).Value = "" Then DG2.Item(1, 0).Value = Users_Group
            If DG3.Item(0, 0).Value = "" Then DG3.Item(0, 0).Value = Users_Stock
            If DG3.Item(1, 0).Value = "" Then DG3.Item(1, 0).Value = Users_Group
        End If
    End Sub

    ''' <summary>
    ''' Text1 is the in-place editor over DG1. Enter, Up and Down first commit its text to cell
    ''' (LastCol, LastRow) through PSetCellValue, while Escape hides it without committing.
    ''' </summary>
    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next

        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                ' Enter moves right to the next visible column. If only hidden columns remain, it
                ' moves to column 0 of the next row.
                If LastCol < DG1.ColumnCount - 1 Then
                    i = DG1.CurrentCell.ColumnIndex
                    Do While i < DG1.ColumnCount - 1
                        i += 1
                        If DG1.Columns(i).Visible = True Then
                            DG1.CurrentCell = DG1.Item(i, DG1.CurrentRow.Index)
                            Exit Do
                        End If
                    Loop

                    If i = DG1.ColumnCount - 1 AndAlso Not DG1.Columns(i).Visible Then
                        ' On a row change, columns 0 and 1 of the previous row are carried into
                        ' the new row wherever the new row's cells are blank.
                        gStr = DG1.Item(0, DG1.CurrentRow.Index).Value : gStr1 = DG1.Item(1, DG1.CurrentRow.Index).Value : DG1.CurrentCell = DG1.Item(0, DG1.CurrentRow.Index + 1)
                        If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = gStr
                        If DG1.Item(1, DG1.CurrentRow.Index).Value = "" Then DG1.Item(1, DG1.CurrentRow.Index).Value = gStr1
                    End If
                Else
                    ' From the last column the editor moves to the next row, except on the grid's
                    ' final row, where the cell stays put.
                    If DG1.CurrentRow.Index + 1 <> DG1.RowCount Then
                        gStr = DG1.Item(0, DG1.CurrentRow.Index).Value : gStr1 = DG1.Item(1, DG1.CurrentRow.Index).Value : DG1.CurrentCell = DG1.Item(0, DG1.CurrentRow.Index + 1)
                        If DG1.Item(0, DG1.CurrentRow.Index).Value = "" Then DG1.Item(0, DG1.CurrentRow.Index).Value = gStr
                        If DG1.Item(1, DG1.CurrentRow.Index).Value = "" Then DG1.Item(1, DG1.CurrentRow.Index).Value = gStr1
                    End If
                End If

            Case Keys.Escape
                bDoNotEdit = False : Text1.Visible = False : DG1.Focus()

            Case Keys.Up
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus() : SendKeys.Send("{Up}")

            Case Keys.Down
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus() : SendKeys.Send("{Down}")
        End Select
    End Sub

End Class
