''' <summary>
''' Shows stock movement rows from Stock_F_G in a grid for a date range and a set of filter
''' controls, with money totals below the grid. Me_Load fills the filter lists while Is_SP is False,
''' so their change events do not reload anything, then sets Is_SP and calls Flex_Ref. Flex_Ref has
''' Reading_Record build the WHERE text into SWhere, appends TSFilter from the filter dialog, and
''' loads either detail rows or a per-serial stock summary, depending on IsSerial. It then runs one
''' aggregate query for the totals. The toolbar handlers reuse SWhere, the parallel column lists and
''' fixed grid column positions, so they depend on the last Flex_Ref.
''' </summary>
Public Class FrmBAA41
#Region "GeneralPurpose"
    ''' <summary>
    ''' Shared counter, used by the loops in Reading_Record and to hold the dialog result in the F4
    ''' lookup handlers.
    ''' </summary>
    Private i As Integer = 0
    ''' <summary>
    ''' Reused by Flex_Ref, P04_Click and P12_Click for one-off queries; each of them clears it
    ''' after use so the next query starts empty.
    ''' </summary>
    Private DS As New DataSet
    ''' <summary>
    ''' Holds the detail rows when IsSerial is False; DT1 holds the per-serial summary. The form
    ''' clears both when it closes.
    ''' </summary>
    Private DT As New DataTable
    Private DT1 As New DataTable
    Private ArNoInv As New ComboBox
    ''' <summary>
    ''' Gates Flex_Ref and the change handlers. Flex_Ref returns at once while this is False, which
    ''' keeps the loading of the combo boxes in Me_Load from firing queries.
    ''' </summary>
    Private Is_SP As Boolean = False
    ''' <summary>
    ''' Width_List, Field_List, Serial_List and the two caption lists are parallel: entry n of each
    ''' describes the same grid column. Get_Fields rebuilds them together.
    ''' </summary>
    Private Width_List As New ListBox
    Private Field_List As New ListBox
    Private Serial_List As New ListBox
    ''' <summary>
    ''' Toggled by P10. When True, the grid shows per-serial stock balances instead of movement
    ''' rows, and the filter button, the report layout button and opening a row are disabled.
    ''' </summary>
    Private IsSerial As Boolean = False
    Private Caption1_List As New ListBox
    Private Caption2_List As New ListBox
    ''' <summary>
    ''' Extra condition text taken from the filter dialog and appended after SWhere in every query.
    ''' Me_Load resets it to empty.
    ''' </summary>
    Private TSFilter As String
    ''' <summary>
    ''' Rebuilt on each Flex_Ref. P12_Click reuses it, so a printout follows the last refresh and
    ''' ignores filter edits made since then.
    ''' </summary>
    Private SWhere As String
    Private STable As String
    ''' <summary>
    ''' SIn, SOut, CIn, COut and SRet hold Sum1, Sum2, Sum3, Sum4 and SumRet from the totals query,
    ''' rounded to Users_Digits; SNRet is the percentage derived from SOut and SRet.
    ''' </summary>
    Private SIn As Double
    Private SOut As Double
    Private CIn As Double
    Private COut As Double
    Private SRet As Double
    Private SNRet As Double
#End Region
#Region "Auto"
    ''' <summary>
    ''' Fills captions and tooltips from the TWarehouses05 and LCommand text arrays, so it needs
    ''' Read_TWarehouses(5) to have run first, as Auto_Size does.
    ''' </summary>
    Private Sub C_Labels()
        Call SetDoubleBuffered(DG)
        Me.Text = TWarehouses05(0) & " ..."
        Label3.Text = TWarehouses05(1) & " : "
        Label4.Text = TWarehouses05(2) & " : "
        Label14.Text = TWarehouses05(3) & " : "
        Label6.Text = TWarehouses05(4) & " : "
        Label1.Text = TWarehouses05(5) & " : "
        Label11.Text = TWarehouses05(6) & " : "
        Label9.Text = TWarehouses05(7) & " : "
        Label8.Text = TWarehouses05(8) & " : "
        Label7.Text = TWarehouses05(9) & " : "
        Label15.Text = TWarehouses05(10) & " : "
        Label10.Text = TWarehouses05(11) & " : "
        Label13.Text = TWarehouses05(12) & " : "
        Label12.Text = TWarehouses05(13) & " : "
        Label5.Text = TWarehouses05(14) & " : "
        Sum1.ToolTipText = TWarehouses05(15)
        Sum2.ToolTipText = TWarehouses05(16)
        Sum3.ToolTipText = TWarehouses05(17)
        Sum4.ToolTipText = TWarehouses05(18)
        SumRet.ToolTipText = TWarehouses05(19)
        NH.ToolTipText = TWarehouses05(20)
        GroupBox1.Text = " " & LCommand(24) & " "
        P01.Text = LCommand(1)
        P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11)
        P02.ToolTipText = LCommand(12)
        P04.Text = LCommand(82)
        P04.ToolTipText = LCommand(83)
        P06.Text = LCommand(16)
        P06.ToolTipText = LCommand(16)
        P07.Text = LCommand(23)
        P07.ToolTipText = LCommand(23)
        P08.Text = LCommand(21)
        P08.ToolTipText = LCommand(22)
        P09.Text = LCommand(19)
        P09.ToolTipText = LCommand(20)
        P10.Text = TWarehouses05(23)
        P10.ToolTipText = TWarehouses05(24)
        P11.Text = LCommand(13)
        P11.ToolTipText = LCommand(42)
        P12.Text = LCommand(17)
        P12.ToolTipText = LCommand(18)
    End Sub
    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a quoted SQL literal, e.g. it's
    ''' becomes it''s. Joining with "" turns Nothing into an empty string.
    ''' </summary>
    Private Function Sql_Text(ByVal Value As Object) As String
        Return Replace(Value & "", "'", "''")
    End Function
    ''' <summary>
    ''' Builds the whole WHERE clause into SS. It starts with the date range so every later clause
    ''' can begin with " And". With On Error Resume Next, a failing step is skipped and the
    ''' remaining clauses are still added.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)
        On Error Resume Next
        ' Database type 1 delimits dates with # and uses bare True/False; other types quote both,
        ' and the finished text goes through Replace_Sql.
        If DatabaseType = 1 Then
            SS = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            SS = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If
        ' Unless Users_Check(34) is set, rows with SP true are left out.
        If Users_Check(34) = False Then
            If DatabaseType = 1 Then
                SS = SS & " And [SP] = False"
            Else
                SS = SS & " And [SP] = 'False'"
            End If
        End If
        If TPayE.Text <> "" Then
            SS = SS & " And [TPayE] = '" & Sql_Text(TPayE.Text) & "'"
        End If
        ' With no Filter_Parts(7) text and no Users_Check(17), only rows whose TPayE equals
        ' Users_PartName or is empty are kept. If Filter_Parts(7) has text, that text is appended
        ' instead. A user with Users_Check(17) gets neither restriction.
        If Filter_Parts(7) = "" And Users_Check(17) = False Then
            SS = SS & " And (TPayE = '" & Sql_Text(Users_PartName) & "' Or TPayE = '')"
        Else
            If Users_Check(17) = False Then SS = SS & Filter_Parts(7)
        End If
        If Send.Checked = True Then
            If DatabaseType = 1 Then
                SS = SS & " And [Send] = True"
            Else
                SS = SS & " And [Send] = 'True'"
            End If
        End If
        ' Each unchecked entry excludes its NoInv value; a fully checked list adds nothing.
        ' Example: three entries with the second unchecked add one clause.
        For i = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(i) = False Then
                SS = SS & " And [NoInv] <> '" & Sql_Text(List1.Items(i)) & "'"
            End If
        Next
        ' Same rule for List2 against NoInvE.
        For i = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(i) = False Then
                SS = SS & " And [NoInvE] <> '" & Sql_Text(List2.Items(i)) & "'"
            End If
        Next
        ' The text boxes become contains-matches: NumInv searches invoice and order numbers, SCode
        ' searches item code and name, and CCode searches customer code, name, note and serial. An
        ' empty box gives '%%', which matches any non-null value. CodeInv is limited to 0–10,
        ' 11–22 except 19, and 38–39.
        SS = SS & " And ([NumInv] Like '%" & Sql_Text(NumInv.Text) & "%'" & " Or [NumOrder] Like '%" & Sql_Text(NumInv.Text) & "%') And ([Code] Like '%" & Sql_Text(SCode.Text) & "%'" & " OR [Name] Like '%" & Sql_Text(SCode.Text) & "%') And (CCode Like '%" & Sql_Text(CCode.Text) & "%'" & " OR Customer Like '%" & Sql_Text(CCode.Text) & "%'" & " OR [Note] Like '%" & Sql_Text(CCode.Text) & "%'" & " OR [Serial] Like '%" & Sql_Text(CCode.Text) & "%') And [G_Name] Like '%" & Sql_Text(BName.Text) & "%' And ([CodeInv] <= 10 OR ([CodeInv] >= 11 And [CodeInv] <= 22 And [CodeInv] <> 19) Or ([CodeInv] >= 38 And [CodeInv] <= 39))"
        ' Either bound of the G_Code range may be blank, which leaves that side open; the bounds
        ' that are given are inclusive.
        If Trim(F_Code.Text) <> "" And Trim(T_Code.Text) = "" Then
            SS = SS & " And G_Code >= '" & Sql_Text(F_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) = "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code <= '" & Sql_Text(T_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) <> "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code >= '" & Sql_Text(F_Code.Text) & "' And G_Code <= '" & Sql_Text(T_Code.Text) & "'"
        End If
        If SColor.Text <> "" Then SS = SS & " And [Color] = '" & Sql_Text(SColor.Text) & "'"
        If SStock.Text <> "" Then SS = SS & " And [Stock] = '" & Sql_Text(SStock.Text) & "'"
        If SGroup.Text <> "" Then SS = SS & " And [SGroup] = '" & Sql_Text(SGroup.Text) & "'"
        If Mensure.Text <> "" Then SS = SS & " And [Mensure] = '" & Sql_Text(Mensure.Text) & "'"
        ' Index 0 of SSend means no status filter; index n selects G_NumCode n − 1, e.g. index 3
        ' filters on G_NumCode = 2.
        If SSend.SelectedIndex > 0 Then SS = SS & " And G_NumCode = " & SSend.SelectedIndex - 1
        If Is_SP = False Then SS = SS & " And [Number] = 0"
        If DatabaseType <> 1 Then
            SS = Replace_Sql(SS)
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the parallel column lists with UUID first, at width 0, and CodeInv last. This lines
    ''' them up with the detail query SELECT [UUID], STable, [CodeInv], and Open_Form relies on the
    ''' first and last columns being these two.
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
        ' Layout 52 or 54 is chosen by Users_Check(11); P02 and P08 pass the same numbers through
        ' T_NumRec.
        If Users_Check(11) = True Then
            Call Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 52)
        Else
            Call Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 54)
        End If
        ' The count before the add is the index of the new entry, e.g. with 20 entries CodeInv
        ' gets serial 20 at position 20.
        Serial_List.Items.Add(Serial_List.Items.Count)
        Field_List.Items.Add("CodeInv")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
    End Sub
    ''' <summary>
    ''' Order matters: the text arrays must be loaded before C_Labels reads them, and the column
    ''' lists must exist before the first Flex_Ref. The form is then placed 20 pixels in from the
    ''' main window and sized 40 smaller than it.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Call Read_TWarehouses(5)
        Call C_Labels()
        Call Get_Fields()
        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
    End Sub
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Each of the six total labels takes one sixth of the SubTotal strip's width.
        Sum1.Width = SubTotal.Width / 6
        Sum3.Width = SubTotal.Width / 6
        Sum2.Width = SubTotal.Width / 6
        Sum4.Width = SubTotal.Width / 6
        SumRet.Width = SubTotal.Width / 6
        NH.Width = SubTotal.Width / 6
    End Sub
    ''' <summary>
    ''' Sets button availability from permission checks only when the grid has rows. P08 is set
    ''' again after the branch, so its permission applies even on an empty grid, and serial mode
    ''' then turns off P08 and P02.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P04.Enabled = Users_CheckL(12)
            P06.Enabled = Users_CheckL(162)
            P09.Enabled = Users_CheckL(162)
            P11.Enabled = Users_CheckL(161)
            P12.Enabled = Users_CheckL(162)
        Else
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P11.Enabled = False
            P12.Enabled = False
        End If
        P02.Enabled = Not IsSerial
        P08.Enabled = Users_CheckL(0)
        NH.Visible = Users_CheckL(17)
        SumRet.Visible = Users_CheckL(17)
        P10.Visible = Users_Check(11)
        TP06.Visible = Users_Check(11)
        If IsSerial = True Then P08.Enabled = False
        ' Copying grid cells to the clipboard is allowed only when printing (P06) is allowed.
        If P06.Enabled = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
    ''' <summary>
    ''' Reloads the grid and the totals. The grid is detached from its data before the query so the
    ''' old table is not shown while it is replaced.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP = False Then Exit Sub
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Me.Cursor = Cursors.WaitCursor
        Call Reading_Record(SWhere)
        ' Serial mode groups movements by item, stock, colour, unit and serial and keeps groups
        ' whose net quantity is positive, since half a sum is above zero only when the sum is.
        ' Headers come from fixed Caption2_List positions, and the last column (QtyNow) uses
        ' TWarehouses05(25).
        If IsSerial = True Then
            Call Read_To_DataTable("SELECT [Stock], SGroup , [G_Code], [G_Name], [Type], [Color], [Mensure], [Serial], Sum([QtyIn] - [QtyOut]) AS QtyNow FROM Stock_F_G" & SWhere & TSFilter & " And [Serial] <> '' Group By [Type], [Stock], SGroup , [G_Code], [G_Name], [Color], [Mensure], [Serial] Having (Sum([QtyIn] - [QtyOut]) / 2) > 0 Order By [G_Code]", DT1)
            DG.DataSource = DT1
            Call S_Enabled()
            DG.Columns(0).HeaderText = Caption2_List.Items(13)
            DG.Columns(1).HeaderText = Caption2_List.Items(14)
            DG.Columns(2).HeaderText = Caption2_List.Items(15)
            DG.Columns(3).HeaderText = Caption2_List.Items(16)
            DG.Columns(4).HeaderText = Caption2_List.Items(3)
            DG.Columns(5).HeaderText = Caption2_List.Items(17)
            DG.Columns(6).HeaderText = Caption2_List.Items(18)
            DG.Columns(7).HeaderText = Caption2_List.Items(19)
            DG.Columns(8).HeaderText = TWarehouses05(25)
            DG.Columns(0).Width = 100
            DG.Columns(1).Width = 100
            DG.Columns(2).Width = 100
            DG.Columns(4).Width = 50
            DG.Columns(5).Width = 100
            DG.Columns(6).Width = 100
            DG.Columns(7).Width = 120
            DG.Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Else
            ' Detail mode selects the columns named by STable between UUID and CodeInv, then
            ' applies captions and widths from the parallel lists.
            Call Read_To_DataTable("SELECT [UUID], " & STable & ", [CodeInv] FROM Stock_F_G" & SWhere & TSFilter & " Order By [Date], [Number], [Num], [TypeE]", DT)
            DG.DataSource = DT
            Call S_Enabled()
            Call Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        End If
        ' Labels are reset first, so an empty grid shows zeros.
        Sum1.Text = TWarehouses05(15) & " : 0"
        Sum2.Text = TWarehouses05(16) & " : 0"
        Sum3.Text = TWarehouses05(17) & " : 0"
        Sum4.Text = TWarehouses05(18) & " : 0"
        SumRet.Text = TWarehouses05(19) & " : 0"
        NH.Text = TWarehouses05(20) & " : 0"
        If DG.RowCount > 0 Then
            ' Users_Check(33) decides whether amounts are multiplied or divided by SolM;
            ' DatabaseType picks IIf or CASE syntax. Sum1 adds NetTotal for codes 0, 2, 4, 10, 38
            ' with no outgoing quantity, Sum2 for codes 1, 3, 5–8, 39 with no incoming quantity,
            ' both skipping TypeE 'X'. Sum3 and Sum4 do the same over all codes, and SumRet totals
            ' Profit × |QtyOut|.
            If Users_Check(33) = True And DatabaseType = 1 Then
                Call Read_To_DataSet("Select Sum([Profit] * Abs([QtyOut]) * [SolM]) AS SumRet, Sum(IIf (([CodeInv] = 0 Or [CodeInv] = 2 Or [CodeInv] = 4 Or [CodeInv] = 10 Or [CodeInv] = 38) And [TypeE] <> 'X' And [QtyOut] = 0, [NetTotal] * [SolM], 0)) AS Sum1, Sum(IIf (([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X' And [QtyIn] = 0, [NetTotal] * [SolM], 0)) AS Sum2, Sum(IIf ([QtyOut] = 0, [NetTotal] * [SolM], 0)) AS Sum3, Sum(IIf ([QtyIn] = 0, [NetTotal] * [SolM], 0)) AS Sum4 From Stock_F_G" & SWhere & TSFilter, "Stock_F_G", DS)
            ElseIf Users_Check(33) = False And DatabaseType = 1 Then
                Call Read_To_DataSet("Select Sum([Profit] * Abs([QtyOut]) / [SolM]) AS SumRet, Sum(IIf (([CodeInv] = 0 Or [CodeInv] = 2 Or [CodeInv] = 4 Or [CodeInv] = 10 Or [CodeInv] = 38) And [TypeE] <> 'X' And [QtyOut] = 0, [NetTotal] / [SolM], 0)) AS Sum1, Sum(IIf (([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X' And [QtyIn] = 0, [NetTotal] / [SolM], 0)) AS Sum2, Sum(IIf ([QtyOut] = 0, [NetTotal] / [SolM], 0)) AS Sum3, Sum(IIf ([QtyIn] = 0, [NetTotal] / [SolM], 0)) AS Sum4 From Stock_F_G" & SWhere & TSFilter, "Stock_F_G", DS)
            ElseIf Users_Check(33) = True And DatabaseType <> 1 Then
                Call Read_To_DataSet("Select Sum([Profit] * Abs([QtyOut]) * [SolM]) AS SumRet, Sum(CASE WHEN [CodeInv] IN (0, 2, 4, 10, 38) And [TypeE] <> 'X' And [QtyOut] = 0 THEN [NetTotal] * [SolM] ELSE 0 END) AS Sum1, Sum(CASE WHEN [CodeInv] IN (1, 3, 5, 6, 7, 8, 39) And [TypeE] <> 'X' And [QtyIn] = 0 THEN [NetTotal] * [SolM] ELSE 0 END) AS Sum2, Sum(CASE WHEN [QtyOut] = 0 THEN [NetTotal] * [SolM] ELSE 0 END) AS Sum3, Sum(CASE WHEN [QtyIn] = 0 THEN [NetTotal] * [SolM] ELSE 0 END) AS Sum4 From Stock_F_G" & SWhere & TSFilter, "Stock_F_G", DS)
            ElseIf Users_Check(33) = False And DatabaseType <> 1 Then
                Call Read_To_DataSet("Select Sum([Profit] * Abs([QtyOut]) / [SolM]) AS SumRet, Sum(CASE WHEN [CodeInv] IN (0, 2, 4, 10, 38) And [TypeE] <> 'X' And [QtyOut] = 0 THEN [NetTotal] / [SolM] ELSE 0 END) AS Sum1, Sum(CASE WHEN [CodeInv] IN (1, 3, 5, 6, 7, 8, 39) And [TypeE] <> 'X' And [QtyIn] = 0 THEN [NetTotal] / [SolM] ELSE 0 END) AS Sum2, Sum(CASE WHEN [QtyOut] = 0 THEN [NetTotal] / [SolM] ELSE 0 END) AS Sum3, Sum(CASE WHEN [QtyIn] = 0 THEN [NetTotal] / [SolM] ELSE 0 END) AS Sum4 From Stock_F_G" & SWhere & TSFilter, "Stock_F_G", DS)
            End If
            If DS.Tables("Stock_F_G").Rows.Count > 0 Then
                ' Val of the text turns a null sum, which gives an empty string, into 0 before
                ' rounding.
                SIn = Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("Sum1").ToString()), Users_Digits)
                SOut = Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("Sum2").ToString()), Users_Digits)
                CIn = Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("Sum3").ToString()), Users_Digits)
                COut = Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("Sum4").ToString()), Users_Digits)
                SRet = Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SumRet").ToString()), Users_Digits)
                ' SNRet is SRet as a percentage of SOut − SRet, e.g. SOut 1200 and SRet 200 give
                ' 200 × 100 / 1000 = 20. When the two are equal it is set to 0 so there is no
                ' division by zero.
                If SOut - SRet <> 0 Then
                    SNRet = Math.Round((SRet * 100) / (SOut - SRet), 2)
                Else
                    SNRet = 0
                End If
                Sum1.Text = TWarehouses05(15) & " : " & Format(SIn, Users_Format)
                Sum2.Text = TWarehouses05(16) & " : " & Format(SOut, Users_Format)
                Sum3.Text = TWarehouses05(17) & " : " & Format(CIn, Users_Format)
                Sum4.Text = TWarehouses05(18) & " : " & Format(COut, Users_Format)
                SumRet.Text = TWarehouses05(19) & " : " & Format(SRet, Users_Format)
                NH.Text = TWarehouses05(20) & " : " & Format(SNRet, Users_Format) & " %"
            End If
        End If
        Me.Cursor = Cursors.Default
        ' Emptying DS leaves it ready for the next query that fills it.
        DS.Clear()
    End Sub
