Public Class FrmAA61
    ''' <summary>
    ''' Holds the change in GroupBox1's width during one resize. SizeChanged adds it to the width or
    ''' left of each control that must follow the growth.
    ''' </summary>
    Private Xi As Integer
    ''' <summary>
    ''' Rows of the current account query, bound to DG. Flex_Ref clears and reloads it, and
    ''' FormClosing clears it.
    ''' </summary>
    Private DT As New DataTable
    Private DT1 As New DataTable
    Private Width_List As New ListBox, Field_List As New ListBox, Caption1_List As New ListBox, Caption2_List As New ListBox
    ''' <summary>
    ''' TSFilter holds the extra clause returned by FrmFilter and is appended right after SWhere.
    ''' SWhere is rebuilt by Reading_Record on every refresh. STable is passed to Read_Records and
    ''' then spliced into each SELECT as the column list that follows [Number].
    ''' </summary>
    Private TSFilter As String, SWhere As String, STable As String
#Region "Functions..............."
    ''' <summary>
    ''' Writes the WHERE clause into S1, which is ByRef, so the caller's SWhere receives it. It has
    ''' fixed conditions plus one Like '%text%' per search box, so an empty box gives Like '%%' and
    ''' filters nothing. Single quotes are doubled, so O'Neil becomes O''Neil inside the literal.
    ''' SSP(0) is appended after the last condition.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        S1 = " Where [Kind] <> '' And [Kind] <> 'بلا' And [TPay] = 'جمعية' And [Rased] <> 0 And [Code] Like '%" & Replace(SCode.Text, "'", "''") & "%' And [Name] Like '%" & Replace(SName.Text, "'", "''") & "%' And [Kind] Like '%" & Replace(Kind.Text, "'", "''") & "%' And [KindR] Like '%" & Replace(KindR.Text, "'", "''") & _
                "%' And [Addr1] Like '%" & Replace(Addr1.Text, "'", "''") & "%' And [Addr2] Like '%" & Replace(Addr2.Text, "'", "''") & "%' And [Addr3] Like '%" & Replace(Addr3.Text, "'", "''") & "%' And [Addr4] Like '%" & Replace(Addr4.Text, "'", "''") & "%' And [Phone1] Like '%" & Replace(Phone1.Text, "'", "''") & "%' And [Phone2] Like '%" & Replace(Phone2.Text, "'", "''") & _
                "%' And [Phone3] Like '%" & Replace(Phone3.Text, "'", "''") & "%' And [Fax] Like '%" & Replace(Fax.Text, "'", "''") & "%' And [Day] Like '%" & Replace(SDay.Text, "'", "''") & "%'" & SSP(0)
        ' CheckBox2 limits the list to rows marked 'X' by DG_Click.
        If CheckBox2.Checked Then S1 = S1 & " And [Select] = 'X'"
        If Not Is_SP Then S1 = S1 & " And [Number] = 0"
    End Sub
    ''' <summary>
    ''' Rebuilds the column lists. Number is forced in at index 0 with width 0 and empty captions,
    ''' so it matches the first SELECT column and stays hidden. Grid column 0 therefore holds the
    ''' record number that P04, P11, DG_KeyDown and DG_Click read. Read_Records then appends the
    ''' other fields for record set 41.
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
        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 41)
        ' Without permission 6, the amount columns get width 0 and disappear. Flex_Ref hides the
        ' footer totals under the same check.
        If Not Users_CheckL(6) Then
            For I As Integer = 0 To Field_List.Items.Count - 1
                If Field_List.Items(I) = "Maden" Or Field_List.Items(I) = "Daen" Or Field_List.Items(I) = "Rased" Or Field_List.Items(I) = "Srased" Or Field_List.Items(I) = "Bak" Or Field_List.Items(I) = "Discount" Then Width_List.Items(I) = 0
            Next
        End If
    End Sub
    ''' <summary>
    ''' Rereads the fields first, then sets the form's bounds. Changing Width and Height raises
    ''' SizeChanged, which lays out the inner controls.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Get_Fields()
        Me.Top = 20 : Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        '--------------------------------------------
    End Sub
    Private Sub FrmAA61_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        '--------------------------------------------
        Xi = GroupBox1.Width
        ' Xi becomes new width minus old width. For example, a group box going from 800 to 1000
        ' gives Xi = 200, so DG widens by 200 and the labels below shift by 200.
        GroupBox1.Width = Me.Width - 40 : Xi = GroupBox1.Width - Xi
        '----------------------------------
        DG.Width += Xi
        '-------------------------------------------------------
        Label1.Left += Xi : SCode.Left += Xi : Label2.Left += Xi : SName.Width += Xi
        Label3.Left += Xi : Kind.Left += Xi : Label6.Left += Xi : KindR.Left += Xi
        Label24.Left += Xi : SDay.Left += Xi
        '----------------------------------------------------------
        SubTotal.Width += Xi
        '-----------------------------------------------------------
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        '--------------------------------------------------------------
        TQty.Width = SubTotal.Width / 5
        ' Each of the five footer labels takes a fifth of SubTotal's width; a SubTotal of 1000
        ' gives 200 each.
        Daen.Width = SubTotal.Width / 5
        Maden.Width = SubTotal.Width / 5
        Balance1.Width = SubTotal.Width / 5
        Balance2.Width = SubTotal.Width / 5
    End Sub
    ''' <summary>
    ''' With rows present, each row-dependent button follows its permission check. With none, they
    ''' are all disabled. P08 is set after the If, so it always follows Users_CheckL(0) and
    ''' overrides the False set in the Else.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P04.Enabled = Users_CheckL(2)
            P06.Enabled = Users_CheckL(156)
            P09.Enabled = Users_CheckL(156)
            P10.Enabled = Users_CheckL(156)
            P11.Enabled = Users_CheckL(153)
        Else
            P04.Enabled = False : P11.Enabled = False
            P06.Enabled = False : P08.Enabled = False
            P09.Enabled = False : P10.Enabled = False
        End If
        P08.Enabled = Users_CheckL(0)
    End Sub
    ''' <summary>
    ''' Central refresh. It does nothing while Is_SP is false, so combo boxes filled during Load do
    ''' not fire queries. Otherwise it rebuilds SWhere, reloads DT into DG, sizes the columns, and
    ''' then runs two aggregate queries for the footer.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Not Is_SP Then Exit Sub
        Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        '--------------------------------------------------------------
        With DG
            ' The grid is detached from DT before DT is cleared and reloaded, and rebound after
            ' Load.
            .DataBindings.Clear()
            .DataMember = ""
            .ClearSelection()
            .DataSource = Nothing
        End With
        DT.Clear()
        ' When DatabaseType is true the query goes through SqlClient; otherwise it goes through
        ' OleDb. Both branches send the same SELECT text.
        If DatabaseType Then
            ' SWhere and TSFilter are concatenated directly, so TSFilter must be empty or a clause
            ' that continues the WHERE, such as " And ...".
            GSQLCmd = New SqlClient.SqlCommand("SELECT [Number], " & STable & " FROM ACC_A" & SWhere & TSFilter & " Order By [Code]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR) : DG.DataSource = DT
            GDR.Close()
            S_Enabled()
        Else
            AccessCmd = New OleDb.OleDbCommand("SELECT [Number], " & STable & " FROM ACC_A" & SWhere & TSFilter & " Order By [Code]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR) : DG.DataSource = DT
            AccessDR.Close()
            S_Enabled()
        End If
        ' Applies the widths and the second captions to the grid columns.
        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)
        If DG.RowCount > 0 Then
            TQty.Text = "عدد الحسابات : " & DG.Rows.Count
            If DatabaseType Then
                ' Wraps the same query as a subquery. The [SRased] and [SNoName] conditions sit
                ' inside it, so they test ACC_A columns. The outer Sum sees only Number and the
                ' STable columns, so STable must include Rased and Discount.
                GSQLCmd.CommandText = "Select Sum([Rased]) AS SMaden, Sum([Discount]) AS SDiscount From (SELECT [Number], " & STable & " FROM ACC_A" & SWhere & TSFilter & " And [SRased] = 'مدين' And [SNoName] = 'فرعي') AS STable"
                GDR = GSQLCmd.ExecuteReader : GDR.Read()
                ' Sum over no matching rows returns NULL, which becomes 0. The result is rounded
                ' to Users_Digits places, so 1234.5678 with 2 digits shows 1234.57.
                Maden.Text = "الأرصدة المدينة : " & Math.Round(IIf(IsDBNull(GDR("SMaden")), 0, GDR("SMaden")), Users_Digits)
                Balance1.Text = "المتوجب (مدين) : " & Math.Round(IIf(IsDBNull(GDR("SDiscount")), 0, GDR("SDiscount")), Users_Digits)
                GDR.Close()
                GSQLCmd.CommandText = "Select Sum([Rased]) AS SDaen, Sum([Discount]) AS SDiscount From (SELECT [Number], " & STable & " FROM ACC_A" & SWhere & TSFilter & " And [SRased] = 'دائن' And [SNoName] = 'فرعي') AS STable"
                GDR = GSQLCmd.ExecuteReader : GDR.Read()
                Daen.Text = "الأرصدة الدائنة : " & Math.Round(IIf(IsDBNull(GDR("SDaen")), 0, GDR("SDaen")), Users_Digits)
                Balance2.Text = "المتوجب (دائن) : " & Math.Round(IIf(IsDBNull(GDR("SDiscount")), 0, GDR("SDiscount")), Users_Digits)
                GDR.Close()
            Else
                ' The Access branch runs the same totals, but the derived table has no alias.
                AccessCmd.CommandText = "Select Sum([Rased]) AS SMaden, Sum([Discount]) AS SDiscount From (SELECT [Number], " & STable & " FROM ACC_A" & SWhere & TSFilter & " And [SRased] = 'مدين' And [SNoName] = 'فرعي')"
                AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
                Maden.Text = "الأرصدة المدينة : " & Math.Round(IIf(IsDBNull(AccessDR("SMaden")), 0, AccessDR("SMaden")), Users_Digits)
                Balance1.Text = "المتوجب (مدين) : " & Math.Round(IIf(IsDBNull(AccessDR("SDiscount")), 0, AccessDR("SDiscount")), Users_Digits)
                AccessDR.Close()
                AccessCmd.CommandText = "Select Sum([Rased]) AS SDaen, Sum([Discount]) AS SDiscount From (SELECT [Number], " & STable & " FROM ACC_A" & SWhere & TSFilter & " And [SRased] = 'دائن' And [SNoName] = 'فرعي')"
                AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
                Daen.Text = "الأرصدة الدائنة : " & Math.Round(IIf(IsDBNull(AccessDR("SDaen")), 0, AccessDR("SDaen")), Users_Digits)
                Balance2.Text = "المتوجب (دائن) : " & Math.Round(IIf(IsDBNull(AccessDR("SDiscount")), 0, AccessDR("SDiscount")), Users_Digits)
                AccessDR.Close()
            End If
        Else
            ' With no rows, the aggregate queries are skipped and zeros are written directly.
            TQty.Text = "عدد الحسابات : 0"
            Maden.Text = "الأرصدة المدينة : 0" : Daen.Text = "الأرصدة الدائنة : 0"
            Balance1.Text = "المتوجب (مدين) : 0" : Balance2.Text = "المتوجب (دائن) : 0"
        End If
        '----------------
        If Not Users_CheckL(6) Then
            Maden.Visible = False : Daen.Visible = False : Balance1.Visible = False : Balance2.Visible = False
        Else
            Maden.Visible = True : Daen.Visible = True : Balance1.Visible = True : Balance2.Visible = True
        End If
        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Runs on every cell format and resets the base and alternating row colours each time.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        With DG.DefaultCellStyle : .BackColor = Color.Bisque : End With
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
#End Region

    Private Sub FrmAA61_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Is_SP stays false while the combo boxes are filled so their change events do not refresh.
    ''' The empty where clause clears [Select] on all ACC_A rows. The form is then sized, Is_SP is
    ''' set, and the first load runs.
    ''' </summary>
    Private Sub FrmAA61_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Is_SP = False
        Read_Ras(KindR)
        TSFilter = ""
        Read_Text(Addr1, "ACC_A", "Addr1")
        Read_Text(Addr2, "ACC_A", "Addr2")
        Read_Text(Addr3, "ACC_A", "Addr3")
        Read_Text(Addr4, "ACC_A", "Addr4")
        Read_Text(SDay, "ACC_A", "Day")
        Data_UpDate("ACC_A", "[Select] = ''", "")
        Checks(25) = True
        Auto_Size()
        Is_SP = True
        Flex_Ref()
    End Sub
    Private Sub FrmAA61_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub
    '------------------------------------------------------------------------------------------------
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        ' 41 tells the shared filter dialog which record set to use, the same value Get_Fields
        ' passes to Read_Records.
        T_NumRec = 41
        FrmFilter.ShowDialog(Me)
        ' In this single-line If, both the assignment and the refresh run only when the dialog
        ' sets PassGo.
        If PassGo Then TSFilter = SFilter : Flex_Ref()
    End Sub
    ''' <summary>
    ''' Also handles double-click on the grid. It passes the current row's Number to FrmAN1 through
    ''' T_NumRec and resets Is_Save(0) first. With a modal dialog the check below runs after the
    ''' editor closes; with Show it runs at once.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim f As New FrmAN1
        tCodeR = "" : DG.Focus() : New_Edit(0) = P04.Enabled
        Is_Save(0) = False
        T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)
        If Users_Check(10) Then f.Show(Me) Else f.ShowDialog(Me)
        If Is_Save(0) Then Flex_Ref()
    End Sub
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        ' Header and Footer are shared values that ClassPrinter reads. The footer joins all five
        ' labels, or only the count without permission 6.
        Header = "* جمعية الزبائن *" : Footer = TQty.Text & "    " & Maden.Text & "    " & Daen.Text & "    " & Balance1.Text & "    " & Balance2.Text
        If Not Users_CheckL(6) Then Footer = TQty.Text
        ClassPrinter.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 41
        FrmFixed.ShowDialog(Me)
        If PassGo Then Get_Fields() : Flex_Ref()
    End Sub
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        With FrmMain.SaveFileDialog1
            ' FilterIndex 1 is .xlsx and 2 is .xls, and it is passed on to Create_Excel_File.
            ' FileName is reset before showing, so a cancelled dialog leaves it empty and nothing
            ' is written.
            .Filter = "Excel 2007 Workbook (*.xlsx) | *.xlsx|Excel 97-2003 Workbook (*.xls) | *.xls"
            .FileName = "" : .Title = "Save As ..." : .InitialDirectory = ""
            .ValidateNames = False : .ShowDialog()
        End With
        Cursor = Cursors.WaitCursor
        If Not FrmMain.SaveFileDialog1.FileName = "" Then Create_Excel_File(FrmMain.SaveFileDialog1.FileName, DG, FrmMain.SaveFileDialog1.FilterIndex)
        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Looks up the Code of the current row's Number and stores it in tCode before opening FrmAA2.
    ''' If the lookup finds no row, tCode keeps its previous value.
    ''' </summary>
    Private Sub P11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount > 0 Then
            Dim f As New FrmAA2
            DG.Focus()
            '--------------------------
            If DatabaseType Then
                GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [Number] = " & DG(0, DG.CurrentRow.Index).Value
                GDR = GSQLCmd.ExecuteReader : GDR.Read()
                If GDR.HasRows Then tCode = GDR("Code")
                GDR.Close()
            Else
                AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [Number] = " & DG(0, DG.CurrentRow.Index).Value
                AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
                If AccessDR.HasRows Then tCode = AccessDR("Code")
                AccessDR.Close()
            End If
            '------------------------
            If Users_Check(10) Then f.Show(Me) Else f.ShowDialog(Me)
            '-----------------------
        End If
    End Sub
    ''' <summary>
    ''' Pressing Enter in any search box refreshes the grid with the new criteria.
    ''' </summary>
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Phone1.KeyDown, Phone2.KeyDown, Phone3.KeyDown, Fax.KeyDown, SName.KeyDown, SCode.KeyDown, KindR.KeyDown, Addr1.KeyDown, Addr2.KeyDown, Addr3.KeyDown, Addr4.KeyDown, Kind.KeyDown, SDay.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub
    Private Sub Addr1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Addr1.SelectedIndexChanged, Addr2.SelectedIndexChanged, Addr3.SelectedIndexChanged, Addr4.SelectedIndexChanged, KindR.SelectedIndexChanged, Kind.SelectedIndexChanged, SDay.SelectedIndexChanged
        If Not Is_SP Then Exit Sub
        Flex_Ref()
    End Sub
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If Not Is_SP Then Exit Sub
        ' Stores the checkbox state in Checks(25), then rebuilds the column lists before
        ' reloading.
        Checks(25) = CheckBox1.Checked : Get_Fields() : Flex_Ref()
    End Sub
    ''' <summary>
    ''' Has no Is_SP guard of its own, but Flex_Ref exits while Is_SP is false.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        Flex_Ref()
    End Sub
    '---------------------------------------------------
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Dim f As New FrmAN1
            T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)
            tCodeR = "" : New_Edit(0) = P04.Enabled
            Is_Save(0) = False
            If Users_Check(10) Then f.Show(Me) Else f.ShowDialog(Me)
            If Is_Save(0) Then Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Toggles the mark on the current row. The last grid column is treated as [Select], so STable
    ''' must end with that field. The database and the cell are updated together, so the grid
    ''' matches without a reload.
    ''' </summary>
    Private Sub DG_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DG.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        If DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "" Then
            Data_UpDate("ACC_A", "[Select] = 'X'", " Where [Number] = " & Val(DG(0, DG.CurrentRow.Index).Value))
            DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "X"
        Else
            Data_UpDate("ACC_A", "[Select] = ''", " Where [Number] = " & Val(DG(0, DG.CurrentRow.Index).Value))
            DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = ""
        End If
    End Sub
End Class
