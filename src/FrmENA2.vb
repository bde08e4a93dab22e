' Shows a ledger of entries held in temporary tables of Temp.mdb, filling the main grid DG from
' TableName and, when Check(2) is set, a second grid OldDG from TableName1. Me_Load copies shared
' globals into fields, sizes the form, labels it, builds the column lists in Get_Fields, then
' calls Flex_Ref, which every refresh, filter or column change also runs. Flex_Ref reloads both
' grids, then computes the debit and credit totals and the closing balance for the footer. Buttons
' print, export, open related forms or build Report.mdb for a report. Double-click or Enter on a
' row opens the form for that entry, and closing the form drops the temporary tables.
Imports System.Data.OleDb
Public Class FrmENA2

    ''' <summary>
    ''' NumCode keeps the T_UUID seen at load, because other forms overwrite T_UUID. Index chooses
    ''' which grid printing, export and reporting use: 0 for DG and 1 for OldDG.
    ''' </summary>
    Dim NumCode As String, DS As New DataSet, Index As Byte = 0

    ''' <summary>
    ''' DT1 backs OldDG and DT2 backs DG. tBalance holds the Rased value of the last DG row, and
    ''' LData holds the database name taken from the row being opened.
    ''' </summary>
    Dim tBalance As String, tCurrency As String, DT1 As New DataTable, DT2 As New DataTable, Check(25) As Boolean, LData As String
    Dim SCode As String, Coll As Boolean = False, TableName As String = "", TableName1 As String = ""
    ''' <summary>
    ''' Serial_List, Field_List, Caption1_List, Caption2_List and Width_List are parallel lists, so
    ''' item i of each describes the same grid column.
    ''' </summary>
    Dim Width_List As New ListBox, Field_List As New ListBox, Serial_List As New ListBox
    ''' <summary>
    ''' TSFilter is either empty or a condition appended after "Where [Number] &gt; 0". STable is
    ''' spliced into each SELECT as the middle column list.
    ''' </summary>
    Dim TSFilter As String, STable As String
    Dim Caption1_List As New ListBox, Caption2_List As New ListBox, ItemsWidthList As New ListBox
    Dim AAdapt As New OleDbDataAdapter
    ''' <summary>
    ''' Runs before Get_Fields and Flex_Ref, so the footer labels and currency are set before the
    ''' first load.
    ''' </summary>
    Private Sub C_Labels()

        SetDoubleBuffered(DG) : SetDoubleBuffered(OldDG)
        Me.Text = TEmployees02(0) & " - " & TEmployees02(15) & " " & F_Date & " " & TEmployees02(16) & " " & T_Date & " ..."
        SMoney.Text = TEmployees02(17) & " : " & tCodeR : AMoney.Text = TEmployees02(18) & " : " & tMoney : SName.Text = TEmployees02(1) & " : " & tCode & " - " & tName
        Maden.ToolTipText = TEmployees02(19) : Daen.ToolTipText = TEmployees02(20) : Rased.ToolTipText = TEmployees02(21)
        P01.Text = LCommand(1) : P01.ToolTipText = LCommand(1) : P02.Text = LCommand(11) : P02.ToolTipText = LCommand(12)
        P04.Text = LCommand(117) : P04.ToolTipText = LCommand(118) : P06.Text = LCommand(16) : P06.ToolTipText = LCommand(16)
        P07.Text = LCommand(23) : P07.ToolTipText = LCommand(23) : P08.Text = LCommand(21) : P08.ToolTipText = LCommand(22)
        P09.Text = LCommand(19) : P09.ToolTipText = LCommand(20) : P10.Text = LCommand(73) : P10.ToolTipText = LCommand(74)
        P12.Text = LCommand(17) : P12.ToolTipText = LCommand(18)
        ' tCurrency is set from tCodeR in Me_Load before this runs; when it equals
        ' TEmployees02(13), tMoney takes its place for the ACC_Y lookup in P12.
        If tCurrency = TEmployees02(13) Then tCurrency = tMoney

    End Sub
    ''' <summary>
    ''' Builds the column layout in the same order as the SELECT in Flex_Ref: Number, then the
    ''' record-73 fields, then NumInv, Code and NumCode. Open_Form relies on that tail order.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        ' Number is seeded as column 0 with width 0, so it stays hidden.
        Serial_List.Items.Clear() : Serial_List.Items.Add("0") : Field_List.Items.Clear() : Width_List.Items.Clear() : Caption1_List.Items.Clear() : Caption2_List.Items.Clear() : Field_List.Items.Add("Number") : Width_List.Items.Add("0") : Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 73)
        ' Each serial is the list count before the add, so the appended columns get serials that
        ' run on after the loaded fields. For example, a count of 6 adds 6.
        Serial_List.Items.Add(Serial_List.Items.Count)
        ' Zero width hides NumInv, Code and NumCode while keeping them readable for Open_Form.
        Field_List.Items.Add("NumInv") : Width_List.Items.Add("0") : Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
        Serial_List.Items.Add(Serial_List.Items.Count)
        Field_List.Items.Add("Code") : Width_List.Items.Add("0") : Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
        Serial_List.Items.Add(Serial_List.Items.Count)
        Field_List.Items.Add("NumCode") : Width_List.Items.Add("0") : Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
        For I = 0 To Field_List.Items.Count - 1
            Select Case Field_List.Items(I)
                Case "CodeA", "NameA"
                    ' CodeA and NameA are hidden unless Check(0) is set.
                    If Not Check(0) Then Width_List.Items(I) = 0
            End Select
        Next
    End Sub
    Private Sub Auto_Size()
        On Error Resume Next
        ' OldDG visibility must be set before the first size change, because Me_SizeChanged lays
        ' out differently when Check(2) is true.
        OldDG.Visible = Check(2) : C_Labels() : Get_Fields() : Me.Top = 20 : Me.Left = 20 : Me.Width = FrmMain.ToolStrip1.Width - 40 : Me.Height = FrmMain.Height - 40
    End Sub
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' With OldDG shown, DG sits 10 pixels below it and also gives up OldDG's height. Otherwise
        ' DG fills everything except the toolbar, group box and footer, less a 56-pixel margin.
        If Check(2) Then DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - OldDG.Height - 66 : DG.Top = OldDG.Top + OldDG.Height + 10 Else DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 56
        ' The three footer labels share SubTotal equally.
        Maden.Width = SubTotal.Width / 3 : Daen.Width = SubTotal.Width / 3 : Rased.Width = SubTotal.Width / 3
    End Sub
    ''' <summary>
    ''' Enables the row-dependent buttons from user rights only when DG has rows.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P04.Enabled = Users_EmpChk(2) : P06.Enabled = Users_EmpChk(12)
            P09.Enabled = Users_EmpChk(12) : P10.Enabled = Users_CheckL(2) : P12.Enabled = Users_EmpChk(12)
        Else
            P04.Enabled = False : P12.Enabled = False : P06.Enabled = False : P08.Enabled = False : P09.Enabled = False : P10.Enabled = False
        End If
        ' Runs after the If, so P08 follows Users_CheckL(0) even when the grid is empty.
        P08.Enabled = Users_CheckL(0)
        ' Clipboard copying is allowed only when printing (P06) is.
        If P06.Enabled Then DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText Else DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
    End Sub

    ''' <summary>
    ''' Errors are ignored, so a failing query leaves the grid empty or stale rather than stopping
    ''' the form.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        ' TempCon stays open across every query in this method and is closed at the end.
        TempCon.Open()
        If Check(2) Then
            ' Unbinding before Clear keeps the grid from reacting to rows being removed from its
            ' source.
            OldDG.DataBindings.Clear() : OldDG.DataMember = "" : OldDG.ClearSelection() : OldDG.DataSource = Nothing
            AAdapt = New OleDbDataAdapter("SELECT [Number], " & STable & ", [NumInv], [Code], [NumCode] FROM [" & TableName1 & "] Where [Number] > 0" & TSFilter & " Order By [Number]", TempCon)
            ' Clearing before Fill keeps rows from piling up across refreshes.
            DT1.Clear() : AAdapt.Fill(DT1) : OldDG.DataSource = DT1
            Flex_Size_Caption(OldDG, Serial_List, Caption2_List, Width_List, Caption1_List)
        End If
        ' tBalance is reset here and set again only when DG has rows.
        DG.DataBindings.Clear() : DG.DataMember = "" : tBalance = 0 : DG.ClearSelection() : DG.DataSource = Nothing
        AAdapt = New OleDbDataAdapter("SELECT [Number], " & STable & ", [NumInv], [Code], [NumCode] FROM [" & TableName & "] Where [Number] > 0" & TSFilter & " Order By [Number]", TempCon)
        DT2.Clear() : AAdapt.Fill(DT2) : DG.DataSource = DT2
        S_Enabled() : Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        If DG.RowCount > 0 Then
            ' Rows are ordered by Number, so the last row's Rased is the closing balance and
            ' SRased is shown beside it.
            tBalance = DT2.Rows.Item(DT2.Rows.Count - 1).Item("Rased").ToString() : Rased.Text = TEmployees02(21) & " : " & DT2.Rows(DT2.Rows.Count - 1).Item("Rased").ToString() & " " & DT2.Rows(DT2.Rows.Count - 1).Item("SRased").ToString()
            ' This path is taken only when the labelled currency is TEmployees02(13). Each amount
            ' is then converted by SolM, multiplied or divided depending on Users_Check(33). For
            ' example, Maden 100 with SolM 4 adds 400 when multiplying or 25 when dividing.
            If SMoney.Text = TEmployees02(17) & " : " & TEmployees02(13) Then
                If Users_Check(33) Then
                    AAdapt = New OleDbDataAdapter("Select Sum([Maden] * [SolM]) AS SMaden, Sum([Daen] * [SolM]) AS SDaen FROM [" & TableName & "] Where [Number] > 0" & TSFilter, TempCon) : AAdapt.Fill(DS, TableName)
                Else
                    AAdapt = New OleDbDataAdapter("Select Sum([Maden] / [SolM]) AS SMaden, Sum([Daen] / [SolM]) AS SDaen FROM [" & TableName & "] Where [Number] > 0" & TSFilter, TempCon) : AAdapt.Fill(DS, TableName)
                End If
            Else : AAdapt = New OleDbDataAdapter("Select Sum([Maden]) AS SMaden, Sum([Daen]) AS SDaen FROM [" & TableName & "] Where [Number] > 0" & TSFilter, TempCon) : AAdapt.Fill(DS, TableName)
            End If
            ' Val turns an empty or null sum into 0 before rounding to Users_Digits.
            Maden.Text = TEmployees02(19) & " : " & Format(Math.Round(Val(DS.Tables(TableName).Rows(0).Item("SMaden").ToString), Users_Digits), Users_Format)
            Daen.Text = TEmployees02(20) & " : " & Format(Math.Round(Val(DS.Tables(TableName).Rows(0).Item("SDaen").ToString), Users_Digits), Users_Format)
            ' Clears the totals row so the next refresh fills TableName afresh instead of adding
            ' rows.
            DS.Clear()
        Else
            Maden.Text = TEmployees02(19) & " : 0" : Daen.Text = TEmployees02(20) & " : 0" : Rased.Text = TEmployees02(21) & " : 0"
        End If
        TempCon.Close() : Me.Cursor = Cursors.Default
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' F5 reloads without changing the filter.
        If e.KeyCode = Keys.Escape Then Me.Close() Else If e.KeyCode = Keys.F5 Then Flex_Ref()
    End Sub

    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Check shares the array held by Checks, because arrays are reference types. tCurrency is
        ' set before Auto_Size so C_Labels can replace it, and TSFilter is emptied before the
        ' first Flex_Ref.
        Check = Checks : TableName = TTi : TableName1 = TTi1 : tCurrency = tCodeR : Auto_Size() : TSFilter = "" : NumCode = T_UUID : SCode = tCode : Flex_Ref()
    End Sub

    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' State 1 is the ADO open state, so any earlier connection is closed before opening
        ' Temp.mdb.
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        dbTemp.Execute("Drop table [" & TableName & "]")
        ' TableName1 is dropped only when OldDG was shown and a name was given.
        If OldDG.Visible And TableName1 <> "" Then dbTemp.Execute("Drop table [" & TableName1 & "]")
        dbTemp.Close() : DT1.Clear() : DT2.Clear()
    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        ' T_NumRec 73 is the same record id that Get_Fields reads fields for. The new filter is
        ' applied only when the dialog sets PassGo.
        T_NumRec = 73 : FrmFilterA.ShowDialog(Me)
        If Not PassGo Then Exit Sub
        TSFilter = SFilter : Flex_Ref()
    End Sub
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click
        On Error Resume Next
        Dim F As New FrmENA1
        ' T_UUID is restored from NumCode first, because opening rows overwrites it.
        Is_Save(23) = False : T_UUID = NumCode : GSearch(22) = "" : New_Edit(23) = P04.Enabled : If Users_Check(10) Then F.Show(Me) Else F.ShowDialog(Me)
    End Sub
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Header = TEmployees02(22) & " " & SName.Text & " - " & TEmployees02(15) & " " & F_Date & " " & TEmployees02(16) & " " & T_Date
        ' DG prints with the totals as footer, and OldDG prints with no footer.
        If Index = 0 Then
            Footer = Maden.Text & "   " & Daen.Text & "   " & Rased.Text
            ClassPrinterA.Print_DataGridView(DG)
        ElseIf Index = 1 Then
            Footer = ""
            ClassPrinterA.Print_DataGridView(OldDG)
        End If

    End Sub

    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub

    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        T_NumRec = 73 : FrmFixedA.ShowDialog(Me)
        If Not PassGo Then Exit Sub
        ' Columns may have changed, so Get_Fields rebuilds the lists before the reload.
        Get_Fields() : Flex_Ref()
    End Sub

    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        If Index = 0 Then ExpExcelA.DG = DG : ExpExcelA.ViewHide = True : ExpExcelA.ShowDialog(Me) Else If Index = 1 Then ExpExcelA.DG = OldDG : ExpExcelA.ViewHide = True : ExpExcelA.ShowDialog(Me)
    End Sub
    Private Sub P10_Click(sender As Object, e As EventArgs) Handles P10.Click
        On Error Resume Next
        ' Takes the account code from DG column 12 of the current row, doubles its quotes, and
        ' looks up that account's UUID in ACC_A for FrmANA01. If anything fails, On Error Resume
        ' Next skips ahead.
        DG.Focus() : New_Edit(0) = P10.Enabled : tCodeR = "" : Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & Replace(DG(12, DG.CurrentRow.Index).Value & "", "'", "''") & "'", "ACC_A", DS) : T_UUID = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString : DS.Clear()
        Is_Save(0) = False : GSearch(0) = ""
        ' The account form opens only when T_NumRec is nonzero.
        If T_NumRec = 0 Then Exit Sub
        Dim F As New FrmANA01 : If Users_Check(10) Then F.Show(Me) Else F.ShowDialog(Me)
    End Sub
    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click
        On Error Resume Next
        Dim RS As New ADODB.Recordset
        If dbTemp.State = 1 Then dbTemp.Close()
        ' Empties every report table first, so the report holds only this run's data.
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb", "", "", -1) : dbTemp.Execute("Delete * From Save") : dbTemp.Execute("Delete * From ACC_B") : dbTemp.Execute("Delete * From ACC_Y") : dbTemp.Execute("Delete * From FrmAN11") : dbTemp.Execute("Delete * From Employee")
        ' When Open_Rec returns 0, one Save row stores the period, headings and footer texts, plus
        ' the raw balance in Text04.
        If Open_Rec(dbTemp, RS, "Select * From [Save]") = 0 Then
            RS.AddNew() : RS.Fields("FDate").Value = F_Date : RS.Fields("TDate").Value = T_Date : RS.Fields("SMoney").Value = SMoney.Text : RS.Fields("AMoney").Value = AMoney.Text : RS.Fields("SName").Value = SName.Text : RS.Fields("Text01").Value = Maden.Text
            RS.Fields("Text02").Value = Daen.Text : RS.Fields("Text03").Value = Rased.Text : RS.Fields("Text04").Value = tBalance : RS.Update()
        End If
        ' Copies the ACC_B row whose UUID is NumCode, and its employee, into Report.mdb.
        Read_To_DataSet("SELECT * FROM [ACC_B] Where UUID = '" & Replace(NumCode, "'", "''") & "'", "ACC_B", DS)
        If DS.Tables("ACC_B").Rows.Count > 0 Then
            Read_To_DataSet("SELECT * FROM [Employee] Where [Code] = '" & Replace(DS.Tables("ACC_B").Rows(0).Item("Code").ToString, "'", "''") & "'", "Employee", DS)
            Open_Rec(dbTemp, RS, "Select * From [ACC_B]") : Add_To_Other_File("ACC_B", 0, DS, RS, 0) : Open_Rec(dbTemp, RS, "Select * From [Employee]") : Add_To_Other_File("Employee", 0, DS, RS, 0)
        End If
        ' Copies the ACC_Y rows for the chosen currency into Report.mdb.
        Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(tCurrency, "'", "''") & "'", "ACC_Y", DS)
        If DS.Tables("ACC_Y").Rows.Count > 0 Then Open_Rec(dbTemp, RS, "Select * From [ACC_Y]") : Add_To_Other_File("ACC_Y", 0, DS, RS, 0)
        RS.Close()
        DS.Clear() : dbTemp.Close() : dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        ' Jet's IN clause lets Temp.mdb push rows straight into FrmAN11 of Report.mdb, using the
        ' same filter and order as the grid.
        If Index = 1 Then dbTemp.Execute("INSERT INTO FrmAN11 IN '" & Application.StartupPath & "\Report\Report.mdb' SELECT * FROM [" & TableName1 & "] Where [Number] > 0" & TSFilter & " Order By [Number]") _
        Else dbTemp.Execute("INSERT INTO FrmAN11 IN '" & Application.StartupPath & "\Report\Report.mdb' SELECT * FROM [" & TableName & "] Where [Number] > 0" & TSFilter & " Order By [Number]")
        dbTemp.Close() : ReportCon.Open()
        ' Loads each report table into DataReportSet under its own name, so report 192 can bind to
        ' them.
        DataReportAdapter = New OleDbDataAdapter("SELECT * FROM ACC_B", ReportCon) : DataReportAdapter.Fill(DataReportSet, "ACC_B") : DataReportAdapter = New OleDbDataAdapter("SELECT * FROM Employee", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "Employee") : DataReportAdapter = New OleDbDataAdapter("SELECT * FROM ACC_Y", ReportCon) : DataReportAdapter.Fill(DataReportSet, "ACC_Y")
        DataReportAdapter = New OleDbDataAdapter("SELECT * FROM [FrmAN11]", ReportCon) : DataReportAdapter.Fill(DataReportSet, "FrmAN11") : DataReportAdapter = New OleDbDataAdapter("SELECT * FROM [Save]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "Save") : ReportCon.Close()
        ClassReportA.Print_Crystal(DataReportSet, 192, False) : DataReportSet.Clear()
    End Sub
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then e.SuppressKeyPress = True : Open_Form(False)
    End Sub
    Private Sub DG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.RowCount > 0 Then Open_Form(False)
    End Sub
    Private Sub OldDG_KeyDown(sender As Object, e As KeyEventArgs) Handles OldDG.KeyDown
        If e.KeyCode = Keys.Enter And OldDG.RowCount > 0 Then e.SuppressKeyPress = True : Open_Form(True)
    End Sub
    Private Sub OldDG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles OldDG.CellDoubleClick
        If OldDG.RowCount > 0 Then Open_Form(True)
    End Sub

    ''' <summary>
    ''' Reads the hidden tail columns of the current row. The last column is NumCode, taken as a
    ''' database name; the second-last is Code, used as the entry type; the third-last is NumInv,
    ''' put into T_UUID. Column 10 gives tNoInv.
    ''' </summary>
    Private Sub Open_Form(ByVal Old As Boolean)
        On Error Resume Next
        If Old Then
            LData = OldDG(OldDG.ColumnCount - 1, OldDG.CurrentRow.Index).Value : tCodeInv = OldDG(OldDG.ColumnCount - 2, OldDG.CurrentRow.Index).Value : T_UUID = OldDG(OldDG.ColumnCount - 3, OldDG.CurrentRow.Index).Value : tNoInv = OldDG(10, OldDG.CurrentRow.Index).Value
        Else
            LData = DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value : tCodeInv = DG(DG.ColumnCount - 2, DG.CurrentRow.Index).Value : T_UUID = DG(DG.ColumnCount - 3, DG.CurrentRow.Index).Value : tNoInv = DG(10, DG.CurrentRow.Index).Value
        End If
        ' A non-empty LData switches the shared connection to that database while the form is
        ' open.
        If LData <> "" Then GeneralConnection(LData, False)
        Select Case tCodeInv
            Case 10
                ' Each case clears its search slot and sets its edit right before showing the
                ' form. A row from another database opens modally with Tag "Freeze".
                Dim F As New FrmENA4 : GSearch(24) = "" : tName = 0 : tTPay = 0 : tCode = 0 : tCodeR = 0 : tNoInv = 0 : New_Edit(26) = Users_EmpChk(32)
                If LData = "" Then
                    If Users_Check(10) Then F.Show(Me) Else F.ShowDialog(Me)
                Else
                    F.Tag = "Freeze" : F.ShowDialog(Me)
                End If
            Case 11
                Dim F As New FrmENA5 : GSearch(25) = "" : New_Edit(27) = Users_EmpChk(37) : F.Q_UUID = T_UUID
                If LData = "" Then
                    If Users_Check(10) Then F.Show(Me) Else F.ShowDialog(Me)
                Else
                    F.Tag = "Freeze" : F.ShowDialog(Me)
                End If
            Case 12
                Dim F As New FrmENA6 : GSearch(26) = "" : tName = 0 : tTPay = 0 : tCode = 0 : tCodeR = 0 : tNoInv = 0 : New_Edit(28) = Users_EmpChk(42)
                If LData = "" Then
                    If Users_Check(10) Then F.Show(Me) Else F.ShowDialog(Me)
                Else
                    F.Tag = "Freeze" : F.ShowDialog(Me)
                End If
        End Select
        ' Switches the connection back to DataName after the modal form returns.
        If LData <> "" Then GeneralConnection(DataName, False)
    End Sub

    ''' <summary>
    ''' Runs for every formatted cell of either grid and resets both grids' row colours each time.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting, OldDG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.PaleTurquoise : OldDG.DefaultCellStyle.BackColor = Color.PaleTurquoise : DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White : OldDG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
End Class
