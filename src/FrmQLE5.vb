''' <summary>
''' Lets the user search, pick, edit or add ACC_K records of one document type, filtered live by
''' text boxes, dates, status checkboxes and user permissions. Me_Load reads its inputs from shared
''' globals (FoFo, tNoInv, tCodeInv, tCode and others), loads Doc_Rec and the caption tables, then
''' sets Is_SP and calls Flex_Ref. Flex_Ref asks Reading_Record for the WHERE text, loads DT and
''' binds it to DG. Is_SP gates every change handler, so filling controls during load runs no query.
''' P04 and P05 open FrmQNE5 through the globals T_UUID, New_Edit(14) and Is_Save(14). The form
''' closes with OK on Enter, double-click or P03.
''' </summary>
Public Class FrmQLE5
    ''' <summary>
    ''' Copied from FoFo in Me_Load; values 1 and 2 make Reading_Record add extra status or date
    ''' restrictions.
    ''' </summary>
    Dim C As Integer
    ''' <summary>
    ''' Holds Users_Check(10) as it was at load, because Me_Load forces it to False and FormClosing
    ''' puts it back.
    ''' </summary>
    Dim Ek As Boolean
    Dim CodeInv As Byte
    ''' <summary>
    ''' Scratch set used only by Write_DG and cleared after each use.
    ''' </summary>
    Dim DS As New DataSet
    Dim Doc_Rec As Doc_Recs
    Dim DT As New DataTable
    '--
    Dim NoInv As String
    Dim Ni As String
    ''' <summary>
    ''' False until Me_Load has filled the filter boxes; while False, change handlers and Flex_Ref
    ''' do nothing.
    ''' </summary>
    Dim Is_SP As Boolean = False
    '--
    Dim Limit As String = " Top 200"
    ''' <summary>
    ''' Extra SQL from FrmFilterE, appended after the WHERE text on every later refresh until
    ''' replaced.
    ''' </summary>
    Dim TSFilter As String
    Dim SWhere As String
    Dim STable As String
    ''' <summary>
    ''' Set by the caller before showing the form; when C is 2 it picks the Reading_Record
    ''' sub-filter and the Code2 default in Me_Load.
    ''' </summary>
    Public ACC_S_CodeInv As Byte = 0
    '--
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Text = Doc_Rec.Description2 & " ..."
        Label3.Text = TVoucher04(1) & " : "
        Label4.Text = TVoucher04(2) & " : "
        Label9.Text = TVoucher04(3) & " : "
        Label10.Text = TVoucher04(4) & " : "
        Label8.Text = TVoucher04(5) & " : "
        Label1.Text = TVoucher04(6) & " : "
        Label2.Text = TVoucher04(7) & " : "
        Label6.Text = TVoucher04(8) & " : "
        Label11.Text = TVoucher04(9) & " : "
        Label12.Text = TVoucher04(10) & " : "
        CheckBox1.Text = TVoucher04(11)
        CheckBox2.Text = TVoucher04(12)
        CheckBox3.Text = TVoucher04(13)
        CheckBox4.Text = TVoucher04(14)
        CheckBox5.Text = TVoucher04(15)
        CheckBox6.Text = TVoucher04(16)
        Label7.Text = TVoucher04(17)
        CheckBox7.Text = DocumentStatus2(0)
        CheckBox8.Text = DocumentStatus2(1)
        CheckBox9.Text = DocumentStatus2(2)
        CheckBox10.Text = DocumentStatus2(3)
        CheckBox11.Text = DocumentStatus2(4)
        CheckBox12.Text = DocumentStatus2(5)
        '--
        TQty.ToolTipText = TVoucher04(18)
        '--
        GroupBox1.Text = " " & LCommand(24) & " "
        P01.Text = LCommand(1)
        P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11)
        P02.ToolTipText = LCommand(12)
        P03.Text = LCommand(30)
        P03.ToolTipText = LCommand(30)
        P04.Text = LCommand(15)
        P04.ToolTipText = LCommand(15)
        P05.Text = LCommand(2)
        P05.ToolTipText = LCommand(2)
        P06.Text = LCommand(23)
        P06.ToolTipText = LCommand(23)
    End Sub
    ''' <summary>
    ''' Loads the caption table before C_Labels, then sizes the window 60 pixels inside the main
    ''' window.
    ''' </summary>
    Private Sub Auto_Size()
        Read_TVoucher(4)
        C_Labels()
        '----
        NoInv = Doc_Rec.Shortcut1
        Top = 60
        Left = 60
        Width = FrmMain.ToolStrip1.Width - 120
        Height = FrmMain.Height - 120
        '----PayTAXE
        CheckBox5.Visible = Users_CheckL(46)
        ' With a single database there is nothing to switch to, so the selector and its separator
        ' are hidden.
        If DataBasesList.Length = 1 Then
            LastDataBase.Visible = False
            ToolStripSeparator0.Visible = False
        Else
            LastDataBase.Items.AddRange(DataBasesList)
        End If
    End Sub
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        TQty.Width = SubTotal.Width / 3
    End Sub
    ''' <summary>
    ''' Rereads one record by Ni after an edit and writes it into the current grid row instead of
    ''' reloading the whole grid. Columns 1 to 10 follow the same order as Flex_Ref's SELECT. Column
    ''' 8 is the balance, e.g. Amount 500 and SolPay 200 give 300. Column 10 turns the NumCode3
    ''' status number into its text.
    ''' </summary>
    Private Sub Write_DG()
        On Error Resume Next
        Read_To_DataSet("SELECT * FROM [ACC_K] Where [UUID] = '" & Ni & "'", "ACC_K", DS)
        If DS.Tables("ACC_K").Rows.Count > 0 Then
            DG(1, DG.CurrentRow.Index).Value = DS.Tables("ACC_K").Rows(0).Item("NumB").ToString
            DG(2, DG.CurrentRow.Index).Value = DS.Tables("ACC_K").Rows(0).Item("NumDoc").ToString
            DG(3, DG.CurrentRow.Index).Value = DS.Tables("ACC_K").Rows(0).Item("Type").ToString
            DG(4, DG.CurrentRow.Index).Value = DS.Tables("ACC_K").Rows(0).Item("Name1").ToString
            DG(5, DG.CurrentRow.Index).Value = DS.Tables("ACC_K").Rows(0).Item("Customer").ToString
            DG(6, DG.CurrentRow.Index).Value = DS.Tables("ACC_K").Rows(0).Item("Name2").ToString
            DG(7, DG.CurrentRow.Index).Value = Val(DS.Tables("ACC_K").Rows(0).Item("Amount").ToString)
            DG(8, DG.CurrentRow.Index).Value = Val(DS.Tables("ACC_K").Rows(0).Item("Amount").ToString) - Val(DS.Tables("ACC_K").Rows(0).Item("SolPay").ToString)
            DG(9, DG.CurrentRow.Index).Value = DS.Tables("ACC_K").Rows(0).Item("TDate").ToString
            DG(10, DG.CurrentRow.Index).Value = DocumentStatus2(Val(DS.Tables("ACC_K").Rows(0).Item("NumCode3").ToString))
        End If
        ' Empties DS so the next call's Rows(0) comes only from its own read.
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Applies permissions: new (P05) needs right 43 and is off while another database is selected.
    ''' Select (P03) needs at least one row. Edit (P04) needs rows and right 42. Grid copy needs
    ''' right 45.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_CheckL(43)
        If DG.RowCount > 0 Then
            P03.Enabled = True
            P04.Enabled = Users_CheckL(42)
        Else
            P03.Enabled = False
            P04.Enabled = False
        End If
        If LastDataBase.Text <> "" Then P05.Enabled = False
        If Users_CheckL(45) Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
    ''' <summary>
    ''' Doubles single quotes so the text stays one literal inside '...', e.g. O'Hara becomes
    ''' O''Hara; Nothing gives an empty string.
    ''' </summary>
    Private Function Sql_Text(ByVal S As String) As String
        If S Is Nothing Then Return ""
        Return S.Replace("'", "''")
    End Function
    ''' <summary>
    ''' Builds the full WHERE clause into S1 by reference, as a chain of And conditions.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        ' DatabaseType 1 uses #date# literals; other types use quoted strings, and the finished
        ' text is passed through Replace_Sql at the end.
        If DatabaseType = 1 Then
            S1 = " Where [TDate] Between #" &
            Format(FDate.Value, R_Date) & "# And #" &
            Format(TDate.Value, R_Date) & "#"
        Else
            S1 = " Where [TDate] Between '" &
            Format(FDate.Value, R_Date) & "' And '" &
            Format(TDate.Value, R_Date) & "'"
        End If

        ' Each box becomes Like '%text%', so an empty box gives '%%'. The NumDoc box matches
        ' either [NumDoc] or [SPayE].
        S1 = S1 &
            " And [Code1] Like '%" & Sql_Text(Code1.Text) & "%' And [Name1] Like '%" & Sql_Text(Name1.Text) & "%' And [Code2] Like '%" &
            Sql_Text(Code2.Text) & "%' And [Name2] Like '%" & Sql_Text(Name2.Text) & "%' And [Code3] Like '%" &
            Sql_Text(Code3.Text) & "%' And [Name3] Like '%" & Sql_Text(Name3.Text) & "%' And [CCode] Like '%" &
            Sql_Text(CCode.Text) & "%' And [Customer] Like '%" & Sql_Text(Customer.Text) & "%' And [Note] Like '%" &
            Sql_Text(Note.Text) & "%' And [Type] Like '%" & Sql_Text(SType.Text) & "%' And ([NumDoc] Like '%" &
        Sql_Text(NumDoc.Text) & "%' Or [SPayE] Like '%" & Sql_Text(NumDoc.Text) & "%') And [NoInv] = '" &
            NoInv & "'" & SSP(4)

        ' The part selector, when set, is an exact match rather than Like.
        If SPay.Text <> "" Then S1 = S1 & " And [SPay] = '" & Sql_Text(SPay.Text) & "'"
        ' Without right 50 the user sees only their own part's rows or rows with no part, unless
        ' Filter_Parts(3) holds a ready-made condition.
        If Filter_Parts(3) = "" And Not Users_CheckL(50) Then
            S1 = S1 & " And (SPay = '" & Replace(Users_PartName, "'", "''") & "' Or SPay = '')"
        Else
            If Not Users_CheckL(50) Then S1 = S1 & Filter_Parts(3)
        End If
        ' Missing right 47 limits rows to Send = False; missing right 48 limits them to Send =
        ' True.
        If Not Users_CheckL(47) And DatabaseType <> 1 Then S1 = S1 & " And [Send] = 'False'"
        If Not Users_CheckL(47) And DatabaseType = 1 Then S1 = S1 & " And [Send] = False"

        If Not Users_CheckL(48) And DatabaseType <> 1 Then S1 = S1 & " And [Send] = 'True'"
        If Not Users_CheckL(48) And DatabaseType = 1 Then S1 = S1 & " And [Send] = True"

        ' The checkbox pairs add conditions with And, so they narrow the list together rather than
        ' offering alternatives.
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

        ' Status other than 0 and 3 whose date is today or earlier.
        If CheckBox6.Checked And DatabaseType <> 1 Then S1 = S1 & " And [NumCode3] <> 0 And [NumCode3] <> 3 And [TDate] <= '" & Format(Now.Date, R_Date) & "'"
        If CheckBox6.Checked And DatabaseType = 1 Then S1 = S1 & " And [NumCode3] <> 0 And [NumCode3] <> 3 And [TDate] <= #" & Format(Now.Date, R_Date) & "#"

        ' Each status box adds an exact NumCode3 equality joined with And, not Or.
        If CheckBox7.Checked Then S1 = S1 & " And [NumCode3] = 0"
        If CheckBox8.Checked Then S1 = S1 & " And [NumCode3] = 1"
        If CheckBox9.Checked Then S1 = S1 & " And [NumCode3] = 2"
        If CheckBox10.Checked Then S1 = S1 & " And [NumCode3] = 3"
        If CheckBox11.Checked Then S1 = S1 & " And [NumCode3] = 4"
        If CheckBox12.Checked Then S1 = S1 & " And [EmDate] <> ''"

        ' C = 1 keeps statuses 1, 2 and 4. C = 2 depends on ACC_S_CodeInv: 0 or 4 also keeps
        ' statuses 1, 2 and 4; 1 needs both dates empty; 2 needs EnDate set and EmDate empty; 3
        ' keeps status 4; other values add nothing.
        If C = 1 Then
            S1 = S1 & " And ([NumCode3] = 4 OR [NumCode3] = 2 OR [NumCode3] = 1)"
        ElseIf C = 2 Then
            If ACC_S_CodeInv = 0 Or ACC_S_CodeInv = 4 Then
                S1 = S1 & " And ([NumCode3] = 4 OR [NumCode3] = 2 OR [NumCode3] = 1)"
            ElseIf ACC_S_CodeInv = 1 Then
                S1 = S1 & " And [EnDate] = '' And [EmDate] = ''"
            ElseIf ACC_S_CodeInv = 2 Then
                S1 = S1 & " And [EmDate] = '' And [EnDate] <> ''"
            ElseIf ACC_S_CodeInv = 3 Then
                S1 = S1 & " And [NumCode3] = 4"
            End If
        End If
        If Not Is_SP Then S1 = S1 & " And [Number] = 0"

        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub
    ''' <summary>
    ''' Main refresh. It unbinds the grid, rebuilds the WHERE text, loads DT with a computed balance
    ''' and status-text column, then rebinds. It sets headers and widths by column position, so the
    ''' column order in STable must match indexes 0 to 10, with 0 being the hidden UUID.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Not Is_SP Then Exit Sub
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing

        Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)

        If DatabaseType = 1 Then
            ' Nested IIf for DatabaseType 1 and CASE otherwise; statuses 0 to 4 get their own text
            ' and any other value gets DocumentStatus2(5).
            STable = "[NumB], [NumDoc], [Type], [Name1], [Customer], [Name2], [Amount], [Amount] - [SolPay] AS Balance, [Tdate], " &
                        "IIf ([NumCode3] = 0, '" & DocumentStatus2(0) &
                "', IIf([NumCode3] = 1, '" & DocumentStatus2(1) &
                "', IIf([NumCode3] = 2,  '" & DocumentStatus2(2) &
                "', IIf([NumCode3] = 3, '" & DocumentStatus2(3) &
                "', IIf([NumCode3] = 4, '" & DocumentStatus2(4) &
                "', '" & DocumentStatus2(5) & "'))))) AS SNumCode3"
        Else
            STable = "[NumB], [NumDoc], [Type], [Name1], [Customer], [Name2], [Amount], [Amount] - [SolPay] AS Balance, [Tdate], " &
                        "CASE [NumCode3] WHEN 0 " &
                      "THEN '" & DocumentStatus2(0) & "' " &
                      "WHEN 1 " &
                      "THEN '" & DocumentStatus2(1) & "' " &
                      "WHEN 2 " &
                      "THEN '" & DocumentStatus2(2) & "' " &
                      "WHEN 3 " &
                      "THEN '" & DocumentStatus2(3) & "' " &
                      "WHEN 4 " &
                      "THEN '" & DocumentStatus2(4) & "' " &
                      "ELSE '" & DocumentStatus2(5) & "' " &
                      "END AS SNumCode3"
        End If

        ' Sorting by TDate then NumB decides which 200 rows Limit keeps.
        Read_To_DataTable("SELECT" & Limit & " [UUID], " & STable & " FROM ACC_K" & SWhere & TSFilter & " Order By [TDate], [NumB]", DT)
        ' Stores in GSearch(15) the same filter and order, returning only UUIDs.
        GSearch(15) = "SELECT" & Limit & " [UUID] FROM [ACC_K]" & SWhere & TSFilter & " Order By [TDate], [NumB]"
        If DatabaseType <> 1 Then GSearch(15) = Replace_Sql(GSearch(15))
        DG.DataSource = DT

        S_Enabled()
        DG.Columns(1).HeaderText = TVoucher04(28)
        DG.Columns(2).HeaderText = TVoucher04(3)
        DG.Columns(3).HeaderText = TVoucher04(4)
        DG.Columns(4).HeaderText = TVoucher04(6)
        DG.Columns(5).HeaderText = TVoucher04(9)
        DG.Columns(6).HeaderText = TVoucher04(7)
        DG.Columns(7).HeaderText = TVoucher04(40)
        DG.Columns(8).HeaderText = TVoucher04(65)
        DG.Columns(9).HeaderText = TVoucher04(33)
        DG.Columns(10).HeaderText = TVoucher04(66)
        '-
        DG.Columns(1).Width = 70
        DG.Columns(2).Width = 90
        DG.Columns(3).Width = 70
        DG.Columns(5).Width = 200
        DG.Columns(6).Width = 150
        DG.Columns(7).Width = 70
        DG.Columns(8).Width = 70
        DG.Columns(9).Width = 90
        DG.Columns(7).DefaultCellStyle.Format = Users_Format
        DG.Columns(8).DefaultCellStyle.Format = Users_Format
        DG.Columns(10).Width = 80
        DG.Columns(0).Visible = False
        DG.Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        ' Shows how many rows are displayed, which is at most 200 while Limit is set.
        If DG.RowCount > 0 Then
            TQty.Text = TVoucher04(18) & " : " & CStr(DG.Rows.Count)
        Else
            TQty.Text = TVoucher04(18) & " : 0"
        End If
        Cursor = Cursors.Default
    End Sub
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Reads Color2 by fixed positions: three digits at offsets 0, 5 and 10, e.g. "200, 220,
        ' 240" gives RGB 200, 220, 240. Alternating rows stay white.
        DG.DefaultCellStyle.BackColor =
        Color.FromArgb(CInt(Doc_Rec.Color2.Substring(0, 3)), CInt(Doc_Rec.Color2.Substring(5, 3)), CInt(Doc_Rec.Color2.Substring(10, 3)))
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Esc cancels and closes; F5 reruns the query.
        If e.KeyCode = Keys.[Escape] Then
            DialogResult = DialogResult.Cancel
            Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Is_SP is cleared first so filling the boxes below fires no queries; Read_Doc_Rec comes
    ''' before Auto_Size, which reads Doc_Rec.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Is_SP = False
        Get_Dates_K(FDate.Value, TDate.Value, 0)
        C = FoFo
        NoInv = tNoInv
        CodeInv = tCodeInv
        '--
        Ek = Users_Check(10)
        '--
        TSFilter = ""
        Read_Doc_Rec(0, NoInv, CodeInv, Doc_Rec)
        ' Switched off while the form is open; Ek restores it on close.
        Users_Check(10) = False
        Read_PartName(SPay, "ACC_K", "SPay")
        Read_Text(SType, "ACC_K", "Type")
        Code1.Text = tCode
        Code2.Text = tMensure
        Name1.Text = tName
        Name2.Text = tColor
        NumDoc.Text = gStr
        CCode.Text = tGroup
        Customer.Text = tCodeR
        Auto_Size()
        ' With C = 2, Code2 starts as the card code when ACC_S_CodeInv is 2 and the card measure
        ' otherwise.
        If C = 2 And ACC_S_CodeInv = 2 Then
            Code2.Text = CardG_Code
        ElseIf C = 2 And ACC_S_CodeInv <> 2 Then
            Code2.Text = CardG_Mensure
        End If
        ' An empty Tag loads from the current database at once. Otherwise the Tag names a
        ' database; if that text matches a list item, the combo selects it and
        ' LastDataBase_SelectedIndexChanged connects and loads.
        If Me.Tag = "" Then
            Is_SP = True
            Flex_Ref()
        Else
            Is_SP = True
            LastDataBase.Text = Me.Tag
        End If
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Cancelling while another database is selected reconnects to DataName; with OK the chosen
        ' connection stays open.
        If LastDataBase.Text <> "" And DialogResult <> DialogResult.OK Then GeneralConnection(DataName, False)
        Users_Check(10) = Ek
    End Sub
    Private Sub P01_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P01.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub
    ''' <summary>
    ''' Sets T_NumRec before opening the filter dialog; PassGo tells whether a new filter was
    ''' accepted.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P02.Click
        T_NumRec = 121
        FrmFilterE.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub
    Private Sub P03_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P03.Click
        If DG.RowCount > 0 Then
            DialogResult = DialogResult.OK
            DG.Focus()
            Close()
        End If
    End Sub
    ''' <summary>
    ''' Edits the current row: its UUID goes through T_UUID and into Ni for Write_DG. The "Freeze"
    ''' tag marks that another database is being browsed. Only a saved edit rereads the row.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P04.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim G As New FrmQNE5
        '--
        If LastDataBase.Text <> "" Then G.Tag = "Freeze"
        DG.Focus()
        tNoInv = NoInv
        tCodeInv = CodeInv
        Is_Save(14) = False
        New_Edit(14) = P04.Enabled
        T_UUID = DG(0, DG.CurrentRow.Index).Value
        Ni = T_UUID
        G.ShowDialog(Me)
        If Is_Save(14) Then Write_DG()
    End Sub
    ''' <summary>
    ''' New record: an empty T_UUID with New_Edit(14) True; after a save the whole grid reloads,
    ''' since the new row's place in the sort is unknown.
    ''' </summary>
    Private Sub P05_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim G As New FrmQNE5
        '--
        Is_Save(14) = False
        New_Edit(14) = True
        T_UUID = ""
        tNoInv = NoInv
        tCodeInv = CodeInv
        G.ShowDialog(Me)
        If Is_Save(14) Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Shows all rows by dropping the Top limit, resets the dates through Get_Dates_K and reloads.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P06.Click
        Limit = ""
        Get_Dates_K(FDate.Value, TDate.Value, 0)
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Each filter change, including each keystroke in a text box, reruns the full query once
    ''' loading has finished.
    ''' </summary>
    Private Sub SType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SType.SelectedIndexChanged, SPay.SelectedIndexChanged
        If Is_SP Then Flex_Ref()
    End Sub
    Private Sub SName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Code1.TextChanged, Code2.TextChanged, Code3.TextChanged, Customer.TextChanged, SPay.TextChanged, Name1.TextChanged, Name2.TextChanged, Name3.TextChanged, NumDoc.TextChanged, CCode.TextChanged, Note.TextChanged
        If Is_SP Then Flex_Ref()
    End Sub
    Private Sub FDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FDate.ValueChanged, TDate.ValueChanged
        If Is_SP Then Flex_Ref()
    End Sub
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox5.CheckedChanged, CheckBox6.CheckedChanged, CheckBox7.CheckedChanged, CheckBox8.CheckedChanged, CheckBox9.CheckedChanged, CheckBox10.CheckedChanged, CheckBox11.CheckedChanged, CheckBox12.CheckedChanged
        If Is_SP Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' An empty choice returns to DataName; the dates are reset with mode 1 before reloading from
    ''' the new connection.
    ''' </summary>
    Private Sub LastDataBase_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LastDataBase.SelectedIndexChanged
        If LastDataBase.Text = "" And Is_SP Then
            GeneralConnection(DataName, False)
        ElseIf Is_SP Then
            GeneralConnection(LastDataBase.Text, False)
        End If
        If Is_SP Then
            Get_Dates_K(FDate.Value, TDate.Value, 1)
            Flex_Ref()
        End If
    End Sub
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        ' SuppressKeyPress stops the grid moving to the next row, so the highlighted row stays the
        ' chosen one.
        If e.KeyCode = Keys.Return And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            DialogResult = DialogResult.OK
            Close()
        End If
    End Sub
    Private Sub DG_MouseDoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DG.MouseDoubleClick
        If DG.RowCount > 0 Then
            DialogResult = DialogResult.OK
            Close()
        End If
    End Sub
End Class
