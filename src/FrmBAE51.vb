' Browses stock rows from StockAB in the grid DG, filtered by code, name, quality, group, check
' boxes and an optional saved filter, and totals the SolRet column under the grid. Me_Load clears
' every SSelect mark in Stock_A and builds texts and the column layout while Is_SP is False, then
' sets Is_SP True and calls Flex_Ref. Flex_Ref rebuilds the WHERE clause through Reading_Record,
' reloads DT, stores a UUID-only copy of the query in GSearch(4) and refreshes button states and
' totals. Buttons pass values to other forms through shared variables set just before each form is
' shown, and re-query when those forms report success.
Option Strict Off
Option Explicit On
Imports System.Data.OleDb
Public Class FrmBAE51
    Dim DS As New DataSet
    Dim DT As New DataTable

    ''' <summary>
    ''' While False, Flex_Ref returns at once; Me_Load keeps it False while SGroup is filled so its
    ''' change event does not query early.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' The five lists run in parallel: entry i of each describes grid column i, and entry 0 is
    ''' always the hidden UUID column.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' SWhere holds the last clause built by Reading_Record and is reused by the totals query and
    ''' P12; TSFilter is appended after it unchanged; STable is spliced in as the column list after
    ''' [UUID].
    ''' </summary>
    Dim TSFilter, SWhere, STable As String

    ''' <summary>
    ''' Reads its captions from TWarehouses01 and LCommand, so Auto_Size loads the warehouse texts
    ''' before calling it.
    ''' </summary>
    Private Sub C_Labels()
        Module08.SetDoubleBuffered(DG)
        Text = TWarehouses01(113) + " ..."

        Label4.Text = TWarehouses01(7) + " : "
        Label5.Text = TWarehouses01(8) + " : "
        Label2.Text = TWarehouses01(11) + " : "
        Label3.Text = TWarehouses01(10) + " : "

        Check4.Text = TWarehouses01(100)
        Check3.Text = TWarehouses01(101)
        Check1.Text = TWarehouses01(102)
        Check5.Text = TWarehouses01(111)
        Check2.Text = TWarehouses01(112)

        TQty.ToolTipText = TWarehouses01(106)
        SolRet.ToolTipText = TWarehouses01(110)

        GroupBox1.Text = " " + LCommand(24) + " "

        P01.Text = LCommand(1)
        P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11)
        P02.ToolTipText = LCommand(12)
        P04.Text = LCommand(15)
        P04.ToolTipText = LCommand(15)
        P06.Text = LCommand(16)
        P06.ToolTipText = LCommand(16)
        P07.Text = LCommand(23)
        P07.ToolTipText = LCommand(23)
        P08.Text = LCommand(21)
        P08.ToolTipText = LCommand(22)
        P09.Text = LCommand(19)
        P09.ToolTipText = LCommand(20)
        P11.Text = LCommand(13)
        P11.ToolTipText = LCommand(42)
        P12.Text = LCommand(17)
        P12.ToolTipText = LCommand(18)
    End Sub

    ''' <summary>
    ''' Builds the WHERE clause into S1. Each typed value has its single quotes doubled, so SCode
    ''' "A'1" gives [Code] Like '%A''1%'. An empty box leaves Like '%%'. The name matches either
    ''' NameA or NameE. Flag columns are compared to the bare True or False when DatabaseType is 1,
    ''' and to quoted strings otherwise. With Check2 and Check5 both ticked, DefType must be both
    ''' True and False, so no row matches. Without Users_EmpChk(20), rows are limited to the user's
    ''' NoTK or a blank NoTK, unless Filter_Parts(6) supplies its own clause.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next

        S1 = " Where [Code] Like '%" + Replace(SCode.Text, "'", "''") + "%'" + " And ([NameA] Like '%" + Replace(SName.Text, "'", "''") + "%'" + " Or" + " [NameE] Like '%" + Replace(SName.Text, "'", "''") + "%') And [Quality] Like '%" + Replace(Quality.Text, "'", "''") + "%'" + SSP(1)
        If SGroup.Text <> "" Then
            S1 = S1 + " And " + "[SGroup] = '" + Replace(SGroup.Text, "'", "''") + "'"
        End If
        If Filter_Parts(6) = "" And Not Users_EmpChk(20) Then
            S1 = S1 + " And ([NoTK] = '" + Replace(Users_PartName, "'", "''") + "' Or NoTK = '')"
        ElseIf Not Users_EmpChk(20) Then
            S1 = S1 + Filter_Parts(6)
        End If
        If Check4.Checked = True Then S1 = S1 + " And [SSelect] = 'X'"
        If Check2.Checked = True And DatabaseType <> 1 Then S1 = S1 + " And [DefType] = 'True'"
        If Check2.Checked = True And DatabaseType = 1 Then S1 = S1 + " And [DefType] = True"
        If Check3.Checked = True And DatabaseType <> 1 Then S1 = S1 + " And [Gather] = 'True'"
        If Check3.Checked = True And DatabaseType = 1 Then S1 = S1 + " And [Gather] = True"
        If Check5.Checked = True And DatabaseType <> 1 Then S1 = S1 + " And [DefType] = 'False'"
        If Check5.Checked = True And DatabaseType = 1 Then S1 = S1 + " And [DefType] = False"
        If Check1.Checked = True Then S1 = S1 + " And ([NumNow1] <> 0 Or [NumNow2] <> 0 Or [B_NumNow1] <> 0)"
        If Not Is_SP Then S1 = S1 + " And [Number] = 0"

        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub

    ''' <summary>
    ''' Rebuilds the column layout: entry 0 is UUID with width 0, and Read_Records appends the saved
    ''' columns of record 161. A width of 0 hides a column: SolRet, PSolRet and Rased1 without
    ''' Users_CheckL(17), Rased2 without Users_CheckL(18), and Type2 and Gcode without
    ''' Users_Check(9).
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
        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 161)
        For i = 0 To Field_List.Items.Count - 1
            If Not Users_CheckL(17) And (Field_List.Items(i) = "SolRet" Or Field_List.Items(i) = "PSolRet" Or Field_List.Items(i) = "Rased1") Then
                Width_List.Items(i) = 0
            End If
            If Not Users_CheckL(18) And Field_List.Items(i) = "Rased2" Then
                Width_List.Items(i) = 0
            End If
            If Not Users_Check(9) Then
                If Field_List.Items(i) = "Type2" Or Field_List.Items(i) = "Gcode" Then
                    Width_List.Items(i) = 0
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' The order matters: texts are read before C_Labels uses them, and the layout is read before
    ''' Flex_Ref uses it. The form sits 20 pixels inside the main window, so it is 40 pixels
    ''' narrower than ToolStrip1.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next

        Read_TWarehouses(1)
        C_Labels()
        Get_Fields()

        Top = 20
        Left = 20
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40
    End Sub

    ''' <summary>
    ''' Splits SubTotal's width in three, e.g. 300 pixels gives 100 each to TQty and SolRet.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        TQty.Width = SubTotal.Width / 3
        SolRet.Width = SubTotal.Width / 3
    End Sub

    ''' <summary>
    ''' Rights enable the buttons only when the grid has rows. P08 is set afterwards from
    ''' Users_CheckL(0), so it ignores the empty-grid case. Clipboard copying follows P06, so it is
    ''' off whenever printing is.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P04.Enabled = Users_CheckL(12)
            P06.Enabled = Users_CheckL(164)
            P09.Enabled = Users_CheckL(164)
            P11.Enabled = Users_CheckL(161)
            P12.Enabled = Users_CheckL(164)
        Else
            P04.Enabled = False
            P09.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P11.Enabled = False
            P12.Enabled = False
        End If
        P08.Enabled = Users_CheckL(0)
        SolRet.Visible = Users_CheckL(17)

        If P06.Enabled = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub

    Private Sub Flex_Ref()
        On Error Resume Next

        If Not Is_SP Then Exit Sub

        ' Unbinds the grid before DT is refilled, then rebinds it.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Me.Cursor = Cursors.WaitCursor

        ' The clause is rebuilt from the controls' current values on every refresh.
        Reading_Record(SWhere)
        Read_To_DataTable("SELECT [UUID], " + STable + " FROM StockAB" + SWhere + TSFilter + " Order By [SGroup], [Code]", DT)

        ' Keeps the same filter and order as the grid query so other code can reach the UUIDs of
        ' the rows shown.
        GSearch(4) = "SELECT [UUID] FROM StockAB" + SWhere + TSFilter + " Order By [SGroup], [Code]"
        If DatabaseType <> 1 Then GSearch(4) = Replace_Sql(GSearch(4))

        DG.DataSource = DT

        S_Enabled()
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)

        If DG.RowCount > 0 Then
            TQty.Text = TWarehouses01(106) + " : " & DG.Rows.Count

            ' Sums SolRet with the same filter, then rounds it to Users_Digits places and formats
            ' it with Users_Format.
            Read_To_DataSet("Select Sum([SolRet]) AS SSolRet From [StockAB]" + SWhere + TSFilter, "StockAB", DS)
            If DS.Tables("StockAB").Rows.Count > 0 Then
                SolRet.Text = TWarehouses01(110) + " : " + Format(Math.Round(Val(DS.Tables("StockAB").Rows(0).Item("SSolRet").ToString), Users_Digits), Users_Format)
            Else
                SolRet.Text = TWarehouses01(110) + " : 0"
            End If
            DS.Clear()
        Else
            TQty.Text = TWarehouses01(106) + " : 0"
            SolRet.Text = TWarehouses01(110) + " : 0"
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ' BackColor all Rows
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Sets the styles for the whole grid on each cell paint, which gives plum rows alternating
        ' with white.
        DG.DefaultCellStyle.BackColor = Color.Plum
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = System.Windows.Forms.Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = System.Windows.Forms.Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' With an empty condition, every Stock_A row loses its SSelect mark, so each opening
        ' starts with nothing marked.
        UpDateData("Stock_A", "[SSelect] = ''", "")

        Is_SP = False
        TSFilter = ""
        Read_SGroup(SGroup)
        Auto_Size()

        Is_SP = True
        Flex_Ref()
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Close()
    End Sub

    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        ' 161 tells the shared filter form which record set to filter; PassGo reports confirmation
        ' and SFilter carries the clause.
        T_NumRec = 161
        FrmFilterE.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Opens FrmBNE1 on the current row's UUID from column 0. New_Edit(3) allows editing only when
    ''' P04 is enabled. Is_Save(3) is reset so the grid reloads only after a save. When
    ''' Users_Check(10) opens the form modelessly, Show returns at once, so Is_Save(3) is tested
    ''' before the user can save.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub

        Dim FLoad As New FrmBNE1
        DG.Focus()

        tGroup = SGroup.Text

        New_Edit(3) = P04.Enabled
        Is_Save(3) = False
        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
        If Users_Check(10) Then
            FLoad.Show(Me)
        Else
            FLoad.ShowDialog(Me)
        End If

        If Is_Save(3) Then Flex_Ref()
    End Sub

    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' Header and Footer are shared values read by the printer class, so they must be set
        ' before Print_DataGridView.
        Header = "* " + TWarehouses01(113) + " *"
        Footer = TQty.Text + "    " + SolRet.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub

    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        ' After the layout form for record 161 is confirmed, the lists are reloaded before the
        ' data so widths and captions match the new columns.
        T_NumRec = 161
        FrmFixedE.ShowDialog(Me)
        If PassGo Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelE.DG = DG
        ExpExcelE.ViewHide = True
        ExpExcelE.ShowDialog(Me)
    End Sub

    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub

        ' Opens FrmBAE44 for the code in column 1, with colour and group cleared.
        Dim Flo As New FrmBAE44
        DG.Focus()

        tColor = ""
        tGroup = ""
        tCode = DG.Item(1, DG.CurrentRow.Index).Value

        If Users_Check(10) Then
            Flo.Show(Me)
        Else
            Flo.ShowDialog(Me)
        End If
    End Sub

    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click

        ' Uses SWhere from the last Flex_Ref, so edits typed since then are ignored until a
        ' refresh.
        Read_To_DataSet("SELECT * FROM StockAB" + SWhere + TSFilter + " Order By [SGroup], [Code]", "StockAB", DS)
        ClassReportE.Print_Crystal(DS, 247, True)
        DS.Clear()
    End Sub

    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown, SName.KeyDown, Quality.KeyDown, SGroup.KeyDown
        ' Key code 13 is Enter, so pressing Enter in any of the four search boxes runs the query.
        If e.KeyCode = 13 Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Every tick or untick changes the clause, so the grid is queried again.
    ''' </summary>
    Private Sub Check1_CheckedChanged(sender As Object, e As EventArgs) Handles Check3.CheckedChanged, Check2.CheckedChanged, Check1.CheckedChanged, Check4.CheckedChanged, Check5.CheckedChanged
        Flex_Ref()
    End Sub

    Private Sub SGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SGroup.SelectedIndexChanged
        If Is_SP Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Enter works like P04, and SuppressKeyPress keeps the grid from moving to the next row.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Return And DG.RowCount > 0 Then
            e.SuppressKeyPress = True

            Dim FLoad As New FrmBNE1
            tGroup = SGroup.Text
            New_Edit(3) = P04.Enabled
            Is_Save(3) = False
            T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
            If Users_Check(10) Then
                FLoad.Show(Me)
            Else
                FLoad.ShowDialog(Me)
            End If

            If Is_Save(3) Then Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Treats the last grid column as the mark. It writes 'X' or '' to Stock_A for the row's UUID,
    ''' then updates the grid cell so no reload is needed.
    ''' </summary>
    Private Sub DG_Click(sender As Object, e As EventArgs) Handles DG.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        If DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "" Then
            UpDateData("Stock_A", "[SSelect] = 'X'", " Where UUID = '" & DG.Item(0, DG.CurrentRow.Index).Value & "'")
            DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "X"
        Else
            UpDateData("Stock_A", "[SSelect] = ''", " Where UUID = '" & DG.Item(0, DG.CurrentRow.Index).Value & "'")
            DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = ""
        End If

    End Sub
End Class
