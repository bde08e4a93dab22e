' Shows the rows of a temporary table in Temp.mdb in the grid DG and sums their Maden and Daen
' columns into three status labels. From the grid the user can filter, change the column layout,
' print, export, open a row's detail form or run Rotate_Accounts. On load, TTi supplies the table
' name. Auto_Size copies shared globals into fields through C_Labels, then loads the column layout
' through Get_Fields, and Flex_Ref builds and runs the query. The form's Tag chooses between row
' mode (single rows ordered by Code) and grouped mode (rows grouped by Money, NameR and SolM, with
' row-level actions off). Closing the form drops the temporary table.
Imports System.Data.OleDb
Imports ACCOUNT.ClassPrinterE
Public Class FrmANE30
    ''' <summary>
    ''' Holds only the one-row totals result, which Flex_Ref clears after each read.
    ''' </summary>
    ReadOnly DS As New DataSet
    ''' <summary>
    ''' Data source of DG, emptied and refilled by every Flex_Ref.
    ''' </summary>
    ReadOnly DT1 As New DataTable
    ''' <summary>
    ''' Copied from Checks(5) and Checks(6). When exactly one of Parts and Mains is set, rows are
    ''' restricted and column pairs hidden; when both or neither is set, nothing changes.
    ''' </summary>
    Dim Parts As Boolean
    Dim Mains As Boolean
    Dim Depreciation As Boolean
    Dim TableName As String = ""
    ReadOnly Width_List As New ListBox
    ReadOnly Field_List As New ListBox
    ReadOnly Serial_List As New ListBox
    ''' <summary>
    ''' SQL fragment appended to every grid and totals query: after WHERE in row mode, after GROUP
    ''' BY in grouped mode.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' Column list passed to Read_Records and spliced into each SELECT.
    ''' </summary>
    Dim STable As String
    ReadOnly Caption1_List As New ListBox
    ReadOnly Caption2_List As New ListBox
    ''' <summary>
    ''' Reused for the grid query and then for the totals query.
    ''' </summary>
    Dim AAdapt As New OleDbDataAdapter
    ''' <summary>
    ''' These fields snapshot the shared card globals in C_Labels, so that P03 can write the same
    ''' values back before rotating.
    ''' </summary>
    Dim TMoney, TSale, tS, tS1 As String
    Dim NameKh, SNameKh, CodeGoods As String
    Dim tSPrice1, tSPrice2, tSPrice3 As String
    Dim tF_Date, tT_Date As Date
    Dim SolM As Double
    '----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Sub C_Labels()
        ' Copies the shared settings into fields and sets the captions. It must run before
        ' Get_Fields, which tests SMoney.Text and Parts/Mains.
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
        ' Maps NameKh "0", "1", "2", "" and "3" to a heading; any other value leaves SNameKh
        ' unset.
        If NameKh = "0" Then SNameKh = TAccounts09(1)
        If NameKh = "1" Then SNameKh = TAccounts09(2)
        If NameKh = "2" Then SNameKh = TAccounts09(3)
        If NameKh = "" Then SNameKh = TAccounts09(4)
        If NameKh = "3" Then SNameKh = TAccounts09(5)
        ' The caption uses the global F_Date and T_Date, not the tF_Date/tT_Date copies.
        Text = SNameKh & " - " & TAccounts09(37) & " " & F_Date & " " & TAccounts09(38) & " " & T_Date & " ..."
        SMoney.Text = TAccounts09(39) & " : " & CardG_Money
        Maden.ToolTipText = TAccounts09(40)
        Daen.ToolTipText = TAccounts09(41)
        Betwen.ToolTipText = TAccounts09(42)

        P01.Text = LCommand(1) : P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11) : P02.ToolTipText = LCommand(12)
        P03.Text = LCommand(123) : P03.ToolTipText = LCommand(124)
        P04.Text = LCommand(73) : P04.ToolTipText = LCommand(74)
        P06.Text = LCommand(16) : P06.ToolTipText = LCommand(16)
        P07.Text = LCommand(23) : P07.ToolTipText = LCommand(23)
        P08.Text = LCommand(21) : P08.ToolTipText = LCommand(22)
        P09.Text = LCommand(19) : P09.ToolTipText = LCommand(20)
        P10.Text = LCommand(13) : P10.ToolTipText = LCommand(14)
    End Sub
    '----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub Get_Fields()
        ' Rebuilds the parallel column lists; with On Error Resume Next, a failure leaves them
        ' partly filled.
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

        ' Four layouts are chosen by Tag and by whether SMoney shows the TAccounts09(25) text; P02
        ' and P08 pick the same numbers for T_NumRec.
        If Not Tag Then
            If SMoney.Text = TAccounts09(39) & " : " & TAccounts09(25) Then
                Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 186)
                ' With only Parts set, the Srmaden/Srdaen columns get width 0; with only Mains
                ' set, Rmaden/Rdaen do; with both or neither, all stay visible.
                For I = 0 To Field_List.Items.Count - 1
                    If Field_List.Items(I) = "Srmaden" Or
                       Field_List.Items(I) = "Srdaen" Then
                        If Parts And Not Mains Then Width_List.Items(I) = 0
                    ElseIf Field_List.Items(I) = "Rmaden" Or
                           Field_List.Items(I) = "Rdaen" Then
                        If Mains And Not Parts Then Width_List.Items(I) = 0
                    End If
                Next
            Else
                Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 185)
                For I = 0 To Field_List.Items.Count - 1
                    If Field_List.Items(I) = "Smaden" Or
                       Field_List.Items(I) = "Sdaen" Then
                        If Parts And Not Mains Then Width_List.Items(I) = 0
                    ElseIf Field_List.Items(I) = "Maden" Or
                           Field_List.Items(I) = "Daen" Then
                        If Mains And Not Parts Then Width_List.Items(I) = 0
                    End If
                Next
            End If
        Else
            ' Grouped mode loads its layout with no column hiding.
            If SMoney.Text = TAccounts09(39) & " : " & TAccounts09(25) Then
                Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 188)
            Else
                Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 187)
            End If
        End If
    End Sub
    '----------------------------------------------------------------
    Sub Auto_Size()
        ' C_Labels is called first because Get_Fields reads SMoney.Text and the Parts/Mains flags
        ' it sets.
        On Error Resume Next
        C_Labels()
        Top = 20
        Left = 20
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40
        Get_Fields()
    End Sub
    '-----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub Me_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' Each of the four status items gets a quarter of SubTotal's width, e.g. 800 gives 200
        ' each.
        Maden.Width = SubTotal.Width / 4
        Daen.Width = SubTotal.Width / 4
        Betwen.Width = SubTotal.Width / 4
        ToolText.Width = SubTotal.Width / 4
    End Sub
    '------------------------------
    Private Sub S_Enabled()
        ' Button states depend on the row count, so this runs after every grid refill.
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
        ' Grouped rows have no single UUID, so opening a row and P10 are turned off.
        If Tag Then
            P04.Enabled = False
            P10.Enabled = False
        End If
        ' Set after both branches, so P08 follows Users_CheckL(0) even when the grid is empty.
        P08.Enabled = Users_CheckL(0)

        ' Clipboard copy is allowed only when printing (P06) is allowed.
        If P06.Enabled = True Then DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText Else DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        ' P03 stays enabled only for NameKh "3", in row mode, with Mains not set.
        If NameKh <> "3" Or Tag Or Mains Then P03.Enabled = False
    End Sub
    '----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub Flex_Ref()
        ' Errors are skipped, so TempCon.Close and the cursor reset are still reached after a
        ' failed query.
        On Error Resume Next
        Dim SX As String = ""
        ' An empty NameKh matches SNoName '1' or '2'; any other value must match exactly.
        If NameKh = "" Then SX = " And ([SNoName] = '1' Or [SNoName] = '2')" Else SX = " And [SNoName] = '" & NameKh & "'"
        Cursor = Cursors.WaitCursor
        TempCon.Open()
        ' The grid is detached before DT1 is cleared and refilled.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing

        If Not Tag Then
            ' Parts only keeps NoName False rows; Mains only keeps NoName True rows plus the
            ' Number 0 row.
            If Parts And Not Mains Then SX = SX & " And [NoName] = False"
            If Mains And Not Parts Then SX = SX & " And ([NoName] = True Or [Number] = 0)"
            ' UUID is selected first, so P04, P10 and DG_KeyDown read column 0 as the row id.
            AAdapt = New OleDb.OleDbDataAdapter("SELECT [UUID], " & STable & " FROM [" & TableName & "] Where [Number] >= 0" & SX & TSFilter & " Order By [Code]", TempCon)
        Else
            ' In grouped mode TSFilter falls after GROUP BY, which is why P02 turns it into a
            ' HAVING clause.
            AAdapt = New OleDb.OleDbDataAdapter("SELECT Max([SolM]) AS SSolM, " & STable & " FROM [" & TableName & "] Where [NoName] = False" & SX & " Group By [Money], [NameR], [SolM]" & TSFilter & " Order By Min([Code])", TempCon)
        End If
        DT1.Clear()
        AAdapt.Fill(DT1)
        DG.DataSource = DT1
        ' Called after binding, because S_Enabled tests DG.RowCount.
        S_Enabled()

        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)

        ' Totals are queried only when the grid has rows; otherwise the labels show 0.
        If DG.RowCount > 0 Then
            If Tag Then
                ' Grouped totals sum the per-group sums, using the same grouping and filter as the
                ' grid.
                AAdapt = New OleDb.OleDbDataAdapter("Select Sum([GMaden]) AS SSMaden, Sum([GDaen]) AS SSDaen FROM (Select Sum([Maden]) AS GMaden, Sum([Daen]) AS GDaen FROM [" & TableName & "] Where [NoName] = False" & SX & " Group By [Money], [NameR], [SolM]" & TSFilter & ")", TempCon)
            Else
                ' Row-mode totals count NoName False rows under the same SX and TSFilter.
                AAdapt = New OleDb.OleDbDataAdapter("Select Sum([Maden]) AS SSMaden, Sum([Daen]) AS SSDaen FROM [" & TableName & "] Where [NoName] = False" & SX & TSFilter, TempCon)
            End If
            AAdapt.Fill(DS, TableName)
            ' Val of a null sum's empty text gives 0; the result is rounded to Users_Digits and
            ' shown in Users_Format.
            Maden.Text = TAccounts09(40) & " : " & Format(Math.Round(Val(DS.Tables(TableName).Rows(0).Item("SSMaden").ToString), Users_Digits), Users_Format)
            Daen.Text = TAccounts09(41) & " : " & Format(Math.Round(Val(DS.Tables(TableName).Rows(0).Item("SSDaen").ToString), Users_Digits), Users_Format)
            Betwen.Text = TAccounts09(42)
            ' NameKh picks the difference label. "0" always shows the absolute difference. "1",
            ' "2" and "" choose a label by the larger side: e.g. Maden 150 and Daen 100 under "1"
            ' give TAccounts09(45) with 50. Equal sums keep TAccounts09(42).
            Select Case NameKh
                Case "0"
                    Betwen.Text = TAccounts09(43) & " : " & Format(Math.Round(Math.Abs(Val(DS.Tables(TableName).Rows(0).Item("SSMaden").ToString) - Val(DS.Tables(TableName).Rows(0).Item("SSDaen").ToString)), Users_Digits), Users_Format)
                Case "1"
                    If Val(DS.Tables(TableName).Rows(0).Item("SSMaden").ToString) < Val(DS.Tables(TableName).Rows(0).Item("SSDaen").ToString) Then
                        Betwen.Text = TAccounts09(44) & " : " & Format(Math.Round(Math.Abs(Val(DS.Tables(TableName).Rows(0).Item("SSMaden").ToString) - Val(DS.Tables(TableName).Rows(0).Item("SSDaen").ToString)), Users_Digits), Users_Format)
                    ElseIf Val(DS.Tables(TableName).Rows(0).Item("SSMaden").ToString) > Val(DS.Tables(TableName).Rows(0).Item("SSDaen").ToString) Then
                        Betwen.Text = TAccounts09(45) & " : " & Format(Math.Round(Math.Abs(Val(DS.Tables(TableName).Rows(0).Item("SSMaden").ToString) - Val(DS.Tables(TableName).Rows(0).Item("SSDaen").ToString)), Users_Digits), Users_Format)
                    End If
                Case "2", ""
                    If Val(DS.Tables(TableName).Rows(0).Item("SSMaden").ToString) < Val(DS.Tables(TableName).Rows(0).Item("SSDaen").ToString) Then
                        Betwen.Text = TAccounts09(35) & " : " & Format(Math.Round(Math.Abs(Val(DS.Tables(TableName).Rows(0).Item("SSMaden").ToString) - Val(DS.Tables(TableName).Rows(0).Item("SSDaen").ToString)), Users_Digits), Users_Format)
                    ElseIf Val(DS.Tables(TableName).Rows(0).Item("SSMaden").ToString) > Val(DS.Tables(TableName).Rows(0).Item("SSDaen").ToString) Then
                        Betwen.Text = TAccounts09(36) & " : " & Format(Math.Round(Math.Abs(Val(DS.Tables(TableName).Rows(0).Item("SSMaden").ToString) - Val(DS.Tables(TableName).Rows(0).Item("SSDaen").ToString)), Users_Digits), Users_Format)
                    End If
                Case "3"
                    Betwen.Text = TAccounts09(42)
            End Select
            ' Fill appends to the existing table, so clearing keeps Rows(0) the fresh sum on the
            ' next refresh.
            DS.Clear()
        Else
            Maden.Text = TAccounts09(40) & " : 0"
            Daen.Text = TAccounts09(41) & " : 0"
            Betwen.Text = TAccounts09(42)
        End If

        TempCon.Close()
        Cursor = Cursors.Default
    End Sub
    '--------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------- 
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the form and F5 reruns the query.
        If e.KeyCode = Keys.Escape Then
            Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    '----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub Me_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' TTi must name the temporary table before the form loads; TSFilter is reset before the
        ' first query.
        TableName = TTi
        Auto_Size()
        TSFilter = ""
        Flex_Ref()
    End Sub
    '-----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The table named TableName is dropped on closing, so the temporary table lasts only as
        ' long as the form.
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        dbTemp.Execute("Drop table [" & TableName & "]")
        dbTemp.Close()
        DT1.Clear()
    End Sub
    '-----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Close()
    End Sub
    '-----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        ' T_NumRec is set to the layout number Get_Fields used, so the filter dialog offers the
        ' same columns.
        If Not Tag Then
            If SMoney.Text = TAccounts09(39) & " : " & TAccounts09(25) Then T_NumRec = 186 Else T_NumRec = 185
            FrmFilterE.ShowDialog(Me)
            If PassGo Then
                TSFilter = SFilter
                Flex_Ref()
            End If
        Else
            If SMoney.Text = TAccounts09(39) & " : " & TAccounts09(25) Then T_NumRec = 188 Else T_NumRec = 187
            FrmFilterE.ShowDialog(Me)
            If PassGo Then
                ' Drops the first five characters and prefixes HAVING; e.g. " And [Money] = 1"
                ' becomes " HAVING [Money] = 1".
                If SFilter <> "" Then SFilter = " HAVING " & Mid(SFilter, 6, Len(SFilter))
                ' SHaving is converted only when SFilter is empty; otherwise it is appended after
                ' the HAVING clause as it stands.
                If SFilter = "" And SHaving <> "" Then SHaving = " HAVING " & Mid(SHaving, 6, Len(SHaving))
                TSFilter = SFilter & SHaving
                Flex_Ref()
            End If
        End If
    End Sub
    '-----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub P04_Click(sender As System.Object, e As EventArgs) Handles DG.MouseDoubleClick, P04.Click
        ' Also runs on a grid double-click. It opens FrmANE01 for the current row's UUID, editable
        ' only when P04 is enabled.
        On Error Resume Next
        If Not Tag Then
            Dim F As New FrmANE01
            DG.Focus()
            New_Edit(0) = P04.Enabled
            tCodeR = ""
            T_UUID = ""
            T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
            Is_Save(0) = False
            GSearch(0) = ""
            ' An empty UUID cell opens nothing.
            If T_UUID = "" Then Exit Sub
            ' Users_Check(10) chooses a modeless or a modal window.
            If Users_Check(10) Then F.Show(Me) Else F.ShowDialog(Me)
        End If
    End Sub
    '-----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub P03_Click(sender As System.Object, e As EventArgs) Handles P03.Click
        ' Temporarily replaces the user's year and part with the FrmNDocE values, runs
        ' Rotate_Accounts on the grid rows, restores them and closes the form.
        On Error Resume Next

        If Check_Sync(True) Then Exit Sub
        If FrmNDocE.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim Temp_Year As Integer = Users_Year
            Dim Temp_PartCode As String = Users_PartCode
            Dim Temp_PartName As String = Users_PartName
            Top = 20
            Left = 20
            Width = FrmMain.ToolStrip1.Width - 40
            Height = FrmMain.Height - 80
            Err.Clear()
            ' Err is cleared first, so a non-numeric year is caught here and the method exits
            ' before any global changes.
            Users_Year = CInt(FrmNDocE.SYear.Text)
            If Err.Number <> 0 Then MessageBox.Show(Err.Description, STitle, MessageBoxButtons.OK, MessageBoxIcon.Error) : Exit Sub
            Users_PartCode = FrmNDocE.PartCode.Text
            Users_PartName = FrmNDocE.PartName.Text
            Checks(10) = Depreciation
            Checks(11) = FrmNDocE.Check01.Checked
            Checks(12) = FrmNDocE.Check02.Checked
            Checks(13) = FrmNDocE.Check03.Checked
            Checks(14) = FrmNDocE.Check04.Checked
            Checks(15) = FrmNDocE.Check05.Checked
            Checks(16) = FrmNDocE.Check06.Checked
            Checks(17) = FrmNDocE.Check07.Checked
            Checks(18) = True
            ' A TMoney equal to the TAccounts09(25) text is replaced by Users_Money.
            If TMoney = TAccounts09(25) Then TMoney = Users_Money
            ' Writes the card values captured in C_Labels back into the shared globals before
            ' rotating.
            CardG_Stock = tS
            CardG_Group = tS1
            SPrice1 = tSPrice1
            SPrice2 = tSPrice2
            CardG_Date1 = tF_Date
            CardG_Date2 = tT_Date
            SPrice3 = tSPrice3
            Cursor = Cursors.WaitCursor
            ' DatabaseType 0 passes the file name as typed, 1 adds the folder and ".DAT", 2 adds
            ' the folder and ".MDF"; any other value rotates nothing.
            If DatabaseType = 0 Then
                Rotate_Accounts(DG, FrmNDocE.SFile.Text, TMoney, SolM, CodeGoods, TSale, FrmNDocE.SDate.Value)
            ElseIf DatabaseType = 1 Then
                Rotate_Accounts(DG, FrmNDocE.Folder.Text & FrmNDocE.SFile.Text & ".DAT", TMoney, SolM, CodeGoods, TSale, FrmNDocE.SDate.Value)
            ElseIf DatabaseType = 2 Then
                Rotate_Accounts(DG, FrmNDocE.Folder.Text & FrmNDocE.SFile.Text & ".MDF", TMoney, SolM, CodeGoods, TSale, FrmNDocE.SDate.Value)
            End If
            ' The saved year and part are restored before Err is checked, so they come back even
            ' if rotation failed.
            Users_PartCode = Temp_PartCode
            Users_PartName = Temp_PartName
            Users_Year = Temp_Year
            Cursor = Cursors.Default
            If Err.Number <> 0 Then MessageBox.Show(Err.Description, STitle, MessageBoxButtons.OK, MessageBoxIcon.Error) : Exit Sub
            MessageBox.Show(LMessage(29), STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Closing also drops the temporary table through Me_FormClosing.
            Close()

        End If

    End Sub
    '-----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' The print header repeats the form caption without the trailing dots, and the footer
        ' carries the three total labels.
        Header = SNameKh & " - " & TAccounts09(37) & " " & F_Date & " " & TAccounts09(38) & " " & T_Date
        Footer = Maden.Text & "    " & Daen.Text & "    " & Betwen.Text
        Print_DataGridView(DG)
    End Sub
    '-----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub
    '-----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        ' After the layout dialog, Get_Fields reloads the widths and Flex_Ref rebinds so they
        ' apply.
        If Not Tag Then
            If SMoney.Text = TAccounts09(39) & " : " & TAccounts09(25) Then T_NumRec = 186 Else T_NumRec = 185
            FrmFixedE.ShowDialog(Me)
        Else
            If SMoney.Text = TAccounts09(39) & " : " & TAccounts09(25) Then T_NumRec = 188 Else T_NumRec = 187
            FrmFixedE.ShowDialog(Me)
        End If
        If PassGo Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub
    '-----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ' Hands the grid itself to the export dialog.
        ExpExcelE.DG = DG : ExpExcelE.ViewHide = True : ExpExcelE.ShowDialog(Me)
    End Sub
    '-----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub P10_Click(sender As Object, e As EventArgs) Handles P10.Click
        ' Opens FrmAAE11 for the current row, reading UUID from column 0 and tCode from column 7,
        ' so it depends on the column order from STable.
        On Error Resume Next
        If DG.RowCount > 0 Then
            Dim F As New FrmAAE11
            DG.Focus()
            T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
            tCode = DG.Item(7, DG.CurrentRow.Index).Value
            If T_UUID = "" Then Exit Sub
            If Users_Check(10) Then F.Show(Me) Else F.ShowDialog(Me)
        End If
    End Sub
    '-------------------------------------------------------------------------------------------------------------------
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        ' Enter is suppressed so the grid does not move to the next row, then it opens the same
        ' detail form as P04.
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            If Not Tag Then

                Dim F As New FrmANE01
                New_Edit(0) = P04.Enabled
                tCodeR = ""
                T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
                Is_Save(0) = False
                GSearch(0) = ""
                If T_UUID = "" Then Exit Sub
                If Users_Check(10) Then F.Show(Me) Else F.ShowDialog(Me)
            End If
        End If
    End Sub
    '-----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Sets grid-wide styles on each cell formatting event, which gives alternating light green
        ' and white rows.
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    '-----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
End Class