#End Region
#Region "Properties"
    ''' <summary>
    ''' Runs on every cell formatting event. It paints default rows violet and alternating rows
    ''' white; newStyle refers to the grid's own style object, so setting it changes the grid.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        With DG.DefaultCellStyle
            .BackColor = Color.Violet
        End With
        Dim newStyle As DataGridViewCellStyle = DG.AlternatingRowsDefaultCellStyle
        newStyle.BackColor = Color.White
    End Sub
#End Region
#Region "Main Menu"
    ''' <summary>
    ''' Esc closes the form and F5 reloads the grid.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Filters are filled with Is_SP False and TSFilter cleared; only then is Is_SP set and the
    ''' first load run.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        Is_SP = False
        TSFilter = ""
        Call Auto_Size()
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F", 1)
        Call Read_Stock(SStock)
        Call Read_SGroup(SGroup)
        Call Read_PartName(TPayE, "Stock_F", "TPayE")
        Call Read_Text(Mensure, "Stock_G", "Mensure")
        Call Read_Text(SColor, "Stock_G", "Color")
        Call Add_List1(List1, List2, ArNoInv, 2)
        Call Read_ProductStatus(SSend, True)
        Is_SP = True
        Call Flex_Ref()
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
        DT1.Clear()
    End Sub
#End Region
#Region "Toolbars"
#Region "1 -New Record"
    ''' <summary>
    ''' This button only closes the form.
    ''' </summary>
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub
#End Region
#Region "2- Filtr"
    ''' <summary>
    ''' T_NumRec tells the filter dialog which layout to use. Only when PassGo is True after it
    ''' closes does SFilter become the new TSFilter and the grid reload.
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        If Users_Check(11) = True Then
            T_NumRec = 52
            FrmFilterA.ShowDialog(Me)
        Else
            T_NumRec = 54
            FrmFilterA.ShowDialog(Me)
        End If
        If PassGo = True Then
            TSFilter = SFilter
            Call Flex_Ref()
        End If
    End Sub
