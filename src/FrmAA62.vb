' Lists ACC_A accounts that match the search boxes in DG, joined with per-code sums of Stock_J
' payments split at the date in SDate, and fills five summary labels under the grid. Load fills
' the combos, calls Data_UpDate on ACC_A's [Select] with an empty condition, sizes the form (which
' builds the column lists through Get_Fields), and only then sets Is_SP and runs the first
' Flex_Ref. Nearly every filter box, key and toolbar button leads back to Flex_Ref. Flex_Ref
' rebuilds SWhere through Reading_Record and appends TSFilter from the filter dialog. It then runs
' the same query on SQL Server or Access according to DatabaseType. Is_SP is shared state: while
' it is False, Flex_Ref and the change handlers do nothing, so events raised during Load run no
' query.
Imports System.Math
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports Microsoft.Office.Interop
Public Class FrmAA62
    ''' <summary>
    ''' Width change of GroupBox1 between resizes, applied to every control that must stretch or
    ''' shift with it.
    ''' </summary>
    Dim Xi As Integer
    ''' <summary>
    ''' Rows bound to DG; cleared before each reload and when the form closes.
    ''' </summary>
    Dim DT As New DataTable
    Dim DT1 As New DataTable
    ''' <summary>
    ''' Parallel lists where index i in each describes the same grid column; Get_Fields fills them
    ''' and Flex_Ref passes them to Flex_Size_Caption.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox

    ''' <summary>
    ''' Extra SQL from FrmFilter, appended after SWhere; empty until a filter is accepted.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' WHERE clause rebuilt by Reading_Record on each refresh; it always begins with " Where", so
    ''' later text can append conditions with " And".
    ''' </summary>
    Dim SWhere As String
    ''' <summary>
    ''' Column list spliced after "SELECT [Number], " in every query and handed to Read_Records in
    ''' Get_Fields.
    ''' </summary>
    Dim STable As String

    ''' <summary>
    ''' Writes the clause into the caller's variable through ByRef. The first four conditions are
    ''' fixed; each box adds Like '%text%' with single quotes doubled, so an empty box matches any
    ''' non-null value and a name like O'Neil becomes Like '%O''Neil%'. SSP(0) is appended as it
    ''' stands.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        S1 = " Where [Kind] <> '' And [Kind] <> 'بلا' And [TPay] = 'تقسيط' And [Rased] <> 0 And [Code] Like '%" & Replace(SCode.Text, "'", "''") & "%' And [Name] Like '%" & Replace(SName.Text, "'", "''") & "%' And [Kind] Like '%" & Replace(Kind.Text, "'", "''") & "%' And [KindR] Like '%" & Replace(KindR.Text, "'", "''") & "%' And [Addr1] Like '%" & Replace(Addr1.Text, "'", "''") & "%' And [Addr2] Like '%" & Replace(Addr2.Text, "'", "''") & "%' And [Addr3] Like '%" & Replace(Addr3.Text, "'", "''") & "%' And [Addr4] Like '%" & Replace(Addr4.Text, "'", "''") & "%' And [Phone1] Like '%" & Replace(Phone1.Text, "'", "''") & "%' And [Phone2] Like '%" & Replace(Phone2.Text, "'", "''") & "%' And [Phone3] Like '%" & Replace(Phone3.Text, "'", "''") & "%' And [Fax] Like '%" & Replace(Fax.Text, "'", "''") & "%'" & SSP(0)
        ' Restricts the list to the rows toggled by DG_Click.
        If CheckBox2.Checked = True Then S1 = S1 & " And [Select] = 'X'"
        ' Flex_Ref returns before calling here while Is_SP is False, so this condition never
        ' reaches Flex_Ref's queries.
        If Is_SP = False Then S1 = S1 & " And [Number] = 0"
    End Sub

    ''' <summary>
    ''' Rebuilds the column lists from scratch: Number is always entry 0 with width 0, matching the
    ''' [Number] column every query selects first; Read_Records then appends the columns for record
    ''' 42, the same number given to the filter and column dialogs.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next

        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()

        Field_List.Items.Add("Number")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 42)

        ' Without permission 6, the amount columns keep their place but get width 0, so
        ' Flex_Size_Caption hides them rather than removing them.
        If Users_CheckL(6) = False Then
            For i As Integer = 0 To Field_List.Items.Count - 1
                If Field_List.Items(i) = "Maden" Or Field_List.Items(i) = "Daen" Or Field_List.Items(i) = "Rased" Or Field_List.Items(i) = "Srased" Or Field_List.Items(i) = "Bak" Or Field_List.Items(i) = "Discount" Then
                    Width_List.Items(i) = 0
                End If
            Next i
        End If

    End Sub

    ''' <summary>
    ''' Setting Width and Height below raises SizeChanged, so the inner layout is redone from these
    ''' values; the form sits 20 pixels inside FrmMain.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Get_Fields()

        Me.Top = 20
        Me.Left = 20
        Me.Width = My.Forms.FrmMain.ToolStrip1.Width - 40
        Me.Height = My.Forms.FrmMain.Height - 40
    End Sub

    ''' <summary>
    ''' Works by delta: if GroupBox1 goes from 860 to 960, Xi is 100, DG and SName grow by 100 and
    ''' the right-side labels and boxes move 100 to the right. The five summary labels each take a
    ''' fifth of SubTotal; 1003 / 5 = 200.6 is rounded to 201 when stored into the integer Width.
    ''' </summary>
    Private Sub FrmAA62_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next

        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi

        DG.Width = DG.Width + Xi

        Label1.Left = Label1.Left + Xi
        SCode.Left = SCode.Left + Xi
        Label2.Left = Label2.Left + Xi
        SName.Width = SName.Width + Xi
        Label3.Left = Label3.Left + Xi
        Kind.Left = Kind.Left + Xi
        Label6.Left = Label6.Left + Xi
        KindR.Left = KindR.Left + Xi
        Label24.Left = Label24.Left + Xi
        SDate.Left = SDate.Left + Xi

        SubTotal.Width = SubTotal.Width + Xi

        ' DG fills the height left after the toolbar, the group box and SubTotal, minus a 62 pixel
        ' margin.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62

        TQty.Width = SubTotal.Width / 5
        Daen.Width = SubTotal.Width / 5
        Maden.Width = SubTotal.Width / 5
        Balance1.Width = SubTotal.Width / 5
        Balance2.Width = SubTotal.Width / 5

    End Sub

    ''' <summary>
    ''' With rows, each button follows its own permission index; with none, they are all disabled.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P04.Enabled = Users_CheckL(2)
            P06.Enabled = Users_CheckL(148 + 8)
            P09.Enabled = Users_CheckL(148 + 8)
            P10.Enabled = Users_CheckL(148 + 8)
            P11.Enabled = Users_CheckL(148 + 5)
        Else
            P04.Enabled = False
            P11.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
        End If
        ' Runs after both branches, so P08 always follows permission 0 and the False set above for
        ' an empty grid does not last.
        P08.Enabled = Users_CheckL(0)
    End Sub

    Private Sub Flex_Ref()
        ' On Error Resume Next skips a failing statement and carries on, so the cursor is still
        ' reset at the end even if a query fails.
        On Error Resume Next

        If Is_SP = False Then Exit Sub

        Me.Cursor = Cursors.WaitCursor

        Reading_Record(SWhere)

        ' Detaches the grid before DT is cleared and reloaded, so rebinding starts from an empty
        ' source.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing

        DT.Clear()

        ' Both branches run the same join and differ only in date delimiters: quotes for
        ' SqlClient, # for Access. STable1 is an inner join on Stock_J payments with NumDoc = 0 up
        ' to and including SDate, so accounts with none are dropped. STable2 is a left join on the
        ' later payments, so its sum is null when there are none.
        If DatabaseType = True Then

            GSQLCmd = New SqlCommand("SELECT [Number], " & STable & " FROM (ACC_A INNER JOIN (SELECT Sum(Stock_J.Payment) AS SPayment, Stock_J.Code AS Code1 FROM Stock_J WHERE Stock_J.NumDoc = 0 AND Stock_J.Date <= '" & Format(SDate.Value, R_Date) & "' GROUP BY Stock_J.Code) AS STable1 ON ACC_A.Code = STable1.Code1) LEFT JOIN (SELECT Sum(Stock_J.Payment) AS SPayment, Stock_J.Code AS Code2 FROM Stock_J WHERE Stock_J.NumDoc = 0 AND Stock_J.Date > '" & Format(SDate.Value, R_Date) & "' GROUP BY Stock_J.Code) AS STable2 ON ACC_A.Code = STable2.Code2" & SWhere & TSFilter & " Order By [Code]", GSQLConnection)

            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
            S_Enabled()
        Else

            AccessCmd = New OleDbCommand("SELECT [Number], " & STable & " FROM (ACC_A INNER JOIN (SELECT Sum(Stock_J.Payment) AS SPayment, Stock_J.Code AS Code1 FROM Stock_J WHERE Stock_J.NumDoc = 0 AND Stock_J.Date <= #" & Format(SDate.Value, R_Date) & "# GROUP BY Stock_J.Code) AS STable1 ON ACC_A.Code = STable1.Code1) LEFT JOIN (SELECT Sum(Stock_J.Payment) AS SPayment, Stock_J.Code AS Code2 FROM Stock_J WHERE Stock_J.NumDoc = 0 AND Stock_J.Date > #" & Format(SDate.Value, R_Date) & "# GROUP BY Stock_J.Code) AS STable2 ON ACC_A.Code = STable2.Code2" & SWhere & TSFilter & " Order By [Code]", AccessConnection)

            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            S_Enabled()
        End If
        ' Applies captions and the widths from Get_Fields after binding, which is when the zero
        ' widths take effect.
        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)
        If DG.RowCount > 0 Then
            TQty.Text = "عدد الحسابات : " & DG.Rows.Count
            ' Each total wraps the list query as a derived table and adds conditions with " And",
            ' which holds because SWhere always opens the WHERE clause. Two passes split the rows
            ' by the two [SRased] literals; a sum over no rows comes back null and is shown as 0,
            ' rounded to Users_Digits.
            If DatabaseType = True Then
                GSQLCmd.CommandText = "Select Sum([Rased]) AS SMaden, Sum([Discount]) AS SDiscount From (SELECT [Number], " & STable & " FROM (ACC_A INNER JOIN (SELECT Sum(Stock_J.Payment) AS SPayment, Stock_J.Code AS Code1 FROM Stock_J WHERE Stock_J.NumDoc = 0 AND Stock_J.Date <= '" & Format(SDate.Value, R_Date) & "' GROUP BY Stock_J.Code) AS STable1 ON ACC_A.Code = STable1.Code1) LEFT JOIN (SELECT Sum(Stock_J.Payment) AS SPayment, Stock_J.Code AS Code2 FROM Stock_J WHERE Stock_J.NumDoc = 0 AND Stock_J.Date > '" & Format(SDate.Value, R_Date) & "' GROUP BY Stock_J.Code) AS STable2 ON ACC_A.Code = STable2.Code2" & SWhere & TSFilter & " And [SRased] = 'مدين' And [SNoName] = 'فرعي') AS STable"
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                Maden.Text = "الأرصدة المدينة : " & Round(If(IsDBNull(GDR("SMaden")), 0, GDR("SMaden")), Users_Digits)
                Balance1.Text = "المتوجب (مدين) : " & Round(If(IsDBNull(GDR("SDiscount")), 0, GDR("SDiscount")), Users_Digits)
                GDR.Close()

                GSQLCmd.CommandText = "Select Sum([Rased]) AS SDaen, Sum([Discount]) AS SDiscount From (SELECT [Number], " & STable & " FROM (ACC_A INNER JOIN (SELECT Sum(Stock_J.Payment) AS SPayment, Stock_J.Code AS Code1 FROM Stock_J WHERE Stock_J.NumDoc = 0 AND Stock_J.Date <= '" & Format(SDate.Value, R_Date) & "' GROUP BY Stock_J.Code) AS STable1 ON ACC_A.Code = STable1.Code1) LEFT JOIN (SELECT Sum(Stock_J.Payment) AS SPayment, Stock_J.Code AS Code2 FROM Stock_J WHERE Stock_J.NumDoc = 0 AND Stock_J.Date > '" & Format(SDate.Value, R_Date) & "' GROUP BY Stock_J.Code) AS STable2 ON ACC_A.Code = STable2.Code2" & SWhere & TSFilter & " And [SRased] = 'دائن' And [SNoName] = 'فرعي') AS STable"

                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                Daen.Text = "الأرصدة الدائنة : " & Round(If(IsDBNull(GDR("SDaen")), 0, GDR("SDaen")), Users_Digits)
                Balance2.Text = "المتوجب (دائن) : " & Round(If(IsDBNull(GDR("SDiscount")), 0, GDR("SDiscount")), Users_Digits)
                GDR.Close()
            Else

                AccessCmd.CommandText = "Select Sum([Rased]) AS SMaden, Sum([Discount]) AS SDiscount From (SELECT [Number], " & STable & " FROM (ACC_A INNER JOIN (SELECT Sum(Stock_J.Payment) AS SPayment, Stock_J.Code AS Code1 FROM Stock_J WHERE Stock_J.NumDoc = 0 AND Stock_J.Date <= #" & Format(SDate.Value, R_Date) & "# GROUP BY Stock_J.Code) AS STable1 ON ACC_A.Code = STable1.Code1) LEFT JOIN (SELECT Sum(Stock_J.Payment) AS SPayment, Stock_J.Code AS Code2 FROM Stock_J WHERE Stock_J.NumDoc = 0 AND Stock_J.Date > #" & Format(SDate.Value, R_Date) & "# GROUP BY Stock_J.Code) AS STable2 ON ACC_A.Code = STable2.Code2" & SWhere & TSFilter & " And [SRased] = 'مدين' And [SNoName] = 'فرعي')"
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                Maden.Text = "الأرصدة المدينة : " & Round(If(IsDBNull(AccessDR("SMaden")), 0, AccessDR("SMaden")), Users_Digits)
                Balance1.Text = "المتوجب (مدين) : " & Round(If(IsDBNull(AccessDR("SDiscount")), 0, AccessDR("SDiscount")), Users_Digits)
                AccessDR.Close()

                AccessCmd.CommandText = "Select Sum([Rased]) AS SDaen, Sum([Discount]) AS SDiscount From (SELECT [Number], " & STable & " FROM (ACC_A INNER JOIN (SELECT Sum(Stock_J.Payment) AS SPayment, Stock_J.Code AS Code1 FROM Stock_J WHERE Stock_J.NumDoc = 0 AND Stock_J.Date <= #" & Format(SDate.Value, R_Date) & "# GROUP BY Stock_J.Code) AS STable1 ON ACC_A.Code = STable1.Code1) LEFT JOIN (SELECT Sum(Stock_J.Payment) AS SPayment, Stock_J.Code AS Code2 FROM Stock_J WHERE Stock_J.NumDoc = 0 AND Stock_J.Date > #" & Format(SDate.Value, R_Date) & "# GROUP BY Stock_J.Code) AS STable2 ON ACC_A.Code = STable2.Code2" & SWhere & TSFilter & " And [SRased] = 'دائن' And [SNoName] = 'فرعي')"
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                Daen.Text = "الأرصدة الدائنة : " & Round(If(IsDBNull(AccessDR("SDaen")), 0, AccessDR("SDaen")), Users_Digits)
                Balance2.Text = "المتوجب (دائن) : " & Round(If(IsDBNull(AccessDR("SDiscount")), 0, AccessDR("SDiscount")), Users_Digits)
                AccessDR.Close()
            End If
        Else
            ' An empty result resets all five labels, so totals from an earlier filter are not
            ' left on screen.
            TQty.Text = "عدد الحسابات : 0"
            Maden.Text = "الأرصدة المدينة : 0"
            Daen.Text = "الأرصدة الدائنة : 0"
            Balance1.Text = "المتوجب (مدين) : 0"
            Balance2.Text = "المتوجب (دائن) : 0"

        End If

        ' Hides the debit, credit and discount totals without permission 6.
        If Users_CheckL(6) = False Then
            Maden.Visible = False
            Daen.Visible = False
            Balance1.Visible = False
            Balance2.Visible = False
        Else
            Maden.Visible = True
            Daen.Visible = True
            Balance1.Visible = True
            Balance2.Visible = True
        End If

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Reapplies the whole-grid colours on every formatted cell: normal rows LimeGreen, alternating
    ''' rows white.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LimeGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub FrmAA62_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Is_SP stays False while the combos and marks are prepared, so the change events they raise
    ''' run no query. Auto_Size then builds the column lists before Is_SP is set and the first
    ''' refresh binds data.
    ''' </summary>
    Private Sub FrmAA62_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Is_SP = False
        Read_Ras(KindR)
        TSFilter = ""
        Read_Text(Addr1, "ACC_A", "Addr1")
        Read_Text(Addr2, "ACC_A", "Addr2")
        Read_Text(Addr3, "ACC_A", "Addr3")
        Read_Text(Addr4, "ACC_A", "Addr4")
        Data_UpDate("ACC_A", "[Select] = ''", "")

        Checks(25) = True

        Auto_Size()
        Is_SP = True
        Flex_Ref()
    End Sub

    Private Sub FrmAA62_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub

#Region "ToolStrip"

    Private Sub P01_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    Private Sub P02_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P02.Click
        ' Record 42 tells the shared dialog which column set to use; TSFilter changes only when
        ' PassGo comes back True and then lasts for later refreshes.
        T_NumRec = 42
        My.Forms.FrmFilter.ShowDialog(Me)
        If PassGo = True Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Handles both the button and a double-click on the grid. Column 0 is Number, which is passed
    ''' through T_NumRec with the reset flags before FrmAN1 opens. It opens modeless or modal
    ''' depending on Users_Check(10), and the list is reloaded only when Is_Save(0) reports a save.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim FrmEdit As New FrmAN1
        tCodeR = ""
        DG.Focus()
        New_Edit(0) = P04.Enabled
        Is_Save(0) = False
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        If Users_Check(10) = True Then
            FrmEdit.Show(Me)
        Else
            FrmEdit.ShowDialog(Me)
        End If
        If Is_Save(0) = True Then Flex_Ref()
    End Sub

    Private Sub P06_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P06.Click
        ' Header and Footer are read by Print_DataGridView; without permission 6 the footer keeps
        ' only the account count, matching the hidden labels.
        Header = "* الزبائن والأقساط *"
        Footer = TQty.Text & "    " & Maden.Text & "    " & Daen.Text & "    " & Balance1.Text & "    " & Balance2.Text
        If Users_CheckL(6) = False Then Footer = TQty.Text
        Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub

    Private Sub P08_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P08.Click
        ' After the column dialog, the lists are rebuilt before the refresh so Flex_Size_Caption
        ' uses the new widths.
        T_NumRec = 42
        My.Forms.FrmFixed.ShowDialog(Me)
        If PassGo = True Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        My.Forms.FrmMain.SaveFileDialog1.Filter = "Excel 2007 Workbook (*.xlsx) | *.xlsx|Excel 97-2003 Workbook (*.xls) | *.xls"
        ' The shared dialog's file name is cleared first, so cancelling leaves it empty and no
        ' file is written. FilterIndex 1 (xlsx) or 2 (xls) is passed on to Create_Excel_File.
        My.Forms.FrmMain.SaveFileDialog1.FileName = ""
        My.Forms.FrmMain.SaveFileDialog1.Title = "Save As ..."
        My.Forms.FrmMain.SaveFileDialog1.InitialDirectory = ""
        My.Forms.FrmMain.SaveFileDialog1.ValidateNames = False
        My.Forms.FrmMain.SaveFileDialog1.ShowDialog()
        Me.Cursor = Cursors.WaitCursor
        If My.Forms.FrmMain.SaveFileDialog1.FileName <> "" Then Create_Excel_File(My.Forms.FrmMain.SaveFileDialog1.FileName, DG, My.Forms.FrmMain.SaveFileDialog1.FilterIndex)
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Looks up the Code of the current row's Number into tCode before opening FrmAA2; if no row
    ''' matches, tCode keeps its previous value.
    ''' </summary>
    Private Sub P11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount > 0 Then
            Dim FrmEdit As New FrmAA2
            DG.Focus()
            If DatabaseType = True Then
                GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [Number] = " & DG.Item(0, DG.CurrentRow.Index).Value
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                If GDR.HasRows Then tCode = GDR("Code")
                GDR.Close()
            Else
                AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [Number] = " & DG.Item(0, DG.CurrentRow.Index).Value
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows Then tCode = AccessDR("Code")
                AccessDR.Close()

            End If
            If Users_Check(10) = True Then
                FrmEdit.Show(Me)
            Else
                FrmEdit.ShowDialog(Me)
            End If
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Enter in any search box runs a refresh with that box's current text.
    ''' </summary>
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown, SName.KeyDown, Kind.KeyDown, KindR.KeyDown, Fax.KeyDown, Phone1.KeyDown, Phone2.KeyDown, Phone3.KeyDown, Addr1.KeyDown, Addr2.KeyDown, Addr3.KeyDown, Addr4.KeyDown
        If e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Combo changes refresh only after Load has set Is_SP, so filling them at startup runs no
    ''' query.
    ''' </summary>
    Private Sub Addr1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Addr1.SelectedIndexChanged, Addr2.SelectedIndexChanged, Addr3.SelectedIndexChanged, Addr4.SelectedIndexChanged, Kind.SelectedIndexChanged, KindR.SelectedIndexChanged
        If Is_SP = False Then
        Else
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' No guard here because Flex_Ref itself returns while Is_SP is False.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        Flex_Ref()
    End Sub

    Private Sub SDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SDate.ValueChanged
        If Is_SP = False Then
        Else
            Flex_Ref()
        End If
    End Sub

    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key keeps the grid from moving to the next row, so CurrentRow is
            ' still the row Enter was pressed on when Number is read.
            e.SuppressKeyPress = True
            Dim FrmEdit As New FrmAN1
            T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
            tCodeR = ""
            New_Edit(0) = P04.Enabled
            Is_Save(0) = False
            If Users_Check(10) = True Then
                FrmEdit.Show(Me)
            Else
                FrmEdit.ShowDialog(Me)
            End If
            If Is_Save(0) = True Then Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Treats the last grid column as the mark: it writes 'X' or '' into ACC_A.[Select] for the
    ''' row's Number and updates the cell in place without reloading, so CheckBox2's filter reflects
    ''' the change only at the next refresh.
    ''' </summary>
    Private Sub DG_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DG.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        If DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "" Then
            Data_UpDate("ACC_A", "[Select] = 'X'", " Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value))
            DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "X"
        Else
            Data_UpDate("ACC_A", "[Select] = ''", " Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value))
            DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = ""
        End If
    End Sub


End Class
