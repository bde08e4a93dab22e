' A Windows Forms screen that lists, filters, totals, edits, pays, renumbers, prints and exports
' one kind of transfer record held in table ACC_F, those whose [NoInv] equals the literal in
' Reading_Record. Flex_Ref is the central refresh: Reading_Record turns the filter controls into
' SWhere, TSFilter from the filter dialog is appended, the grid is reloaded and three SolPay sums
' fill the footer labels. Every branch that touches data is written twice, for SQL Server through
' GSQLConnection when DatabaseType is True and for Access through AccessConnection otherwise. Grid
' column 0 is always [Number], which the delete, edit and pay handlers read to locate the ACC_F
' row. Those handlers then work through the linked ACC_D and ACC_E rows, and they share
' module-level globals such as T_NumRec, NumP and gStr.
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Data.OleDb
Public Class FrmQA8
    ''' <summary>
    ''' Scratch value for the resize handler: it first holds GroupBox1's old width, then the change
    ''' in width that is applied to the other controls.
    ''' </summary>
    Dim Xi As Integer
    ''' <summary>
    ''' Holds the grid's rows. Flex_Ref clears it and reloads it on each refresh, and DG binds to
    ''' it.
    ''' </summary>
    Dim DT As New DataTable
    ''' <summary>
    ''' Shared scratch DataSet for the delete, pay, report and renumber handlers. It is cleared
    ''' after each record so that Rows(0) of a table always refers to the record just filled.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' These four hidden ListBoxes act as index-aligned string lists: item n of each gives the
    ''' field name, the display width and the two captions of grid column n.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' Separate adapter objects for the two back ends. Only the one matching DatabaseType is used
    ''' in a given branch.
    ''' </summary>
    Dim Adapt As New SqlDataAdapter
    Dim AAdapt As New OleDbDataAdapter
    ''' <summary>
    ''' Extra SQL condition text returned by FrmFilter through SFilter. It is appended after SWhere
    ''' in every query that lists or sums records, so it must start with " And".
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' WHERE clause built by the last Flex_Ref. P03 and P10 reuse it without rebuilding, so they
    ''' follow the filters as they stood at the last refresh.
    ''' </summary>
    Dim SWhere As String
    ''' <summary>
    ''' Column list spliced straight into the SELECT after [Number], so it must already be
    ''' comma-separated, bracketed SQL.
    ''' </summary>
    Dim STable As String
    ''' <summary>
    ''' Builds the complete WHERE clause into S1 from the filter controls and permission checks.
    ''' Conditions are only ever added with And, so each extra condition narrows the result.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        ' SQL Server takes dates as quoted strings, while Access needs them between # signs. Both
        ' are formatted with R_Date.
        If DatabaseType Then
            S1 = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        Else
            S1 = " Where [Date] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "#"
        End If
        ' Each text box becomes a Like '%text%' condition, so an empty box adds no real
        ' restriction. Single quotes are doubled so that typed text stays inside the SQL literal.
        ' The [NoInv] equality fixes the record kind shown on this screen.
        S1 = S1 & " And [Name1] Like '%" & Replace(Name1.Text, "'", "''") & "%' And [Code1] Like '%" & Replace(Code1.Text, "'", "''") & "%' And [Name] Like '%" & Replace(Name2.Text, "'", "''") & "%' And [TName] Like '%" & Replace(TSName.Text, "'", "''") & "%' And [TPhone] Like '%" & Replace(TPhone.Text, "'", "''") & "%' And [Note] Like '%" & Replace(Note.Text, "'", "''") & "%' And [Money] Like '%" & Replace(Money.Text, "'", "''") & "%' And [City] Like '%" & Replace(City.Text, "'", "''") & "%' And [Code] Like '%" & Replace(Code2.Text, "'", "''") & "%' And [NoInv] = 'واردة صادرة'" & SSP(1)
        ' Val of an empty or non-numeric box is 0, which leaves SolPay unfiltered. Any other value
        ' must match exactly; for example "250" adds [SolPay] = 250.
        If Val(SolPay.Text) <> 0 Then S1 = S1 & " And [SolPay] = " & Val(SolPay.Text)
        ' Booleans are compared as quoted 'True'/'False' on SQL Server and as bare True/False on
        ' Access. If Users_CheckL(47) and Users_CheckL(48) both return False, the two Send
        ' conditions contradict each other and no rows match.
        If Not Users_CheckL(47) And DatabaseType Then S1 = S1 & " And [Send] = 'False'"
        If Not Users_CheckL(47) And Not DatabaseType Then S1 = S1 & " And [Send] = False"
        If Not Users_CheckL(48) And DatabaseType Then S1 = S1 & " And [Send] = 'True'"
        If Not Users_CheckL(48) And Not DatabaseType Then S1 = S1 & " And [Send] = True"
        If Not Users_CheckL(50) And DatabaseType Then S1 = S1 & " And [Audit] = 'False'"
        If Not Users_CheckL(50) And Not DatabaseType Then S1 = S1 & " And [Audit] = False"
        ' The checkboxes work in pairs on the same column: 1 and 2 on Send, 3 and 4 on Audit, 6
        ' and 7 on SPay. Ticking both boxes of a pair yields an empty list.
        If CheckBox1.Checked And DatabaseType Then S1 = S1 & " And [Send] = 'True'"
        If CheckBox1.Checked And Not DatabaseType Then S1 = S1 & " And [Send] = True"
        If CheckBox2.Checked And DatabaseType Then S1 = S1 & " And [Send] = 'False'"
        If CheckBox2.Checked And Not DatabaseType Then S1 = S1 & " And [Send] = False"
        If CheckBox3.Checked And DatabaseType Then S1 = S1 & " And [Audit] = 'True'"
        If CheckBox3.Checked And Not DatabaseType Then S1 = S1 & " And [Audit] = True"
        If CheckBox4.Checked And DatabaseType Then S1 = S1 & " And [Audit] = 'False'"
        If CheckBox4.Checked And Not DatabaseType Then S1 = S1 & " And [Audit] = False"
        If CheckBox5.Checked And DatabaseType Then S1 = S1 & " And [SP] = 'True'"
        If CheckBox5.Checked And Not DatabaseType Then S1 = S1 & " And [SP] = True"
        ' CheckBox6 matches the exact SPay value that P12 writes when it marks a record as paid.
        ' CheckBox7 matches a different literal.
        If CheckBox6.Checked Then S1 = S1 & " And [SPay] = '" & "مسدد" & "'"
        If CheckBox7.Checked Then S1 = S1 & " And [SPay] = '" & "غير مسدد" & "'"
        ' While the global Is_SP is False, only rows whose Number is 0 can match.
        If Not Is_SP Then S1 = S1 & " And [Number] = 0"
    End Sub
    ''' <summary>
    ''' Rebuilds the four parallel column lists. Read_Records appends to them using STable, with 3
    ''' as the list selector.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        ' The first entry describes the leading [Number] column that Flex_Ref always selects. Its
        ' width of "0" keeps that column hidden while leaving it readable.
        Field_List.Items.Add("Number") : Width_List.Items.Add("0") : Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 3)
    End Sub
    ''' <summary>
    ''' Loads the column definitions, then sizes the form to the main window with a 20-pixel margin.
    ''' The resulting SizeChanged event lays out the controls.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Get_Fields()
        Me.Top = 20 : Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        ' CheckBox5 is shown only when Users_CheckL(16) passes, but its state is still read in
        ' Reading_Record.
        CheckBox5.Visible = Users_CheckL(16)
    End Sub
    ''' <summary>
    ''' Moves and stretches controls by the same pixel amount that GroupBox1 grows. For example, if
    ''' GroupBox1 is 900 wide and the form becomes 1040 wide, the box becomes 1000 and Xi = 100, so
    ''' every control listed below shifts or widens by 100.
    ''' </summary>
    Private Sub FrmQA8_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        ' Xi must be sampled before GroupBox1.Width changes; otherwise the difference computed on
        ' the next line would be zero.
        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi
        DG.Width = DG.Width + Xi

        Label3.Left = Label3.Left + Xi
        FDate.Left = FDate.Left + Xi
        Label4.Left = Label4.Left + Xi
        TDate.Left = TDate.Left + Xi
        Label9.Left = Label9.Left + Xi
        SolPay.Left = SolPay.Left + Xi
        Label5.Left = Label5.Left + Xi
        Money.Left = Money.Left + Xi
        Label10.Left = Label10.Left + Xi
        City.Left = City.Left + Xi


        Label1.Left = Label1.Left + Xi
        Code1.Left = Code1.Left + Xi
        ' Text boxes and SubTotal widen by Xi, while labels and short fields are moved by Xi
        ' instead.
        Name1.Width = Name1.Width + Xi
        Label2.Left = Label2.Left + Xi
        Code2.Left = Code2.Left + Xi
        Name2.Width = Name2.Width + Xi
        Label6.Left = Label6.Left + Xi
        TSName.Width = TSName.Width + Xi
        Label11.Left = Label11.Left + Xi
        TPhone.Width = TPhone.Width + Xi
        Label12.Left = Label12.Left + Xi
        Note.Width = Note.Width + Xi
        SubTotal.Width = SubTotal.Width + Xi
        ' The grid takes the height left over after the toolbar, the filter box and the totals
        ' strip, minus 62 pixels of fixed margin.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        ' The four footer labels share SubTotal equally; for example, SubTotal at 800 gives 200
        ' each.
        TQty.Width = SubTotal.Width / 4
        Balance.Width = SubTotal.Width / 4
        Total.Width = SubTotal.Width / 4
        Paid.Width = SubTotal.Width / 4
    End Sub
    ''' <summary>
    ''' Enables toolbar buttons from permission checks. Buttons that act on rows are disabled when
    ''' the grid is empty.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_CheckL(13)
        ' P05, which creates a new record, does not depend on the grid having rows.
        If DG.RowCount > 0 Then
            P03.Enabled = Users_CheckL(14)
            P04.Enabled = Users_CheckL(12)
            P06.Enabled = Users_CheckL(15)
            P09.Enabled = Users_CheckL(15)
            P10.Enabled = Users_CheckL(15)
            P11.Enabled = Users_CheckL(0)
            P12.Enabled = Users_CheckL(161)
        Else
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
            P11.Enabled = False
            P12.Enabled = False
        End If
        ' P08 is assigned again after the If, so its final state depends only on Users_CheckL(0),
        ' whatever the row count.
        P08.Enabled = Users_CheckL(0)
    End Sub
    ''' <summary>
    ''' Reloads the grid and the footer totals for the current filters. Every control event on the
    ''' form and every data-changing handler calls this.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        ' Bindings and the data source are detached before DT is cleared, so the grid does not
        ' hold on to the old rows during the reload.
        DG.DataBindings.Clear() : DG.DataMember = "" : DG.ClearSelection() : DG.DataSource = Nothing : DT.Clear()
        If DatabaseType Then
            ' [Number] is selected first so that grid column 0 is the record key. The ORDER BY
            ' [Date], [NumB] makes the renumbering done by P11 visible as sequential order.
            GSQLCmd = New SqlCommand("SELECT [Number], " & STable & " FROM ACC_F" & SWhere & TSFilter & " Order By [Date], [NumB]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader : DT.Load(GDR) : DG.DataSource = DT : GDR.Close()
            S_Enabled()
        Else
            AccessCmd = New OleDbCommand("SELECT [Number], " & STable & " FROM ACC_F" & SWhere & TSFilter & " Order By [Date], [NumB]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader : DT.Load(AccessDR) : DG.DataSource = DT : AccessDR.Close()
            S_Enabled()
        End If
        ' Applies the column widths and captions held in Field_List, Caption2_List and Width_List
        ' to DG.
        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)
        If DG.RowCount > 0 Then
            TQty.Text = "عدد الحوالات : " & DG.Rows.Count
            If DatabaseType Then
                ' The command object created above is reused, so these sums run on the same
                ' connection with the same WHERE and TSFilter as the grid.
                GSQLCmd.CommandText = "Select Sum([SolPay]) AS SMaden From [ACC_F]" & SWhere & TSFilter
                GDR = GSQLCmd.ExecuteReader : GDR.Read()
                Total.Text = "إجمالي الحوالات : " & Math.Round(GDR("SMaden"), Users_Digits)
                GDR.Close()
                ' Paid sums only rows whose SPay equals the value P12 writes. IsDBNull guards the
                ' case where no row matches, in which SUM returns NULL and 0 is shown instead.
                GSQLCmd.CommandText = "Select Sum([SolPay]) AS SMaden From [ACC_F]" & SWhere & TSFilter & " And [SPay] = " & "'" & "مسدد" & "'"
                GDR = GSQLCmd.ExecuteReader : GDR.Read()
                Paid.Text = "المسدد : " & Math.Round(If(IsDBNull(GDR("SMaden")), 0, GDR("SMaden")), Users_Digits)
                GDR.Close()
                ' Balance sums rows whose SPay differs from the paid value, using the same NULL
                ' guard.
                GSQLCmd.CommandText = "Select Sum([SolPay]) AS SMaden From [ACC_F]" & SWhere & TSFilter & " And [SPay] <> " & "'" & "مسدد" & "'"
                GDR = GSQLCmd.ExecuteReader : GDR.Read()
                Balance.Text = "المتبقي : " & Math.Round(If(IsDBNull(GDR("SMaden")), 0, GDR("SMaden")), Users_Digits)
                GDR.Close()
            Else
                AccessCmd.CommandText = "Select Sum([SolPay]) AS SMaden From [ACC_F]" & SWhere & TSFilter
                AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
                Total.Text = "إجمالي الحوالات : " & Math.Round(AccessDR("SMaden"), Users_Digits)
                AccessDR.Close()
                AccessCmd.CommandText = "Select Sum([SolPay]) AS SMaden From [ACC_F]" & SWhere & TSFilter & " And [SPay] = " & "'" & "مسدد" & "'"
                AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
                Paid.Text = "المسدد : " & Math.Round(If(IsDBNull(AccessDR("SMaden")), 0, AccessDR("SMaden")), Users_Digits)
                AccessDR.Close()
                AccessCmd.CommandText = "Select Sum([SolPay]) AS SMaden From [ACC_F]" & SWhere & TSFilter & " And [SPay] <> " & "'" & "مسدد" & "'"
                AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
                Balance.Text = "المتبقي : " & Math.Round(If(IsDBNull(AccessDR("SMaden")), 0, AccessDR("SMaden")), Users_Digits)
                AccessDR.Close()
            End If
        Else
            ' With no rows, the footer labels are reset to zero without querying.
            TQty.Text = "عدد الحوالات : 0"
            Balance.Text = "المتبقي : 0"
            Total.Text = "إجمالي الحوالات : 0"
            Paid.Text = "المسدد : 0"
        End If
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub FrmQA8_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close() : Exit Sub
        End If
        If e.KeyCode = Keys.F5 Then
            Flex_Ref() : Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Loads the City and Money combo lists and the date range, sizes the form, then does the first
    ''' refresh.
    ''' </summary>
    Private Sub FrmQA8_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Keeping Is_SP False while the combo boxes are filled makes NoInv_SelectedIndexChanged
        ' return early, so list loading does not trigger refreshes.
        Is_SP = False
        TSFilter = ""
        Read_Text(City, "ACC_F", "City")
        Read_Text(Money, "ACC_Y", "Money")
        ' Get_Dates sets both date pickers from table ACC_F before the first query uses them.
        Get_Dates(FDate.Value, TDate.Value, "ACC_F")
        Auto_Size()
        ' Is_SP must be True before Flex_Ref; otherwise Reading_Record would add [Number] = 0.
        Is_SP = True
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Empties the grid's table as the form closes.
    ''' </summary>
    Private Sub FrmQA8_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close() : Exit Sub
    End Sub
    ''' <summary>
    ''' T_NumRec = 3 tells FrmFilter which list this is. The filter is applied only when the dialog
    ''' sets PassGo, and it replaces the previous TSFilter.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        T_NumRec = 3 : FrmFilter.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Deletes each selected record together with its linked ACC_D and ACC_E rows. When the record
    ''' was sent, the effect of each ACC_E line is first reversed through Make_HR.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        On Error Resume Next
        ' Confirmation is asked only when Users_Check(1) passes. Otherwise vbYes is assumed and
        ' the delete proceeds.
        If Users_Check(1) Then
            T_NumRec = MsgBox("هل أنت متأكد من الحذف ؟", MsgBoxStyle.Critical + vbYesNo, STitle)
        Else
            T_NumRec = vbYes
        End If
        If T_NumRec = vbNo Then Exit Sub
        Dim Row As DataGridViewRow
        Dim i As Integer
        Me.Cursor = Cursors.WaitCursor
        Open_Net()
        ' Each iteration works on a freshly filled DS. DS.Clear at the end of the loop ensures
        ' that Rows(0) belongs to the current record.
        For Each Row In DG.SelectedRows
            ' Column 0 of the grid holds [Number], the ACC_F key.
            T_NumRec = DG.Item(0, Row.Index).Value
            If DatabaseType Then
                Adapt = New SqlDataAdapter("SELECT * FROM [ACC_F] Where [Number] = " & T_NumRec, GSQLConnection)
                Adapt.Fill(DS, "ACC_F")
            Else
                AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_F] Where [Number] = " & T_NumRec, AccessConnection)
                AAdapt.Fill(DS, "ACC_F")
            End If
            ' A record that no longer exists is skipped after clearing DS.
            If DS.Tables("ACC_F").Rows.Count = 0 Then DS.Clear() : Continue For
            tNumInv = DS.Tables("ACC_F").Rows(0).Item("NumRec").ToString
            ' [NumRec] of the ACC_F row is the [Number] of its ACC_D and ACC_E rows. Send is read
            ' as a Boolean from its text form.
            If CBool(DS.Tables("ACC_F").Rows(0).Item("Send").ToString) = True Then
                If DatabaseType Then
                    Adapt = New SqlDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & tNumInv, GSQLConnection)
                    Adapt.Fill(DS, "ACC_E")
                Else
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & tNumInv, AccessConnection)
                    AAdapt.Fill(DS, "ACC_E")
                End If
                For i = 0 To DS.Tables("ACC_E").Rows.Count - 1
                    If Val(DS.Tables("ACC_E").Rows(i).Item("Maden").ToString) <> 0 Then
                        ' The entry's amount is passed negated to Make_HR, with True for a Maden
                        ' line and False for a Daen line. This must happen before the ACC_E rows
                        ' are deleted below, because it reads them.
                        Make_HR(-Val(DS.Tables("ACC_E").Rows(i).Item("Maden").ToString), Val(DS.Tables("ACC_E").Rows(i).Item("SolM").ToString), DS.Tables("ACC_E").Rows(i).Item("Money").ToString, True, DS.Tables("ACC_E").Rows(i).Item("Code").ToString)
                    Else
                        Make_HR(-Val(DS.Tables("ACC_E").Rows(i).Item("Daen").ToString), Val(DS.Tables("ACC_E").Rows(i).Item("SolM").ToString), DS.Tables("ACC_E").Rows(i).Item("Money").ToString, False, DS.Tables("ACC_E").Rows(i).Item("Code").ToString)
                    End If
                Next
                DS.Tables("ACC_E").Clear()
            End If
            ' Dependent rows are deleted before the ACC_F row itself.
            Data_Delete("ACC_D", " Where [Number] = " & tNumInv)
            Data_Delete("ACC_E", " Where [Number] = " & tNumInv)
            Data_Delete("ACC_F", " Where [Number] = " & T_NumRec)
            ' The row is removed from the grid directly instead of reloading it. DoEvents keeps
            ' the form responsive during long deletions.
            DG.Rows.RemoveAt(Row.Index) : DS.Clear() : Application.DoEvents()
        Next
        Me.Cursor = Cursors.Default
        S_Enabled()
        Close_Net()
        ' Recomputes the footer the same way Flex_Ref does, reusing the existing SWhere and
        ' command objects without reloading the grid.
        If DG.RowCount > 0 Then
            TQty.Text = "عدد الحوالات : " & DG.Rows.Count
            If DatabaseType Then
                GSQLCmd.CommandText = "Select Sum([SolPay]) AS SMaden From [ACC_F]" & SWhere & TSFilter
                GDR = GSQLCmd.ExecuteReader : GDR.Read()
                Total.Text = "إجمالي الحوالات : " & Math.Round(GDR("SMaden"), Users_Digits)
                GDR.Close()
                GSQLCmd.CommandText = "Select Sum([SolPay]) AS SMaden From [ACC_F]" & SWhere & TSFilter & " And [SPay] = " & "'" & "مسدد" & "'"
                GDR = GSQLCmd.ExecuteReader : GDR.Read()
                Paid.Text = "المسدد : " & Math.Round(If(IsDBNull(GDR("SMaden")), 0, GDR("SMaden")), Users_Digits)
                GDR.Close()
                GSQLCmd.CommandText = "Select Sum([SolPay]) AS SMaden From [ACC_F]" & SWhere & TSFilter & " And [SPay] <> " & "'" & "مسدد" & "'"
                GDR = GSQLCmd.ExecuteReader : GDR.Read()
                Balance.Text = "المتبقي : " & Math.Round(If(IsDBNull(GDR("SMaden")), 0, GDR("SMaden")), Users_Digits)
                GDR.Close()
            Else
                AccessCmd.CommandText = "Select Sum([SolPay]) AS SMaden From [ACC_F]" & SWhere & TSFilter
                AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
                Total.Text = "إجمالي الحوالات : " & Math.Round(AccessDR("SMaden"), Users_Digits)
                AccessDR.Close()
                AccessCmd.CommandText = "Select Sum([SolPay]) AS SMaden From [ACC_F]" & SWhere & TSFilter & " And [SPay] = " & "'" & "مسدد" & "'"
                AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
                Paid.Text = "المسدد : " & Math.Round(If(IsDBNull(AccessDR("SMaden")), 0, AccessDR("SMaden")), Users_Digits)
                AccessDR.Close()
                AccessCmd.CommandText = "Select Sum([SolPay]) AS SMaden From [ACC_F]" & SWhere & TSFilter & " And [SPay] <> " & "'" & "مسدد" & "'"
                AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
                Balance.Text = "المتبقي : " & Math.Round(If(IsDBNull(AccessDR("SMaden")), 0, AccessDR("SMaden")), Users_Digits)
                AccessDR.Close()
            End If
        Else
            TQty.Text = "عدد الحوالات : 0"
            Balance.Text = "المتبقي : 0"
            Total.Text = "إجمالي الحوالات : 0"
            Paid.Text = "المسدد : 0"
        End If
    End Sub
    ''' <summary>
    ''' Opens FrmQN8 on the current row; double-clicking the grid does the same. It passes the
    ''' record through T_NumRec and reads Is_Save(23) afterwards to decide whether to refresh.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim NewFrm As New FrmQN8
        ' Slot 23 of the shared New_Edit and Is_Save arrays belongs to this record type. Editing
        ' is allowed only when P04 is enabled.
        New_Edit(23) = P04.Enabled
        DG.Focus() : Is_Save(23) = False
        ' T_NumRec must be set before the form is created and shown, since that is how FrmQN8
        ' receives the record key.
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)

        ' When Users_Check(10) passes, the form opens modeless and Show returns immediately, so
        ' the Is_Save check below sees the value as it stands at that moment.
        If Users_Check(10) Then
            NewFrm.Show(Me)
        Else
            NewFrm.ShowDialog(Me)
        End If
        If Is_Save(23) Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Opens FrmQN8 in new-record mode; T_NumRec = 0 means no existing record.
    ''' </summary>
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim NewFrm As New FrmQN8
        New_Edit(23) = True : T_NumRec = 0
        Is_Save(23) = False
        If Users_Check(10) Then
            NewFrm.Show(Me)
        Else
            NewFrm.ShowDialog(Me)
        End If
        If Is_Save(23) Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' The print header is a fixed title. The footer repeats the four total labels as they
    ''' currently read.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Header = "* قائمة الحوالات الواردة الصادرة *" : Footer = TQty.Text & "    " & Total.Text & "    " & Paid.Text & "    " & Balance.Text
        ClassPrinter.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Opens the column setup dialog for list 3, the same selector Get_Fields passes to
    ''' Read_Records. On PassGo, the column lists are rebuilt before the refresh so that STable
    ''' matches the new layout.
    ''' </summary>
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 3 : FrmFixed.ShowDialog(Me)
        If PassGo Then
            Get_Fields() : Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Exports the grid to an Excel file. FilterIndex 1 selects the .xlsx entry and 2 the .xls
    ''' entry, and the index is passed to Create_Excel_File.
    ''' </summary>
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        FrmMain.SaveFileDialog1.Filter = "Excel 2007 Workbook (*.xlsx) | *.xlsx|Excel 97-2003 Workbook (*.xls) | *.xls"
        FrmMain.SaveFileDialog1.FileName = ""
        FrmMain.SaveFileDialog1.Title = "Save As ..."
        FrmMain.SaveFileDialog1.InitialDirectory = ""
        FrmMain.SaveFileDialog1.ValidateNames = False
        FrmMain.SaveFileDialog1.ShowDialog()
        Me.Cursor = Cursors.WaitCursor
        ' A cancelled dialog leaves FileName empty, so no file is written.
        If FrmMain.SaveFileDialog1.FileName <> "" Then Create_Excel_File(FrmMain.SaveFileDialog1.FileName, DG, FrmMain.SaveFileDialog1.FilterIndex)
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Fills DS with full ACC_F rows matching the last refresh's filters and sends them to report
    ''' 12. DS is then cleared for the other handlers.
    ''' </summary>
    Private Sub P10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P10.Click
        If DatabaseType Then
            Adapt = New SqlDataAdapter("SELECT * FROM [ACC_F]" & SWhere & TSFilter & " Order By [Date], [NumB]", GSQLConnection)
            Adapt.Fill(DS, "ACC_F")
        Else
            AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_F]" & SWhere & TSFilter & " Order By [Date], [NumB]", AccessConnection)
            AAdapt.Fill(DS, "ACC_F")
        End If
        ClassReport.Print_Crystal(DS, 12, True) : DS.Clear()
    End Sub
    ''' <summary>
    ''' Renumbers every record of this kind by date. NumB becomes 1, 2, 3 and so on across all of
    ''' them, regardless of the screen filters, and linked ACC_D vouchers are created or updated
    ''' along the way.
    ''' </summary>
    Private Sub P11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P11.Click
        On Error Resume Next
        Dim NumRec As Integer, i As Integer
        Dim NumB As Integer
        If MsgBox("إنتبه ! أنت على وشك ترقيم لا يمكنك الرجوع عنه ، فهل أنت متأكد من الترقيم ؟", MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = vbYes Then
            Me.Cursor = Cursors.WaitCursor
            ' The local NumRec here is the running counter, not the column of the same name. It
            ' starts at 1 and increases by 1 per ACC_F row.
            Open_Net() : NumRec = 1
            If DatabaseType Then
                ' Ordering by [Date] and then [Number] fixes the sequence; for example, three
                ' records on the same date get consecutive numbers in order of their keys.
                Adapt = New SqlDataAdapter("SELECT * FROM [ACC_F] Where [NoInv] = 'واردة صادرة' Order By [Date], [Number]", GSQLConnection)
                Adapt.Fill(DS, "ACC_F")
            Else
                AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_F] Where [NoInv] = 'واردة صادرة' Order By [Date], [Number]", AccessConnection)
                AAdapt.Fill(DS, "ACC_F")
            End If
            For i = 0 To DS.Tables("ACC_F").Rows.Count - 1
                T_NumRec = DS.Tables("ACC_F").Rows(i).Item("Number").ToString
                ' Only records already linked to a voucher, with NumRec not 0, get ACC_D work.
                ' Unlinked rows still receive a new NumB.
                If Val(DS.Tables("ACC_F").Rows(i).Item("NumRec").ToString) <> 0 Then
                    If DatabaseType Then
                        Adapt = New SqlDataAdapter("SELECT * FROM [ACC_D] Where [Number] = " & DS.Tables("ACC_F").Rows(i).Item("NumRec").ToString, GSQLConnection)
                        Adapt.Fill(DS, "ACC_D")
                    Else
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_D] Where [Number] = " & DS.Tables("ACC_F").Rows(i).Item("NumRec").ToString, AccessConnection)
                        AAdapt.Fill(DS, "ACC_D")
                    End If
                    ' The link points to a missing ACC_D row, so a new voucher is created and
                    ' filled from the ACC_F row.
                    If DS.Tables("ACC_D").Rows.Count = 0 Then
                        ' Read_NumB_ACC_D supplies the voucher's NumB through NumB. Add_Rec_Empty
                        ' then inserts an empty ACC_D row and returns its key.
                        Read_NumB_ACC_D("واردة صادرة", NumB, TTi)
                        tNumInv = Add_Rec_Empty(12, "ACC_D")
                        Data_UpDate("ACC_D", "[NumB] = " & NumB & ", [NumRec] = '" & NumRec & "', [Date] = '" & Format(CDate(DS.Tables("ACC_F").Rows(i).Item("Date").ToString), S_Date) & "', [NumInv] = " & Val(DS.Tables("ACC_F").Rows(i).Item("Number").ToString) & ", [Code] = 5, [NoInv] = '" & Replace(DS.Tables("ACC_F").Rows(i).Item("NoInv").ToString, "'", "''") & "', [Money] = '" & Replace(Users_Money1, "'", "''") & "', [RMoney] = '" & Replace(Users_RmzMoney1, "'", "''") & "', [SolM] = " & Users_SolM1 & ", [Note] = '" & Replace(DS.Tables("ACC_F").Rows(i).Item("Note").ToString, "'", "''") & "', [SSend] = '" & Replace(DS.Tables("ACC_F").Rows(i).Item("SSend").ToString, "'", "''") & "', [SP] = " & Change_To_String(DS.Tables("ACC_F").Rows(i).Item("SP").ToString) & ", [Audit] = " & Change_To_String(DS.Tables("ACC_F").Rows(i).Item("Audit").ToString) & ", [Send] = " & Change_To_String(DS.Tables("ACC_F").Rows(i).Item("Send").ToString), " Where [Number] = " & tNumInv)
                        ' Repoints the ACC_F row at the newly created voucher.
                        Data_UpDate("ACC_F", "[NumRec] = " & tNumInv, " Where [Number] = " & T_NumRec)
                    Else
                        tNumInv = DS.Tables("ACC_F").Rows(i).Item("NumRec").ToString
                        ' For an existing voucher, only its sequence text and note are refreshed.
                        Data_UpDate("ACC_D", "[NumRec] = '" & NumRec & "', [Note] = '" & Replace(DS.Tables("ACC_F").Rows(i).Item("Note").ToString, "'", "''") & "'", " Where [Number] = " & tNumInv)
                    End If
                    DS.Tables("ACC_D").Clear()
                End If
                ' The counter is written to ACC_F.NumB for every row, linked or not.
                Data_UpDate("ACC_F", "[NumB] = " & NumRec, " Where [Number] = " & T_NumRec)
                Application.DoEvents() : NumRec = NumRec + 1
            Next
            Me.Cursor = Cursors.Default
            Close_Net() : DS.Clear() : Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Inserts one ACC_E line under voucher T_NumRec with line number NumP, the description gStr
    ''' and the date SDate. These globals must be set by the caller first. When Send is True, the
    ''' amount is also posted through Make_HR with the same sign, the opposite of the negation used
    ''' in P03.
    ''' </summary>
    Private Sub Add_Rec(ByVal Sol As Double, ByVal SCode As String, ByVal SName As String, ByVal NumCode As Integer, ByVal tMoney As String, ByVal tRMoney As String, ByVal tSolM As Double, ByVal TF As Boolean, ByVal Send As Boolean)
        On Error Resume Next
        ' Both inserts write the same value order; only the column list swaps [Maden] and [Daen].
        ' TF True puts Sol in Maden with Daen 0, and False puts Sol in Daen with Maden 0.
        If TF Then
            Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [Date]", T_NumRec & ", " & NumP & ", '" & Replace(tMoney, "'", "''") & "', '" & Replace(tRMoney, "'", "''") & "', " & tSolM & ", " & NumCode & ", '" & Replace(SCode, "'", "''") & "', '" & Replace(SName, "'", "''") & "', " & Sol & ", 0, '" & Replace(gStr, "'", "''") & "', " & Change_To_String(False) & ", '" & Format(SDate.Value, S_Date) & "'")
        Else
            Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Daen], [Maden], [Note], [Abeer], [Date]", T_NumRec & ", " & NumP & ", '" & Replace(tMoney, "'", "''") & "', '" & Replace(tRMoney, "'", "''") & "', " & tSolM & ", " & NumCode & ", '" & Replace(SCode, "'", "''") & "', '" & Replace(SName, "'", "''") & "', " & Sol & ", 0, '" & Replace(gStr, "'", "''") & "', " & Change_To_String(False) & ", '" & Format(SDate.Value, S_Date) & "'")
        End If
        If Send Then
            If TF Then
                Sol = Make_HR(Sol, tSolM, tMoney, True, SCode)
            Else
                Sol = Make_HR(Sol, tSolM, tMoney, False, SCode)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Marks each selected unpaid record as paid to the account chosen in FrmQP5. It then adds the
    ''' payment lines to the record's ACC_E voucher and resets the ACC_D totals.
    ''' </summary>
    Private Sub P12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P12.Click
        On Error Resume Next
        Dim NewFrm As New FrmQP5, TotalPay As Double
        If NewFrm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' The ACC_E lines that Add_Rec writes take their date from SDate, so it is set to
            ' today before the loop.
            TotalPay = 0 : SDate.Value = Now.Date
            Dim Row As DataGridViewRow : Me.Cursor = Cursors.WaitCursor : Open_Net()
            For Each Row In DG.SelectedRows
                If DatabaseType Then
                    Adapt = New SqlDataAdapter("SELECT * FROM [ACC_F] Where [Number] = " & DG.Item(0, Row.Index).Value, GSQLConnection)
                    Adapt.Fill(DS, "ACC_F")
                Else
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_F] Where [Number] = " & DG.Item(0, Row.Index).Value, AccessConnection)
                    AAdapt.Fill(DS, "ACC_F")
                End If
                ' Records already carrying the paid SPay value are skipped, and only the ACC_F
                ' table is cleared.
                If DS.Tables("ACC_F").Rows(0).Item("SPay").ToString = "مسدد" Then
                    DS.Tables("ACC_F").Clear()
                Else
                    ' Stores the paying account, the paid marker and today's date in [LastDate] on
                    ' the ACC_F row.
                    Data_UpDate("ACC_F", "[NumCode] = " & NewFrm.NumCode2 & ", [Code] = '" & Replace(NewFrm.Code2.Text, "'", "''") & "', [Name] = '" & Replace(NewFrm.Name2.Text, "'", "''") & "', [SPay] = 'مسدد', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & DG.Item(0, Row.Index).Value)

                    ' T_NumRec now holds the linked voucher key, which Add_Rec uses as the
                    ' [Number] of each new ACC_E line.
                    T_NumRec = DS.Tables("ACC_F").Rows(0).Item("NumRec").ToString

                    gStr = "قيمة حوالة مع العمولة : " & DS.Tables("ACC_F").Rows(0).Item("Pay").ToString & " " & DS.Tables("ACC_F").Rows(0).Item("RMoney1").ToString & " - لصالح السيد : " & DS.Tables("ACC_F").Rows(0).Item("TName").ToString & " - " & DS.Tables("ACC_F").Rows(0).Item("City").ToString
                    NumP = 4 : Add_Rec(Val(DS.Tables("ACC_F").Rows(0).Item("Pay").ToString), Users_Code2, Users_Name2, Users_NumCode2, DS.Tables("ACC_F").Rows(0).Item("Money").ToString, DS.Tables("ACC_F").Rows(0).Item("RMoney").ToString, Val(DS.Tables("ACC_F").Rows(0).Item("SolM").ToString), True, CBool(DS.Tables("ACC_F").Rows(0).Item("Send").ToString))

                    NumP = 5 : Add_Rec(Val(DS.Tables("ACC_F").Rows(0).Item("Pay").ToString) + Val(DS.Tables("ACC_F").Rows(0).Item("Comm2").ToString), Users_Code2, Users_Name2, Users_NumCode2, DS.Tables("ACC_F").Rows(0).Item("Money1").ToString, DS.Tables("ACC_F").Rows(0).Item("RMoney1").ToString, Val(DS.Tables("ACC_F").Rows(0).Item("SolM1").ToString), False, CBool(DS.Tables("ACC_F").Rows(0).Item("Send").ToString))
                    '--------------------------------------------------------------------------------
                    If Val(DS.Tables("ACC_F").Rows(0).Item("NumCode3").ToString) <> 0 And Val(DS.Tables("ACC_F").Rows(0).Item("Comm3").ToString) <> 0 Then
                        ' When both NumCode3 and Comm3 are nonzero, a further credit line of Comm3
                        ' goes to the third account with the next NumP, here 6.
                        NumP = NumP + 1
                        gStr = "عمولة حوالة : " & DS.Tables("ACC_F").Rows(0).Item("Pay").ToString & " " & DS.Tables("ACC_F").Rows(0).Item("RMoney1").ToString & " - لصالح السيد : " & DS.Tables("ACC_F").Rows(0).Item("TName").ToString & " - " & DS.Tables("ACC_F").Rows(0).Item("City").ToString
                        Add_Rec(Val(DS.Tables("ACC_F").Rows(0).Item("Comm3").ToString), DS.Tables("ACC_F").Rows(0).Item("Code3").ToString, DS.Tables("ACC_F").Rows(0).Item("Name3").ToString, DS.Tables("ACC_F").Rows(0).Item("NumCode3").ToString, DS.Tables("ACC_F").Rows(0).Item("Money").ToString, DS.Tables("ACC_F").Rows(0).Item("RMoney").ToString, Val(DS.Tables("ACC_F").Rows(0).Item("SolM").ToString), False, CBool(DS.Tables("ACC_F").Rows(0).Item("Send").ToString))
                    End If
                    '--------------------------------------------------------------------------------
                    CardG_Maden = Math.Round((Val(DS.Tables("ACC_F").Rows(0).Item("Comm").ToString) * Val(DS.Tables("ACC_F").Rows(0).Item("SolM1").ToString)) - (Val(DS.Tables("ACC_F").Rows(0).Item("Comm1").ToString) * Val(DS.Tables("ACC_F").Rows(0).Item("SolM1").ToString)) - Val(DS.Tables("ACC_F").Rows(0).Item("Comm2").ToString) - (Val(DS.Tables("ACC_F").Rows(0).Item("Comm3").ToString) * Val(DS.Tables("ACC_F").Rows(0).Item("SolM1").ToString)), 2)
                    ' The difference line takes the next NumP, so it is 6 or 7 depending on
                    ' whether the Comm3 line was added.
                    If Val(DS.Tables("ACC_F").Rows(0).Item("NumCode3").ToString) <> 0 And CardG_Maden <> 0 Then
                        NumP = NumP + 1
                        gStr = "فروقات عمولة حوالة : " & DS.Tables("ACC_F").Rows(0).Item("Pay").ToString & " " & DS.Tables("ACC_F").Rows(0).Item("RMoney1").ToString & " - لصالح السيد : " & DS.Tables("ACC_F").Rows(0).Item("TName").ToString & " - " & DS.Tables("ACC_F").Rows(0).Item("City").ToString
                        Add_Rec(CardG_Maden, DS.Tables("ACC_F").Rows(0).Item("Code3").ToString, DS.Tables("ACC_F").Rows(0).Item("Name3").ToString, DS.Tables("ACC_F").Rows(0).Item("NumCode3").ToString, DS.Tables("ACC_F").Rows(0).Item("Money1").ToString, DS.Tables("ACC_F").Rows(0).Item("RMoney1").ToString, Val(DS.Tables("ACC_F").Rows(0).Item("SolM1").ToString), False, CBool(DS.Tables("ACC_F").Rows(0).Item("Send").ToString))
                    End If
                    If DatabaseType Then
                        ' The voucher header is loaded after the lines are added, so that its
                        ' current Maden can be read.
                        Adapt = New SqlDataAdapter("SELECT * FROM [ACC_D] Where [Number] = " & T_NumRec, GSQLConnection)
                        Adapt.Fill(DS, "ACC_D")
                    Else
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_D] Where [Number] = " & T_NumRec, AccessConnection)
                        AAdapt.Fill(DS, "ACC_D")
                    End If
                    ' Adds SolPay, Comm3, the voucher's existing Maden and CardG_Maden, rounded to
                    ' Users_Digits.
                    TotalPay = Math.Round(Val(DS.Tables("ACC_F").Rows(0).Item("SolPay").ToString) + Val(DS.Tables("ACC_F").Rows(0).Item("Comm3").ToString) + Val(DS.Tables("ACC_D").Rows(0).Item("Maden").ToString + CardG_Maden), Users_Digits)
                    ' The total is written to both Maden and Daen of the voucher. DS is then
                    ' cleared so that the next selected row starts empty.
                    Data_UpDate("ACC_D", "[Maden] = " & TotalPay & ", [Daen] = " & TotalPay, " Where [Number] = " & T_NumRec)
                    DS.Clear()
                End If
            Next : Close_Net() : Me.Cursor = Cursors.Default
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Selecting a Money or City item refreshes the list, but only after loading has finished and
    ''' set Is_SP to True.
    ''' </summary>
    Private Sub NoInv_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Money.SelectedIndexChanged, City.SelectedIndexChanged
        If Not Is_SP Then Exit Sub
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Pressing Enter in any filter control applies all filters at once.
    ''' </summary>
    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Name2.KeyDown, Name1.KeyDown, FDate.KeyDown, TDate.KeyDown, TSName.KeyDown, Code2.KeyDown, TPhone.KeyDown, Note.KeyDown, Code1.KeyDown, SolPay.KeyDown, City.KeyDown, Money.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Toggling any filter checkbox refreshes immediately.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox5.CheckedChanged, CheckBox6.CheckedChanged, CheckBox7.CheckedChanged
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Enter in the grid opens the current record just as P04 does.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' SuppressKeyPress stops the grid from also handling Enter and moving to the next row.
            e.SuppressKeyPress = True : Dim NewFrm As New FrmQN8
            New_Edit(23) = P04.Enabled : Is_Save(23) = False
            T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
            If Users_Check(10) Then
                NewFrm.Show(Me)
            Else
                NewFrm.ShowDialog(Me)
            End If
            If Is_Save(23) Then Flex_Ref()
        End If
    End Sub
End Class
