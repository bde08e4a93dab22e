' Handles the toolbar buttons and shortcut keys of a form that edits a card of item lines held in
' the DG grid, whose cells are read by index 0 to 15. Copy and Cut store the current row in the
' shared CardG_ variables, and Paste inserts rows from them, so a paste repeats whatever was last
' copied or cut. Other handlers search the grid, scale quantities, import rows from FrmExcel,
' export to Excel, and print the saved card through a local report database. New, Save and Exit go
' through S_Save, and New and Exit then read the shared Ok flag to decide whether to continue.
Imports ADODB
Partial Public Class FrmSN4
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Captures every cell of the current row into the CardG_ variables for a later paste. Columns
    ''' 8, 14 and 15 go through Val, so a blank cell becomes 0 and "12abc" becomes 12. Under On
    ''' Error Resume Next, a read that fails leaves that variable at its earlier value and the rest
    ''' still run.
    ''' </summary>
    Private Sub CmdCopy_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdCopy.Click          ' نسخ
        On Error Resume Next
        ' An empty grid has no current row, so the DG.CurrentRow reads below would fail.
        If DG.RowCount = 0 Then Exit Sub
        CardG_Stock = DG.Item(0, DG.CurrentRow.Index).Value
        CardG_Group = DG.Item(1, DG.CurrentRow.Index).Value
        CardG_Code = DG.Item(2, DG.CurrentRow.Index).Value
        CardG_Name = DG.Item(3, DG.CurrentRow.Index).Value

        CardG_Money = DG.Item(4, DG.CurrentRow.Index).Value
        CardG_RMoney = DG.Item(5, DG.CurrentRow.Index).Value
        CardG_Mensure = DG.Item(6, DG.CurrentRow.Index).Value
        CardG_Color = DG.Item(7, DG.CurrentRow.Index).Value
        CardG_Qty = Val(DG.Item(8, DG.CurrentRow.Index).Value)

        CardG_Type = DG.Item(9, DG.CurrentRow.Index).Value
        CardG_Stock1 = DG.Item(10, DG.CurrentRow.Index).Value
        CardG_Note = DG.Item(11, DG.CurrentRow.Index).Value
        ' A blank date cell falls back to the card date in SDate, so the copied row carries a date
        ' instead of an empty string.
        If DG.Item(12, DG.CurrentRow.Index).Value = "" Then
            CardG_Date1 = Format(SDate.Value, R_Date)
        Else
            CardG_Date1 = Format(DG.Item(12, DG.CurrentRow.Index).Value, R_Date)
        End If
        If DG.Item(13, DG.CurrentRow.Index).Value = "" Then
            CardG_Date2 = Format(SDate.Value, R_Date)
        Else
            CardG_Date2 = Format(DG.Item(13, DG.CurrentRow.Index).Value, R_Date)
        End If

        CardG_UPrice = Val(DG.Item(14, DG.CurrentRow.Index).Value)
        CardG_Total = Val(DG.Item(15, DG.CurrentRow.Index).Value)
    End Sub

    ''' <summary>
    ''' Does the same capture as Copy, then blanks the row's cells instead of removing the row.
    ''' </summary>
    Private Sub CmdCut_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdCut.Click        ' قص
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        CardG_Stock = DG.Item(0, DG.CurrentRow.Index).Value
        CardG_Group = DG.Item(1, DG.CurrentRow.Index).Value
        CardG_Code = DG.Item(2, DG.CurrentRow.Index).Value
        CardG_Name = DG.Item(3, DG.CurrentRow.Index).Value

        CardG_Money = DG.Item(4, DG.CurrentRow.Index).Value
        CardG_RMoney = DG.Item(5, DG.CurrentRow.Index).Value
        CardG_Mensure = DG.Item(6, DG.CurrentRow.Index).Value
        CardG_Color = DG.Item(7, DG.CurrentRow.Index).Value
        CardG_Qty = Val(DG.Item(8, DG.CurrentRow.Index).Value)

        CardG_Type = DG.Item(9, DG.CurrentRow.Index).Value
        CardG_Stock1 = DG.Item(10, DG.CurrentRow.Index).Value
        CardG_Note = DG.Item(11, DG.CurrentRow.Index).Value
        If DG.Item(12, DG.CurrentRow.Index).Value = "" Then
            CardG_Date1 = Format(SDate.Value, R_Date)
        Else
            CardG_Date1 = Format(DG.Item(12, DG.CurrentRow.Index).Value, R_Date)
        End If
        If DG.Item(13, DG.CurrentRow.Index).Value = "" Then
            CardG_Date2 = Format(SDate.Value, R_Date)
        Else
            CardG_Date2 = Format(DG.Item(13, DG.CurrentRow.Index).Value, R_Date)
        End If

        CardG_UPrice = Val(DG.Item(14, DG.CurrentRow.Index).Value)
        CardG_Total = Val(DG.Item(15, DG.CurrentRow.Index).Value)

        ' Emptying the row rather than deleting it keeps the row count and every other row's
        ' position unchanged.
        DG.Item(0, DG.CurrentRow.Index).Value = ""
        DG.Item(1, DG.CurrentRow.Index).Value = ""
        DG.Item(2, DG.CurrentRow.Index).Value = ""
        DG.Item(3, DG.CurrentRow.Index).Value = ""
        DG.Item(4, DG.CurrentRow.Index).Value = ""
        DG.Item(5, DG.CurrentRow.Index).Value = ""
        DG.Item(6, DG.CurrentRow.Index).Value = ""
        DG.Item(7, DG.CurrentRow.Index).Value = ""
        DG.Item(8, DG.CurrentRow.Index).Value = ""
        DG.Item(9, DG.CurrentRow.Index).Value = ""
        DG.Item(10, DG.CurrentRow.Index).Value = ""
        DG.Item(11, DG.CurrentRow.Index).Value = ""
        DG.Item(12, DG.CurrentRow.Index).Value = ""
        DG.Item(13, DG.CurrentRow.Index).Value = ""
        DG.Item(14, DG.CurrentRow.Index).Value = ""
        DG.Item(15, DG.CurrentRow.Index).Value = ""
        ' SumNumbers runs after the blanking, so it works on the grid as it now stands.
        SumNumbers()
    End Sub

    Private Sub CmdPast_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdPast.Click      ' لصق
        On Error Resume Next
        ' Cancelling the prompt returns an empty string, and Val of it is 0, so no rows are
        ' inserted. Entering "3" inserts three copies.
        i = Val(InputBox("... أدخل عدد السجلات التي تريد إدراجها", STitle, "1"))
        For n As Integer = 1 To i
            ' On an empty grid the first row goes in at index 0. Otherwise each new row goes just
            ' below the current one and the current cell moves down in the same column, so
            ' repeated copies stack downward in order.
            If DG.RowCount = 0 Then
                DG.Rows.Insert(0)
                DG.CurrentCell = DG.Rows(0).Cells(0)
            Else
                DG.Rows.Insert(DG.CurrentRow.Index + 1)
                DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(DG.CurrentCell.ColumnIndex)
            End If
            DG.Item(0, DG.CurrentRow.Index).Value = CardG_Stock
            DG.Item(1, DG.CurrentRow.Index).Value = CardG_Group
            DG.Item(2, DG.CurrentRow.Index).Value = CardG_Code
            DG.Item(3, DG.CurrentRow.Index).Value = CardG_Name

            DG.Item(4, DG.CurrentRow.Index).Value = CardG_Money
            ' Column 5 takes Ins_Num of the stored value, or the raw stored value if that comes
            ' back blank. The result is written back to CardG_RMoney, so each further row in this
            ' loop starts from the previous row's column 5.
            DG.Item(5, DG.CurrentRow.Index).Value = Ins_Num(CardG_RMoney)
            If DG.Item(5, DG.CurrentRow.Index).Value = "" Then DG.Item(5, DG.CurrentRow.Index).Value = CardG_RMoney
            CardG_RMoney = DG.Item(5, DG.CurrentRow.Index).Value
            DG.Item(6, DG.CurrentRow.Index).Value = CardG_Mensure
            DG.Item(7, DG.CurrentRow.Index).Value = CardG_Color
            DG.Item(8, DG.CurrentRow.Index).Value = CardG_Qty

            DG.Item(9, DG.CurrentRow.Index).Value = CardG_Type
            DG.Item(10, DG.CurrentRow.Index).Value = CardG_Stock1
            DG.Item(11, DG.CurrentRow.Index).Value = CardG_Note
            DG.Item(12, DG.CurrentRow.Index).Value = CardG_Date1
            DG.Item(13, DG.CurrentRow.Index).Value = CardG_Date2

            DG.Item(14, DG.CurrentRow.Index).Value = CardG_UPrice
            DG.Item(15, DG.CurrentRow.Index).Value = CardG_Total
        Next n
        SumNumbers()
    End Sub

    ''' <summary>
    ''' Removes the current row only after a Yes to the confirmation, then runs SumNumbers and
    ''' returns focus to the grid.
    ''' </summary>
    Private Sub CmdDel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdDel.Click        ' حذف سجل
        If DG.RowCount = 0 Then Exit Sub
        If MsgBox("هل أنت متأكد من الحذف ؟", MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle) = vbYes Then
            DG.Rows.RemoveAt(DG.CurrentRow.Index)
            SumNumbers()
            DG.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Searches forward, starting one cell right of the current cell and moving row by row to the
    ''' last row, in visible columns only. It matches on the displayed FormattedValue and stops at
    ''' the first cell containing SFind. For example, from row 2 column 3 it tries row 2 from column
    ''' 4, then row 3 from column 0. There is no wrap to the top, and no message is shown when
    ''' nothing matches.
    ''' </summary>
    Private Sub CmdFind_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdFind.Click      ' بحث عن
        Dim c As Integer, i As Integer, r As Integer
        If DG.RowCount = 0 Then Exit Sub
        ' SFind keeps the last search text as the prompt's default. A cancelled prompt gives ""
        ' and ends the search.
        SFind = InputBox("... أدخل الجملة المطلوبة", STitle, SFind)
        If SFind = "" Then Exit Sub
        c = DG.CurrentCell.ColumnIndex + 1
        For r = DG.CurrentRow.Index To DG.RowCount - 1
            For i = c To DG.ColumnCount - 1
                If Not DG.Columns(i).Visible Then GoTo FindNext
                Ok = InStr(DG.Rows(r).Cells(i).FormattedValue, SFind)
                If Ok Then
                    DG.CurrentCell = DG.Rows(r).Cells(i)
                    DG.Rows(r).Cells(i).Selected = True
                    DG.Focus()
                    Exit Sub
                End If
