' Shows the rows of one or two temporary tables in grids, with totals of quantities and net
' amounts and a returns percentage. On load the form copies the shared Checks flags and table
' names, sizes itself, builds the column lists in Get_Fields, and then calls Flex_Ref. Flex_Ref
' fills DT2 for DG, and DT1 for OldDG when that grid is shown, and then runs one aggregate query
' for the summary labels. The filter and column dialogs return through PassGo, after which the
' grids are reloaded. Index records which grid was clicked last, so print, export and report act
' on that grid. Closing the form drops the temporary tables.
Imports System.Data.OleDb
Public Class FrmBNE46
    ''' <summary>
    ''' Holds the last-column value of the chosen row. When it is not empty, Open_Form switches to
    ''' that connection while the detail form is open and switches back to DataName afterwards.
    ''' </summary>
    Dim LData As String
    Dim DS As New DataSet
    ''' <summary>
    ''' 0 means DG was clicked last and 1 means OldDG. Printing, export and the report read it, and
    ''' it starts at 0, so DG is used until OldDG is clicked.
    ''' </summary>
    Dim Index As Byte = 0
    Dim QIn, QOut As String
    Private DT1, DT2, DT3 As New DataTable
    ''' <summary>
    ''' Element 0 makes OldDG visible, and elements 1 to 11 keep the named columns visible in
    ''' Get_Fields. Me_Load replaces the whole array with Checks.
    ''' </summary>
    Private Check(25) As Boolean
    ''' <summary>
    ''' TableName feeds DG and TableName1 feeds OldDG. Me_FormClosing drops both from Temp.mdb.
    ''' </summary>
    Dim TableName As String = ""
    Dim TableName1 As String = ""
    Private Width_List As New ListBox
    Private Field_List As New ListBox
    Private Serial_List As New ListBox
    ''' <summary>
    ''' Appended directly after "[Number] &gt; 0" in every query, so a non-empty value must carry
    ''' its own leading space and connector.
    ''' </summary>
    Dim TSFilter As String
    Private STable As String
    Private Caption1_List As New ListBox
    Private Caption2_List As New ListBox
    Dim AAdapt As New OleDbDataAdapter
    ''' <summary>
    ''' SIn and SOut are the in and out money totals, SRet is the returns total, and SNRet is the
    ''' returns percentage.
    ''' </summary>
    Dim SIn, SOut, SRet, SNRet As Double
    ''' <summary>
    ''' Sets the captions and tool tips from the TWarehouses08 and LCommand text arrays. The four
    ''' labels join a caption with the current tGroup, tColor, tMensure and tCodeR values.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)

        Me.Text = TWarehouses08(0) + " - " + TWarehouses08(26) + " " + F_Date + " " + TWarehouses08(27) + " " + T_Date + " ..."

        NameI.Text = TWarehouses08(4) + " : " + tGroup
        SName.Text = TWarehouses08(28) + " : " + tColor
        Customer.Text = TWarehouses08(29) + " : " + tMensure
        ' Flex_Ref compares this exact text with TWarehouses08(30) + " : " + TWarehouses08(25) to
        ' decide whether amounts are scaled by SolM, so the format must stay as built here.
        SMoney.Text = TWarehouses08(30) + " : " + tCodeR

        TQtyIn.ToolTipText = TWarehouses08(31)
        SumIn.ToolTipText = TWarehouses08(32)
        TQtyOut.ToolTipText = TWarehouses08(33)
        SumOut.ToolTipText = TWarehouses08(34)
        SumRet.ToolTipText = TWarehouses08(35)
        NH.ToolTipText = TWarehouses08(36)

        P01.Text = LCommand(1) : P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11) : P02.ToolTipText = LCommand(12)
        P06.Text = LCommand(16) : P06.ToolTipText = LCommand(16)
        P07.Text = LCommand(23) : P07.ToolTipText = LCommand(23)
        P08.Text = LCommand(21) : P08.ToolTipText = LCommand(22)
        P09.Text = LCommand(19) : P09.ToolTipText = LCommand(20)
        P12.Text = LCommand(17) : P12.ToolTipText = LCommand(18)
    End Sub
    ''' <summary>
    ''' Builds the column lists in the same order as the SELECT in Flex_Ref: slot 0 is the hidden
    ''' Number, then the entries from Read_Records for 151, then hidden NumInv, CodeInv and NumCode.
    ''' Open_Form relies on those three being last.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Serial_List.Items.Clear() : Serial_List.Items.Add("0") : Field_List.Items.Clear()
        Width_List.Items.Clear() : Caption1_List.Items.Clear() : Caption2_List.Items.Clear()
        Field_List.Items.Add("Number") : Width_List.Items.Add("0") : Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 151)
        ' Count is read before the add, so each appended serial is the next index. If the list
        ' holds 0 to 9, NumInv gets 10, CodeInv 11 and NumCode 12.
        Serial_List.Items.Add(Serial_List.Items.Count) : Field_List.Items.Add("NumInv") : Width_List.Items.Add("0") : Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
        Serial_List.Items.Add(Serial_List.Items.Count) : Field_List.Items.Add("CodeInv") : Width_List.Items.Add("0") : Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
        Serial_List.Items.Add(Serial_List.Items.Count) : Field_List.Items.Add("NumCode") : Width_List.Items.Add("0") : Caption1_List.Items.Add("") : Caption2_List.Items.Add("")

        ' A width of 0 hides a column whose flag is off. For example, Check(7) = False hides both
        ' SolRet and Cost.
        For I = 0 To Field_List.Items.Count - 1
            Select Case Field_List.Items.Item(I)
                Case "Sgroup" : If Not Check(1) Then Width_List.Items.Item(I) = 0
                Case "Discount" : If Not Check(2) Then Width_List.Items.Item(I) = 0
                Case "VAT" : If Not Check(3) Then Width_List.Items.Item(I) = 0
                Case "Others" : If Not Check(4) Then Width_List.Items.Item(I) = 0
                Case "Note" : If Not Check(5) Then Width_List.Items.Item(I) = 0
                Case "Total" : If Not Check(6) Then Width_List.Items.Item(I) = 0
                Case "SolRet", "Cost" : If Not Check(7) Then Width_List.Items.Item(I) = 0
                Case "Money", "SolM" : If Not Check(8) Then Width_List.Items.Item(I) = 0
                Case "Ccode", "Customer" : If Not Check(9) Then Width_List.Items.Item(I) = 0
                Case "Spart" : If Not Check(10) Then Width_List.Items.Item(I) = 0
                Case "Norder" : If Not Check(11) Then Width_List.Items.Item(I) = 0
            End Select
        Next
    End Sub
    Private Sub Auto_Size()
        On Error Resume Next
        ' Set before the resize below, because setting Width and Height raises SizeChanged, which
        ' lays out DG from OldDG.Visible.
        OldDG.Visible = Check(0)
        Get_Fields()
        ' Places the form 20 pixels inside the main window and sizes it from FrmMain's tool strip
        ' width and height.
        Me.Top = 20 : Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        C_Labels()
    End Sub
    ''' <summary>
    ''' When OldDG is shown, DG is stacked below it and loses OldDG's height as well. Otherwise DG
    ''' keeps its Top and only its height changes. Each of the six summary labels takes one sixth of
    ''' SubTotal's width.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        If OldDG.Visible Then
            DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - OldDG.Height - 66
            DG.Top = OldDG.Top + OldDG.Height + 10
        Else
            DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 56
        End If
        TQtyIn.Width = SubTotal.Width / 6
        TQtyOut.Width = SubTotal.Width / 6
        SumIn.Width = SubTotal.Width / 6
        SumOut.Width = SubTotal.Width / 6
        SumRet.Width = SubTotal.Width / 6
        NH.Width = SubTotal.Width / 6
    End Sub
    ''' <summary>
    ''' Print, export and report need at least one row and permission 162.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P06.Enabled = Users_CheckL(162)
            P09.Enabled = Users_CheckL(162)
            P12.Enabled = Users_CheckL(162)
        Else
            P12.Enabled = False : P06.Enabled = False : P08.Enabled = False : P09.Enabled = False
        End If
        ' Runs after either branch, so P08's state comes only from Users_CheckL(0).
        P08.Enabled = Users_CheckL(0)
        NH.Visible = Users_CheckL(17) : SumRet.Visible = Users_CheckL(17)
        ' Clipboard copying in DG follows the print button's state.
        If P06.Enabled Then DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText Else DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
    End Sub
    ''' <summary>
    ''' Errors are caught through Err after each Fill and shown in a message box, and the method
    ''' then carries on. The summary labels are reset to zero first, so an empty result or a failed
    ''' query leaves zeros showing.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor : TempCon.Open()
        If OldDG.Visible Then
            ' The old binding is removed before DT1 is refilled and bound again.
            OldDG.DataBindings.Clear() : OldDG.DataMember = "" : OldDG.ClearSelection() : OldDG.DataSource = Nothing
            ' The column order here is Number, STable, NumInv, CodeInv, NumCode. It must match the
            ' lists from Get_Fields so that Flex_Size_Caption lines captions and widths up with
            ' columns.
            AAdapt = New OleDbDataAdapter("SELECT [Number], " + STable + ", [NumInv], [CodeInv], [NumCode] FROM [" + TableName1 + "] Where [Number] > 0" + TSFilter + " Order By [Number]", TempCon)
            ' Err is cleared just before Fill, so the check after it reports only a failure of
            ' this Fill.
            DT1.Clear() : Err.Clear() : AAdapt.Fill(DT1) : If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical)
            OldDG.DataSource = DT1
            Flex_Size_Caption(OldDG, Serial_List, Caption2_List, Width_List, Caption1_List)
        End If
        DG.DataBindings.Clear() : DG.DataMember = "" : DG.ClearSelection() : DG.DataSource = Nothing
        AAdapt = New OleDbDataAdapter("SELECT [Number], " + STable + ", [NumInv], [CodeInv], [NumCode] FROM [" + TableName + "] Where [Number] > 0" + TSFilter + " Order By [Number]", TempCon)
        DT2.Clear() : Err.Clear() : AAdapt.Fill(DT2) : If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical)
        DG.DataSource = DT2

        S_Enabled()
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        TQtyIn.Text = TWarehouses08(31) + " : 0" : SumIn.Text = TWarehouses08(32) + " : 0" : TQtyOut.Text = TWarehouses08(33) + " : 0" : SumOut.Text = TWarehouses08(34) + " : 0" : SumRet.Text = TWarehouses08(35) + " : 0" : NH.Text = TWarehouses08(36) + " : 0 %"

        If DG.RowCount > 0 Then
            ' If the money label shows TWarehouses08(25), amounts are converted row by row with
            ' SolM. They are multiplied when Users_Check(33) is set and divided otherwise. Any
            ' other label sums the raw values.
            If SMoney.Text = TWarehouses08(30) + " : " + TWarehouses08(25) Then
                If Users_Check(33) Then
                    ' TotalIn counts NetTotal only for rows whose CodeInv is 0, 2, 4, 10 or 38,
                    ' whose TypeE is not 'X' and whose QtyOut is 0. TotalOut does the same for
                    ' CodeInv 1, 3, 5, 6, 7, 8 or 39 with QtyIn 0. A CodeInv 2 row with NetTotal
                    ' 50 and SolM 2 adds 100 here.
                    AAdapt = New OleDbDataAdapter("Select Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([SolRet] * [SolM]) AS SumRet, Sum(IIf (([CodeInv] = 0 Or [CodeInv] = 2 Or [CodeInv] = 4 Or [CodeInv] = 10 Or [CodeInv] = 38) And [TypeE] <> 'X' And [QtyOut] = 0, [NetTotal] * [SolM], 0)) AS TotalIn, Sum(IIf (([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X' And [QtyIn] = 0, [NetTotal] * [SolM], 0)) AS TotalOut From [" + TableName + "] Where [Number] > 0" + TSFilter, TempCon)
                Else
                    ' Same sums as above, but divided by SolM. A CodeInv 2 row with NetTotal 50
                    ' and SolM 2 adds 25.
                    AAdapt = New OleDbDataAdapter("Select Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([SolRet] / [SolM]) AS SumRet, Sum(IIf (([CodeInv] = 0 Or [CodeInv] = 2 Or [CodeInv] = 4 Or [CodeInv] = 10 Or [CodeInv] = 38) And [TypeE] <> 'X' And [QtyOut] = 0, [NetTotal] / [SolM], 0)) AS TotalIn, Sum(IIf (([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X' And [QtyIn] = 0, [NetTotal] / [SolM], 0)) AS TotalOut From [" + TableName + "] Where [Number] > 0" + TSFilter, TempCon)
                End If
            Else
                AAdapt = New OleDbDataAdapter("Select Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([SolRet]) AS SumRet, Sum(IIf (([CodeInv] = 0 Or [CodeInv] = 2 Or [CodeInv] = 4 Or [CodeInv] = 10 Or [CodeInv] = 38) And [TypeE] <> 'X' And [QtyOut] = 0, [NetTotal], 0)) AS TotalIn, Sum(IIf (([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X' And [QtyIn] = 0, [NetTotal], 0)) AS TotalOut From [" + TableName + "] Where [Number] > 0" + TSFilter, TempCon)
            End If
            QOut = "" : SOut = 0 : SRet = 0 : SNRet = 0
            ' Fill appends to DS under TableName. DS.Clear at the end of the method keeps row 0
            ' the result of this query on the next refresh.
            Err.Clear() : AAdapt.Fill(DS, TableName) : If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical)
            QIn = "" : SIn = 0
            If DS.Tables(TableName).Rows.Count > 0 Then
                ' A sum over no matching rows is null, and its text gives Val 0. Quantities round
                ' to 3 decimals and money to Users_Digits.
                QIn = Math.Round(Val(DS.Tables(TableName).Rows(0).Item("SQtyIn").ToString), 3)
                QOut = Math.Round(Val(DS.Tables(TableName).Rows(0).Item("SQtyOut").ToString), 3)
                SIn = Math.Round(Val(DS.Tables(TableName).Rows(0).Item("TotalIn").ToString), Users_Digits)
                SRet = Math.Round(Val(DS.Tables(TableName).Rows(0).Item("SumRet").ToString), Users_Digits)
                SOut = Math.Round(Val(DS.Tables(TableName).Rows(0).Item("TotalOut").ToString), Users_Digits)
                ' Returns are shown as a percent of out minus returns. SOut 1200 and SRet 200 give
                ' 200 * 100 / 1000 = 20. When SOut equals SRet the value stays 0 and no division
                ' happens.
                If (SOut - SRet) <> 0 Then SNRet = Math.Round(SRet * 100 / (SOut - SRet), 2)

                TQtyIn.Text = TWarehouses08(31) + " : " + QIn
                SumIn.Text = TWarehouses08(32) + " : " + Format(SIn, Users_Format)
                TQtyOut.Text = TWarehouses08(33) + " : " + QOut
                SumOut.Text = TWarehouses08(34) + " : " + Format(SOut, Users_Format)
                SumRet.Text = TWarehouses08(35) + " : " + Format(SRet, Users_Format)
                NH.Text = TWarehouses08(36) + " : " + Format(SNRet, Users_Format) + " %"
            End If
        End If

        TempCon.Close() : DS.Clear() : Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Escape closes the form and F5 reloads the grids and totals.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    Private Sub Me_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' The order matters: Check must be set before Auto_Size reads Check(0) and Get_Fields, and
        ' both table names before Flex_Ref. An empty filter shows every row with Number > 0.
        Check = Checks : TableName = TTi : TableName1 = TTi1 : Auto_Size() : TSFilter = "" : Flex_Ref()
    End Sub
    ''' <summary>
    ''' dbTemp is closed first so it can be reopened on Temp.mdb whatever it pointed at. TableName1
    ''' is dropped only when OldDG is visible, which follows Check(0).
    ''' </summary>
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If dbTemp.State = ConnectionState.Open Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Application.StartupPath + "\Temp\Temp.mdb")
        dbTemp.Execute("Drop table [" + TableName + "]") : If OldDG.Visible Then dbTemp.Execute("Drop table [" + TableName1 + "]")
        dbTemp.Close() : DT1.Clear() : DT2.Clear() : DT3.Clear()
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        ' 151 is the same number Get_Fields passes to Read_Records. When the dialog sets PassGo,
        ' SFilter becomes the new filter and the grids reload.
        T_NumRec = 151 : FrmFilterE.ShowDialog(Me)
        If PassGo Then TSFilter = SFilter : Flex_Ref()
    End Sub
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Header = TWarehouses08(37) + " " + NameI.Text + " " + TWarehouses08(26) + " - " + F_Date + " " + TWarehouses08(27) + " " + T_Date
        ' Only DG's printout carries the totals in its footer, because the summary query reads
        ' TableName, the table behind DG.
        If Index = 0 Then
            Footer = TQtyIn.Text + "    " + SumIn.Text + "    " + TQtyOut.Text + "    " + SumOut.Text + "    " + SumRet.Text + "    " + NH.Text
            ClassPrinterE.Print_DataGridView(DG)
        ElseIf Index = 1 Then
            Footer = ""
            ClassPrinterE.Print_DataGridView(OldDG)
        End If
    End Sub
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        ' After the column dialog the lists are rebuilt before the reload, so widths and captions
        ' match the new column set.
        T_NumRec = 151 : FrmFixedE.ShowDialog(Me)
        If PassGo Then Get_Fields() : Flex_Ref()
    End Sub
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        If Index = 0 Then ExpExcelE.DG = DG : ExpExcelE.ViewHide = True : ExpExcelE.ShowDialog(Me)
        If Index = 1 Then ExpExcelE.DG = OldDG : ExpExcelE.ViewHide = True : ExpExcelE.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Empties the Save and FrmBN11 tables in Report.mdb and writes one Save row with the dates and
    ''' summary texts. It then copies the rows of the grid chosen by Index, loads both tables into
    ''' DataReportSet, and prints report 243.
    ''' </summary>
    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click
        On Error Resume Next
        Dim SaveRs As New ADODB.Recordset
        If dbTemp.State = ConnectionState.Open Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Application.StartupPath + "\Report\Report.mdb")
        dbTemp.Execute("Delete * From [Save]") : dbTemp.Execute("Delete * From FrmBN11")
        ' A report file that cannot be opened or emptied stops the print here, so stale rows are
        ' not printed.
        If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical) : dbTemp.Close() : Exit Sub
        ' The header row is added only when Open_Rec returns 0.
        If Open_Rec(dbTemp, SaveRs, "Select * From [Save]") = 0 Then SaveRs.AddNew() : SaveRs.Fields("FDate").Value = F_Date : SaveRs.Fields("TDate").Value = T_Date : SaveRs.Fields("SMoney").Value = SMoney.Text : SaveRs.Fields("SName").Value = NameI.Text : SaveRs.Fields("Text01").Value = TQtyIn.Text : SaveRs.Fields("Text02").Value = TQtyOut.Text : SaveRs.Fields("Text03").Value = SumIn.Text : SaveRs.Fields("Text04").Value = SumOut.Text : SaveRs.Fields("Text05").Value = SumRet.Text : SaveRs.Fields("Text06").Value = NH.Text : SaveRs.Update()
        ' Reopens dbTemp on Temp.mdb because the source tables are there. The INSERT reaches
        ' Report.mdb through its IN clause.
        SaveRs.Close() : DS.Clear() : dbTemp.Close() : dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Application.StartupPath + "\Temp\Temp.mdb")

        If Index = 1 Then
            dbTemp.Execute("INSERT INTO FrmBN11 IN '" + Application.StartupPath + "\Report\Report.mdb' SELECT * FROM [" + TableName1 + "] Where [Number] > 0" + TSFilter + " Order By [Number]")
        Else
            dbTemp.Execute("INSERT INTO FrmBN11 IN '" + Application.StartupPath + "\Report\Report.mdb' SELECT * FROM [" + TableName + "] Where [Number] > 0" + TSFilter + " Order By [Number]")
        End If
        dbTemp.Close()
        ReportCon.Open() : DataReportAdapter = New OleDbDataAdapter("SELECT * FROM [FrmBN11]", ReportCon) : DataReportAdapter.Fill(DataReportSet, "FrmBN11")
        DataReportAdapter = New OleDbDataAdapter("SELECT * FROM [Save]", ReportCon) : DataReportAdapter.Fill(DataReportSet, "Save")
        ' DataReportSet is emptied after printing so the next report starts from no rows.
        ReportCon.Close() : ClassReportE.Print_Crystal(DataReportSet, 243, False) : DataReportSet.Clear()
    End Sub

    ''' <summary>
    ''' Reads the current row's last three columns as NumCode, CodeInv and NumInv, plus column 17,
    ''' then opens the detail form chosen by CodeInv. A CodeInv not listed opens nothing.
    ''' </summary>
    Private Sub Open_Form(Old As Boolean)
        On Error Resume Next
        If Old Then
            LData = OldDG.Item(OldDG.ColumnCount - 1, OldDG.CurrentRow.Index).Value
            tCodeInv = OldDG.Item(OldDG.ColumnCount - 2, OldDG.CurrentRow.Index).Value
            T_UUID = OldDG.Item(OldDG.ColumnCount - 3, OldDG.CurrentRow.Index).Value
            ' Unlike the three values above, which are counted from the end, this one uses the
            ' fixed position 17, so it depends on how many columns Read_Records supplies.
            tNoInv = OldDG.Item(17, OldDG.CurrentRow.Index).Value
        Else
            LData = DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value
            tCodeInv = DG.Item(DG.ColumnCount - 2, DG.CurrentRow.Index).Value
            T_UUID = DG.Item(DG.ColumnCount - 3, DG.CurrentRow.Index).Value
            tNoInv = DG.Item(17, DG.CurrentRow.Index).Value
        End If
        ' A row with NumCode always opens its form with ShowDialog and Tag "Freeze". That makes
        ' the switch back to DataName below happen only after the form closes. Rows without
        ' NumCode open modeless or modal depending on Users_Check(10).
        If LData <> "" Then GeneralConnection(LData, False)
        Select Case tCodeInv
            Case 1, 3
                Dim FrmI As New FrmVELLANO11 : GSearch(5) = "" : tCodeInv = -1 : New_Edit(9) = Users_CheckL(62)
                If LData = "" Then
                    If Users_Check(10) Then FrmI.Show(Me) Else FrmI.ShowDialog(Me)
                Else
                    FrmI.Tag = "Freeze" : FrmI.ShowDialog(Me)
                End If
            Case 0, 2
                Dim FrmI As New FrmVELLANO12 : GSearch(6) = "" : tCodeInv = -1 : New_Edit(8) = Users_CheckL(52)
                If LData = "" Then
                    If Users_Check(10) Then FrmI.Show(Me) Else FrmI.ShowDialog(Me)
                Else
                    FrmI.Tag = "Freeze" : FrmI.ShowDialog(Me)
                End If
            Case 4, 5, 6
                Dim FrmI As New FrmVELLANO13 : GSearch(7) = "" : tCodeInv = -1 : New_Edit(7) = Users_CheckL(72)
                If LData = "" Then
                    If Users_Check(10) Then FrmI.Show(Me) Else FrmI.ShowDialog(Me)
                Else
                    FrmI.Tag = "Freeze" : FrmI.ShowDialog(Me)
                End If
            Case 7, 8
                Dim FrmI As New FrmVELLANO20 : GSearch(11) = "" : tCodeInv = -1 : New_Edit(18) = Users_CheckL(102)
                If LData = "" Then
                    If Users_Check(10) Then FrmI.Show(Me) Else FrmI.ShowDialog(Me)
                Else
                    FrmI.Tag = "Freeze" : FrmI.ShowDialog(Me)
                End If
            Case 10
                ' This branch leaves tCodeInv at 10, while every other branch sets it to -1.
                Dim FrmI As New FrmBNE3 : GSearch(12) = "" : tCodeInv = 10 : New_Edit(2) = Users_CheckL(52)
                If LData = "" Then
                    If Users_Check(10) Then FrmI.Show(Me) Else FrmI.ShowDialog(Me)
                Else
                    FrmI.Tag = "Freeze" : FrmI.ShowDialog(Me)
                End If
            Case 11, 12, 13, 14, 15
                Dim FrmI As New FrmVELLANO50 : GSearch(13) = "" : tCodeInv = -1 : New_Edit(17) = Users_CheckL(112)
                If LData = "" Then
                    If Users_Check(10) Then FrmI.Show(Me) Else FrmI.ShowDialog(Me)
                Else
                    FrmI.Tag = "Freeze" : FrmI.ShowDialog(Me)
                End If
            Case 16, 17, 18
                Dim FrmI As New FrmVELLANO30 : GSearch(14) = "" : tCodeInv = -1 : New_Edit(15) = Users_CheckL(82)
                If LData = "" Then
                    If Users_Check(10) Then FrmI.Show(Me) Else FrmI.ShowDialog(Me)
                Else
                    FrmI.Tag = "Freeze" : FrmI.ShowDialog(Me)
                End If
            Case 20, 21, 22
                Dim FrmI As New FrmVELLANO40 : GSearch(17) = "" : tCodeInv = -1 : New_Edit(16) = Users_CheckL(92)
                If LData = "" Then
                    If Users_Check(10) Then FrmI.Show(Me) Else FrmI.ShowDialog(Me)
                Else
                    FrmI.Tag = "Freeze" : FrmI.ShowDialog(Me)
                End If
            Case 38, 39
                Dim FrmI As New FrmVELLANO80 : GSearch(21) = "" : tCodeInv = -1 : New_Edit(33) = Users_EmpChk(82)
                If LData = "" Then
                    If Users_Check(10) Then FrmI.Show(Me) Else FrmI.ShowDialog(Me)
                Else
                    FrmI.Tag = "Freeze" : FrmI.ShowDialog(Me)
                End If
        End Select
        If LData <> "" Then GeneralConnection(DataName, False)
    End Sub
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        ' Suppressing the key stops the grid from moving to the next row before Open_Form reads
        ' CurrentRow.
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True : Open_Form(False)
        End If
    End Sub
    Private Sub DG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.RowCount > 0 Then Open_Form(False)
    End Sub
    Private Sub OldDG_KeyDown(sender As Object, e As KeyEventArgs) Handles OldDG.KeyDown
        If e.KeyCode = Keys.Enter And OldDG.RowCount > 0 Then
            e.SuppressKeyPress = True : Open_Form(True)
        End If
    End Sub
    Private Sub OldDG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles OldDG.CellDoubleClick
        If OldDG.RowCount > 0 Then Open_Form(True)
    End Sub

    ''' <summary>
    ''' Marks DG as the target for print, export and report.
    ''' </summary>
    Private Sub DG_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellClick
        Index = 0
    End Sub

    ''' <summary>
    ''' Marks OldDG as the target for print, export and report.
    ''' </summary>
    Private Sub OldDG_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles OldDG.CellClick
        Index = 1
    End Sub

    ''' <summary>
    ''' Both grids share this handler, which sets lavender rows alternating with white rows on each
    ''' of them.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting, OldDG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Lavender : OldDG.DefaultCellStyle.BackColor = Color.Lavender
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White : OldDG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
End Class