#End Region
#Region "3- Open Record"
    ''' <summary>
    ''' Finds the Stock_A UUID for the item code in the current row and opens FrmBNA1 on it through
    ''' T_UUID. The code sits in column 2 in serial mode and in column 15 or 16 otherwise, so these
    ''' positions must follow any layout change. Users_Check(10) makes the form modeless.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        DG.Focus()
        Is_Save(3) = False
        New_Edit(3) = P04.Enabled
        GSearch(4) = ""
        If IsSerial Then
            Call Read_To_DataSet("SELECT [UUID] FROM [Stock_A] Where [Code] = '" & Sql_Text(DG.Item(2, DG.CurrentRow.Index).Value) & "'", "Stock_A", DS)
        Else
            If Users_Check(11) = True Then
                Call Read_To_DataSet("SELECT [UUID] FROM [Stock_A] Where [Code] = '" & Sql_Text(DG.Item(15, DG.CurrentRow.Index).Value) & "'", "Stock_A", DS)
            Else
                Call Read_To_DataSet("SELECT [UUID] FROM [Stock_A] Where [Code] = '" & Sql_Text(DG.Item(16, DG.CurrentRow.Index).Value) & "'", "Stock_A", DS)
            End If
        End If
        If DS.Tables("Stock_A").Rows.Count > 0 Then
            Dim RDs As New FrmBNA1
            T_UUID = DS.Tables("Stock_A").Rows(0).Item("UUID").ToString()
            If Users_Check(10) = True Then
                RDs.Show(Me)
            Else
                RDs.ShowDialog(Me)
            End If
        End If
        DS.Clear()
    End Sub
