''' <summary>
''' Builds a grouped inventory report from Stock_F_G joined to Stock_A for a date range, shows it in
''' DG, and shows totals in the SubTotal strip. Me_Load loads captions and the column layout through
''' Auto_Size and fills the filter controls while Is_SP is False, so their change events do not
''' query; it then sets Is_SP and calls Flex_Ref. Flex_Ref gets the WHERE clause from
''' Reading_Record, adds grouping and ordering, and fills DS. It then reuses the same SELECT as a
''' derived table to sum the totals. STable, Type1 to Type3, TSFilter and TSHaving are form-level
''' state set by Get_Fields and the filter dialog and read by every Flex_Ref call.
''' </summary>
Public Class FrmBAE65

    ''' <summary>
    ''' Form-level counter, used by the loops in Reading_Record and to hold dialog results in the F4
    ''' lookup handlers.
    ''' </summary>
    Private i As Integer = 0
    ''' <summary>
    ''' Holds the "Inventory" grid table, the "Stock_F_G" totals table and the "ACC_A" lookup table;
    ''' FormClosing clears it.
    ''' </summary>
    Private DS As New DataSet
    ''' <summary>
    ''' SELECT text without ORDER BY, kept whole so Flex_Ref can nest it for the totals query.
    ''' </summary>
    Private S1 As String
    ''' <summary>
    ''' GROUP BY clause built by Flex_Ref.
    ''' </summary>
    Private S2 As String
    ''' <summary>
    ''' ORDER BY clause, appended only when the grid query runs.
    ''' </summary>
    Private S3 As String
    Private ArNoInv As New ComboBox
    ''' <summary>
    ''' Gate for Flex_Ref and the change handlers; Me_Load holds it False until the filter controls
    ''' are filled.
    ''' </summary>
    Private Is_SP As Boolean = False
    ''' <summary>
    ''' Five parallel lists indexed by column position; Get_Fields puts a blank placeholder at index
    ''' 0 of each before Read_Records fills the rest.
    ''' </summary>
    Private Width_List As New ListBox
    Private Field_List As New ListBox
    Private Serial_List As New ListBox
    Private Caption1_List As New ListBox
    Private Caption2_List As New ListBox
    ''' <summary>
    ''' Filter text from FrmFilterE, placed right after SWhere, so it must carry its own leading
    ''' conjunction.
    ''' </summary>
    Private TSFilter As String
    ''' <summary>
    ''' WHERE clause produced by Reading_Record on each refresh.
    ''' </summary>
    Private SWhere As String
    ''' <summary>
    ''' Column list that follows Count(*) in the SELECT; Get_Fields passes it to Read_Records, and
    ''' Flex_Ref may rewrite its Sstock column.
    ''' </summary>
    Private STable As String
    ''' <summary>
    ''' Type1 to Type3 are dialect-specific expressions added to the GROUP BY; Get_Fields sets them.
    ''' </summary>
    Private Type1 As String
    Private Type2 As String
    Private Type3 As String
    ''' <summary>
    ''' HAVING clause built from the filter dialog's SHaving; empty means none.
    ''' </summary>
    Private TSHaving As String

    ''' <summary>
    ''' Returns "" for Nothing or DBNull, and otherwise doubles each apostrophe, so it's becomes
    ''' it''s and stays inside the single-quoted literal that the callers wrap around it.
    ''' </summary>
    Private Function Sql_Text(ByVal Value As Object) As String
        If Value Is Nothing OrElse IsDBNull(Value) Then Return ""
        Return Replace(CStr(Value), "'", "''")
    End Function

    ''' <summary>
    ''' Reads TWarehouses10, so Read_TWarehouses(10) must run first; Auto_Size keeps that order.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Text = TWarehouses10(23) & " ..."

        Label3.Text = TWarehouses10(1) & " : "
        Label4.Text = TWarehouses10(2) & " : "
        Label14.Text = TWarehouses10(3) & " : "

        Label6.Text = TWarehouses10(4) & " : "
        Label1.Text = TWarehouses10(5) & " : "
        Label11.Text = TWarehouses10(6) & " : "
        Label9.Text = TWarehouses10(7) & " : "

        ' Label8 is a check box whose Checked state drives grouping, so its caption has no
        ' trailing colon.
        Label8.Text = TWarehouses10(8)
        Label7.Text = TWarehouses10(9) & " : "
        Label15.Text = TWarehouses10(10) & " : "
        Label10.Text = TWarehouses10(11) & " : "
        Label13.Text = TWarehouses10(12) & " : "
        Label12.Text = TWarehouses10(13) & " : "
        Label5.Text = TWarehouses10(14) & " : "

        SQtyOut.ToolTipText = TWarehouses10(15)
        SSumOut.ToolTipText = TWarehouses10(16)
        SSumCost.ToolTipText = TWarehouses10(17)
        SSolRet.ToolTipText = TWarehouses10(18)
        PSolRet.ToolTipText = TWarehouses10(19)

        GroupBox1.Text = " " & LCommand(24) & " "
        P01.Text = LCommand(1) : P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11) : P02.ToolTipText = LCommand(12)
        P03.Text = LCommand(73) : P03.ToolTipText = LCommand(74)
        P06.Text = LCommand(16) : P06.ToolTipText = LCommand(16)
        P07.Text = LCommand(23) : P07.ToolTipText = LCommand(23)
        P08.Text = LCommand(21) : P08.ToolTipText = LCommand(22)
        P09.Text = LCommand(19) : P09.ToolTipText = LCommand(20)
        P11.Text = LCommand(13) : P11.ToolTipText = LCommand(114)
        P12.Text = LCommand(17) : P12.ToolTipText = LCommand(18)
    End Sub

    ''' <summary>
    ''' Writes the whole WHERE clause into SS by reference. It starts with the date range so that
    ''' every later clause can begin with " And ". DatabaseType 1 uses # date delimiters and
    ''' True/False literals, while other types use quoted text and get Replace_Sql at the end.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)
        On Error Resume Next
        If DatabaseType = 1 Then
            SS = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "#" &
                 " And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            SS = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "'" &
                 " And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If

        ' Without Users_Check(34), only rows whose SP flag is false are kept.
        If Not Users_Check(34) Then
            If DatabaseType = 1 Then
                SS = SS & " And " &
                     "Stock_F_G.SP = False"
            Else
                SS = SS & " And " &
                     "Stock_F_G.SP = 'False'"
            End If
        End If

        If TPayE.Text <> "" Then
            SS = SS & " And [TPayE] = '" & Sql_Text(TPayE.Text) & "'"
        End If

        ' With Users_Check(17) there is no part restriction. Without it, Filter_Parts(7) is
        ' appended as is when it is set, so it must start with its own " And". When it is empty,
        ' rows are limited to the user's part name or a blank part.
        If Filter_Parts(7) = "" And Not Users_Check(17) Then
            SS = SS & " And (TPayE = '" & Sql_Text(Users_PartName) & "'" &
                      " Or TPayE = '')"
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

        ' Each unchecked item adds a <> clause and checked items add nothing, so with every item
        ' checked there is no restriction; for example, two unchecked items give two clauses.
        For i = 0 To List1.Items.Count - 1
            If Not List1.GetItemChecked(i) Then
                SS = SS & " And [NoInvE] <> '" & Sql_Text(List1.Items(i)) & "'"
            End If
        Next i

        For i = 0 To List2.Items.Count - 1
            If Not List2.GetItemChecked(i) Then
                SS = SS & " And [NoInv] <> '" & Sql_Text(List2.Items(i)) & "'"
            End If
        Next i

        ' These LIKE clauses are added on every call; an empty box yields '%%', which matches any
        ' non-null value but drops rows where both columns are NULL.
        SS = SS &
             " And ([NumInv] Like '%" & Sql_Text(NumInv.Text) & "%'" &
             " Or [NumOrder] Like '%" & Sql_Text(NumInv.Text) & "%')" &
             " And (Stock_F_G.Code Like '%" & Sql_Text(SCode.Text) & "%'" &
             " OR Stock_F_G.Name Like '%" & Sql_Text(SCode.Text) & "%')" &
             " And (CCode Like '%" & Sql_Text(CCode.Text) & "%'" &
             " OR Customer Like '%" & Sql_Text(CCode.Text) & "%')" &
             " And [G_Name] Like '%" & Sql_Text(BName.Text) & "%'" &
             " And ([CodeInv] = 1 OR [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39)" &
             " And [TypeE] <> 'X'"

        ' The code range is inclusive on whichever ends are filled, and nothing is added when both
        ' are blank. Trim only decides the case; the untrimmed text is what gets compared.
        If Trim(F_Code.Text) <> "" And Trim(T_Code.Text) = "" Then
            SS = SS & " And G_Code >= '" & Sql_Text(F_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) = "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code <= '" & Sql_Text(T_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) <> "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code >= '" & Sql_Text(F_Code.Text) & "' And G_Code <= '" & Sql_Text(T_Code.Text) & "'"
        End If

        If SColor.Text <> "" Then
            SS = SS & " And Stock_F_G.Color = '" & Sql_Text(SColor.Text) & "'"
        End If

        If SStock.Text <> "" Then
            SS = SS & " And [Stock] = '" & Sql_Text(SStock.Text) & "'"
        End If

        If SGroup.Text <> "" Then
            SS = SS & " And Stock_F_G.SGroup = '" & Sql_Text(SGroup.Text) & "'"
        End If

        If Mensure.Text <> "" Then
            SS = SS & " And Stock_F_G.Mensure = '" & Sql_Text(Mensure.Text) & "'"
        End If

        ' Index 0 adds no filter, and index n maps to G_NumCode n - 1; for example, index 3 gives
        ' G_NumCode = 2.
        If SSend.SelectedIndex > 0 Then
            SS = SS & " And G_NumCode = " & SSend.SelectedIndex - 1
        End If

        If Not Is_SP Then
            SS = SS & " And Stock_F_G.Number = 0"
        End If
        If Not DatabaseType = 1 Then SS = Replace_Sql(SS)
    End Sub

    ''' <summary>
    ''' Rebuilds the layout lists from record 167, then zeroes the widths of restricted or unneeded
    ''' fields. It must run before Flex_Ref because the Type expressions feed the GROUP BY and the
    ''' widths feed Flex_Size_Caption.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Serial_List.Items.Clear() : Serial_List.Items.Add("0")
        Field_List.Items.Clear() : Width_List.Items.Clear()
        Caption1_List.Items.Clear() : Caption2_List.Items.Clear()
        Field_List.Items.Add("") : Width_List.Items.Add("0")
        Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 167)

        ' These checks only ever set a width to 0 and never restore one, which is why the lists
        ' are cleared and reloaded before this loop on each call.
        For x As Integer = 0 To Field_List.Items.Count - 1
            If Not Users_CheckL(17) And Field_List.Items(x) = "Price2" Then
                Width_List.Items(x) = 0
            End If
            If Not Users_CheckL(17) And Field_List.Items(x) = "Price3" Then
                Width_List.Items(x) = 0
            End If
            If Not Users_CheckL(18) And Field_List.Items(x) = "Price1" Then
                Width_List.Items(x) = 0
            End If
            ' With Label8 unchecked, rows are not split by warehouse, so the Sstock column gets
            ' width 0.
            If Not Label8.Checked And Field_List.Items(x) = "Sstock" Then
                Width_List.Items(x) = 0
            End If
            If Not Users_Check(9) Then
                If Field_List.Items(x) = "Qty2" Or Field_List.Items(x) = "Type2" Or
                   Field_List.Items(x) = "Qty3" Or Field_List.Items(x) = "Type3" Then
                    Width_List.Items(x) = 0
                End If
            End If
        Next

        ' Each expression yields the Stock_A value only when it equals Stock_F_G.Type, and ''
        ' otherwise; DatabaseType 1 uses IIf and other types use CASE.
        If DatabaseType = 1 Then
            Type1 = "IIf(Stock_A.Type1 = Stock_F_G.Type, Stock_A.Type1, '')"
            Type2 = "IIf(Stock_A.Type2 = Stock_F_G.Type, Stock_A.Type2, '')"
            Type3 = "IIf(Stock_A.GCode = Stock_F_G.Type, Stock_A.GCode, '')"
        Else
            Type1 = "CASE WHEN Stock_A.Type1 = Stock_F_G.Type THEN Stock_A.Type1 ELSE '' END"
            Type2 = "CASE WHEN Stock_A.Type2 = Stock_F_G.Type THEN Stock_A.Type2 ELSE '' END"
            Type3 = "CASE WHEN Stock_A.GCode = Stock_F_G.Type THEN Stock_A.GCode ELSE '' END"
        End If
    End Sub

    ''' <summary>
    ''' Captions must load before C_Labels reads them. The form then fills the main window less a
    ''' 20-pixel margin; for example, a toolbar width of 1200 gives a form 1160 wide at Left 20.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Read_TWarehouses(10)
        C_Labels()
        Get_Fields()

        Top = 20 : Left = 20
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40
    End Sub

    ''' <summary>
    ''' Splits SubTotal equally among the five panels; the Double quotient is rounded when assigned
    ''' to Width, so 1003 / 5 = 200.6 gives 201.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        SQtyOut.Width = SubTotal.Width / 5
        PSolRet.Width = SubTotal.Width / 5
        SSumCost.Width = SubTotal.Width / 5
        SSumOut.Width = SubTotal.Width / 5
        SSolRet.Width = SubTotal.Width / 5
    End Sub

    ''' <summary>
    ''' Row-dependent buttons need both rows in DG and their permission; with an empty grid they are
    ''' all disabled, whatever the permissions.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next

        If DG.RowCount > 0 Then
            P03.Enabled = Users_CheckL(2)
            P06.Enabled = Users_CheckL(166)
            P09.Enabled = Users_CheckL(166)
            P12.Enabled = Users_CheckL(166)
            P11.Enabled = Users_CheckL(161)
        Else
            P06.Enabled = False
            P03.Enabled = False
            P09.Enabled = False
            P12.Enabled = False
            P11.Enabled = False
        End If

        P08.Enabled = Users_CheckL(0)

        SQtyOut.Visible = Users_CheckL(16)
        PSolRet.Visible = Users_CheckL(17)
        SSumCost.Visible = Users_CheckL(17)
        SSumOut.Visible = Users_CheckL(18)
        SSolRet.Visible = Users_CheckL(17)
        ' Clipboard copying follows the print button, so copying is possible exactly when printing
        ' is.
        If P06.Enabled Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub

    ''' <summary>
    ''' Does nothing until Me_Load sets Is_SP. The grid is unbound before DS is refilled, and the
    ''' totals are recomputed only when the grid has rows.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Not Is_SP Then Exit Sub

        DG.DataBindings.Clear() : DG.DataMember = "" : DG.ClearSelection() : DG.DataSource = Nothing
        Cursor = Cursors.WaitCursor

        Call Reading_Record(SWhere)
        ' Unchecked groups by group and code, and wraps Sstock in Max so it is legal in that
        ' grouping; checked adds [Stock] so each warehouse gets its own row. The Replace changes
        ' STable until Get_Fields reloads it, and Label8_CheckedChanged reloads it before
        ' refreshing.
        If Not Label8.Checked Then
            S3 = " Order By Stock_F_G.SGroup, Stock_F_G.Code"
            S2 = " Group By Stock_F_G.SGroup, Stock_F_G.Code"
            STable = Replace(STable, "[Stock] AS Sstock, ", "Max([Stock]) AS Sstock , ")
        Else
            S3 = " Order By Stock_F_G.SGroup, Stock_F_G.Code, [Stock]"
            S2 = " Group By Stock_F_G.SGroup, Stock_F_G.Code, [Stock]"
        End If

        S2 = S2 & ", " & Type1 & ", " & Type2 & ", " & Type3 & ", Stock_F_G.Code, Stock_F_G.Name"

        ' The parts join in this order: columns, join, SWhere, TSFilter, GROUP BY, HAVING. ORDER
        ' BY stays in S3 because S1 is nested below as a derived table.
        S1 = "SELECT Count(*) AS XX, " & STable & " FROM Stock_F_G INNER JOIN Stock_A ON Stock_F_G.G_Code = Stock_A.Code" &
             SWhere & TSFilter & S2 & TSHaving

        Call Read_To_DataSet(S1 & S3, "Inventory", DS)
        DG.DataSource = DS.Tables("Inventory")

        Call S_Enabled()

        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)

        If DG.RowCount > 0 Then
            Dim TS As String = Replace_Format(S1)
            ' Sums the grouped rows by selecting from the grid query itself, so the totals follow
            ' every filter the grid uses.
            Call Read_To_DataSet("Select Sum(Qty1) AS SQty1, Sum(Qty2) AS SQty2, Sum(Qty3) AS SQty3, Sum(Price1) AS SPrice1, Sum(Price2) AS SPrice2, Sum(Price3) AS SPrice3 From (" & TS & ") AS STable", "Stock_F_G", DS)

            If DS.Tables("Stock_F_G").Rows.Count > 0 Then
                SQtyOut.Text = TWarehouses10(15) & " : " & Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)("SQty1").ToString), 3)
                ' The second and third quantities are appended only when non-zero; for example,
                ' sums of 12.3456, 0 and 4 show as 12.346 / 4.
                If Val(DS.Tables("Stock_F_G").Rows(0)("SQty2").ToString) <> 0 Then SQtyOut.Text = SQtyOut.Text & " / " & Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)("SQty2").ToString), 3)
                If Val(DS.Tables("Stock_F_G").Rows(0)("SQty3").ToString) <> 0 Then SQtyOut.Text = SQtyOut.Text & " / " & Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)("SQty3").ToString), 3)

                SSumOut.Text = TWarehouses10(16) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)("SPrice1").ToString), Users_Digits), Users_Format)
                SSumCost.Text = TWarehouses10(17) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)("SPrice2").ToString), Users_Digits), Users_Format)
                SSolRet.Text = TWarehouses10(18) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)("SPrice3").ToString), Users_Digits), Users_Format)

                ' Percentage = SPrice3 * 100 / (SPrice1 - SPrice3), rounded to 2 places; for
                ' example, 150 and 50 give 50 * 100 / 100 = 50 %. A zero denominator shows 0
                ' instead of dividing.
                If Val(DS.Tables("Stock_F_G").Rows(0)("SPrice1").ToString) - Val(DS.Tables("Stock_F_G").Rows(0)("SPrice3").ToString) <> 0 Then
                    PSolRet.Text = TWarehouses10(19) & " : " & Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)("SPrice3").ToString) * 100 / (Val(DS.Tables("Stock_F_G").Rows(0)("SPrice1").ToString) - Val(DS.Tables("Stock_F_G").Rows(0)("SPrice3").ToString)), 2) & " %"
                Else
                    PSolRet.Text = TWarehouses10(19) & " : " & "0"
                End If
            Else
                SQtyOut.Text = TWarehouses10(15) & " : " & "0"
                SSumOut.Text = TWarehouses10(16) & " : " & "0"
                SSumCost.Text = TWarehouses10(17) & " : " & "0"
                SSolRet.Text = TWarehouses10(18) & " : " & "0"
                PSolRet.Text = TWarehouses10(19) & " : " & "0"
            End If
            ' The totals table is emptied after use; only "Inventory" stays bound to the grid.
            DS.Tables("Stock_F_G").Clear()
        Else
            SQtyOut.Text = TWarehouses10(15) & " : " & "0"
            SSumOut.Text = TWarehouses10(16) & " : " & "0"
            SSumCost.Text = TWarehouses10(17) & " : " & "0"
            SSolRet.Text = TWarehouses10(18) & " : " & "0"
            PSolRet.Text = TWarehouses10(19) & " : " & "0"
        End If

        ' Under On Error Resume Next, execution reaches this line even after a failing step, so
        ' the wait cursor is reset.
        Cursor = Cursors.Default
    End Sub

    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Violet
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' TSHaving is reset and Is_SP is set only after every list is filled, so exactly one query
    ''' runs at load.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        Is_SP = False : TSFilter = ""
        Call Auto_Size()

        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 1)
        Read_Stock(SStock)
        Read_SGroup(SGroup)
        Read_PartName(TPayE, "Stock_F", "TPayE")
        Read_Text(Mensure, "Stock_G", "Mensure")
        Read_Text(SColor, "Stock_G", "Color")
        Add_List1(List1, List2, ArNoInv, 4)

        Read_ProductStatus(SSend, True)
        TSHaving = "" : Is_SP = True
        Flex_Ref()
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DS.Clear()
    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Close()
    End Sub

    ''' <summary>
    ''' T_NumRec 167 is the same layout record that Get_Fields reads.
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        T_NumRec = 167
        FrmFilterE.ShowDialog(Me)
        If PassGo Then
            If SHaving <> "" Then
                ' Mid from position 6 drops the first five characters; for example, " And
                ' Sum(Qty1) > 0" becomes "Sum(Qty1) > 0" after HAVING.
                TSHaving = " HAVING " & Mid(SHaving, 6, Len(SHaving))
            Else
                TSHaving = ""
            End If
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Looks up the UUID whose Code matches grid column 12 and opens FrmANE01 with it, modeless
    ''' when Users_Check(10) allows and modal otherwise. The column is taken by position, so
    ''' reordering STable changes which value is used.
    ''' </summary>
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        DG.Focus() : Is_Save(0) = False : New_Edit(0) = P03.Enabled : GSearch(0) = ""
        Read_To_DataSet("SELECT [UUID] FROM [ACC_A] Where [Code] = '" & Sql_Text(DG.Item(12, DG.CurrentRow.Index).Value) & "'", "ACC_A", DS)
        If DS.Tables("ACC_A").Rows.Count > 0 Then
            Dim SFrm As New FrmANE01() : T_UUID = DS.Tables("ACC_A").Rows(0)("UUID").ToString
            If Users_Check(10) Then
                SFrm.Show(Me)
            Else
                SFrm.ShowDialog(Me)
            End If
        End If
        ' The lookup table is cleared so that its first row belongs only to this lookup;
        ' DG_KeyDown and DG_CellDoubleClick repeat the same steps.
        DS.Tables("ACC_A").Clear()
    End Sub

    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' Header and Footer must be set before Print_DataGridView, which is called right after.
        Header = TWarehouses10(23) & " - " & TWarehouses10(20) & " " & FDate.Value & " " & TWarehouses10(21) & " " & TDate.Value
        Footer = SQtyOut.Text & "    " & SSumOut.Text & "    " & SSumCost.Text & "    " & SSolRet.Text & "    " & PSolRet.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub

    ''' <summary>
    ''' Resets the date pickers through Get_Dates with mode 0 (Me_Load uses 1), then refreshes.
    ''' </summary>
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' When the layout dialog reports PassGo, the fields are reloaded before refreshing so the new
    ''' widths and columns apply.
    ''' </summary>
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        T_NumRec = 167
        FrmFixedE.ShowDialog(Me)
        If PassGo Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelE.DG = DG : ExpExcelE.ViewHide = True
        ExpExcelE.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' F_Date and T_Date are set before Print_Crystal receives DS.
    ''' </summary>
    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click
        F_Date = FDate.Value : T_Date = TDate.Value
        ClassReportE.Print_Crystal(DS, 255, True)
    End Sub

    ''' <summary>
    ''' Opens FrmBAE45 with tGroup taken from grid column 2 of the current row and the color and
    ''' measure filters cleared.
    ''' </summary>
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount <= 0 Then Exit Sub
        Dim SFrm As New FrmBAE45()
        DG.Focus() : tColor = "" : tMensure = "" : tGroup = DG.Item(2, DG.CurrentRow.Index).Value
        If Users_Check(10) Then
            SFrm.Show(Me)
        Else
            SFrm.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Get_Fields must run before Flex_Ref because both the Sstock width and the STable text depend
    ''' on Label8.
    ''' </summary>
    Private Sub Label8_CheckedChanged(sender As Object, e As EventArgs) Handles Label8.CheckedChanged
        If Is_SP Then
            Call Get_Fields()
            Flex_Ref()
        End If
    End Sub

    Private Sub List1_SelectedValueChanged(sender As Object, e As EventArgs) Handles List1.SelectedValueChanged
        If Is_SP Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Shared by six combo boxes; any selection change refreshes once loading is done.
    ''' </summary>
    Private Sub SGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SGroup.SelectedIndexChanged, SColor.SelectedIndexChanged, Mensure.SelectedIndexChanged, SStock.SelectedIndexChanged, TPayE.SelectedIndexChanged, SSend.SelectedIndexChanged
        If Is_SP Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Enter refreshes; Flex_Ref checks Is_SP itself, so this handler does not.
    ''' </summary>
    Private Sub NumInv_KeyDown(sender As Object, e As KeyEventArgs) Handles NumInv.KeyDown, SGroup.KeyDown, SColor.KeyDown, Mensure.KeyDown, SStock.KeyDown, TPayE.KeyDown, FDate.KeyDown, TDate.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub

    Private Sub Send_CheckedChanged(sender As Object, e As EventArgs) Handles Send.CheckedChanged
        If Is_SP Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' F4 opens the item lookup seeded with the typed text and copies column 2 of the chosen row on
    ''' OK or Yes; Enter refreshes.
    ''' </summary>
    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim FrmAS As New FrmALE01()
            tName = SCode.Text : tCode = ""
            i = FrmAS.ShowDialog(Me)
            If i = vbOK Or i = vbYes Then
                SCode.Text = FrmAS.DG.Item(2, FrmAS.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Same pattern with the customer lookup, gated by Users_EmpChk(71).
    ''' </summary>
    Private Sub CCode_KeyDown(sender As Object, e As KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_EmpChk(71) Then
            Dim FrmAS As New FrmALE04()
            tName = CCode.Text : tCode = ""
            i = FrmAS.ShowDialog(Me)
            If i = vbOK Or i = vbYes Then
                CCode.Text = FrmAS.DG.Item(2, FrmAS.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Seeds the lookup with the typed code and takes column 1, the code, so the range compares
    ''' codes.
    ''' </summary>
    Private Sub F_Code_KeyDown(sender As Object, e As KeyEventArgs) Handles F_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim FrmAS As New FrmBLE1()
            tCode = F_Code.Text : tName = "" : tGroup = ""
            i = FrmAS.ShowDialog(Me)
            If i = vbOK Or i = vbYes Then
                F_Code.Text = FrmAS.DG.Item(1, FrmAS.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub

    Private Sub T_Code_KeyDown(sender As Object, e As KeyEventArgs) Handles T_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim FrmAS As New FrmBLE1()
            tCode = T_Code.Text : tName = "" : tGroup = ""
            i = FrmAS.ShowDialog(Me)
            If i = vbOK Or i = vbYes Then
                T_Code.Text = FrmAS.DG.Item(1, FrmAS.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Seeds by name instead of code and takes column 2 of the chosen row.
    ''' </summary>
    Private Sub BName_KeyDown(sender As Object, e As KeyEventArgs) Handles BName.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim FrmAS As New FrmBLE1()
            tCode = "" : tName = BName.Text : tGroup = ""
            i = FrmAS.ShowDialog(Me)
            If i = vbOK Or i = vbYes Then
                BName.Text = FrmAS.DG.Item(2, FrmAS.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub

    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Is_Save(0) = False : New_Edit(0) = P03.Enabled : GSearch(0) = ""
            Read_To_DataSet("SELECT [UUID] FROM [ACC_A] Where [Code] = '" & Sql_Text(DG.Item(12, DG.CurrentRow.Index).Value) & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                Dim SFrm As New FrmANE01() : T_UUID = DS.Tables("ACC_A").Rows(0)("UUID").ToString
                If Users_Check(10) Then
                    SFrm.Show(Me)
                Else
                    SFrm.ShowDialog(Me)
                End If
            End If
            DS.Tables("ACC_A").Clear()
        End If
    End Sub

    Private Sub DG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.RowCount <= 0 Then Exit Sub
        Is_Save(0) = False : New_Edit(0) = P03.Enabled : GSearch(0) = ""
        Read_To_DataSet("SELECT [UUID] FROM [ACC_A] Where [Code] = '" & Sql_Text(DG.Item(12, DG.CurrentRow.Index).Value) & "'", "ACC_A", DS)
        If DS.Tables("ACC_A").Rows.Count > 0 Then
            Dim SFrm As New FrmANE01() : T_UUID = DS.Tables("ACC_A").Rows(0)("UUID").ToString
            If Users_Check(10) Then
                SFrm.Show(Me)
            Else
                SFrm.ShowDialog(Me)
            End If
        End If
        DS.Tables("ACC_A").Clear()
    End Sub

    ''' <summary>
    ''' Shift plus left click replaces List1 with the list that Change_CheckedListBox returns.
    ''' </summary>
    Private Sub List1_MouseDown(sender As Object, e As MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Left Then
            If (ModifierKeys And Keys.Shift) <> 0 Then
                List1 = Change_CheckedListBox(List1)
            End If
        End If
    End Sub
End Class
