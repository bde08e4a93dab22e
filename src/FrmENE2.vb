' Shows one or two ledger listings held in temporary tables of the temp database, with Maden and
' Daen totals and the last Rased balance, and lets the user refilter, choose columns, print,
' export, report on them or open the record behind a row. On load, shared globals (the Checks
' array, TTi/TTi1 table names, T_UUID, tCode, tCodeR) are copied into fields. Auto_Size then
' builds captions and the column lists, and Flex_Ref fills DG from TableName and, when Check(2) is
' set, OldDG from TableName1. Flex_Ref runs again on F5, P07, and after the filter or column
' dialogs report success through PassGo. Closing the form drops the temporary tables it read.
Imports System.Data.OleDb
Imports ADODB
Public Class FrmENE2
    ''' <summary>
    ''' Copied from T_UUID at load. Later kept here because P04, P10 and Open_Form overwrite T_UUID.
    ''' P04 restores T_UUID from it, and P12 uses it to find the ACC_B row by UUID.
    ''' </summary>
    Dim NumCode As String
    Dim DS As New DataSet
    ''' <summary>
    ''' Chooses the grid the print, export and report buttons act on: 0 means DG and TableName, 1
    ''' means OldDG and TableName1. It starts at 0.
    ''' </summary>
    Dim Index As Byte = 0
    ''' <summary>
    ''' Set to 0 at the start of each refresh, then to the last row's Rased. P12 writes it into the
    ''' report's Text04 field.
    ''' </summary>
    Dim tBalance As String
    ''' <summary>
    ''' Starts as tCodeR. C_Labels swaps it for tMoney when it equals TEmployees02(13). P12 uses it
    ''' to pick the ACC_Y rows whose Money matches.
    ''' </summary>
    Dim tCurrency As String
    Dim DT1 As New DataTable
    Dim DT2 As New DataTable
    ''' <summary>
    ''' Load replaces this array with the shared Checks array, so the 26-element allocation is not
    ''' what is read. Check(0) keeps CodeA/NameA columns visible, and Check(2) shows OldDG.
    ''' </summary>
    Dim Check(25) As Boolean
    Private LData As String
    Private SCode As String
    Dim Coll As Boolean = False
    Dim TableName As String = ""
    Dim TableName1 As String = ""
    ''' <summary>
    ''' These lists run in parallel: entry i of each list describes the same grid column, and
    ''' Flex_Size_Caption receives them together.
    ''' </summary>
    Dim Width_List As New ListBox, Field_List As New ListBox, Serial_List As New ListBox
    ''' <summary>
    ''' Appended directly after "Where [Number] &gt; 0" in every query, so it must be empty or start
    ''' with its own connector such as " AND ...".
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' Passed to Read_Records in Get_Fields and spliced into each SELECT between [Number] and
    ''' [NumInv].
    ''' </summary>
    Dim STable As String
    Dim Caption1_List As New ListBox, Caption2_List As New ListBox, ItemsWidthList As New ListBox
    ''' <summary>
    ''' Replaced by a new adapter for every query in Flex_Ref; no state carries over between
    ''' queries.
    ''' </summary>
    Dim AAdapt As New OleDbDataAdapter
    Private Sub C_Labels()
        Call SetDoubleBuffered(DG) : Call SetDoubleBuffered(OldDG)
        Me.Text = TEmployees02(0) & " - " & TEmployees02(15) & " " & F_Date & " " & TEmployees02(16) & " " & T_Date & " ..."
        SMoney.Text = TEmployees02(17) & " : " & tCodeR
        AMoney.Text = TEmployees02(18) & " : " & tMoney
        SName.Text = TEmployees02(1) & " : " & tCode & " - " & tName
        Maden.ToolTipText = TEmployees02(19) : Daen.ToolTipText = TEmployees02(20) : Rased.ToolTipText = TEmployees02(21)
        P01.Text = LCommand(1) : P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11) : P02.ToolTipText = LCommand(12)
        P04.Text = LCommand(117) : P04.ToolTipText = LCommand(118)
        P06.Text = LCommand(16) : P06.ToolTipText = LCommand(16)
        P07.Text = LCommand(23) : P07.ToolTipText = LCommand(23)
        P08.Text = LCommand(21) : P08.ToolTipText = LCommand(22)
        P09.Text = LCommand(19) : P09.ToolTipText = LCommand(20)
        P10.Text = LCommand(73) : P10.ToolTipText = LCommand(74)
        P12.Text = LCommand(17) : P12.ToolTipText = LCommand(18)
        ' Runs after the captions are set. From here on tCurrency holds tMoney instead of the
        ' TEmployees02(13) value, which changes the ACC_Y lookup in P12.
        If tCurrency = TEmployees02(13) Then tCurrency = tMoney
    End Sub
    ''' <summary>
    ''' Rebuilds the column lists for layout record 173. Number comes first, then the entries
    ''' Read_Records adds, then NumInv, Code and NumCode at the end with width 0. Each appended
    ''' Serial entry equals the count before adding, e.g. 5 items after Read_Records gives NumInv 5,
    ''' Code 6, NumCode 7. These last three match the SELECT order in Flex_Ref, which Open_Form
    ''' relies on when it reads the final three grid columns.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Serial_List.Items.Clear() : Serial_List.Items.Add("0")
        Field_List.Items.Clear() : Width_List.Items.Clear() : Caption1_List.Items.Clear() : Caption2_List.Items.Clear()
        Field_List.Items.Add("Number") : Width_List.Items.Add("0") : Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 173)
        Serial_List.Items.Add(Serial_List.Items.Count)
        Field_List.Items.Add("NumInv")
        Width_List.Items.Add("0") : Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
        Serial_List.Items.Add(Serial_List.Items.Count)
        Field_List.Items.Add("Code")
        Width_List.Items.Add("0") : Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
        Serial_List.Items.Add(Serial_List.Items.Count)
        Field_List.Items.Add("NumCode")
        Width_List.Items.Add("0") : Caption1_List.Items.Add("") : Caption2_List.Items.Add("")

        ' Hides the CodeA and NameA columns by zeroing their width unless Check(0) is set.
        For I As Integer = 0 To Field_List.Items.Count - 1
            Select Case Field_List.Items(I)
                Case "CodeA", "NameA"
                    If Check(0) = False Then Width_List.Items(I) = 0
            End Select
        Next
    End Sub
    Private Sub Auto_Size()
        On Error Resume Next
        ' Set visibility before the first refresh. Flex_Ref and the resize handler branch on
        ' Check(2), and FormClosing branches on OldDG.Visible.
        OldDG.Visible = Check(2)
        C_Labels() : Get_Fields()
        ' Sizes the form from the main window: 20 px in from the left/top, 40 px narrower than its
        ' toolbar, and 40 px shorter than the main form.
        Me.Top = 20 : Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
    End Sub
    Private Sub Me_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' When OldDG is shown, DG sits 10 px below it and loses OldDG's height plus a 66 px
        ' margin; otherwise only a 56 px margin is taken.
        If Check(2) Then
            DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - OldDG.Height - 66
            DG.Top = OldDG.Top + OldDG.Height + 10
        Else
            DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 56
        End If
        ' The three total labels split SubTotal's width equally; a 900 px SubTotal gives 300 px
        ' each.
        Maden.Width = SubTotal.Width / 3
        Daen.Width = SubTotal.Width / 3
        Rased.Width = SubTotal.Width / 3
    End Sub
    Private Sub S_Enabled()
        On Error Resume Next
        ' Permissions enable buttons only when DG has rows; with no rows every listed button is
        ' disabled.
        If DG.RowCount > 0 Then
            P04.Enabled = Users_EmpChk(2)
            P06.Enabled = Users_EmpChk(12)
            P09.Enabled = Users_EmpChk(12)
            P10.Enabled = Users_CheckL(2)
            P12.Enabled = Users_EmpChk(12)
        Else
            P04.Enabled = False
            P12.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
        End If
        ' Runs after both branches, so P08 follows Users_CheckL(0) even when DG is empty,
        ' overriding the False set above.
        P08.Enabled = Users_CheckL(0)
        ' Clipboard copying from DG is allowed only when printing (P06) is enabled.
        If P06.Enabled Then DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText Else DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
    End Sub
    ''' <summary>
    ''' Reloads both grids and the totals through one opening of TempCon. Each grid is unbound first
    ''' so Fill into the cleared DataTable starts from empty rows.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        TempCon.Open()
        If Check(2) Then
            OldDG.DataBindings.Clear() : OldDG.DataMember = "" : OldDG.ClearSelection() : OldDG.DataSource = Nothing
            AAdapt = New OleDbDataAdapter("SELECT [Number], " & STable & ", [NumInv], [Code], [NumCode] FROM [" & TableName1 & "] Where [Number] > 0" & TSFilter & " Order By [Number]", TempCon)
            DT1.Clear() : AAdapt.Fill(DT1) : OldDG.DataSource = DT1 : Flex_Size_Caption(OldDG, Serial_List, Caption2_List, Width_List, Caption1_List)
        End If

        DG.DataBindings.Clear() : DG.DataMember = "" : tBalance = 0 : DG.ClearSelection() : DG.DataSource = Nothing
        AAdapt = New OleDbDataAdapter("SELECT [Number], " & STable & ", [NumInv], [Code], [NumCode] FROM [" & TableName & "] Where [Number] > 0" & TSFilter & " Order By [Number]", TempCon)
        DT2.Clear() : AAdapt.Fill(DT2) : DG.DataSource = DT2 : S_Enabled() : Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        ' Rows come ordered by Number, so the last row's Rased is the closing balance; SRased is
        ' appended after it in the label.
        If DG.RowCount > 0 Then
            tBalance = DT2.Rows(DT2.Rows.Count - 1)("Rased").ToString()
            Rased.Text = TEmployees02(21) & " : " & DT2.Rows(DT2.Rows.Count - 1)("Rased").ToString() & " " & DT2.Rows(DT2.Rows.Count - 1)("SRased").ToString()
            ' When the currency label shows TEmployees02(13), each amount is scaled by SolM.
            ' Users_Check(33) chooses multiplying or dividing, e.g. Maden 100 with SolM 2 sums as
            ' 200 or 50. Other currencies sum the raw columns.
            If SMoney.Text = TEmployees02(17) & " : " & TEmployees02(13) Then
                If Users_Check(33) = True Then
                    AAdapt = New OleDbDataAdapter("Select Sum([Maden] * [SolM]) AS SMaden, Sum([Daen] * [SolM]) AS SDaen FROM [" & TableName & "] Where [Number] > 0" & TSFilter, TempCon)
                    AAdapt.Fill(DS, TableName)
                Else
                    AAdapt = New OleDbDataAdapter("Select Sum([Maden] / [SolM]) AS SMaden, Sum([Daen] / [SolM]) AS SDaen FROM [" & TableName & "] Where [Number] > 0" & TSFilter, TempCon)
                    AAdapt.Fill(DS, TableName)
                End If
            Else
                AAdapt = New OleDbDataAdapter("Select Sum([Maden]) AS SMaden, Sum([Daen]) AS SDaen FROM [" & TableName & "] Where [Number] > 0" & TSFilter, TempCon)
                AAdapt.Fill(DS, TableName)
            End If
            ' The sums land in a DS table named TableName. Row 0 is read, rounded to Users_Digits
            ' and formatted, then DS.Clear empties the rows so the next refresh reads fresh sums
            ' at row 0.
            Maden.Text = TEmployees02(19) & " : " & Format(Math.Round(Val(DS.Tables(TableName).Rows(0).Item("SMaden").ToString), Users_Digits), Users_Format)
            Daen.Text = TEmployees02(20) & " : " & Format(Math.Round(Val(DS.Tables(TableName).Rows(0).Item("SDaen").ToString), Users_Digits), Users_Format) : DS.Clear()
        Else
            Maden.Text = TEmployees02(19) & " : 0"
            Daen.Text = TEmployees02(20) & " : 0" : Rased.Text = TEmployees02(21) & " : 0"
        End If
        TempCon.Close() : Me.Cursor = Cursors.Default
    End Sub
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close() : Exit Sub
        If e.KeyCode = Keys.F5 Then Flex_Ref()
    End Sub
    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Check = Checks
        ' Check must be assigned before Auto_Size, because Get_Fields and the OldDG visibility
        ' read it. TSFilter is cleared and NumCode captured before the first Flex_Ref.
        TableName = TTi : TableName1 = TTi1 : tCurrency = tCodeR : Call Auto_Size() : TSFilter = "" : NumCode = T_UUID : SCode = tCode : Call Flex_Ref()
    End Sub
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Reopens the temp database to drop TableName. TableName1 is dropped only when the old
        ' grid was shown and a name exists.
        If dbTemp.State = ADODB.ObjectStateEnum.adStateOpen Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb") : dbTemp.Execute("Drop table [" & TableName & "]")
        If OldDG.Visible And TableName1 <> "" Then dbTemp.Execute("Drop table [" & TableName1 & "]")
        dbTemp.Close() : DT1.Clear() : DT2.Clear()
    End Sub
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close() : Exit Sub
    End Sub
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        ' 173 is the same layout record Get_Fields reads; the filter dialog reports success
        ' through PassGo and returns the clause in SFilter.
        T_NumRec = 173
        FrmFilterE.ShowDialog(Me) : If PassGo Then TSFilter = SFilter : Flex_Ref()
    End Sub
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click
        On Error Resume Next
        Dim FrmU As New FrmENE1
        ' Points the shared T_UUID back at this listing's NumCode before opening FrmENE1.
        ' Users_Check(10) decides modeless versus modal display.
        Is_Save(23) = False : T_UUID = NumCode : GSearch(22) = "" : New_Edit(23) = P04.Enabled
        If Users_Check(10) Then FrmU.Show(Me) Else FrmU.ShowDialog(Me)
    End Sub
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Header = TEmployees02(22) & " " & SName.Text & " - " & TEmployees02(15) & " " & F_Date & " " & TEmployees02(16) & " " & T_Date
        ' Only the DG printout gets a footer carrying the three total labels.
        If Index = 0 Then
            Footer = Maden.Text & "   " & Daen.Text & "   " & Rased.Text : Call ClassPrinterE.Print_DataGridView(DG)
        ElseIf Index = 1 Then
            Footer = "" : Call ClassPrinterE.Print_DataGridView(OldDG)
        End If
    End Sub
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Flex_Ref() : Exit Sub
    End Sub
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 173
        ' The column dialog can change which fields are listed, so the lists are rebuilt before
        ' the refresh.
        FrmFixedE.ShowDialog(Me) : If PassGo Then Call Get_Fields() : Flex_Ref()
    End Sub
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        If Index = 0 Then ExpExcelE.DG = DG : ExpExcelE.ViewHide = True : ExpExcelE.ShowDialog(Me)
        If Index = 1 Then ExpExcelE.DG = OldDG : ExpExcelE.ViewHide = True : ExpExcelE.ShowDialog(Me)
    End Sub
    Private Sub P10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P10.Click
        ' Column 12 of DG's current row supplies the account Code; its quotes are doubled for the
        ' SQL literal. The ACC_A row's UUID becomes T_UUID for FrmANE01, which opens only when
        ' T_NumRec is nonzero.
        On Error Resume Next : DG.Focus() : New_Edit(0) = P10.Enabled : tCodeR = ""
        Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & Replace(DG(12, DG.CurrentRow.Index).Value & "", "'", "''") & "'", "ACC_A", DS)
        T_UUID = DS.Tables("ACC_A").Rows(0)("UUID").ToString : DS.Clear() : Is_Save(0) = False : GSearch(0) = ""
        If T_NumRec <> 0 Then
            Dim FrmA As New FrmANE01
            If Users_Check(10) Then FrmA.Show(Me) Else FrmA.ShowDialog(Me)
        End If
    End Sub
    ''' <summary>
    ''' Builds a report in Report.mdb. It empties five tables, writes one Save row of header texts
    ''' if Open_Rec returns 0, and copies the ACC_B row for NumCode, its Employee, and the ACC_Y
    ''' rows for tCurrency. It then inserts the listed rows into FrmAN11 from Temp.mdb, loads all
    ''' five tables into DataReportSet, prints with layout 392 and clears the set.
    ''' </summary>
    Private Sub P12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P12.Click
        On Error Resume Next : Dim Rs As New Recordset
        If dbTemp.State = ObjectStateEnum.adStateOpen Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb") : dbTemp.Execute("Delete * From Save")
        dbTemp.Execute("Delete * From ACC_B") : dbTemp.Execute("Delete * From ACC_Y") : dbTemp.Execute("Delete * From FrmAN11")
        dbTemp.Execute("Delete * From Employee")
        If Open_Rec(dbTemp, Rs, "Select * From [Save]") = 0 Then
            Rs.AddNew() : Rs.Fields("FDate").Value = F_Date : Rs.Fields("TDate").Value = T_Date
            Rs.Fields("SMoney").Value = SMoney.Text : Rs.Fields("AMoney").Value = AMoney.Text : Rs.Fields("SName").Value = SName.Text
            Rs.Fields("Text01").Value = Maden.Text : Rs.Fields("Text02").Value = Daen.Text : Rs.Fields("Text03").Value = Rased.Text
            Rs.Fields("Text04").Value = tBalance : Rs.Update()
        End If
        Read_To_DataSet("SELECT * FROM [ACC_B] Where UUID = '" & Replace(NumCode & "", "'", "''") & "'", "ACC_B", DS)
        If DS.Tables("ACC_B").Rows.Count > 0 Then
            Read_To_DataSet("SELECT * FROM [Employee] Where [Code] = '" & Replace(DS.Tables("ACC_B").Rows(0)("Code").ToString, "'", "''") & "'", "Employee", DS)
            Open_Rec(dbTemp, Rs, "Select * From [ACC_B]") : Add_To_Other_File("ACC_B", 0, DS, Rs, 0)
            Open_Rec(dbTemp, Rs, "Select * From [Employee]") : Add_To_Other_File("Employee", 0, DS, Rs, 0)
        End If
        Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(tCurrency & "", "'", "''") & "'", "ACC_Y", DS)
        If DS.Tables("ACC_Y").Rows.Count > 0 Then
            Open_Rec(dbTemp, Rs, "Select * From [ACC_Y]") : Add_To_Other_File("ACC_Y", 0, DS, Rs, 0)
        End If : Rs.Close() : DS.Clear() : dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        ' The INSERT runs from Temp.mdb with an IN clause targeting Report.mdb, because the source
        ' table lives only in the temp database.
        If Index = 1 Then
            dbTemp.Execute("INSERT INTO FrmAN11 IN '" & Application.StartupPath & "\Report\Report.mdb' SELECT * FROM [" & TableName1 & "] Where [Number] > 0" & TSFilter & " Order By [Number]")
        Else : dbTemp.Execute("INSERT INTO FrmAN11 IN '" & Application.StartupPath & "\Report\Report.mdb' SELECT * FROM [" & TableName & "] Where [Number] > 0" & TSFilter & " Order By [Number]")
        End If : dbTemp.Close() : ReportCon.Open()
        DataReportAdapter = New OleDbDataAdapter("SELECT * FROM ACC_B", ReportCon) : DataReportAdapter.Fill(DataReportSet, "ACC_B")
        DataReportAdapter = New OleDbDataAdapter("SELECT * FROM Employee", ReportCon) : DataReportAdapter.Fill(DataReportSet, "Employee")
        DataReportAdapter = New OleDbDataAdapter("SELECT * FROM ACC_Y", ReportCon) : DataReportAdapter.Fill(DataReportSet, "ACC_Y")
        DataReportAdapter = New OleDbDataAdapter("SELECT * FROM [FrmAN11]", ReportCon) : DataReportAdapter.Fill(DataReportSet, "FrmAN11")
        DataReportAdapter = New OleDbDataAdapter("SELECT * FROM [Save]", ReportCon) : DataReportAdapter.Fill(DataReportSet, "Save")
        ReportCon.Close() : Call ClassReportE.Print_Crystal(DataReportSet, 392, False) : DataReportSet.Clear()
    End Sub
    ''' <summary>
    ''' Reads the hidden trailing columns of the chosen grid: NumCode into LData, Code into tCodeInv
    ''' and NumInv into T_UUID, plus column 10 into tNoInv. A non-empty LData switches the
    ''' connection to it and opens the form frozen and modal, then restores DataName afterwards.
    ''' </summary>
    Private Sub Open_Form(ByVal Old As Boolean)
        On Error Resume Next
        If Old = True Then
            LData = OldDG(OldDG.ColumnCount - 1, OldDG.CurrentRow.Index).Value : tCodeInv = OldDG(OldDG.ColumnCount - 2, OldDG.CurrentRow.Index).Value
            T_UUID = OldDG(OldDG.ColumnCount - 3, OldDG.CurrentRow.Index).Value : tNoInv = OldDG(10, OldDG.CurrentRow.Index).Value
        Else : LData = DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value : tCodeInv = DG(DG.ColumnCount - 2, DG.CurrentRow.Index).Value
            T_UUID = DG(DG.ColumnCount - 3, DG.CurrentRow.Index).Value : tNoInv = DG(10, DG.CurrentRow.Index).Value
        End If
        If LData <> "" Then Call GeneralConnection(LData, False)
        ' Code 10, 11 or 12 picks the form to open; any other value opens nothing. With empty
        ' LData, Users_Check(10) chooses modeless versus modal.
        Select Case tCodeInv
            Case 10 : Dim FrmI As New FrmENE4 : GSearch(24) = "" : tName = 0 : tTPay = 0 : tCode = 0 : tCodeR = 0 : tNoInv = 0 : New_Edit(26) = Users_EmpChk(32)
                If LData = "" Then If Users_Check(10) Then FrmI.Show(Me) Else FrmI.ShowDialog(Me) Else FrmI.Tag = "Freeze" : FrmI.ShowDialog(Me)
            Case 11 : Dim FrmI As New FrmENE5 : GSearch(25) = "" : New_Edit(27) = Users_EmpChk(37) : FrmI.Q_UUID = T_UUID
                If LData = "" Then If Users_Check(10) Then FrmI.Show(Me) Else FrmI.ShowDialog(Me) Else FrmI.Tag = "Freeze" : FrmI.ShowDialog(Me)
            Case 12 : Dim FrmI As New FrmENE6 : GSearch(26) = "" : tName = 0 : tTPay = 0 : tCode = 0 : tCodeR = 0 : tNoInv = 0 : New_Edit(28) = Users_EmpChk(42)
                If LData = "" Then If Users_Check(10) Then FrmI.Show(Me) Else FrmI.ShowDialog(Me) Else FrmI.Tag = "Freeze" : FrmI.ShowDialog(Me)
        End Select
        If LData <> "" Then Call GeneralConnection(DataName, False)
    End Sub
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        ' Suppressing the key stops Enter from moving DG to the next row before the current one is
        ' opened.
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then e.SuppressKeyPress = True : Call Open_Form(False)
    End Sub
    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.RowCount > 0 Then Call Open_Form(False)
    End Sub
    Private Sub OldDG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles OldDG.KeyDown
        If e.KeyCode = Keys.Enter And OldDG.RowCount > 0 Then e.SuppressKeyPress = True : Call Open_Form(True)
    End Sub
    Private Sub OldDG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles OldDG.CellDoubleClick
        If OldDG.RowCount > 0 Then Call Open_Form(True)
    End Sub
    ''' <summary>
    ''' Shared by both grids; it resets the same row colours on every formatted cell.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting, OldDG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.PaleTurquoise : OldDG.DefaultCellStyle.BackColor = Color.PaleTurquoise
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White : OldDG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
End Class