#End Region
#Region "4- Print"
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' Header and Footer are set before printing: the title with the date range, then all six
        ' total labels.
        Header = TWarehouses05(0) & " - " & TWarehouses05(21) & " " & FDate.Value & " " & TWarehouses05(22) & " " & TDate.Value
        Footer = Sum1.Text & "    " & Sum2.Text & "    " & Sum3.Text & "    " & Sum4.Text & "    " & SumRet.Text & "    " & NH.Text
        Call ClassPrinterA.Print_DataGridView(DG)
    End Sub
#End Region
#Region "5- Refresh"
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        ' Reloads the date range before the refresh.
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        Call Flex_Ref()
    End Sub
#End Region
#Region "6- Report"
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        If Users_Check(11) = True Then
            T_NumRec = 52
            FrmFixedA.ShowDialog(Me)
        Else
            T_NumRec = 54
            FrmFixedA.ShowDialog(Me)
        End If
        ' After the layout dialog is accepted, Get_Fields must rebuild the column lists before
        ' Flex_Ref so the captions match the new columns.
        If PassGo = True Then
            Call Get_Fields()
            Call Flex_Ref()
        End If
    End Sub
#End Region
#Region "7- Export"
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ' The export dialog gets the grid itself and reads from it.
        ExpExcelA.DG = DG
        ExpExcelA.ViewHide = True
        ExpExcelA.ShowDialog(Me)
    End Sub
