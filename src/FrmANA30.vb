' Shows account balances from a temporary table in a grid, with debit, credit and difference
' totals in a status strip, and can print, export, filter, re-layout, drill into a row, or roll
' the balances over into a new document. On load, C_Labels copies the shared report settings into
' fields, Get_Fields picks a column layout, and Flex_Ref queries the temp table and refreshes the
' totals. The form's Tag switches between a per-row view and a view grouped by Money, NameR and
' SolM. The grouped view changes the SQL, the layout number and which buttons are enabled. Closing
' the form drops the temporary table.
Option Explicit On

Imports System.Data.OleDb
Imports ADODB
Imports CrystalDecisions.CrystalReports.Engine

Imports System.Runtime.InteropServices
Imports ACCOUNT.ClassPrinterA

Public Class FrmANA30
  Dim DS As New DataSet
  Dim DT1 As New DataTable
  ''' <summary>
  ''' Parts and Mains come from Checks(5) and Checks(6). When exactly one of them is set, the query
  ''' rows and the hidden columns are narrowed to one kind of row; when both or neither are set,
  ''' nothing is narrowed.
  ''' </summary>
  Dim Parts As Boolean
  Dim Mains As Boolean
  Dim Depreciation As Boolean
  Dim TableName As String = ""
  Dim Width_List As New ListBox
  Dim Field_List As New ListBox
  Dim Serial_List As New ListBox
  ''' <summary>
  ''' Extra SQL from the filter dialog, appended after the WHERE conditions. In grouped mode it sits
  ''' after GROUP BY, so it must be a HAVING clause there.
  ''' </summary>
  Dim TSFilter As String
  ''' <summary>
  ''' Passed to Read_Records in Get_Fields, then spliced into Flex_Ref's SELECT as the column list,
  ''' so Get_Fields must run before Flex_Ref.
  ''' </summary>
  Dim STable As String
  Dim Caption1_List As New ListBox
  Dim Caption2_List As New ListBox
  Dim AAdapt As New OleDbDataAdapter
  ''' <summary>
  ''' TMoney through tSPrice3 and the two dates keep a copy of the shared settings as they were when
  ''' the form opened, so P03 can put them back before rotating.
  ''' </summary>
  Dim TMoney As String
  Dim TSale As String
  Dim tS As String
  Dim tS1 As String
  Dim NameKh As String
  Dim SNameKh As String
  Dim CodeGoods As String
  Dim tSPrice1 As String
  Dim tSPrice2 As String
  Dim tSPrice3 As String
  Dim tF_Date As Date
  Dim tT_Date As Date
  Dim SolM As Double

  ''' <summary>
  ''' Copies the global card settings into fields and sets the captions. NameKh "0", "1", "2", ""
  ''' and "3" each pick a different title from TAccounts09(1) to (5).
  ''' </summary>
  Private Sub C_Labels()
    SetDoubleBuffered(DG)
    Parts = Checks(5)
    Mains = Checks(6)
    NameKh = CardG_Name
    TSale = CardG_Code
    TMoney = CardG_Money
    SolM = CardG_SolM
    Depreciation = Checks(2)
    CodeGoods = tCodeR
    tF_Date = CardG_Date1
    tT_Date = CardG_Date2
    tSPrice1 = SPrice1
    tSPrice2 = SPrice2
    tS = CardG_Stock
    tS1 = CardG_Group
    tSPrice3 = SPrice3
    If NameKh = "0" Then SNameKh = TAccounts09(1)
    If NameKh = "1" Then SNameKh = TAccounts09(2)
    If NameKh = "2" Then SNameKh = TAccounts09(3)
    If NameKh = "" Then SNameKh = TAccounts09(4)
    If NameKh = "3" Then SNameKh = TAccounts09(5)
    Me.Text = SNameKh & " - " & TAccounts09(37) & " " & F_Date & " " & TAccounts09(38) & " " & T_Date & " ..."
    SMoney.Text = TAccounts09(39) & " : " & CardG_Money
    Maden.ToolTipText = TAccounts09(40)
    Daen.ToolTipText = TAccounts09(41)
    Betwen.ToolTipText = TAccounts09(42)
    P01.Text = LCommand(1)
    P01.ToolTipText = LCommand(1)
    P02.Text = LCommand(11)
    P02.ToolTipText = LCommand(12)
    P03.Text = LCommand(123)
    P03.ToolTipText = LCommand(124)
    P04.Text = LCommand(73)
    P04.ToolTipText = LCommand(74)
    P06.Text = LCommand(16)
    P06.ToolTipText = LCommand(16)
    P07.Text = LCommand(23)
    P07.ToolTipText = LCommand(23)
    P08.Text = LCommand(21)
    P08.ToolTipText = LCommand(22)
    P09.Text = LCommand(19)
    P09.ToolTipText = LCommand(20)
    P10.Text = LCommand(13)
    P10.ToolTipText = LCommand(14)
  End Sub

  ''' <summary>
  ''' Rebuilds the parallel column lists, which always start with a hidden "Number" entry of width
  ''' 0. Layout 85 or 86 (per-row) or 87 or 88 (grouped) is chosen by whether the currency caption
  ''' equals TAccounts09(25).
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
    If Not Tag Then
      If SMoney.Text = TAccounts09(39) & " : " & TAccounts09(25) Then
        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 86)
        ' Width 0 hides a column. With only Parts set, the S-prefixed debit and credit columns are
        ' hidden; with only Mains set, the plain ones are hidden.
        For I = 0 To Field_List.Items.Count - 1
          If Field_List.Items(I) = "Srmaden" Or Field_List.Items(I) = "Srdaen" Then
            If Parts And Not Mains Then Width_List.Items(I) = 0
          ElseIf Field_List.Items(I) = "Rmaden" Or Field_List.Items(I) = "Rdaen" Then
            If Mains And Not Parts Then Width_List.Items(I) = 0
          End If
        Next
      Else
        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 85)
        For I = 0 To Field_List.Items.Count - 1
          If Field_List.Items(I) = "Smaden" Or Field_List.Items(I) = "Sdaen" Then
            If Parts And Not Mains Then Width_List.Items(I) = 0
          ElseIf Field_List.Items(I) = "Maden" Or Field_List.Items(I) = "Daen" Then
            If Mains And Not Parts Then Width_List.Items(I) = 0
          End If
        Next
      End If
    Else
      If SMoney.Text = TAccounts09(39) & " : " & TAccounts09(25) Then
        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 88)
      Else
        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 87)
      End If
    End If
  End Sub

  ''' <summary>
  ''' Calls C_Labels first because Get_Fields compares SMoney.Text, which C_Labels sets.
  ''' </summary>
  Private Sub Auto_Size()
    On Error Resume Next
    C_Labels()
    Me.Top = 20
    Me.Left = 20
    Me.Width = FrmMain.ToolStrip1.Width - 40
    Me.Height = FrmMain.Height - 40
    Call Get_Fields()
  End Sub

  Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged
    ' Splits the subtotal strip into four equal labels.
    Maden.Width = Me.SubTotal.Width / 4
    Daen.Width = Me.SubTotal.Width / 4
    Betwen.Width = Me.SubTotal.Width / 4
    ToolText.Width = Me.SubTotal.Width / 4
  End Sub

  ''' <summary>
  ''' Gives each button the user's permission only when the grid has rows; otherwise the buttons are
  ''' off.
  ''' </summary>
  Private Sub S_Enabled()
    On Error Resume Next
    If DG.RowCount > 0 Then
      P03.Enabled = Users_CheckL(0)
      P04.Enabled = Users_CheckL(2)
      P06.Enabled = Users_CheckL(160)
      P09.Enabled = Users_CheckL(160)
      P10.Enabled = Users_CheckL(153)
    Else
      P03.Enabled = False
      P04.Enabled = False
      P06.Enabled = False
      P08.Enabled = False
      P09.Enabled = False
      P10.Enabled = False
    End If
    ' In grouped mode, column 0 holds SSolM rather than a UUID, so the drill-down buttons are
    ' disabled.
    If Tag Then
      P04.Enabled = False
      P10.Enabled = False
    End If
    ' This runs after the row-count branch, so P08 follows the permission even on an empty grid.
    P08.Enabled = Users_CheckL(0)
    If P06.Enabled Then
      ' Copying the grid to the clipboard is allowed only when printing is allowed.
      DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
    Else
      DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
    End If
    ' Rotation is offered only for NameKh "3" in the ungrouped view, and not when Mains is set.
    If NameKh <> "3" Or Tag Or Mains Then P03.Enabled = False
  End Sub

  ''' <summary>
  ''' Reloads the grid and the totals from TableName on TempCon. Under On Error Resume Next a
  ''' failing step is skipped, and the connection is still closed at the end.
  ''' </summary>
  Private Sub Flex_Ref()
    On Error Resume Next
    Dim Str As String = ""
    ' An empty NameKh covers both SNoName '1' and '2'; any other value matches exactly.
    If NameKh = "" Then
      Str = " And ([SNoName] = '1' Or [SNoName] = '2')"
    Else
      Str = " And [SNoName] = '" & NameKh & "'"
    End If
    Me.Cursor = Cursors.WaitCursor
    TempCon.Open()
    DG.DataBindings.Clear()
    DG.DataMember = ""
    DG.ClearSelection()
    DG.DataSource = Nothing
    If Not Tag Then
      If Parts And Not Mains Then Str = Str & " And [NoName] = False"
      If Mains And Not Parts Then Str = Str & " And ([NoName] = True Or [Number] = 0)"
      ' Row 0 of the grid is the UUID, which P04, P10 and DG_KeyDown read back. Rows with Number
      ' below 0 are never shown.
      AAdapt = New OleDbDataAdapter("SELECT [UUID], " & STable & " FROM [" & TableName & "] Where [Number] >= 0" & Str & TSFilter & " Order By [Code]", TempCon)
    Else
      ' Grouped mode returns one row per Money, NameR and SolM. TSFilter follows GROUP BY, so it
      ' must arrive as a HAVING clause.
      AAdapt = New OleDbDataAdapter("SELECT Max([SolM]) AS SSolM, " & STable & " FROM [" & TableName & "] Where [NoName] = False" & Str & " Group By [Money], [NameR], [SolM]" & TSFilter & " Order By Min([Code])", TempCon)
    End If
    ' Fill appends rows, so DT1 is emptied first to avoid duplicates on refresh.
    DT1.Clear()
    AAdapt.Fill(DT1)
    DG.DataSource = DT1
    S_Enabled()
    Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
    If DG.RowCount > 0 Then
      If Not Tag Then
        ' The totals always count only NoName = False rows. They ignore the Parts and Mains
        ' narrowing used for the grid.
        AAdapt = New OleDbDataAdapter("Select Sum([Maden]) AS SSMaden, Sum([Daen]) AS SSDaen FROM [" & TableName & "] Where [NoName] = False" & Str & TSFilter, TempCon)
      Else
        ' Grouped totals add up the per-group sums, so a HAVING filter in TSFilter also limits the
        ' totals.
        AAdapt = New OleDbDataAdapter("Select Sum([GMaden]) AS SSMaden, Sum([GDaen]) AS SSDaen FROM (SELECT Sum([Maden]) AS GMaden, Sum([Daen]) AS GDaen FROM [" & TableName & "] Where [NoName] = False" & Str & " Group By [Money], [NameR], [SolM]" & TSFilter & ")", TempCon)
      End If
      AAdapt.Fill(DS, TableName)
      ' Val of ToString turns a NULL sum (no matching rows) into 0.
      Maden.Text = TAccounts09(40) & " : " & Format(Math.Round(Val(DS.Tables(TableName).Rows(0).Item("SSMaden").ToString), Users_Digits), Users_Format)
      Daen.Text = TAccounts09(41) & " : " & Format(Math.Round(Val(DS.Tables(TableName).Rows(0).Item("SSDaen").ToString), Users_Digits), Users_Format)
      Select Case NameKh
        ' For "0" the absolute difference is shown without a direction. For "1", debit 500 and
        ' credit 800 gives TAccounts09(44) with 300; the opposite case gives TAccounts09(45);
        ' equal sums give TAccounts09(42).
        Case "0" : Betwen.Text = TAccounts09(43) & " : " & Format(Math.Round(Math.Abs(Val(DS.Tables(TableName).Rows(0).Item("SSMaden").ToString) - Val(DS.Tables(TableName).Rows(0).Item("SSDaen").ToString)), Users_Digits), Users_Format)
        Case "1" : If Val(DS.Tables(TableName).Rows(0).Item("SSMaden").ToString) < Val(DS.Tables(TableName).Rows(0).Item("SSDaen").ToString) Then
            Betwen.Text = TAccounts09(44) & " : " & Format(Math.Round(Math.Abs(Val(DS.Tables(TableName).Rows(0).Item("SSMaden").ToString) - Val(DS.Tables(TableName).Rows(0).Item("SSDaen").ToString)), Users_Digits), Users_Format)
          ElseIf Val(DS.Tables(TableName).Rows(0).Item("SSMaden").ToString) > Val(DS.Tables(TableName).Rows(0).Item("SSDaen").ToString) Then
            Betwen.Text = TAccounts09(45) & " : " & Format(Math.Round(Math.Abs(Val(DS.Tables(TableName).Rows(0).Item("SSMaden").ToString) - Val(DS.Tables(TableName).Rows(0).Item("SSDaen").ToString)), Users_Digits), Users_Format)
          Else
            Betwen.Text = TAccounts09(42)
          End If
        Case "2", ""
          If Val(DS.Tables(TableName).Rows(0).Item("SSMaden").ToString) < Val(DS.Tables(TableName).Rows(0).Item("SSDaen").ToString) Then
            Betwen.Text = TAccounts09(35) & " : " & Format(Math.Round(Math.Abs(Val(DS.Tables(TableName).Rows(0).Item("SSMaden").ToString) - Val(DS.Tables(TableName).Rows(0).Item("SSDaen").ToString)), Users_Digits), Users_Format)
          ElseIf Val(DS.Tables(TableName).Rows(0).Item("SSMaden").ToString) > Val(DS.Tables(TableName).Rows(0).Item("SSDaen").ToString) Then
            Betwen.Text = TAccounts09(36) & " : " & Format(Math.Round(Math.Abs(Val(DS.Tables(TableName).Rows(0).Item("SSMaden").ToString) - Val(DS.Tables(TableName).Rows(0).Item("SSDaen").ToString)), Users_Digits), Users_Format)
          Else
            Betwen.Text = TAccounts09(42)
          End If
        ' Type "3" shows no difference figure.
        Case "3" : Betwen.Text = TAccounts09(42)
      End Select
      ' Cleared so the next Fill into the same table name does not leave old rows ahead of the new
      ' ones, since Rows(0) is what gets read.
      DS.Clear()
    Else
      Maden.Text = TAccounts09(40) & " : 0"
      Daen.Text = TAccounts09(41) & " : 0"
      Betwen.Text = TAccounts09(42)
    End If
    TempCon.Close()
    Me.Cursor = Cursors.Default
  End Sub

  Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
    If e.KeyCode = Keys.Escape Then
      Me.Close()
    ElseIf e.KeyCode = Keys.F5 Then
      Call Flex_Ref()
    End If
  End Sub

  ''' <summary>
  ''' TableName must be set before Auto_Size, and TSFilter emptied before the first Flex_Ref.
  ''' </summary>
  Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    TableName = TTi
    Call Auto_Size()
    TSFilter = ""
    Call Flex_Ref()
  End Sub

  Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
    ' dbTemp is an ADODB connection; state 1 means open, so it is closed before reopening it on
    ' Temp.mdb.
    If dbTemp.State = 1 Then dbTemp.Close()
    dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" _
    & Application.StartupPath & "\Temp\Temp.mdb")
    ' Drops this form's temporary table, so the data is gone once the form closes.
    dbTemp.Execute("Drop table [" & TableName & "]")
    dbTemp.Close()
    DT1.Clear()
  End Sub

  Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
    Me.Close()
  End Sub

  ''' <summary>
  ''' Opens the filter dialog with the same layout number Get_Fields uses, and refreshes only if the
  ''' dialog reports PassGo.
  ''' </summary>
  Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
    If Not Tag Then
      If SMoney.Text = TAccounts09(39) & " : " & TAccounts09(25) Then
        T_NumRec = 86 : FrmFilterA.ShowDialog(Me)
      Else
        T_NumRec = 85 : FrmFilterA.ShowDialog(Me)
      End If
      If PassGo = True Then TSFilter = SFilter : Call Flex_Ref()
    Else
      If SMoney.Text = TAccounts09(39) & " : " & TAccounts09(25) Then
        T_NumRec = 88 : FrmFilterA.ShowDialog(Me)
      Else
        T_NumRec = 87 : FrmFilterA.ShowDialog(Me)
      End If
      If PassGo = True Then
        ' Mid from position 6 drops the first five characters. For example, " And [X] > 1" becomes
        ' " HAVING [X] > 1", which fits after GROUP BY.
        If SFilter <> "" Then SFilter = " HAVING " & Mid(SFilter, 6, Len(SFilter))
        ' If only SHaving is set, it gets the same rewrite. If both are set, SHaving is appended
        ' as is after the rewritten SFilter.
        If SFilter = "" And SHaving <> "" Then SHaving = " HAVING " & Mid(SHaving, 6, Len(SHaving))
        TSFilter = SFilter & SHaving : Call Flex_Ref()
      End If
    End If
  End Sub

  ''' <summary>
  ''' Also runs on grid double-click. It opens FrmANA01 for the current row's UUID, with edit rights
  ''' taken from P04.Enabled.
  ''' </summary>
  Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
    On Error Resume Next
    If Not Tag Then
      Dim BDG2 As New FrmANA01
      DG.Focus()
      ' T_UUID is emptied before the read, so if there is no current row the failed read leaves it
      ' empty and the sub exits.
      New_Edit(0) = P04.Enabled : tCodeR = "" : T_UUID = "" : T_UUID = DG(0, DG.CurrentRow.Index).Value : Is_Save(0) = False : GSearch(0) = "" : If T_UUID = "" Then Exit Sub
      ' Users_Check(10) decides whether the detail form opens modeless or modal.
      If Users_Check(10) Then
        BDG2.Show(Me)
      Else
        BDG2.ShowDialog(Me)
      End If
    End If
  End Sub

  ''' <summary>
  ''' Rolls the listed balances into a new document, using the choices made in FrmNDocA.
  ''' </summary>
  Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
    On Error Resume Next
    If Check_Sync(True) Then Exit Sub
    If FrmNDocA.ShowDialog(Me) = DialogResult.OK Then
      ' The user's year and part are saved here and put back after the rotation, whether it
      ' succeeds or fails.
      Dim Tyear As Integer = Users_Year
      Dim TPartCode As String = Users_PartCode
      Dim TPartName As String = Users_PartName
      Me.Top = 20
      Me.Left = 20
      Me.Width = FrmMain.ToolStrip1.Width - 40
      Me.Height = FrmMain.Height - 80
      '------------------------------------------------------------
      Users_Year = FrmNDocA.SYear.Text
      Users_PartCode = FrmNDocA.PartCode.Text
      Users_PartName = FrmNDocA.PartName.Text
      Checks(10) = Depreciation
      Checks(11) = FrmNDocA.Check01.Checked
      Checks(12) = FrmNDocA.Check02.Checked
      Checks(13) = FrmNDocA.Check03.Checked
      Checks(14) = FrmNDocA.Check04.Checked
      Checks(15) = FrmNDocA.Check05.Checked
      Checks(16) = FrmNDocA.Check06.Checked
      Checks(17) = FrmNDocA.Check07.Checked
      Checks(18) = True
      ' The "all currencies" caption value is replaced by the user's own currency before rotating.
      If TMoney = TAccounts09(25) Then TMoney = Users_Money
      ' Restores the shared card settings captured in C_Labels, which other forms may have changed
      ' since.
      CardG_Stock = tS
      CardG_Group = tS1
      SPrice1 = tSPrice1
      SPrice2 = tSPrice2
      CardG_Date1 = tF_Date
      CardG_Date2 = tT_Date
      SPrice3 = tSPrice3
      '-----------------------------------------------------------
      Me.Cursor = Cursors.WaitCursor
      Err.Clear()
      ' DatabaseType 0 uses SFile as given; types 1 and 2 join Folder and SFile and add .DAT or
      ' .MDF.
      If DatabaseType = 0 Then
        Call Rotate_Accounts(DG, FrmNDocA.SFile.Text, TMoney, SolM, CodeGoods, TSale, FrmNDocA.SDate.Value)
      ElseIf DatabaseType = 1 Then
        Call Rotate_Accounts(DG, FrmNDocA.Folder.Text & FrmNDocA.SFile.Text & ".DAT", TMoney, SolM, CodeGoods, TSale, FrmNDocA.SDate.Value)
      ElseIf DatabaseType = 2 Then
        Call Rotate_Accounts(DG, FrmNDocA.Folder.Text & FrmNDocA.SFile.Text & ".MDF", TMoney, SolM, CodeGoods, TSale, FrmNDocA.SDate.Value)
      End If
      ' On Error Resume Next hides failures, so Err is cleared before the call and read right
      ' after it. Restoring the user settings happens before the error is reported.
      Dim RotateFailed As Boolean = Err.Number <> 0
      Dim RotateError As String = Err.Description
      Users_PartCode = TPartCode
      Users_PartName = TPartName
      Users_Year = Tyear
      Me.Cursor = Cursors.Default
      If RotateFailed Then
        MessageBox.Show(RotateError, STitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Exit Sub
      End If
      MessageBox.Show(LMessage(29), STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
      Me.Close()
    End If
  End Sub

  Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
    ' The printout header repeats the window title without the trailing dots, and the footer
    ' carries the three totals.
    Header = SNameKh & " - " & TAccounts09(37) & " " & F_Date & " " & TAccounts09(38) & " " & T_Date : Footer = Maden.Text & "    " & Daen.Text & "    " & Betwen.Text
    Print_DataGridView(DG)
  End Sub

  Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
    Call Flex_Ref()
  End Sub

  Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
    If Not Tag Then
      If SMoney.Text = TAccounts09(39) & " : " & TAccounts09(25) Then
        T_NumRec = 86 : FrmFixedA.ShowDialog(Me)
      Else
        T_NumRec = 85 : FrmFixedA.ShowDialog(Me)
      End If
    Else
      If SMoney.Text = TAccounts09(39) & " : " & TAccounts09(25) Then
        T_NumRec = 88 : FrmFixedA.ShowDialog(Me)
      Else
        T_NumRec = 87 : FrmFixedA.ShowDialog(Me)
      End If
    End If
    ' The layout must be re-read before the refresh, because Flex_Ref selects the columns
    ' Get_Fields produces.
    If PassGo Then Call Get_Fields() : Call Flex_Ref()
  End Sub

  Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
    ExpExcelA.DG = DG
    ExpExcelA.ViewHide = True
    ExpExcelA.ShowDialog(Me)
  End Sub

  ''' <summary>
  ''' Opens FrmAAA11 for the current row, passing the UUID from column 0 and tCode from column 7.
  ''' </summary>
  Private Sub P10_Click(sender As Object, e As EventArgs) Handles P10.Click
    On Error Resume Next
    If DG.RowCount > 0 Then
      Dim BDG3 As New FrmAAA11
      DG.Focus()
      T_UUID = DG(0, DG.CurrentRow.Index).Value : tCode = DG(7, DG.CurrentRow.Index).Value
      If T_UUID = "" Then Exit Sub
      If Users_Check(10) Then
        BDG3.Show(Me)
      Else
        BDG3.ShowDialog(Me)
      End If
    End If
  End Sub

  Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
    On Error Resume Next
    If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
      ' Suppressing the key stops the grid moving down a row before the detail form opens.
      e.SuppressKeyPress = True
      If Not Tag Then
        Dim BDG2 As New FrmANA01
        New_Edit(0) = P04.Enabled : tCodeR = "" : T_UUID = DG(0, DG.CurrentRow.Index).Value : Is_Save(0) = False : GSearch(0) = "" : If T_UUID = "" Then Exit Sub
        If Users_Check(10) Then
          BDG2.Show(Me)
        Else
          BDG2.ShowDialog(Me)
        End If
      End If
    End If
  End Sub

  ''' <summary>
  ''' Resets the whole-grid colours on every cell formatting event: rows in light green, alternate
  ''' rows in white.
  ''' </summary>
  Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
    DG.DefaultCellStyle.BackColor = Color.LightGreen
    DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
  End Sub
End Class
