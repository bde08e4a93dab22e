Public Class FrmZAA40
    Dim DT As New DataTable
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Five ListBoxes serve as parallel lists of column settings whose entry index matches the grid
    ''' column index. Limit caps every query at 200 rows until P07 clears it.
    ''' </summary>
    Dim Width_List As New ListBox, Field_List As New ListBox, Serial_List As New ListBox, Caption1_List As New ListBox, Caption2_List As New ListBox, Limit As String = " Top 200"
    ''' <summary>
    ''' TSFilter holds the extra condition from the filter dialog, SWhere the search clause built by
    ''' Reading_Record, and STable the column list placed after [UUID] in the select.
    ''' </summary>
    Dim TSFilter As String, SWhere As String, STable As String
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Text = TAdditional15(0) + " ..."
        Label1.Text = TAdditional15(1) + " : "
        Label2.Text = TAdditional15(2) + " : "
        Label3.Text = TAdditional15(3) + " : "
        Label4.Text = TAdditional15(4) + " : "
        Label5.Text = TAdditional15(5) + " : "
        Label6.Text = TAdditional15(6) + " : "
        TQty.ToolTipText = TAdditional15(7)
        '********************************
        GroupBox1.Text = " " + LCommand(24) + " "
        ' Some buttons take their tooltip from a different LCommand entry than their caption, such
        ' as P02, P08 and P09.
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
    '***************************************************************************
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        ' Every quote is doubled so the typed text stays inside its SQL literal, so O'Ne becomes
        ' O''Ne. Phone1, Job and Mark match as prefixes, while the other fields match anywhere. An
        ' empty box gives '%%' or '%', which matches any non-null value.
        S1 = " Where [FirstName] Like '%" + Replace(FirstName.Text, "'", "''") + "%' And [LastName] Like '%" + Replace(LastName.Text, "'", "''") _
            + "%' And [Phone1] Like '" + Replace(Phone1.Text, "'", "''") + "%' And [Phone3] Like '%" + Replace(Phone3.Text, "'", "''") + "%' And [Job] Like '" + Replace(Job.Text, "'", "''") _
            + "%' And [Mark] Like '" + Replace(Mark.Text, "'", "''") + "%'"
        If Is_SP = False Then
            S1 = S1 + " And [Number] = 0" '=================================== هذا السطر يخص الجداول التي تحتاج الى ترقيم استمراري
        End If
        ' For any database type other than 1, the clause is passed through Replace_Sql before it
        ' is used.
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub
    '*****************************************************************
    Private Sub Get_Fields()
        On Error Resume Next
        Serial_List.Items.Clear() : Serial_List.Items.Add("0")
        Field_List.Items.Clear() : Width_List.Items.Clear() : Caption1_List.Items.Clear() : Caption2_List.Items.Clear()
        Field_List.Items.Add("UUID") : Width_List.Items.Add("0") : Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 82)
    End Sub
    '********************************************************
    Private Sub Auto_Size()
        On Error Resume Next
        ' Labels and captions are read before Get_Fields, and the form is sized to fit inside
        ' FrmMain with a 20-pixel margin.
        Read_TAdditional(15) : C_Labels() : Get_Fields()
        Top = 20 : Left = 20 : Width = FrmMain.ToolStrip1.Width - 40 : Height = FrmMain.Height - 40
        TSFilter = ""
    End Sub
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        TQty.Width = SubTotal.Width / 3
    End Sub
    '*********************************************************
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P03.Enabled = True : P04.Enabled = True : P06.Enabled = True : P09.Enabled = True
        Else
            P03.Enabled = False : P04.Enabled = False : P06.Enabled = False : P08.Enabled = False : P09.Enabled = False
        End If
        P08.Enabled = Users_CheckL(0)
        ' Copying to the clipboard is allowed only when printing is, so both follow the row count.
        If P06.Enabled Then DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText Else DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
    End Sub
    '*******************************************************************
    Private Sub Flex_Ref()
        On Error Resume Next
        ' While Is_SP is False (during Me_Load), any event that calls here does nothing.
        If Is_SP = False Then Exit Sub
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Cursor = Cursors.WaitCursor
        Reading_Record(SWhere) '=========================================== قراءة تعليمة البحث الاساسية
        Read_To_DataTable("SELECT" + Limit + " [UUID], " + STable + " FROM Phones" _
                          + SWhere + TSFilter + " Order By [FirstName], [LastName]", DT) '=========== قراءة السجلات في الداتاتيبل
        ' GSearch(27) stores the same search with only [UUID] selected. SWhere was already
        ' converted inside Reading_Record, and here the whole statement is converted again for
        ' database types other than 1.
        GSearch(27) = "SELECT" + Limit + " [UUID] FROM Phones" + SWhere + TSFilter + " Order By [FirstName], [LastName]"
        If DatabaseType <> 1 Then GSearch(27) = Replace_Sql(GSearch(27))
        DG.DataSource = DT
        S_Enabled() : Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        If DG.RowCount > 0 Then
            TQty.Text = TAdditional15(7) + " : " + CStr(DG.Rows.Count)
        Else
            TQty.Text = TAdditional15(7) + " : 0"
        End If
        Cursor = Cursors.Default
    End Sub
    '************************************************************
    Private Sub DG_CellFormatting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Yellow : DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Auto_Size runs with Is_SP False, so controls it fills, such as Job, cannot start a query
        ' early. Exactly one refresh follows once setup is done.
        Is_SP = False : Auto_Size() : Is_SP = True : Flex_Ref()
    End Sub
    '****************************************************
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        DT.Clear()
    End Sub
    '******************************************************
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Close()
    End Sub
    '*****************************************************
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        ' On this dialog, T_NumRec 82 and a True PassGo mean the filter was accepted. SFilter is
        ' then appended right after SWhere in every later query.
        T_NumRec = 82 : FrmFilterA.ShowDialog(Me)
        If PassGo = True Then
            TSFilter = SFilter : Flex_Ref()
        End If
    End Sub
    '*******************************************************
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        On Error Resume Next
        ' If Check_Sync(True) returns True, the delete is abandoned before anything is asked.
        If Check_Sync(True) = True Then Exit Sub
        If Users_Check(1) = True Then
            ' T_NumRec is reused to hold the answer. 6 is the Yes result, and users without the
            ' Users_Check(1) prompt go ahead as if they had answered Yes.
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.YesNo + MsgBoxStyle.Critical, STitle)
        Else
            T_NumRec = 6
        End If
        If T_NumRec = 6 Then
            Cursor = Cursors.WaitCursor : Open_Net()
            Dim objCell As DataGridViewRow
            ' One connection, opened before the loop and closed after it, serves every selected
            ' row. Each row gets a history entry from columns 1 and 2, then a delete by its quoted
            ' UUID, then removal from the grid.
            For Each objCell In DG.SelectedRows
                History_Check(171, DG(1, objCell.Index).Value, DG(2, objCell.Index).Value, "")
                T_UUID = DG(0, objCell.Index).Value : Last_UUID_History = DG(0, objCell.Index).Value
                DataDelete("Phones", " Where [UUID] = '" + Replace(T_UUID, "'", "''") + "'", DG(1, objCell.Index).Value, DG(2, objCell.Index).Value, 0, False)
                ' DoEvents keeps the form repainting during long multi-row deletes.
                DG.Rows.RemoveAt(objCell.Index) : Close_History() : Application.DoEvents()
            Next
            Cursor = Cursors.Default : S_Enabled() : Close_Net()
            ' The count is taken from the rows left in the grid, without querying again.
            If DG.RowCount > 0 Then
                TQty.Text = TAdditional15(7) + " : " + CStr(DG.Rows.Count)
            Else
                TQty.Text = TAdditional15(7) + " : 0"
            End If
        End If
    End Sub
    '******************************************************
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        ' Is_Save(22) is reset so only a save made in FrmZNA40 triggers a refresh. New_Edit(22)
        ' follows P04.Enabled, which is True only when rows exist.
        Dim F_Shoo As New FrmZNA40 : DG.Focus() : New_Edit(22) = P04.Enabled : Is_Save(22) = False
        ' The chosen record reaches the edit form through the shared T_UUID, taken from hidden
        ' column 0.
        T_UUID = DG(0, DG.CurrentRow.Index).Value
        ' Users_Check(10) picks a modeless or a modal window. Only the modal one is disposed here,
        ' and in the modeless case Is_Save(22) is read as soon as Show returns.
        If Users_Check(10) = True Then F_Shoo.Show(Me) Else F_Shoo.ShowDialog(Me) : F_Shoo.Dispose()
        If Is_Save(22) = True Then Flex_Ref()
    End Sub
    '*********************************************
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next
        Dim F_Shoo As New FrmZNA40
        ' An empty T_UUID with New_Edit(22) True opens the same edit form for a new record.
        Is_Save(22) = False : T_UUID = "" : New_Edit(22) = True
        If Users_Check(10) = True Then F_Shoo.Show(Me) Else F_Shoo.ShowDialog(Me) : F_Shoo.Dispose()
        If Is_Save(22) = True Then Flex_Ref()
    End Sub
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' Header and Footer must be set before Print_DataGridView, so the printout carries the
        ' title and the current count.
        Header = "* " + TAdditional15(0) + " *" : Footer = TQty.Text : ClassPrinterA.Print_DataGridView(DG)
    End Sub
    '***********************************************************
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        ' Clearing Limit lasts for the life of this form, so every later refresh returns all
        ' matching rows.
        Limit = "" : Flex_Ref()
    End Sub
    '****************************************************
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        T_NumRec = 82 : FrmFixedA.ShowDialog(Me)
        If PassGo = True Then
            ' The column settings are reloaded before refreshing, so the grid's captions and
            ' widths match the saved field setup.
            Get_Fields() : Flex_Ref()
        End If
    End Sub
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelA.DG = DG : ExpExcelA.ViewHide = True : ExpExcelA.ShowDialog(Me)
    End Sub
    Private Sub Job_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Job.SelectedIndexChanged
        If Is_SP = True Then Flex_Ref()
    End Sub
    '*************************************************
    Private Sub FirstName_KeyDown(sender As Object, e As KeyEventArgs) Handles FirstName.KeyDown, LastName.KeyDown, Phone1.KeyDown, Phone3.KeyDown, Mark.KeyDown, Job.KeyDown
        ' Pressing Enter in any search box runs the search.
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub
    '************************************************************
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key keeps the grid from moving down a row, so the record read below
            ' is the one the user pressed Enter on.
            e.SuppressKeyPress = True
            Dim F_Shoo As New FrmZNA40
            T_UUID = DG(0, DG.CurrentRow.Index).Value : New_Edit(22) = P04.Enabled : Is_Save(22) = False
            If Users_Check(10) = True Then F_Shoo.Show(Me) Else F_Shoo.ShowDialog(Me) : F_Shoo.Dispose()
            If Is_Save(22) = True Then Flex_Ref()
        End If
    End Sub
End Class
