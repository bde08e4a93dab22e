' Lists Employee rows with Mos = 2 in grid DG. The list is narrowed by code, name, passport number
' and an optional extra filter. On load the form reads its label texts and column layout and fills
' the PassportNo combo. It then sets Is_SP and calls Flex_Ref, which rebuilds the WHERE clause,
' loads DT, binds it, and updates button states and the row count. Toolbar actions delete, open
' FrmZNA70 to add or edit, print, export, drop the row limit, or change the filter or layout.
' Editing forms report a save through Is_Save(30), and a save triggers a reload.
Imports System.Windows.Forms.DataGridViewCellStyle
Imports System.Data.SqlClient
Imports System.Drawing.Printing

Public Class FrmZAA70
    Dim DT As New DataTable
    ''' <summary>
    ''' Is_SP blocks Flex_Ref until loading is done. The five ListBoxes are parallel column lists,
    ''' and index 0 of each always holds the UUID entry added by Get_Fields.
    ''' </summary>
    Dim Is_SP As Boolean = False, Width_List As New ListBox, Field_List As New ListBox, Serial_List As New ListBox, Caption1_List As New ListBox, Caption2_List As New ListBox
    ''' <summary>
    ''' Inserted straight after SELECT. Once P07 clears it, every later refresh of this form returns
    ''' all rows.
    ''' </summary>
    Dim Limit As String = " Top 200"
    ''' <summary>
    ''' Appended after SWhere. It is empty at load and replaced by SFilter when the filter dialog
    ''' returns PassGo.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' Reading_Record rebuilds SWhere on each refresh. STable is spliced into the SELECT column
    ''' list after [UUID].
    ''' </summary>
    Dim SWhere, STable As String
    ''' <summary>
    ''' Texts come from TAdditional17 and LCommand, so Read_TAdditional(17) must run first, as
    ''' Auto_Size does.
    ''' </summary>
    Sub C_Labels()

        Call SetDoubleBuffered(DG)
        Me.Text = TAdditional17(0) & " ..."
        Label1.Text = TAdditional17(1) & " : "
        Label2.Text = TAdditional17(2) & " : "
        Label3.Text = TAdditional17(4) & " : "
        TQty.ToolTipText = TAdditional17(3)

        GroupBox1.Text = " " & LCommand(24) & " "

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
    ''' Writes the WHERE clause into S1 by reference. Doubling single quotes keeps input inside the
    ''' literal: a code of O'B becomes Like '%O''B%'. An empty box gives Like '%%'.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next

        S1 = " Where  [Code] Like '%" & Replace(SCode.Text, "'", "''") & "%' And [NameA] Like '%" & Replace(NameA.Text, "'", "''") & "%' And [Mos] = 2"


        ' Passport is an exact match and is added only when text is present.
        If PassportNo.Text <> "" Then S1 = S1 & " And [PassportNo] = '" & Replace(PassportNo.Text, "'", "''") & "'"

        If Is_SP = False Then S1 = S1 & " And [Number] = 0"

        ' Statements for database types other than 1 go through Replace_Sql.
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)

    End Sub
    ''' <summary>
    ''' Resets all five lists and seeds the UUID column with serial "0" and width 0. Read_Records
    ''' then appends the configured columns for record set 84.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next

        Serial_List.Items.Clear() : Serial_List.Items.Add("0")
        Field_List.Items.Clear() : Width_List.Items.Clear()
        Caption1_List.Items.Clear() : Caption2_List.Items.Clear()
        Field_List.Items.Add("UUID") : Width_List.Items.Add("0")
        Caption1_List.Items.Add("") : Caption2_List.Items.Add("")


        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 84)

    End Sub
    ''' <summary>
    ''' Label text must be read before C_Labels, and the column lists must be filled before the
    ''' first Flex_Ref.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next

        Call Read_TAdditional(17)
        Call C_Labels()
        Call Get_Fields()

        Me.Top = 20 : Me.Left = 20
        ' Keeps the form 20 pixels inside the main window on each side.
        Me.Width = FrmMain.ToolStrip1.Width - 40 : Me.Height = FrmMain.Height - 40

    End Sub
    Private Sub Me_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        TQty.Width = SubTotal.Width / 3
    End Sub
    Private Sub S_Enabled()
        On Error Resume Next

        ' Delete, edit, print and export need rows.
        If DG.RowCount > 0 Then
            P03.Enabled = True : P04.Enabled = True : P06.Enabled = True
            P09.Enabled = True
        Else
            P03.Enabled = False : P04.Enabled = False : P06.Enabled = False
            P08.Enabled = False : P09.Enabled = False
        End If

        ' P08 ends up depending only on Users_CheckL(0), whatever the row count.
        P08.Enabled = Users_CheckL(0)

        ' Copying to the clipboard is allowed exactly when printing is.
        If P06.Enabled = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If

    End Sub
    Private Sub Flex_Ref()
        On Error Resume Next
        ' Calls made during load, before Is_SP is set, do nothing.
        If Is_SP = False Then Exit Sub

        ' The grid is unbound before DT is refilled.
        DG.DataBindings.Clear() : DG.DataMember = "" : DG.ClearSelection() : DG.DataSource = Nothing
        Me.Cursor = Cursors.WaitCursor

        Call Reading_Record(SWhere)

        ' With defaults this runs SELECT Top 200 [UUID], <STable> FROM Employee Where ... Order By
        ' [Code].
        Call Read_To_DataTable("SELECT" & Limit & " [UUID], " & STable & " FROM Employee" & SWhere & TSFilter & " Order By [Code]", DT)
        ' Stores the same filter as a UUID-only query in GSearch(29), converted for the database
        ' type like SWhere.
        GSearch(29) = "SELECT" & Limit & " [UUID] FROM Employee" & SWhere & TSFilter & " Order By [Code]"
        If DatabaseType <> 1 Then GSearch(29) = Replace_Sql(GSearch(29))
        DG.DataSource = DT

        Call S_Enabled()
        Call Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        ' Shows "<caption> : n" with the grid's current row count.
        If DG.RowCount > 0 Then TQty.Text = TAdditional17(3) & " : " & DG.Rows.Count Else TQty.Text = TAdditional17(3) & " : 0"

        Me.Cursor = Cursors.Default

    End Sub
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        Me.DG.DefaultCellStyle.BackColor = Color.Yellow
        Me.DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Is_SP stays False while the PassportNo combo is filled, so its SelectedIndexChanged does not
    ''' query early.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Is_SP = False : TSFilter = ""
        Call Auto_Size()

        Call Read_Text_Where(Me.PassportNo, "Employee", "PassportNo", " Where Mos = 2")
        ' If no passport numbers exist, Users_PartName is offered as the only choice.
        If PassportNo.Items.Count = 0 Then PassportNo.Items.Add(Users_PartName)

        Is_SP = True
        Call Flex_Ref()

    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Sets T_NumRec to the same 84 used by Read_Records before opening the filter dialog.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        T_NumRec = 84
        FrmFilterA.ShowDialog(Me)
        If PassGo = True Then
            TSFilter = SFilter
            Call Flex_Ref()
        End If
    End Sub
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        On Error Resume Next
        ' A True result from Check_Sync aborts the delete.
        If Check_Sync(True) = True Then Exit Sub

        ' Only users with Users_Check(1) are asked to confirm. Others are treated as having
        ' answered Yes, which is 6.
        If Users_Check(1) = True Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.YesNo + MsgBoxStyle.Critical, STitle)
        Else
            T_NumRec = 6
        End If

        If T_NumRec = 6 Then
            Me.Cursor = Cursors.WaitCursor
            Call Open_Net()
            ' Each selected row is handled on its own. A row whose column 11 fails
            ' Check_For_PartName is skipped with a message.
            For Each Row As DataGridViewRow In DG.SelectedRows
                T_UUID = DG.Item(0, Row.Index).Value : Last_UUID_History = DG.Item(0, Row.Index).Value
                If Check_For_PartName(DG.Item(11, Row.Index).Value, True) = False Then
                    MsgBox(LMessage(229), MsgBoxStyle.Exclamation, STitle)
                    Continue For
                End If
                Call History_Check(177, DG.Item(1, Row.Index).Value, "", DG.Item(2, Row.Index).Value)
                Call DataDelete("Employee", " Where [UUID] = '" & T_UUID & "'", DG.Item(1, Row.Index).Value, "", 0, False)
                ' The row is removed from the grid directly instead of reloading, so the limit and
                ' filter stay as they were.
                DG.Rows.RemoveAt(Row.Index)
                Call Close_History() : Application.DoEvents()
            Next Row
            Me.Cursor = Cursors.Default

            Call S_Enabled()

            ' Pairs with Open_Net above.
            Call Close_Net()
            If DG.RowCount > 0 Then TQty.Text = TAdditional17(3) & " : " & DG.Rows.Count Else TQty.Text = TAdditional17(3) & " : 0"

        End If
    End Sub
    ''' <summary>
    ''' Also handles double-click. New_Edit(30) follows P04.Enabled, and T_UUID passes the current
    ''' row's key to FrmZNA70.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim Frm As New FrmZNA70

        DG.Focus()

        New_Edit(30) = P04.Enabled
        Is_Save(30) = False : T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
        If Users_Check(10) = True Then
            ' On this modeless path the method continues at once, so the Is_Save check below runs
            ' before the user can save.
            Frm.Show(Me)
        Else
            Frm.ShowDialog(Me)
            Frm.Dispose()
        End If
        If Is_Save(30) = True Then Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' An empty T_UUID with New_Edit(30) = True opens FrmZNA70 for a new record.
    ''' </summary>
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim Frm As New FrmZNA70
        Is_Save(30) = False : T_UUID = ""

        New_Edit(30) = True
        If Users_Check(10) = True Then
            Frm.Show(Me)
        Else
            Frm.ShowDialog(Me)
            Frm.Dispose()
        End If
        If Is_Save(30) = True Then Call Flex_Ref()
    End Sub
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        ' Header and Footer are shared values read by the print routine, so they must be set
        ' first.
        Header = "* " & TAdditional17(0) & " *" : Footer = TQty.Text

        Call ClassPrinterA.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click

        Limit = "" : Call Flex_Ref()
    End Sub
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        ' If the layout dialog returns PassGo, the column lists are rebuilt before the reload.
        T_NumRec = 84 : FrmFixedA.ShowDialog(Me)
        If PassGo = True Then
            Call Get_Fields()
            Call Flex_Ref()
        End If
    End Sub
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ' Hands the live grid to the export dialog.
        ExpExcelA.DG = Me.DG : ExpExcelA.ViewHide = True : ExpExcelA.ShowDialog(Me)
    End Sub
    Private Sub PassportNo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PassportNo.SelectedIndexChanged
        Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Pressing Enter in any search box runs the query.
    ''' </summary>
    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown, NameA.KeyDown, PassportNo.KeyDown

        If e.KeyCode = Keys.Return Then Call Flex_Ref()

    End Sub
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next

        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key stops the grid's own Enter handling, which would move to the
            ' next row. Otherwise the code matches P04.
            e.SuppressKeyPress = True
            Dim Frm As New FrmZNA70
            T_UUID = DG.Item(0, DG.CurrentRow.Index).Value

            New_Edit(30) = P04.Enabled
            Is_Save(30) = False
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
                Frm.Dispose()
            End If
            If Is_Save(30) = True Then Call Flex_Ref()

        End If
    End Sub
End Class
