' Event handlers for the form's command buttons: open child dialogs for the current record, export
' or print it, start a new record, delete its Stock_D rows and close with an optional save. The
' child dialogs and the save logic get their input through shared fields (tCode, tName, T_UUID,
' NewEdit and the flag Ok), so these fields are set before each dialog is shown or save is called.
' Both print paths empty tables in Report\Report.mdb and refill them for the current UUID. They
' then read those tables back into DataReportSet and pass it to Print_Crystal.
Partial Public Class FrmBNE1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One handler serves three buttons, and the sender's name picks the Tag given to FrmBME1:
    ''' CmdBar1 gives 0, CmdBar2 gives 1 and CmdBar3 gives 2. Any other name keeps the default 0.
    ''' The code, name and UUID are copied to shared fields first so the modal dialog can read them.
    ''' </summary>
    Private Sub CmdBar1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdBar3.Click, CmdBar2.Click, CmdBar1.Click
        On Error Resume Next
        Dim Cust As New FrmBME1
        tCode = SCode.Text
        tName = NameA.Text
        T_UUID = UUID
        Cust.Tag = 0
        If sender.Name = "CmdBar1" Then Cust.Tag = 0
        If sender.Name = "CmdBar2" Then Cust.Tag = 1
        If sender.Name = "CmdBar3" Then Cust.Tag = 2
        Cust.NewEdit = NewEdit
        Cust.ShowDialog(Me)
    End Sub

    Private Sub Label58_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label58.Click
        On Error Resume Next
        ' The dialog opens only when the form holds a record (NumRec not zero) and history view is
        ' off. Otherwise the click does nothing.
        If NumRec <> 0 And OpenHistory = False Then
            Dim Cust As New FrmBME2
            Cust.NewEdit = NewEdit
            tCode = SCode.Text
            tName = NameA.Text
            T_UUID = UUID
            Cust.ShowDialog(Me)
        End If
    End Sub

    Private Sub Label56_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label56.Click
        On Error Resume Next
        ' Same guard as the Label58 handler, but this one opens FrmBME3.
        If NumRec <> 0 And OpenHistory = False Then
            Dim Cust As New FrmBME3
            Cust.NewEdit = NewEdit
            tCode = SCode.Text
            tName = NameA.Text
            T_UUID = UUID
            Cust.ShowDialog(Me)
        End If
    End Sub

    Private Sub CmdXls1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdXls1.Click
        ' The export dialog receives the DG2 grid itself.
        ExpExcelE.DG = DG2
        ExpExcelE.ViewHide = False
        ExpExcelE.ShowDialog(Me)
    End Sub

    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        ' With Resume Next, an error in any step other than the clearing check below is skipped
        ' silently, and printing goes on.
        On Error Resume Next
        Dim rs As ADODB.Recordset = New ADODB.RecordsetClass
        NumP = 0
        If dbTemp.State = ADODB.ObjectStateEnum.adStateOpen Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb", "", "")
        dbTemp.Execute("Delete * From Stock_A")
        dbTemp.Execute("Delete * From Stock_B")
        dbTemp.Execute("Delete * From Stock_C")
        dbTemp.Execute("Delete * From FrmAN11")
        ' A report file that cannot be opened or emptied stops the print here, so stale rows are
        ' not printed.
        If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical, STitle) : dbTemp.Close() : Exit Sub
        ' Single quotes in UUID are doubled so they stay inside the SQL string literal. The
        ' Stock_B and Stock_C queries do the same.
        Read_To_DataSet("SELECT * FROM [Stock_A] Where [UUID] = '" & Replace(UUID, "'", "''") & "'", "Stock_A", DS)
        If DS.Tables("Stock_A").Rows.Count > 0 Then
            Open_Rec(dbTemp, rs, "Select * From [Stock_A]")
            Add_To_Other_File("Stock_A", 0, DS, rs, 0)
        End If
        Read_To_DataSet("SELECT * FROM [Stock_B] Where B_UUID = '" & Replace(UUID, "'", "''") & "'", "Stock_B", DS)
        If DS.Tables("Stock_B").Rows.Count > 0 Then
            Open_Rec(dbTemp, rs, "Select * From [Stock_B]")
            Add_To_Other_File("Stock_B", 0, DS, rs, 0)
        End If
        ' This fills ACombo2, and the Stock_C loop below uses its items as a lookup list.
        Read_TSale(ACombo2, False)
        Read_To_DataSet("SELECT * FROM [Stock_C] Where [C_UUID] = '" & Replace(UUID, "'", "''") & "' And [NumCode] > 0 Order By [Code]", "Stock_C", DS)
        Open_Rec(dbTemp, rs, "Select * From [Stock_C]")
        For r As Integer = 0 To DS.Tables("Stock_C").Rows.Count - 1
            Add_To_Other_File("Stock_C", r, DS, rs, 0)
            ' TPrice holds an index into ACombo2 and is replaced by that item's text. For example,
            ' a stored "2" gives Val 2, so the field becomes ACombo2.Items(2).
            rs.Fields("TPrice").Value = ACombo2.Items(CInt(Val(rs.Fields("TPrice").Value)))
            rs.Update()
        Next
        Open_Rec(dbTemp, rs, "Select * From [FrmAN11]")
        ' DG1, DG6 and DG4 rows all go into FrmAN11, told apart by Code 1, 2 or 3. NumP numbers
        ' them continuously across all three grids. For example, 3 DG1 rows get Numbers 1 to 3, 2
        ' DG6 rows get 4 and 5, and DG4 starts at 6.
        For r As Integer = 0 To DG1.RowCount - 1
            rs.AddNew()
            NumP += 1
            rs.Fields("Code").Value = 1
            rs.Fields("Number").Value = NumP
            rs.Fields("RecInv").Value = DG1.Item(0, r).Value
            rs.Fields("NOrder").Value = DG1.Item(1, r).Value
            rs.Fields("NoInv").Value = DG1.Item(2, r).Value
            rs.Fields("Money").Value = DG1.Item(3, r).Value
            rs.Fields("NumCode").Value = DG1.Item(4, r).Value
            rs.Fields("NameA").Value = DG1.Item(5, r).Value
            rs.Fields("NoteA").Value = DG1.Item(6, r).Value
            rs.Fields("CCode").Value = DG1.Item(7, r).Value
            rs.Fields("Customer").Value = DG1.Item(8, r).Value
            rs.Fields("SPart").Value = DG1.Item(9, r).Value
            rs.Fields("CodeI").Value = DG1.Item(10, r).Value
            rs.Fields("NameI").Value = DG1.Item(11, r).Value
            rs.Fields("SGroup").Value = DG1.Item(12, r).Value
            rs.Fields("Stock").Value = DG1.Item(13, r).Value
            rs.Update()
        Next
        For r As Integer = 0 To DG6.RowCount - 1
            rs.AddNew()
            NumP += 1
            rs.Fields("Code").Value = 2
            rs.Fields("Number").Value = NumP
            rs.Fields("RecInv").Value = DG6.Item(0, r).Value
            rs.Fields("NOrder").Value = DG6.Item(1, r).Value
            rs.Fields("NoInv").Value = DG6.Item(2, r).Value
            rs.Fields("Money").Value = DG6.Item(3, r).Value
            rs.Fields("NumCode").Value = DG6.Item(4, r).Value
            rs.Fields("NameA").Value = DG6.Item(5, r).Value
            rs.Fields("NoteA").Value = DG6.Item(6, r).Value
            rs.Fields("CCode").Value = DG6.Item(7, r).Value
            rs.Fields("Customer").Value = DG6.Item(8, r).Value
            rs.Fields("SPart").Value = DG6.Item(9, r).Value
            rs.Fields("CodeI").Value = DG6.Item(10, r).Value
            rs.Fields("NameI").Value = DG6.Item(11, r).Value
            rs.Fields("SGroup").Value = DG6.Item(12, r).Value
            rs.Fields("Stock").Value = DG6.Item(13, r).Value
            rs.Update()
        Next
        For r As Integer = 0 To DG4.RowCount - 1
            ' DG4 rows whose first cell is empty are skipped and use no number.
            If DG4(0, r).Value <> "" Then
                rs.AddNew()
                NumP += 1
                rs.Fields("Code").Value = 3
                rs.Fields("Number").Value = NumP
                rs.Fields("CodeA").Value = DG4.Item(0, r).Value
                rs.Fields("NameA").Value = DG4.Item(1, r).Value
                rs.Fields("CodeI").Value = DG4.Item(2, r).Value
                rs.Fields("Type").Value = DG4.Item(3, r).Value
                rs.Fields("UPrice").Value = Val(DG4.Item(4, r).Value)
                rs.Update()
            End If
        Next
        rs.Close()
        dbTemp.Close()
        ' Both datasets are cleared after use, so the next print does not carry over old rows.
        DS.Clear()
        ReportCon.Open()
        DataReportAdapter = New OleDb.OleDbDataAdapter(("SELECT * FROM [Stock_A]"), ReportCon)
        DataReportAdapter.Fill(DataReportSet, "Stock_A")
        DataReportAdapter = New OleDb.OleDbDataAdapter(("SELECT * FROM [Stock_B]"), ReportCon)
        DataReportAdapter.Fill(DataReportSet, "Stock_B")
        DataReportAdapter = New OleDb.OleDbDataAdapter(("SELECT * FROM [Stock_C]"), ReportCon)
        DataReportAdapter.Fill(DataReportSet, "Stock_C")
        DataReportAdapter = New OleDb.OleDbDataAdapter(("SELECT * FROM [FrmAN11]"), ReportCon)
        DataReportAdapter.Fill(DataReportSet, "FrmAN11")
        ReportCon.Close()
        ' The filled tables are read back through ReportCon into DataReportSet and passed to the
        ' report printer.
        ClassReportE.Print_Crystal(DataReportSet, 232, False)
        DataReportSet.Clear()
    End Sub

    Private Sub CmdBarCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdBarCode.Click
        On Error GoTo ErrBarCode
        ' Val turns a cancelled or non-numeric entry into 0. Only a count above zero prints
        ' anything.
        i = CInt(Val(InputBox(LMessage(30), STitle, "1")))
        If i > 0 Then
            Dim rs As ADODB.Recordset = New ADODB.RecordsetClass
            If dbTemp.State = ADODB.ObjectStateEnum.adStateOpen Then dbTemp.Close()
            dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb", "", "")
            dbTemp.Execute("Delete * From ACC_Y")
            dbTemp.Execute("Delete * From Stock_A")
            dbTemp.Execute("Delete * From Stock_B")
            ' The price is taken from UnitPrice2 at position Users_ItmPrice + 1, stored in tTPay
            ' and also passed to Get_Prices.
            tTPay = UnitPrice2(Users_ItmPrice + 1)
            Get_Prices(UnitPrice2(Users_ItmPrice + 1))
            ' ACC_Y rows are chosen by the Money column matching SMoney.Text.
            Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(SMoney.Text, "'", "''") & "'", "ACC_Y", DS)
            If DS.Tables("ACC_Y").Rows.Count > 0 Then
                Open_Rec(dbTemp, rs, "Select * From [ACC_Y]")
                Add_To_Other_File("ACC_Y", 0, DS, rs, 0)
            End If
            Read_To_DataSet("SELECT * FROM [Stock_A] Where [UUID] = '" & Replace(UUID, "'", "''") & "'", "Stock_A", DS)
            If DS.Tables("Stock_A").Rows.Count > 0 Then
                Open_Rec(dbTemp, rs, "Select * From [Stock_A]")
                ' The first Stock_A row is written i times, with the copy number 1 to i as the
                ' last argument. For example, an input of 3 writes three rows. Stock_B is handled
                ' the same way below.
                For r As Integer = 1 To i
                    Add_To_Other_File("Stock_A", 0, DS, rs, r)
                Next
            End If
            Read_To_DataSet("SELECT * FROM [Stock_B] Where B_UUID = '" & Replace(UUID, "'", "''") & "'", "Stock_B", DS)
            If DS.Tables("Stock_B").Rows.Count > 0 Then
                Open_Rec(dbTemp, rs, "Select * From [Stock_B]")
                For r As Integer = 1 To i
                    Add_To_Other_File("Stock_B", 0, DS, rs, r)
                Next
            End If
            rs.Close()
            dbTemp.Close()
            DS.Clear()
            ReportCon.Open()
            DataReportAdapter = New OleDb.OleDbDataAdapter(("SELECT * FROM [ACC_Y]"), ReportCon)
            DataReportAdapter.Fill(DataReportSet, "ACC_Y")
            ' The report's second table is read from StockAB, not from the Stock_A or Stock_B
            ' tables filled above.
            DataReportAdapter = New OleDb.OleDbDataAdapter(("SELECT * FROM [StockAB]"), ReportCon)
            DataReportAdapter.Fill(DataReportSet, "StockAB")
            ReportCon.Close()
            ClassReportE.Print_Crystal(DataReportSet, 233, False)
            DataReportSet.Clear()
        End If
        Exit Sub
ErrBarCode:
        ' On any error, the handler closes whichever connection is still open and clears both
        ' datasets before showing the message, so a later print starts from a clean state.
        If dbTemp.State = ADODB.ObjectStateEnum.adStateOpen Then dbTemp.Close()
        If ReportCon.State = System.Data.ConnectionState.Open Then ReportCon.Close()
        DS.Clear()
        DataReportSet.Clear()
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
    End Sub

    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        Dim k As Integer
        ' Ok is set True first, and the form resets only if Ok is still True after the optional
        ' save.
        Ok = True
        If CmdSave.Enabled And Users_Check(0) = True Then
            ' MsgBox returns 2 for Cancel, which aborts, and 6 for Yes, which saves first. No
            ' continues without saving. The prompt appears only when there are unsaved changes
            ' (CmdSave enabled) and Users_Check(0) is True.
            k = MsgBox(LMessage(18), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle)
            If k = 2 Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If k = 6 Then S_Save()
        End If
        If Ok Then
            Check_For_Edit("StockAB", NumRec, NewEdit, False, Now.Date, "", 0, False, NoTK.Text, True)
            ' Clearing UUID and setting NewEdit mark the card as a new, unsaved record before
            ' Fill_Card empties it.
            NewEdit = True : UUID = ""
            Fill_Card(False)
            SCode.Focus()
        End If
        ' This runs on every path that gets past Cancel, so the wait cursor set above never stays
        ' on.
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub

    Private Sub CmdMove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdMove.Click
        Dim Cust As New FrmBAE44
        ' Group and colour filters are cleared, so FrmBAE44 starts from the code alone.
        tCode = SCode.Text : tGroup = "" : tColor = ""
        ' Users_Check(10) decides whether FrmBAE44 opens modeless (Show) or modal (ShowDialog).
        If Users_Check(10) = True Then
            Cust.Show(Me)
        Else
            Cust.ShowDialog(Me)
        End If
    End Sub

    Private Sub CmdPrice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrice.Click
        On Error Resume Next
        ' Nothing happens with an empty code or when Check_Sync(True) returns True.
        If SCode.Text = "" Or Check_Sync(True) Then Exit Sub
        If MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            Open_Net()
            ' The history entry is written before DataDelete, with Last_UUID_History set to this
            ' record, and both run between Open_Net and Close_Net.
            Last_UUID_History = UUID
            History_Check(17, SCode.Text, "", NameA.Text)
            DataDelete("Stock_D", " Where [CodeB] = '" & Replace(SCode.Text, "'", "''") & "'", SCode.Text, "", 0, False)
            Close_Net()
        End If
    End Sub

    Private Sub Sub_Exit()
        Dim k As Integer
        ' The save prompt appears only with pending changes (CmdSave enabled) and Users_Check(3)
        ' True. In every other case the form closes at once with SExit True.
        If CmdSave.Enabled And Users_Check(3) = True Then
            k = MsgBox(LMessage(17), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle)
            ' On Cancel the sub returns without closing and leaves SExit as the caller set it.
            If k = 2 Then Exit Sub
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If k = 6 Then S_Save()
            Me.Cursor = Cursors.Default
            ' SExit records whether the close went ahead. A save that leaves Ok False keeps the
            ' form open.
            SExit = Ok
            If Ok = True Then Me.Close()
        Else
            SExit = True
            Me.Close()
        End If
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        ' SExit is reset first, so a cancelled exit leaves it False.
        SExit = False
        Sub_Exit()
    End Sub
End Class
