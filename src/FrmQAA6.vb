''' <summary>
''' Lists the voucher headers of one voucher type from ACC_S in a grid, filtered by date range, text
''' fields, party name, status check boxes and user permissions, and shows the row count and summed
''' totals beneath it. Me_Load reads the document record, builds the labels and column lists through
''' Auto_Size, then calls Flex_Ref. Flex_Ref rebuilds the WHERE clause with Reading_Record into
''' SWhere, and appends TSFilter from the filter dialog. The command buttons open the edit form
''' FrmQNA6, delete the selected vouchers with their linked rows, print, export and renumber. Is_SP
''' stays False during loading so control events do not refresh the grid before setup is complete.
''' </summary>
Public Class FrmQAA6
    ''' <summary>
    ''' NoInv is the voucher-type key every query filters on. SColor holds the grid colour parsed in
    ''' DG_CellFormatting. DS is a scratch DataSet that each user clears after reading.
    ''' </summary>
    Private NoInv As String, SColor As String, MeText As String, DS As New DataSet, CodeInv As Integer, DT As New DataTable
    ''' <summary>
    ''' Is_SP gates every event-driven refresh. Flex_Ref exits while it is False.
    ''' </summary>
    Private Doc_Rec As Doc_Recs, Is_SP As Boolean = False
    ''' <summary>
    ''' Hidden ListBoxes used as parallel lists of column metadata (serial, field, width, captions).
    ''' Entries at the same index describe one grid column.
    ''' </summary>
    Private Width_List As New ListBox, Field_List As New ListBox, Serial_List As New ListBox
    ''' <summary>
    ''' TSFilter is appended after SWhere in every query, so it has to continue that WHERE clause.
    ''' STable is passed to Read_Records and then spliced into the SELECT column list after [UUID].
    ''' </summary>
    Private Caption1_List As New ListBox, Caption2_List As New ListBox, TSFilter As String, SWhere As String, STable As String
    ''' <summary>
    ''' Fills the captions from TVoucher05 and LCommand. TVoucher05 must already be loaded by
    ''' Read_TVoucher(5), which Auto_Size calls first.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Text = MeText & " ..."
        Label3.Text = TVoucher05(1) & " : "
        Label4.Text = TVoucher05(2) & " : "
        Label1.Text = TVoucher05(3) & " : "
        Label5.Text = TVoucher05(4) & " : "
        Label6.Text = TVoucher05(5) & " : "
        CheckBox1.Text = TVoucher05(6)
        CheckBox2.Text = TVoucher05(7)
        CheckBox3.Text = TVoucher05(8)
        CheckBox4.Text = TVoucher05(9)
        CheckBox5.Text = TVoucher05(10)
        TQty.ToolTipText = TVoucher05(11)
        STotal.ToolTipText = TVoucher05(12)
        Qty.ToolTipText = TVoucher05(13)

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
        P11.Text = LCommand(75)
        P11.ToolTipText = LCommand(81)
    End Sub
    ''' <summary>
    ''' Builds the WHERE clause into S1 from the form's controls and the user's permission flags.
    ''' Access (DatabaseType 1) needs # around dates and bare boolean literals, while other
    ''' databases get quoted values.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String) ' 1
        On Error Resume Next
        If DatabaseType = 1 Then
            S1 = " Where [Date] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "#"
        Else
            S1 = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        End If
        ' The Like '%...%' tests match every row when a text box is empty. Single quotes in typed
        ' text are doubled so the literal stays intact.
        S1 = S1 & " And [NumInv] Like '%" & Replace(NumInv.Text, "'", "''") & "%' And [Note] Like '%" & Replace(Note.Text, "'", "''") & "%' And [NoInv] = '" & NoInv & "'" & SSP(4)
        If Name1.Text <> "" Then S1 = S1 & " And [Name1] = '" & Replace(Name1.Text, "'", "''") & "'"
        ' Without a part filter and without permission 50, only the user's own party and rows with
        ' an empty party are shown. With a part filter, it is appended unless permission 50 is
        ' granted.
        If Filter_Parts(4) = "" And Users_CheckL(50) = False Then
            S1 = S1 & " And (Name1 = '" & Replace(Users_PartName, "'", "''") & "' Or Name1 = '')"
        Else
            If Users_CheckL(50) = False Then S1 = S1 & Filter_Parts(4)
        End If
        ' Lacking permission 47 restricts rows to Send = False, and lacking 48 to Send = True.
        ' Each condition is added with And, like the check-box conditions below it.
        If Users_CheckL(47) = False And DatabaseType <> 1 Then S1 = S1 & " And [Send] = '" & False & "'"
        If Users_CheckL(47) = False And DatabaseType = 1 Then S1 = S1 & " And [Send] = " & False
        If Users_CheckL(48) = False And DatabaseType <> 1 Then S1 = S1 & " And [Send] = '" & True & "'"
        If Users_CheckL(48) = False And DatabaseType = 1 Then S1 = S1 & " And [Send] = " & True
        ' Each ticked check box adds another And condition, so ticking both CheckBox1 and
        ' CheckBox2 combines Send = True with Send = False.
        If CheckBox1.Checked = True And DatabaseType <> 1 Then S1 = S1 & " And [Send] = '" & True & "'"
        If CheckBox1.Checked = True And DatabaseType = 1 Then S1 = S1 & " And [Send] = " & True
        If CheckBox2.Checked = True And DatabaseType <> 1 Then S1 = S1 & " And [Send] = '" & False & "'"
        If CheckBox2.Checked = True And DatabaseType = 1 Then S1 = S1 & " And [Send] = " & False
        If CheckBox3.Checked = True And DatabaseType <> 1 Then S1 = S1 & " And [Audit] = '" & True & "'"
        If CheckBox3.Checked = True And DatabaseType = 1 Then S1 = S1 & " And [Audit] = " & True
        If CheckBox4.Checked = True And DatabaseType <> 1 Then S1 = S1 & " And [Audit] = '" & False & "'"
        If CheckBox4.Checked = True And DatabaseType = 1 Then S1 = S1 & " And [Audit] = " & False
        If CheckBox5.Checked = True And DatabaseType <> 1 Then S1 = S1 & " And [SP] = '" & True & "'"
        If CheckBox5.Checked = True And DatabaseType = 1 Then S1 = S1 & " And [SP] = " & True
        If Is_SP = False Then
            S1 = S1 & " And [Number] = 0"
        End If
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub
    ''' <summary>
    ''' Seeds every list with a hidden UUID column of width 0 at index 0, then lets Read_Records
    ''' append the configured columns for record set 22. P03, P04 and DG_KeyDown rely on column 0 of
    ''' the grid holding the UUID.
    ''' </summary>
    Private Sub Get_Fields() ' 3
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
        Call Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 22)
    End Sub

    ''' <summary>
    ''' The call order matters: the labels need TVoucher05 loaded, and the field lists must exist
    ''' before the first Flex_Ref. The size follows the main window's toolbar width and height, less
    ''' 40 pixels.
    ''' </summary>
    Private Sub Auto_Size()
        Read_TVoucher(5)
        C_Labels()
        Get_Fields()
        Top = 20
        Left = 20
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40
        CheckBox5.Visible = Users_CheckL(46)
    End Sub

    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged
        ' Splits SubTotal's width equally between the three status labels.
        TQty.Width = SubTotal.Width / 3
        Qty.Width = SubTotal.Width / 3
        STotal.Width = SubTotal.Width / 3
    End Sub

    ''' <summary>
    ''' Enables the commands from permission flags. The row-dependent commands are forced off when
    ''' the grid is empty.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_CheckL(43)
        If DG.RowCount > 0 Then
            P03.Enabled = Users_CheckL(44)
            P04.Enabled = Users_CheckL(42)
            P06.Enabled = Users_CheckL(45)
            P09.Enabled = Users_CheckL(45)
            P11.Enabled = Users_CheckL(0)
        Else
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P11.Enabled = False
        End If
        ' Runs after both branches, so P08 follows permission 0 even when the grid is empty.
        P08.Enabled = Users_CheckL(0)
        ' Ties Ctrl+C copying of the grid to the print permission, so a user who cannot print
        ' cannot copy the rows either.
        If P06.Enabled Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub

    Private Sub Flex_Ref()
        ' Skips refreshes triggered by control events while Me_Load is still setting up.
        If Is_SP = False Then Exit Sub
        ' Unbinds the grid before DT is refilled, so the grid does not react to the table while it
        ' changes.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        ' Rows are ordered by Date and then NumB. GSearch(16) stores the same filter and order,
        ' selecting only UUIDs.
        Read_To_DataTable("SELECT [UUID], " & STable & " FROM [ACC_S]" & SWhere & TSFilter & " Order By [Date], [NumB]", DT)
        GSearch(16) = "SELECT [UUID] FROM [ACC_S]" & SWhere & TSFilter & " Order By [Date], [NumB]"
        ' GSearch(16) is stored already converted, since it is built outside Reading_Record's own
        ' Replace_Sql step.
        If DatabaseType <> 1 Then GSearch(16) = Replace_Sql(GSearch(16))
        DG.DataSource = DT
        S_Enabled()
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        If DG.RowCount > 0 Then
            TQty.Text = TVoucher05(11) & " : " & DG.Rows.Count
            ' Users_Check(33) chooses whether each Total is multiplied or divided by SolM before
            ' summing. For example, Total 100 with SolM 2 adds 200 or 50.
            If Users_Check(33) = True Then
                Read_To_DataSet("Select Sum([Total] * [SolM]) AS STotal, Sum([NDoc]) AS SNDoc From [ACC_S]" & SWhere & TSFilter, "ACC_S", DS)
            Else
                Read_To_DataSet("Select Sum([Total] / [SolM]) AS STotal, Sum([NDoc]) AS SNDoc From [ACC_S]" & SWhere & TSFilter, "ACC_S", DS)
            End If
            If DS.Tables("ACC_S").Rows.Count > 0 Then
                ' Val on the string turns a NULL sum into 0. The result is rounded to Users_Digits
                ' and shown in Users_Format.
                STotal.Text = TVoucher05(12) & " : " & Format(Math.Round(Val(DS.Tables("ACC_S").Rows(0)("STotal").ToString), Users_Digits), Users_Format)
                Qty.Text = TVoucher05(13) & " : " & Val(DS.Tables("ACC_S").Rows(0)("SNDoc").ToString)
            Else
                STotal.Text = TVoucher05(12) & " : 0"
                Qty.Text = TVoucher05(13) & " : 0"
            End If
            ' Cleared so the next Read_To_DataSet into DS starts with an empty ACC_S table.
            DS.Clear()
        Else
            TQty.Text = TVoucher05(11) & " : 0"
            STotal.Text = TVoucher05(12) & " : 0"
            Qty.Text = TVoucher05(13) & " : 0"
        End If
        Cursor = Cursors.Default
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As Object, _
            ByVal e As DataGridViewCellFormattingEventArgs) _
            Handles DG.CellFormatting
        ' SColor is read as three 3-character numbers at offsets 0, 5 and 10, for example "120,
        ' 130, 140". The substrings are converted implicitly to the Integer channels. Alternating
        ' rows stay white.
        DG.DefaultCellStyle.BackColor = Color.FromArgb(SColor.Substring(0, 3), SColor.Substring(5, 3), SColor.Substring(10, 3))
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Reads the document record for the voucher type the caller left in tNoInv and tCodeInv.
        ' Its Shortcut1 then becomes NoInv, and its NumInv and SInvQty drive P11's numbering.
        Read_Doc_Rec(0, tNoInv, tCodeInv + 2, Doc_Rec)
        MeText = gStr
        ' Kept False while the date pickers and the Name1 list are filled, so their change events
        ' do not query with half-set state.
        Is_SP = False
        ' Get_Dates with mode 1 sets the starting date range. P07 calls it with mode 0 to reset
        ' the range.
        Get_Dates(FDate.Value, TDate.Value, "ACC_S", 1)
        NoInv = Doc_Rec.Shortcut1
        SColor = tColor
        CodeInv = tCodeInv
        Read_PartName(Name1, "ACC_S", "Name1")
        TSFilter = ""
        Auto_Size()
        ' Setup is complete, so refreshes are allowed and exactly one initial refresh runs.
        Is_SP = True
        Flex_Ref()
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Close()
    End Sub

    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        ' 22 tells the filter dialog which record set it serves. On confirmation (PassGo), SFilter
        ' becomes the extra clause.
        T_NumRec = 22
        FrmFilterA.ShowDialog(Me)
        If PassGo = True Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub

    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        On Error Resume Next
        ' Check_Sync returning True aborts the deletion.
        If Check_Sync(True) = True Then Exit Sub
        If Users_Check(1) = True Then
            ' With confirmation enabled, the user's answer decides. Otherwise 6, the value of
            ' MsgBoxResult.Yes, proceeds without asking.
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.YesNo + MsgBoxStyle.Critical, STitle)
        Else
            T_NumRec = 6
        End If
        If T_NumRec = 6 Then
            Cursor = Cursors.WaitCursor
            Open_Net()
            For Each ItemRow As DataGridViewRow In DG.SelectedRows
                ' A row is refused if its column 10 date falls in a locked quarter, or if the user
                ' may not act on its column 11 party.
                If Check_For_Quarter(DG.Item(10, ItemRow.Index).Value) = True Then
                    MsgBox(LMessage(235), vbExclamation, STitle)
                ElseIf Check_For_PartName(DG.Item(11, ItemRow.Index).Value, True) = False Then
                    MsgBox(LMessage(229), vbExclamation, STitle)
                Else
                    T_UUID = DG.Item(0, ItemRow.Index).Value
                    Last_UUID_History = DG.Item(0, ItemRow.Index).Value
                    Read_To_DataSet("SELECT * FROM [ACC_S] Where UUID = '" & T_UUID & "'", "ACC_S", DS)
                    ' The row no longer exists in the database, so it is skipped without touching
                    ' balances or the grid.
                    If DS.Tables("ACC_S").Rows.Count = 0 Then
                        DS.Clear()
                        Continue For
                    End If
                    tTPay = DS.Tables("ACC_S").Rows(0)("NumInv").ToString
                    tNoInv = DS.Tables("ACC_S").Rows(0)("NoInv").ToString
                    ' Logs the deletion with the voucher number, its type and its amount with
                    ' currency before any data is removed.
                    History_Check(54, tTPay, tNoInv, DS.Tables("ACC_S").Rows(0)("Total").ToString & " " & DS.Tables("ACC_S").Rows(0)("Money").ToString)
                    ' Balances are reversed before the rows they derive from are deleted. Then the
                    ' detail, header and stock rows tied to this UUID are removed.
                    RemoveVouchersAccountsBalance(T_UUID, 0, "")
                    RemoveMovementsBalance(T_UUID)
                    DataDelete("ACC_D", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                    DataDelete("ACC_S", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                    DataDelete("Stock_D", " Where NumInv = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                    DataDelete("Stock_I", " Where I_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                    Application.DoEvents()
                    DG.Rows.RemoveAt(ItemRow.Index)
                    Close_History()
                    DS.Clear()
                End If
            Next ItemRow
            Cursor = Cursors.Default
            S_Enabled()
            Close_Net()
            ' Only the totals are recomputed, reusing SWhere and TSFilter from the last refresh.
            ' The grid keeps its remaining rows instead of reloading.
            If DG.RowCount > 0 Then
                TQty.Text = TVoucher05(11) & " : " & DG.Rows.Count
                If Users_Check(33) = True Then
                    Read_To_DataSet("Select Sum([Total] * [SolM]) AS STotal, Sum([NDoc]) AS SNDoc From [ACC_S]" & SWhere & TSFilter, "ACC_S", DS)
                Else
                    Read_To_DataSet("Select Sum([Total] / [SolM]) AS STotal, Sum([NDoc]) AS SNDoc From [ACC_S]" & SWhere & TSFilter, "ACC_S", DS)
                End If
                If DS.Tables("ACC_S").Rows.Count > 0 Then
                    STotal.Text = TVoucher05(12) & " : " & Format(Math.Round(Val(DS.Tables("ACC_S").Rows(0)("STotal").ToString), Users_Digits), Users_Format)
                    Qty.Text = TVoucher05(13) & " : " & Val(DS.Tables("ACC_S").Rows(0)("SNDoc").ToString)
                Else
                    STotal.Text = TVoucher05(12) & " : 0"
                    Qty.Text = TVoucher05(13) & " : 0"
                End If
                DS.Clear()
            Else
                TQty.Text = TVoucher05(11) & " : 0"
                STotal.Text = TVoucher05(12) & " : 0"
                Qty.Text = TVoucher05(13) & " : 0"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Also handles a double-click on the grid. Opens the selected voucher, editable only when the
    ''' user holds the edit permission that enables P04.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim FrmQNAX As New FrmQNA6
        DG.Focus()
        tNoInv = NoInv
        tCodeInv = CodeInv
        New_Edit(21) = P04.Enabled
        Is_Save(21) = False
        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
        ' With Users_Check(10) the form opens modeless and Show returns at once. The Is_Save(21)
        ' check below then runs while it is still False, so only the modal path refreshes after a
        ' save.
        If Users_Check(10) = True Then
            FrmQNAX.Show(Me)
        Else
            FrmQNAX.ShowDialog(Me)
        End If
        If Is_Save(21) = True Then Flex_Ref()
    End Sub

    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next
        Dim FrmQNAX As New FrmQNA6
        Is_Save(21) = False
        New_Edit(21) = True
        ' An empty T_UUID, together with New_Edit(21) = True, opens the edit form for a new
        ' voucher.
        T_UUID = ""
        tNoInv = NoInv
        tCodeInv = CodeInv
        If Users_Check(10) = True Then
            FrmQNAX.Show(Me)
        Else
            FrmQNAX.ShowDialog(Me)
        End If
        If Is_Save(21) = True Then Flex_Ref()
    End Sub

    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' Header and Footer are read by the printer class. The footer repeats the three status
        ' labels.
        Header = "* " & MeText & " *"
        Footer = TQty.Text & "    " & STotal.Text & "    " & Qty.Text
        Call ClassPrinterA.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Get_Dates(FDate.Value, TDate.Value, "ACC_S", 0)
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' After a confirmed column-setup dialog for record set 22, the field lists are rebuilt before
    ''' the grid reloads so the new columns appear.
    ''' </summary>
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        T_NumRec = 22
        FrmFixedA.ShowDialog(Me)
        If PassGo = True Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ' Hands the grid itself to the export dialog.
        ExpExcelA.DG = DG
        ExpExcelA.ViewHide = True
        ExpExcelA.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Renumbers all the user's own vouchers of this type in Date and Number order, giving them
    ''' RecN = 1, 2, 3 and so on. It then writes the new number into each voucher's ACC_D row
    ''' (creating that row if none exists) and into the ACC_S header.
    ''' </summary>
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        On Error Resume Next
        Dim RecN As Integer, NumB As Integer, NumInvN As String
        If Check_Sync(True) = True Then Exit Sub
        If MsgBox(LMessage(19), MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) = MsgBoxResult.Yes Then
            History_Check(55, "", "", "")
            RecN = 1
            Cursor = Cursors.WaitCursor
            Open_Net()
            ' Without a numbering prefix, vouchers are selected by CodeInv. Otherwise they are
            ' selected by NoInv, matching either the NoInv or NoInvE column.
            If Doc_Rec.NumInv = "" Then
                Read_To_DataSet("Select * From [ACC_S] Where [CodeInv] = " & CodeInv & " And [Name1] = '" & Replace(Users_PartName, "'", "''") & "' Order by [Date], [Number]", "ACC_S", DS)
            Else
                Read_To_DataSet("Select * From [ACC_S] Where ([NoInv] = '" & NoInv & "' Or [NoInvE] = '" & NoInv & "') And [Name1] = '" & Replace(Users_PartName, "'", "''") & "' Order by [Date], [Number]", "ACC_S", DS)
            End If
            For I As Integer = 0 To DS.Tables("ACC_S").Rows.Count - 1
                Dim xNoInv As String, xNumRec As String
                T_UUID = DS.Tables("ACC_S").Rows(I)("UUID").ToString
                xNoInv = DS.Tables("ACC_S").Rows(I)("NoInv").ToString
                xNumRec = DS.Tables("ACC_S").Rows(I)("NumInv").ToString
                T_NumRec = DS.Tables("ACC_S").Rows(I)("Number").ToString
                ' Builds the number from the year (when not 0), the party code, the NumInv prefix
                ' and RecN. SInvQty is used as a numeric format string, so with "000", RecN 7
                ' becomes "007".
                If Users_Year <> 0 And Doc_Rec.SInvQty <> "" Then
                    NumInvN = Users_Year & Users_PartCode & Doc_Rec.NumInv & RecN.ToString(Doc_Rec.SInvQty)
                ElseIf Users_Year = 0 And Doc_Rec.SInvQty <> "" Then
                    NumInvN = Users_PartCode & Doc_Rec.NumInv & RecN.ToString(Doc_Rec.SInvQty)
                ElseIf Users_Year <> 0 And Doc_Rec.SInvQty = "" Then
                    NumInvN = Users_Year & Users_PartCode & Doc_Rec.NumInv & RecN
                Else
                    NumInvN = Users_PartCode & Doc_Rec.NumInv & RecN
                End If
                Last_UUID_History = T_UUID
                Read_To_DataSet("SELECT * FROM [ACC_D] Where [UUID] = '" & T_UUID & "'", "ACC_D", DS)
                ' With no detail row, an empty one is created and filled from the header's fields.
                ' Its record number is returned into tNumInv.
                If DS.Tables("ACC_D").Rows.Count = 0 Then
                    Read_NumB_ACC_D(7, "", "", "", NumB, 0, "")
                    tNumInv = Add_Empty_Rec(25, "ACC_D", 7, NumInvN, xNoInv, T_UUID)
                    DataUpDate("ACC_D", "[NumInv] = " & T_NumRec & ", [NumB] = " & NumB & ", [Date] = '" & Format(CDate(DS.Tables("ACC_S").Rows(I)("Date").ToString), S_Date) & "', [NoInv] = '" & Replace(DS.Tables("ACC_S").Rows(I)("NoInv").ToString, "'", "''") & "', [NoInvE] = '" & Replace(DS.Tables("ACC_S").Rows(I)("NoInvE").ToString, "'", "''") & "', [Money] = '" & Replace(DS.Tables("ACC_S").Rows(I)("Money").ToString, "'", "''") & "', [SolM] = " & Val(DS.Tables("ACC_S").Rows(I)("SolM").ToString).ToString(Globalization.CultureInfo.InvariantCulture) & ", [Note] = '" & Replace(DS.Tables("ACC_S").Rows(I)("Note").ToString, "'", "''") & "', [NameD] = '" & Replace(DS.Tables("ACC_S").Rows(I)("Name1").ToString, "'", "''") & "', [SP] = " & Change_To_String(DS.Tables("ACC_S").Rows(I)("SP").ToString), " Where [UUID] = '" & Replace(T_UUID, "'", "''") & "'", NumInvN, xNoInv, 0, False)
                Else
                    ' Otherwise the existing detail row keeps its Number, which ACC_S.NumRec is
                    ' pointed at below.
                    tNumInv = DS.Tables("ACC_D").Rows(0)("Number").ToString
                    DataUpDate("ACC_D", "NumRec = '" & NumInvN & "', NumInv = " & T_NumRec & ", [Note] = '" & Replace(DS.Tables("ACC_S").Rows(I)("Note").ToString, "'", "''") & "'", " Where [UUID] = '" & T_UUID & "'", xNumRec, xNoInv, 0, False)
                End If
                DataUpDate("ACC_S", "[NumB] = " & RecN & ", [NumInv] = '" & NumInvN & "', [NumRec] = " & tNumInv, " Where [UUID] = '" & T_UUID & "'", xNumRec, xNoInv, 0, False)
                ' Cleared each pass so the next voucher's ACC_D lookup is not mixed with the
                ' previous one.
                DS.Tables("ACC_D").Clear()
                RecN = RecN + 1
                Application.DoEvents()
            Next I
            DS.Clear()
            ' Reloads the grid with the new numbers before the connection is closed.
            Flex_Ref()
            Close_Net()
            Cursor = Cursors.Default
        End If
    End Sub

    Private Sub Name1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Name1.SelectedIndexChanged
        If Is_SP = True Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Enter in any filter field or date picker reruns the query.
    ''' </summary>
    Private Sub Note_KeyDown(sender As Object, e As KeyEventArgs) Handles Note.KeyDown, NumInv.KeyDown, FDate.KeyDown, TDate.KeyDown, Name1.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox5.CheckedChanged
        If Is_SP = True Then Flex_Ref()
    End Sub

    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Stops the grid from moving to the next row on Enter, so the row opened is the one
            ' the user was on.
            e.SuppressKeyPress = True
            Dim FrmQNAX As New FrmQNA6
            tNoInv = NoInv
            tCodeInv = CodeInv
            Is_Save(21) = False
            New_Edit(21) = P04.Enabled
            T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
            If Users_Check(10) = True Then
                FrmQNAX.Show(Me)
            Else
                FrmQNAX.ShowDialog(Me)
            End If
            If Is_Save(21) = True Then Flex_Ref()
        End If
    End Sub
End Class
