''' <summary>
''' Shows a filtered, read-only list of Stock_F rows in a grid, with a row count and two sums, and
''' opens the document form that matches a chosen row. On load, Is_SP stays False while the filter
''' controls are filled, then turns True and Flex_Ref runs. Flex_Ref asks Reading_Record for a WHERE
''' clause built from dates, text boxes, checked lists, check boxes and permission flags, stores it
''' in SWhere and adds TSFilter. It then selects the columns described by Get_Fields' parallel lists
''' into DT. Open_Form and P10 read back the row layout and SWhere that the last refresh left
''' behind.
''' </summary>
Public Class FrmBAE54
    ''' <summary>
    ''' Scratch set for the totals query and the report; it is cleared after each use so the next
    ''' read into "Stock_F" starts empty.
    ''' </summary>
    Private DS As New DataSet
    ''' <summary>
    ''' Backing table of the grid, refilled by every Flex_Ref and cleared when the form closes.
    ''' </summary>
    Private DT As New DataTable
    ''' <summary>
    ''' Handed to Add_List1 together with List1 and List2 when the form loads.
    ''' </summary>
    Dim ArNoInv As New ComboBox
    ''' <summary>
    ''' Load guard: while False, Flex_Ref returns at once, so change events raised while controls
    ''' are being filled do not run queries.
    ''' </summary>
    Dim Is_SP As Boolean = False

    ''' <summary>
    ''' Parallel lists where index i in each list describes the i-th grid column; Get_Fields fills
    ''' them and Flex_Size_Caption applies them to DG.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox

    ''' <summary>
    ''' TSFilter holds extra SQL from FrmFilterE and is appended after SWhere; SWhere keeps the last
    ''' built WHERE clause; STable is passed to Read_Records and placed in the SELECT between [UUID]
    ''' and [CodeInv].
    ''' </summary>
    Dim TSFilter As String, SWhere As String, STable As String

    ''' <summary>
    ''' Copies caption and tooltip texts from the TWarehouses15 and LCommand arrays onto the form;
    ''' Auto_Size calls Read_TWarehouses(15) before this so the array is filled.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Me.Text = TWarehouses15(0) & " ..."
        Label8.Text = TWarehouses15(1) & " : "
        Label7.Text = TWarehouses15(2) & " : "
        Label6.Text = TWarehouses15(3) & " : "
        Label4.Text = TWarehouses15(4) & " : "
        Label5.Text = TWarehouses15(5) & " : "
        Label3.Text = TWarehouses15(6) & " : "
        Label9.Text = TWarehouses15(7) & " : "
        Label2.Text = TWarehouses15(8) & " : "
        Label1.Text = TWarehouses15(9) & " : "
        CheckBox1.Text = TWarehouses15(10)
        CheckBox2.Text = TWarehouses15(11)
        CheckBox6.Text = TWarehouses15(12)
        CheckBox5.Text = TWarehouses15(13)
        TQty.ToolTipText = TWarehouses15(14)
        STotal.ToolTipText = TWarehouses15(15)
        SolRet.ToolTipText = TWarehouses15(16)

        GroupBox1.Text = " " & LCommand(24) & " "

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
        P10.Text = LCommand(17)
        P10.ToolTipText = LCommand(18)
    End Sub

    ''' <summary>
    ''' Builds the WHERE clause into S1 by reference: it starts with the inclusive date range, and
    ''' every later step adds a clause that begins with " And ". On Error Resume Next skips a
    ''' failing step and keeps building with what came before.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        ' Database type 1 takes #date# literals and bare True/False; other types take quoted dates
        ' and 'True'/'False' strings, and the finished string then goes through Replace_Sql.
        If DatabaseType = 1 Then
            S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If

        If Not Users_Check(34) Then
            If DatabaseType = 1 Then
                S1 = S1 & " And [SP] = False"
            Else
                S1 = S1 & " And [SP] = 'False'"
            End If
        End If
        If TPayE.Text <> "" Then
            ' Single quotes are doubled so a typed quote cannot end the SQL literal; every
            ' user-entered value below is handled the same way.
            S1 = S1 & " And [TPayE] = '" & Replace(TPayE.Text, "'", "''") & "'"
        End If

        ' Without Users_Check(17), the user gets either the prebuilt Filter_Parts(7) fragment or,
        ' when that is empty, only rows whose TPayE is their own part name or blank. With
        ' Users_Check(17), neither clause is added.
        If Filter_Parts(7) = "" And Not Users_Check(17) Then
            S1 = S1 & " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '')"
        Else
            If Not Users_Check(17) Then
                S1 = S1 & Filter_Parts(7)
            End If
        End If

        ' Only unchecked items add an exclusion, so a fully checked list leaves the query
        ' unrestricted; for example, three items with the second unchecked add one [NoInvE] <>
        ' clause.
        For j As Integer = 0 To List1.Items.Count - 1
            If Not List1.GetItemChecked(j) Then
                S1 = S1 & " And [NoInvE] <> '" & Replace(List1.Items(j).ToString, "'", "''") & "'"
            End If
        Next

        For j As Integer = 0 To List2.Items.Count - 1
            If Not List2.GetItemChecked(j) Then
                S1 = S1 & " And [NoInv] <> '" & Replace(List2.Items(j).ToString, "'", "''") & "'"
            End If
        Next

        ' An empty text box gives Like '%%', which matches any non-null value. NumInv is matched
        ' against either NumInv or NumOrder. CodeInv is limited to the codes that Open_Form knows
        ' how to open.
        S1 = S1 & " And [Code] Like '%" & Replace(SCode.Text, "'", "''") & "%' And [Name] Like '%" & Replace(SName.Text, "'", "''") & "%' And [Note] Like '%" & Replace(Note.Text, "'", "''") & "%' And [CCode] Like '%" & Replace(CCode.Text, "'", "''") & "%' And [Customer] Like '%" & Replace(Customer.Text, "'", "''") & "%' And [SalesMan] Like '%" & Replace(SalesMan.Text, "'", "''") & "%' And ([NumInv] Like '%" & Replace(NumInv.Text, "'", "''") & "%' Or [NumOrder] Like '%" & Replace(NumInv.Text, "'", "''") & "%') And ([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 24 Or [CodeInv] = 26 Or [CodeInv] = 35 Or [CodeInv] = 37 Or [CodeInv] = 39 Or [CodeInv] = 41)"

        ' Index 0 means no status filter; index n matches the stored value n-1, so picking the
        ' third entry (index 2) adds [SSend] = '1'.
        If SSend.SelectedIndex > 0 Then
            S1 = S1 & " And [SSend] = '" & SSend.SelectedIndex - 1 & "'"
        End If

        If TPayE.Text <> "" Then
            S1 = S1 & " And [TPayE] = '" & Replace(TPayE.Text, "'", "''") & "'"
        End If

        ' Each of the following Send and SP conditions is added on its own, so when several apply
        ' they are all ANDed into the query.
        If Not Users_CheckL(67) And DatabaseType <> 1 Then
            S1 = S1 & " And [Send] = 'False'"
        End If
        If Not Users_CheckL(67) And DatabaseType = 1 Then
            S1 = S1 & " And [Send] = False"
        End If

        If Not Users_CheckL(68) And DatabaseType <> 1 Then
            S1 = S1 & " And [Send] = 'True'"
        End If
        If Not Users_CheckL(68) And DatabaseType = 1 Then
            S1 = S1 & " And [Send] = True"
        End If

        If CheckBox1.Checked And DatabaseType <> 1 Then
            S1 = S1 & " And [Send] = 'True'"
        End If
        If CheckBox1.Checked And DatabaseType = 1 Then
            S1 = S1 & " And [Send] = True"
        End If

        If CheckBox2.Checked And DatabaseType <> 1 Then
            S1 = S1 & " And [Send] = 'False'"
        End If
        If CheckBox2.Checked And DatabaseType = 1 Then
            S1 = S1 & " And [Send] = False"
        End If

        If CheckBox5.Checked And DatabaseType <> 1 Then
            S1 = S1 & " And [SP] = 'True'"
        End If
        If CheckBox5.Checked And DatabaseType = 1 Then
            S1 = S1 & " And [SP] = True"
        End If

        ' Keeps only rows whose SolNet differs from SolPay.
        If CheckBox6.Checked Then
            S1 = S1 & " And [SolNet] <> [SolPay]"
        End If

        If Not Is_SP Then
            S1 = S1 & " And [Number] = 0"
        End If

        If DatabaseType <> 1 Then
            S1 = Replace_Sql(S1)
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the column lists as a hidden UUID column (width 0), then the configured fields
    ''' Read_Records adds for record 164, then a hidden CodeInv column. This matches the SELECT
    ''' order in Flex_Ref, so Open_Form finds the UUID in column 0 and CodeInv in the last column.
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
        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 164)
        ' The serial is the count at this point; for example, UUID plus five read fields gives 6
        ' items, so CodeInv gets serial 6.
        Serial_List.Items.Add(Serial_List.Items.Count)
        Field_List.Items.Add("CodeInv")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
    End Sub
    ''' <summary>
    ''' Order matters: the texts are loaded before C_Labels uses them, and the column lists exist
    ''' before the first Flex_Ref. The form is placed 20 pixels in from the main window, and any
    ''' earlier extra filter is dropped.
    ''' </summary>
    Private Sub Auto_Size()
        Read_TWarehouses(15)
        C_Labels()
        Get_Fields()
        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        TSFilter = ""
    End Sub
    ''' <summary>
    ''' Splits the SubTotal strip evenly among the count and the two sum labels.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        TQty.Width = SubTotal.Width / 3
        STotal.Width = SubTotal.Width / 3
        SolRet.Width = SubTotal.Width / 3
    End Sub
    ''' <summary>
    ''' Command buttons are enabled by permission only when the grid has rows. P08 is then set from
    ''' Users_CheckL(0) whatever the row count, and copying from the grid follows P06.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P06.Enabled = Users_CheckL(164)
            P09.Enabled = Users_CheckL(164)
            P04.Enabled = Users_CheckL(62) Or Users_CheckL(72) Or Users_CheckL(102) Or Users_CheckL(122) Or Users_CheckL(122) Or Users_EmpChk(82)
            P10.Enabled = Users_CheckL(65)
        Else
            P04.Enabled = False : P09.Enabled = False : P06.Enabled = False : P08.Enabled = False : P10.Enabled = False
        End If
        P08.Enabled = Users_CheckL(0)
        If P06.Enabled Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
    ''' <summary>
    ''' Unbinds the grid before querying again, builds SWhere, loads DT and rebinds it, updates the
    ''' buttons and column layout, then runs a separate aggregate query with the same WHERE and
    ''' TSFilter for the footer sums.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Not Is_SP Then
            Exit Sub
        End If
        DG.DataBindings.Clear() : DG.DataMember = "" : DG.ClearSelection() : DG.DataSource = Nothing
        Me.Cursor = Cursors.WaitCursor
        Call Reading_Record(SWhere)
        Call Read_To_DataTable("SELECT [UUID], " & STable & ", [CodeInv] FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", DT)
        DG.DataSource = DT
        S_Enabled()
        Call Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        If DG.RowCount > 0 Then
            TQty.Text = TWarehouses15(14) & " : " & DG.Rows.Count
            ' Users_Check(33) chooses whether amounts are multiplied or divided by SolM; for
            ' SolNet 100 and SolM 2, a row adds 200 or 50.
            If Users_Check(33) Then
                Call Read_To_DataSet("Select Sum([SolNet] * [SolM]) AS STotal, Sum([SolRet] * [SolM]) AS SSolRet From [Stock_F]" & SWhere & TSFilter, "Stock_F", DS)
            Else
                Call Read_To_DataSet("Select Sum([SolNet] / [SolM]) AS STotal, Sum([SolRet] / [SolM]) AS SSolRet From [Stock_F]" & SWhere & TSFilter, "Stock_F", DS)
            End If
            If DS.Tables("Stock_F").Rows.Count > 0 Then
                ' Val parses the sum's text, the result is rounded to Users_Digits places and then
                ' shown with Users_Format.
                STotal.Text = TWarehouses15(15) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0)("STotal").ToString), Users_Digits), Users_Format)
                SolRet.Text = TWarehouses15(16) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0)("SSolRet").ToString), Users_Digits), Users_Format)
            Else
                STotal.Text = TWarehouses15(15) & " : 0"
                SolRet.Text = TWarehouses15(16) & " : 0"
            End If
            DS.Clear()
        Else
            TQty.Text = TWarehouses15(14) & " : 0"
            STotal.Text = TWarehouses15(15) & " : 0"
            SolRet.Text = TWarehouses15(16) & " : 0"
        End If
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Sets the two row colours again on every cell formatting event, giving cyan and white
    ''' alternating rows.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Cyan : DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' Esc (27) closes the form and F5 (116) refreshes it.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = 27 Then
            Me.Close()
        ElseIf e.KeyCode = 116 Then
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Dates, TPayE, SalesMan, the two checked lists and SSend are filled while the guard is off;
    ''' then it is switched on and the first query runs.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        Is_SP = False
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F", 1) : Call Read_PartName(TPayE, "Stock_F", "TPayE") : Call Auto_Size()
        Call Read_Text_Where(SalesMan, "Stock_F", "SalesMan", " Where [CodeInv] <= 8 Or [CodeInv] >= 23")
        Call Add_List1(List1, List2, ArNoInv, 3) : Call Read_ProductStatus(SSend, True) : Is_SP = True : Call Flex_Ref()
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        ' T_NumRec is set to 164, the same number Get_Fields passes to Read_Records; if the dialog
        ' sets PassGo, its SFilter becomes TSFilter for this and later queries.
        T_NumRec = 164 : FrmFilterE.ShowDialog(Me)
        If PassGo Then TSFilter = SFilter : Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' A double click on the grid takes the same path as the button.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        If DG.RowCount > 0 Then
            DG.Focus() : Call Open_Form()
        End If
    End Sub
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' Header and Footer are set before printing, using the date range and the current footer
        ' totals.
        Header = TWarehouses15(0) & " - " & TWarehouses15(17) & " " & FDate.Value & " " & TWarehouses15(18) & " " & TDate.Value
        Footer = TQty.Text & "    " & STotal.Text & "    " & SolRet.Text
        Call ClassPrinterE.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        ' Reloads the date range through Get_Dates with mode 0 (load uses 1) and refreshes.
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0) : Call Flex_Ref()
    End Sub
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        T_NumRec = 164 : FrmFixedE.ShowDialog(Me)
        ' The column lists are rebuilt before the refresh so they match the columns the new SELECT
        ' returns.
        If PassGo Then Call Get_Fields() : Call Flex_Ref()
    End Sub
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelE.DG = DG : ExpExcelE.ViewHide = True : ExpExcelE.ShowDialog(Me)
    End Sub
    Private Sub P10_Click(sender As Object, e As EventArgs) Handles P10.Click
        F_Date = FDate.Value : T_Date = TDate.Value
        ' Uses the SWhere from the last refresh plus TSFilter and selects every column, so the
        ' report lists the same rows as the grid.
        Call Read_To_DataSet("SELECT * FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", "Stock_F", DS)
        Call ClassReportE.Print_Crystal(DS, 250, True)
        DS.Clear()
    End Sub
    Private Sub List1_SelectedValueChanged(sender As Object, e As EventArgs) Handles List1.ItemCheck, List2.ItemCheck
        ' ItemCheck fires before the new state is stored, so the refresh is queued to run after it.
        If Is_SP Then BeginInvoke(New MethodInvoker(AddressOf Flex_Ref))
    End Sub
    ''' <summary>
    ''' Refreshes on selection changes only after loading has finished.
    ''' </summary>
    Private Sub SalesMan_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SalesMan.SelectedIndexChanged, SSend.SelectedIndexChanged, TPayE.SelectedIndexChanged
        If Is_SP Then Call Flex_Ref()
    End Sub
    Private Sub SName_KeyDown(sender As Object, e As KeyEventArgs) Handles SName.KeyDown, SCode.KeyDown, CCode.KeyDown, Customer.KeyDown, NumInv.KeyDown, Note.KeyDown, FDate.KeyDown, TDate.KeyDown, TPayE.KeyDown, SalesMan.KeyDown, SSend.KeyDown
        ' Enter (13) in any filter field runs the query.
        If e.KeyCode = 13 Then Call Flex_Ref()
    End Sub
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox5.CheckedChanged, CheckBox6.CheckedChanged
        If Is_SP Then Call Flex_Ref()
    End Sub
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        ' SuppressKeyPress stops the grid from also moving to the next row when Enter opens the
        ' current one.
        If e.KeyCode = 13 And DG.RowCount > 0 Then e.SuppressKeyPress = True : Call Open_Form()
    End Sub
    ''' <summary>
    ''' Reads the current row: column 3 (the first configured field after UUID's place shift) into
    ''' tNoInv, column 0 into T_UUID and the last column into tCodeInv. It then opens the form for
    ''' that code pair, clearing one GSearch slot and setting one New_Edit flag from a permission.
    ''' Users_Check(10) picks a modeless or a modal form; a code not listed opens nothing.
    ''' </summary>
    Private Sub Open_Form()
        On Error Resume Next
        tNoInv = DG(3, DG.CurrentRow.Index).Value
        T_UUID = DG(0, DG.CurrentRow.Index).Value
        tCodeInv = DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value
        ' The Select value is read once, so setting tCodeInv to -1 inside a case does not change
        ' which case runs.
        Select Case tCodeInv
            Case 1, 3
                Dim F As New FrmVELLANO11 : GSearch(5) = "" : tCodeInv = -1 : New_Edit(9) = Users_CheckL(62) : If Users_Check(10) Then F.Show(Me) Else F.ShowDialog(Me)
            Case 5, 6
                Dim F As New FrmVELLANO13 : GSearch(7) = "" : tCodeInv = -1 : New_Edit(7) = Users_CheckL(72) : If Users_Check(10) Then F.Show(Me) Else F.ShowDialog(Me)
            Case 7, 8
                Dim F As New FrmVELLANO20 : GSearch(11) = "" : tCodeInv = -1 : New_Edit(18) = Users_CheckL(102) : If Users_Check(10) Then F.Show(Me) Else F.ShowDialog(Me)
            Case 24, 26
                Dim F As New FrmVELLANO61 : GSearch(18) = "" : tCodeInv = -1 : New_Edit(13) = Users_CheckL(122) : If Users_Check(10) Then F.Show(Me) Else F.ShowDialog(Me)
            Case 35, 37
                Dim F As New FrmVELLANO70 : GSearch(20) = "" : tCodeInv = -1 : New_Edit(31) = Users_CheckL(122) : If Users_Check(10) Then F.Show(Me) Else F.ShowDialog(Me)
            Case 39, 41
                Dim F As New FrmVELLANO80 : GSearch(21) = "" : tCodeInv = -1 : New_Edit(33) = Users_EmpChk(82) : If Users_Check(10) Then F.Show(Me) Else F.ShowDialog(Me)
        End Select
    End Sub
    Private Sub List1_MouseDown(sender As Object, e As MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Left Then
            ' Shift with a left click passes the list to Change_CheckedListBox and assigns the
            ' result back to List1.
            If (Control.ModifierKeys And Keys.Shift) <> 0 Then List1 = Change_CheckedListBox(List1)
        End If
    End Sub
End Class
