' A searchable list of the ACC_K records. Reading_Record turns the date range, text boxes, check
' boxes and the checked SPay items into a WHERE clause kept in SWhere. Flex_Ref adds the user
' filter TSFilter, loads the grid and sums Amount for the two NoInv kinds. The toolbar actions
' reuse that same SWhere/TSFilter pair and the shared DS dataset, clearing DS after each use.
' Those actions are delete, edit/new through FrmQN5, renumbering, and a settlement entry written
' to ACC_D/ACC_E through Add_Rec. Every query has a SQL Server form and an Access form, chosen by
' DatabaseType.
Imports System.Data.SqlClient
Public Class FrmQA5
    ''' <summary>
    ''' Holds the width difference computed in the resize handler.
    ''' </summary>
    Dim Xi As Integer
    ''' <summary>
    ''' Grid data source; cleared and refilled in place on each refresh so the grid binding can be
    ''' set again.
    ''' </summary>
    Dim DT As New DataTable
    ''' <summary>
    ''' Shared work dataset, filled per record by the action handlers and cleared afterwards so that
    ''' Rows(0) of a table is always the record just fetched.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' The four lists are kept index-parallel: entry n of each describes grid column n.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Adapt As SqlDataAdapter = New SqlDataAdapter
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    Dim AAdapt As New OleDb.OleDbDataAdapter
    ''' <summary>
    ''' Extra condition returned by the filter dialog; it is appended straight after SWhere, so it
    ''' must read as a continuation of that condition or be empty.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' Last WHERE clause built by Reading_Record; the total queries and the report in P10 reuse it.
    ''' </summary>
    Dim SWhere As String
    ''' <summary>
    ''' Column list that Get_Fields passes to Read_Records and Flex_Ref places after [Number] in the
    ''' SELECT.
    ''' </summary>
    Dim STable As String
    ''' <summary>
    ''' Builds the WHERE clause into S1. Every condition is joined with And, so each check box and
    ''' permission can only narrow the result. Dates and booleans are written as quoted strings for
    ''' SQL Server, and with # delimiters and bare True/False for Access.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        If DatabaseType Then
            S1 = " Where [TDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        Else
            S1 = " Where [TDate] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "#"
        End If
        ' Each text box becomes Like '%text%', so an empty box matches any non-null value in that
        ' column; rows holding NULL there are excluded by SQL's LIKE rules even when the box is
        ' empty.
        S1 = S1 & " And [Code1] Like '%" & Replace(Code1.Text, "'", "''") & "%' And [Name1] Like '%" & Replace(Name1.Text, "'", "''") & _
            "%' And [Code2] Like '%" & Replace(Code2.Text, "'", "''") & "%' And [Name2] Like '%" & Replace(Name2.Text, "'", "''") & _
            "%' And [Code3] Like '%" & Replace(Code3.Text, "'", "''") & "%' And [Name3] Like '%" & Replace(Name3.Text, "'", "''") & _
            "%' And [CCode] Like '%" & Replace(CCode.Text, "'", "''") & "%' And [Customer] Like '%" & Replace(Customer.Text, "'", "''") & _
            "%' And [Note] Like '%" & Replace(Note.Text, "'", "''") & "%' And [NumDoc] Like '%" & Replace(NumDoc.Text, "'", "''") & _
            "%' And [NoInv] Like '%" & NoInv.Text & "%' And [Type] Like '%" & Replace(SType.Text, "'", "''") & "%'" & SSP(3)
        ' gStr is reused here to collect the OR group for the SPay list and must start empty.
        gStr = ""
        ' Lacking permission 47 limits the list to Send = False and lacking 48 limits it to Send =
        ' True; a user lacking both gets both conditions and therefore no rows.
        If Not Users_CheckL(47) And DatabaseType Then S1 = S1 & " And [Send] = 'False'"
        If Not Users_CheckL(47) And Not DatabaseType Then S1 = S1 & " And [Send] = False"
        If Not Users_CheckL(48) And DatabaseType Then S1 = S1 & " And [Send] = 'True'"
        If Not Users_CheckL(48) And Not DatabaseType Then S1 = S1 & " And [Send] = True"
        If Not Users_CheckL(50) And DatabaseType Then S1 = S1 & " And [Audit] = 'False'"
        If Not Users_CheckL(50) And Not DatabaseType Then S1 = S1 & " And [Audit] = False"
        ' The check boxes add fixed conditions independently, so ticking both boxes of an opposite
        ' pair (1 and 2, or 3 and 4) also yields an empty list.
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
        ' Ticking CheckBox6 excludes one SPay value and keeps only rows dated up to today.
        If CheckBox6.Checked And DatabaseType Then S1 = S1 & " And [SPay] <> 'مسدد' And [TDate] <= '" & Format(Now.Date, R_Date) & "'"
        If CheckBox6.Checked And Not DatabaseType Then S1 = S1 & " And [SPay] <> 'مسدد' And [TDate] <= #" & Format(Now.Date, R_Date) & "#"
        ' The checked SPay items are combined with Or inside one bracket, e.g. two checked status
        ' items give " And ([SPay] = 'a' Or [SPay] = 'b')". One listed item tests EmDate instead
        ' of SPay.
        For i As Integer = 0 To SPay.Items.Count - 1
            If SPay.GetItemChecked(i) Then
                ' The first item that matches a Case opens the bracket. An item falling into Case
                ' Else leaves gStr empty, so the next matching item is treated as the first.
                If gStr = "" Then
                    Select Case SPay.Items.Item(i)
                        Case "مسدد", "جزئي", "غير مسدد", "مرتجع", "مظهر"
                            gStr = " And ([SPay] = '" & SPay.Items.Item(i) & "'"
                        Case "إعادة من التظهير"
                            gStr = " And ([EmDate] <> ''"
                        Case Else

                    End Select
                Else
                    Select Case SPay.Items.Item(i)
                        Case "مسدد", "جزئي", "غير مسدد", "مرتجع", "مظهر"
                            gStr = gStr & " Or [SPay] = '" & SPay.Items.Item(i) & "'"
                        Case "إعادة من التظهير"
                            gStr = gStr & " Or [EmDate] <> ''"
                        Case Else

                    End Select
                End If
            End If
        Next
        ' The closing bracket is added only when at least one item opened the group.
        If gStr <> "" Then S1 = S1 & gStr & ")"
        ' While Is_SP is False the clause asks for [Number] = 0.
        If Not Is_SP Then S1 = S1 & " And [Number] = 0"
    End Sub
    ''' <summary>
    ''' Rebuilds the column lists. Entry 0 is always the [Number] key with width 0 and empty
    ''' captions, so it lines up with the [Number] that Flex_Ref selects first. Read_Records then
    ''' appends the remaining columns for list set 12.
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
        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 12)
    End Sub
    ''' <summary>
    ''' Loads the column lists and places the form inside the main window, 20 pixels from its
    ''' top-left corner. CheckBox5 is shown only with permission 46.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Get_Fields()
        Me.Top = 20 : Me.Left = 20 : Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        CheckBox5.Visible = Users_CheckL(46)
    End Sub
    ''' <summary>
    ''' Keeps the filter area and grid matched to the form width. Xi is the change in GroupBox1
    ''' width. The right-hand label/box pairs are moved by Xi, while the name, customer, note and
    ''' summary boxes are widened by it. For example, a group box 900 wide on a form resized to 1040
    ''' becomes 1000, so Xi = 100.
    ''' </summary>
    Private Sub FrmQA5_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi
        DG.Width = DG.Width + Xi
        Label3.Left = Label3.Left + Xi : FDate.Left = FDate.Left + Xi
        Label4.Left = Label4.Left + Xi : TDate.Left = TDate.Left + Xi
        Label9.Left = Label9.Left + Xi : NumDoc.Left = NumDoc.Left + Xi
        Label5.Left = Label5.Left + Xi : NoInv.Left = NoInv.Left + Xi
        Label10.Left = Label10.Left + Xi : SType.Left = SType.Left + Xi
        Label1.Left = Label1.Left + Xi : Code1.Left = Code1.Left + Xi
        Name1.Width = Name1.Width + Xi
        Label2.Left = Label2.Left + Xi : Code2.Left = Code2.Left + Xi
        Name2.Width = Name2.Width + Xi
        Label6.Left = Label6.Left + Xi : Code3.Left = Code3.Left + Xi
        Name3.Width = Name3.Width + Xi
        Label11.Left = Label11.Left + Xi : CCode.Left = CCode.Left + Xi
        Customer.Width = Customer.Width + Xi
        Label12.Left = Label12.Left + Xi
        Note.Width = Note.Width + Xi
        SubTotal.Width = SubTotal.Width + Xi
        ' The grid height is what is left after the tool strip, filter group and summary panel,
        ' minus a 62 pixel margin.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height _
            - SubTotal.Height - 62
        ' The three summary labels share the summary panel equally; a 600 pixel panel gives 200
        ' each.
        TQty.Width = SubTotal.Width / 3 : Daen.Width = SubTotal.Width / 3
        Maden.Width = SubTotal.Width / 3
    End Sub
    ''' <summary>
    ''' Enables the toolbar from user permissions. Row-dependent buttons are disabled when the grid
    ''' is empty.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_CheckL(43)
        If DG.RowCount > 0 Then
            P03.Enabled = Users_CheckL(44)
            P04.Enabled = Users_CheckL(42)
            P06.Enabled = Users_CheckL(45)
            P09.Enabled = Users_CheckL(45)
            P10.Enabled = Users_CheckL(45)
            P11.Enabled = Users_CheckL(0)
            P12.Enabled = Users_CheckL(42)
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
        ' P08 is set after the branch, so it always ends as Users_CheckL(0) whether or not the
        ' grid has rows.
        P08.Enabled = Users_CheckL(0)
        ' New and renumber act on the NoInv value, so both are disabled when no NoInv is chosen.
        If NoInv.Text = "" Then
            P05.Enabled = False
            P11.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds SWhere, unbinds the grid, reloads DT from the database and rebinds it. It then
    ''' applies column captions and widths, and computes the count and the two Amount totals. The
    ''' order matters: DT is cleared only after the grid has been detached.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()
        If DatabaseType Then
            ' The same WHERE text feeds both the list and the totals below, so the totals always
            ' describe the rows shown.
            GSQLCmd = New SqlCommand("SELECT [Number], " & STable & " FROM ACC_K" & SWhere & TSFilter & " Order By [TDate], [NumB]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader()
            DT.Load(GDR)
            DG.DataSource = DT : GDR.Close()
            S_Enabled()
        Else
            AccessCmd = New OleDb.OleDbCommand("SELECT [Number], " & STable & " FROM ACC_K" & SWhere & TSFilter & " Order By [TDate], [NumB]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader()
            DT.Load(AccessDR)
            DG.DataSource = DT : AccessDR.Close()
            S_Enabled()
        End If
        ' Uses the parallel lists from Get_Fields; their entry order must match the selected
        ' columns.
        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)
        If DG.RowCount > 0 Then
            TQty.Text = "عدد المستندات : " & DG.Rows.Count
            If DatabaseType Then
                ' The command object from the list query is reused with new text. Each SUM adds a
                ' NoInv condition for one document kind. SUM returns NULL when no row matches,
                ' which is shown as 0; other values are rounded to Users_Digits.
                GSQLCmd.CommandText = "Select Sum([Amount]) AS SMaden From [ACC_K]" & SWhere & TSFilter & " And [NoInv] = 'أوراق قبض'"
                GDR = GSQLCmd.ExecuteReader() : GDR.Read()
                Maden.Text = "إجمالي  القبض : " & Math.Round(IIf(IsDBNull(GDR("SMaden")), 0, GDR("SMaden")), Users_Digits) : GDR.Close()
                GSQLCmd.CommandText = "Select Sum([Amount]) AS SMaden From [ACC_K]" & SWhere & TSFilter & " And [NoInv] = 'أوراق دفع'"
                GDR = GSQLCmd.ExecuteReader() : GDR.Read()
                Daen.Text = "إجمالي الدفع : " & Math.Round(IIf(IsDBNull(GDR("SMaden")), 0, GDR("SMaden")), Users_Digits) : GDR.Close()
            Else
                AccessCmd.CommandText = "Select Sum([Amount]) AS SMaden From [ACC_K]" & SWhere & TSFilter & " And [NoInv] = 'أوراق قبض'"
                AccessDR = AccessCmd.ExecuteReader() : AccessDR.Read()
                Maden.Text = "إجمالي  القبض : " & Math.Round(IIf(IsDBNull(AccessDR("SMaden")), 0, AccessDR("SMaden")), Users_Digits) : AccessDR.Close()
                AccessCmd.CommandText = "Select Sum([Amount]) AS SMaden From [ACC_K]" & SWhere & TSFilter & " And [NoInv] = 'أوراق دفع'"
                AccessDR = AccessCmd.ExecuteReader() : AccessDR.Read()
                Daen.Text = "إجمالي الدفع : " & Math.Round(IIf(IsDBNull(AccessDR("SMaden")), 0, AccessDR("SMaden")), Users_Digits) : AccessDR.Close()
            End If
        Else
            TQty.Text = "عدد المستندات : 0"
            Maden.Text = "إجمالي  القبض : 0"
            Daen.Text = "إجمالي الدفع : 0"
        End If
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub DG_CellFormatting(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.PaleTurquoise
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub FrmQA5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Is_SP is held False while SType is filled, so the selection handlers skip refreshing during
    ''' setup. It is set True just before the first refresh, so Reading_Record does not add [Number]
    ''' = 0 to that refresh.
    ''' </summary>
    Private Sub FrmQA5_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Is_SP = False
        Read_Text(SType, "ACC_K", "Type")
        Get_Dates_K(FDate.Value, TDate.Value)
        TSFilter = ""
        Auto_Size()
        Is_SP = True
        Flex_Ref()
    End Sub
    Private Sub FrmQA5_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' T_NumRec = 12 tells the shared filter dialog which list it serves. PassGo reports whether
    ''' the user confirmed, and SFilter then holds the condition to keep.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        T_NumRec = 12
        FrmFilter.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Deletes the selected records. Confirmation is asked only when Users_Check(1) is set;
    ''' otherwise 6 (the Yes result) is assumed. T_NumRec first holds that answer and is then reused
    ''' for each record number.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        On Error Resume Next
        If Users_Check(1) Then
            T_NumRec = MsgBox("هل أنت متأكد من الحذف ؟", MsgBoxStyle.YesNo + MsgBoxStyle.Critical, STitle)
        Else
            T_NumRec = 6
        End If
        If T_NumRec = 6 Then
            Me.Cursor = Cursors.WaitCursor
            Open_Net()
            Dim Row As DataGridViewRow
            Dim I As Integer
            ' Each selected record is fetched alone into DS, so Rows(0) is that record; DS.Clear
            ' at the end of the pass keeps this true for the next record.
            For Each Row In DG.SelectedRows()
                T_NumRec = DG.Item(0, Row.Index).Value
                If DatabaseType Then
                    Adapt = New SqlDataAdapter("SELECT * FROM [ACC_K] Where [Number] = " & T_NumRec, _
                       GSQLConnection)
                    Adapt.Fill(DS, "ACC_K")
                Else
                    AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_K] Where [Number] = " & T_NumRec, _
                       AccessConnection)
                    AAdapt.Fill(DS, "ACC_K")
                End If
                ' NumRec1 is the linked entry number and is zero when there is none.
                tNumInv = DS.Tables("ACC_K").Rows(0).Item("NumRec1").ToString
                ' A record marked Part1 with a linked entry cannot be deleted. Nor can one whose
                ' linked entry coexists with any non-zero NumRec2 to NumRec5.
                If DS.Tables("ACC_K").Rows(0).Item("Part1").ToString And Not tNumInv = 0 Then
                    MsgBox("لا تستطيع حذف المستند لأنه جزء من سند قيد إجمالي", MsgBoxStyle.Exclamation, STitle)
                ElseIf Not Val(DS.Tables("ACC_K").Rows(0).Item("NumRec1").ToString) = 0 And _
                    (Not Val(DS.Tables("ACC_K").Rows(0).Item("NumRec2").ToString) = 0 Or _
                    Not Val(DS.Tables("ACC_K").Rows(0).Item("NumRec3").ToString) = 0 Or _
                    Not Val(DS.Tables("ACC_K").Rows(0).Item("NumRec4").ToString) = 0 Or _
                    Not Val(DS.Tables("ACC_K").Rows(0).Item("NumRec5").ToString) = 0) Then
                    MsgBox("لا تستطيع حذف المستند لارتباطه بسند قيد تسديد أو حركة أوراق مالية", MsgBoxStyle.Exclamation, STitle)
                Else
                    ' For a posted record with an entry, each ACC_E line is replayed through
                    ' Make_HR, Make_HR_A and Ins_To_Pay with its amount negated. A line with
                    ' non-zero Maden is passed as debit (True), any other line as credit using
                    ' Daen.
                    If DS.Tables("ACC_K").Rows(0).Item("Send").ToString And Not tNumInv = 0 Then
                        If DatabaseType Then
                            Adapt = New SqlDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & tNumInv, GSQLConnection)
                            Adapt.Fill(DS, "ACC_E")
                        Else
                            AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & tNumInv, AccessConnection)
                            AAdapt.Fill(DS, "ACC_E")
                        End If
                        For I = 0 To DS.Tables("ACC_E").Rows.Count - 1
                            If Not Val(DS.Tables("ACC_E").Rows(I).Item("Maden").ToString) = 0 Then
                                Make_HR(-Val(DS.Tables("ACC_E").Rows(I).Item("Maden").ToString), Val(DS.Tables("ACC_E").Rows(I).Item("SolM").ToString), DS.Tables("ACC_E").Rows(I).Item("Money").ToString, True, DS.Tables("ACC_E").Rows(I).Item("Code").ToString)
                                Make_HR_A(-Val(DS.Tables("ACC_E").Rows(I).Item("Maden").ToString), Val(DS.Tables("ACC_E").Rows(I).Item("SolM").ToString), DS.Tables("ACC_E").Rows(I).Item("Money").ToString, True, DS.Tables("ACC_E").Rows(I).Item("CCode").ToString)
                                Ins_To_Pay(-Val(DS.Tables("ACC_E").Rows(I).Item("Maden").ToString), Val(DS.Tables("ACC_E").Rows(I).Item("Type").ToString), Val(DS.Tables("ACC_E").Rows(I).Item("NumDoc").ToString), False, Val(DS.Tables("ACC_E").Rows(I).Item("SolM").ToString), Val(DS.Tables("ACC_E").Rows(I).Item("Number").ToString), DS.Tables("ACC_E").Rows(I).Item("Date").ToString, DS.Tables("ACC_E").Rows(I).Item("Code").ToString, DS.Tables("ACC_E").Rows(I).Item("Name").ToString, Val(DS.Tables("ACC_E").Rows(I).Item("NumCode").ToString))
                            Else
                                Make_HR(-Val(DS.Tables("ACC_E").Rows(I).Item("Daen").ToString), Val(DS.Tables("ACC_E").Rows(I).Item("SolM").ToString), DS.Tables("ACC_E").Rows(I).Item("Money").ToString, False, DS.Tables("ACC_E").Rows(I).Item("Code").ToString)
                                Make_HR_A(-Val(DS.Tables("ACC_E").Rows(I).Item("Daen").ToString), Val(DS.Tables("ACC_E").Rows(I).Item("SolM").ToString), DS.Tables("ACC_E").Rows(I).Item("Money").ToString, False, DS.Tables("ACC_E").Rows(I).Item("CCode").ToString)
                                Ins_To_Pay(-Val(DS.Tables("ACC_E").Rows(I).Item("Daen").ToString), Val(DS.Tables("ACC_E").Rows(I).Item("Type").ToString), Val(DS.Tables("ACC_E").Rows(I).Item("NumDoc").ToString), True, Val(DS.Tables("ACC_E").Rows(I).Item("SolM").ToString), Val(DS.Tables("ACC_E").Rows(I).Item("Number").ToString), DS.Tables("ACC_E").Rows(I).Item("Date").ToString, DS.Tables("ACC_E").Rows(I).Item("Code").ToString, DS.Tables("ACC_E").Rows(I).Item("Name").ToString, Val(DS.Tables("ACC_E").Rows(I).Item("NumCode").ToString))
                            End If
                        Next I
                        DS.Tables("ACC_E").Clear()
                    End If
                    ' The entry's ACC_D header and ACC_E lines are deleted first, then the ACC_K
                    ' record, and the grid row is removed so the list need not be reloaded.
                    Data_Delete("ACC_D", " Where [Number] = " & tNumInv)
                    Data_Delete("ACC_E", " Where [Number] = " & tNumInv)
                    Data_Delete("ACC_K", " Where [Number] = " & T_NumRec)
                    DG.Rows.RemoveAt(Row.Index)
                End If
                DS.Clear()
                ' Lets the window repaint between records during a long delete.
                Application.DoEvents()
            Next
            Me.Cursor = Cursors.Default : S_Enabled()
            Close_Net()
            ' Recomputes the count and totals the same way Flex_Ref does, against the unchanged
            ' SWhere and TSFilter.
            If DG.RowCount > 0 Then
                TQty.Text = "عدد المستندات : " & DG.Rows.Count
                If DatabaseType Then
                    GSQLCmd.CommandText = "Select Sum([Amount]) AS SMaden From [ACC_K]" & SWhere & TSFilter & " And [NoInv] = 'أوراق قبض'"
                    GDR = GSQLCmd.ExecuteReader() : GDR.Read()
                    Maden.Text = "إجمالي  القبض : " & Math.Round(IIf(IsDBNull(GDR("SMaden")), 0, GDR("SMaden")), Users_Digits) : GDR.Close()
                    GSQLCmd.CommandText = "Select Sum([Amount]) AS SMaden From [ACC_K]" & SWhere & TSFilter & " And [NoInv] = 'أوراق دفع'"
                    GDR = GSQLCmd.ExecuteReader() : GDR.Read()
                    Daen.Text = "إجمالي الدفع : " & Math.Round(IIf(IsDBNull(GDR("SMaden")), 0, GDR("SMaden")), Users_Digits) : GDR.Close()
                Else
                    AccessCmd.CommandText = "Select Sum([Amount]) AS SMaden From [ACC_K]" & SWhere & TSFilter & " And [NoInv] = 'أوراق قبض'"
                    AccessDR = AccessCmd.ExecuteReader() : AccessDR.Read()
                    Maden.Text = "إجمالي  القبض : " & Math.Round(IIf(IsDBNull(AccessDR("SMaden")), 0, AccessDR("SMaden")), Users_Digits) : AccessDR.Close()
                    AccessCmd.CommandText = "Select Sum([Amount]) AS SMaden From [ACC_K]" & SWhere & TSFilter & " And [NoInv] = 'أوراق دفع'"
                    AccessDR = AccessCmd.ExecuteReader() : AccessDR.Read()
                    Daen.Text = "إجمالي الدفع : " & Math.Round(IIf(IsDBNull(AccessDR("SMaden")), 0, AccessDR("SMaden")), Users_Digits) : AccessDR.Close()
                End If
            Else
                TQty.Text = "عدد المستندات : 0"
                Maden.Text = "إجمالي  القبض : 0"
                Daen.Text = "إجمالي الدفع : 0"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens the editor on the current row; also bound to double-click on the grid. P04's enabled
    ''' state is passed as New_Edit(14), so double-click carries the same permission as the button.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim FE As New FrmQN5
        DG.Focus()
        New_Edit(14) = P04.Enabled : Is_Save(14) = False
        tNoInv = NoInv.Text
        ' Column 0 is the hidden [Number] key.
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        ' Users_Check(10) chooses a modeless editor instead of a modal one.
        If Users_Check(10) Then
            FE.Show(Me)
        Else
            FE.ShowDialog(Me)
        End If
        ' Is_Save(14) is reset before opening, so a refresh happens only when the editor sets it.
        If Is_Save(14) Then Flex_Ref()
    End Sub
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim FE As New FrmQN5
        ' T_NumRec = 0 with New_Edit(14) True tells FrmQN5 to create a record for the current
        ' NoInv.
        New_Edit(14) = True : tNoInv = NoInv.Text : T_NumRec = 0 : Is_Save(14) = False
        If Users_Check(10) Then
            FE.Show(Me)
        Else
            FE.ShowDialog(Me)
        End If
        If Is_Save(14) Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Prints the grid; Header and Footer are shared values read by the printer class, and the
    ''' footer repeats the current count and totals.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Header = "* قائمة الأوراق المالية *"
        Footer = TQty.Text & "    " & Maden.Text & "    " & Daen.Text
        ClassPrinter.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' T_NumRec = 12 selects the column set in FrmFixed. On a single-line If both statements after
    ''' Then run only when PassGo is set, so the lists are rebuilt before the refresh uses them.
    ''' </summary>
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 12
        FrmFixed.ShowDialog(Me)
        If PassGo Then Get_Fields() : Flex_Ref()
    End Sub
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ' FilterIndex is passed on, so choosing the first filter (1) or the second (2) selects the
        ' workbook format.
        FrmMain.SaveFileDialog1.Filter = "Excel 2007 Workbook (*.xlsx) | *.xlsx|Excel 97-2003 Workbook (*.xls) | *.xls"
        FrmMain.SaveFileDialog1.FileName = ""
        FrmMain.SaveFileDialog1.Title = "Save As ..."
        FrmMain.SaveFileDialog1.InitialDirectory = ""
        FrmMain.SaveFileDialog1.ValidateNames = False
        FrmMain.SaveFileDialog1.ShowDialog()
        Me.Cursor = Cursors.WaitCursor
        If FrmMain.SaveFileDialog1.FileName <> "" Then Create_Excel_File(FrmMain.SaveFileDialog1.FileName, DG, FrmMain.SaveFileDialog1.FilterIndex)
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Collects all columns of the listed ACC_K rows, plus the ACC_A rows matching Code1 and the
    ''' ACC_B rows matching CCode, into DS for report 7; DS is cleared afterwards.
    ''' </summary>
    Private Sub P10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P10.Click
        If DatabaseType Then
            Adapt = New SqlDataAdapter("SELECT * FROM [ACC_K]" & SWhere & TSFilter & _
                    " Order By [TDate], [NumB]", GSQLConnection)
            Adapt.Fill(DS, "ACC_K")
            Adapt = New SqlDataAdapter("SELECT * FROM [ACC_A] Where [Code] Like '%" & Replace(Code1.Text, "'", "''") & "%'", GSQLConnection)
            Adapt.Fill(DS, "ACC_A")
            Adapt = New SqlDataAdapter("SELECT * FROM [ACC_B] Where [Code] Like '%" & Replace(CCode.Text, "'", "''") & "%'", GSQLConnection)
            Adapt.Fill(DS, "ACC_B")
        Else
            AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_K]" & SWhere & TSFilter & _
                    " Order By [TDate], [NumB]", AccessConnection)
            AAdapt.Fill(DS, "ACC_K")
            AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Code] Like '%" & Replace(Code1.Text, "'", "''") & "%'", AccessConnection)
            AAdapt.Fill(DS, "ACC_A")
            AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_B] Where [Code] Like '%" & Replace(CCode.Text, "'", "''") & "%'", AccessConnection)
            AAdapt.Fill(DS, "ACC_B")
        End If
        ClassReport.Print_Crystal(DS, 7, True)
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Renumbers every ACC_K record of the chosen NoInv in FDate then Number order. It ignores the
    ''' date and text filters and cannot be undone. NumB runs 1, 2, 3, ... in that order.
    ''' </summary>
    Private Sub P11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P11.Click
        On Error Resume Next
        Dim S As String = ""
        Dim NumB As Integer, NumBD As Integer
        If MsgBox("إنتبه ! أنت على وشك ترقيم لا يمكنك الرجوع عنه ، فهل أنت متأكد من الترقيم ؟", MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) = MsgBoxResult.Yes Then
            Me.Cursor = Cursors.WaitCursor
            Open_Net()
            NumB = 1
            If DatabaseType Then
                Adapt = New SqlDataAdapter("SELECT * FROM [ACC_K] Where [NoInv] = '" & NoInv.Text & "' Order By [FDate], [Number]", _
                       GSQLConnection)
                Adapt.Fill(DS, "ACC_K")
            Else
                AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_K] Where [NoInv] = '" & NoInv.Text & "' Order By [FDate], [Number]", _
                       AccessConnection)
                AAdapt.Fill(DS, "ACC_K")
            End If
            For I As Integer = 0 To DS.Tables("ACC_K").Rows.Count - 1
                ' With Users_Check(4) the document number S is replaced by the running counter;
                ' otherwise each record keeps its own NumDoc.
                If Users_Check(4) Then
                    S = NumB
                Else
                    S = DS.Tables("ACC_K").Rows(I).Item("NumDoc").ToString
                End If
                T_NumRec = DS.Tables("ACC_K").Rows(I).Item("Number").ToString
                ' Records with a linked entry also update that ACC_D header. If the header no
                ' longer exists it is recreated from the record's fields with its own ACC_D
                ' sequence number, and the new number is written back to NumRec1.
                If Not Val(DS.Tables("ACC_K").Rows(I).Item("NumRec1").ToString) = 0 Then
                    If DatabaseType Then
                        Adapt = New SqlDataAdapter("SELECT * FROM [ACC_D] Where [Number] = " & _
                                           DS.Tables("ACC_K").Rows(I).Item("NumRec1").ToString, GSQLConnection)
                        Adapt.Fill(DS, "ACC_D")
                    Else
                        AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_D] Where [Number] = " & _
                                            DS.Tables("ACC_K").Rows(I).Item("NumRec1").ToString, AccessConnection)
                        AAdapt.Fill(DS, "ACC_D")
                    End If
                    If DS.Tables("ACC_D").Rows.Count = 0 Then
                        Read_NumB_ACC_D(NoInv.Text, NumBD, TTi)
                        tNumInv = Add_Rec_Empty(12, "ACC_D")
                        Data_UpDate("ACC_D", "[NumB] = " & NumBD & _
                        ", [NumRec] = '" & Replace(S, "'", "''") & "', [Date] = '" & Format(CDate(DS.Tables("ACC_K").Rows(I).Item("FDate").ToString), S_Date) & _
                        "', [NumInv] = " & DS.Tables("ACC_K").Rows(I).Item("Number").ToString & _
                        ", [Code] = 3, [NoInv] = '" & Replace(DS.Tables("ACC_K").Rows(I).Item("NoInv").ToString, "'", "''") & _
                        "', [NoInvE] = '" & Replace(DS.Tables("ACC_K").Rows(I).Item("NoInvE").ToString, "'", "''") & _
                        "', [Money] = '" & Replace(DS.Tables("ACC_K").Rows(I).Item("Money").ToString, "'", "''") & _
                        "', [RMoney] = '" & Replace(DS.Tables("ACC_K").Rows(I).Item("RMoney").ToString, "'", "''") & _
                        "', [SolM] = " & DS.Tables("ACC_K").Rows(I).Item("SolM").ToString & _
                        ", [Note] = '" & Replace(DS.Tables("ACC_K").Rows(I).Item("Note").ToString, "'", "''") & _
                        "', [SSend] = '" & Replace(DS.Tables("ACC_K").Rows(I).Item("SSend").ToString, "'", "''") & _
                        "', [SSendE] = '" & Replace(DS.Tables("ACC_K").Rows(I).Item("SSendE").ToString, "'", "''") & _
                        "', [SP] = " & Change_To_String(DS.Tables("ACC_K").Rows(I).Item("SP").ToString) & _
                        ", [Audit] = " & Change_To_String(DS.Tables("ACC_K").Rows(I).Item("Audit").ToString) & _
                        ", [Send] = " & Change_To_String(DS.Tables("ACC_K").Rows(I).Item("Send").ToString), " Where [Number] = " & tNumInv)
                        Data_UpDate("ACC_K", "[NumRec1] = " & tNumInv, " Where [Number] = " & T_NumRec)
                    Else
                        ' An existing header is updated only when the record is not Part1, i.e.
                        ' not part of a combined entry.
                        If Not CBool(DS.Tables("ACC_K").Rows(I).Item("Part1").ToString) Then
                            tNumInv = DS.Tables("ACC_K").Rows(I).Item("NumRec1").ToString
                            Data_UpDate("ACC_D", "[NumRec] = '" & Replace(S, "'", "''") & "', [Note] = '" & Replace(DS.Tables("ACC_K").Rows(I).Item("Note").ToString, "'", "''") & "'", " Where [Number] = " & tNumInv)
                        End If
                    End If
                    ' ACC_D is cleared per record so the row count test above sees only the
                    ' current lookup.
                    DS.Tables("ACC_D").Clear()
                End If
                ' Every record, linked or not, gets the counter in NumB and S in NumInv.
                Data_UpDate("ACC_K", "[NumB] = " & NumB & _
                ", [NumInv] = '" & Replace(S, "'", "''") & "'", " Where [Number] = " & T_NumRec)
                Application.DoEvents()
                NumB = NumB + 1
            Next I
            Me.Cursor = Cursors.Default
            Close_Net()
            DS.Clear()
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Inserts one ACC_E line into entry T_NumRec with line number NumP and posts it through
    ''' Make_HR. It expects DS.Tables("ACC_K").Rows(0) to hold the record being settled and gStr to
    ''' hold the line note, both set by P12. TF True puts Amount in Maden, False in Daen.
    ''' </summary>
    Private Sub Add_Rec(ByVal Amount As Double, ByVal SCode As String, ByVal SName As String, ByVal NumCode As Integer, ByVal SMoney As String, ByVal RMoney As String, ByVal SolM As Double, ByVal SDate As Date, ByVal TF As Boolean, ByVal Doc As Boolean)
        On Error Resume Next
        Dim S3 As String, S4 As String, NumA As Integer, tNumDoc As Integer, tNumInv As String
        ' With Doc the line carries the record's NumDoc and Number as references; otherwise they
        ' are empty and 0.
        If Doc Then
            tNumInv = DS.Tables("ACC_K").Rows(0).Item("NumDoc").ToString
            tNumDoc = DS.Tables("ACC_K").Rows(0).Item("Number").ToString
        Else
            tNumInv = "" : tNumDoc = 0
        End If
        ' Customer fields are attached only when the line's account is the record's Code2 and the
        ' record has a non-zero NumInv; Make_HR_A is then also called for that customer code.
        If SCode = DS.Tables("ACC_K").Rows(0).Item("Code2").ToString And Not Val(DS.Tables("ACC_K").Rows(0).Item("NumInv").ToString) = 0 Then
            S3 = DS.Tables("ACC_K").Rows(0).Item("CCode").ToString
            S4 = DS.Tables("ACC_K").Rows(0).Item("Customer").ToString : NumA = DS.Tables("ACC_K").Rows(0).Item("NCustomer").ToString
        Else
            S3 = "" : S4 = "" : NumA = 0
        End If
        If TF Then
            Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", T_NumRec & ", " & NumP & ", '" & Replace(SMoney, "'", "''") & "', '" & Replace(RMoney, "'", "''") & "', " & SolM & ", " & NumCode & ", '" & Replace(SCode, "'", "''") & "', '" & Replace(SName, "'", "''") & "', " & Amount & ", 0, '" & Replace(gStr, "'", "''") & "', " & Change_To_String(False) & ", '', 0, '" & Replace(tNumInv, "'", "''") & "', " & tNumDoc & ", 2, " & NumA & ", '" & Replace(S3, "'", "''") & "', '" & Replace(S4, "'", "''") & "', '" & Format(SDate, S_Date) & "'")
        Else
            Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Daen], [Maden], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", T_NumRec & ", " & NumP & ", '" & Replace(SMoney, "'", "''") & "', '" & Replace(RMoney, "'", "''") & "', " & SolM & ", " & NumCode & ", '" & Replace(SCode, "'", "''") & "', '" & Replace(SName, "'", "''") & "', " & Amount & ", 0, '" & Replace(gStr, "'", "''") & "', " & Change_To_String(False) & ", '', 0, '" & Replace(tNumInv, "'", "''") & "', " & tNumDoc & ", 2, " & NumA & ", '" & Replace(S3, "'", "''") & "', '" & Replace(S4, "'", "''") & "', '" & Format(SDate, S_Date) & "'")
        End If
        If TF Then
            Make_HR(Amount, SolM, SMoney, True, SCode)
        Else
            Make_HR(Amount, SolM, SMoney, False, SCode)
        End If
        If S3 <> "" Then
            If TF Then
                Make_HR_A(Amount, SolM, SMoney, True, S3)
            Else
                Make_HR_A(Amount, SolM, SMoney, False, S3)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Settles or returns the selected records in one new ACC_D entry. The header is created before
    ''' the loop and filled after it, with equal debit and credit totals.
    ''' </summary>
    Private Sub P12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P12.Click
        On Error Resume Next
        Dim F As New FrmQP4, Amount As Double
        Dim S1 As String = "", NumB As Integer
        If F.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Me.Cursor = Cursors.WaitCursor
            Open_Net()
            ' Fetches the next ACC_D sequence number and its label for this entry kind; NumP
            ' numbers the lines from 1.
            Read_NumB_ACC_D("سند قيد", NumB, S1)
            NumP = 0
            T_NumRec = Add_Rec_Empty(12, "ACC_D")
            Dim Sum As Double = 0, Row As DataGridViewRow
            For Each Row In DG.SelectedRows()
                If DatabaseType Then
                    Adapt = New SqlDataAdapter("SELECT * FROM [ACC_K] Where [Number] = " & DG.Item(0, Row.Index).Value, _
                        GSQLConnection)
                    Adapt.Fill(DS, "ACC_K")
                Else
                    AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_K] Where [Number] = " & DG.Item(0, Row.Index).Value, _
                        AccessConnection)
                    AAdapt.Fill(DS, "ACC_K")
                End If
                ' Records whose SPay already holds either of the two values tested here are
                ' skipped.
                If DS.Tables("ACC_K").Rows(0).Item("SPay").ToString = "مسدد" Or _
                    DS.Tables("ACC_K").Rows(0).Item("SPay").ToString = "مرتجع" Then
                    DS.Tables("ACC_K").Clear() : Continue For
                End If
                ' Only the unpaid part is settled: Amount 1000 with SolPay 400 gives 600. A zero
                ' result skips the record.
                Amount = Math.Round(Val(DS.Tables("ACC_K").Rows(0).Item("Amount").ToString) - _
                    Val(DS.Tables("ACC_K").Rows(0).Item("SolPay").ToString), Users_Digits)
                If Amount = 0 Then
                    DS.Tables("ACC_K").Clear() : Continue For
                End If
                ' Check1 selects a return: the counter account becomes the record's own Code1, and
                ' RDate and NumRec3 are set. Otherwise it is a payment against the account chosen
                ' in FrmQP4, setting PDate and NumRec2. Both paths set SolPay to Amount.
                If F.Check1.Checked Then
                    F.Code3.Text = DS.Tables("ACC_K").Rows(0).Item("Code1").ToString
                    F.Name3.Text = DS.Tables("ACC_K").Rows(0).Item("Name1").ToString
                    F.NumCode3 = DS.Tables("ACC_K").Rows(0).Item("NumCode1").ToString
                    Data_UpDate("ACC_K", "[RDate] = '" & Format(F.TDate.Value, "dd/MM/yyyy") & "', [SolPay] = [Amount], [NumRec3] = " & T_NumRec & ", [NumCode3] = " & F.NumCode3 & ", [Code3] = '" & Replace(F.Code3.Text, "'", "''") & "', [Name3] = '" & Replace(F.Name3.Text, "'", "''") & "', [SPay] = 'مرتجع', [SPayE] = 'Return', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & DG.Item(0, Row.Index).Value)
                    gStr = "مرتجع "
                Else
                    Data_UpDate("ACC_K", "[PDate] = '" & Format(F.TDate.Value, "dd/MM/yyyy") & "', [SolPay] = [Amount], [NumRec2] = " & T_NumRec & ", [NumCode3] = " & F.NumCode3 & ", [Code3] = '" & Replace(F.Code3.Text, "'", "''") & "', [Name3] = '" & Replace(F.Name3.Text, "'", "''") & "', [SPay] = 'مسدد', [SPayE] = 'Paid', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & DG.Item(0, Row.Index).Value)
                    gStr = "تسديد "
                End If
                ' Sum is kept in local currency: 600 at SolM 1.5 adds 900.
                Sum = Math.Round(Sum + Amount * Val(DS.Tables("ACC_K").Rows(0).Item("SolM").ToString), Users_Digits)
                ' gStr becomes the line note. It starts from Type, or from NoInv when Type is
                ' empty, then the document number and the customer, or the Code1 account when no
                ' customer is set.
                If DS.Tables("ACC_K").Rows(0).Item("Type").ToString = "" Then
                    If Val(DS.Tables("ACC_K").Rows(0).Item("NCustomer").ToString) = 0 Then
                        gStr = gStr & DS.Tables("ACC_K").Rows(0).Item("NoInv").ToString & " رقم " & DS.Tables("ACC_K").Rows(0).Item("NumDoc").ToString & " / " & DS.Tables("ACC_K").Rows(0).Item("Code1").ToString & " " & DS.Tables("ACC_K").Rows(0).Item("Name1").ToString
                    Else
                        gStr = gStr & DS.Tables("ACC_K").Rows(0).Item("NoInv").ToString & " رقم " & DS.Tables("ACC_K").Rows(0).Item("NumDoc").ToString & " / " & DS.Tables("ACC_K").Rows(0).Item("CCode").ToString & " " & DS.Tables("ACC_K").Rows(0).Item("Customer").ToString
                    End If
                Else
                    If Val(DS.Tables("ACC_K").Rows(0).Item("NCustomer").ToString) = 0 Then
                        gStr = gStr & DS.Tables("ACC_K").Rows(0).Item("Type").ToString & " رقم " & DS.Tables("ACC_K").Rows(0).Item("NumDoc").ToString & " / " & DS.Tables("ACC_K").Rows(0).Item("Code1").ToString & " " & DS.Tables("ACC_K").Rows(0).Item("Name1").ToString
                    Else
                        gStr = gStr & DS.Tables("ACC_K").Rows(0).Item("Type").ToString & " رقم " & DS.Tables("ACC_K").Rows(0).Item("NumDoc").ToString & " / " & DS.Tables("ACC_K").Rows(0).Item("CCode").ToString & " " & DS.Tables("ACC_K").Rows(0).Item("Customer").ToString
                    End If
                End If
                ' For one NoInv kind Code2 is debited and the chosen account credited; for the
                ' other the sides are swapped. Each record always adds two lines.
                If DS.Tables("ACC_K").Rows(0).Item("NoInv").ToString = "أوراق دفع" Then
                    NumP = NumP + 1
                    Add_Rec(Amount, DS.Tables("ACC_K").Rows(0).Item("Code2").ToString, DS.Tables("ACC_K").Rows(0).Item("Name2").ToString, Val(DS.Tables("ACC_K").Rows(0).Item("NumCode2").ToString), DS.Tables("ACC_K").Rows(0).Item("Money").ToString, DS.Tables("ACC_K").Rows(0).Item("RMoney").ToString, DS.Tables("ACC_K").Rows(0).Item("SolM").ToString, F.TDate.Value, True, True)
                    NumP = NumP + 1
                    Add_Rec(Amount, F.Code3.Text, F.Name3.Text, F.NumCode3, DS.Tables("ACC_K").Rows(0).Item("Money").ToString, DS.Tables("ACC_K").Rows(0).Item("RMoney").ToString, DS.Tables("ACC_K").Rows(0).Item("SolM").ToString, F.TDate.Value, False, False)
                Else
                    NumP = NumP + 1
                    Add_Rec(Amount, F.Code3.Text, F.Name3.Text, F.NumCode3, DS.Tables("ACC_K").Rows(0).Item("Money").ToString, DS.Tables("ACC_K").Rows(0).Item("RMoney").ToString, DS.Tables("ACC_K").Rows(0).Item("SolM").ToString, F.TDate.Value, True, False)
                    NumP = NumP + 1
                    Add_Rec(Amount, DS.Tables("ACC_K").Rows(0).Item("Code2").ToString, DS.Tables("ACC_K").Rows(0).Item("Name2").ToString, Val(DS.Tables("ACC_K").Rows(0).Item("NumCode2").ToString), DS.Tables("ACC_K").Rows(0).Item("Money").ToString, DS.Tables("ACC_K").Rows(0).Item("RMoney").ToString, DS.Tables("ACC_K").Rows(0).Item("SolM").ToString, F.TDate.Value, False, True)
                End If
                DS.Tables("ACC_K").Clear()
            Next
            If F.Check1.Checked Then gStr = "سند قيد إرجاع أوراق مالية" Else gStr = "سند قيد تسديد أوراق مالية"
            ' Writes the header totals. If every selected record was skipped the header is still
            ' written, with Sum 0.
            Data_UpDate("ACC_D", "[NumB] = " & NumB & ", [NumRec] = '" & S1 & "', [Note] = '" & gStr & "', [Date] = '" & Format(F.TDate.Value, S_Date) & "', [Maden] = " & Sum & ", [Daen] = " & Sum & ", [SSend] = 'مرحل', [Send] = " & Change_To_String(True) & ", [SSendE] = 'Send'", " Where [Number] = " & T_NumRec)
            Close_Net()
            Me.Cursor = Cursors.Default
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Status and type changes refresh the list only after loading has finished and Is_SP has been
    ''' set.
    ''' </summary>
    Private Sub SPay_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SPay.SelectedValueChanged
        If Not Is_SP Then Exit Sub
        Flex_Ref()
    End Sub
    Private Sub NoInv_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoInv.SelectedIndexChanged, SType.SelectedIndexChanged
        If Not Is_SP Then Exit Sub
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Enter in any filter box reruns the search.
    ''' </summary>
    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Name2.KeyDown, Name1.KeyDown, FDate.KeyDown, TDate.KeyDown, Name3.KeyDown, SType.KeyDown, CCode.KeyDown, Customer.KeyDown, Note.KeyDown, Code2.KeyDown, Code3.KeyDown, Code1.KeyDown, NumDoc.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox5.CheckedChanged, CheckBox6.CheckedChanged
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Enter on the grid opens the editor as P04 does. SuppressKeyPress stops the grid from also
    ''' moving to the next row.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Dim FE As New FrmQN5
            New_Edit(14) = P04.Enabled : Is_Save(14) = False
            tNoInv = NoInv.Text
            T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
            If Users_Check(10) Then
                FE.Show(Me)
            Else
                FE.ShowDialog(Me)
            End If
            If Is_Save(14) Then Flex_Ref()
        End If
    End Sub
End Class
