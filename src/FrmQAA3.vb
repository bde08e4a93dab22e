''' <summary>
''' Lists the rows of one voucher series (NoInv) from ACC_D_E joined to Stock_D, filtered by a date
''' range, text boxes, combo boxes and check boxes, and shows a row count and two summed amounts
''' under the grid. Me_Load reads the series record and fills the lists and captions with Is_SP
''' False, so change events that call Flex_Ref return at once; it then sets Is_SP True and refreshes
''' once. Flex_Ref has Reading_Record build the WHERE text into SWhere and adds TSFilter from the
''' filter dialog; delete, report and total code reuse both strings from the last refresh. Add and
''' edit open FrmQNA3 through shared globals (tNoInv, tCodeInv, T_UUID, New_Edit(12), Is_Save(12)).
''' </summary>
Public Class FrmQAA3
    ''' <summary>
    ''' Series key taken from Cash_Rec.Shortcut1 in Me_Load; every grid query requires [NoInv] to
    ''' equal it, and it is handed to FrmQNA3 through tNoInv.
    ''' </summary>
    Dim NoInv As String
    Dim S As String = ""
    ''' <summary>
    ''' Colour text copied from tColor; DG_CellFormatting reads three 3-character numbers from it at
    ''' offsets 0, 5 and 10.
    ''' </summary>
    Dim SColor As String
    Private MeText As String
    Dim DS As New DataSet
    ''' <summary>
    ''' Copied from tCodeInv; the value 4 hides the Daen total and 5 hides the Maden total, and P11
    ''' matches [Code] against it.
    ''' </summary>
    Private CodeInv As Integer
    Dim DT As New DataTable
    Dim Cash_Rec As Cash_Recs
    ''' <summary>
    ''' Gate for Flex_Ref, which exits while this is False, so the change handlers wired to it do
    ''' nothing until Me_Load has finished.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Parallel lists that hold column settings for the grid, one entry per column at the same
    ''' index, and are read by Flex_Size_Caption.
    ''' </summary>
    Dim Width_List As New ListBox, Field_List As New ListBox, Serial_List As New ListBox
    ''' <summary>
    ''' SWhere holds the WHERE clause from the last refresh, TSFilter the extra text from
    ''' FrmFilterA, and STable is placed in the SELECT column list right after [UUID].
    ''' </summary>
    Dim Caption1_List As New ListBox, Caption2_List As New ListBox, TSFilter As String, SWhere As String, STable As String

    ''' <summary>
    ''' Must run after Read_TVoucher(3) has filled TVoucher03, as Auto_Size does; for P02 and P08 to
    ''' P11 the tooltip takes a different LCommand entry than the caption.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)

        Label3.Text = TVoucher03(1) & " : "
        Label4.Text = TVoucher03(2) & " : "
        Label7.Text = TVoucher03(3) & " : "
        Label1.Text = TVoucher03(4) & " : "
        Label6.Text = TVoucher03(5) & " : "
        Label10.Text = TVoucher03(6) & " : "
        Label8.Text = TVoucher03(7) & " : "
        Label2.Text = TVoucher03(8) & " : "
        Label5.Text = TVoucher03(9) & " : "
        Label9.Text = TVoucher03(10) & " : "
        Label11.Text = TVoucher03(11) & " : "
        Label12.Text = TVoucher03(12) & " : "
        CheckBox1.Text = TVoucher03(13)
        CheckBox2.Text = TVoucher03(14)
        CheckBox3.Text = TVoucher03(15)
        CheckBox4.Text = TVoucher03(16)
        CheckBox5.Text = TVoucher03(17)

        TQty.ToolTipText = TVoucher03(18)
        Maden.ToolTipText = TVoucher03(19)
        Daen.ToolTipText = TVoucher03(20)

        GroupBox1.Text = " " & LCommand(24) & " "
        P01.Text = LCommand(1)
        P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11)
        P02.ToolTipText = LCommand(12)
        P03.Text = LCommand(4)
        P03.ToolTipText = LCommand(4)
        P04.Text = LCommand(15)
        P04.ToolTipText = LCommand(15)
        P05.Text = LCommand(2)
        P05.ToolTipText = LCommand(2)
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
        P11.Text = LCommand(75)
        P11.ToolTipText = LCommand(78)
    End Sub

    ''' <summary>
    ''' Builds the full WHERE clause into S1, which is ByRef, so the SWhere passed in by Flex_Ref
    ''' receives it.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next

        ' Database type 1 uses # as the date delimiter and every other type uses quotes; in both
        ' cases the text follows the R_Date format.
        If DatabaseType = 1 Then
            S1 = " Where E_Date Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "#"
        Else
            S1 = " Where E_Date Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        End If

        ' Each text box becomes a Like '%text%' test with single quotes doubled, so an empty box
        ' adds Like '%%' and leaves that column unrestricted except for null values; the name,
        ' customer and note boxes each test two columns joined by Or.
        S1 = S1 & " And [NumRec] Like '%" & Replace(SNumRec.Text, "'", "''") & "%' And (E_Code Like '%" & Replace(SName.Text, "'", "''") & "%' Or [Name] Like '%" & Replace(SName.Text, "'", "''") & "%') And ([CCode] Like '%" & Replace(Customer.Text, "'", "''") & "%' Or [Customer] Like '%" & Replace(Customer.Text, "'", "''") & "%') " & _
                " And ([Note] Like '%" & Replace(Note.Text, "'", "''") & "%' Or E_Note Like '%" & Replace(Note.Text, "'", "''") & "%') And [CodeD] Like '%" & Replace(CodeD.Text, "'", "''") & "%' And [SNumDoc] Like '%" & Replace(SNumDoc.Text, "'", "''") & "%' And Stock_D.CodeB Like '%" & Replace(D_CodeB.Text, "'", "''") & "%' And Stock_D.Money Like '%" & Replace(D_Money.Text, "'", "''") & "%' And Stock_D.CodeA = 'AA' And [NoInv] = '" & Replace(NoInv, "'", "''") & "'" & SSP(3)

        ' Money and NameD are exact matches and are added only when not empty, which is why
        ' Me_Load adds a blank entry to Money.
        If Money.Text <> "" Then S1 = S1 & " And E_Money = '" & Replace(Money.Text, "'", "''") & "'"
        If NameD.Text <> "" Then S1 = S1 & " And [NameD] = '" & Replace(NameD.Text, "'", "''") & "'"

        ' Without Users_CheckL(40), an empty Filter_Parts(2) limits rows to the user's own part
        ' name or a blank one, and a non-empty one is appended in its place; with the flag set, no
        ' part condition is added.
        If Filter_Parts(2) = "" And Not Users_CheckL(40) Then
            S1 = S1 & " And (NameD = '" & Replace(Users_PartName, "'", "''") & "' Or NameD = '')"
        Else
            If Not Users_CheckL(40) Then S1 = S1 & Filter_Parts(2)
        End If

        ' Users_CheckL(37) and (38) each add a [Send] condition when false; if both are false,
        ' Send = False and Send = True are both required and no row matches.
        If Not Users_CheckL(37) And DatabaseType <> 1 Then S1 = S1 & " And [Send] = 'False'"
        If Not Users_CheckL(37) And DatabaseType = 1 Then S1 = S1 & " And [Send] = False"

        If Not Users_CheckL(38) And DatabaseType <> 1 Then S1 = S1 & " And [Send] = 'True'"
        If Not Users_CheckL(38) And DatabaseType = 1 Then S1 = S1 & " And [Send] = True"

        ' The check boxes add conditions on top of those above, so ticking both CheckBox1 and
        ' CheckBox2 also leaves the grid empty.
        If CheckBox1.Checked And DatabaseType <> 1 Then S1 = S1 & " And [Send] = 'True'"
        If CheckBox1.Checked And DatabaseType = 1 Then S1 = S1 & " And [Send] = True"

        If CheckBox2.Checked And DatabaseType <> 1 Then S1 = S1 & " And [Send] = 'False'"
        If CheckBox2.Checked And DatabaseType = 1 Then S1 = S1 & " And [Send] = False"

        If CheckBox3.Checked And DatabaseType <> 1 Then S1 = S1 & " And [Audit] = 'True'"
        If CheckBox3.Checked And DatabaseType = 1 Then S1 = S1 & " And [Audit] = True"

        If CheckBox4.Checked And DatabaseType <> 1 Then S1 = S1 & " And [Audit] = 'False'"
        If CheckBox4.Checked And DatabaseType = 1 Then S1 = S1 & " And [Audit] = False"

        If CheckBox5.Checked And DatabaseType <> 1 Then S1 = S1 & " And [SP] = 'True'"
        If CheckBox5.Checked And DatabaseType = 1 Then S1 = S1 & " And [SP] = True"


        ' Only rows with [Num] = 1 are listed unless a document number is typed, in which case
        ' every matching row is shown.
        If SNumDoc.Text = "" Then S1 = S1 & " And [Num] = 1"

        If Not Is_SP Then S1 = S1 & " And [Number] = 0"


        ' For every database type other than 1, the finished clause is passed through Replace_Sql.
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub

    ''' <summary>
    ''' Index 0 of every list is set to the UUID column with width 0 and serial "0"; Read_Records
    ''' then appends the columns set up for screen 12, so grid column 0 always holds the UUID that
    ''' P03, P04 and DG_KeyDown read.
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
        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 12)
    End Sub

    ''' <summary>
    ''' The order matters: captions need Read_TVoucher(3) first. The form is placed 20 pixels in and
    ''' sized to the main toolbar width and main form height, each minus 40.
    ''' </summary>
    Private Sub Auto_Size()
        Read_TVoucher(3)
        C_Labels()
        Get_Fields()

        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40

        ' Any dialog filter from an earlier use of the form is dropped.
        TSFilter = ""

        CheckBox5.Visible = Users_CheckL(36)
    End Sub

    Private Sub Me_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' The three status labels share the SubTotal width equally, for example 600 pixels gives
        ' 200 each.
        TQty.Width = SubTotal.Width / 3
        Daen.Width = SubTotal.Width / 3
        Maden.Width = SubTotal.Width / 3
    End Sub

    ''' <summary>
    ''' Sets button states from the user's rights and whether the grid has rows; P08 is assigned
    ''' after the If, so Users_CheckL(0) decides it in both cases and overrides the False set for an
    ''' empty grid.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next

        P05.Enabled = Users_CheckL(33)
        If DG.RowCount > 0 Then
            P03.Enabled = Users_CheckL(34)
            P04.Enabled = Users_CheckL(32)
            P06.Enabled = Users_CheckL(35)
            P09.Enabled = Users_CheckL(35)
            P10.Enabled = Users_CheckL(35)
            P11.Enabled = Users_CheckL(0)
        Else
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
            P11.Enabled = False
        End If
        P08.Enabled = Users_CheckL(0)

        ' Copying to the clipboard is allowed only when printing (P06) is allowed.
        If P06.Enabled Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub

    ''' <summary>
    ''' Reloads the grid and the totals from the current filter boxes plus TSFilter.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Not Is_SP Then Exit Sub
        ' The grid is unbound before DT is refilled, and is rebound to it afterwards.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Me.Cursor = Cursors.WaitCursor

        Reading_Record(SWhere)
        Read_To_DataTable("SELECT [UUID], " & STable & " FROM ACC_D_E LEFT JOIN Stock_D ON ACC_D_E.UUID = Stock_D.NumInv" & SWhere & TSFilter & " Order By E_Date, [NumB]", DT)
        ' Stores a grouped query over the same filter, one row per UUID, date and NumB, in
        ' GSearch(10) for use by other code.
        GSearch(10) = "SELECT ACC_D_E.UUID, E_Date, [NumB] FROM ACC_D_E LEFT JOIN Stock_D ON ACC_D_E.UUID = Stock_D.NumInv" & SWhere & TSFilter & " Group By ACC_D_E.UUID, E_Date, [NumB] Order By E_Date, [NumB]"
        If DatabaseType <> 1 Then GSearch(10) = Replace_Sql(GSearch(10))

        DG.DataSource = DT

        ' Runs after binding so the button states reflect the new row count.
        S_Enabled()
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        If DG.RowCount > 0 Then
            ' The count is of grid rows, which come from the join with Stock_D.
            TQty.Text = TVoucher03(18) & " : " & DG.Rows.Count
            ' With right 33 amounts are multiplied by E_SolM, otherwise divided. For example,
            ' Maden 100 with E_SolM 4 sums to 400 or 25, then is rounded to Users_Digits. The sums
            ' use the grid's own filter (SWhere and TSFilter). Val turns a null sum into 0.
            If Users_Check(33) Then
                Read_To_DataSet("Select Sum([Maden] * E_SolM) AS SMaden, Sum([Daen] * E_SolM) AS SDaen From ACC_D_E LEFT JOIN Stock_D ON ACC_D_E.UUID = Stock_D.NumInv" & SWhere & TSFilter, "ACC_D", DS)
            Else
                Read_To_DataSet("Select Sum([Maden] / E_SolM) AS SMaden, Sum([Daen] / E_SolM) AS SDaen From ACC_D_E LEFT JOIN Stock_D ON ACC_D_E.UUID = Stock_D.NumInv" & SWhere & TSFilter, "ACC_D", DS)
            End If
            If DS.Tables("ACC_D").Rows.Count > 0 Then
                Maden.Text = TVoucher03(19) & " : " & Format(Math.Round(Val(DS.Tables("ACC_D").Rows(0)("SMaden").ToString), Users_Digits), Users_Format)
                Daen.Text = TVoucher03(20) & " : " & Format(Math.Round(Val(DS.Tables("ACC_D").Rows(0)("SDaen").ToString), Users_Digits), Users_Format)
            Else
                Maden.Text = TVoucher03(19) & " : 0"
                Daen.Text = TVoucher03(20) & " : 0"
            End If
            ' The rows are cleared so the next Read_To_DataSet into "ACC_D" does not add to old
            ' ones.
            DS.Clear()
        Else
            TQty.Text = TVoucher03(18) & " : 0"
            Maden.Text = TVoucher03(19) & " : 0"
            Daen.Text = TVoucher03(20) & " : 0"
        End If

        ' Once hidden, the label is not shown again on this form instance.
        If CodeInv = 4 Then
            Daen.Visible = False
        ElseIf CodeInv = 5 Then
            Maden.Visible = False
        End If

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Runs for every cell; for example "200, 220, 240" gives 200 at offset 0, 220 at offset 5
        ' and 240 at offset 10, with alternate rows painted white.
        DG.DefaultCellStyle.BackColor = Color.FromArgb(CInt(SColor.Substring(0, 3)), CInt(SColor.Substring(5, 3)), CInt(SColor.Substring(10, 3)))
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the form and F5 repeats the refresh.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Fills Cash_Rec from tNoInv and tCodeInv, which the caller must have set; MeText is read
        ' from gStr right after.
        Read_Cash_Rec(0, tNoInv, tCodeInv, Cash_Rec)
        MeText = gStr
        ' Keeps the refresh off while the dates, NameD and Money are filled, since their change
        ' events lead to Flex_Ref.
        Is_SP = False
        Get_Dates(FDate.Value, TDate.Value, "ACC_D", 1)
        NoInv = Cash_Rec.Shortcut1
        SColor = tColor
        CodeInv = tCodeInv

        Read_PartName(NameD, "ACC_D", "NameD")
        Auto_Size()
        Read_Text(Money, "ACC_E", "Money")
        Money.Items.Add("")

        Me.Text = MeText & " ..."

        ' Turns refreshes on and loads the grid once with all filters in place.
        Is_SP = True
        Flex_Ref()
    End Sub

    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        ' 12 identifies this screen to FrmFilterA, which returns PassGo and SFilter; the filter is
        ' kept until the form is reopened.
        T_NumRec = 12
        FrmFilterA.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected vouchers after the checks below and then refreshes only the totals,
    ''' unless a full reload is needed.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        On Error Resume Next
        If Check_Sync(True) Then Exit Sub
        ' With Users_Check(1) the user confirms, and 6 is the Yes result; without it the deletion
        ' goes ahead as if Yes were chosen.
        If Users_Check(1) Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle)
        Else
            T_NumRec = 6
        End If
        If T_NumRec = 6 Then
            Dim Is_Action As Boolean = False
            Me.Cursor = Cursors.WaitCursor
            Open_Net()
            For Each DR As DataGridViewRow In DG.SelectedRows
                ' The column indexes 2, 3, 6, 11, 12 and 20 depend on the column order loaded by
                ' Get_Fields; only column 0 (UUID) is fixed.
                If Check_For_Quarter(DG(3, DR.Index).Value) Then
                    MsgBox(LMessage(235), vbExclamation, STitle)
                ElseIf Not Check_For_PartName(DG(20, DR.Index).Value, True) Then
                    MsgBox(LMessage(229), vbExclamation, STitle)
                Else
                    tTPay = DG(2, DR.Index).Value : T_UUID = DG(0, DR.Index).Value
                    Last_UUID_History = DG(0, DR.Index).Value
                    History_Check(46, tTPay, Cash_Rec.Shortcut1, DG(6, DR.Index).Value & " - " & DG(11, DR.Index).Value & " " & DG(12, DR.Index).Value)
                    ' When RemoveVouchersAccountsBalance returns "Add New ACC_D", the ACC_D,
                    ' Stock_D and Stock_I rows are not deleted here, and Is_Action forces a full
                    ' Flex_Ref below; otherwise all three tables are cleared by UUID and the
                    ' history entry is closed.
                    If RemoveVouchersAccountsBalance(T_UUID, 0, "") <> "Add New ACC_D" Then
                        DataDelete("ACC_D", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                        DataDelete("Stock_D", " Where NumInv = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                        DataDelete("Stock_I", " Where I_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                        Close_History()
                    Else
                        Is_Action = True
                    End If
                    ' The row leaves the grid in both cases, and DoEvents repaints between rows.
                    DG.Rows.RemoveAt(DR.Index) : Application.DoEvents()
                End If
            Next
            Me.Cursor = Cursors.Default : S_Enabled() : Close_Net()
            ' The totals are recomputed from the last filter rather than by a full refresh, so the
            ' remaining grid rows keep their place.
            If DG.RowCount > 0 And Not Is_Action Then
                TQty.Text = TVoucher03(18) & " : " & DG.Rows.Count
                If Users_Check(33) Then
                    Read_To_DataSet("Select Sum([Maden] * E_SolM) AS SMaden, Sum([Daen] * E_SolM) AS SDaen From ACC_D_E LEFT JOIN Stock_D ON ACC_D_E.UUID = Stock_D.NumInv" & SWhere & TSFilter, "ACC_D", DS)
                Else
                    Read_To_DataSet("Select Sum([Maden] / E_SolM) AS SMaden, Sum([Daen] / E_SolM) AS SDaen From ACC_D_E LEFT JOIN Stock_D ON ACC_D_E.UUID = Stock_D.NumInv" & SWhere & TSFilter, "ACC_D", DS)
                End If
                If DS.Tables("ACC_D").Rows.Count > 0 Then
                    Maden.Text = TVoucher03(19) & " : " & Format(Math.Round(Val(DS.Tables("ACC_D").Rows(0)("SMaden").ToString), Users_Digits), Users_Format)
                    Daen.Text = TVoucher03(20) & " : " & Format(Math.Round(Val(DS.Tables("ACC_D").Rows(0)("SDaen").ToString), Users_Digits), Users_Format)
                Else
                    Maden.Text = TVoucher03(19) & " : 0"
                    Daen.Text = TVoucher03(20) & " : 0"
                End If
                DS.Clear()
            Else
                If Is_Action Then
                    Flex_Ref()
                Else
                    TQty.Text = TVoucher03(18) & " : 0"
                    Maden.Text = TVoucher03(19) & " : 0"
                    Daen.Text = TVoucher03(20) & " : 0"
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Also wired to double-clicking the grid.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim MyFrmQNA3 As New FrmQNA3
        DG.Focus()
        tNoInv = NoInv
        tCodeInv = CodeInv
        ' Edit mode for FrmQNA3 follows the state of the edit button.
        New_Edit(12) = P04.Enabled
        Is_Save(12) = False
        T_UUID = DG(0, DG.CurrentRow.Index).Value
        ' Show returns at once while ShowDialog waits for FrmQNA3 to close, so the Is_Save(12)
        ' test below sees the saved state only in the modal case.
        If Users_Check(10) Then
            MyFrmQNA3.Show(Me)
        Else
            MyFrmQNA3.ShowDialog(Me)
        End If
        If Is_Save(12) Then Flex_Ref()
    End Sub

    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim MyFrmQNA3 As New FrmQNA3
        Is_Save(12) = False
        New_Edit(12) = True
        ' An empty T_UUID tells FrmQNA3 to start a new voucher.
        T_UUID = ""
        tNoInv = NoInv
        tCodeInv = CodeInv
        If Users_Check(10) Then
            MyFrmQNA3.Show(Me)
        Else
            MyFrmQNA3.ShowDialog(Me)
        End If
        If Is_Save(12) Then Flex_Ref()
    End Sub

    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        ' Header and Footer are globals read by the printer class, and the footer repeats the
        ' three status labels.
        Header = "* " & MeText & " *"
        Footer = TQty.Text & "    " & Maden.Text & "    " & Daen.Text

        ClassPrinterA.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        ' Resets the date range, passing 0 where Me_Load passes 1, then reloads.
        Get_Dates(FDate.Value, TDate.Value, "ACC_D", 0)
        Flex_Ref()
    End Sub

    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        ' When FrmFixedA returns PassGo, the column lists are rebuilt before the reload so the
        ' grid uses the new layout.
        T_NumRec = 12
        FrmFixedA.ShowDialog(Me)
        If PassGo Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ExpExcelA.DG = DG
        ExpExcelA.ViewHide = True
        ExpExcelA.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' The report uses SWhere and TSFilter from the last refresh, not unrefreshed box text; the
    ''' Stock_D columns get D_ aliases because SELECT * also returns ACC_D_E columns with the same
    ''' names.
    ''' </summary>
    Private Sub P10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P10.Click
        F_Date = FDate.Value
        T_Date = TDate.Value
        Read_To_DataSet("SELECT *, Stock_D.NumInv AS D_NumInv, Stock_D.CodeA, Stock_D.CodeB, Stock_D.Date AS D_Date, Stock_D.UPrice AS D_UPrice, Stock_D.Money AS D_Money, Stock_D.SolM AS D_SolM, Stock_D.Type AS D_Type FROM ACC_D_E LEFT JOIN Stock_D ON ACC_D_E.UUID = Stock_D.NumInv" & SWhere & TSFilter & " Order By E_Date, [NumB]", "ACC_D_E_Stock_D", DS)
        ClassReportA.Print_Crystal(DS, 9, True)
        DS.Clear()
    End Sub

    ''' <summary>
    ''' Renumbers this series' vouchers for the user's part in order of [Date] then [Number],
    ''' rewriting NumCodeD and NumRec.
    ''' </summary>
    Private Sub P11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P11.Click
        On Error Resume Next
        If Check_Sync(True) Then Exit Sub
        If MsgBox(LMessage(19), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            History_Check(47, "", "", "")
            Me.Cursor = Cursors.WaitCursor
            Open_Net()
            ' With no Cash_Rec.NumInv the rows are chosen by [Code] = CodeInv; otherwise by NoInv
            ' or NoInvE.
            If Cash_Rec.NumInv = "" Then
                Read_To_DataSet("Select * From [ACC_D] Where [Code] = " & CodeInv & " And [NameD] = '" & Replace(Users_PartName, "'", "''") & "' Order by [Date], [Number]", "ACC_D", DS)
            Else
                Read_To_DataSet("Select * From [ACC_D] Where ([NoInv] = '" & Replace(NoInv, "'", "''") & "' Or [NoInvE] = '" & Replace(NoInv, "'", "''") & "') And [NameD] = '" & Replace(Users_PartName, "'", "''") & "' Order by [Date], [Number]", "ACC_D", DS)
            End If
            Dim NumInvB, NumRec As String
            For I As Integer = 0 To DS.Tables("ACC_D").Rows.Count - 1
                T_UUID = DS.Tables("ACC_D").Rows(I)("UUID").ToString
                NumInvB = DS.Tables("ACC_D").Rows(I)("NoInv").ToString
                NumRec = DS.Tables("ACC_D").Rows(I)("NumRec").ToString
                ' NumRec is year (when not 0), part code, Cash_Rec.NumInv and the counter, padded
                ' by SInvQty when set; for example SInvQty "000" and I = 4 give "005" at the end.
                If Users_Year <> 0 And Cash_Rec.SInvQty <> "" Then
                    S = Users_Year & Users_PartCode & Cash_Rec.NumInv & (I + 1).ToString(Cash_Rec.SInvQty)
                ElseIf Users_Year = 0 And Cash_Rec.SInvQty <> "" Then
                    S = Users_PartCode & Cash_Rec.NumInv & (I + 1).ToString(Cash_Rec.SInvQty)
                ElseIf Users_Year <> 0 And Cash_Rec.SInvQty = "" Then
                    S = Users_Year & Users_PartCode & Cash_Rec.NumInv & (I + 1)
                Else
                    S = Users_PartCode & Cash_Rec.NumInv & (I + 1)
                End If
                Last_UUID_History = T_UUID : Application.DoEvents()
                ' The row's old NumRec and NoInv are passed with the update.
                DataUpDate("ACC_D", "[NumCodeD] = " & I + 1 & ", [NumRec] = '" & S & "'", " Where UUID = '" & T_UUID & "'", NumRec, NumInvB, 0, False)
            Next

            DS.Clear() : Flex_Ref() : Close_Net() : Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Selecting a part or money value refreshes at once, but only after loading has finished.
    ''' </summary>
    Private Sub NameD_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NameD.SelectedIndexChanged, Money.SelectedIndexChanged
        If Is_SP Then Flex_Ref()
    End Sub

    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SName.KeyDown, FDate.KeyDown, TDate.KeyDown, SNumRec.KeyDown, Customer.KeyDown, CodeD.KeyDown, SNumDoc.KeyDown, Note.KeyDown, D_Money.KeyDown, D_CodeB.KeyDown, Money.KeyDown, NameD.KeyDown
        ' Pressing Enter in any filter box applies all filters.
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox5.CheckedChanged
        If Is_SP Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Enter opens the current row for editing like P04; SuppressKeyPress keeps the grid from
    ''' moving to the next row.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True : Dim MyFrmQNA3 As New FrmQNA3 : tNoInv = NoInv
            tCodeInv = CodeInv : Is_Save(12) = False : New_Edit(12) = P04.Enabled
            T_UUID = DG(0, DG.CurrentRow.Index).Value
            If Users_Check(10) Then
                MyFrmQNA3.Show(Me)
            Else
                MyFrmQNA3.ShowDialog(Me)
            End If
            If Is_Save(12) Then Flex_Ref()
        End If
    End Sub
End Class
