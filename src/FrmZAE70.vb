Imports System.Data.SqlClient

Public Class FrmZAE70
    ''' <summary>
    ''' Holds the rows that Flex_Ref loads and binds to DG; Me_FormClosing clears it when the form
    ''' closes.
    ''' </summary>
    Dim DT As DataTable = New DataTable
    ''' <summary>
    ''' While False, Flex_Ref returns at once. Me_Load keeps it False until the PassportNo list is
    ''' filled, so filling that list does not run a query.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' The five ListBoxes are used only as parallel string lists. Get_Fields fills them, and
    ''' Flex_Size_Caption reads them to size and caption the grid columns. Entry 0 in each list
    ''' matches the [UUID] column.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' Keeps a leading space so it joins straight after "SELECT". P07 sets it to empty, which lifts
    ''' the 200-row cap for every later refresh until the form is reopened.
    ''' </summary>
    Dim Limit As String = " Top 200"
    ''' <summary>
    ''' Filter text from the filter dialog, appended verbatim between the WHERE clause and Order By
    ''' in both queries.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' SWhere is rebuilt by Reading_Record on each refresh. STable is passed to Read_Records and is
    ''' used as the column list after [UUID] in the SELECT.
    ''' </summary>
    Dim SWhere As String, STable As String

    Private Sub C_Labels()
        SetDoubleBuffered(Me.DG)
        Me.Text = TAdditional17(0) + " ..."
        Me.Label1.Text = TAdditional17(1) + " : "
        Me.Label2.Text = TAdditional17(2) + " : "
        Me.Label3.Text = TAdditional17(4) + " : "
        Me.TQty.ToolTipText = TAdditional17(3)
        Me.GroupBox1.Text = " " + LCommand(24) + " "
        Me.P01.Text = LCommand(1) : Me.P01.ToolTipText = LCommand(1)
        Me.P02.Text = LCommand(11) : Me.P02.ToolTipText = LCommand(12)
        Me.P03.Text = LCommand(4) : Me.P03.ToolTipText = LCommand(4)
        Me.P04.Text = LCommand(15) : Me.P04.ToolTipText = LCommand(15)
        Me.P05.Text = LCommand(2) : Me.P05.ToolTipText = LCommand(2)
        Me.P06.Text = LCommand(16) : Me.P06.ToolTipText = LCommand(16)
        Me.P07.Text = LCommand(23) : Me.P07.ToolTipText = LCommand(23)
        Me.P08.Text = LCommand(21) : Me.P08.ToolTipText = LCommand(22)
        Me.P09.Text = LCommand(19) : Me.P09.ToolTipText = LCommand(20)
    End Sub
    ''' <summary>
    ''' Code and NameA match as substrings, and Mos must equal 2. Single quotes are doubled, so a
    ''' code of O'B gives [Code] Like '%O''B%'. PassportNo is an exact match and applies only when
    ''' it is not empty.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        S1 = " Where  [Code] Like '%" & Replace(Me.SCode.Text, "'", "''") & "%' And [NameA] Like '%" & Replace(Me.NameA.Text, "'", "''") & "%' And [Mos] = 2"
        If PassportNo.Text <> "" Then S1 &= " And [PassportNo] = '" & Replace(Me.PassportNo.Text, "'", "''") & "'"
        If Is_SP = False Then S1 &= " And [Number] = 0"
        ' When DatabaseType is not 1, the clause goes through Replace_Sql.
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub
    Private Sub Get_Fields()
        On Error Resume Next
        ' Index 0 of every list is seeded with a UUID entry of width 0 and serial "0".
        ' Read_Records then appends the entries for record type 184.
        Me.Serial_List.Items.Clear() : Me.Serial_List.Items.Add("0")
        Field_List.Items.Clear() : Width_List.Items.Clear()
        Caption1_List.Items.Clear() : Caption2_List.Items.Clear()
        Field_List.Items.Add("UUID") : Width_List.Items.Add("0")
        Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
        Read_Records(STable, Me.Serial_List, Me.Field_List, Me.Caption1_List, Me.Caption2_List, Me.Width_List, 184)
    End Sub
    Private Sub Auto_Size()
        On Error Resume Next
        ' The order matters. Read_TAdditional(17) must load TAdditional17 before C_Labels uses it,
        ' and Get_Fields must fill the column lists before the first Flex_Ref.
        Read_TAdditional(17) : C_Labels()
        Get_Fields()
        Me.Top = 20 : Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40 : Me.Height = FrmMain.Height - 40
    End Sub

    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Keeps TQty at one third of SubTotal's width whenever the form is resized.
        TQty.Width = SubTotal.Width / 3
    End Sub

    ''' <summary>
    ''' Delete, edit, print and export need at least one row. P08 is set from Users_CheckL(0) after
    ''' the branch, so the row count never decides it. Copying to the clipboard is allowed only when
    ''' printing is.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P03.Enabled = True : P04.Enabled = True
            P06.Enabled = True : P09.Enabled = True
        Else
            P03.Enabled = False : P04.Enabled = False
            P06.Enabled = False : P08.Enabled = False
            P09.Enabled = False
        End If
        P08.Enabled = Users_CheckL(0)
        If P06.Enabled = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
    ''' <summary>
    ''' Unbinds the grid before reloading so DG does not stay tied to the old source. It then
    ''' rebuilds SWhere, loads DT, saves a UUID-only copy of the query, rebinds, reapplies column
    ''' captions and widths, and updates the row count.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP = False Then Exit Sub
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Me.Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        ' With the defaults this reads "SELECT Top 200 [UUID], " followed by STable, then " FROM
        ' Employee", the WHERE clause and any filter, ordered by [Code].
        Read_To_DataTable("SELECT" & Limit & " [UUID], " & STable & " FROM Employee" & SWhere & TSFilter & " Order By [Code]", DT)
        ' GSearch(29) keeps the same selection but returns only [UUID].
        GSearch(29) = "SELECT" & Limit & " [UUID] FROM Employee" & SWhere & TSFilter & " Order By [Code]"
        If DatabaseType <> 1 Then GSearch(29) = Replace_Sql(GSearch(29))
        DG.DataSource = DT : S_Enabled()
        Flex_Size_Caption(Me.DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        ' The count is of loaded grid rows, so it is at most 200 while Limit is set.
        If DG.RowCount > 0 Then
            TQty.Text = TAdditional17(3) & " : " & DG.Rows.Count
        Else
            TQty.Text = TAdditional17(3) & " : " & "0"
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Gives the grid yellow and white alternating row backgrounds, set again on every cell format
    ''' event.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        Me.DG.DefaultCellStyle.BackColor = Color.Yellow
        Me.DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Is_SP = False : TSFilter = ""
        Auto_Size()
        Read_Text_Where(Me.PassportNo, "Employee", "PassportNo", " Where Mos = 2")
        ' If no passport values exist, Users_PartName becomes the only item.
        If PassportNo.Items.Count = 0 Then PassportNo.Items.Add(Users_PartName)
        Is_SP = True
        Flex_Ref()
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        ' T_NumRec = 184 tells the filter dialog which record type to use. PassGo reports whether
        ' the user accepted.
        T_NumRec = 184
        FrmFilterE.ShowDialog(Me)
        If PassGo = True Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        On Error Resume Next
        ' Check_Sync returning True stops the delete. T_NumRec is then reused to hold the
        ' confirmation answer.
        If Check_Sync(True) = True Then Exit Sub
        If Users_Check(1) = True Then
            ' The confirmation prompt appears only when Users_Check(1) is True. Otherwise the
            ' delete goes ahead without asking.
            T_NumRec = MsgBox(LMessage(6), vbCritical + vbYesNo, STitle)
        Else
            T_NumRec = vbYes
        End If
        If T_NumRec = vbYes Then
            Me.Cursor = Cursors.WaitCursor : Open_Net()
            ' For each selected row, column 0 is the UUID, columns 1 and 2 go to the history
            ' entry, and column 11 is checked by Check_For_PartName. A row that fails the check
            ' gets a message and stays in the grid.
            For Each row As DataGridViewRow In DG.SelectedRows
                T_UUID = DG.Item(0, row.Index).Value : Last_UUID_History = DG.Item(0, row.Index).Value
                If Check_For_PartName(DG.Item(11, row.Index).Value, True) = False Then
                    MsgBox(LMessage(229), vbExclamation, STitle)
                Else
                    History_Check(177, DG.Item(1, row.Index).Value, "", DG.Item(2, row.Index).Value)
                    DataDelete("Employee", " Where [UUID] = '" & T_UUID & "'", DG.Item(1, row.Index).Value, "", 0, False)
                    DG.Rows.RemoveAt(row.Index) : Close_History()
                    Application.DoEvents()
                End If
            Next
            Me.Cursor = Cursors.Default : S_Enabled() : Close_Net()
            ' The count is taken from the rows left in the grid, not from the database.
            If DG.RowCount > 0 Then
                TQty.Text = TAdditional17(3) & " : " & DG.Rows.Count
            Else
                TQty.Text = TAdditional17(3) & " : " & "0"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Also runs on a grid double-click. New_Edit(30) takes P04.Enabled, and Is_Save(30) is reset
    ''' so the form knows afterwards whether FrmZNE70 saved.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim FNew As FrmZNE70 = New FrmZNE70
        Me.DG.Focus() : New_Edit(30) = Me.P04.Enabled : Is_Save(30) = False
        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
        ' Users_Check(10) decides whether the editor opens modeless or modal. Only the modal form
        ' is disposed here.
        If Users_Check(10) = True Then
            FNew.Show(Me)
        Else
            FNew.ShowDialog(Me)
            FNew.Dispose()
        End If
        If Is_Save(30) = True Then Flex_Ref()
    End Sub
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next
        Dim FNew As FrmZNE70 = New FrmZNE70
        ' An empty T_UUID with New_Edit(30) set to True opens FrmZNE70 for a new record.
        Is_Save(30) = False : T_UUID = "" : New_Edit(30) = True
        If Users_Check(10) = True Then
            FNew.Show(Me)
        Else
            FNew.ShowDialog(Me)
            FNew.Dispose()
        End If
        If Is_Save(30) = True Then Flex_Ref()
    End Sub
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' Header and Footer are set before Print_DataGridView is called. The footer is the
        ' row-count text.
        Header = "* " + TAdditional17(0) + " *"
        Footer = Me.TQty.Text
        ClassPrinterE.Print_DataGridView(Me.DG)
    End Sub
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Limit = "" : Flex_Ref()
    End Sub
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        ' After the field-setup dialog for record type 184 is accepted, Get_Fields reloads the
        ' column lists before Flex_Ref queries with them.
        T_NumRec = 184 : FrmFixedE.ShowDialog(Me)
        If PassGo = True Then Get_Fields() : Flex_Ref()
    End Sub
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ' Gives the export dialog this grid, with ViewHide set to True.
        ExpExcelE.DG = DG : ExpExcelE.ViewHide = True : ExpExcelE.ShowDialog(Me)
    End Sub
    Private Sub PassportNo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles PassportNo.SelectedIndexChanged
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Enter in any search box reruns the query.
    ''' </summary>
    Private Sub SName_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown, NameA.KeyDown, PassportNo.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub

    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' SuppressKeyPress stops the grid from also moving to the next row. The rest matches
            ' P04_Click.
            e.SuppressKeyPress = True
            Dim FNew As FrmZNE70 = New FrmZNE70
            T_UUID = DG.Item(0, DG.CurrentRow.Index).Value : New_Edit(30) = Me.P04.Enabled : Is_Save(30) = False
            If Users_Check(10) = True Then
                FNew.Show(Me)
            Else
                FNew.ShowDialog(Me)
                FNew.Dispose()
            End If
            If Is_Save(30) = True Then Flex_Ref()
        End If
    End Sub

End Class
