' Lists Employee rows with Mos = 1 in the grid DG, filtered by a date range on a chosen date
' column and by several text fields. The rows can be deleted, edited, added, printed or exported.
' On Load the form sets up its captions and column metadata and fills the combo boxes, then sets
' Is_SP and checks Option1. That fires the first query through Option1_CheckedChanged and
' Flex_Ref. Editing and adding go through FrmZNA60, which shares state via T_UUID, New_Edit(29)
' and Is_Save(29); the grid reloads only when Is_Save(29) comes back True.
Imports ACCOUNT.ClassPrinterA
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Resources

Public Class FrmZAA60
    ''' <summary>
    ''' Holds the last query result and is the grid's data source; it is cleared when the form
    ''' closes.
    ''' </summary>
    Dim DT As New DataTable
    ''' <summary>
    ''' Stays False while Load fills the combo boxes, so their change events do not query; Flex_Ref
    ''' returns at once until it is True.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Hidden ListBoxes used as parallel lists of column metadata that are passed together to
    ''' Flex_Size_Caption; index 0 is always the UUID column with width 0 and empty captions.
    ''' </summary>
    Dim Width_List As New ListBox, Field_List As New ListBox, Serial_List As New ListBox
    Dim Caption1_List As New ListBox, Caption2_List As New ListBox
    ''' <summary>
    ''' Row cap inserted right after SELECT; P07 empties it, and it stays empty for the rest of the
    ''' form's life.
    ''' </summary>
    Dim Limit As String = " Top 200"
    ''' <summary>
    ''' TSFilter is the extra clause from FrmFilterA, appended after SWhere; STable is spliced into
    ''' the SELECT list after [UUID]; SS_Date names the date column picked by the option buttons.
    ''' </summary>
    Dim TSFilter, SWhere, STable, SS_Date As String

    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Text = TAdditional16(0) & " ..."
        Label1.Text = TAdditional16(1) & " : "
        Label5.Text = TAdditional16(2) & " : "
        Label2.Text = TAdditional16(3) & " : "
        Label6.Text = TAdditional16(4) & " : "
        Label8.Text = TAdditional16(5) & " : "
        Label7.Text = TAdditional16(6) & " : "

        Label3.Text = TAdditional16(13) & " : "
        Label12.Text = TAdditional16(14) & " : "

        Option1.Text = TAdditional16(7)
        Option2.Text = TAdditional16(8)
        Option3.Text = TAdditional16(9)
        Option4.Text = TAdditional16(10)
        Option5.Text = TAdditional16(11)

        TQty.ToolTipText = TAdditional16(12)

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
    End Sub

    ''' <summary>
    ''' Builds the WHERE clause into S1 by reference. Access (DatabaseType 1) delimits dates with #,
    ''' other engines with quotes, and single quotes in input are doubled. Code, NameA and
    ''' Nationality match anywhere, while NameE and JobType match only as a prefix: NameE "Al" gives
    ''' [NameE] Like 'Al%'. PassportNo is an exact match, added only when not blank.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        If DatabaseType = 1 Then
            S1 = " Where [" & SS_Date & "] >= #" & Format(FDate.Value, R_Date) & "# And [" & SS_Date & "] <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            S1 = " Where [" & SS_Date & "] >= '" & Format(FDate.Value, R_Date) & "' And [" & SS_Date & "] <= '" & Format(TDate.Value, R_Date) & "'"
        End If
        S1 &= " And [Code] Like '%" & Replace(SCode.Text, "'", "''") & "%' And [NameA] Like '%" & Replace(NameA.Text, "'", "''") & "%' And [NameE] Like '" & Replace(NameE.Text, "'", "''") & "%' And [JobType] Like '" & Replace(JobType.Text, "'", "''") & "%' And [Mos] = 1 And [Nationality] Like '%" & Replace(Nationality.Text, "'", "''") & "%'"
        If PassportNo.Text <> "" Then
            S1 &= " And [PassportNo] = '" & Replace(PassportNo.Text, "'", "''") & "'"
        End If
        If Not Is_SP Then S1 &= " And [Number] = 0"
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub

    ''' <summary>
    ''' Rebuilds the column lists with UUID first, so grid column 0 is the UUID that the edit and
    ''' delete handlers read.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Serial_List.Items.Clear() : Serial_List.Items.Add("0")
        Field_List.Items.Clear() : Width_List.Items.Clear() : Caption1_List.Items.Clear() : Caption2_List.Items.Clear()
        Field_List.Items.Add("UUID") : Width_List.Items.Add("0") : Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 83)
    End Sub

    ''' <summary>
    ''' Loads the caption table 16 before labelling, then sizes the form to FrmMain with a 20-pixel
    ''' margin.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Read_TAdditional(16) : C_Labels() : Get_Fields()
        Top = 20 : Left = 20
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40
    End Sub

    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Keeps the row-count label at one third of SubTotal's width.
        TQty.Width = SubTotal.Width / 3
    End Sub

    ''' <summary>
    ''' Row-dependent buttons are enabled only when rows exist. P08 is then set from Users_CheckL(0)
    ''' alone, whatever the row count. Clipboard copying follows P06.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P03.Enabled = True : P04.Enabled = True : P06.Enabled = True : P09.Enabled = True
        Else
            P03.Enabled = False : P04.Enabled = False : P06.Enabled = False : P08.Enabled = False : P09.Enabled = False
        End If
        P08.Enabled = Users_CheckL(0)
        If P06.Enabled Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub

    ''' <summary>
    ''' Reloads the grid: unbinds it, rebuilds SWhere, then queries into DT ordered by the date
    ''' column and then Code.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Not Is_SP Then Exit Sub
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        Read_To_DataTable("SELECT" & Limit & " [UUID], " & STable & " FROM Employee" & SWhere & TSFilter & " Order By [" & SS_Date & "], [Code]", DT)
        ' Stores a UUID-only query with the same filter and order in GSearch(28), adapted by
        ' Replace_Sql for non-Access engines.
        GSearch(28) = "SELECT" & Limit & " [UUID] FROM Employee" & SWhere & TSFilter & " Order By [" & SS_Date & "], [Code]"
        If DatabaseType <> 1 Then GSearch(28) = Replace_Sql(GSearch(28))
        DG.DataSource = DT
        S_Enabled()
        ' Runs after binding, because the grid has its columns only once DataSource is set.
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        If DG.RowCount > 0 Then
            TQty.Text = TAdditional16(12) & " : " & DG.Rows.Count
        Else
            TQty.Text = TAdditional16(12) & " : 0"
        End If
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Gives yellow rows alternating with white ones; the styles are reapplied on every formatting
    ''' event.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Yellow
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' TSFilter starts empty so the first query has no extra filter.
        Is_SP = False : TSFilter = ""
        Auto_Size()
        Read_Text_Where(JobType, "Employee", "JobType", " Where Mos = 1")
        Read_Text_Where(PassportNo, "Employee", "PassportNo", " Where Mos = 1")
        Read_Text_Where(Nationality, "Employee", "Nationality", " Where Mos = 1")
        ' When no passport numbers exist, Users_PartName becomes the only item.
        If PassportNo.Items.Count = 0 Then PassportNo.Items.Add(Users_PartName)
        Is_SP = True
        ' Checking Option1 fires CheckedChanged, which picks JoiningDate, sets the date range and
        ' performs the first load.
        Option1.Checked = True
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Close()
    End Sub

    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        ' FrmFilterA is told record type 83 and reports through PassGo and SFilter; only an
        ' accepted filter reloads the grid.
        T_NumRec = 83
        FrmFilterA.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub

    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        On Error Resume Next
        ' Check_Sync returning True aborts the delete. Confirmation is asked only when
        ' Users_Check(1) is True; otherwise deletion proceeds without asking.
        If Check_Sync(True) Then Exit Sub
        If Users_Check(1) Then T_NumRec = MsgBox(LMessage(6), vbYesNo + vbCritical, STitle) Else T_NumRec = vbYes
        If T_NumRec = vbYes Then
            Cursor = Cursors.WaitCursor
            Open_Net()
            For Each R As DataGridViewRow In DG.SelectedRows
                T_UUID = DG.Item(0, R.Index).Value
                Last_UUID_History = DG.Item(0, R.Index).Value
                ' Column 17 is checked with Check_For_PartName; a failing row shows a message and
                ' stays in the grid.
                If Not Check_For_PartName(DG.Item(17, R.Index).Value, True) Then
                    MsgBox(LMessage(229), vbExclamation, STitle)
                Else
                    ' History is recorded before DataDelete. The row is then removed from the grid
                    ' rather than requerying, and the count is rebuilt afterwards.
                    History_Check(174, DG.Item(1, R.Index).Value, "", DG.Item(2, R.Index).Value)
                    DataDelete("Employee", " Where [UUID] = '" & T_UUID & "'", DG.Item(1, R.Index).Value, "", 0, False)
                    DG.Rows.RemoveAt(R.Index)
                    Close_History() : Application.DoEvents()
                End If
            Next
            Cursor = Cursors.Default
            S_Enabled() : Close_Net()
            If DG.RowCount > 0 Then
                TQty.Text = TAdditional16(12) & " : " & DG.Rows.Count
            Else
                TQty.Text = TAdditional16(12) & " : 0"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Double-clicking the grid also lands here. New_Edit(29) follows P04.Enabled, and T_UUID takes
    ''' the current row's column 0.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim F As New FrmZNA60
        DG.Focus() : New_Edit(29) = P04.Enabled : Is_Save(29) = False : T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
        ' In the single-line If, the Else branch runs both ShowDialog and Dispose; the modeless
        ' branch leaves the form open.
        If Users_Check(10) Then F.Show(Me) Else F.ShowDialog(Me) : F.Dispose()
        If Is_Save(29) Then Flex_Ref()
    End Sub

    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next
        ' An empty T_UUID with New_Edit(29) True marks a new record for FrmZNA60.
        Dim F As New FrmZNA60 : Is_Save(29) = False : T_UUID = "" : New_Edit(29) = True
        If Users_Check(10) Then F.Show(Me) Else F.ShowDialog(Me) : F.Dispose()
        If Is_Save(29) Then Flex_Ref()
    End Sub

    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' Header and Footer are shared values read by Print_DataGridView.
        Header = "* " & TAdditional16(0) & " *"
        Footer = TQty.Text
        Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Limit = ""
        Flex_Ref()
    End Sub

    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        ' FrmFixedA edits the column layout of record type 83. If accepted, the column lists are
        ' reread before the reload.
        T_NumRec = 83
        FrmFixedA.ShowDialog(Me)
        If PassGo Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ' Passes the grid to ExpExcelA for export.
        ExpExcelA.DG = DG
        ExpExcelA.ViewHide = True
        ExpExcelA.ShowDialog(Me)
    End Sub

    Private Sub JobType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles JobType.SelectedIndexChanged, Nationality.SelectedIndexChanged, PassportNo.SelectedIndexChanged
        Flex_Ref()
    End Sub

    Private Sub SName_KeyDown(sender As Object, e As KeyEventArgs) Handles JobType.KeyDown, SCode.KeyDown, NameA.KeyDown, NameE.KeyDown, Nationality.KeyDown, PassportNo.KeyDown, FDate.KeyDown, TDate.KeyDown
        ' Enter in any filter field reloads the grid.
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Each option maps to one date column. Get_Dates_As_Name receives the picker values, the
    ''' chosen column and the Mos = 1 condition before the reload.
    ''' </summary>
    Private Sub Option1_CheckedChanged(sender As Object, e As EventArgs) Handles Option1.CheckedChanged, Option2.CheckedChanged, Option3.CheckedChanged, Option4.CheckedChanged, Option5.CheckedChanged
        If Option1.Checked Then SS_Date = "JoiningDate"
        If Option2.Checked Then SS_Date = "PassportIssueDate"
        If Option3.Checked Then SS_Date = "PassportExpiryDate"
        If Option4.Checked Then SS_Date = "ResidentIssueDate"
        If Option5.Checked Then SS_Date = "ResidentExpiryDate"
        Get_Dates_As_Name(FDate.Value, TDate.Value, "Employee", SS_Date, " Where Mos = 1")
        Flex_Ref()
    End Sub

    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key stops the grid moving to the next row, so the current row is the
            ' one that gets edited, as in P04.
            e.SuppressKeyPress = True
            Dim F As New FrmZNA60
            T_UUID = DG.Item(0, DG.CurrentRow.Index).Value : New_Edit(29) = P04.Enabled : Is_Save(29) = False
            If Users_Check(10) Then F.Show(Me) Else F.ShowDialog(Me) : F.Dispose()
            If Is_Save(29) Then Flex_Ref()
        End If
    End Sub
End Class
