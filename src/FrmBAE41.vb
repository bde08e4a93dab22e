''' <summary>
''' A form that lists rows from Stock_F_G in grid DG. It can show either one line per record or, in
''' serial mode, stock balances grouped by serial number, and it shows totals in a strip of six
''' labels. Me_Load fills the filter controls while Is_SP is False, then sets Is_SP and calls
''' Flex_Ref, which is the single refresh path. Flex_Ref has Reading_Record rebuild SWhere from the
''' controls, appends TSFilter, loads DT or DT1, and runs a separate aggregate query for the totals.
''' Buttons pass values to other forms through shared variables such as T_UUID, tCode and T_NumRec,
''' and read PassGo and SFilter back after a dialog closes.
''' </summary>
Public Class FrmBAE41
#Region "Declarations"
    ''' <summary>
    ''' Shared loop counter in Reading_Record, also reused to hold the dialog result in the F4
    ''' picker handlers.
    ''' </summary>
    Dim i As Integer = 0
    ''' <summary>
    ''' Reused by the totals, edit-lookup and report queries; each of them calls DS.Clear after
    ''' reading.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' DT receives the per-line rows, while DT1 receives the grouped serial rows used when IsSerial
    ''' is True.
    ''' </summary>
    Dim DT As New DataTable
    Dim DT1 As New DataTable
    ''' <summary>
    ''' Passed to Add_List1 together with List1 and List2 during load.
    ''' </summary>
    Dim ArNoInv As New ComboBox
    ''' <summary>
    ''' Stays False while Me_Load fills the filter controls, so the change events they raise do not
    ''' refresh the grid; Flex_Ref also exits while it is False.
    ''' </summary>
    Dim Is_SP As Boolean = False
#End Region

#Region "IsSerial"
    ''' <summary>
    ''' The five lists are parallel: entry k in each one describes grid column k (serial, field
    ''' name, width and two captions). Get_Fields fills them, and Flex_Size_Caption and the
    ''' serial-mode header code read them.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    ''' <summary>
    ''' Toggled by P10. It switches Flex_Ref to the grouped serial query, moves the item code to
    ''' column 2, disables P02 and P08, and stops Enter and double-click from opening a record.
    ''' </summary>
    Dim IsSerial As Boolean = False
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
#End Region

#Region " Code "
    ''' <summary>
    ''' Sets every caption and tooltip by fixed index from TWarehouses05 and LCommand, so
    ''' Read_TWarehouses(5) must already have run, as Auto_Size ensures. Indexes 21, 22 and 25 of
    ''' TWarehouses05 are read later by P06 and Flex_Ref.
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
    ''' SWhere holds the WHERE clause built by Reading_Record. TSFilter holds extra condition text
    ''' copied from SFilter after the filter dialog; it is appended directly after SWhere in every
    ''' query and cleared on load.
    ''' </summary>
    Private TSFilter, SWhere As String
    ''' <summary>
    ''' Used verbatim as the column list between [UUID] and [CodeInv] in the per-line query; it is
    ''' passed to Read_Records by Get_Fields.
    ''' </summary>
    Private STable As String
#End Region

#Region " FncRecord "
    ''' <summary>
    ''' Doubles each single quote so that the value can sit inside a '...' literal, for example
    ''' O'Neil becomes O''Neil; appending "" turns Nothing into an empty string.
    ''' </summary>
    Private Function Sql_Text(ByVal S As Object) As String
        Return Replace(CStr(S & ""), "'", "''")
    End Function

    ''' <summary>
    ''' Rebuilds the whole WHERE clause into SS (called with SWhere). It starts with the date range,
    ''' and every later condition is appended with a leading " And", so the order of the blocks does
    ''' not change the result.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)
        On Error Resume Next
        Call Connect_Database()

        ' DatabaseType 1 writes dates between # signs and booleans as bare True/False; the other
        ' types use quoted strings, and those are later passed through Replace_Sql.
        If DatabaseType = 1 Then
            SS = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            SS = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If

        ' Without permission 34, rows whose SP is true are left out.
        If Not Users_Check(34) Then
            If DatabaseType = 1 Then
                SS = SS & " And [SP] = False"
            Else
                SS = SS & " And [SP] = 'False'"
            End If
        End If

        ' An empty TPayE box adds no condition; otherwise the match is exact.
        If Not TPayE.Text = "" Then
            SS = SS & " And [TPayE] = '" & Sql_Text(TPayE.Text) & "'"
        End If

        ' Without permission 17, rows are limited either to the user's own part name or blank, or,
        ' when Filter_Parts(7) is set, to that text appended as-is, which therefore has to begin
        ' with " And". With permission 17 neither limit is applied.
        If Filter_Parts(7) = "" And Not Users_Check(17) Then
            SS = SS & " And (TPayE = '" & Sql_Text(Users_PartName) & "' Or TPayE = '')"
        Else
            If Not Users_Check(17) Then SS = SS & Filter_Parts(7)
        End If

        If Send.Checked Then
            If DatabaseType = 1 Then
                SS = SS & " And [Send] = True"
            Else
                SS = SS & " And [Send] = 'True'"
            End If
        End If

        ' Each unchecked item excludes its NoInvE value. When every item is checked, no condition
        ' is added, and an empty list adds nothing.
        For i = 0 To List1.Items.Count - 1
            If Not List1.GetItemChecked(i) Then
                SS = SS & " And [NoInvE] <> '" & Sql_Text(List1.Items(i)) & "'"
            End If
        Next

        ' Same rule applied to List2 against NoInv.
        For i = 0 To List2.Items.Count - 1
            If Not List2.GetItemChecked(i) Then
                SS = SS & " And [NoInv] <> '" & Sql_Text(List2.Items(i)) & "'"
            End If
        Next

        ' Each text box becomes a substring match, with % on both sides. An empty box gives '%%',
        ' which does not restrict non-null values. The CodeInv test keeps 0–10, 11–22 except 19,
        ' and 38–39, so 19 and 23 are dropped and 38 is kept.
        SS = SS & " And ([NumInv] Like '%" & Sql_Text(NumInv.Text) & "%' Or [NumOrder] Like '%" & Sql_Text(NumInv.Text) _
            & "%') And ([Code] Like '%" & Sql_Text(SCode.Text) & "%' OR [Name] Like '%" & Sql_Text(SCode.Text) _
            & "%') And (CCode Like '%" & Sql_Text(CCode.Text) & "%' OR Customer Like '%" & Sql_Text(CCode.Text) _
            & "%' OR [Note] Like '%" & Sql_Text(CCode.Text) & "%' OR [Serial] Like '%" & Sql_Text(CCode.Text) _
            & "%') And [G_Name] Like '%" & Sql_Text(BName.Text) _
            & "%' And ([CodeInv] <= 10 OR ([CodeInv] >= 11 And [CodeInv] <= 22 And [CodeInv] <> 19) Or " _
        & "([CodeInv] >= 38 And [CodeInv] <= 39))"

        ' Only From gives >=, only To gives <=, and both give an inclusive range. The emptiness
        ' test trims the text, but the text is inserted as typed, and G_Code is compared as text,
        ' so '10' sorts before '9'.
        If Trim(F_Code.Text) <> "" And Trim(T_Code.Text) = "" Then
            SS = SS & " And G_Code >= '" & Sql_Text(F_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) = "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code <= '" & Sql_Text(T_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) <> "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code >= '" & Sql_Text(F_Code.Text) & "' And G_Code <= '" & Sql_Text(T_Code.Text) & "'"
        End If

        ' Each of these four filters applies only when its box is non-empty, and it is an exact
        ' match.
        If SColor.Text <> "" Then SS = SS & " And [Color] = '" & Sql_Text(SColor.Text) & "'"
        If SStock.Text <> "" Then SS = SS & " And [Stock] = '" & Sql_Text(SStock.Text) & "'"
        If SGroup.Text <> "" Then SS = SS & " And [SGroup] = '" & Sql_Text(SGroup.Text) & "'"
        If Mensure.Text <> "" Then SS = SS & " And [Mensure] = '" & Sql_Text(Mensure.Text) & "'"

        ' Index 0 adds no condition; index n filters on G_NumCode n−1, so index 3 gives G_NumCode
        ' = 2.
        If SSend.SelectedIndex > 0 Then SS = SS & " And G_NumCode = " & SSend.SelectedIndex - 1
        If Not Is_SP Then
            SS = SS & " And [Number] = 0"
        End If

        ' Runs once on the finished clause, and only for database types other than 1.
        If Not (DatabaseType = 1) Then SS = Replace_Sql(SS)
    End Sub
#End Region

#Region " Fields "
    ''' <summary>
    ''' Rebuilds the column lists. Position 0 is always UUID with width 0, Read_Records adds the
    ''' configured columns from definition 152 or 154, and CodeInv is always appended last.
    ''' Serial_List starts with "0", and CodeInv's serial is the item count at that point, for
    ''' example 21 when 21 entries exist, which is also its own index. Open_Form relies on UUID
    ''' being first and CodeInv being last.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Call Connect_Database()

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

        ' The same Users_Check(11) flag chooses 152 or 154 for T_NumRec in P02 and P08, and column
        ' 15 or 16 as the item code in P04 and P11.
        If Users_Check(11) Then
            Call Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 152)
        Else
            Call Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 154)
        End If

        Serial_List.Items.Add(Serial_List.Items.Count)
        Field_List.Items.Add("CodeInv")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
    End Sub
#End Region

#Region " Auto_Size "
    ''' <summary>
    ''' Loads the TWarehouses05 texts before C_Labels uses them, and builds the column lists before
    ''' Me_Load's first Flex_Ref. It then places the form 20 pixels in from FrmMain's edges.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Call Read_TWarehouses(5)

        Call C_Labels()
        Call Get_Fields()

        Me.Top = 20 : Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
    End Sub
