' Shows a filterable list of the ACC_A records in the grid, with a row count and two summed totals
' underneath, and lets the user add, edit, delete, print, export, send and mark those rows.
' Flex_Ref is the single refresh path: Reading_Record builds the Where clause from the search
' boxes, check boxes and user flags, the grid is re-bound to DT, and then the totals are queried.
' Get_Fields must run before the first refresh because it loads the column layout that Flex_Ref
' applies. Editing and adding hand data to other forms through shared globals such as T_UUID,
' New_Edit(5) and Is_Save(5), and re-query only when the editor reports a save.
Imports ACCOUNT.MdlConnection
Imports ACCOUNT.Module01
Imports ACCOUNT.Module02

Public Class FrmAAE03

    ''' <summary>
    ''' Scratch DataSet reused for one-off lookups. Every use clears it afterwards so the next query
    ''' starts empty.
    ''' </summary>
    Dim DS As New DataSet
    Dim DT As New DataTable
    ''' <summary>
    ''' Guard that stops the filter controls' change events from refreshing while Me_Load is still
    ''' filling them. It becomes True only at the end of loading.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' These five lists are parallel and indexed by grid column. Index 0 is always the hidden UUID
    ''' column seeded in Get_Fields.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    ''' <summary>
    ''' Row cap spliced into each SELECT. P07 empties it to load every row.
    ''' </summary>
    Dim Limit As String = " Top 200"
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' Extra condition from the filter dialog, appended straight after SWhere in every query.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' Where clause built by Reading_Record. The totals query and P10 reuse it so they match the
    ''' grid.
    ''' </summary>
    Dim SWhere As String
    Dim STable As String

    Private Sub C_Labels()
        Call SetDoubleBuffered(DG)
        Text = TAccounts04(22) & " ..."
        Label1.Text = TAccounts04(1) & " : "
        Label2.Text = TAccounts04(2) & " : "
        CheckBox1.Text = TAccounts04(23)
        CheckBox3.Text = TAccounts04(24)
        CheckBox2.Text = TAccounts04(25)
        Label4.Text = TAccounts04(4) & " : "
        Label5.Text = TAccounts04(6) & " : "
        TQty.ToolTipText = TAccounts04(26)
        Maden.ToolTipText = TAccounts04(27)
        Daen.ToolTipText = TAccounts04(28)

        GroupBox1.Text = " " & LCommand(24) & " "
        P01.Text = LCommand(1) : P01.ToolTipText = LCommand(1) ' Exit
        P02.Text = LCommand(11) : P02.ToolTipText = LCommand(12) ' Filter
        P03.Text = LCommand(4) : P03.ToolTipText = LCommand(4) ' Delete
        P04.Text = LCommand(15) : P04.ToolTipText = LCommand(15) ' Edit
        P05.Text = LCommand(2) : P05.ToolTipText = LCommand(2) ' New
        P06.Text = LCommand(16) : P06.ToolTipText = LCommand(16) ' Print
        P07.Text = LCommand(23) : P07.ToolTipText = LCommand(23) ' Refresh
        P08.Text = LCommand(21) : P08.ToolTipText = LCommand(22) ' Customer Formate
        P09.Text = LCommand(19) : P09.ToolTipText = LCommand(20) ' Export To Excel
        P10.Text = LCommand(17) : P10.ToolTipText = LCommand(18) ' Advanced Printing
        P11.Text = LCommand(13) : P11.ToolTipText = LCommand(36) ' Linked Files
    End Sub
    ''' <summary>
    ''' Doubles single quotes so a value can sit inside a quoted SQL literal, for example O'Neil
    ''' becomes O''Neil. Convert.ToString turns Nothing into an empty string first.
    ''' </summary>
    Private Function Sql_Text(ByVal Value As Object) As String
        Return Replace(Convert.ToString(Value), "'", "''")
    End Function
    ''' <summary>
    ''' Writes the finished clause into the caller's variable through ByRef (SWhere in Flex_Ref).
    ''' Text filters use Like '%…%', so an empty box matches every row.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next

        S1 = " Where [Code] Like '%" & Replace(SCode.Text, "'", "''") & "%' And [Name] Like '%" & Replace(SName.Text, "'", "''") & "%' And [NameKh] Like '%" & Replace(NameKh.Text, "'", "''") & "%' And [SNoNameE] = '" & "2" & "'" & SSP(15)
        If Kind.Text <> "" Then
            S1 = S1 & " And [Kind] = '" & Replace(Kind.Text, "'", "''") & "'"
        End If
        ' Part restriction: unless Users_EmpChk(70) is set, the user sees either the rows that
        ' Filter_Parts(0) allows or, when that is empty, only their own part name plus rows with
        ' no Kind.
        If Filter_Parts(0) = "" And Users_EmpChk(70) = False Then
            S1 = S1 & " And ([Kind] = '" & Replace(Users_PartName, "'", "''") & "' Or Kind = '')"
        Else
            If Users_EmpChk(70) = False Then
                S1 = S1 & Filter_Parts(0)
            End If
        End If
        ' The True literal depends on DatabaseType: a bare boolean when it is 1, the quoted text
        ' 'True' otherwise.
        If CheckBox1.Checked And DatabaseType = 1 Then
            S1 = S1 & " And [SP] = True"
        End If
        If CheckBox1.Checked And DatabaseType <> 1 Then
            S1 = S1 & " And [SP] = 'True'"
        End If
        If CheckBox2.Checked Then
            S1 = S1 & " And [Rased] <> 0"
        End If
        If CheckBox3.Checked Then
            S1 = S1 & " And [SSelect] = 'X'"
        End If
        If Is_SP = False Then
            S1 = S1 & " And [Number] = 0"
        End If
        If DatabaseType <> 1 Then
            S1 = Replace_Sql(S1)
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the column layout from saved settings for record 103. The UUID column is added
    ''' first with width 0, so grid column 0 is always the UUID that the delete, edit and select
    ''' code read.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next

        Serial_List.Items.Clear()
        Serial_List.Items.Add("0")
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        Field_List.Items.Add("UUID")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        Call Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 103)

        ' Users without Users_EmpChk(66) get these amount columns with width 0, which keeps them
        ' in the data but out of sight.
        If Users_EmpChk(66) = False Then
            For KT As Integer = 0 To Field_List.Items.Count - 1
                If Field_List.Items(KT) = "Maden" Or Field_List.Items(KT) = "Daen" Or Field_List.Items(KT) = "Bak" Or Field_List.Items(KT) = "Rased" Or Field_List.Items(KT) = "SrasedE" Then
                    Width_List.Items(KT) = 0
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Labels must be loaded (Read_TAccounts, C_Labels) before the form uses them. The form is then
    ''' sized to the main window, leaving a 20-pixel margin.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next

        Read_TAccounts(4)
        Call C_Labels()
        Call Get_Fields()
        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        CheckBox1.Visible = Users_EmpChk(67)
    End Sub
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Splits the footer strip into three equal labels, for example a 900-pixel SubTotal gives
        ' each label 300.
        TQty.Width = Me.SubTotal.Width / 3
        Daen.Width = Me.SubTotal.Width / 3
        Maden.Width = Me.SubTotal.Width / 3
    End Sub
    ''' <summary>
    ''' Toolbar buttons follow the user's permissions, but only while the grid has rows. With an
    ''' empty grid everything except New and P08 is turned off.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next

        P05.Enabled = Users_EmpChk(63)
        If DG.RowCount > 0 Then
            P03.Enabled = Users_EmpChk(64)
            P04.Enabled = Users_EmpChk(62)
            P06.Enabled = Users_EmpChk(65)
            P09.Enabled = Users_EmpChk(65)
            P10.Enabled = Users_EmpChk(65)
            P12.Enabled = Users_EmpChk(65)
            P11.Enabled = Users_CheckL(153)
        Else
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
            P11.Enabled = False
            P12.Enabled = False
        End If
        ' Set after the If on purpose, so P08 depends only on Users_CheckL(0), even when the grid
        ' is empty.
        P08.Enabled = Users_CheckL(0)

        ' Copying to the clipboard is allowed exactly when printing is allowed.
        If P06.Enabled Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
    Private Sub Flex_Ref()
        On Error Resume Next

        If Is_SP = False Then
            Exit Sub
        End If

        ' Detaching the grid before the new query keeps it from painting rows of a DataTable that
        ' is being refilled.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Me.Cursor = Cursors.WaitCursor
        Call Reading_Record(SWhere)
        Read_To_DataTable("SELECT" & Limit & " " & "[UUID], " & STable & " FROM [ACC_A]" & SWhere & TSFilter & " Order By [Code]", DT)
        ' Keeps the matching UUID query in the shared GSearch(2) so other screens can walk the
        ' same result set.
        GSearch(2) = "SELECT" & Limit & " [UUID] FROM ACC_A" & SWhere & TSFilter & " Order By [Code]"
        If DatabaseType <> 1 Then
            GSearch(2) = Replace_Sql(GSearch(2))
        End If
        DG.DataSource = DT
        Call S_Enabled()
        Call Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)

        If DG.RowCount > 0 Then
            ' An empty Limit becomes a very large TOP here so the totals subquery still carries a
            ' TOP clause next to its Order By. The value stays in effect for later refreshes.
            If Limit = "" Then Limit = " Top 20000000"
            TQty.Text = TAccounts04(26) & " : " & DG.Rows.Count

            If DatabaseType = 1 Then
                ' Sums Rased into two totals according to SRasedE, skipping rows flagged NoName.
                ' For example, rows of 100 marked BalanceType2(2) and 40 marked BalanceType2(3)
                ' give SMaden 100 and SDaen 40. The IIf and boolean form is used when DatabaseType
                ' is 1, the CASE and 'False' form otherwise.
                Read_To_DataSet("Select Sum(IIf ([SRasedE] = '" & BalanceType2(2) & "', [Rased], 0)) AS SMaden, Sum(IIf ([SRasedE] = '" & BalanceType2(3) & "', [Rased], 0)) AS SDaen From (Select" & Limit & " * From [ACC_A]" & SWhere & TSFilter & " And [NoName] = False Order By [Code]) AS STable", "ACC_A", DS)
            Else
                Read_To_DataSet("Select Sum(CASE [SRasedE] WHEN '" & BalanceType2(2) & "' THEN [Rased] ELSE 0 END) AS SMaden, Sum(CASE [SRasedE] WHEN '" & BalanceType2(3) & "' THEN [Rased] ELSE 0 END) AS SDaen From (Select" & Limit & " * From [ACC_A]" & SWhere & TSFilter & " And [NoName] = 'False' Order By [Code]) AS STable", "ACC_A", DS)
            End If
            If (DS.Tables("ACC_A").Rows.Count > 0) Then
                ' Val reads an empty or null sum as 0. The result is then rounded to Users_Digits
                ' and shown with Users_Format.
                Maden.Text = TAccounts04(27) & " : " & Format(Math.Round(Val(DS.Tables("ACC_A").Rows(0)("SMaden").ToString), Users_Digits), Users_Format) ' Balance Maden
                Daen.Text = TAccounts04(28) & " : " & Format(Math.Round(Val(DS.Tables("ACC_A").Rows(0)("SDaen").ToString), Users_Digits), Users_Format) ' Balance Daen
            Else
                Maden.Text = TAccounts04(27) & " : 0" ' Balance Maden
                Daen.Text = TAccounts04(28) & " : 0" ' Balance Daen
            End If
            DS.Clear()
        Else
            TQty.Text = TAccounts04(26) & " : 0"
            Maden.Text = TAccounts04(27) & " : 0" ' Balance Maden
            Daen.Text = TAccounts04(28) & " : 0" ' Balance Daen
        End If

        If Users_EmpChk(66) = False Then
            Maden.Visible = False
            Daen.Visible = False
        Else
            Maden.Visible = True
            Daen.Visible = True
        End If
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Applied on every cell format event. It only sets the alternating row colours.
        DG.DefaultCellStyle.BackColor = Color.PaleTurquoise
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Call Flex_Ref()
        End If
    End Sub
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The order matters: the guard is off while layout, combo lists and marks are set up, then
        ' it is switched on and a single refresh loads the grid.
        Is_SP = False
        Call Auto_Size()
        ' The update has no Where clause, so every row's SSelect mark is cleared each time the
        ' form opens.
        Call UpDateData("ACC_A", "[SSelect] = ''", "")
        Call Read_Text(NameKh, "ACC_A", "NameKh")
        Call Read_PartName(Kind, "ACC_A", "Kind")
        TSFilter = ""
        Is_SP = True
        Call Flex_Ref()
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close() ' Exit
    End Sub
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click ' Filter
        ' Record number 103 tells the shared filter dialog which layout to use. PassGo and SFilter
        ' carry its result back.
        T_NumRec = 103
        FrmFilterE.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Call Flex_Ref()
        End If
    End Sub
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click ' Delete
        On Error Resume Next

        ' Check_Sync returning True aborts the whole delete.
        If Check_Sync(True) Then
            Exit Sub
        End If
        If Users_Check(1) = True Then
            ' The answer is stored in T_NumRec. A value of 6 is MsgBoxResult.Yes, and users
            ' without the confirm option are treated as having answered Yes.
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle) ' DELETE THIS RECORD
        Else
            T_NumRec = 6
        End If
        If T_NumRec = 6 Then
            Me.Cursor = Cursors.WaitCursor
            Open_Net()
            For Each RW As DataGridViewRow In DG.SelectedRows
                ' PassGo is reset for each row, so one refused row does not block the others.
                PassGo = True
                If Check_For_PartName(DG.Item(21, RW.Index).Value, True) = False Then
                    MsgBox(LMessage(229), MsgBoxStyle.Exclamation, STitle)
                    Continue For
                End If
                If PassGo Then
                    ' A record whose code (column 1) appears as CodeD or E_Code in ACC_D_E is
                    ' still referenced, so it is kept and message 72 is shown instead.
                    Call Read_To_DataSet("SELECT [Number] FROM ACC_D_E Where [CodeD] = '" & Sql_Text(DG.Item(1, RW.Index).Value) & "' OR E_Code = '" & Sql_Text(DG.Item(1, RW.Index).Value) & "'", "ACC_D_E", DS)
                    If (DS.Tables("ACC_D_E").Rows.Count > 0) Then
                        PassGo = False
                    End If
                    DS.Clear()
                End If
                If PassGo Then
                    Last_UUID_History = DG.Item(0, RW.Index).Value
                    Call History_Check(10, DG.Item(1, RW.Index).Value, "", DG.Item(2, RW.Index).Value)
                    ' Deletes the ACC_A row by UUID, then the Stock_D rows that use its code and
                    ' the Stock_I rows that use its UUID. The grid row is removed without
                    ' re-querying.
                    Call DataDelete("ACC_A", " Where [UUID] = '" & Sql_Text(DG.Item(0, RW.Index).Value) & "'", DG.Item(1, RW.Index).Value, "", 0, False)
                    Call DataDelete("Stock_D", " Where [CodeA] = '" & Sql_Text(DG.Item(1, RW.Index).Value) & "'", "", "", 0, False)
                    Call DataDelete("Stock_I", " Where I_UUID = '" & Sql_Text(DG.Item(0, RW.Index).Value) & "'", DG.Item(1, RW.Index).Value, "", 0, False)

                    DG.Rows.RemoveAt(RW.Index)
                    Call Close_History()
                Else
                    MsgBox(LMessage(72), MsgBoxStyle.Exclamation, STitle)
                End If
                System.Windows.Forms.Application.DoEvents()
            Next
            Me.Cursor = Cursors.Default
            Call S_Enabled()
            Call Close_Net()

            ' Same count and totals calculation as in Flex_Ref. The count comes from the rows left
            ' in the grid after the deletions.
            If DG.RowCount > 0 Then
                If Limit = "" Then Limit = " Top 20000000"
                TQty.Text = TAccounts04(26) & " : " & DG.Rows.Count

                If DatabaseType = 1 Then
                    Read_To_DataSet("Select Sum(IIf ([SRasedE] = '" & BalanceType2(2) & "', [Rased], 0)) AS SMaden, Sum(IIf ([SRasedE] = '" & BalanceType2(3) & "', [Rased], 0)) AS SDaen From (Select" & Limit & " * From [ACC_A]" & SWhere & TSFilter & " And [NoName] = False Order By [Code]) AS STable", "ACC_A", DS)
                Else
                    Read_To_DataSet("Select Sum(CASE [SRasedE] WHEN '" & BalanceType2(2) & "' THEN [Rased] ELSE 0 END) AS SMaden, Sum(CASE [SRasedE] WHEN '" & BalanceType2(3) & "' THEN [Rased] ELSE 0 END) AS SDaen From (Select" & Limit & " * From [ACC_A]" & SWhere & TSFilter & " And [NoName] = 'False' Order By [Code]) AS STable", "ACC_A", DS)
                End If
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    Maden.Text = TAccounts04(27) & " : " & Format(Math.Round(Val(DS.Tables("ACC_A").Rows(0)("SMaden").ToString), Users_Digits), Users_Format) ' Balance Maden
                    Daen.Text = TAccounts04(28) & " : " & Format(Math.Round(Val(DS.Tables("ACC_A").Rows(0)("SDaen").ToString), Users_Digits), Users_Format) ' Balance Daen
                Else
                    Maden.Text = TAccounts04(27) & " : 0" ' Balance Maden
                    Daen.Text = TAccounts04(28) & " : 0" ' Balance Daen
                End If
                DS.Clear()
            Else
                TQty.Text = TAccounts04(26) & " : 0"
                Maden.Text = TAccounts04(27) & " : 0" ' Balance Maden
                Daen.Text = TAccounts04(28) & " : 0" ' Balance Daen
            End If
        End If
    End Sub
    ''' <summary>
    ''' Double-clicking the grid reaches the same code. New_Edit(5) passes on whether editing is
    ''' permitted, and T_UUID carries the selected row's UUID to the editor.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick ' Edit...!
        On Error Resume Next

        If DG.RowCount = 0 Then Exit Sub
        Dim FrmA As New FrmANE03
        tCodeR = Users_CSupplier
        DG.Focus()
        New_Edit(5) = P04.Enabled
        Is_Save(5) = False
        T_UUID = DG(0, DG.CurrentRow.Index).Value
        ' Users_Check(10) chooses between a modeless editor and a modal one.
        If Users_Check(10) = True Then
            FrmA.Show(Me)
        Else
            FrmA.ShowDialog(Me)
        End If
        If Is_Save(5) Then Call Flex_Ref()
    End Sub
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click ' Add...!
        On Error Resume Next

        Dim FrmA As New FrmANE03
        tCodeR = Users_CSupplier
        ' An empty T_UUID marks a new record. tCodeR starts as Users_CSupplier and is replaced by
        ' the CodeR of the current row when one exists.
        T_UUID = ""
        If DG.RowCount > 0 Then
            DG.Focus()
            Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [UUID] = '" & Sql_Text(DG(0, DG.CurrentRow.Index).Value) & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                tCodeR = DS.Tables("ACC_A").Rows(0)("CodeR").ToString
            End If
            DS.Clear()
        End If

        Is_Save(5) = False
        New_Edit(5) = True
        If Users_Check(10) = True Then
            FrmA.Show(Me)
        Else
            FrmA.ShowDialog(Me)
        End If
        If Is_Save(5) Then Call Flex_Ref()
    End Sub
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' The printed footer repeats the three footer labels as they are currently shown.
        Header = "* " & TAccounts04(22) & " *" : Footer = TQty.Text & "    " & Maden.Text & "    " & Daen.Text
        Call ClassPrinterE.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click ' Refresh...!
        Limit = ""
        Call Flex_Ref()
    End Sub
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click ' Customer Formate
        T_NumRec = 103
        FrmFixedE.ShowDialog(Me)
        If PassGo Then
            ' A changed layout has to be reloaded before refreshing, because Flex_Ref applies the
            ' lists that Get_Fields fills.
            Call Get_Fields()
            Call Flex_Ref()
        End If
    End Sub
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelE.DG = DG
        ExpExcelE.ViewHide = True
        ExpExcelE.ShowDialog(Me)
    End Sub
    Private Sub P10_Click(sender As Object, e As EventArgs) Handles P10.Click
        ' The local DS hides the form-level one. The query has no Limit, so the report gets every
        ' row matching the current filters.
        Dim DS As New DataSet
        Call Read_To_DataSet("SELECT * FROM ACC_A" & SWhere & TSFilter & " Order By [Code]", "ACC_A", DS)
        Call ClassReportE.Print_Crystal(DS, 203, True)
        DS.Clear()
    End Sub
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        On Error Resume Next

        If DG.RowCount > 0 Then
            Dim FrmA As New FrmAAE11
            DG.Focus()
            ' The linked-files form receives the current row's code (column 1) through tCode.
            tCode = DG.Item(1, DG.CurrentRow.Index).Value
            If Users_Check(10) = True Then
                FrmA.Show(Me)
            Else
                FrmA.ShowDialog(Me)
            End If
        End If
    End Sub
    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click
        On Error Resume Next

        ' Joins the non-empty column 14 values of the selected rows with commas, for example 111,
        ' empty and 222 give "111,222". If nothing is found, NumbersTo becomes a single empty
        ' string.
        Dim sNum As String = ""
        For Each RW As DataGridViewRow In DG.SelectedRows
            If DG.Item(14, RW.Index).Value <> "" And sNum = "" Then
                sNum = DG.Item(14, RW.Index).Value
            ElseIf DG.Item(14, RW.Index).Value <> "" And sNum <> "" Then
                sNum = sNum & "," & DG.Item(14, RW.Index).Value
            End If
        Next
        NumbersTo = sNum.Split(",")

        Dim mydlg = New WhatsAppE
        mydlg.Numbers.Text = sNum
        mydlg.FileName.Text = ""
        mydlg.Body.Text = ""
        mydlg.ShowDialog()
    End Sub
    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles NameKh.KeyDown, SCode.KeyDown, SName.KeyDown, Kind.KeyDown
        If e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged
        If Is_SP Then
            Call Flex_Ref()
        End If
    End Sub
    Private Sub NameKh_SelectedIndexChanged(sender As Object, e As EventArgs) Handles NameKh.SelectedIndexChanged, Kind.SelectedIndexChanged
        If Is_SP Then
            Call Flex_Ref()
        End If
    End Sub
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next

        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key stops the grid from moving to the next row before the editor
            ' opens. Unlike P04, tCodeR is cleared here.
            e.SuppressKeyPress = True

            Dim FrmA As New FrmANE03
            Is_Save(5) = False
            tCodeR = ""
            New_Edit(5) = P04.Enabled
            T_UUID = DG(0, DG.CurrentRow.Index).Value
            If Users_Check(10) = True Then
                FrmA.Show(Me)
            Else
                FrmA.ShowDialog(Me)
            End If
            If Is_Save(5) Then Call Flex_Ref()
        End If
    End Sub
    Private Sub DG_Click(sender As Object, e As EventArgs) Handles DG.Click
        On Error Resume Next

        If DG.RowCount = 0 Then Exit Sub
        Dim Pt As Point = DG.PointToClient(Control.MousePosition)
        ' Clicks on headers or empty space are ignored, so only a real cell click toggles the
        ' mark.
        If DG.HitTest(Pt.X, Pt.Y).Type <> DataGridViewHitTestType.Cell Then Exit Sub
        ' Toggles SSelect between '' and 'X' in the database and in the last grid column together.
        ' CheckBox3 then filters on that mark.
        If DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "" Then
            Call UpDateData("ACC_A", "[SSelect] = 'X'", " Where UUID = '" & Sql_Text(DG.Item(0, DG.CurrentRow.Index).Value) & "'")
            DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "X"
        Else
            Call UpDateData("ACC_A", "[SSelect] = ''", " Where UUID = '" & Sql_Text(DG.Item(0, DG.CurrentRow.Index).Value) & "'")
            DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = ""
        End If
    End Sub
End Class
