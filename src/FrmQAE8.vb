' Shows a filtered, totalled list of voucher entries. The entries come from ACC_D_E, joined to
' their Stock_D lines and their Stock_F documents. Users can add, edit, delete, print, export and
' renumber the entries from this list. Me_Load reads the voucher settings into Cash_Rec and fills
' the filter controls while Is_SP is False, then sets Is_SP to True and calls Flex_Ref. Flex_Ref
' builds the WHERE text into SWhere through Reading_Record, appends the dialog filter TSFilter,
' loads DT into the grid and sums the totals with that same filter. P03 and P10 later reuse the
' stored SWhere and TSFilter, so they act on whatever the last refresh used.
Imports ACCOUNT.MdlConnection
Public Class FrmQAE8

    ''' <summary>
    ''' DS is a scratch DataSet shared by the totals, renumbering and report queries, and each user
    ''' clears it after reading. S receives the record number built in P11.
    ''' </summary>
    Private DS As New DataSet, S As String = ""
    Private SColor, MeText As String
    Private CodeInv As Integer
    Private DT As New DataTable
    Private Cash_Rec As MdlConnection.Cash_Recs
    ''' <summary>
    ''' These hidden combo boxes are filled together with F_NoInv by Read_SNoInv and are never
    ''' placed on the form.
    ''' </summary>
    Private ArNoInv, LCodeInv As New ComboBox
    ''' <summary>
    ''' While this is False, Flex_Ref returns at once, so events raised while Me_Load fills the
    ''' controls do not run queries.
    ''' </summary>
    Private Is_SP As Boolean = False
    ''' <summary>
    ''' These lists are parallel: the same index in each describes one grid column. Get_Fields puts
    ''' the hidden UUID column at index 0, matching the ACC_D_E.UUID that Flex_Ref selects first.
    ''' </summary>
    Private Width_List, Field_List, Serial_List, Caption1_List, Caption2_List As New ListBox
    ''' <summary>
    ''' SWhere holds the WHERE text from the last Reading_Record call. TSFilter holds the extra text
    ''' from the filter dialog, appended right after SWhere.
    ''' </summary>
    Private NoInv, TSFilter, SWhere, STable As String

    Private Function SqlText(ByVal V As String) As String
        ' Doubles each single quote so typed text stays inside a SQL string literal, e.g. it's
        ' becomes it''s.
        Return Replace(V, "'", "''")
    End Function
    Private Sub C_Labels()
        ' Every caption is read from TVoucher07 and LCommand by fixed index, so changing the order
        ' of those tables relabels the controls.
        SetDoubleBuffered(DG)
        Me.Text = TVoucher07(0)
        Label3.Text = TVoucher07(1) & " : "
        Label4.Text = TVoucher07(2) & " : "
        Label7.Text = TVoucher07(3) & " : "
        Label1.Text = TVoucher07(4) & " : "
        Label6.Text = TVoucher07(5) & " : "
        Label10.Text = TVoucher07(6) & " : "
        Label8.Text = TVoucher07(7) & " : "
        Label2.Text = TVoucher07(8) & " : "
        Label5.Text = TVoucher07(9) & " : "
        Label9.Text = TVoucher07(10) & " : "
        Label11.Text = TVoucher07(11) & " : "
        Label12.Text = TVoucher07(12) & " : "
        CheckBox1.Text = TVoucher07(13)
        CheckBox2.Text = TVoucher07(14)
        CheckBox3.Text = TVoucher07(15)
        CheckBox4.Text = TVoucher07(16)
        CheckBox5.Text = TVoucher07(17)
        TQty.ToolTipText = TVoucher07(18)
        STotal.ToolTipText = TVoucher07(19)
        SPaid.ToolTipText = TVoucher07(20)
        GroupBox1.Text = " " & LCommand(24) & " "
        P01.Text = LCommand(1) : P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11) : P02.ToolTipText = LCommand(12)
        P03.Text = LCommand(4) : P03.ToolTipText = LCommand(4)
        P04.Text = LCommand(15) : P04.ToolTipText = LCommand(15)
        P05.Text = LCommand(2) : P05.ToolTipText = LCommand(2)
        P06.Text = LCommand(16) : P06.ToolTipText = LCommand(16)
        P07.Text = LCommand(23) : P07.ToolTipText = LCommand(23)
        P08.Text = LCommand(21) : P08.ToolTipText = LCommand(22)
        P09.Text = LCommand(19) : P09.ToolTipText = LCommand(20)
        P10.Text = LCommand(17) : P10.ToolTipText = LCommand(18)
        P11.Text = LCommand(75) : P11.ToolTipText = LCommand(78)
    End Sub
    ''' <summary>
    ''' Builds the full WHERE clause into S1 from every filter control. Text filters match anywhere
    ''' in the field, so an empty box adds LIKE '%%' and filters nothing.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        ' On Error Resume Next
        If DatabaseType = 1 Then
            ' Access-style # date delimiters are used when DatabaseType is 1; other databases get
            ' quoted strings instead.
            S1 = " Where ACC_D_E.E_Date Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "#"
        Else
            S1 = " Where ACC_D_E.E_Date Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        End If
        ' SSP(18) and the fixed Stock_D.CodeA = 'AA' and NoInv conditions always apply, so only
        ' entries of this voucher's NoInv are listed.
        S1 = S1 & " And ACC_D_E.NumRec Like '%" & SqlText(SNumRec.Text) & "%' And (Stock_F.Code Like '%" & SqlText(SName.Text) & "%' Or Stock_F.Name Like '%" & SqlText(SName.Text) & "%') And (Stock_F.Ccode Like '%" & SqlText(Customer.Text) & "%' Or Stock_F.Customer Like '%" & SqlText(Customer.Text) & "%') And (ACC_D_E.Note Like '%" & SqlText(Note.Text) & "%' Or ACC_D_E.E_Note Like '%" & SqlText(Note.Text) & "%') And Stock_F.NumInv Like '%" & SqlText(SNumDoc.Text) & "%' And Stock_D.CodeB Like '%" & SqlText(D_CodeB.Text) & "%' And Stock_D.Money Like '%" & SqlText(D_Money.Text) & "%' And Stock_D.CodeA = 'AA' And ACC_D_E.NoInv = '" & NoInv & "'" & SSP(18)
        If F_NoInv.Text <> "" Then S1 = S1 & " And Stock_F.NoInvE = '" & SqlText(F_NoInv.Text) & "'"
        If NameD.Text <> "" Then S1 = S1 & " And ACC_D_E.NameD = '" & SqlText(NameD.Text) & "'"
        ' Without Users_EmpChk(100), the list is limited: either to the user's own part name plus
        ' blank NameD, or to Filter_Parts(2) when that is set. With it, no NameD limit is added
        ' here.
        If Filter_Parts(2) = "" And Not Users_EmpChk(100) Then
            S1 = S1 & " And (ACC_D_E.NameD = '" & SqlText(Users_PartName) & "' Or ACC_D_E.NameD = '')"
        Else
            If Not Users_EmpChk(100) Then S1 = S1 & Filter_Parts(2)
        End If
        If D_SolM.Text <> "" And DatabaseType = 1 Then
            ' Maps SolM codes 0 to 3 to their MethodOfPay2 names and any other value to
            ' MethodOfPay2(4), e.g. SolM 7 compares as MethodOfPay2(4). Nested IIf serves
            ' DatabaseType 1; the next branch uses CASE.
            S1 = S1 & " And (IIf (Stock_D.SolM = 0, '" & MethodOfPay2(0) & "', IIf(Stock_D.SolM = 1, '" & MethodOfPay2(1) & "', IIf(Stock_D.SolM = 2, '" & MethodOfPay2(2) & "', IIf(Stock_D.SolM = 3, '" & MethodOfPay2(3) & "', '" & MethodOfPay2(4) & "'))))) = '" & SqlText(D_SolM.Text) & "'"
        Else
            If D_SolM.Text <> "" And DatabaseType <> 1 Then S1 = S1 & " And (CASE Stock_D.SolM WHEN 0 THEN '" & MethodOfPay2(0) & "' WHEN 1 THEN '" & MethodOfPay2(1) & "' WHEN 2 THEN '" & MethodOfPay2(2) & "' WHEN 3 THEN '" & MethodOfPay2(3) & "' ELSE '" & MethodOfPay2(4) & "' END) = '" & SqlText(D_SolM.Text) & "'"
        End If
        ' The Send and Audit conditions are all ANDed, so checking both CheckBox1 and CheckBox2,
        ' or both CheckBox3 and CheckBox4, leaves no rows.
        If Not Users_EmpChk(97) And DatabaseType <> 1 Then S1 = S1 & " And ACC_D_E.Send = 'False'"
        If Not Users_EmpChk(97) And DatabaseType = 1 Then S1 = S1 & " And ACC_D_E.Send = False"
        If Not Users_EmpChk(98) And DatabaseType <> 1 Then S1 = S1 & " And ACC_D_E.Send = 'True'"
        If Not Users_EmpChk(98) And DatabaseType = 1 Then S1 = S1 & " And ACC_D_E.Send = True"
        If CheckBox1.Checked And DatabaseType <> 1 Then S1 = S1 & " And ACC_D_E.Send = 'True'"
        If CheckBox1.Checked And DatabaseType = 1 Then S1 = S1 & " And ACC_D_E.Send = True"
        If CheckBox2.Checked And DatabaseType <> 1 Then S1 = S1 & " And ACC_D_E.Send = 'False'"
        If CheckBox2.Checked And DatabaseType = 1 Then S1 = S1 & " And ACC_D_E.Send = False"
        If CheckBox3.Checked And DatabaseType <> 1 Then S1 = S1 & " And ACC_D_E.Audit = 'True'"
        If CheckBox3.Checked And DatabaseType = 1 Then S1 = S1 & " And ACC_D_E.Audit = True"
        If CheckBox4.Checked And DatabaseType <> 1 Then S1 = S1 & " And ACC_D_E.Audit = 'False'"
        If CheckBox4.Checked And DatabaseType = 1 Then S1 = S1 & " And ACC_D_E.Audit = False"
        If CheckBox5.Checked And DatabaseType <> 1 Then S1 = S1 & " And ACC_D_E.SP = 'True'"
        If CheckBox5.Checked And DatabaseType = 1 Then S1 = S1 & " And ACC_D_E.SP = True"
        If Not Is_SP Then S1 = S1 & " And ACC_D_E.Number = 0"
        ' For other database types, the finished clause goes through Replace_Sql once.
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub
    Private Sub Get_Fields()
        ' On Error Resume Next
        Serial_List.Items.Clear() : Serial_List.Items.Add("0")
        Field_List.Items.Clear() : Width_List.Items.Clear() : Caption1_List.Items.Clear() : Caption2_List.Items.Clear()
        Field_List.Items.Add("UUID") : Width_List.Items.Add("0") : Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 137)
    End Sub
    Private Sub Auto_Size()
        ' Read_TVoucher(7) runs before C_Labels, which reads TVoucher07 for every caption.
        Read_TVoucher(7)
        C_Labels()
        Get_Fields()
        Me.Top = 20
        Me.Left = 20
        ' Sizes the form to the main window, leaving a 20-pixel margin on each side.
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        CheckBox5.Visible = Users_EmpChk(96)
    End Sub
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Splits the SubTotal strip evenly among the count, total and paid labels.
        TQty.Width = SubTotal.Width / 3
        SPaid.Width = SubTotal.Width / 3
        STotal.Width = SubTotal.Width / 3
    End Sub
    ''' <summary>
    ''' Enables commands by user permission, but row-dependent commands only when the grid has rows.
    ''' Clipboard copy follows the print button's state.
    ''' </summary>
    Private Sub S_Enabled()
        ' On Error Resume Next
        P05.Enabled = Users_EmpChk(93)
        If DG.RowCount > 0 Then
            P03.Enabled = Users_EmpChk(94)
            P04.Enabled = Users_EmpChk(92)
            P06.Enabled = Users_EmpChk(95)
            P09.Enabled = Users_EmpChk(95)
            P10.Enabled = Users_EmpChk(95)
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
        ' Runs after both branches, so P08 depends only on Users_CheckL(0), whether or not there
        ' are rows.
        P08.Enabled = Users_CheckL(0)
        If P06.Enabled Then DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText Else DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
    End Sub
    Private Sub Flex_Ref()
        ' On Error Resume Next
        If Not Is_SP Then Exit Sub
        ' Detaches the old binding before DT is refilled, so the grid does not redraw from a
        ' half-loaded table.
        DG.DataBindings.Clear() : DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        Read_To_DataTable("SELECT ACC_D_E.UUID, " & STable & " FROM (ACC_D_E LEFT JOIN Stock_D ON ACC_D_E.UUID = Stock_D.NumInv) INNER JOIN Stock_F ON ACC_D_E.NumDoc = Stock_F.UUID " & SWhere & TSFilter & " Order By ACC_D_E.E_Date, ACC_D_E.UUID", DT)
        ' GSearch(10) keeps a grouped UUID and date query with the same filter, for use outside
        ' this form.
        GSearch(10) = "SELECT ACC_D_E.UUID, ACC_D_E.E_Date FROM (ACC_D_E LEFT JOIN Stock_D ON ACC_D_E.UUID = Stock_D.NumInv) INNER JOIN Stock_F ON ACC_D_E.NumDoc = Stock_F.UUID" & SWhere & TSFilter & " Group By ACC_D_E.E_Date, ACC_D_E.UUID Order By ACC_D_E.E_Date, ACC_D_E.UUID"
        If DatabaseType <> 1 Then GSearch(10) = Replace_Sql(GSearch(10))
        DG.DataSource = DT
        S_Enabled()
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        If DG.RowCount > 0 Then
            TQty.Text = TVoucher07(18) & " : " & CStr(DG.Rows.Count)
            ' The totals query uses the grid's own filter (SWhere and TSFilter).
            ' Users_Check(33) picks between multiplying and dividing each amount by its SolM.
            If Users_Check(33) Then Read_To_DataSet("Select Sum(Stock_F.SolNet * Stock_F.SolM) AS STotal, Sum((ACC_D_E.E_Maden + ACC_D_E.E_Daen) * ACC_D_E.SolM) AS SPaid From (ACC_D_E LEFT JOIN Stock_D ON ACC_D_E.UUID = Stock_D.NumInv) INNER JOIN Stock_F ON ACC_D_E.NumDoc = Stock_F.UUID" & SWhere & TSFilter, "ACC_D", DS) Else Read_To_DataSet("Select Sum(Stock_F.SolNet / Stock_F.SolM) AS STotal, Sum((ACC_D_E.E_Maden + ACC_D_E.E_Daen) / ACC_D_E.SolM) AS SPaid From (ACC_D_E LEFT JOIN Stock_D ON ACC_D_E.UUID = Stock_D.NumInv) INNER JOIN Stock_F ON ACC_D_E.NumDoc = Stock_F.UUID" & SWhere & TSFilter, "ACC_D", DS)
            If DS.Tables("ACC_D").Rows.Count > 0 Then
                ' Val of a null sum's empty text gives 0. Rounding uses Users_Digits, e.g.
                ' 1234.567 with 2 digits shows 1234.57 in Users_Format.
                STotal.Text = TVoucher07(19) & " : " & Format(Math.Round(Val(DS.Tables("ACC_D").Rows(0).Item("STotal").ToString), Users_Digits), Users_Format)
                SPaid.Text = TVoucher07(20) & " : " & Format(Math.Round(Val(DS.Tables("ACC_D").Rows(0).Item("SPaid").ToString), Users_Digits), Users_Format)
            Else
                STotal.Text = TVoucher07(19) & " : 0"
                SPaid.Text = TVoucher07(20) & " : 0"
            End If
            DS.Clear()
        Else
            TQty.Text = TVoucher07(18) & " : 0"
            STotal.Text = TVoucher07(19) & " : 0"
            SPaid.Text = TVoucher07(20) & " : 0"
        End If
        Cursor = Cursors.Default
    End Sub
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' SColor is read as three 3-digit parts at offsets 0, 5 and 10, e.g. "200, 220, 255" gives
        ' RGB 200, 220, 255. This runs on every cell format.
        DG.DefaultCellStyle.BackColor = Color.FromArgb(CInt(SColor.Substring(0, 3)), CInt(SColor.Substring(5, 3)), CInt(SColor.Substring(10, 3)))
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    Private Sub Me_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Cash_Rec supplies the voucher settings: Shortcut1 becomes NoInv for the filter, and
        ' Shortcut2 is logged on delete.
        Read_Cash_Rec(0, tNoInv, tCodeInv, Cash_Rec) : MeText = gStr
        Is_SP = False
        Get_Dates(FDate.Value, TDate.Value, "ACC_D", 1)
        NoInv = Cash_Rec.Shortcut1 : SColor = tColor : CodeInv = tCodeInv
        ' The blank first entry means no payment-method filter, because Reading_Record skips
        ' D_SolM when its text is empty.
        Read_MOfPay(D_SolM) : D_SolM.Items.Insert(0, "")
        TSFilter = ""
        Read_PartName(NameD, "ACC_D", "NameD")
        Auto_Size()
        Read_SNoInv(F_NoInv, ArNoInv, LCodeInv, 0)
        F_NoInv.Items.Insert(0, "")
        Me.Text = Me.Text & " - " & MeText & " ..."
        ' Filling is done, so Flex_Ref is now allowed and is called once explicitly.
        Is_SP = True
        Flex_Ref()
    End Sub
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        ' Opens the filter dialog for layout 137. Only when PassGo is set does SFilter replace
        ' TSFilter, which every later query appends.
        T_NumRec = 137 : FrmFilterE.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        ' On Error Resume Next
        If Check_Sync(True) Then Exit Sub
        ' Without the confirm setting, T_NumRec is set to 6, the value of MsgBoxResult.Yes, so
        ' deletion goes ahead with no prompt.
        If Users_Check(1) Then T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.Critical Or MsgBoxStyle.YesNo, STitle) Else T_NumRec = 6
        If T_NumRec = MsgBoxResult.Yes Then
            Dim H As Boolean = False
            Cursor = Cursors.WaitCursor : Open_Net()
            ' Column positions 0, 5, 9, 10, 12, 13 and 22 depend on the configured layout. A row
            ' is skipped with a message if its column 10 fails Check_For_Quarter or its column 22
            ' fails the part-name check.
            For Each rowCell As DataGridViewRow In DG.SelectedRows
                If Check_For_Quarter(DG.Item(10, rowCell.Index).Value) Then
                    MsgBox(LMessage(235), MsgBoxStyle.Exclamation, STitle)
                ElseIf Not Check_For_PartName(DG.Item(22, rowCell.Index).Value, True) Then
                    MsgBox(LMessage(229), MsgBoxStyle.Exclamation, STitle)
                Else
                    tTPay = DG.Item(9, rowCell.Index).Value : T_UUID = DG.Item(0, rowCell.Index).Value : Last_UUID_History = DG.Item(0, rowCell.Index).Value : History_Check(63, tTPay, Cash_Rec.Shortcut2, DG.Item(5, rowCell.Index).Value & " - " & DG.Item(12, rowCell.Index).Value & " " & DG.Item(13, rowCell.Index).Value)
                    ' When this returns "Add New ACC_D", the records are kept and H is set. The
                    ' row still leaves the grid, and H makes the code below reload the list instead
                    ' of recomputing totals.
                    If RemoveVouchersAccountsBalance(T_UUID, 0, "") <> "Add New ACC_D" Then
                        ' Removes the entry and its Stock_D and Stock_I rows, all keyed by the
                        ' entry UUID.
                        DataDelete("ACC_D", " Where [UUID] = '" & T_UUID & "'", tTPay, NoInv, 0, False)
                        DataDelete("Stock_D", " Where NumInv = '" & T_UUID & "'", tTPay, NoInv, 0, False)
                        DataDelete("Stock_I", " Where I_UUID = '" & T_UUID & "'", tTPay, NoInv, 0, False)
                        Close_History()
                    Else
                        H = True
                    End If
                    DG.Rows.RemoveAt(rowCell.Index)
                    Application.DoEvents()
                End If
            Next
            Cursor = Cursors.Default
            S_Enabled() : Close_Net()
            ' When nothing was kept, the totals are recomputed in place with the stored filter
            ' instead of reloading the grid.
            If DG.RowCount > 0 And Not H Then
                TQty.Text = TVoucher07(18) & " : " & CStr(DG.Rows.Count)
                If Users_Check(33) Then Read_To_DataSet("Select Sum(Stock_F.SolNet * Stock_F.SolM) AS STotal, Sum((ACC_D_E.E_Maden + ACC_D_E.E_Daen) * ACC_D_E.SolM) AS SPaid From (ACC_D_E LEFT JOIN Stock_D ON ACC_D_E.UUID = Stock_D.NumInv) INNER JOIN Stock_F ON ACC_D_E.NumDoc = Stock_F.UUID" & SWhere & TSFilter, "ACC_D", DS) Else Read_To_DataSet("Select Sum(Stock_F.SolNet / Stock_F.SolM) AS STotal, Sum((ACC_D_E.E_Maden + ACC_D_E.E_Daen) / ACC_D_E.SolM) AS SPaid From (ACC_D_E LEFT JOIN Stock_D ON ACC_D_E.UUID = Stock_D.NumInv) INNER JOIN Stock_F ON ACC_D_E.NumDoc = Stock_F.UUID" & SWhere & TSFilter, "ACC_D", DS)
                If DS.Tables("ACC_D").Rows.Count > 0 Then
                    STotal.Text = TVoucher07(19) & " : " & Format(Math.Round(Val(DS.Tables("ACC_D").Rows(0).Item("STotal").ToString), Users_Digits), Users_Format)
                    SPaid.Text = TVoucher07(20) & " : " & Format(Math.Round(Val(DS.Tables("ACC_D").Rows(0).Item("SPaid").ToString), Users_Digits), Users_Format)
                Else
                    STotal.Text = TVoucher07(19) & " : 0"
                    SPaid.Text = TVoucher07(20) & " : 0"
                End If
                DS.Clear()
            Else
                If H Then
                    Flex_Ref()
                Else
                    TQty.Text = TVoucher07(18) & " : 0" : STotal.Text = TVoucher07(19) & " : 0" : SPaid.Text = TVoucher07(20) & " : 0"
                End If
            End If
        End If
    End Sub
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        ' On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        ' New_Edit(12) takes P04's state, so a double-click while P04 is disabled opens the editor
        ' with False.
        Dim F As New FrmQNE3 : DG.Focus() : tNoInv = NoInv : tCodeInv = CodeInv
        New_Edit(12) = P04.Enabled : Is_Save(12) = False : T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
        ' With Users_Check(10), the editor opens modeless and Show returns at once. Is_Save(12) is
        ' then still False, so no refresh happens here.
        If Users_Check(10) Then F.Show(Me) Else F.ShowDialog(Me)
        If Is_Save(12) Then Flex_Ref()
    End Sub
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        'On Error Resume Next
        Dim F As New FrmQNE8 : Is_Save(32) = False : New_Edit(32) = True : tNoInv = NoInv : tCodeInv = CodeInv
        If Users_Check(10) Then F.Show(Me) Else F.ShowDialog(Me)
        If Is_Save(32) Then Flex_Ref()
    End Sub
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' The printed footer repeats the count and total labels exactly as shown.
        Header = "* " & TVoucher07(0) & " - " & MeText & " *" : Footer = TQty.Text & "    " & STotal.Text & "    " & SPaid.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        ' Load passes 1 as the last argument; here 0 is passed before the list is reloaded.
        Get_Dates(FDate.Value, TDate.Value, "ACC_D", 0)
        Flex_Ref()
    End Sub
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        ' Layout dialog for 137. On PassGo, the column lists are rebuilt before reloading, so the
        ' new SELECT matches them.
        T_NumRec = 137 : FrmFixedE.ShowDialog(Me)
        If PassGo Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ' Hands the grid itself to the export dialog, so only the loaded rows and columns are
        ' exported.
        ExpExcelE.DG = DG : ExpExcelE.ViewHide = True
        ExpExcelE.ShowDialog(Me)
    End Sub
    Private Sub P10_Click(sender As Object, e As EventArgs) Handles P10.Click
        F_Date = FDate.Value : T_Date = TDate.Value
        ' Stock_D and Stock_F columns are aliased with D_ and F_ prefixes so they do not clash
        ' with ACC_D_E names under SELECT *. The report uses the current SWhere and TSFilter.
        Read_To_DataSet("SELECT *, Stock_D.NumInv AS D_NumInv, Stock_D.Date AS D_Date, Stock_D.UPrice AS D_UPrice, Stock_D.Money AS D_Money, Stock_D.SolM AS D_SolM, Stock_D.Type AS D_Type, Stock_F.Date AS F_Date, Stock_F.NumB AS F_NumB, Stock_F.NumInv AS F_NumInv, Stock_F.NumRec AS F_NumRec, Stock_F.NoInv AS F_NoInv, Stock_F.NoInvE AS F_NoInvE, Stock_F.Money AS F_Money, Stock_F.RMoney AS F_RMoney, Stock_F.SolM AS F_SolM, Stock_F.Code AS F_Code, Stock_F.Name AS F_Name, Stock_F.CCode AS F_CCode, Stock_F.Customer AS F_Customer, Stock_F.Note AS F_Note FROM (ACC_D_E LEFT JOIN Stock_D ON ACC_D_E.UUID = Stock_D.NumInv) INNER JOIN Stock_F ON ACC_D_E.NumDoc = Stock_F.UUID" & SWhere & TSFilter & " Order By ACC_D_E.E_Date, ACC_D_E.UUID", "ACC_D_E_Stock_D_F", DS) : ClassReportE.Print_Crystal(DS, 215, True) : DS.Clear()
    End Sub
    ''' <summary>
    ''' Renumbers every Num = 1 entry of the user's part in date and Number order, not only the rows
    ''' shown in the grid.
    ''' </summary>
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        'On Error Resume Next
        If Check_Sync(True) Then Exit Sub
        If MsgBox(LMessage(19), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            History_Check(64, "", "", "") : Dim J, K As String : Cursor = Cursors.WaitCursor : Open_Net()
            ' With an empty Cash_Rec.NumInv, entries are picked by Code = CodeInv; otherwise by
            ' NoInv or NoInvE matching this voucher.
            If Cash_Rec.NumInv = "" Then Read_To_DataSet("Select * From ACC_D_E Where [Code] = " & CodeInv & " And [NameD] = '" & SqlText(Users_PartName) & "' And [Num] = 1 Order by [Date], [Number]", "ACC_D", DS) Else Read_To_DataSet("Select * From ACC_D_E Where ([NoInv] = '" & NoInv & "' Or [NoInvE] = '" & NoInv & "') And [NameD] = '" & SqlText(Users_PartName) & "' And [Num] = 1 Order by [Date], [Number]", "ACC_D", DS)
            For i As Integer = 0 To DS.Tables("ACC_D").Rows.Count - 1
                T_UUID = DS.Tables("ACC_D").Rows(i).Item("UUID").ToString : J = DS.Tables("ACC_D").Rows(i).Item("NoInv").ToString : K = DS.Tables("ACC_D").Rows(i).Item("NumRec").ToString
                ' NumRec is the optional year, then the part code, then Cash_Rec.NumInv, then the
                ' sequence padded by SInvQty as a number format. For example, with no year, part
                ' P, NumInv R and SInvQty 000, the fifth entry gets PR005.
                If Users_Year <> 0 And Cash_Rec.SInvQty <> "" Then S = Users_Year & Users_PartCode & Cash_Rec.NumInv & (i + 1).ToString((Cash_Rec.SInvQty)) Else If Users_Year = 0 And Cash_Rec.SInvQty <> "" Then S = Users_PartCode & Cash_Rec.NumInv & (i + 1).ToString(Cash_Rec.SInvQty) Else If Users_Year <> 0 And Cash_Rec.SInvQty = "" Then S = Users_Year & Users_PartCode & Cash_Rec.NumInv & (i + 1) Else S = Users_PartCode & Cash_Rec.NumInv & (i + 1)
                Last_UUID_History = T_UUID : Application.DoEvents()
                ' NumCodeD gets the plain 1-based position, and the entry's previous NumRec and
                ' NoInv are passed along with the update.
                DataUpDate("ACC_D", "[NumCodeD] = " & (i + 1) & ", [NumRec] = '" & S & "'", " Where UUID = '" & T_UUID & "'", K, J, 0, False)
            Next
            DS.Clear() : Flex_Ref() : Close_Net() : Cursor = Cursors.Default
        End If
    End Sub
    ''' <summary>
    ''' The combo boxes refresh on selection, but only once Is_SP allows it.
    ''' </summary>
    Private Sub NameD_SelectedIndexChanged(sender As Object, e As EventArgs) Handles NameD.SelectedIndexChanged, F_NoInv.SelectedIndexChanged, D_SolM.SelectedIndexChanged
        If Is_SP Then Flex_Ref()
    End Sub
    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles SName.KeyDown, NameD.KeyDown, F_NoInv.KeyDown, SNumRec.KeyDown, Customer.KeyDown, Note.KeyDown, SNumDoc.KeyDown, D_SolM.KeyDown, D_CodeB.KeyDown, D_Money.KeyDown, FDate.KeyDown, TDate.KeyDown
        ' Text and date fields refresh only on Enter, not on each keystroke.
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox5.CheckedChanged
        If Is_SP Then Flex_Ref()
    End Sub
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        ' On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key keeps the grid from moving down a row. The editor then opens for
            ' the row that had focus, just as P04 does.
            e.SuppressKeyPress = True : Dim F As New FrmQNE3 : tNoInv = NoInv : tCodeInv = CodeInv : Is_Save(12) = False : New_Edit(12) = P04.Enabled : T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
            If Users_Check(10) Then F.Show(Me) Else F.ShowDialog(Me)
            If Is_Save(12) Then Flex_Ref()
        End If
    End Sub
End Class