FindNext:
            Next i
            ' Only the starting row begins mid-row. Every later row is scanned from column 0.
            c = 0
            Application.DoEvents()
        Next r
    End Sub

    ''' <summary>
    ''' Multiplies every non-zero quantity in column 8 by a factor the user enters. For example,
    ''' factor 12 turns 3 into 36. Blank or zero quantities stay as they are, and a factor of 0 or a
    ''' cancelled prompt changes nothing.
    ''' </summary>
    Private Sub CmdQty_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdQty.Click        ' تحويل كميات 
        On Error Resume Next
        If DG.RowCount <= 0 Then Exit Sub
        j = Val(InputBox("... أدخل العدد الذي تريد ضربه بالكميات", STitle, "1"))
        If j = 0 Then Exit Sub
        With DG
            For k As Integer = 0 To .RowCount - 1
                If Val(.Item(8, k).Value) <> 0 Then .Item(8, k).Value = Val(.Item(8, k).Value) * j
            Next k
        End With
        SumNumbers()
    End Sub

    ''' <summary>
    ''' After FrmExcel closes with Yes, its rows are inserted below the current row, or from the top
    ''' of an empty grid. Imported columns are placed in order onto the grid's visible columns only.
    ''' For example, with column 1 hidden, source column 0 goes to column 0 and source column 1 goes
    ''' to column 2.
    ''' </summary>
    Private Sub CmdXls_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdXls.Click        ' استيراد 
        On Error Resume Next
        Dim ObjNewFrmInvoice As New FrmExcel
        If ObjNewFrmInvoice.ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then
            Cursor = Cursors.WaitCursor
            If DG.RowCount = 0 Then
                i = 0
            Else
                i = DG.CurrentRow.Index
            End If
            For r As Integer = 0 To ObjNewFrmInvoice.DG.RowCount - 1
                ' When the grid starts empty, the first imported row goes to index 0 with i still
                ' 0. Later rows go to i + 1 and onward, keeping the import order.
                If DG.RowCount = 0 Then
                    DG.Rows.Insert(0)
                Else
                    i = i + 1
                    DG.Rows.Insert(i)
                End If
                j = 0
                For R2 As Integer = 0 To DG.ColumnCount - 1
                    If DG.Columns(R2).Visible = True Then
                        DG.Item(R2, i).Value = ObjNewFrmInvoice.DG.Item(j, r).Value.ToString
                        j = j + 1
                    End If
                Next R2
                Application.DoEvents()
            Next r
            SumNumbers()
            Cursor = Cursors.Default
        End If
    End Sub

    Private Sub CmdXls1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdXls1.Click      ' تصدير
        ' FilterIndex is 1 for .xlsx and 2 for .xls, and it is passed to Create_Excel_File along
        ' with the grid.
        FrmMain.SaveFileDialog1.Filter = "Excel 2007 Workbook (*.xlsx) | *.xlsx|Excel 97-2003 Workbook (*.xls) | *.xls"
        ' FileName is cleared before the dialog opens, so a cancelled dialog leaves it empty and
        ' the export is skipped.
        FrmMain.SaveFileDialog1.FileName = ""
        FrmMain.SaveFileDialog1.Title = "Save As ..."
        FrmMain.SaveFileDialog1.InitialDirectory = ""
        FrmMain.SaveFileDialog1.ValidateNames = False
        FrmMain.SaveFileDialog1.ShowDialog()
        Cursor = Cursors.WaitCursor
        If FrmMain.SaveFileDialog1.FileName <> "" Then Create_Excel_File(FrmMain.SaveFileDialog1.FileName, DG, FrmMain.SaveFileDialog1.FilterIndex)
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' T_NumRec is set to 21 before FrmFixed opens. Afterwards PassGo decides whether the field
    ''' settings and grid size are reloaded and the headers of columns 0 to 13 are taken from
    ''' Caption2_List.
    ''' </summary>
    Private Sub CmdFields_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdFields.Click  ' إظهار / إخفاء
        T_NumRec = 21
        FrmFixed.ShowDialog(Me)
        If PassGo Then
            Get_Fields()
            DG_Size()
            For k As Integer = 0 To 13
                DG.Columns(k).HeaderText = Caption2_List.Items.Item(k)
            Next k
        End If
    End Sub

    ''' <summary>
    ''' Prints the card as stored in the database under NumRec, not the grid, so unsaved edits do
    ''' not appear. It reads Stock_G from SQL Server or Access depending on DatabaseType. It then
    ''' rewrites the header, detail and constants tables of Report\Report.mdb, reads them back
    ''' through Stock_F_G, and hands the result to Print_Crystal.
    ''' </summary>
    Private Sub CmdPrint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdPrint.Click    ' طباعة
        On Error Resume Next
        Dim Rec As Recordset = New Recordset
        If DatabaseType Then
            Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_G]" & " Where [Number] = " & NumRec & " Order By [Num]", GSQLConnection)
            Adapt.Fill(DS, "Stock_G")
        Else
            AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_G]" & " Where [Number] = " & NumRec & " Order By [Num]", AccessConnection)
            AAdapt.Fill(DS, "Stock_G")
        End If
        ' Opening an ADODB connection that is already open raises an error, so any connection left
        ' open is closed first.
        If dbTemp.State = ADODB.ObjectStateEnum.adStateOpen Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb")
        ' Clearing the three report tables leaves only this card's data for the report to read.
        dbTemp.Execute("Delete * From [Stock_F]")
        dbTemp.Execute("Delete * From [Stock_G]")
        dbTemp.Execute("Delete * From [Constants]")

        Open_Rec(dbTemp, Rec, "Select * From [Stock_F]")
        Rec.AddNew()
        Rec.Fields("Number").Value = NumRec
        Rec.Fields("Date").Value = SDate.Value
        Rec.Fields("NumB").Value = NumB
        Rec.Fields("NumInv").Value = NumInv.Text
        ' The header total comes from the SumNum text box on the form, not from the stored rows.
        Rec.Fields("Total").Value = SumNum.Text
        Rec.Fields("Note").Value = Note.Text
        Rec.Update()

        Open_Rec(dbTemp, Rec, "Select * From [Stock_G]")
        For k As Integer = 0 To DS.Tables("Stock_G").Rows.Count - 1
            Rec.AddNew()
            ' Num is renumbered from the loop counter rather than copied from the source rows.
            Rec.Fields("Num").Value = k + 1
            Rec.Fields("Number").Value = NumRec
            Rec.Fields("Stock").Value = DS.Tables("Stock_G").Rows.Item(k)("Stock").ToString
            Rec.Fields("Group").Value = DS.Tables("Stock_G").Rows.Item(k)("Group").ToString
            Rec.Fields("Code").Value = DS.Tables("Stock_G").Rows.Item(k)("Code").ToString
            Rec.Fields("Name").Value = DS.Tables("Stock_G").Rows.Item(k)("Name").ToString
            Rec.Fields("Serial").Value = DS.Tables("Stock_G").Rows.Item(k)("Serial").ToString
            Rec.Fields("BarCode").Value = DS.Tables("Stock_G").Rows.Item(k + 1)("Stock").ToString

            Rec.Fields("Note").Value = DS.Tables("Stock_G").Rows.Item(k)("Note").ToString
            Rec.Fields("Mensure").Value = DS.Tables("Stock_G").Rows.Item(k)("Mensure").ToString
            Rec.Fields("Color").Value = DS.Tables("Stock_G").Rows.Item(k)("Color").ToString
            Rec.Fields("Date1").Value = DS.Tables("Stock_G").Rows.Item(k)("Date1").ToString
            Rec.Fields("Date2").Value = DS.Tables("Stock_G").Rows.Item(k)("Date2").ToString
            Rec.Fields("Type").Value = DS.Tables("Stock_G").Rows.Item(k)("Type").ToString
            Rec.Fields("TypeE").Value = DS.Tables("Stock_G").Rows.Item(k)("TypeE").ToString
            Rec.Fields("Qty").Value = DS.Tables("Stock_G").Rows.Item(k)("Qty").ToString
            Rec.Fields("UPrice").Value = DS.Tables("Stock_G").Rows.Item(k)("UPrice").ToString
            Rec.Fields("Total").Value = DS.Tables("Stock_G").Rows.Item(k)("Total").ToString
            Rec.Update()
            k = k + 1
        Next k

        Open_Rec(dbTemp, Rec, "Select * From [Constants]")
        Rec.AddNew()
        Rec.Fields("Number").Value = NumRec
        Rec.Fields("Title1").Value = Users_Title1
        Rec.Fields("Title2").Value = Users_Title2
        Rec.Fields("Title3").Value = Users_Title3
        Rec.Fields("Digits").Value = Users_Digits
        Rec.Update()

        Rec.Close()
        dbTemp.Close()
        ' DataAdapter.Fill adds rows to an existing table, so DS and DataReportSet are cleared
        ' after use. Otherwise the next print would include this card's rows again.
        DS.Clear()

        ReportCon.Open()
        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_F_G]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "Stock_F_G")
        ReportCon.Close()

        ClassReport.Print_Crystal(DataReportSet, 63, False)
        DataReportSet.Clear()
    End Sub

    ''' <summary>
    ''' When saving is possible and Users_Check(0) allows it, the user is asked to save first.
    ''' Cancel (2) aborts, and Yes saves through S_Save(False). The blank card is then loaded with
    ''' NumRec 0 only if Ok is still True after that.
    ''' </summary>
    Private Sub CmdNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdNew.Click        ' بطاقة جديدة
        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then    ' Check Save
            T_NumRec = MsgBox("هل تريد حفظ البطاقة قبل إنشاء بطاقة جديدة ؟", vbQuestion + vbYesNoCancel, STitle)
            If T_NumRec = 2 Then Exit Sub                         ' يتم الخروج عند الضغط على زر إلغاء 
            ' The wait cursor is set after the prompt and reset at the end, on every path except
            ' Cancel.
            Cursor = Cursors.WaitCursor
            If T_NumRec = vbYes Then S_Save(False)
        End If
        If Ok Then
            New_Edit(16) = True
            NumRec = 0
            Fill_Card(False)
            NumInv.Focus()
        End If
        Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdSave.Click      ' حفظ البطاقة
        ' Passes True to S_Save, while New and Exit pass False after their own prompts.
        S_Save(True)
    End Sub

    Private Sub CmdExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdExit.Click      ' غلق
        ' Uses the same save prompt as New, gated by Users_Check(3). If Ok is False after S_Save,
        ' the form stays open.
        If CmdSave.Enabled And Users_Check(3) Then
            Dim RGo As Integer = MsgBox("هل تريد حفظ البطاقة قبل الإغلاق ؟", vbQuestion + vbYesNoCancel, STitle)
            If RGo = 2 Then Exit Sub
            Ok = True
            Cursor = Cursors.WaitCursor
            If RGo = vbYes Then S_Save(False)
            Cursor = Cursors.Default
            If Ok Then Me.Close()
        Else
            Me.Close()
        End If
    End Sub

    Private Sub FrmSN4_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        ' F10, F9 and F12 focus the matching button and send Enter, so each shortcut runs the same
        ' Click handler and F10 and F9 respect the button's Enabled state.
        If e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.Focus()
            SendKeys.Send("{Enter}")
        End If
    End Sub

    Private Sub FrmSN4_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        dano = False
        ' The record to show is read from T_NumRec, which must be set before the form loads, and
        ' is then loaded by Fill_Card(True).
        NumRec = T_NumRec
        SFind = ""
        Auto_Size()
        Fill_Card(True)
    End Sub

    Private Sub NumInv_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles NumInv.KeyDown    ' عند ضغط مفتاح 
        ' Enter moves to the next control, as Tab would.
        If e.KeyCode = Keys.Return Then SendKeys.Send("{TAB}")          ' Enter
    End Sub

    Private Sub SDate_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles SDate.KeyDown    ' عند ضغط مفتاح 
        ' On Error Resume Next covers an empty grid, where DG.Item(0, 0) does not exist.
        On Error Resume Next
        If e.KeyCode = Keys.Return Then
            SendKeys.Send("{TAB}")          ' Enter
            ' When the date is confirmed, blank cells in columns 0, 1 and 10 of the first row are
            ' filled from Users_Stock and Users_Group. Column 10 also takes Users_Stock.
            If DG.Item(0, 0).Value = "" Then DG.Item(0, 0).Value = Users_Stock
            If DG.Item(1, 0).Value = "" Then DG.Item(1, 0).Value = Users_Group
            If DG.Item(10, 0).Value = "" Then DG.Item(10, 0).Value = Users_Stock
        End If
    End Sub
End Class
