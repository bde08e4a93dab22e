' Handles the toolbar buttons and clickable labels of a stock card form. Several handlers open
' child forms after copying the current code, name and UUID into shared variables (tCode, tName,
' T_UUID), so those variables must be set before each ShowDialog. The print and barcode handlers
' follow one path: empty tables in Report\Report.mdb, copy this card's rows and grid rows into
' them over ADO, read them back through ReportCon into DataReportSet, then hand that set to
' ClassReportA. The New and Exit handlers offer to save unsaved edits first and use the shared Ok
' flag to decide whether to go on.
Imports ACCOUNT.MdlConnection
Imports ACCOUNT.Module01
Imports ACCOUNT.Module02
Imports ACCOUNT.Module05
Imports System.Data.OleDb

Partial Public Class FrmBNA1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared by three buttons; the sender's name picks the Tag passed to FrmBMA1: CmdBar1 gives 0,
    ''' CmdBar2 gives 1, CmdBar3 gives 2.
    ''' </summary>
    Private Sub CmdBar1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdBar2.Click, CmdBar1.Click, CmdBar3.Click
        On Error Resume Next

        Dim frm As New FrmBMA1

        tCode = SCode.Text
        tName = NameA.Text
        T_UUID = UUID
        frm.Tag = 0
        If sender.Name = "CmdBar1" Then
            frm.Tag = 0
        ElseIf sender.Name = "CmdBar2" Then
            frm.Tag = 1
        ElseIf sender.Name = "CmdBar3" Then
            frm.Tag = 2
        End If
        frm.NewEdit = NewEdit
        frm.ShowDialog(Me)
    End Sub

    Private Sub Label58_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label58.Click
        On Error Resume Next

        ' Or does not short-circuit, but both operands are plain values, so the form opens only
        ' when a record exists and the history view is off.
        If NumRec = 0 Or OpenHistory Then Exit Sub
        Dim FrmBMA2 As New FrmBMA2
        FrmBMA2.NewEdit = NewEdit
        tCode = SCode.Text
        tName = NameA.Text
        T_UUID = UUID
        FrmBMA2.ShowDialog(Me)
    End Sub

    Private Sub Label56_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label56.Click
        On Error Resume Next

        If NumRec = 0 Or OpenHistory Then Exit Sub
        Dim FrmBMA3 As New FrmBMA3
        FrmBMA3.NewEdit = NewEdit
        tCode = SCode.Text
        tName = NameA.Text
        T_UUID = UUID
        FrmBMA3.ShowDialog(Me)
    End Sub

    Private Sub CmdXls1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls1.Click
        ' The export dialog works on the DG2 grid handed to it here; ViewHide is set to False
        ' before it is shown.
        ExpExcelA.DG = DG2
        ExpExcelA.ViewHide = False
        ExpExcelA.ShowDialog(Me)
    End Sub

    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        On Error Resume Next

        Dim RsTemp As New ADODB.Recordset, Dbf As Integer

        ' NumP numbers every row written to FrmAN11 across all three grids, so it starts again
        ' from zero on each print.
        NumP = 0
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb")
        dbTemp.Execute("Delete * From Stock_A")
        dbTemp.Execute("Delete * From Stock_B")
        dbTemp.Execute("Delete * From Stock_C")
        dbTemp.Execute("Delete * From FrmAN11")
        ' A report file that cannot be opened or emptied stops the print here, so stale rows are
        ' not printed.
        If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical, STitle) : dbTemp.Close() : Exit Sub

        Read_To_DataSet("SELECT * FROM [Stock_A] Where [UUID] = '" & UUID & "'", "Stock_A", DS)
        If DS.Tables("Stock_A").Rows.Count > 0 Then
            ' Only the first matching row (index 0) is copied into the report table.
            Open_Rec(dbTemp, RsTemp, "Select * From [Stock_A]")
            Add_To_Other_File("Stock_A", 0, DS, RsTemp, 0)
        End If


        Read_To_DataSet("SELECT * FROM [Stock_B] Where B_UUID = '" & UUID & "'", "Stock_B", DS)
        If DS.Tables("Stock_B").Rows.Count > 0 Then
            Open_Rec(dbTemp, RsTemp, "Select * From [Stock_B]")
            Add_To_Other_File("Stock_B", 0, DS, RsTemp, 0)
        End If

        ' TPrice in Stock_C holds a position in the ACombo2 list, and Read_TSale is called with
        ' ACombo2 before the loop below reads that list.
        Read_TSale(ACombo2, False)
        Read_To_DataSet("SELECT * FROM [Stock_C] Where [C_UUID] = '" & UUID & "' And [NumCode] > 0 " & "Order By [Code]", "Stock_C", DS)

        ' No row-count check is needed here: with no matching rows the loop runs zero times.
        Open_Rec(dbTemp, RsTemp, "Select * From [Stock_C]")
        For i = 0 To DS.Tables("Stock_C").Rows.Count - 1
            Add_To_Other_File("Stock_C", i, DS, RsTemp, 0)
            ' The numeric TPrice is replaced with the combo item at that position; for example
            ' TPrice 2 becomes the text of the third item.
            RsTemp.Fields("TPrice").Value = ACombo2.Items(Val(RsTemp.Fields("TPrice").Value))
            RsTemp.Update()
        Next


        Open_Rec(dbTemp, RsTemp, "Select * From [FrmAN11]")
        ' Code marks the source grid (1 for DG1, 2 for DG6, 3 for DG4). With 3 rows in DG1 and 2
        ' in DG6, Number runs 1 to 3, then 4 to 5, and DG4 rows go on from 6.
        For i = 0 To DG1.RowCount - 1
            RsTemp.AddNew()
            NumP = NumP + 1
            RsTemp.Fields("Code").Value = 1
            RsTemp.Fields("Number").Value = NumP
            RsTemp.Fields("RecInv").Value = DG1.Item(0, i).Value
            RsTemp.Fields("NOrder").Value = DG1.Item(1, i).Value
            RsTemp.Fields("NoInv").Value = DG1.Item(2, i).Value
            RsTemp.Fields("Money").Value = DG1.Item(3, i).Value
            RsTemp.Fields("NumCode").Value = DG1.Item(4, i).Value
            RsTemp.Fields("NameA").Value = DG1.Item(5, i).Value
            RsTemp.Fields("NoteA").Value = DG1.Item(6, i).Value
            RsTemp.Fields("CCode").Value = DG1.Item(7, i).Value
            RsTemp.Fields("Customer").Value = DG1.Item(8, i).Value
            RsTemp.Fields("SPart").Value = DG1.Item(9, i).Value
            RsTemp.Fields("CodeI").Value = DG1.Item(10, i).Value
            RsTemp.Fields("NameI").Value = DG1.Item(11, i).Value
            RsTemp.Fields("SGroup").Value = DG1.Item(12, i).Value
            RsTemp.Fields("Stock").Value = DG1.Item(13, i).Value
            RsTemp.Update()
        Next

        For i = 0 To DG6.RowCount - 1
            RsTemp.AddNew()
            NumP = NumP + 1
            RsTemp.Fields("Code").Value = 2
            RsTemp.Fields("Number").Value = NumP
            RsTemp.Fields("RecInv").Value = DG6.Item(0, i).Value
            RsTemp.Fields("NOrder").Value = DG6.Item(1, i).Value
            RsTemp.Fields("NoInv").Value = DG6.Item(2, i).Value
            RsTemp.Fields("Money").Value = DG6.Item(3, i).Value
            RsTemp.Fields("NumCode").Value = DG6.Item(4, i).Value
            RsTemp.Fields("NameA").Value = DG6.Item(5, i).Value
            RsTemp.Fields("NoteA").Value = DG6.Item(6, i).Value
            RsTemp.Fields("CCode").Value = DG6.Item(7, i).Value
            RsTemp.Fields("Customer").Value = DG6.Item(8, i).Value
            RsTemp.Fields("SPart").Value = DG6.Item(9, i).Value
            RsTemp.Fields("CodeI").Value = DG6.Item(10, i).Value
            RsTemp.Fields("NameI").Value = DG6.Item(11, i).Value
            RsTemp.Fields("SGroup").Value = DG6.Item(12, i).Value
            RsTemp.Fields("Stock").Value = DG6.Item(13, i).Value
            RsTemp.Update()
        Next

        For i = 0 To DG4.RowCount - 1
            ' DG4 rows with a blank first cell are skipped and do not use up a Number.
            If DG4.Item(0, i).Value <> "" Then
                RsTemp.AddNew()
                NumP = NumP + 1
                RsTemp.Fields("Code").Value = 3
                RsTemp.Fields("Number").Value = NumP
                RsTemp.Fields("CodeA").Value = DG4.Item(0, i).Value
                RsTemp.Fields("NameA").Value = DG4.Item(1, i).Value
                RsTemp.Fields("CodeI").Value = DG4.Item(2, i).Value
                RsTemp.Fields("Type").Value = DG4.Item(3, i).Value
                ' UPrice goes through Val, so a non-numeric cell is stored as 0 and not as text.
                RsTemp.Fields("UPrice").Value = Val(DG4.Item(4, i).Value)
                RsTemp.Update()
            End If
        Next

        ' The ADO recordset and connection are closed and DS is cleared before the report tables
        ' are read back through ReportCon.
        RsTemp.Close()
        dbTemp.Close()
        DS.Clear()

        ReportCon.Open()
        DataReportAdapter = New System.Data.OleDb.OleDbDataAdapter("SELECT * FROM [Stock_A]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "Stock_A")
        DataReportAdapter = New System.Data.OleDb.OleDbDataAdapter("SELECT * FROM [Stock_B]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "Stock_B")
        DataReportAdapter = New System.Data.OleDb.OleDbDataAdapter("SELECT * FROM [Stock_C]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "Stock_C")

        DataReportAdapter = New System.Data.OleDb.OleDbDataAdapter("SELECT * FROM [FrmAN11]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "FrmAN11")
        ReportCon.Close()

        ClassReportA.Print_Crystal(DataReportSet, 32, False)

        ' DataReportSet is cleared after printing so the next report does not add to these tables.
        DataReportSet.Clear()
    End Sub

    Private Sub CmdBarCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdBarCode.Click
        On Error GoTo ErrBarCode

        ' The copy count comes from the user with a default of 1. Cancel, non-numeric input or a
        ' value below 1 gives i <= 0 and ends the handler before any table is emptied.
        i = Val(InputBox(LMessage(30), STitle, "1"))
        If i <= 0 Then Exit Sub
        Dim RsTemp As New ADODB.Recordset, Dbf As Integer

        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb")
        dbTemp.Execute("Delete * From ACC_Y")
        dbTemp.Execute("Delete * From Stock_A")
        dbTemp.Execute("Delete * From Stock_B")

        ' The price slot is chosen by Users_ItmPrice offset by one, and the same entry is passed
        ' to Get_Prices.
        tTPay = UnitPrice1(Users_ItmPrice + 1)
        Get_Prices(UnitPrice1(Users_ItmPrice + 1))

        ' Quotes in SMoney are doubled so the text can sit inside the SQL literal.
        Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(SMoney.Text, "'", "''") & "'", "ACC_Y", DS)
        If DS.Tables("ACC_Y").Rows.Count > 0 Then
            Open_Rec(dbTemp, RsTemp, "Select * From [ACC_Y]")
            Add_To_Other_File("ACC_Y", 0, DS, RsTemp, 0)
        End If

        Read_To_DataSet("SELECT * FROM [Stock_A] Where [UUID] = '" & UUID & "'", "Stock_A", DS)
        If DS.Tables("Stock_A").Rows.Count > 0 Then
            Open_Rec(dbTemp, RsTemp, "Select * From [Stock_A]")
            ' The same first row is added i times, and the pass number Dbf goes to
            ' Add_To_Other_File, so asking for 3 copies writes three rows.
            For Dbf = 1 To i
                Add_To_Other_File("Stock_A", 0, DS, RsTemp, Dbf)
            Next
        End If


        Read_To_DataSet("SELECT * FROM [Stock_B] Where B_UUID = '" & UUID & "'", "Stock_B", DS)
        If DS.Tables("Stock_B").Rows.Count > 0 Then
            Open_Rec(dbTemp, RsTemp, "Select * From [Stock_B]")
            For Dbf = 1 To i
                Add_To_Other_File("Stock_B", 0, DS, RsTemp, Dbf)
            Next
        End If

        RsTemp.Close()
        dbTemp.Close()
        DS.Clear()

        ReportCon.Open()
        DataReportAdapter = New System.Data.OleDb.OleDbDataAdapter("SELECT * FROM [ACC_Y]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "ACC_Y")

        ' The barcode report reads StockAB together with ACC_Y.
        DataReportAdapter = New System.Data.OleDb.OleDbDataAdapter("SELECT * FROM [StockAB]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "StockAB")
        ReportCon.Close()

        ClassReportA.Print_Crystal(DataReportSet, 33, False)

        DataReportSet.Clear()
        Exit Sub
' Any error in the barcode path ends up here. Both connections are closed if open and both
' datasets are cleared, so the next attempt starts from a closed, empty state.
ErrBarCode:
        If dbTemp.State = 1 Then dbTemp.Close()
        If ReportCon.State = System.Data.ConnectionState.Open Then ReportCon.Close()
        DS.Clear()
        DataReportSet.Clear()
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
    End Sub

    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then
            ' vbOKCancel (1) plus vbAbortRetryIgnore (2) makes style 3, the Yes/No/Cancel box.
            ' Cancel leaves the card unchanged, Yes saves first, No discards the edits.
            Dim Answer As MsgBoxResult = MsgBox(LMessage(18), vbQuestion + vbOKCancel + vbAbortRetryIgnore, STitle)
            Select Case Answer
                Case vbCancel
                    Exit Sub
                Case Else
                    Me.Cursor = Cursors.WaitCursor
                    If Answer = vbYes Then S_Save()
            End Select
        End If
        ' Ok is set True at entry and checked after the optional save, so a new blank card is set
        ' up only while Ok is still true.
        If Ok Then
            Check_For_Edit("StockAB", NumRec, NewEdit, False, Now.Date, "", 0, False, NoTK.Text, True)
            ' NewEdit set True with UUID cleared marks the card as new before Fill_Card empties
            ' it.
            NewEdit = True
            UUID = ""
            Fill_Card(False)
            SCode.Focus()
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub

    Private Sub CmdMove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMove.Click
        Dim Forma As New FrmBAA44

        tCode = SCode.Text
        ' Group and colour filters are cleared so the opened form receives only the stock code.
        tGroup = ""
        tColor = ""

        ' Users_Check(10) decides whether the form opens modeless or modal.
        If Users_Check(10) Then
            Forma.Show(Me)
        Else
            Forma.ShowDialog(Me)
        End If
    End Sub

    Private Sub CmdPrice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrice.Click
        On Error Resume Next

        ' Nothing is deleted when no code is entered or when Check_Sync(True) returns true.
        If SCode.Text = "" Or Check_Sync(True) Then Exit Sub
        If MsgBox(LMessage(6), vbYesNo + vbCritical, STitle) = vbYes Then
            Open_Net()

            ' Last_UUID_History is set and the history entry is written before the Stock_D rows
            ' with this code are deleted.
            Last_UUID_History = UUID
            History_Check(17, SCode.Text, "", NameA.Text)

            DataDelete("Stock_D", " Where [CodeB] = '" & Replace(SCode.Text, "'", "''") & "'", SCode.Text, "", 0, False)

            Close_Net()
        End If

    End Sub

    Private Sub Sub_Exit()
        ' The same Yes/No/Cancel prompt as in CmdNew_Click. SExit copies Ok after the optional
        ' save, so the form closes and SExit is true only when Ok is still true.
        If CmdSave.Enabled And Users_Check(3) Then
            Dim Answer As MsgBoxResult = MsgBox(LMessage(17), vbQuestion + vbOKCancel + vbAbortRetryIgnore, STitle)
            Select Case Answer
                Case vbCancel
                    Exit Sub
                Case Else
                    Ok = True
                    Me.Cursor = Cursors.WaitCursor
                    If Answer = vbYes Then S_Save()
                    Me.Cursor = Cursors.Default
                    SExit = Ok
                    If Ok Then Me.Close()
            End Select
        Else
            SExit = True
            Me.Close()
        End If
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        ' SExit starts False so that choosing Cancel in Sub_Exit leaves it False.
        SExit = False
        Sub_Exit()
    End Sub

End Class