#End Region

#Region "SubTotal_SizeChanged"
    ''' <summary>
    ''' Splits SubTotal's width into six equal shares for the six total labels, for example 900
    ''' gives 150 each.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As System.EventArgs) Handles Me.SizeChanged
        Sum1.Width = SubTotal.Width / 6
        Sum3.Width = SubTotal.Width / 6
        Sum2.Width = SubTotal.Width / 6
        Sum4.Width = SubTotal.Width / 6
        SumRet.Width = SubTotal.Width / 6
        NH.Width = SubTotal.Width / 6
    End Sub
#End Region

#Region " Enabled "
    ''' <summary>
    ''' With rows, each button follows its permission check; with no rows, they are all disabled.
    ''' P08 is then set from Users_CheckL(0) whatever the row count and forced off in serial mode,
    ''' and P02 is off in serial mode.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P04.Enabled = Users_CheckL(12) 'Edit
            P06.Enabled = Users_CheckL(162) 'Print
            P09.Enabled = Users_CheckL(162) 'Copy To Excel
            P11.Enabled = Users_CheckL(161)
            P12.Enabled = Users_CheckL(162) 'Report Rec
        Else
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P11.Enabled = False
            P12.Enabled = False
        End If

        P02.Enabled = Not IsSerial
        P08.Enabled = Users_CheckL(0) 'Fixed   

        NH.Visible = Users_CheckL(17)
        SumRet.Visible = Users_CheckL(17)

        P10.Visible = Users_Check(11)
        TP06.Visible = Users_Check(11)

        If IsSerial Then
            P08.Enabled = False
        End If
        ' Copying grid cells to the clipboard is allowed only when printing (P06) is enabled.
        If P06.Enabled Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
#End Region

#Region " Flex_Ref "
    ''' <summary>
    ''' Totals from the last refresh: SIn to COut hold Sum1 to Sum4, SRet holds SumRet, and SNRet
    ''' holds the derived percentage.
    ''' </summary>
    Dim SIn, SOut, CIn, COut, SRet, SNRet As Double
    Private Sub Flex_Ref()
        On Error Resume Next
        ' Guards the refresh while Me_Load is still filling the filter controls.
        If Not Is_SP Then
            Exit Sub
        End If

        ' Unbinds the grid before DT or DT1 is refilled, so the grid does not stay bound to the
        ' previous table and columns during the reload.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing

        Cursor = Cursors.WaitCursor
        ' SWhere is rebuilt from the controls on every refresh; P12 reuses it later, so the report
        ' matches the last refresh rather than any unapplied control changes.
        Call Reading_Record(SWhere)

        If IsSerial Then
            ' Groups by item and serial and keeps groups whose summed QtyIn − QtyOut is positive
            ' (halving does not change the sign). In 5, out 3 is kept; in 3, out 3 is dropped.
            ' Rows with a blank serial are excluded.
            Call Read_To_DataTable("SELECT [Stock], SGroup , [G_Code], [G_Name], [Type], [Color], " _
                & "[Mensure], [Serial], Sum([QtyIn] - [QtyOut]) AS QtyNow FROM Stock_F_G" _
                & SWhere & TSFilter & " And [Serial] <> '' " _
                & "Group By [Type], [Stock], SGroup , [G_Code], [G_Name], [Color], [Mensure], [Serial] " _
                & "Having (Sum([QtyIn] - [QtyOut]) / 2) > 0 Order By [G_Code]", DT1)
            DG.DataSource = DT1
            Call S_Enabled()

            ' Fixed indexes into Caption2_List, so they depend on the order Get_Fields produces;
            ' the last column's caption comes from TWarehouses05(25), and column 3 takes the
            ' remaining width.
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
            ' Selects UUID first, the STable columns, then CodeInv last, matching the list layout,
            ' so Flex_Size_Caption can size and caption the columns by position.
            Call Read_To_DataTable("SELECT [UUID], " & STable & ", [CodeInv] FROM Stock_F_G" & SWhere & TSFilter & " Order By [Date], [Number], [Num], [TypeE]", DT)
            DG.DataSource = DT
            Call S_Enabled()

            Call Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        End If

        ' Resets the labels to zero so that an empty result, or a failed totals query, shows zeros
        ' instead of old totals.
        Sum1.Text = TWarehouses05(15) & " : " & 0
        Sum2.Text = TWarehouses05(16) & " : " & 0
        Sum3.Text = TWarehouses05(17) & " : " & 0
        Sum4.Text = TWarehouses05(18) & " : " & 0
        SumRet.Text = TWarehouses05(19) & " : " & 0
        NH.Text = TWarehouses05(20) & " : " & 0

        ' The totals query runs only when the grid has rows and uses the same SWhere and TSFilter,
        ' so the totals cover exactly the listed rows.
        If DG.RowCount > 0 Then
            ' Four variants: permission 33 multiplies by SolM and otherwise divides by it, and
            ' DatabaseType 1 uses IIf while the others use CASE. Sum1 takes codes 0,2,4,10,38 with
            ' QtyOut 0, Sum2 takes codes 1,3,5,6,7,8,39 with QtyIn 0, both excluding TypeE 'X'.
            ' Sum3 and Sum4 take every row with QtyOut 0 or QtyIn 0 respectively.
            If Users_Check(33) And DatabaseType = 1 Then
                Call Read_To_DataSet("Select Sum([Profit] * Abs([QtyOut]) * [SolM]) AS SumRet, " _
                    & "Sum(IIf (([CodeInv] = 0 Or [CodeInv] = 2 Or [CodeInv] = 4 Or " _
                    & "[CodeInv] = 10 Or [CodeInv] = 38) And [TypeE] <> 'X' And [QtyOut] = 0, " _
                    & "[NetTotal] * [SolM], 0)) AS Sum1, Sum(IIf (([CodeInv] = 1 Or " _
                    & "[CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or " _
                    & "[CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X' And [QtyIn] = 0, " _
                    & "[NetTotal] * [SolM], 0)) AS Sum2, Sum(IIf ([QtyOut] = 0, " _
                    & "[NetTotal] * [SolM], 0)) AS Sum3, Sum(IIf ([QtyIn] = 0, " _
                    & "[NetTotal] * [SolM], 0)) AS Sum4 From Stock_F_G" & SWhere & TSFilter, "Stock_F_G", DS)
            ElseIf Not Users_Check(33) And DatabaseType = 1 Then
                Call Read_To_DataSet("Select Sum([Profit] * Abs([QtyOut]) / [SolM]) AS SumRet, " _
                    & "Sum(IIf (([CodeInv] = 0 Or [CodeInv] = 2 Or [CodeInv] = 4 Or " _
                    & "[CodeInv] = 10 Or [CodeInv] = 38) And [TypeE] <> 'X' And [QtyOut] = 0, " _
                    & "[NetTotal] / [SolM], 0)) AS Sum1, Sum(IIf (([CodeInv] = 1 Or " _
                    & "[CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or " _
                    & "[CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X' And [QtyIn] = 0, " _
                    & "[NetTotal] / [SolM], 0)) AS Sum2, Sum(IIf ([QtyOut] = 0, " _
                    & "[NetTotal] / [SolM], 0)) AS Sum3, Sum(IIf ([QtyIn] = 0, " _
                    & "[NetTotal] / [SolM], 0)) AS Sum4 From Stock_F_G" & SWhere & TSFilter, "Stock_F_G", DS)
            ElseIf Users_Check(33) And Not (DatabaseType = 1) Then
                Call Read_To_DataSet("Select Sum([Profit] * Abs([QtyOut]) * [SolM]) AS SumRet, " _
                    & "Sum(CASE WHEN [CodeInv] IN (0, 2, 4, 10, 38) And [TypeE] <> 'X' And [QtyOut] = 0 " _
                    & "THEN [NetTotal] * [SolM] ELSE 0 END) AS Sum1, Sum(CASE WHEN [CodeInv] IN " _
                    & "(1, 3, 5, 6, 7, 8, 39) And [TypeE] <> 'X' And [QtyIn] = 0 " _
                    & "THEN [NetTotal] * [SolM] ELSE 0 END) AS Sum2, Sum(CASE WHEN [QtyOut] = 0 " _
                    & "THEN [NetTotal] * [SolM] ELSE 0 END) AS Sum3, " _
                    & "Sum(CASE WHEN [QtyIn] = 0 THEN [NetTotal] * [SolM] ELSE 0 END) AS Sum4 " _
                    & "From Stock_F_G" & SWhere & TSFilter, "Stock_F_G", DS)
            ElseIf Not Users_Check(33) And Not (DatabaseType = 1) Then
                Call Read_To_DataSet("Select Sum([Profit] * Abs([QtyOut]) / [SolM]) AS SumRet, " _
                    & "Sum(CASE WHEN [CodeInv] IN (0, 2, 4, 10, 38) And [TypeE] <> 'X' And [QtyOut] = 0 " _
                    & "THEN [NetTotal] / [SolM] ELSE 0 END) AS Sum1, Sum(CASE WHEN [CodeInv] IN " _
                    & "(1, 3, 5, 6, 7, 8, 39) And [TypeE] <> 'X' And [QtyIn] = 0 " _
                    & "THEN [NetTotal] / [SolM] ELSE 0 END) AS Sum2, Sum(CASE WHEN [QtyOut] = 0 " _
                    & "THEN [NetTotal] / [SolM] ELSE 0 END) AS Sum3, " _
                    & "Sum(CASE WHEN [QtyIn] = 0 THEN [NetTotal] / [SolM] ELSE 0 END) AS Sum4 " _
                    & "From Stock_F_G" & SWhere & TSFilter, "Stock_F_G", DS)
            End If

            ' Val on the text form turns a null sum into 0, and each value is rounded to
            ' Users_Digits.
            If DS.Tables("Stock_F_G").Rows.Count > 0 Then
                SIn = Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("Sum1").ToString), Users_Digits)
                SOut = Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("Sum2").ToString), Users_Digits)
                CIn = Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("Sum3").ToString), Users_Digits)
                COut = Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("Sum4").ToString), Users_Digits)
                SRet = Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SumRet").ToString), Users_Digits)

                ' SNRet is SRet as a percentage of SOut − SRet, rounded to 2 places; SOut 1200 and
                ' SRet 200 give 200·100/1000 = 20. A zero denominator gives 0.
                If SOut - SRet <> 0 Then SNRet = Math.Round(SRet * 100 / (SOut - SRet), 2) Else SNRet = 0

                Sum1.Text = TWarehouses05(15) & " : " & Format(SIn, Users_Format)
                Sum2.Text = TWarehouses05(16) & " : " & Format(SOut, Users_Format)
                Sum3.Text = TWarehouses05(17) & " : " & Format(CIn, Users_Format)
                Sum4.Text = TWarehouses05(18) & " : " & Format(COut, Users_Format)
                SumRet.Text = TWarehouses05(19) & " : " & Format(SRet, Users_Format)
                NH.Text = TWarehouses05(20) & " : " & Format(SNRet, Users_Format) & " %"
            End If
        End If
        Cursor = Cursors.Default
        ' Empties DS so that these totals rows are not left for the next reader of the data set.
        DS.Clear()
    End Sub
#End Region

#Region " DG_CellFormatting "
    ''' <summary>
    ''' Sets the grid-wide colours, violet rows alternating with white, on each formatting event.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Violet
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
#End Region

#Region " Me Event"
    ''' <summary>
    ''' Escape closes the form and F5 re-runs the query with the current filters.
    ''' </summary>
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' The order matters: Is_SP is turned off and TSFilter cleared first, the captions and column
    ''' lists are built, the filter controls are filled without triggering refreshes, and then one
    ''' refresh runs.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Is_SP = False
        TSFilter = ""

        Call Auto_Size()

        ' Sets the initial date range in mode 1; P07 uses mode 0.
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

    ''' <summary>
    ''' Releases the loaded rows when the form closes.
    ''' </summary>
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
        DT1.Clear()
    End Sub
#End Region

#Region " Buttons "
    Private Sub P01_Click(ByVal sender As Object, ByVal e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens the shared filter dialog for the same definition as Get_Fields. Only when it sets
    ''' PassGo is its SFilter text adopted as TSFilter and the grid refreshed.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As Object, ByVal e As EventArgs) Handles P02.Click
        If Users_Check(11) Then
            T_NumRec = 152
            FrmFilterE.ShowDialog(Me)
        Else
            T_NumRec = 154
            FrmFilterE.ShowDialog(Me)
        End If

        If PassGo Then
            TSFilter = SFilter

            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Looks up the Stock_A UUID for the current row's item code, taken from column 2 in serial
    ''' mode or column 15 or 16 otherwise. It then opens FrmBNE1 with that UUID, modeless when
    ''' Users_Check(10) is set and modal otherwise.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As Object, ByVal e As EventArgs) Handles P04.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        DG.Focus()

        ' Shared state read by the edit form; New_Edit(3) mirrors whether P04 is currently
        ' enabled.
        Is_Save(3) = False
        New_Edit(3) = P04.Enabled
        GSearch(4) = ""

        If IsSerial Then
            Call Read_To_DataSet("SELECT [UUID] FROM [Stock_A] Where [Code] = '" & Sql_Text(DG.Item(2, DG.CurrentRow.Index).Value) & "'", "Stock_A", DS)
        Else
            If Users_Check(11) Then
                Call Read_To_DataSet("SELECT [UUID] FROM [Stock_A] Where [Code] = '" & Sql_Text(DG.Item(15, DG.CurrentRow.Index).Value) & "'", "Stock_A", DS)
            Else
                Call Read_To_DataSet("SELECT [UUID] FROM [Stock_A] Where [Code] = '" & Sql_Text(DG.Item(16, DG.CurrentRow.Index).Value) & "'", "Stock_A", DS)
            End If
        End If

        If DS.Tables("Stock_A").Rows.Count > 0 Then
            Dim FrmBNE1 As New FrmBNE1
            T_UUID = DS.Tables("Stock_A").Rows(0).Item("UUID").ToString

            If Users_Check(10) Then
                FrmBNE1.Show(Me)
            Else
                FrmBNE1.ShowDialog(Me)
            End If
        End If
        DS.Clear()
    End Sub
    ''' <summary>
    ''' The header text carries the date range, and the footer copies the total labels as they
    ''' stand, so the printout shows the totals of the last refresh.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As Object, ByVal e As EventArgs) Handles P06.Click
        Header = TWarehouses05(0) & " - " & TWarehouses05(21) & " " & FDate.Value & " " & _
            TWarehouses05(22) & " " & TDate.Value
        Footer = Sum1.Text & "    " & Sum2.Text & "    " & _
            Sum3.Text & "    " & Sum4.Text & "    " & SumRet.Text & "    " & NH.Text
        Call ClassPrinterE.Print_DataGridView(DG)
    End Sub

    ''' <summary>
    ''' Resets the dates in mode 0 of Get_Dates, then refreshes.
    ''' </summary>
    Private Sub P07_Click(ByVal sender As Object, ByVal e As EventArgs) Handles P07.Click
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)

        Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Opens the fixed-columns dialog for definition 152 or 154; on PassGo the column lists are
    ''' rebuilt before refreshing, because the column layout may have changed.
    ''' </summary>
    Private Sub P08_Click(ByVal sender As Object, ByVal e As EventArgs) Handles P08.Click
        If Users_Check(11) Then
            T_NumRec = 152
            FrmFixedE.ShowDialog(Me)
        Else
            T_NumRec = 154
            FrmFixedE.ShowDialog(Me)
        End If

        If PassGo Then
            Call Get_Fields()
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Gives the export form the live grid and shows it modally.
    ''' </summary>
    Private Sub P09_Click(ByVal sender As Object, ByVal e As EventArgs) Handles P09.Click
        ExpExcelE.DG = DG
        ExpExcelE.ViewHide = True
        ExpExcelE.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Flips between the per-line and serial views; Flex_Ref then calls S_Enabled, which adjusts
    ''' P02 and P08 for the new mode.
    ''' </summary>
    Private Sub P10_Click(ByVal sender As Object, ByVal e As EventArgs) Handles P10.Click
        If IsSerial Then
            IsSerial = False
        Else
            IsSerial = True
        End If

        Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Opens FrmBAE44 for the current row's item code, using the same column rule as P04, with
    ''' tColor and tGroup cleared first.
    ''' </summary>
    Private Sub P11_Click(ByVal sender As Object, ByVal e As EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount > 0 Then
            Dim FrmBAE44 As New FrmBAE44
            DG.Focus()

            tColor = "" : tGroup = ""
            If IsSerial Then
                tCode = DG(2, DG.CurrentRow.Index).Value
            Else
                If Users_Check(11) Then tCode = DG(15, DG.CurrentRow.Index).Value Else tCode = DG(16, DG.CurrentRow.Index).Value
            End If

            If Users_Check(10) Then
                FrmBAE44.Show(Me)
            Else
                FrmBAE44.ShowDialog(Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Passes the dates through F_Date and T_Date and reuses SWhere and TSFilter from the last
    ''' refresh, loading every column for report 238.
    ''' </summary>
    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click
        F_Date = FDate.Value
        T_Date = TDate.Value

        Call Read_To_DataSet("SELECT * FROM Stock_F_G" & SWhere & TSFilter & " Order By [Date], [Number], [Num], [TypeE]", "Stock_F_G", DS)

        Call ClassReportE.Print_Crystal(DS, 238, True)
        DS.Clear()
    End Sub

    ''' <summary>
    ''' Refreshes only after load has finished.
    ''' </summary>
    Private Sub List1_SelectedValueChanged(sender As Object, e As EventArgs) Handles List1.SelectedValueChanged
        If Is_SP Then Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' One handler for six filter combos; any selection change after load refreshes the grid.
    ''' </summary>
    Private Sub SGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SColor.SelectedIndexChanged, Mensure.SelectedIndexChanged, SStock.SelectedIndexChanged, SGroup.SelectedIndexChanged, TPayE.SelectedIndexChanged, SSend.SelectedIndexChanged
        If Is_SP Then Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Key code 13 is Enter. There is no Is_SP test here, but Flex_Ref checks it itself.
    ''' </summary>
    Private Sub NumInv_KeyDown(sender As Object, e As KeyEventArgs) Handles SColor.KeyDown, Mensure.KeyDown, SGroup.KeyDown, SStock.KeyDown, TPayE.KeyDown, NumInv.KeyDown, FDate.KeyDown, TDate.KeyDown
        If e.KeyCode = 13 Then Call Flex_Ref()
    End Sub

    Private Sub Send_CheckedChanged(sender As Object, e As EventArgs) Handles Send.CheckedChanged
        If Is_SP Then Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' F4, with permission, opens the FrmALE01 picker seeded with tName. On OK or Yes it copies
    ''' column 2 of the picker's current row into SCode and returns without refreshing; Enter
    ''' refreshes.
    ''' </summary>
    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim FrmALE01 As New FrmALE01

            tName = SCode.Text : tCode = ""
            i = FrmALE01.ShowDialog(Me)

            If i = DialogResult.OK Or i = DialogResult.Yes Then
                SCode.Text = FrmALE01.DG.Item(2, FrmALE01.DG.CurrentRow.Index).Value
            End If
            FrmALE01.Dispose()
            Exit Sub
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Same pattern as SCode, using FrmALE04 under Users_EmpChk(71).
    ''' </summary>
    Private Sub CCode_KeyDown(sender As Object, e As KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_EmpChk(71) Then
            Dim FrmALE04 As New FrmALE04

            tName = CCode.Text : tCode = ""
            i = FrmALE04.ShowDialog(Me)

            If i = DialogResult.OK Or i = DialogResult.Yes Then
                CCode.Text = FrmALE04.DG.Item(2, FrmALE04.DG.CurrentRow.Index).Value
            End If
            FrmALE04.Dispose()
            Exit Sub
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' F4 opens the FrmBLE1 picker seeded with tCode and takes column 1 of the chosen row as the
    ''' lower code bound.
    ''' </summary>
    Private Sub F_Code_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles F_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim FrmBLE1 As New FrmBLE1

            tCode = F_Code.Text : tName = "" : tGroup = ""
            i = FrmBLE1.ShowDialog(Me)

            If i = DialogResult.OK Or i = DialogResult.Yes Then
                F_Code.Text = FrmBLE1.DG.Item(1, FrmBLE1.DG.CurrentRow.Index).Value
            End If
            FrmBLE1.Dispose()
            Exit Sub
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Same as F_Code, filling the upper code bound.
    ''' </summary>
    Private Sub T_Code_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles T_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim FrmBLE1 As New FrmBLE1

            tCode = T_Code.Text : tName = "" : tGroup = ""
            i = FrmBLE1.ShowDialog(Me)

            If i = DialogResult.OK Or i = DialogResult.Yes Then
                T_Code.Text = FrmBLE1.DG.Item(1, FrmBLE1.DG.CurrentRow.Index).Value
            End If
            FrmBLE1.Dispose()
            Exit Sub
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Seeds the picker by name rather than code and takes column 2.
    ''' </summary>
    Private Sub BName_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles BName.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim FrmBLE1 As New FrmBLE1

            tCode = "" : tName = BName.Text : tGroup = ""
            i = FrmBLE1.ShowDialog(Me)

            If i = DialogResult.OK Or i = DialogResult.Yes Then
                BName.Text = FrmBLE1.DG.Item(2, FrmBLE1.DG.CurrentRow.Index).Value
            End If
            FrmBLE1.Dispose()
            Exit Sub
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Suppressing the key stops the grid from moving to the next row, so Open_Form reads the row
    ''' that had focus. Serial rows carry no UUID or CodeInv, so they are not opened.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 And Not IsSerial Then
            e.SuppressKeyPress = True
            Call Open_Form()
        End If
    End Sub

    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.RowCount > 0 And Not IsSerial Then Call Open_Form()
    End Sub

    ''' <summary>
    ''' Reads UUID from column 0, tNoInv from column 24 and CodeInv from the last column, then opens
    ''' the form that matches the CodeInv. Each case clears one GSearch slot and sets one New_Edit
    ''' slot from a permission. Codes with no Case, such as 9, open nothing.
    ''' </summary>
    Private Sub Open_Form()
        On Error Resume Next
        T_UUID = DG(0, DG.CurrentRow.Index).Value
        tNoInv = DG(24, DG.CurrentRow.Index).Value
        ' The last column is CodeInv because both Get_Fields and the per-line query put it last.
        tCodeInv = DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value

        Select Case tCodeInv
            Case 1, 3
                Dim FrmVELLANO11 As New FrmVELLANO11
                GSearch(5) = "" : tCodeInv = -1 : New_Edit(9) = Users_CheckL(62)
                If Users_Check(10) Then
                    FrmVELLANO11.Show(Me)
                Else
                    FrmVELLANO11.ShowDialog(Me)
                End If
            Case 0, 2
                Dim FrmVELLANO12 As New FrmVELLANO12
                GSearch(6) = "" : tCodeInv = -1 : New_Edit(8) = Users_CheckL(52)
                If Users_Check(10) Then
                    FrmVELLANO12.Show(Me)
                Else
                    FrmVELLANO12.ShowDialog(Me)
                End If
            Case 4, 5, 6
                Dim FrmVELLANO13 As New FrmVELLANO13
                GSearch(7) = "" : tCodeInv = -1 : New_Edit(7) = Users_CheckL(72)
                If Users_Check(10) Then
                    FrmVELLANO13.Show(Me)
                Else
                    FrmVELLANO13.ShowDialog(Me)
                End If
            Case 7, 8
                Dim FrmVELLANO20 As New FrmVELLANO20
                GSearch(11) = "" : tCodeInv = -1 : New_Edit(18) = Users_CheckL(102)
                If Users_Check(10) Then
                    FrmVELLANO20.Show(Me)
                Else
                    FrmVELLANO20.ShowDialog(Me)
                End If
            ' Unlike the other cases, this one leaves tCodeInv at 10 instead of −1.
            Case 10
                Dim FrmBNE3 As New FrmBNE3
                GSearch(12) = "" : tCodeInv = 10 : New_Edit(2) = Users_CheckL(52)
                If Users_Check(10) Then
                    FrmBNE3.Show(Me)
                Else
                    FrmBNE3.ShowDialog(Me)
                End If
            Case 11, 12, 13, 14, 15
                Dim FrmVELLANO50 As New FrmVELLANO50
                GSearch(13) = "" : tCodeInv = -1 : New_Edit(17) = Users_CheckL(112)
                If Users_Check(10) Then
                    FrmVELLANO50.Show(Me)
                Else
                    FrmVELLANO50.ShowDialog(Me)
                End If
            Case 16, 17, 18
                Dim FrmVELLANO30 As New FrmVELLANO30
                GSearch(14) = "" : tCodeInv = -1 : New_Edit(15) = Users_CheckL(82)
                If Users_Check(10) Then
                    FrmVELLANO30.Show(Me)
                Else
                    FrmVELLANO30.ShowDialog(Me)
                End If
            Case 20, 21, 22
                Dim FrmVELLANO40 As New FrmVELLANO40
                GSearch(17) = "" : tCodeInv = -1 : New_Edit(16) = Users_CheckL(92)
                If Users_Check(10) Then
                    FrmVELLANO40.Show(Me)
                Else
                    FrmVELLANO40.ShowDialog(Me)
                End If
            Case 38, 39
                Dim FrmVELLANO80 As New FrmVELLANO80
                GSearch(21) = "" : tCodeInv = -1 : New_Edit(33) = Users_EmpChk(82)
                If Users_Check(10) Then
                    FrmVELLANO80.Show(Me)
                Else
                    FrmVELLANO80.ShowDialog(Me)
                End If
        End Select
    End Sub
#End Region

#Region " List1 "
    ''' <summary>
    ''' With Shift held, a left click passes List1 to Change_CheckedListBox and replaces List1 with
    ''' the list it returns.
    ''' </summary>
    Private Sub List1_MouseDown(sender As Object, e As MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If (e.Button = MouseButtons.Left) Then
            If (Control.ModifierKeys And Keys.Shift) <> 0 Then
                List1 = Change_CheckedListBox(List1)
            End If
        End If
    End Sub
#End Region
End Class
