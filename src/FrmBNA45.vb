''' <summary>
''' Shows the rows of the Jet tables named by TTi and TTi1 in two grids (DG always, OldDG only when
''' Check(0) is set), with column layout from parallel list boxes and in/out/return totals from an
''' aggregate query. Load copies Checks and the table names, then Auto_Size builds the layout and
''' Flex_Ref fills the grids and totals; every refresh, filter or field change reruns Flex_Ref with
''' the shared STable, TSFilter and lists. Index records the last clicked grid, which steers
''' printing, export and the Crystal report. On close both tables are dropped from Temp\Temp.mdb, so
''' the form owns them.
''' </summary>
Public Class FrmBNA45
    ''' <summary>
    ''' Last-column value of the chosen row; when non-empty, Open_Form switches GeneralConnection to
    ''' it before opening the document and back to DataName afterwards.
    ''' </summary>
    Dim LData As String
    ''' <summary>
    ''' Holds the one-row totals result in a table named after TableName; cleared at the end of each
    ''' Flex_Ref so the next Fill starts empty.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' 0 when DG was last clicked, 1 for OldDG; P06, P09 and P12 pick their grid or source table
    ''' from it.
    ''' </summary>
    Dim Index As Byte = 0
    ''' <summary>
    ''' Quantity totals kept as text for the status labels, rounded to 3 decimals.
    ''' </summary>
    Dim QIn As String
    Dim QOut As String
    ''' <summary>
    ''' DT1 backs OldDG and DT2 backs DG; DT3 is only cleared on closing.
    ''' </summary>
    Dim DT1 As New DataTable
    Dim DT2 As New DataTable
    Dim DT3 As New DataTable
    ''' <summary>
    ''' Replaced on load by Checks: index 0 shows OldDG, and 1 to 11 keep optional columns visible
    ''' in Get_Fields.
    ''' </summary>
    Dim Check(25) As Boolean
    Dim TableName As String = ""
    Dim TableName1 As String = ""
    ''' <summary>
    ''' The list boxes below are parallel: item J of each describes column J of the SELECT, so they
    ''' must stay equal in length and in the order Number, STable fields, NumInv, CodeInv, NumCode.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    ''' <summary>
    ''' Appended right after "[Number] &gt; 0" in every query, so it is either empty or starts with
    ''' its own connector such as " And"; it persists until the filter dialog changes it.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' Comma-separated column list placed between [Number] and [NumInv] in both grid SELECTs and
    ''' passed to Read_Records.
    ''' </summary>
    Dim STable As String
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' Reused for every query in Flex_Ref; each call replaces it with a new adapter.
    ''' </summary>
    Dim AAdapt As New OleDb.OleDbDataAdapter
    ''' <summary>
    ''' Money totals: SIn incoming, SOut outgoing, SRet returns, SNRet returns as a percentage of
    ''' net outgoing.
    ''' </summary>
    Dim SIn As Double
    Dim SOut As Double
    Dim SRet As Double
    Dim SNRet As Double
    ''' <summary>
    ''' Fills the caption, labels and button texts from the TWarehouses07 and LCommand text arrays,
    ''' and double-buffers DG to reduce flicker while scrolling.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Text = TWarehouses07(0) & " - " & TWarehouses07(26) & " " & F_Date & " " & TWarehouses07(27) & " " & T_Date & " ..."
        NameI.Text = TWarehouses07(1) & " : " & tGroup
        SName.Text = TWarehouses07(28) & " : " & tColor
        Customer.Text = TWarehouses07(29) & " : " & tMensure
        ' Flex_Ref compares this exact text against TWarehouses07(30) & " : " & TWarehouses07(25)
        ' to decide on currency conversion, so the " : " format must match there.
        SMoney.Text = TWarehouses07(30) & " : " & tCodeR
        TQtyIn.ToolTipText = TWarehouses07(31)
        SumIn.ToolTipText = TWarehouses07(32)
        TQtyOut.ToolTipText = TWarehouses07(33)
        SumOut.ToolTipText = TWarehouses07(34)
        SumRet.ToolTipText = TWarehouses07(35)
        NH.ToolTipText = TWarehouses07(36)
        P01.Text = LCommand(1)
        P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11)
        P02.ToolTipText = LCommand(12)
        P06.Text = LCommand(16)
        P06.ToolTipText = LCommand(16)
        P07.Text = LCommand(23)
        P07.ToolTipText = LCommand(23)
        P08.Text = LCommand(21)
        P08.ToolTipText = LCommand(22)
        P09.Text = LCommand(19)
        P09.ToolTipText = LCommand(20)
        P12.Text = LCommand(17)
        P12.ToolTipText = LCommand(18)
    End Sub
    ''' <summary>
    ''' Rebuilds the column lists: a hidden Number first, the configured fields appended by
    ''' Read_Records, then three hidden key columns last, because Open_Form reads the row keys by
    ''' position from the end.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Serial_List.Items.Clear()
        Serial_List.Items.Add("0")
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        Field_List.Items.Add("Number")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        Call Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 50)

        ' Each serial is the list count before adding; if Read_Records left 5 items, NumInv gets
        ' 5, CodeInv 6 and NumCode 7.
        Serial_List.Items.Add(Serial_List.Items.Count)
        Field_List.Items.Add("NumInv")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        Serial_List.Items.Add(Serial_List.Items.Count)
        Field_List.Items.Add("CodeInv")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        Serial_List.Items.Add(Serial_List.Items.Count)
        Field_List.Items.Add("NumCode")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        ' Hides optional columns whose Check flag is off by setting width 0; some flags cover two
        ' fields, for example Check(7) hides both SolRet and Cost.
        For J As Integer = 0 To Field_List.Items.Count - 1
            Select Case Field_List.Items(J)
                Case "Stock"
                    If Check(1) = False Then Width_List.Items(J) = 0
                Case "Discount"
                    If Check(2) = False Then Width_List.Items(J) = 0
                Case "VAT"
                    If Check(3) = False Then Width_List.Items(J) = 0
                Case "Others"
                    If Check(4) = False Then Width_List.Items(J) = 0
                Case "Note"
                    If Check(5) = False Then Width_List.Items(J) = 0
                Case "Total"
                    If Check(6) = False Then Width_List.Items(J) = 0
                Case "SolRet", "Cost"
                    If Check(7) = False Then Width_List.Items(J) = 0
                Case "Money", "SolM"
                    If Check(8) = False Then Width_List.Items(J) = 0
                Case "Ccode", "Customer"
                    If Check(9) = False Then Width_List.Items(J) = 0
                Case "Spart"
                    If Check(10) = False Then Width_List.Items(J) = 0
                Case "Norder"
                    If Check(11) = False Then Width_List.Items(J) = 0
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Sets OldDG visibility first so the SizeChanged layout triggered by the Width and Height
    ''' assignments already knows whether to reserve space for it.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        OldDG.Visible = Check(0)

        Call Get_Fields()

        ' Sizes against the main window with a 20-pixel margin; a main form 800 high gives this
        ' form 760.
        Top = 20
        Left = 20
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40
        Call C_Labels()
    End Sub
    ''' <summary>
    ''' When OldDG is shown DG moves below it with a 10-pixel gap and loses OldDG's height plus 10
    ''' extra (66 against 56).
    ''' </summary>
    Private Sub Me_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        If OldDG.Visible Then
            DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - OldDG.Height - 66
            DG.Top = OldDG.Top + OldDG.Height + 10
        Else
            DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 56
        End If
        ' Six summary labels share the strip equally; a 900-wide SubTotal gives 150 each, and a
        ' non-integer quotient is rounded on assignment to Width.
        TQtyIn.Width = SubTotal.Width / 6
        TQtyOut.Width = SubTotal.Width / 6
        SumIn.Width = SubTotal.Width / 6
        SumOut.Width = SubTotal.Width / 6
        SumRet.Width = SubTotal.Width / 6
        NH.Width = SubTotal.Width / 6
    End Sub
    ''' <summary>
    ''' Print, export and report follow permission 162 only while DG has rows; P08 is set from
    ''' permission 0 afterwards in both cases, overriding its disable on an empty grid.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P06.Enabled = Users_CheckL(162)
            P09.Enabled = Users_CheckL(162)
            P12.Enabled = Users_CheckL(162)
        Else
            P12.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
        End If
        P08.Enabled = Users_CheckL(0)
        NH.Visible = Users_CheckL(17)
        SumRet.Visible = Users_CheckL(17)
        ' Clipboard copying is tied to the print button, so it is available exactly when printing
        ' is.
        If P06.Enabled = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
    ''' <summary>
    ''' Reloads both grids from their tables with the current STable and TSFilter, then recomputes
    ''' the totals from TableName only; errors are shown per Fill and the remaining steps still run.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        Dim Work As DataGridView
        Cursor = Cursors.WaitCursor
        ' Opened once for both grid fills and the totals query, and closed at the end.
        TempCon.Open()
        If OldDG.Visible Then
            OldDG.DataBindings.Clear()
            OldDG.DataMember = ""
            OldDG.ClearSelection()
            OldDG.DataSource = Nothing
            AAdapt = New OleDb.OleDbDataAdapter("SELECT [Number], " & STable & ", [NumInv], [CodeInv], [NumCode] FROM [" & TableName1 & "] Where [Number] > 0" & TSFilter & " Order By [Number]", TempCon)
            DT1.Clear()
            ' Clearing columns as well as rows lets Fill rebuild the schema, which may change
            ' after P08 edits STable.
            DT1.Columns.Clear()
            ' Cleared just before Fill so the message reports only a Fill failure, not an earlier
            ' suppressed error.
            Err.Clear()
            AAdapt.Fill(DT1)
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical)
            OldDG.DataSource = DT1
            Work = OldDG
            Flex_Size_Caption(Work, Serial_List, Caption2_List, Width_List, Caption1_List)
            OldDG = Work
        End If
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        AAdapt = New OleDb.OleDbDataAdapter("SELECT [Number], " & STable & ", [NumInv], [CodeInv], [NumCode] FROM [" & TableName & "] Where [Number] > 0" & TSFilter & " Order By [Number]", TempCon)
        DT2.Clear()
        DT2.Columns.Clear()
        Err.Clear()
        AAdapt.Fill(DT2)
        If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical)
        DG.DataSource = DT2
        ' Called after binding so RowCount reflects the freshly loaded rows.
        S_Enabled()
        Work = DG
        Flex_Size_Caption(Work, Serial_List, Caption2_List, Width_List, Caption1_List)
        DG = Work

        ' Labels start at zero so an empty grid or failed query still shows a defined state.
        TQtyIn.Text = TWarehouses07(31) & " : " & "0"
        SumIn.Text = TWarehouses07(32) & " : " & "0"
        TQtyOut.Text = TWarehouses07(33) & " : " & "0"
        SumOut.Text = TWarehouses07(34) & " : " & "0"
        SumRet.Text = TWarehouses07(35) & " : " & "0"
        NH.Text = TWarehouses07(36) & " : " & "0 %"

        If DG.RowCount > 0 Then
            ' When the currency label shows TWarehouses07(25), money sums are converted by SolM:
            ' multiplied if Users_Check(33), otherwise divided; a row with NetTotal 100 and SolM 2
            ' adds 200 or 50 respectively.
            If SMoney.Text = TWarehouses07(30) & " : " & TWarehouses07(25) Then
                If Users_Check(33) Then
                    ' TotalIn sums NetTotal of CodeInv 0, 2, 4, 10, 38 with QtyOut 0 and TotalOut
                    ' of CodeInv 1, 3, 5, 6, 7, 8, 39 with QtyIn 0; rows with TypeE 'X' count in
                    ' neither.
                    AAdapt = New OleDb.OleDbDataAdapter("Select Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([SolRet] * [SolM]) AS SumRet, Sum(IIf (([CodeInv] = 0 Or [CodeInv] = 2 Or [CodeInv] = 4 Or [CodeInv] = 10 Or [CodeInv] = 38) And [TypeE] <> 'X' And [QtyOut] = 0, [NetTotal] * [SolM], 0)) AS TotalIn, Sum(IIf (([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X' And [QtyIn] = 0, [NetTotal] * [SolM], 0)) AS TotalOut From [" & TableName & "] Where [Number] > 0" & TSFilter, TempCon)
                Else
                    AAdapt = New OleDb.OleDbDataAdapter("Select Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([SolRet] / [SolM]) AS SumRet, Sum(IIf (([CodeInv] = 0 Or [CodeInv] = 2 Or [CodeInv] = 4 Or [CodeInv] = 10 Or [CodeInv] = 38) And [TypeE] <> 'X' And [QtyOut] = 0, [NetTotal] / [SolM], 0)) AS TotalIn, Sum(IIf (([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X' And [QtyIn] = 0, [NetTotal] / [SolM], 0)) AS TotalOut From [" & TableName & "] Where [Number] > 0" & TSFilter, TempCon)
                End If

            Else
                ' Same totals as above without currency conversion.
                AAdapt = New OleDb.OleDbDataAdapter("Select Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([SolRet]) AS SumRet, Sum(IIf (([CodeInv] = 0 Or [CodeInv] = 2 Or [CodeInv] = 4 Or [CodeInv] = 10 Or [CodeInv] = 38) And [TypeE] <> 'X' And [QtyOut] = 0, [NetTotal], 0)) AS TotalIn, Sum(IIf (([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X' And [QtyIn] = 0, [NetTotal], 0)) AS TotalOut From [" & TableName & "] Where [Number] > 0" & TSFilter, TempCon)
            End If
            QOut = ""
            SOut = 0
            SRet = 0
            SNRet = 0
            Err.Clear()
            AAdapt.Fill(DS, TableName)
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical)
            QIn = ""
            SIn = 0
            ' The aggregate returns one row even when nothing matches; its null sums become empty
            ' strings, which Val turns into 0.
            If DS.Tables(TableName).Rows.Count > 0 Then
                QIn = Math.Round(Val(DS.Tables(TableName).Rows(0).Item("SQtyIn").ToString), 3)
                QOut = Math.Round(Val(DS.Tables(TableName).Rows(0).Item("SQtyOut").ToString), 3)
                ' Money values are rounded to the user's decimal setting, quantities to 3 places.
                SIn = Math.Round(Val(DS.Tables(TableName).Rows(0).Item("TotalIn").ToString), Users_Digits)
                SRet = Math.Round(Val(DS.Tables(TableName).Rows(0).Item("SumRet").ToString), Users_Digits)
                SOut = Math.Round(Val(DS.Tables(TableName).Rows(0).Item("TotalOut").ToString), Users_Digits)
                ' With SOut 1100 and SRet 100 this gives 100 * 100 / 1000 = 10 %; when SOut equals
                ' SRet the division is skipped and SNRet stays 0.
                If Not (SOut - SRet) = 0 Then SNRet = Math.Round(SRet * 100 / (SOut - SRet), 2)
                TQtyIn.Text = TWarehouses07(31) & " : " & QIn
                SumIn.Text = TWarehouses07(32) & " : " & Format(SIn, Users_Format)
                TQtyOut.Text = TWarehouses07(33) & " : " & QOut
                SumOut.Text = TWarehouses07(34) & " : " & Format(SOut, Users_Format)
                SumRet.Text = TWarehouses07(35) & " : " & Format(SRet, Users_Format)
                NH.Text = TWarehouses07(36) & " : " & Format(SNRet, Users_Format) & " %"
            End If
        End If
        TempCon.Close()
        DS.Clear()
        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Escape closes the form and F5 reloads it, the same as P07.
    ''' </summary>
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Check and the table names must be set before Auto_Size and Flex_Ref read them, and the
    ''' filter starts empty so the first load is unfiltered.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Check = Checks
        TableName = TTi
        TableName1 = TTi1
        Call Auto_Size()
        TSFilter = ""
        Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Reopens dbTemp on Temp.mdb (State 1 means already open) and drops the form's tables;
    ''' TableName1 is dropped only when OldDG was shown.
    ''' </summary>
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        dbTemp.Execute("Drop table [" & TableName & "]")
        If OldDG.Visible Then
            dbTemp.Execute("Drop table [" & TableName1 & "]")
        End If
        dbTemp.Close()
        DT1.Clear()
        DT2.Clear()
        DT3.Clear()
    End Sub
    Private Sub P01_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Runs the filter dialog; only when PassGo is set is SFilter adopted and both grids reloaded
    ''' with it.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P02.Click
        T_NumRec = 50
        FrmFilterA.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' The totals footer is printed only with DG, because the totals come from TableName alone.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P06.Click
        Header = TWarehouses07(37) & " " & NameI.Text & " " & TWarehouses07(26) & " - " & F_Date & " " & TWarehouses07(27) & " " & T_Date
        If Index = 0 Then
            Footer = TQtyIn.Text & "    " & SumIn.Text & "    " & TQtyOut.Text & "    " & SumOut.Text & "    " & SumRet.Text & "    " & NH.Text
            ClassPrinterA.Print_DataGridView(DG)
        ElseIf Index = 1 Then
            Footer = ""
            ClassPrinterA.Print_DataGridView(OldDG)
        End If
    End Sub
    Private Sub P07_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P07.Click
        Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Field settings may change the column set, so the lists are rebuilt before the reload.
    ''' </summary>
    Private Sub P08_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 50
        FrmFixedA.ShowDialog(Me)
        If PassGo Then
            Call Get_Fields()
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Hands the grid selected by Index to the export dialog.
    ''' </summary>
    Private Sub P09_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P09.Click
        If Index = 0 Then
            ExpExcelA.DG = DG
            ExpExcelA.ViewHide = True
            ExpExcelA.ShowDialog(Me)
        ElseIf Index = 1 Then
            ExpExcelA.DG = OldDG
            ExpExcelA.ViewHide = True
            ExpExcelA.ShowDialog(Me)
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the report tables in Report.mdb: clears Save and FrmBN11, writes one Save row with
    ''' the period and the current summary texts, copies the filtered rows of the table chosen by
    ''' Index into FrmBN11, then loads both into DataReportSet and prints report 42.
    ''' </summary>
    Private Sub P12_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P12.Click
        On Error Resume Next
        Dim AdoRs As New ADODB.Recordset
        If dbTemp.State = 1 Then
            dbTemp.Close()
        End If
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb")
        dbTemp.Execute("Delete * From [Save]")
        dbTemp.Execute("Delete * From FrmBN11")
        ' The summary row is added only when Open_Rec returns 0.
        If Open_Rec(dbTemp, AdoRs, "Select * From [Save]") = 0 Then
            AdoRs.AddNew()
            AdoRs.Fields("FDate").Value = F_Date
            AdoRs.Fields("TDate").Value = T_Date
            AdoRs.Fields("SMoney").Value = SMoney.Text
            AdoRs.Fields("SName").Value = NameI.Text
            AdoRs.Fields("Text01").Value = TQtyIn.Text
            AdoRs.Fields("Text02").Value = TQtyOut.Text
            AdoRs.Fields("Text03").Value = SumIn.Text
            AdoRs.Fields("Text04").Value = SumOut.Text
            AdoRs.Fields("Text05").Value = SumRet.Text
            AdoRs.Fields("Text06").Value = NH.Text & "ِ"
            AdoRs.Update()
        End If
        AdoRs.Close()
        DS.Clear()
        dbTemp.Close()
        ' The source tables live in Temp.mdb, so the copy runs there and targets Report.mdb
        ' through the IN clause.
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        If Index = 1 Then
            dbTemp.Execute("INSERT INTO FrmBN11 IN '" & Application.StartupPath & "\Report\Report.mdb' SELECT * FROM [" & TableName1 & "] Where [Number] > 0" & TSFilter & " Order By [Number]")
        Else
            dbTemp.Execute("INSERT INTO FrmBN11 IN '" & Application.StartupPath & "\Report\Report.mdb' SELECT * FROM [" & TableName & "] Where [Number] > 0" & TSFilter & " Order By [Number]")
        End If
        dbTemp.Close()
        ReportCon.Open()
        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [FrmBN11]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "FrmBN11")

        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [Save]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "Save")
        ReportCon.Close()

        ClassReportA.Print_Crystal(DataReportSet, 42, False)
        ' Cleared after printing so the next report does not append to old rows.
        DataReportSet.Clear()
    End Sub
    ''' <summary>
    ''' Opens the source document of the current row in the form matching its CodeInv; codes outside
    ''' the listed cases open nothing.
    ''' </summary>
    Private Sub Open_Form(ByVal Old As Boolean)
        On Error Resume Next
        If Old Then
            ' The last three columns are NumCode, CodeInv and NumInv in SELECT order, while tNoInv
            ' comes from fixed column 17.
            LData = OldDG(OldDG.ColumnCount - 1, OldDG.CurrentRow.Index).Value
            tCodeInv = OldDG(OldDG.ColumnCount - 2, OldDG.CurrentRow.Index).Value
            T_UUID = OldDG(OldDG.ColumnCount - 3, OldDG.CurrentRow.Index).Value
            tNoInv = OldDG(17, OldDG.CurrentRow.Index).Value
        Else
            LData = DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value
            tCodeInv = DG(DG.ColumnCount - 2, DG.CurrentRow.Index).Value
            T_UUID = DG(DG.ColumnCount - 3, DG.CurrentRow.Index).Value
            tNoInv = DG(17, DG.CurrentRow.Index).Value
        End If

        ' The connection is switched only for a non-empty LData and restored at the end in the
        ' same case.
        If LData <> "" Then Call GeneralConnection(LData, False)
        Select Case tCodeInv
            ' Every branch clears its GSearch slot, sets its New_Edit permission and, except code
            ' 10, sets tCodeInv to -1 before showing the form.
            Case 1, 3
                Dim Frm As New FrmSNA11
                GSearch(5) = ""
                tCodeInv = -1
                New_Edit(9) = Users_CheckL(62)
                ' With an empty LData, Users_Check(10) picks modeless or modal; with LData the
                ' form is always modal and tagged "Freeze", so the connection is restored only
                ' after it closes.
                If LData = "" Then
                    If Users_Check(10) Then
                        Frm.Show(Me)
                    Else
                        Frm.ShowDialog(Me)
                    End If
                Else
                    Frm.Tag = "Freeze"
                    Frm.ShowDialog(Me)
                End If
            Case 0, 2
                Dim Frm As New FrmSNA12
                GSearch(6) = ""
                tCodeInv = -1
                New_Edit(8) = Users_CheckL(52)
                If LData = "" Then
                    If Users_Check(10) Then
                        Frm.Show(Me)
                    Else
                        Frm.ShowDialog(Me)
                    End If
                Else
                    Frm.Tag = "Freeze"
                    Frm.ShowDialog(Me)
                End If
            Case 4, 5, 6
                Dim Frm As New FrmSNA13
                GSearch(7) = ""
                tCodeInv = -1
                New_Edit(7) = Users_CheckL(72)
                If LData = "" Then
                    If Users_Check(10) Then
                        Frm.Show(Me)
                    Else
                        Frm.ShowDialog(Me)
                    End If
                Else
                    Frm.Tag = "Freeze"
                    Frm.ShowDialog(Me)
                End If
            Case 7, 8
                Dim Frm As New FrmSNA20
                GSearch(11) = ""
                tCodeInv = -1
                New_Edit(18) = Users_CheckL(102)
                If LData = "" Then
                    If Users_Check(10) Then
                        Frm.Show(Me)
                    Else
                        Frm.ShowDialog(Me)
                    End If
                Else
                    Frm.Tag = "Freeze"
                    Frm.ShowDialog(Me)
                End If
            Case 10
                Dim Frm As New FrmBNA3
                GSearch(12) = ""
                tCodeInv = 10
                New_Edit(2) = Users_CheckL(52)
                If LData = "" Then
                    If Users_Check(10) Then
                        Frm.Show(Me)
                    Else
                        Frm.ShowDialog(Me)
                    End If
                Else
                    Frm.Tag = "Freeze"
                    Frm.ShowDialog(Me)
                End If
            Case 11, 12, 13, 14, 15
                Dim Frm As New FrmSNA50
                GSearch(13) = ""
                tCodeInv = -1
                New_Edit(17) = Users_CheckL(112)
                If LData = "" Then
                    If Users_Check(10) Then
                        Frm.Show(Me)
                    Else
                        Frm.ShowDialog(Me)
                    End If
                Else
                    Frm.Tag = "Freeze"
                    Frm.ShowDialog(Me)
                End If
            Case 16, 17, 18
                Dim Frm As New FrmSNA30
                GSearch(14) = ""
                tCodeInv = -1
                New_Edit(15) = Users_CheckL(82)
                If LData = "" Then
                    If Users_Check(10) Then
                        Frm.Show(Me)
                    Else
                        Frm.ShowDialog(Me)
                    End If
                Else
                    Frm.Tag = "Freeze"
                    Frm.ShowDialog(Me)
                End If
            Case 20, 21, 22
                Dim Frm As New FrmSNA40
                GSearch(17) = ""
                tCodeInv = -1
                New_Edit(16) = Users_CheckL(92)
                If LData = "" Then
                    If Users_Check(10) Then
                        Frm.Show(Me)
                    Else
                        Frm.ShowDialog(Me)
                    End If
                Else
                    Frm.Tag = "Freeze"
                    Frm.ShowDialog(Me)
                End If
            Case 38, 39
                Dim Frm As New FrmSNA80
                GSearch(21) = ""
                tCodeInv = -1
                ' This branch takes its permission from Users_EmpChk instead of Users_CheckL.
                New_Edit(33) = Users_EmpChk(82)
                If LData = "" Then
                    If Users_Check(10) Then
                        Frm.Show(Me)
                    Else
                        Frm.ShowDialog(Me)
                    End If
                Else
                    Frm.Tag = "Freeze"
                    Frm.ShowDialog(Me)
                End If
        End Select

        If LData <> "" Then Call GeneralConnection(DataName, False)
    End Sub
    ''' <summary>
    ''' The key is suppressed so the grid does not move to the next row before Open_Form reads the
    ''' current row.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Open_Form(False)
        End If
    End Sub
    Private Sub DG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.RowCount > 0 Then
            Open_Form(False)
        End If
    End Sub
    Private Sub OldDG_KeyDown(sender As Object, e As KeyEventArgs) Handles OldDG.KeyDown
        If e.KeyCode = Keys.Enter And OldDG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Open_Form(True)
        End If
    End Sub
    Private Sub OldDG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles OldDG.CellDoubleClick
        If OldDG.RowCount > 0 Then
            Open_Form(True)
        End If
    End Sub
    ''' <summary>
    ''' These click handlers set the Index that printing, export and the report read.
    ''' </summary>
    Private Sub DG_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellClick
        Index = 0
    End Sub
    Private Sub OldDG_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles OldDG.CellClick
        Index = 1
    End Sub
    ''' <summary>
    ''' Shared by both grids; it resets the same row colors on each formatting event, giving both
    ''' grids alternating LavenderBlush and white rows.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting, OldDG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LavenderBlush
        OldDG.DefaultCellStyle.BackColor = Color.LavenderBlush
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
        OldDG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
End Class
