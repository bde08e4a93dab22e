' Shows a searchable list of stock items from the Stock_A table and returns the user's choice to
' the caller through DialogResult. Flex_Ref rebuilds the whole grid from the search boxes, the
' group, the CHK column prefix in US and an optional extra filter. Write_DG redraws only the
' current row after an edit. DG_Click marks and unmarks rows in the [Select] column, and those
' marks are cleared again each time the form loads. Load sets Is_SP only after the search boxes
' are filled, so that filling them does not refresh the grid once per box.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Public Class FrmBL1

    ''' <summary>
    ''' Holds the caller's Users_Check(10) value, which is switched off while this form is open and
    ''' restored in FormClosing.
    ''' </summary>
    Dim Ek As Boolean

    ''' <summary>
    ''' Reloads the record whose [Number] is Ni into the current row, filling cells 1 to 8 in the
    ''' same order as Flex_Ref's select list (cell 0 keeps the Number). Only that row changes, so
    ''' the selection and scroll position stay where they are.
    ''' </summary>
    Private Sub Write_DG()
        On Error Resume Next

        ' DatabaseType chooses the SQL Server objects (True) or the OleDb ones; the two branches
        ' do the same work.
        If DatabaseType = True Then
            GSQLCmd.CommandText = "SELECT * FROM [Stock_A] Where [Number] = " & Ni
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()

            DG.Item(1, DG.CurrentRow.Index).Value = GDR.Item("Code")
            DG.Item(2, DG.CurrentRow.Index).Value = GDR.Item("NameA")
            DG.Item(3, DG.CurrentRow.Index).Value = GDR.Item("Group")
            DG.Item(4, DG.CurrentRow.Index).Value = GDR.Item("Quality")
            ' US is "" or "U", so this reads NumNow1 or UNumNow1, matching the column Flex_Ref
            ' showed.
            DG.Item(5, DG.CurrentRow.Index).Value = GDR.Item(US & "NumNow1")
            DG.Item(6, DG.CurrentRow.Index).Value = GDR.Item(US & "NumNow2")
            DG.Item(7, DG.CurrentRow.Index).Value = GDR.Item("NoPec")
            DG.Item(8, DG.CurrentRow.Index).Value = GDR.Item("Select")

            GDR.Close()
        Else
            AccessCmd.CommandText = "SELECT * FROM [Stock_A] Where [Number] = " & Ni
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()

            DG.Item(1, DG.CurrentRow.Index).Value = AccessDR.Item("Code")
            DG.Item(2, DG.CurrentRow.Index).Value = AccessDR.Item("NameA")
            DG.Item(3, DG.CurrentRow.Index).Value = AccessDR.Item("Group")
            DG.Item(4, DG.CurrentRow.Index).Value = AccessDR.Item("Quality")
            DG.Item(5, DG.CurrentRow.Index).Value = AccessDR.Item(US & "NumNow1")
            DG.Item(6, DG.CurrentRow.Index).Value = AccessDR.Item(US & "NumNow2")
            DG.Item(7, DG.CurrentRow.Index).Value = AccessDR.Item("NoPec")
            DG.Item(8, DG.CurrentRow.Index).Value = AccessDR.Item("Select")

            AccessDR.Close()
        End If
    End Sub

    ''' <summary>
    ''' P05 (new) depends only on Users_CheckL(13); select and edit also need at least one row, and
    ''' edit needs Users_CheckL(12) as well.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_CheckL(13)
        If DG.RowCount > 0 Then
            P03.Enabled = True
            P04.Enabled = Users_CheckL(12)
        Else
            P03.Enabled = False
            P04.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Clears the grid, queries Stock_A with LIKE filters and binds the result. Every search-box
    ''' change, CHK, F5, P06 and a save from P05 calls it.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        ' Is_SP is False while Load fills the search boxes, so those TextChanged events leave here
        ' without querying.
        If Is_SP = False Then Exit Sub

        Me.Cursor = Cursors.WaitCursor

        S1 = SSP(1)

        ' DT is a single table reused on every call, so the grid is unbound and the table emptied
        ' before it is reloaded.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()
        ' The group is matched exactly, and the clause and its parameter are added only when a
        ' group is given; the two must stay paired.
        If SGroup.Text <> "" Then
            S1 = S1 & " And [Group] = @Group"
        End If
        If DatabaseType = True Then
            ' Exp1 and Exp2 keep the column names the same whether US selects NumNow or UNumNow.
            GSQLCmd = New SqlCommand("SELECT [Number], [Code], [NameA], [Group], [Quality], " _
                                & "[" & US & "NumNow1] AS Exp1, " _
                                & "[" & US & "NumNow2] AS Exp2, [NoPec], [Select] FROM Stock_A " _
                                & "Where [Code] Like @Code " _
                                & "And ([NameA] Like @Name1 Or [NameE] Like @Name2) " _
                                & "And [Quality] Like @Quality" & S1 & TSFilter & " Order By [Code]", GSQLConnection)
            ' Each text is wrapped in % for a contains-match: SCode "12" becomes "%12%", which
            ' matches "A120". An empty box becomes "%%" and matches every value that is not null.
            GSQLCmd.Parameters.AddWithValue("@Code", "%" & SCode.Text & "%")
            GSQLCmd.Parameters.AddWithValue("@Name1", "%" & NameA.Text & "%")
            GSQLCmd.Parameters.AddWithValue("@Name2", "%" & NameA.Text & "%")
            GSQLCmd.Parameters.AddWithValue("@Quality", "%" & Quality.Text & "%")
            If SGroup.Text <> "" Then GSQLCmd.Parameters.AddWithValue("@Group", SGroup.Text)
            ' Clears Err so the message box below reports only a failure from the query or the
            ' load.
            Err.Clear()
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            If Err.Number <> 0 Then MsgBox(Err.Description)
            Me.DG.DataSource = DT
            GDR.Close()
            GSQLCmd.Parameters.Clear()

            S_Enabled()

        Else
            AccessCmd = New OleDbCommand("SELECT [Number], [Code], [NameA], [Group], [Quality], " _
                                    & "[" & US & "NumNow1] AS Exp1, " _
                                    & "[" & US & "NumNow2] AS Exp2, [NoPec], [Select] FROM Stock_A " _
                                    & "Where [Code] Like @Code " _
                                    & "And ([NameA] Like @Name1 Or [NameE] Like @Name2) " _
                                    & "And [Quality] Like @Quality" & S1 & TSFilter & " Order By [Code]", AccessConnection)
            ' OleDb binds parameters by position, not by name, so these calls must stay in the
            ' same order as the placeholders in the SQL.
            AccessCmd.Parameters.AddWithValue("@Code", "%" & SCode.Text & "%")
            AccessCmd.Parameters.AddWithValue("@Name1", "%" & NameA.Text & "%")
            AccessCmd.Parameters.AddWithValue("@Name2", "%" & NameA.Text & "%")
            AccessCmd.Parameters.AddWithValue("@Quality", "%" & Quality.Text & "%")
            If SGroup.Text <> "" Then AccessCmd.Parameters.AddWithValue("@Group", SGroup.Text)
            Err.Clear()
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            If Err.Number <> 0 Then MsgBox(Err.Description)
            Me.DG.DataSource = DT
            AccessDR.Close()
            AccessCmd.Parameters.Clear()

            S_Enabled()

        End If
        ' The column indexes follow the select list: 0 is the hidden Number, 8 is [Select].
        Me.DG.Columns(1).HeaderText = "رمز المادة"
        Me.DG.Columns(2).HeaderText = "إسم المادة"
        Me.DG.Columns(3).HeaderText = "المجموعة"
        Me.DG.Columns(4).HeaderText = "المواصفات"
        Me.DG.Columns(5).HeaderText = "الكمية المتبقية"
        Me.DG.Columns(6).HeaderText = "الكمية المتبقية"
        Me.DG.Columns(7).HeaderText = "النوع"
        Me.DG.Columns(8).HeaderText = "#"

        Me.DG.Columns(0).Visible = False
        Me.DG.Columns(1).Width = 90
        Me.DG.Columns(3).Width = 120
        Me.DG.Columns(4).Width = 150
        Me.DG.Columns(5).Width = 60
        Me.DG.Columns(6).Width = 60
        Me.DG.Columns(7).Width = 60
        Me.DG.Columns(8).Width = 20
        ' The name column fills the width left over by the fixed-width columns.
        Me.DG.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        If DG.RowCount > 0 Then
            Me.TQty.Text = "عدد المواد : " & Me.DG.Rows.Count
        Else
            Me.TQty.Text = "عدد المواد : 0"
        End If

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Sets the base and alternating row colours again on every cell format; the cell itself is
        ' not changed.
        DG.DefaultCellStyle.BackColor = System.Drawing.Color.Violet
        DG.AlternatingRowsDefaultCellStyle.BackColor = System.Drawing.Color.White
    End Sub

    ''' <summary>
    ''' Escape cancels like P01, and F5 reruns the query.
    ''' </summary>
    Private Sub FrmBL1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    Dim Ni As Integer = 0
    Dim DT As New DataTable
    Dim TSFilter As String
    Dim S1 As String

    Private Sub FrmBL1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Clears the [Select] mark in Stock_A, with no Where clause passed, so each session starts
        ' with no rows marked.
        Data_UpDate("Stock_A", "[Select] = ''", "")

        Is_SP = False

        Read_SGroup(SGroup)

        Ek = Users_Check(10)
        TSFilter = ""
        US = ""
        Users_Check(10) = False

        SCode.Text = tCode
        SGroup.Text = tGroup
        NameA.Text = tName

        ' The single refresh for load happens once the search boxes hold the tCode, tGroup and
        ' tName values.
        Is_SP = True
        Flex_Ref()
    End Sub

    Private Sub FrmBL1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Users_Check(10) = Ek
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' T_NumRec is set to 3 before the filter dialog opens. If it returns PassGo, SFilter is kept
    ''' in TSFilter and appended to every later query.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        T_NumRec = 3
        FrmFilter.ShowDialog(Me)
        If PassGo = True Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Returns Yes, which is a different result from the OK given by Enter and double-click.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        If DG.RowCount > 0 Then
            DialogResult = Windows.Forms.DialogResult.Yes
            DG.Focus()
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Opens FrmBN1 on the selected record, whose Number is passed in T_NumRec. Ni keeps that
    ''' Number so Write_DG can reload only this row after a save.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim f As New FrmBN1
        tGroup = SGroup.Text
        DG.Focus()
        New_Edit(3) = P04.Enabled
        Is_Save(3) = False
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        Ni = T_NumRec
        f.ShowDialog(Me)
        If Is_Save(3) = True Then
            Write_DG()
        End If
    End Sub

    ''' <summary>
    ''' T_NumRec = 0 opens FrmBN1 for a new record. A new row can fall anywhere in the Code order,
    ''' so the whole grid is requeried.
    ''' </summary>
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim f As New FrmBN1
        Is_Save(3) = False
        T_NumRec = 0
        tGroup = SGroup.Text
        New_Edit(3) = True
        f.ShowDialog(Me)
        If Is_Save(3) = True Then
            Flex_Ref()
        End If
    End Sub

    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Switches the quantity columns between the NumNow and UNumNow fields by setting the prefix in
    ''' US, then requeries.
    ''' </summary>
    Private Sub CHK_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHK.CheckedChanged
        If CHK.Checked = True Then
            CHK.Text = "مرحل وغير مرحل"
            US = "U"
        Else
            CHK.Text = "مرحل فقط"
            US = ""
        End If
        Flex_Ref()
    End Sub

    Private Sub SGroup_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SGroup.SelectedIndexChanged
        If Is_SP = False Then Exit Sub
        Flex_Ref()
    End Sub

    Private Sub SCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SCode.TextChanged, SGroup.TextChanged, _
                                                                NameA.TextChanged, Quality.TextChanged
        Flex_Ref()
    End Sub

    Private Sub SCode_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown, SGroup.KeyDown, _
                                                                                    NameA.KeyDown, Quality.KeyDown
        ' Enter acts as Tab, moving focus to the next search box.
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}")
    End Sub

    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Toggles the row's mark, but only for clicks on a cell, not on headers or empty space. The
    ''' last column is [Select]: "" becomes "X" and "X" becomes "". Each change is written to the
    ''' record by its Number and then shown in the grid without a requery.
    ''' </summary>
    Private Sub DG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DG.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim p As Point = DG.PointToClient(Control.MousePosition)
        If DG.HitTest(p.X, p.Y).Type <> DataGridViewHitTestType.Cell Then Exit Sub
        If DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "" Then
            Data_UpDate("Stock_A", "[Select] = 'X'", " Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value))
            DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "X"
        Else
            Data_UpDate("Stock_A", "[Select] = ''", " Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value))
            DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = ""
        End If
    End Sub

    ''' <summary>
    ''' Double-click confirms the current row with OK, the same as Enter in DG_KeyDown.
    ''' </summary>
    Private Sub DG_MouseDoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DG.MouseDoubleClick
        If DG.RowCount > 0 Then
            DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

End Class