#End Region
#Region "8- All"
    ''' <summary>
    ''' Flips between detail and serial modes; S_Enabled, called inside Flex_Ref, then updates the
    ''' buttons for the new mode.
    ''' </summary>
    Private Sub P10_Click(sender As Object, e As EventArgs) Handles P10.Click
        If IsSerial = True Then
            IsSerial = False
        Else
            IsSerial = True
        End If
        Call Flex_Ref()
    End Sub
#End Region
#Region "9- Total"
    ''' <summary>
    ''' Sends the current row's item code to FrmBAA44 through tCode, using the same column positions
    ''' as P04_Click, with tColor and tGroup cleared.
    ''' </summary>
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount <= 0 Then Exit Sub
        Dim RDs As New FrmBAA44
        DG.Focus()
        tColor = ""
        tGroup = ""
        If IsSerial = True Then
            tCode = DG.Item(2, DG.CurrentRow.Index).Value
        Else
            If Users_Check(11) = True Then
                tCode = DG.Item(15, DG.CurrentRow.Index).Value
            Else
                tCode = DG.Item(16, DG.CurrentRow.Index).Value
            End If
        End If
        If Users_Check(10) = True Then
            RDs.Show(Me)
        Else
            RDs.ShowDialog(Me)
        End If
    End Sub
