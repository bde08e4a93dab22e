' Shows the rows of one or two Jet tables from Temp.mdb side by side, with a totals strip, and
' offers filtering, column setup, printing, Excel export, a Crystal report and drill-down into the
' source document of a row. Me_Load copies the global flags and table names, then Auto_Size builds
' the column lists through Get_Fields and sizes the form, and Flex_Ref loads the data. Flex_Ref
' fills OldDG from TableName1 (only while it is visible) and DG from TableName, then runs an
' aggregate query for the totals. The Index field records which of the two was last clicked, and
' the print, export and report buttons act on that one. On closing, the form drops the temp tables
' it read.
Imports ADODB
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Drawing

Public Class FrmBNE45
    ''' <summary>
    ''' Index is 0 after a click in DG and 1 after a click in OldDG. DT1 backs OldDG and DT2 backs
    ''' DG. DS only receives the totals query and is emptied at the end of every refresh.
    ''' </summary>
    Private LData As String, DS As New DataSet, Index As Byte = 0, QIn As String, QOut As String, DT1 As New DataTable, DT2 As New DataTable, DT3 As New DataTable
    ''' <summary>
    ''' The five ListBoxes are parallel lists: entry i of each describes column i of the SELECT, so
    ''' they must always be added to together. TSFilter is appended directly after "[Number] &gt; 0"
    ''' in every query, so it must be empty or start with a conjunction.
    ''' </summary>
    Private Check(25) As Boolean, TableName As String = "", TableName1 As String = "", Width_List As New ListBox, Field_List As New ListBox, Serial_List As New ListBox, TSFilter As String, STable As String
    ''' <summary>
    ''' Totals from the last refresh, which are also read back as label text when building the
    ''' report.
    ''' </summary>
    Private Caption1_List As New ListBox, Caption2_List As New ListBox, AAdapt As New OleDb.OleDbDataAdapter, SIn As Double, SOut As Double, SRet As Double, SNRet As Double

    ''' <summary>
    ''' Builds the window title from the F_Date to T_Date range, the header labels from global
    ''' values, and the button captions from LCommand.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Text = TWarehouses07(0) & " - " & TWarehouses07(26) & " " & F_Date & " " & TWarehouses07(27) & " " & T_Date & " ..."
        NameI.Text = TWarehouses07(1) & " : " & tGroup
        SName.Text = TWarehouses07(28) & " : " & tColor
        Customer.Text = TWarehouses07(29) & " : " & tMensure
        ' Flex_Ref later compares this exact text with TWarehouses07(30) & " : " &
        ' TWarehouses07(25) to pick which totals query to run, so the format here must stay in
        ' step with that check.
        SMoney.Text = TWarehouses07(30) & " : " & tCodeR
        TQtyIn.ToolTipText = TWarehouses07(31)
        SumIn.ToolTipText = TWarehouses07(32)
        TQtyOut.ToolTipText = TWarehouses07(33)
        SumOut.ToolTipText = TWarehouses07(34)
        SumRet.ToolTipText = TWarehouses07(35)
        NH.ToolTipText = TWarehouses07(36)

        P01.Text = LCommand(1) : P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11) : P02.ToolTipText = LCommand(12)
        P06.Text = LCommand(16) : P06.ToolTipText = LCommand(16)
        P07.Text = LCommand(23) : P07.ToolTipText = LCommand(23)
        P08.Text = LCommand(21) : P08.ToolTipText = LCommand(22)
        P09.Text = LCommand(19) : P09.ToolTipText = LCommand(20)
        P12.Text = LCommand(17) : P12.ToolTipText = LCommand(18)
    End Sub

    ''' <summary>
    ''' Rebuilds the column lists in the same order as the SELECT in Flex_Ref: [Number] first, the
    ''' columns added by Read_Records, then NumInv, CodeInv and NumCode last. All four fixed columns
    ''' get width 0. Open_Form finds its keys by counting back from the last column, so this order
    ''' must not change.
    ''' </summary>
    Private Sub Get_Fields()
        ' Any failing statement is skipped silently, so a failed Read_Records leaves only the
        ' fixed columns.
        On Error Resume Next
        Serial_List.Items.Clear() : Serial_List.Items.Add("0") : Field_List.Items.Clear() : Width_List.Items.Clear()
        Caption1_List.Items.Clear() : Caption2_List.Items.Clear() : Field_List.Items.Add("Number") : Width_List.Items.Add("0") : Caption1_List.Items.Add("") : Caption2_List.Items.Add("")

        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 150)
        ' The count is read before the Add, so it gives the next serial. If the list holds 8 items
        ' at this point, NumInv gets 8, CodeInv 9 and NumCode 10.
        Serial_List.Items.Add(Serial_List.Items.Count) : Field_List.Items.Add("NumInv") : Width_List.Items.Add("0") : Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
        Serial_List.Items.Add(Serial_List.Items.Count) : Field_List.Items.Add("CodeInv") : Width_List.Items.Add("0") : Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
        Serial_List.Items.Add(Serial_List.Items.Count) : Field_List.Items.Add("NumCode") : Width_List.Items.Add("0") : Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
        ' Each optional column is hidden (width 0) when its Check flag is off. Paired names share
        ' one flag, and any other column keeps the width Read_Records gave it.
        For i = 0 To Field_List.Items.Count - 1
            Select Case Field_List.Items(i)
                Case "Stock" : If Not Check(1) Then Width_List.Items(i) = 0
                Case "Discount" : If Not Check(2) Then Width_List.Items(i) = 0
                Case "VAT" : If Not Check(3) Then Width_List.Items(i) = 0
                Case "Others" : If Not Check(4) Then Width_List.Items(i) = 0
                Case "Note" : If Not Check(5) Then Width_List.Items(i) = 0
                Case "Total" : If Not Check(6) Then Width_List.Items(i) = 0
                Case "SolRet", "Cost" : If Not Check(7) Then Width_List.Items(i) = 0
                Case "Money", "SolM" : If Not Check(8) Then Width_List.Items(i) = 0
                Case "Ccode", "Customer" : If Not Check(9) Then Width_List.Items(i) = 0
                Case "Spart" : If Not Check(10) Then Width_List.Items(i) = 0
                Case "Norder" : If Not Check(11) Then Width_List.Items(i) = 0
                Case Else
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Check(0) must be applied before Flex_Ref and FormClosing run, because both do their OldDG
    ''' work only when it is visible. The form is sized to FrmMain with a 20-pixel margin.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        OldDG.Visible = Check(0) : Get_Fields() : Top = 20 : Left = 20 : Width = FrmMain.ToolStrip1.Width - 40 : Height = FrmMain.Height - 40 : C_Labels()
    End Sub

    ''' <summary>
    ''' DG takes the height left over. When OldDG is shown, DG is placed 10 pixels below it, which
    ''' is why the constant grows from 56 to 66. Each of the six total fields gets one sixth of
    ''' SubTotal.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        If OldDG.Visible Then
            DG.Height = Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - OldDG.Height - 66 : DG.Top = OldDG.Top + OldDG.Height + 10
        Else
            DG.Height = Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 56
        End If
        TQtyIn.Width = SubTotal.Width / 6 : TQtyOut.Width = SubTotal.Width / 6 : SumIn.Width = SubTotal.Width / 6 : SumOut.Width = SubTotal.Width / 6
        SumRet.Width = SubTotal.Width / 6 : NH.Width = SubTotal.Width / 6
    End Sub

    ''' <summary>
    ''' Must be called after DG is bound, since it reads DG.RowCount. P08 ends up depending only on
    ''' Users_CheckL(0), whatever the row count, while the totals for returns are shown only with
    ''' Users_CheckL(17).
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P06.Enabled = Users_CheckL(162) : P09.Enabled = Users_CheckL(162) : P12.Enabled = Users_CheckL(162)
        Else
            P12.Enabled = False : P06.Enabled = False : P08.Enabled = False : P09.Enabled = False
        End If
        P08.Enabled = Users_CheckL(0) : NH.Visible = Users_CheckL(17) : SumRet.Visible = Users_CheckL(17)

        ' Copying to the clipboard is allowed exactly when printing is.
        If P06.Enabled Then DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText Else DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
    End Sub

    ''' <summary>
    ''' OldDG and DG use the same column list and filter, so they share one caption and width
    ''' layout. The totals are reset to zero first, so an empty result or a failed query still shows
    ''' 0.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        Cursor = Cursors.WaitCursor : TempCon.Open()
        If OldDG.Visible Then
            ' Unbinding before DT1 loses its columns keeps the old column set off the grid while
            ' the table is rebuilt.
            OldDG.DataBindings.Clear() : OldDG.DataMember = "" : OldDG.ClearSelection() : OldDG.DataSource = Nothing
            AAdapt = New OleDb.OleDbDataAdapter("SELECT [Number], " & STable & ", [NumInv], [CodeInv], [NumCode] FROM [" & TableName1 & "] Where [Number] > 0" & TSFilter & " Order By [Number]", TempCon)
            ' Under Resume Next, Err is cleared right before Fill so that the check reports only a
            ' failure of this Fill.
            DT1.Clear() : DT1.Columns.Clear() : Err.Clear() : AAdapt.Fill(DT1) : If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical)
            OldDG.DataSource = DT1 : Flex_Size_Caption(OldDG, Serial_List, Caption2_List, Width_List, Caption1_List)
        End If

        DG.DataBindings.Clear() : DG.DataMember = "" : DG.ClearSelection() : DG.DataSource = Nothing
        AAdapt = New OleDb.OleDbDataAdapter("SELECT [Number], " & STable & ", [NumInv], [CodeInv], [NumCode] FROM [" & TableName & "] Where [Number] > 0" & TSFilter & " Order By [Number]", TempCon)
        DT2.Clear() : DT2.Columns.Clear() : Err.Clear() : AAdapt.Fill(DT2) : If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical)
        DG.DataSource = DT2 : S_Enabled() : Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        TQtyIn.Text = TWarehouses07(31) & " : 0" : SumIn.Text = TWarehouses07(32) & " : 0" : TQtyOut.Text = TWarehouses07(33) & " : 0"
        SumOut.Text = TWarehouses07(34) & " : 0" : SumRet.Text = TWarehouses07(35) & " : 0" : NH.Text = TWarehouses07(36) & " : 0 %"
        If DG.RowCount > 0 Then
            ' There are three query variants. When the currency label matches, every amount is
            ' converted by SolM, multiplied when Users_Check(33) holds and divided otherwise. For
            ' example, NetTotal 200 with SolM 4 gives 800 or 50. In every other case raw amounts
            ' are summed.
            If SMoney.Text = TWarehouses07(30) & " : " & TWarehouses07(25) Then
                If Users_Check(33) Then
                    ' TotalIn sums rows with CodeInv 0, 2, 4, 10 or 38 and no outgoing quantity.
                    ' TotalOut sums CodeInv 1, 3, 5, 6, 7, 8 or 39 with no incoming quantity. Rows
                    ' with TypeE 'X' count in neither sum.
                    AAdapt = New OleDb.OleDbDataAdapter("Select Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([SolRet] * [SolM]) AS SumRet, Sum(IIf (([CodeInv] = 0 Or [CodeInv] = 2 Or [CodeInv] = 4 Or [CodeInv] = 10 Or [CodeInv] = 38) And [TypeE] <> 'X' And [QtyOut] = 0, [NetTotal] * [SolM], 0)) AS TotalIn, Sum(IIf (([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X' And [QtyIn] = 0, [NetTotal] * [SolM], 0)) AS TotalOut From [" & TableName & "] Where [Number] > 0" & TSFilter, TempCon)
                Else
                    AAdapt = New OleDb.OleDbDataAdapter("Select Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([SolRet] / [SolM]) AS SumRet, Sum(IIf (([CodeInv] = 0 Or [CodeInv] = 2 Or [CodeInv] = 4 Or [CodeInv] = 10 Or [CodeInv] = 38) And [TypeE] <> 'X' And [QtyOut] = 0, [NetTotal] / [SolM], 0)) AS TotalIn, Sum(IIf (([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X' And [QtyIn] = 0, [NetTotal] / [SolM], 0)) AS TotalOut From [" & TableName & "] Where [Number] > 0" & TSFilter, TempCon)
                End If
            Else
                AAdapt = New OleDb.OleDbDataAdapter("Select Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([SolRet]) AS SumRet, Sum(IIf (([CodeInv] = 0 Or [CodeInv] = 2 Or [CodeInv] = 4 Or [CodeInv] = 10 Or [CodeInv] = 38) And [TypeE] <> 'X' And [QtyOut] = 0, [NetTotal], 0)) AS TotalIn, Sum(IIf (([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X' And [QtyIn] = 0, [NetTotal], 0)) AS TotalOut From [" & TableName & "] Where [Number] > 0" & TSFilter, TempCon)
            End If
            ' The result goes into DS under TableName. Because DS is cleared at the end, Rows(0)
            ' below is always this run's single aggregate row.
            QOut = "" : SOut = 0 : SRet = 0 : SNRet = 0 : Err.Clear() : AAdapt.Fill(DS, TableName) : If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical)
            QIn = "" : SIn = 0
            If DS.Tables(TableName).Rows.Count > 0 Then
                ' A Sum over no matching rows comes back as DBNull, whose ToString is empty, and
                ' Val turns that into 0. Quantities are rounded to 3 decimals and money to
                ' Users_Digits.
                QIn = Math.Round(Val(DS.Tables(TableName).Rows(0)("SQtyIn").ToString), 3)
                QOut = Math.Round(Val(DS.Tables(TableName).Rows(0)("SQtyOut").ToString), 3)
                SIn = Math.Round(Val(DS.Tables(TableName).Rows(0)("TotalIn").ToString), Users_Digits)
                SRet = Math.Round(Val(DS.Tables(TableName).Rows(0)("SumRet").ToString), Users_Digits)
                ' Returns as a percentage of sales net of returns: SOut 1100 and SRet 100 give
                ' 100*100/(1100-100) = 10 %. When SOut equals SRet the division is skipped and
                ' SNRet stays 0.
                SOut = Math.Round(Val(DS.Tables(TableName).Rows(0)("TotalOut").ToString), Users_Digits) : If SOut - SRet <> 0 Then SNRet = Math.Round((SRet * 100) / (SOut - SRet), 2)
                TQtyIn.Text = TWarehouses07(31) & " : " & QIn : SumIn.Text = TWarehouses07(32) & " : " & Format(SIn, Users_Format) : TQtyOut.Text = TWarehouses07(33) & " : " & QOut
                SumOut.Text = TWarehouses07(34) & " : " & Format(SOut, Users_Format) : SumRet.Text = TWarehouses07(35) & " : " & Format(SRet, Users_Format) : NH.Text = TWarehouses07(36) & " : " & Format(SNRet, Users_Format) & " %"
            End If
        End If
        TempCon.Close() : DS.Clear() : Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Escape closes the form and F5 reloads both tables and the totals.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close() : Exit Sub
        If e.KeyCode = Keys.F5 Then Flex_Ref()
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Check and both table names must be set before Auto_Size, because Get_Fields reads Check.
        ' The filter is reset so the first load is unfiltered.
        Check = Checks : TableName = TTi : TableName1 = TTi1 : Auto_Size() : TSFilter = "" : Flex_Ref()
    End Sub

    ''' <summary>
    ''' Drops the temp tables read by this form from Temp.mdb, reopening dbTemp there (ADODB state 1
    ''' means open). TableName1 is dropped only when OldDG was in use.
    ''' </summary>
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb") : dbTemp.Execute("Drop table [" & TableName & "]")
        If OldDG.Visible Then dbTemp.Execute("Drop table [" & TableName1 & "]")
        dbTemp.Close() : DT1.Clear() : DT2.Clear() : DT3.Clear()
    End Sub

#Region "Button Bar"

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        ' T_NumRec is set before the dialog opens. Both the new filter and the reload run only
        ' when the dialog sets PassGo.
        T_NumRec = 150 : FrmFilterE.ShowDialog(Me) : If PassGo Then TSFilter = SFilter : Flex_Ref()
    End Sub

    ''' <summary>
    ''' The printer reads the global Header and Footer. The totals go in the footer only when DG is
    ''' printed, and OldDG prints with an empty footer.
    ''' </summary>
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Header = TWarehouses07(37) & " " & NameI.Text & " " & TWarehouses07(26) & " - " & F_Date & " " & TWarehouses07(27) & " " & T_Date
        If Index = 0 Then
            Footer = TQtyIn.Text & "    " & SumIn.Text & "    " & TQtyOut.Text & "    " & SumOut.Text & "    " & SumRet.Text & "    " & NH.Text : ClassPrinterE.Print_DataGridView(DG)
        ElseIf Index = 1 Then
            Footer = "" : ClassPrinterE.Print_DataGridView(OldDG)
        End If
    End Sub

    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub

    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        ' Get_Fields runs again before the reload so the widths and captions set in the dialog
        ' apply to both grids.
        T_NumRec = 150 : FrmFixedE.ShowDialog(Me) : If PassGo Then Get_Fields() : Flex_Ref()
    End Sub

    ''' <summary>
    ''' Exports whichever grid received the last cell click.
    ''' </summary>
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        If Index = 0 Then
            ExpExcelE.DG = DG : ExpExcelE.ViewHide = True : ExpExcelE.ShowDialog(Me)
        ElseIf Index = 1 Then
            ExpExcelE.DG = OldDG : ExpExcelE.ViewHide = True : ExpExcelE.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Empties Save and FrmBN11 in Report.mdb so the report holds only this run. It writes one
    ''' header row of dates and total texts to Save, then copies the filtered rows of the chosen
    ''' temp table into FrmBN11, and prints report 242 from both tables.
    ''' </summary>
    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click
        On Error Resume Next
        Dim Rs As New Recordset
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb")
        dbTemp.Execute("Delete * From [Save]") : dbTemp.Execute("Delete * From FrmBN11")
        ' The header row is written only when Open_Rec returns 0.
        If Open_Rec(dbTemp, Rs, "Select * From [Save]") = 0 Then
            Rs.AddNew() : Rs.Fields("FDate").Value = F_Date : Rs.Fields("TDate").Value = T_Date : Rs.Fields("SMoney").Value = SMoney.Text : Rs.Fields("SName").Value = NameI.Text
            Rs.Fields("Text01").Value = TQtyIn.Text : Rs.Fields("Text02").Value = TQtyOut.Text : Rs.Fields("Text03").Value = SumIn.Text : Rs.Fields("Text04").Value = SumOut.Text
            Rs.Fields("Text05").Value = SumRet.Text : Rs.Fields("Text06").Value = NH.Text : Rs.Update()
        End If
        Rs.Close() : DS.Clear() : dbTemp.Close()

        ' The source tables live in Temp.mdb, so dbTemp is reopened there and the INSERT reaches
        ' Report.mdb through Jet's IN clause.
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        If Index = 1 Then
            dbTemp.Execute("INSERT INTO FrmBN11 IN '" & Application.StartupPath & "\Report\Report.mdb' SELECT * FROM [" & TableName1 & "] Where [Number] > 0" & TSFilter & " Order By [Number]")
        Else
            dbTemp.Execute("INSERT INTO FrmBN11 IN '" & Application.StartupPath & "\Report\Report.mdb' SELECT * FROM [" & TableName & "] Where [Number] > 0" & TSFilter & " Order By [Number]")
        End If
        dbTemp.Close()
        ' Both tables are loaded into DataReportSet for the report, and it is cleared after
        ' printing so the next run starts empty.
        ReportCon.Open() : DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [FrmBN11]", ReportCon) : DataReportAdapter.Fill(DataReportSet, "FrmBN11")
        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [Save]", ReportCon) : DataReportAdapter.Fill(DataReportSet, "Save") : ReportCon.Close()
        ClassReportE.Print_Crystal(DataReportSet, 242, False) : DataReportSet.Clear()
    End Sub

#End Region

    ''' <summary>
    ''' Reads the row's keys by position: NumCode (last column) into LData, CodeInv into tCodeInv,
    ''' NumInv into T_UUID, and column 17 into tNoInv. A non-empty LData switches GeneralConnection
    ''' to that source for the duration and back to DataName afterwards.
    ''' </summary>
    Private Sub Open_Form(ByVal Old As Boolean)
        On Error Resume Next
        If Old Then
            ' Column 17 is a fixed position, so it depends on how many columns Read_Records adds
            ' before it.
            LData = OldDG.Item(OldDG.ColumnCount - 1, OldDG.CurrentRow.Index).Value : tCodeInv = OldDG.Item(OldDG.ColumnCount - 2, OldDG.CurrentRow.Index).Value : T_UUID = OldDG.Item(OldDG.ColumnCount - 3, OldDG.CurrentRow.Index).Value : tNoInv = OldDG.Item(17, OldDG.CurrentRow.Index).Value
        Else
            LData = DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value : tCodeInv = DG.Item(DG.ColumnCount - 2, DG.CurrentRow.Index).Value : T_UUID = DG.Item(DG.ColumnCount - 3, DG.CurrentRow.Index).Value : tNoInv = DG.Item(17, DG.CurrentRow.Index).Value
        End If
        If LData <> "" Then GeneralConnection(LData, False)

        ' Chooses the document form from the CodeInv value. Codes not listed, such as 9, 19 or 23
        ' to 37, open nothing. tCodeInv is set to -1 before opening, except for code 10, which
        ' keeps 10.
        Select Case tCodeInv
            Case 1, 3 : Dim FrmS05 As New FrmVELLANO11 : GSearch(5) = "" : tCodeInv = -1 : New_Edit(9) = Users_CheckL(62)
                ' With no LData, Users_Check(10) chooses a modeless or a modal form. With LData,
                ' the form is tagged "Freeze" and always shown modally, so the reconnect to
                ' DataName at the end runs only after it closes.
                If LData = "" Then
                    If Users_Check(10) Then FrmS05.Show(Me) Else FrmS05.ShowDialog(Me)
                Else
                    FrmS05.Tag = "Freeze" : FrmS05.ShowDialog(Me)
                End If
            Case 0, 2 : Dim FrmS06 As New FrmVELLANO12 : GSearch(6) = "" : tCodeInv = -1 : New_Edit(8) = Users_CheckL(52)
                If LData = "" Then
                    If Users_Check(10) Then FrmS06.Show(Me) Else FrmS06.ShowDialog(Me)
                Else
                    FrmS06.Tag = "Freeze" : FrmS06.ShowDialog(Me)
                End If
            Case 4, 5, 6 : Dim FrmS07 As New FrmVELLANO13 : GSearch(7) = "" : tCodeInv = -1 : New_Edit(7) = Users_CheckL(72)
                If LData = "" Then
                    If Users_Check(10) Then FrmS07.Show(Me) Else FrmS07.ShowDialog(Me)
                Else
                    FrmS07.Tag = "Freeze" : FrmS07.ShowDialog(Me)
                End If
            Case 7, 8 : Dim FrmS11 As New FrmVELLANO20 : GSearch(11) = "" : tCodeInv = -1 : New_Edit(18) = Users_CheckL(102)
                If LData = "" Then
                    If Users_Check(10) Then FrmS11.Show(Me) Else FrmS11.ShowDialog(Me)
                Else
                    FrmS11.Tag = "Freeze" : FrmS11.ShowDialog(Me)
                End If
            Case 10 : Dim FrmS11 As New FrmBNE3 : GSearch(12) = "" : tCodeInv = 10 : New_Edit(2) = Users_CheckL(52)
                If LData = "" Then
                    If Users_Check(10) Then FrmS11.Show(Me) Else FrmS11.ShowDialog(Me)
                Else
                    FrmS11.Tag = "Freeze" : FrmS11.ShowDialog(Me)
                End If
            Case 11, 12, 13, 14, 15 : Dim FrmS13 As New FrmVELLANO50 : GSearch(13) = "" : tCodeInv = -1 : New_Edit(17) = Users_CheckL(112)
                If LData = "" Then
                    If Users_Check(10) Then FrmS13.Show(Me) Else FrmS13.ShowDialog(Me)
                Else
                    FrmS13.Tag = "Freeze" : FrmS13.ShowDialog(Me)
                End If
            Case 16, 17, 18 : Dim FrmS14 As New FrmVELLANO30 : GSearch(14) = "" : tCodeInv = -1 : New_Edit(15) = Users_CheckL(82)
                If LData = "" Then
                    If Users_Check(10) Then FrmS14.Show(Me) Else FrmS14.ShowDialog(Me)
                Else
                    FrmS14.Tag = "Freeze" : FrmS14.ShowDialog(Me)
                End If
            Case 20, 21, 22 : Dim FrmS17 As New FrmVELLANO40 : GSearch(17) = "" : tCodeInv = -1 : New_Edit(16) = Users_CheckL(92)
                If LData = "" Then
                    If Users_Check(10) Then FrmS17.Show(Me) Else FrmS17.ShowDialog(Me)
                Else
                    FrmS17.Tag = "Freeze" : FrmS17.ShowDialog(Me)
                End If
            Case 38, 39 : Dim FrmS21 As New FrmVELLANO80 : GSearch(21) = "" : tCodeInv = -1 : New_Edit(33) = Users_EmpChk(82)
                If LData = "" Then
                    If Users_Check(10) Then FrmS21.Show(Me) Else FrmS21.ShowDialog(Me)
                Else
                    FrmS21.Tag = "Freeze" : FrmS21.ShowDialog(Me)
                End If
        End Select
        If LData <> "" Then GeneralConnection(DataName, False)
    End Sub

    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        ' SuppressKeyPress stops the grid's own handling of Enter, so the row under the cursor is
        ' the one that gets opened.
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then e.SuppressKeyPress = True : Open_Form(False)
    End Sub

    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.RowCount > 0 Then Open_Form(False)
    End Sub

    Private Sub OldDG_KeyDown(sender As Object, e As KeyEventArgs) Handles OldDG.KeyDown
        If e.KeyCode = Keys.Enter And OldDG.RowCount > 0 Then e.SuppressKeyPress = True : Open_Form(True)
    End Sub

    Private Sub OldDG_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles OldDG.CellDoubleClick
        If OldDG.RowCount > 0 Then Open_Form(True)
    End Sub

    Private Sub DG_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellClick
        ' Index selects DG as the target for print, export and report.
        Index = 0
    End Sub

    Private Sub OldDG_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles OldDG.CellClick
        ' Index selects OldDG as the target for print, export and report.
        Index = 1
    End Sub

    ''' <summary>
    ''' One handler serves both grids and sets the same row colours on each.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting, OldDG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LavenderBlush : OldDG.DefaultCellStyle.BackColor = Color.LavenderBlush
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White : OldDG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

End Class
