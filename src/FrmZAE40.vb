' Lists records of the Phones table in the grid DG, filtered by six search boxes, and offers
' commands to delete, add, edit, print, export, filter and set up columns. Me_Load calls Auto_Size
' to load captions and column lists, then calls Flex_Ref. Flex_Ref builds the query from
' Reading_Record's WHERE text plus any saved filter and binds the result. Is_SP gates Flex_Ref, so
' nothing is queried until setup is done. Editing goes to FrmZNE40 through the shared T_UUID,
' New_Edit(22) and Is_Save(22), and a saved edit leads to a fresh Flex_Ref.
Imports ACCOUNT.ClassPrinterE
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports Microsoft
Imports MySql.Data.MySqlClient
Imports Microsoft.VisualBasic.FileIO

Public Class FrmZAE40
    ''' <summary>
    ''' DT receives every query result and is the grid's data source. It is cleared when the form
    ''' closes.
    ''' </summary>
    Private DT As New DataTable
    ''' <summary>
    ''' While this is False, Flex_Ref and Job selection changes do nothing. Me_Load sets it True
    ''' once setup is finished.
    ''' </summary>
    Private Is_SP As Boolean = False
    ''' <summary>
    ''' These off-screen ListBoxes serve as parallel column descriptions, with one entry per grid
    ''' column. Entry 0 of each belongs to the hidden UUID column.
    ''' </summary>
    Private Width_List As New ListBox
    Private Field_List As New ListBox
    Private Serial_List As New ListBox
    Private Caption1_List As New ListBox
    Private Caption2_List As New ListBox
    ''' <summary>
    ''' Caps each query at 200 rows until P07 empties it for the rest of the form's life.
    ''' </summary>
    Private Limit As String = " Top 200"
    ''' <summary>
    ''' Holds the extra condition text from FrmFilterE. It is appended straight after the WHERE
    ''' clause and reset to empty in Auto_Size.
    ''' </summary>
    Private TSFilter As String
    '---
    Private SWhere As String
    ''' <summary>
    ''' Spliced into the select list right after [UUID], so it must hold column text by the time
    ''' Flex_Ref runs. Get_Fields passes it to Read_Records.
    ''' </summary>
    Private STable As String
    '---
    Private Sub C_Labels()
        ' All texts come from the TAdditional15 and LCommand arrays, so Read_TAdditional(15) must
        ' run first, as Auto_Size does.
        SetDoubleBuffered(DG)
        Me.Text = TAdditional15(0) + " ..."
        Label1.Text = TAdditional15(1) + " : "
        Label2.Text = TAdditional15(2) + " : "
        Label3.Text = TAdditional15(3) + " : "
        Label4.Text = TAdditional15(4) + " : "
        Label5.Text = TAdditional15(5) + " : "
        Label6.Text = TAdditional15(6) + " : "

        TQty.ToolTipText = TAdditional15(7)

        GroupBox1.Text = " " + LCommand(24) + " "

        P01.Text = LCommand(1)
        P01.ToolTipText = LCommand(1)
        ' P02, P08 and P09 take their tooltip from the entry after their caption. The other
        ' buttons reuse the caption.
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
        'P08
        P08.Text = LCommand(21)
        P08.ToolTipText = LCommand(22)

        'P09
        P09.Text = LCommand(19)
        P09.ToolTipText = LCommand(20)

    End Sub
    ''' <summary>
    ''' Single quotes are doubled, so O'Neil becomes '%O''Neil%'. FirstName, LastName and Phone3
    ''' match anywhere, while Phone1, Job and Mark match from the start. An empty box yields '%%' or
    ''' '%', which matches any non-null value.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        S1 = " Where [FirstName] Like '%" + FirstName.Text.Replace("'", "''") + "%' And [LastName] Like '%" + LastName.Text.Replace("'", "''") + "%' And [Phone1] Like '" + Phone1.Text.Replace("'", "''") + "%' And [Phone3] Like '%" + Phone3.Text.Replace("'", "''") + "%' And [Job] Like '" + Job.Text.Replace("'", "''") + "%' And [Mark] Like '" + Mark.Text.Replace("'", "''") + "%'"
        If Is_SP = False Then S1 += " And [Number] = 0"
        ' For any DatabaseType other than 1 the clause goes through Replace_Sql. Flex_Ref relies
        ' on this because it sends its full SELECT unconverted.
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub
    ''' <summary>
    ''' Resets the column lists to one UUID entry with width 0 and empty captions, matching the
    ''' [UUID] column that Flex_Ref always selects first. Read_Records then adds the rest for record
    ''' set 182.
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

        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 182)
    End Sub
    Private Sub Auto_Size()
        On Error Resume Next
        ' The captions must be read before C_Labels uses them, and the fields before the first
        ' Flex_Ref.
        Read_TAdditional(15)

        C_Labels()
        Get_Fields()

        Me.Top = 20
        Me.Left = 20
        ' Keeps the form 20 pixels inside the main window on each side, hence the 40 subtracted
        ' from width and height.
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40

        TSFilter = ""
    End Sub
    Private Sub Me_SizeChanged(sender As Object, e As System.EventArgs) Handles Me.SizeChanged
        ' The count label takes a third of the SubTotal width.
        TQty.Width = (SubTotal.Width / 3)
    End Sub
    ''' <summary>
    ''' Delete, edit, print and export are usable only when there are rows. P08 follows
    ''' Users_CheckL(0) regardless, which overrides the False set in the empty branch.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P03.Enabled = True
            P04.Enabled = True
            P06.Enabled = True
            P09.Enabled = True
        Else
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
        End If

        P08.Enabled = Users_CheckL(0)

        ' Copying to the clipboard with headers is allowed exactly when printing is.
        If P06.Enabled = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
    Private Sub Flex_Ref()
        ' With On Error Resume Next a failing step is skipped, so the cursor is still reset at the
        ' end.
        On Error Resume Next
        If Is_SP = False Then Exit Sub
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing

        Me.Cursor = Cursors.WaitCursor

        Reading_Record(SWhere)

        ' With nothing typed and no filter this sends SELECT Top 200 [UUID], followed by the
        ' STable columns, FROM Phones, then the Like '%%' conditions, ordered by first and last
        ' name.
        Read_To_DataTable("SELECT" + Limit + " [UUID], " + STable + " FROM Phones" + SWhere + TSFilter + " Order By [FirstName], [LastName]", DT)

        ' Keeps a UUID-only copy of the same query in GSearch(27), converted for the database
        ' type.
        GSearch(27) = "SELECT" + Limit + " [UUID] FROM Phones" + SWhere + TSFilter + " Order By [FirstName], [LastName]"
        If DatabaseType <> 1 Then GSearch(27) = Replace_Sql(GSearch(27))

        DG.DataSource = DT
        S_Enabled()

        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)

        If DG.RowCount > 0 Then
            TQty.Text = TAdditional15(7) + " : " + CStr(DG.Rows.Count)
        Else
            TQty.Text = TAdditional15(7) + " : 0"
        End If

        Me.Cursor = Cursors.Default

    End Sub
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Yellow
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub Me_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    Private Sub Me_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Is_SP = False

        Auto_Size()

        Is_SP = True

        Flex_Ref()
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles MyBase.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(sender As System.Object, e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    Private Sub P02_Click(sender As System.Object, e As System.EventArgs) Handles P02.Click
        ' 182 tells the filter form which record set is meant. PassGo reports acceptance and
        ' SFilter carries the condition.
        T_NumRec = 182
        FrmFilterE.ShowDialog(Me)

        If PassGo = True Then
            TSFilter = SFilter
            Flex_Ref()
        End If

    End Sub
    Private Sub P03_Click(sender As System.Object, e As System.EventArgs) Handles P03.Click
        On Error Resume Next
        ' A True result from Check_Sync(True) aborts the delete.
        If Check_Sync(True) = True Then Exit Sub

        ' Only users for whom Users_Check(1) is True are asked; 6 is MsgBox's Yes result. Everyone
        ' else proceeds as if they answered Yes.
        If Users_Check(1) = True Then
            T_NumRec = MsgBox(LMessage(6), CType(MsgBoxStyle.YesNo + MsgBoxStyle.Critical, MsgBoxStyle), STitle)
        Else
            T_NumRec = 6
        End If

        If T_NumRec = 6 Then
            Me.Cursor = Cursors.WaitCursor

            Open_Net()

            ' Each selected row is logged by History_Check using columns 1 and 2, deleted from
            ' Phones by its column 0 UUID, and removed from the grid. There is no requery, so the
            ' count below comes from the remaining rows.
            For Each R1 As DataGridViewRow In DG.SelectedRows

                History_Check(171, DG(1, R1.Index).Value, DG(2, R1.Index).Value, "")

                T_UUID = DG(0, R1.Index).Value
                Last_UUID_History = DG(0, R1.Index).Value
                DataDelete("Phones", " Where [UUID] = '" + T_UUID + "'", DG(1, R1.Index).Value, DG(2, R1.Index).Value, 0, False)

                DG.Rows.RemoveAt(R1.Index)

                Close_History()

                ' Lets the form repaint while many rows are deleted.
                Application.DoEvents()
            Next

            Me.Cursor = Cursors.Default

            S_Enabled()

            Close_Net()

            If DG.RowCount > 0 Then
                TQty.Text = TAdditional15(7) + " : " + CStr(DG.Rows.Count)
            Else
                TQty.Text = TAdditional15(7) + " : 0"
            End If

        End If
    End Sub
    ''' <summary>
    ''' Serves both the button and a double-click. The edit form may change data only when P04 is
    ''' enabled.
    ''' </summary>
    Private Sub P04_Click(sender As System.Object, e As System.EventArgs) Handles DG.MouseDoubleClick, P04.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub

        Dim NF As New FrmZNE40
        DG.Focus()

        New_Edit(22) = P04.Enabled
        Is_Save(22) = False

        T_UUID = DG(0, DG.CurrentRow.Index).Value

        ' Show returns at once, so the Is_Save(22) test below reads the flag before the user has
        ' worked in the modeless form.
        If Users_Check(10) = True Then
            NF.Show(Me)
        Else
            NF.ShowDialog(Me)
            NF.Dispose()
        End If


        If Is_Save(22) = True Then Flex_Ref()
    End Sub
    Private Sub P05_Click(sender As System.Object, e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim NF As New FrmZNE40

        Is_Save(22) = False

        ' An empty T_UUID with New_Edit(22) True opens FrmZNE40 on a new record.
        T_UUID = ""
        New_Edit(22) = True

        If Users_Check(10) = True Then
            NF.Show(Me)
        Else
            NF.ShowDialog(Me)
            NF.Dispose()
        End If

        If Is_Save(22) = True Then Flex_Ref()
    End Sub
    Private Sub P06_Click(sender As System.Object, e As System.EventArgs) Handles P06.Click
        ' Header and Footer are shared values picked up by Print_DataGridView.
        Header = "* " + TAdditional15(0) + " *"
        Footer = TQty.Text
        Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(sender As System.Object, e As System.EventArgs) Handles P07.Click
        Limit = ""
        Flex_Ref()
    End Sub
    Private Sub P08_Click(sender As System.Object, e As System.EventArgs) Handles P08.Click
        T_NumRec = 182
        FrmFixedE.ShowDialog(Me)

        If PassGo = True Then
            ' The column set may have changed, so the lists are rebuilt before the requery.
            Get_Fields()
            Flex_Ref()
        End If
    End Sub
    Private Sub P09_Click(sender As System.Object, e As System.EventArgs) Handles P09.Click
        ExpExcelE.DG = DG
        ExpExcelE.ViewHide = True
        ExpExcelE.ShowDialog(Me)
    End Sub
    Private Sub Job_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles Job.SelectedIndexChanged
        ' A Job choice refreshes at once, while the text boxes refresh on Enter.
        If Is_SP = True Then Flex_Ref()
    End Sub
    Private Sub FirstName_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Job.KeyDown, Mark.KeyDown, LastName.KeyDown, FirstName.KeyDown, Phone3.KeyDown, Phone1.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub
    Private Sub DG_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Stops Enter from moving to the next row, so the current row is the one opened. The
            ' rest mirrors P04_Click.
            e.SuppressKeyPress = True

            Dim NF As New FrmZNE40

            T_UUID = DG(0, DG.CurrentRow.Index).Value
            New_Edit(22) = P04.Enabled
            Is_Save(22) = False

            If Users_Check(10) = True Then
                NF.Show(Me)
            Else
                NF.ShowDialog(Me)
                NF.Dispose()
            End If

            If Is_Save(22) = True Then Flex_Ref()

        End If
    End Sub
End Class