#End Region
#Region "10 - Print Crystal Report"
    ''' <summary>
    ''' Passes the dates through F_Date and T_Date and sends every column of the rows matching the
    ''' last SWhere and TSFilter to report 38.
    ''' </summary>
    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click
        F_Date = FDate.Value
        T_Date = TDate.Value
        Call Read_To_DataSet("SELECT * FROM Stock_F_G" & SWhere & TSFilter & " Order By [Date], [Number], [Num], [TypeE]", "Stock_F_G", DS)
        Call ClassReportA.Print_Crystal(DS, 38, True)
        DS.Clear()
    End Sub
#End Region
#End Region
#Region "Actions"
    ''' <summary>
    ''' Checking or unchecking a List1 entry reloads, but not during Me_Load.
    ''' </summary>
    Private Sub List1_SelectedValueChanged(sender As Object, e As EventArgs) Handles List1.SelectedValueChanged
        If Is_SP = True Then Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' One handler reloads after any of the six filter combo boxes changes, again only after
    ''' loading.
    ''' </summary>
    Private Sub SGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SGroup.SelectedIndexChanged, SColor.SelectedIndexChanged, SStock.SelectedIndexChanged, Mensure.SelectedIndexChanged, TPayE.SelectedIndexChanged, SSend.SelectedIndexChanged
        If Is_SP = True Then Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Enter in these fields reloads; this handler is not gated by Is_SP.
    ''' </summary>
    Private Sub NumInv_KeyDown(sender As Object, e As KeyEventArgs) Handles NumInv.KeyDown, SGroup.KeyDown, SStock.KeyDown, SColor.KeyDown, Mensure.KeyDown, FDate.KeyDown, TDate.KeyDown, TPayE.KeyDown
        If e.KeyCode = Keys.Enter Then Call Flex_Ref()
    End Sub
    Private Sub Send_CheckedChanged(sender As Object, e As EventArgs) Handles Send.CheckedChanged
        If Is_SP = True Then Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' F4, with permission, opens a lookup seeded with the typed text. A result of 1 (OK) or 6
    ''' (Yes) copies column 2 of the chosen row into the box. Picking does not reload; Enter does.
    ''' </summary>
    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim RDs As New FrmALA01
            tName = SCode.Text
            tCode = ""
            i = RDs.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                SCode.Text = RDs.DG.Item(2, RDs.DG.CurrentRow.Index).Value
            End If
            RDs.Dispose()
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Same lookup pattern for the customer box, gated by Users_EmpChk(71).
    ''' </summary>
    Private Sub CCode_KeyDown(sender As Object, e As KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_EmpChk(71) = True Then
            Dim RDs As New FrmALA04
            tName = CCode.Text
            tCode = ""
            i = RDs.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                CCode.Text = RDs.DG.Item(2, RDs.DG.CurrentRow.Index).Value
            End If
            RDs.Dispose()
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' F4 opens the item lookup seeded with the code and copies back column 1 of the chosen row.
    ''' </summary>
    Private Sub F_Code_KeyDown(sender As Object, e As KeyEventArgs) Handles F_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim RDs As New FrmBLA1
            tCode = F_Code.Text
            tName = ""
            tGroup = ""
            i = RDs.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                F_Code.Text = RDs.DG.Item(1, RDs.DG.CurrentRow.Index).Value
            End If
            RDs.Dispose()
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Same as F_Code, for the upper bound of the code range.
    ''' </summary>
    Private Sub T_Code_KeyDown(sender As Object, e As KeyEventArgs) Handles T_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim RDs As New FrmBLA1
            tCode = T_Code.Text
            tName = ""
            tGroup = ""
            i = RDs.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                T_Code.Text = RDs.DG.Item(1, RDs.DG.CurrentRow.Index).Value
            End If
            RDs.Dispose()
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Item lookup seeded with the name; column 2 of the chosen row is copied back.
    ''' </summary>
    Private Sub BName_KeyDown(sender As Object, e As KeyEventArgs) Handles BName.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim RDs As New FrmBLA1
            tCode = ""
            tName = BName.Text
            tGroup = ""
            i = RDs.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                BName.Text = RDs.DG.Item(2, RDs.DG.CurrentRow.Index).Value
            End If
            RDs.Dispose()
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' In detail mode Enter opens the row's document. Suppressing the key stops the grid from also
    ''' moving to the next row.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 And IsSerial = False Then
            e.SuppressKeyPress = True
            Call Open_Form()
        End If
    End Sub
    Private Sub DG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.RowCount > 0 And IsSerial = False Then Call Open_Form()
    End Sub
    ''' <summary>
    ''' Reads UUID from column 0, tNoInv from column 24 and CodeInv from the last column, then picks
    ''' the editor form by CodeInv. Each case blanks one GSearch slot and stores an edit permission
    ''' in New_Edit. tCodeInv is reset to -1 except for code 10, which keeps 10. Codes with no Case,
    ''' such as 9, open nothing.
    ''' </summary>
    Private Sub Open_Form()
        On Error Resume Next
        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
        tNoInv = DG.Item(24, DG.CurrentRow.Index).Value
        tCodeInv = DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value
        Select Case tCodeInv
            Case 1, 3
                Dim RDs As New FrmSNA11
                GSearch(5) = ""
                tCodeInv = -1
                New_Edit(9) = Users_CheckL(62)
                If Users_Check(10) = True Then
                    RDs.Show(Me)
                Else
                    RDs.ShowDialog(Me)
                End If
            Case 0, 2
                Dim RDs As New FrmSNA12
                GSearch(6) = ""
                tCodeInv = -1
                New_Edit(8) = Users_CheckL(52)
                If Users_Check(10) = True Then
                    RDs.Show(Me)
                Else
                    RDs.ShowDialog(Me)
                End If
            Case 4, 5, 6
                Dim RDs As New FrmSNA13
                GSearch(7) = ""
                tCodeInv = -1
                New_Edit(7) = Users_CheckL(72)
                If Users_Check(10) = True Then
                    RDs.Show(Me)
                Else
                    RDs.ShowDialog(Me)
                End If
            Case 7, 8
                Dim RDs As New FrmSNA20
                GSearch(11) = ""
                tCodeInv = -1
                New_Edit(18) = Users_CheckL(102)
                If Users_Check(10) = True Then
                    RDs.Show(Me)
                Else
                    RDs.ShowDialog(Me)
                End If
            Case 10
                Dim RDs As New FrmBNA3
                GSearch(12) = ""
                tCodeInv = 10
                New_Edit(2) = Users_CheckL(52)
                If Users_Check(10) = True Then
                    RDs.Show(Me)
                Else
                    RDs.ShowDialog(Me)
                End If
            Case 11, 12, 13, 14, 15
                Dim RDs As New FrmSNA50
                GSearch(13) = ""
                tCodeInv = -1
                New_Edit(17) = Users_CheckL(112)
                If Users_Check(10) = True Then
                    RDs.Show(Me)
                Else
                    RDs.ShowDialog(Me)
                End If
            Case 16, 17, 18
                Dim RDs As New FrmSNA30
                GSearch(14) = ""
                tCodeInv = -1
                New_Edit(15) = Users_CheckL(82)
                If Users_Check(10) = True Then
                    RDs.Show(Me)
                Else
                    RDs.ShowDialog(Me)
                End If
            Case 20, 21, 22
                Dim RDs As New FrmSNA40
                GSearch(17) = ""
                tCodeInv = -1
                New_Edit(16) = Users_CheckL(92)
                If Users_Check(10) = True Then
                    RDs.Show(Me)
                Else
                    RDs.ShowDialog(Me)
                End If
            Case 38, 39
                Dim RDs As New FrmSNA80
                GSearch(21) = ""
                tCodeInv = -1
                New_Edit(33) = Users_EmpChk(82)
                If Users_Check(10) = True Then
                    RDs.Show(Me)
                Else
                    RDs.ShowDialog(Me)
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Shift with a left click passes List1 to Change_CheckedListBox and stores the list it returns
    ''' back in List1.
    ''' </summary>
    Private Sub List1_MouseDown(sender As Object, e As MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If (Control.ModifierKeys And Keys.Shift) <> 0 Then
                List1 = Change_CheckedListBox(List1)
            End If
        End If
    End Sub
#End Region
End Class
