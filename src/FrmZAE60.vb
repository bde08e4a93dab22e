' Lists employee records (Mos = 1) in the grid DG, filtered by a date range on a user-chosen date
' column plus several text criteria, and offers add, edit, delete, print, export, extra filter and
' column-layout commands. On load, localized captions and the column layout are read, the combo
' lists are filled, and checking Option1 picks the date column and triggers the first query
' through Flex_Ref. Flex_Ref builds the WHERE clause with Reading_Record, loads DT and binds it to
' DG. Other forms are driven through shared globals (T_UUID, T_NumRec, New_Edit(29), Is_Save(29),
' PassGo) that must be set before and read after each dialog.
Imports ACCOUNT.ClassPrinterE
Public Class FrmZAE60
    Dim DT As New DataTable
    ''' <summary>
    ''' Flex_Ref does nothing while this is False; Me_Load keeps it False while the combos are
    ''' filled so their change events run no queries.
    ''' </summary>
    Dim Is_SP As Boolean = False
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' Caps each query at 200 rows; P07 sets it to empty, and it stays empty for every later
    ''' refresh of this form.
    ''' </summary>
    Dim Limit As String = " Top 200"
    ''' <summary>
    ''' Extra condition text from the filter dialog, appended directly after SWhere; reset to empty
    ''' on load.
    ''' </summary>
    Dim TSFilter As String
    Dim SWhere As String
    ''' <summary>
    ''' Passed to Read_Records in Get_Fields and spliced after [UUID] as the SELECT column list.
    ''' </summary>
    Dim STable As String
    ''' <summary>
    ''' Date column used both for the range test and as the first sort key; set by the Option
    ''' buttons.
    ''' </summary>
    Dim SS_Date As String
    Private Sub C_Labels()
        Call SetDoubleBuffered(DG)

        Me.Text = TAdditional16(0) + " ..."
        Label1.Text = TAdditional16(1) + " : "
        Label5.Text = TAdditional16(2) + " : "
        Label2.Text = TAdditional16(3) + " : "
        Label6.Text = TAdditional16(4) + " : "
        Label8.Text = TAdditional16(5) + " : "
        Label7.Text = TAdditional16(6) + " : "
        Label3.Text = TAdditional16(13) + " : "
        Label12.Text = TAdditional16(14) + " : "

        Option1.Text = TAdditional16(7)
        Option2.Text = TAdditional16(8)
        Option3.Text = TAdditional16(9)
        Option4.Text = TAdditional16(10)
        Option5.Text = TAdditional16(11)
        TQty.ToolTipText = TAdditional16(12)
        '-----------------------------------------
        GroupBox1.Text = " " + LCommand(24) + " "

        P01.Text = LCommand(1) : P01.ToolTipText = LCommand(1)

        P02.Text = LCommand(11) : P02.ToolTipText = LCommand(12)

        P03.Text = LCommand(4) : P03.ToolTipText = LCommand(4)

        P04.Text = LCommand(15) : P04.ToolTipText = LCommand(15)

        P05.Text = LCommand(2) : P05.ToolTipText = LCommand(2)

        P06.Text = LCommand(16) : P06.ToolTipText = LCommand(16)

        P07.Text = LCommand(23) : P07.ToolTipText = LCommand(23)

        P08.Text = LCommand(21) : P08.ToolTipText = LCommand(22)

        P09.Text = LCommand(19) : P09.ToolTipText = LCommand(20)
    End Sub
    ''' <summary>
    ''' Writes the WHERE clause into S1. Single quotes in user text are doubled, so a code of O'B
    ''' becomes [Code] Like '%O''B%'. Code, NameA and Nationality match anywhere, while NameE and
    ''' JobType match only as a prefix. An empty PassportNo adds no passport test.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        If DatabaseType = 1 Then
            ' DatabaseType 1 takes #date# literals; other types take quoted dates and are then
            ' passed through Replace_Sql.
            S1 = " Where [" + SS_Date + "] >= #" + Format(FDate.Value, R_Date) + "# And [" + SS_Date + "] <= #" + Format(TDate.Value, R_Date) + "#"
        Else
            S1 = " Where [" + SS_Date + "] >= '" + Format(FDate.Value, R_Date) + "' And [" + SS_Date + "] <= '" + Format(TDate.Value, R_Date) + "'"
        End If
        S1 = S1 + " And [Code] Like '%" + Replace(SCode.Text, "'", "''") + "%' And [NameA] Like '%" + Replace(NameA.Text, "'", "''") + "%' And [NameE] Like '" + Replace(NameE.Text, "'", "''") + "%' And [JobType] Like '" + Replace(JobType.Text, "'", "''") + "%' And [Mos] = 1 And [Nationality] Like '%" + Replace(Nationality.Text, "'", "''") + "%'"
        If PassportNo.Text <> "" Then S1 = S1 + " And [PassportNo] = '" + Replace(PassportNo.Text, "'", "''") + "'"
        If Is_SP = False Then S1 = S1 + " And [Number] = 0"
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub
    ''' <summary>
    ''' Seeds each layout list with a hidden UUID entry (width 0, empty captions) so grid column 0
    ''' lines up with the [UUID] that Flex_Ref selects first; Read_Records then appends the layout
    ''' stored for record set 183.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Serial_List.Items.Clear() : Serial_List.Items.Add("0")
        Field_List.Items.Clear() : Width_List.Items.Clear() : Caption1_List.Items.Clear() : Caption2_List.Items.Clear()
        Field_List.Items.Add("UUID") : Width_List.Items.Add("0") : Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 183)
    End Sub
    Private Sub Auto_Size()
        On Error Resume Next
        ' Must run before C_Labels, which reads TAdditional16.
        Call Read_TAdditional(16)
        Call C_Labels()
        Call Get_Fields()

        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
    End Sub
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        TQty.Width = CInt(SubTotal.Width / 3)
    End Sub
    ''' <summary>
    ''' Row-dependent commands follow DG.RowCount, but P08 is then set from Users_CheckL(0) whatever
    ''' the row count. Clipboard copy is allowed only while printing (P06) is enabled.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P03.Enabled = True : P04.Enabled = True : P06.Enabled = True : P09.Enabled = True
        Else
            P03.Enabled = False : P04.Enabled = False : P06.Enabled = False : P08.Enabled = False : P09.Enabled = False
        End If
        P08.Enabled = Users_CheckL(0)

        If P06.Enabled = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP = False Then Exit Sub
        ' The old binding is removed before DT is reloaded, so the grid is not bound while the
        ' table refills.
        DG.DataBindings.Clear() : DG.DataMember = "" : DG.ClearSelection() : DG.DataSource = Nothing

        Me.Cursor = Cursors.WaitCursor

        Call Reading_Record(SWhere)

        ' With Option1 and the default limit, this reads SELECT Top 200 [UUID], <STable> FROM
        ' Employee Where [JoiningDate] >= ... Order By [JoiningDate], [Code].
        Call Read_To_DataTable("SELECT" + Limit + " [UUID], " + STable + " FROM Employee" + SWhere + TSFilter + " Order By [" + SS_Date + "], [Code]", DT)

        ' Keeps a UUID-only version of the same query, with the same filter and order, in
        ' GSearch(28).
        GSearch(28) = "SELECT" + Limit + " [UUID] FROM Employee" + SWhere + TSFilter + " Order By [" + SS_Date + "], [Code]"
        If DatabaseType <> 1 Then GSearch(28) = Replace_Sql(GSearch(28))

        DG.DataSource = DT : Call S_Enabled()

        Call Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)

        If DG.RowCount > 0 Then
            TQty.Text = TAdditional16(12) + " : " + CStr(DG.Rows.Count)
        Else
            TQty.Text = TAdditional16(12) + " : 0"
        End If

        Me.Cursor = Cursors.Default
    End Sub
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Sets grid-wide colours on every formatting event: yellow rows alternating with white.
        DG.DefaultCellStyle.BackColor = Color.Yellow
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Call Flex_Ref()
        End If
    End Sub
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Is_SP = False : TSFilter = ""
        Call Auto_Size()
        ' These fills can raise SelectedIndexChanged, which Is_SP = False turns into no-ops.
        Call Read_Text_Where(JobType, "Employee", "JobType", " Where Mos = 1")
        Call Read_Text_Where(PassportNo, "Employee", "PassportNo", " Where Mos = 1")
        Call Read_Text_Where(Nationality, "Employee", "Nationality", " Where Mos = 1")
        ' When no passport numbers exist, Users_PartName is added so the list is not empty.
        If PassportNo.Items.Count = 0 Then PassportNo.Items.Add(Users_PartName)
        Is_SP = True

        ' Set last, after Is_SP is True, so the CheckedChanged handler can pick the date column
        ' and run the first query.
        Option1.Checked = True
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        ' 183 tells the filter dialog which record set it serves; PassGo reports whether the user
        ' accepted.
        T_NumRec = 183
        FrmFilterE.ShowDialog(Me)
        If PassGo = False Then Exit Sub
        TSFilter = SFilter
        Call Flex_Ref()
    End Sub
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        On Error Resume Next
        ' Nothing is deleted when Check_Sync returns True.
        If Check_Sync(True) = True Then Exit Sub

        ' The confirmation appears only when Users_Check(1) holds; otherwise 6 (the Yes result) is
        ' assumed.
        If Users_Check(1) Then
            T_NumRec = MsgBox(LMessage(6), vbYesNo + vbCritical, STitle)
        Else
            T_NumRec = 6
        End If
        If T_NumRec <> 6 Then Exit Sub

        Me.Cursor = Cursors.WaitCursor

        Call Open_Net()

        For Each row As DataGridViewRow In DG.SelectedRows
            T_UUID = DG.Item(0, row.Index).Value : Last_UUID_History = DG.Item(0, row.Index).Value
            ' Column 17 of the row goes to Check_For_PartName; rows that fail get a message and
            ' are skipped.
            If Check_For_PartName(DG.Item(17, row.Index).Value, True) = False Then MsgBox(LMessage(229), MsgBoxStyle.Exclamation, STitle) : Continue For
            Call History_Check(174, DG.Item(1, row.Index).Value, "", DG.Item(2, row.Index).Value)
            ' Column 1 and column 2 values go to the history and delete calls alongside the row's
            ' UUID.
            Call DataDelete("Employee", " Where [UUID] = '" + T_UUID + "'", DG.Item(1, row.Index).Value, "", 0, False)
            DG.Rows.RemoveAt(row.Index) : Call Close_History()
            Application.DoEvents()
        Next
        Me.Cursor = Cursors.Default

        Call S_Enabled()
        Call Close_Net()

        ' The count label is recomputed because rows were removed from the grid directly, without
        ' a new query.
        If DG.RowCount > 0 Then
            TQty.Text = TAdditional16(12) + " : " + CStr(DG.Rows.Count)
        Else
            TQty.Text = TAdditional16(12) + " : 0"
        End If
    End Sub
    ''' <summary>
    ''' Runs on both the button and a grid double-click; the editor reads T_UUID (column 0 of the
    ''' current row) and New_Edit(29).
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub

        Dim F1 As New FrmZNE60
        DG.Focus()
        New_Edit(29) = P04.Enabled : Is_Save(29) = False : T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
        ' With Users_Check(10) the editor opens modeless; otherwise it opens modally and the
        ' Is_Save(29) test below runs after it closes.
        If Users_Check(10) Then
            F1.Show(Me)
        Else
            F1.ShowDialog(Me)
            F1.Dispose()
        End If
        If Is_Save(29) Then Call Flex_Ref()
    End Sub
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next
        Dim F1 As New FrmZNE60
        ' An empty T_UUID with New_Edit(29) = True opens the editor for a new record.
        Is_Save(29) = False : T_UUID = "" : New_Edit(29) = True
        If Users_Check(10) Then
            F1.Show(Me)
        Else
            F1.ShowDialog(Me)
            F1.Dispose()
        End If
        If Is_Save(29) Then Call Flex_Ref()
    End Sub
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' Header and Footer are shared values read by Print_DataGridView, so they are set first.
        Header = "* " + TAdditional16(0) + " *"
        Footer = TQty.Text

        Call Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Limit = ""
        Call Flex_Ref()
    End Sub
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        T_NumRec = 183
        FrmFixedE.ShowDialog(Me)
        If PassGo = False Then Exit Sub
        ' The column layout may have changed, so the fields are reloaded before the refresh.
        Call Get_Fields()
        Call Flex_Ref()
    End Sub
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelE.DG = DG : ExpExcelE.ViewHide = True
        ExpExcelE.ShowDialog(Me)
    End Sub
    Private Sub JobType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles JobType.SelectedIndexChanged, PassportNo.SelectedIndexChanged, Nationality.SelectedIndexChanged
        Call Flex_Ref()
    End Sub
    Private Sub SName_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown, NameA.KeyDown, NameE.KeyDown, JobType.KeyDown, FDate.KeyDown, TDate.KeyDown, PassportNo.KeyDown, Nationality.KeyDown
        ' Enter in any search box or date picker reruns the query.
        If e.KeyCode = Keys.Enter Then Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Shared by all five buttons, so it can run more than once when the selection changes. FDate
    ''' and TDate are passed to Get_Dates_As_Name with the chosen column before the refresh.
    ''' </summary>
    Private Sub Option1_CheckedChanged(sender As Object, e As EventArgs) Handles Option1.CheckedChanged, Option2.CheckedChanged, Option3.CheckedChanged, Option4.CheckedChanged, Option5.CheckedChanged
        If Option1.Checked Then SS_Date = "JoiningDate"
        If Option2.Checked Then SS_Date = "PassportIssueDate"
        If Option3.Checked Then SS_Date = "PassportExpiryDate"
        If Option4.Checked Then SS_Date = "ResidentIssueDate"
        If Option5.Checked Then SS_Date = "ResidentExpiryDate"
        Call Get_Dates_As_Name(FDate.Value, TDate.Value, "Employee", SS_Date, " Where Mos = 1")
        Call Flex_Ref()
    End Sub
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing Enter stops the grid from moving to the next row before the editor
            ' opens.
            e.SuppressKeyPress = True
            Dim F1 As New FrmZNE60
            T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
            New_Edit(29) = P04.Enabled : Is_Save(29) = False
            If Users_Check(10) Then
                F1.Show(Me)
            Else
                F1.ShowDialog(Me)
                F1.Dispose()
            End If
            If Is_Save(29) Then Call Flex_Ref()
        End If
    End Sub
End Class
