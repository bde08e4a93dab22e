' Lists the vouchers in the ACC_S table that belong to one document type, filtered by a date
' range, search boxes, check boxes and the user's rights, and shows their totals under the grid.
' Reading_Record builds the WHERE text into SWhere, and Flex_Ref uses it with TSFilter to load the
' grid, then reuses both for the sum query. Add and edit open FrmQNE6 through shared globals
' (T_UUID, tNoInv, tCodeInv, New_Edit(21), Is_Save(21)), and the grid is refreshed if Is_Save(21)
' comes back True. Delete removes each selected voucher from four tables. Renumber rewrites the
' sequence numbers of all of the user's vouchers of this type. Is_SP stays False while Me_Load
' sets up the controls, so the change events that fire then do not refresh the grid.
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Public Class FrmQAE6
    ''' <summary>
    ''' NoInv is the document shortcut taken from Doc_Rec; it filters rows and is handed to the
    ''' editor. SColor is parsed by fixed character positions in DG_CellFormatting. MeText is the
    ''' form caption.
    ''' </summary>
    Dim NoInv, SColor, MeText As String
    Dim DS As New DataSet
    Dim CodeInv As Integer
    Dim DT As New DataTable
    Dim Doc_Rec As Doc_Recs
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' These five lists run in parallel, so one index means one grid column in all of them.
    ''' Get_Fields puts the hidden UUID column at index 0 and Read_Records appends the rest.
    ''' </summary>
    Private Width_List As New ListBox
    Private Field_List As New ListBox
    Private Serial_List As New ListBox
    Private Caption1_List As New ListBox
    Private Caption2_List As New ListBox
    ''' <summary>
    ''' TSFilter holds the extra condition from the filter dialog and is appended after SWhere in
    ''' every query. STable is spliced into the SELECT column list.
    ''' </summary>
    Private TSFilter, SWhere, STable As String

    ''' <summary>
    ''' Reads TVoucher05, so it must run after Read_TVoucher(5), as Auto_Size does. P02, P08, P09
    ''' and P11 take their tooltip from a different LCommand index than their text.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Me.Text = MeText & " ..."
        Label3.Text = TVoucher05(1) & " : "
        Label4.Text = TVoucher05(2) & " : "
        Label1.Text = TVoucher05(3) & " : "
        Label5.Text = TVoucher05(4) & " : "
        Label6.Text = TVoucher05(5) & " : "
        CheckBox1.Text = TVoucher05(6)
        CheckBox2.Text = TVoucher05(7)
        CheckBox3.Text = TVoucher05(8)
        CheckBox4.Text = TVoucher05(9)
        CheckBox5.Text = TVoucher05(10)
        TQty.ToolTipText = TVoucher05(11)
        STotal.ToolTipText = TVoucher05(12)
        Qty.ToolTipText = TVoucher05(13)
        '
        GroupBox1.Text = " " & LCommand(24) & " "
        P01.Text = LCommand(1)
        P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11)
        P02.ToolTipText = LCommand(12)
        P03.Text = LCommand(4)
        P03.ToolTipText = LCommand(4)
        P04.Text = LCommand(15)
        P04.ToolTipText = LCommand(15)
        P05.Text = LCommand(2)
        P05.ToolTipText = LCommand(2)
        P06.Text = LCommand(16)
        P06.ToolTipText = LCommand(16)
        P07.Text = LCommand(23)
        P07.ToolTipText = LCommand(23)
        P08.Text = LCommand(21)
        P08.ToolTipText = LCommand(22)
        P09.Text = LCommand(19)
        P09.ToolTipText = LCommand(20)
        P11.Text = LCommand(75)
        P11.ToolTipText = LCommand(81)
    End Sub
    ''' <summary>
    ''' Writes the full WHERE clause into S1. DatabaseType 1 gets #date# literals and bare
    ''' True/False; every other type gets quoted strings and then passes through Replace_Sql.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        If (DatabaseType = 1) Then
            S1 = " Where [Date] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "#"
        Else
            S1 = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And " & "'" & Format(TDate.Value, R_Date) & "'"
        End If
        ' Empty search boxes give Like '%%', which matches every row. Single quotes are doubled so
        ' typed text cannot break the literal.
        S1 = S1 & " And [NumInv] Like '%" & Replace(NumInv.Text, "'", "''") & "%' And [Note] Like '%" & Replace(Note.Text, "'", "''") & "%' And [NoInv] = '" & NoInv & "'" & SSP(4)
        If (Name1.Text <> "") Then S1 = S1 & " And [Name1] = '" & Replace(Name1.Text, "'", "''") & "'"
        ' Without right 50, rows are limited either to Filter_Parts(4) or, if that is empty, to
        ' the user's own part name or a blank part.
        If (Filter_Parts(4) = "" And Users_CheckL(50) = False) Then
            S1 = S1 & " And (Name1 = '" & Replace(Users_PartName, "'", "''") & "' Or Name1 = '')"
        ElseIf Users_CheckL(50) = False Then
            S1 = S1 & Filter_Parts(4)
        End If
        ' Every condition is joined with And. Checking both CheckBox1 and CheckBox2, or both
        ' CheckBox3 and CheckBox4, therefore returns no rows.
        If (Users_CheckL(47) = False And DatabaseType <> 1) Then S1 = S1 & " And [Send] = 'False'"
        If (Users_CheckL(47) = False And DatabaseType = 1) Then S1 = S1 & " And [Send] = False"
        If (Users_CheckL(48) = False And DatabaseType <> 1) Then S1 = S1 & " And [Send] = 'True'"
        If (Users_CheckL(48) = False And DatabaseType = 1) Then S1 = S1 & " And [Send] = True"
        If (CheckBox1.Checked = True And DatabaseType <> 1) Then S1 = S1 & " And [Send] = 'True'"
        If (CheckBox1.Checked = True And DatabaseType = 1) Then S1 = S1 & " And [Send] = True"
        If (CheckBox2.Checked = True And DatabaseType <> 1) Then S1 = S1 & " And [Send] = 'False'"
        If (CheckBox2.Checked = True And DatabaseType = 1) Then S1 = S1 & " And [Send] = False"
        If (CheckBox3.Checked = True And DatabaseType <> 1) Then S1 = S1 & " And [Audit] = 'True'"
        If (CheckBox3.Checked = True And DatabaseType = 1) Then S1 = S1 & " And [Audit] = True"
        If (CheckBox4.Checked = True And DatabaseType <> 1) Then S1 = S1 & " And [Audit] = 'False'"
        If (CheckBox4.Checked = True And DatabaseType = 1) Then S1 = S1 & " And [Audit] = False"
        If (CheckBox5.Checked = True And DatabaseType <> 1) Then S1 = S1 & " And [SP] = 'True'"
        If (CheckBox5.Checked = True And DatabaseType = 1) Then S1 = S1 & " And [SP] = True"
        If (Is_SP = False) Then S1 = S1 & " And [Number] = 0"
        If (DatabaseType <> 1) Then S1 = Replace_Sql(S1)
    End Sub
    ''' <summary>
    ''' Rebuilds the column lists from scratch. Index 0 is seeded as UUID with width 0, so grid
    ''' column 0 always holds the hidden UUID that delete and edit read. Record number 122 is the
    ''' same one the filter and column dialogs receive in T_NumRec.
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

        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 122)
    End Sub
    ''' <summary>
    ''' Read_TVoucher must come before C_Labels, which reads its text. The form is then sized to
    ''' fill FrmMain minus a 20-pixel margin.
    ''' </summary>
    Private Sub Auto_Size()
        Read_TVoucher(5)
        C_Labels()
        Get_Fields()
        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40

        CheckBox5.Visible = Users_CheckL(46)
    End Sub
    ''' <summary>
    ''' Splits the SubTotal width equally between the three status labels.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        TQty.Width = SubTotal.Width / 3
        Qty.Width = SubTotal.Width / 3
        STotal.Width = SubTotal.Width / 3
    End Sub
    ''' <summary>
    ''' Add depends only on right 43. Delete, edit, print, export and renumber also need at least
    ''' one row. P08 is set after the If, so it follows right 0 whatever the row count. Clipboard
    ''' copy is allowed exactly when printing is.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_CheckL(43)
        If (DG.RowCount > 0) Then

            P03.Enabled = Users_CheckL(44)
            P04.Enabled = Users_CheckL(42)
            P06.Enabled = Users_CheckL(45)
            P09.Enabled = Users_CheckL(45)
            P11.Enabled = Users_CheckL(0)
        Else
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P11.Enabled = False
        End If
        P08.Enabled = Users_CheckL(0)
        If (P06.Enabled = True) Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
    ''' <summary>
    ''' Unbinds the grid, rebuilds SWhere, loads DT and rebinds it. Next it applies rights and
    ''' column captions, then fills the count and the two sums. The early return keeps events raised
    ''' during Me_Load from querying.
    ''' </summary>
    Private Sub Flex_Ref()
        If (Is_SP = False) Then Return
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Me.Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        Read_To_DataTable("SELECT [UUID], " & STable & " FROM [ACC_S]" & SWhere & TSFilter & " Order By [Date], [NumB]", DT)
        ' Stores an id-only query with the same WHERE and order, so GSearch(16) lists the UUIDs in
        ' the order the grid shows them.
        GSearch(16) = "SELECT [UUID] FROM [ACC_S]" & SWhere & TSFilter & " Order By [Date], [NumB]"
        If (DatabaseType <> 1) Then
            GSearch(16) = Replace_Sql(GSearch(16))
        End If
        DG.DataSource = DT
        S_Enabled()

        ' Applies the parallel lists to the grid's columns by index.
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)

        If (DG.RowCount > 0) Then
            TQty.Text = TVoucher05(11) & " : " & DG.Rows.Count
            ' Users_Check(33) decides whether Total is multiplied or divided by SolM. For example,
            ' Total 100 with SolM 4 sums as 400 in the first case and 25 in the second.
            If (Users_Check(33) = True) Then
                Read_To_DataSet("Select Sum([Total] * [SolM]) AS STotal, Sum([NDoc]) AS SNDoc From [ACC_S]" & SWhere & TSFilter, "ACC_S", DS)
            Else
                Read_To_DataSet("Select Sum([Total] / [SolM]) AS STotal, Sum([NDoc]) AS SNDoc From [ACC_S]" & SWhere & TSFilter, "ACC_S", DS)
            End If
            If (DS.Tables("ACC_S").Rows.Count > 0) Then
                ' A SUM over no rows gives DBNull, whose ToString is empty, and Val turns that
                ' into 0. The value is rounded to Users_Digits before formatting.
                STotal.Text = TVoucher05(12) & " : " & Format(Math.Round(Val(DS.Tables("ACC_S").Rows(0)("STotal").ToString), Users_Digits), Users_Format)
                Qty.Text = TVoucher05(13) & " : " & Val(DS.Tables("ACC_S").Rows(0)("SNDoc").ToString)
            Else
                STotal.Text = TVoucher05(12) & " : " & "0"
                Qty.Text = TVoucher05(13) & " : " & "0"
            End If
            ' Cleared so the next Read_To_DataSet into DS starts empty.
            DS.Clear()
        Else
            TQty.Text = TVoucher05(11) & " : " & "0"
            STotal.Text = TVoucher05(12) & " : " & "0"
            Qty.Text = TVoucher05(13) & " : " & "0"
        End If
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' SColor is read as three 3-character numbers at positions 0, 5 and 10. For example, "120,
    ''' 200, 255" yields red 120, green 200 and blue 255. Odd rows are then overridden to white.
    ''' This runs for every formatted cell.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.FromArgb(SColor.Substring(0, 3), SColor.Substring(5, 3), SColor.Substring(10, 3))
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' Escape closes the form and F5 reloads the grid.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If (e.KeyCode = Keys.Escape) Then
            Me.Close()
        ElseIf (e.KeyCode = Keys.F5) Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Read_Doc_Rec uses the tNoInv and tCodeInv the caller left, plus 2. Is_SP is held False while
    ''' Get_Dates and Read_PartName change the date pickers and Name1, then set True for a single
    ''' refresh.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Read_Doc_Rec(0, tNoInv, tCodeInv + 2, Doc_Rec)
        MeText = gStr
        Is_SP = False
        Get_Dates(FDate.Value, TDate.Value, "ACC_S", 1)
        NoInv = Doc_Rec.Shortcut1
        SColor = tColor
        CodeInv = tCodeInv
        Read_PartName(Name1, "ACC_S", "Name1")
        TSFilter = ""
        Auto_Size()
        Is_SP = True
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Empties the bound table as the form closes.
    ''' </summary>
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Opens the shared filter dialog for record 122. On PassGo, SFilter is kept in TSFilter, so it
    ''' also applies to later refreshes and to the totals after a delete.
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        T_NumRec = 122
        FrmFilterE.ShowDialog(Me)
        If (PassGo = True) Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Check_Sync returning True stops the action. Confirmation is asked only when Users_Check(1)
    ''' is set; otherwise 6, the vbYes result, is assumed.
    ''' </summary>
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        On Error Resume Next
        If (Check_Sync(True)) Then Return
        If (Users_Check(1) = True) Then
            T_NumRec = MsgBox(LMessage(6), vbCritical + vbYesNo, STitle)
        Else
            T_NumRec = 6
        End If
        If (T_NumRec = 6) Then
            Me.Cursor = Cursors.WaitCursor
            Open_Net()
            For Each row As DataGridViewRow In DG.SelectedRows
                ' Columns 10 and 11 are read by position, so they depend on the column order that
                ' Get_Fields loads. A row is skipped when its column-10 value falls in a closed
                ' quarter or its column-11 part is not allowed.
                If (Check_For_Quarter(DG.Item(10, row.Index).Value) = True) Then
                    MsgBox(LMessage(235), vbExclamation + vbOKOnly, STitle)
                    Continue For
                ElseIf (Check_For_PartName(DG.Item(11, row.Index).Value, True) = False) Then
                    MsgBox(LMessage(229), vbExclamation + vbOKOnly, STitle)
                    Continue For
                Else
                    T_UUID = DG.Item(0, row.Index).Value
                    Last_UUID_History = DG.Item(0, row.Index).Value
                    Read_To_DataSet("SELECT * FROM [ACC_S] Where UUID = '" & T_UUID & "'", "ACC_S", DS)
                    If (DS.Tables("ACC_S").Rows.Count = 0) Then
                        DS.Clear()
                        Continue For
                    End If
                    ' NumInv and NoInvE are read back from the stored row, not the grid. They
                    ' label the history entry and every delete call.
                    tTPay = DS.Tables("ACC_S").Rows(0)("NumInv").ToString
                    tNoInv = DS.Tables("ACC_S").Rows(0)("NoInvE").ToString
                    History_Check(54, tTPay, tNoInv, DS.Tables("ACC_S").Rows(0)("Total").ToString & " " & DS.Tables("ACC_S").Rows(0)("Money").ToString)
                    ' Balances are reversed while the voucher rows still exist. Detail and stock
                    ' rows are then deleted by UUID, stock details being linked through NumInv and
                    ' I_UUID.
                    RemoveVouchersAccountsBalance(T_UUID, 0, "")
                    RemoveMovementsBalance(T_UUID)
                    DataDelete("ACC_D", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                    DataDelete("ACC_S", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                    DataDelete("Stock_D", " Where NumInv = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                    DataDelete("Stock_I", " Where I_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False)

                    Application.DoEvents()
                    DG.Rows.RemoveAt(row.Index)
                    Close_History()
                    DS.Clear()
                End If
            Next
            Me.Cursor = Cursors.Default
            S_Enabled()
            Close_Net()
            ' The grid is not reloaded here. The count comes from the remaining grid rows, and the
            ' sums are queried again with the SWhere and TSFilter from the last Flex_Ref.
            If (DG.RowCount > 0) Then
                TQty.Text = TVoucher05(11) & " : " & DG.Rows.Count
                If (Users_Check(33) = True) Then
                    Read_To_DataSet("Select Sum([Total] * [SolM]) AS STotal, Sum([NDoc]) AS SNDoc From [ACC_S]" & SWhere & TSFilter, "ACC_S", DS)
                Else
                    Read_To_DataSet("Select Sum([Total] / [SolM]) AS STotal, Sum([NDoc]) AS SNDoc From [ACC_S]" & SWhere & TSFilter, "ACC_S", DS)
                End If
                If (DS.Tables("ACC_S").Rows.Count > 0) Then
                    STotal.Text = TVoucher05(12) & " : " & Format(Math.Round(Val(DS.Tables("ACC_S").Rows(0)("STotal").ToString), Users_Digits), Users_Format)
                    Qty.Text = TVoucher05(13) & " : " & Val(DS.Tables("ACC_S").Rows(0)("SNDoc").ToString)
                Else
                    STotal.Text = TVoucher05(12) & " : " & "0"
                    Qty.Text = TVoucher05(13) & " : " & "0"
                End If
                DS.Clear()
            Else
                TQty.Text = TVoucher05(11) & " : " & "0"
                STotal.Text = TVoucher05(12) & " : " & "0"
                Qty.Text = TVoucher05(13) & " : " & "0"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Also handles double-click. The editor is opened in edit mode only if P04 is enabled. With
    ''' Users_Check(10) the editor is modeless, so Is_Save(21) is still False when the next line
    ''' runs and no refresh happens from here.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If (DG.RowCount = 0) Then Return
        Dim FrmQNE6 As New FrmQNE6
        DG.Focus()
        tNoInv = NoInv
        tCodeInv = CodeInv
        New_Edit(21) = P04.Enabled
        Is_Save(21) = False
        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
        If (Users_Check(10) = True) Then
            FrmQNE6.Show(Me)
        Else
            FrmQNE6.ShowDialog(Me)
        End If
        If (Is_Save(21) = True) Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' An empty T_UUID tells FrmQNE6 to create a new voucher.
    ''' </summary>
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next
        Dim FrmQNE6 As New FrmQNE6
        Is_Save(21) = False
        New_Edit(21) = True
        T_UUID = ""
        tNoInv = NoInv
        tCodeInv = CodeInv
        If (Users_Check(10) = True) Then
            FrmQNE6.Show(Me)
        Else
            FrmQNE6.ShowDialog(Me)
        End If
        If (Is_Save(21) = True) Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Header and Footer are shared values read by the printer class; the footer repeats the three
    ''' status labels.
    ''' </summary>
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Header = "* " & MeText & " *"
        Footer = TQty.Text & "    " & STotal.Text & "    " & Qty.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub

    ''' <summary>
    ''' Reloads the date range with Get_Dates mode 0 (Me_Load uses mode 1) and refreshes.
    ''' </summary>
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click

        Get_Dates(FDate.Value, TDate.Value, "ACC_S", 0)
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' The column settings dialog can change which fields are shown, so the lists are rebuilt
    ''' before the reload.
    ''' </summary>
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        T_NumRec = 122
        FrmFixedE.ShowDialog(Me)
        If (PassGo = True) Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelE.DG = DG
        ExpExcelE.ViewHide = True
        ExpExcelE.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Renumbers every ACC_S voucher of this document for the user's part, not just the grid rows.
    ''' Vouchers are taken in Date then Number order and D1 counts up from 1. The lookup is by
    ''' CodeInv when Doc_Rec.NumInv is empty, else by NoInv or NoInvE.
    ''' </summary>
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        On Error Resume Next
        If (Check_Sync(True)) Then Return
        If (MsgBox(LMessage(19), vbQuestion + vbYesNo, STitle) = vbYes) Then
            History_Check(55, "", "", "")
            Dim D1 As Integer = 1, D2 As Integer
            Me.Cursor = Cursors.WaitCursor
            Open_Net()
            If (Doc_Rec.NumInv = "") Then
                Read_To_DataSet("Select * From [ACC_S] Where [CodeInv] = " & CodeInv & " And [Name1] = '" & Replace(Users_PartName, "'", "''") & "' Order by [Date], [Number]", "ACC_S", DS)
            Else
                Read_To_DataSet("Select * From [ACC_S] Where ([NoInv] = '" & NoInv & "' Or [NoInvE] = '" & NoInv & "') And [Name1] = '" & Replace(Users_PartName, "'", "''") & "' Order by [Date], [Number]", "ACC_S", DS)
            End If
            Dim NumInv, RowNoInv, NumInv1 As String
            For N1 = 0 To DS.Tables("ACC_S").Rows.Count - 1
                T_UUID = DS.Tables("ACC_S").Rows(N1)("UUID").ToString
                RowNoInv = DS.Tables("ACC_S").Rows(N1)("NoInv").ToString
                NumInv1 = DS.Tables("ACC_S").Rows(N1)("NumInv").ToString
                T_NumRec = DS.Tables("ACC_S").Rows(N1)("Number").ToString
                ' The new number is an optional Users_Year, then the part code, the Doc_Rec.NumInv
                ' prefix and D1, padded with SInvQty when set. For example, with no year, part
                ' code "P", prefix "Q", SInvQty "000" and D1 7, the result is "PQ007".
                If (Users_Year <> 0 And Doc_Rec.SInvQty <> "") Then
                    NumInv = Users_Year & Users_PartCode & Doc_Rec.NumInv & D1.ToString(Doc_Rec.SInvQty)
                ElseIf (Users_Year = 0 And Doc_Rec.SInvQty <> "") Then
                    NumInv = Users_PartCode & Doc_Rec.NumInv & D1.ToString(Doc_Rec.SInvQty)
                ElseIf (Users_Year <> 0 And Doc_Rec.SInvQty = "") Then
                    NumInv = Users_Year & Users_PartCode & Doc_Rec.NumInv & D1
                Else
                    NumInv = Users_PartCode & Doc_Rec.NumInv & D1
                End If
                Last_UUID_History = T_UUID
                ' Looks for the linked ACC_D row with the same UUID. If there is none, one is
                ' created: Read_NumB_ACC_D fills D2, Add_Empty_Rec returns its Number, and the row
                ' is updated with the voucher's date, currency, rate, note, party and SP flag. If
                ' one exists, its Number is reused and only its numbering and note are updated.
                Read_To_DataSet("SELECT * FROM [ACC_D] Where [UUID] = '" & T_UUID & "'", "ACC_D", DS)
                If (DS.Tables("ACC_D").Rows.Count = 0) Then
                    Read_NumB_ACC_D(7, "", "", "", D2, 0, "")
                    tNumInv = Add_Empty_Rec(25, "ACC_D", 7, NumInv, RowNoInv, T_UUID)
                    DataUpDate("ACC_D", "[NumInv] = " & T_NumRec & ", [NumB] = " & D2 & ", " & "[Date] = '" & Format(CDate(DS.Tables("ACC_S").Rows(N1)("Date").ToString), S_Date) & "', [NoInv] = '" & Replace(DS.Tables("ACC_S").Rows(N1)("NoInv").ToString, "'", "''") & "', [NoInvE] = '" & Replace(DS.Tables("ACC_S").Rows(N1)("NoInvE").ToString, "'", "''") & "', [Money] = '" & Replace(DS.Tables("ACC_S").Rows(N1)("Money").ToString, "'", "''") & "', [SolM] = " & Val(DS.Tables("ACC_S").Rows(N1)("SolM").ToString).ToString(Globalization.CultureInfo.InvariantCulture) & ", [Note] = '" & Replace(DS.Tables("ACC_S").Rows(N1)("Note").ToString, "'", "''") & "', [NameD] = '" & Replace(DS.Tables("ACC_S").Rows(N1)("Name1").ToString, "'", "''") & "', [SP] = " & Change_To_String(CBool(DS.Tables("ACC_S").Rows(N1)("SP").ToString)), " Where [UUID] = '" & Replace(T_UUID, "'", "''") & "'", NumInv, RowNoInv, 0, False)
                Else
                    tNumInv = DS.Tables("ACC_D").Rows(0)("Number").ToString
                    DataUpDate("ACC_D", "NumRec = '" & Replace(NumInv, "'", "''") & "', NumInv = " & T_NumRec & ", [Note] = '" & Replace(DS.Tables("ACC_S").Rows(N1)("Note").ToString, "'", "''") & "'", " Where [UUID] = '" & Replace(T_UUID, "'", "''") & "'", NumInv1, RowNoInv, 0, False)
                End If
                ' The voucher receives its new sequence in NumB, the built NumInv text, and the
                ' ACC_D Number in NumRec.
                DataUpDate("ACC_S", "[NumB] = " & D1 & ", [NumInv] = '" & Replace(NumInv, "'", "''") & "', [NumRec] = " & tNumInv, " Where [UUID] = '" & Replace(T_UUID, "'", "''") & "'", NumInv1, RowNoInv, 0, False)
                ' Clearing ACC_D each pass means the next Rows.Count test sees only the current
                ' UUID's rows.
                DS.Tables("ACC_D").Clear()
                D1 = D1 + 1
                Application.DoEvents()
            Next
            DS.Clear()
            Flex_Ref()
            Close_Net()
            Me.Cursor = Cursors.Default
        End If
    End Sub
    ''' <summary>
    ''' Guarded by Is_SP, because Read_PartName fills Name1 during Me_Load.
    ''' </summary>
    Private Sub Name1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Name1.SelectedIndexChanged
        If (Is_SP = True) Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Pressing Enter in any search field reruns the query.
    ''' </summary>
    Private Sub Note_KeyDown(sender As Object, e As KeyEventArgs) Handles NumInv.KeyDown, Note.KeyDown, Name1.KeyDown, FDate.KeyDown, TDate.KeyDown
        If e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Each filter check box reloads the grid once the form is ready.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox5.CheckedChanged
        If (Is_SP = True) Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Enter on a row opens the same editor as P04 with the same shared values, and
    ''' SuppressKeyPress stops the key from being processed further.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If (e.KeyCode = Keys.Enter And DG.RowCount > 0) Then
            e.SuppressKeyPress = True
            Dim FrmQNE6 As New FrmQNE6
            tNoInv = NoInv
            tCodeInv = CodeInv
            Is_Save(21) = False
            New_Edit(21) = P04.Enabled
            T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
            If (Users_Check(10) = True) Then
                FrmQNE6.Show(Me)
            Else
                FrmQNE6.ShowDialog(Me)
            End If
            If (Is_Save(21) = True) Then Flex_Ref()
        End If
    End Sub

End Class
