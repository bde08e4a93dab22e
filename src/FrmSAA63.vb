''' <summary>
''' Shows the Stock_F records of one invoice kind (NoInv, CodeInv) in the DG grid and lets the user
''' search, add, edit, delete, print, export and renumber them. Me_Load reads Sum_Rec, sets NoInv,
''' CodeInv and the colour, and runs Auto_Size to load captions and the column lists. Only then does
''' it set Is_SP and call Flex_Ref. Flex_Ref builds SWhere through Reading_Record, appends TSFilter,
''' reloads DT into DG and recomputes the count, total and button states. Is_SP stays False during
''' loading so that combo and checkbox events fire no queries before the form is ready. CodeInv
''' &lt;= 29 selects field set 31 and report 94; otherwise the form uses 32 and 97.
''' </summary>
Public Class FrmSAA63
    Private NoInv, SColor, MeText As String
    Private DS As New DataSet
    Private CodeInv As Integer
    Private Sum_Rec As Sum_Recs
    Private DT As New DataTable
    Private Is_SP As Boolean = False
    ''' <summary>
    ''' Five parallel lists, one entry per grid column at the same index. Get_Fields seeds index 0
    ''' as the UUID column with width 0 and empty captions, and Read_Records fills the rest.
    ''' </summary>
    Private Width_List As New ListBox
    Private Field_List As New ListBox
    Private Serial_List As New ListBox
    Private Caption1_List As New ListBox
    Private Caption2_List As New ListBox
    ''' <summary>
    ''' Extra SQL conditions taken from SFilter after FrmFilterA, appended after SWhere in every
    ''' query the form builds.
    ''' </summary>
    Private TSFilter As String
    ''' <summary>
    ''' SWhere is rebuilt by Reading_Record on each Flex_Ref and reused by the delete totals and the
    ''' report. STable is passed to Read_Records in Get_Fields and then spliced into the SELECT
    ''' column list.
    ''' </summary>
    Private SWhere, STable As String
    ''' <summary>
    ''' Fills captions and tooltips from TInvoices09 and LCommand. It must run after CodeInv is set,
    ''' because Label4's caption depends on it.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)

        Label8.Text = TInvoices09(1) & " : "
        Label7.Text = TInvoices09(2) & " : "
        If CodeInv <= 29 Then
            Label4.Text = TInvoices09(3) & " : "
        Else
            Label4.Text = TInvoices09(17) & " : "
        End If
        Label5.Text = TInvoices09(4) & " : "
        Label3.Text = TInvoices09(5) & " : "
        Label9.Text = TInvoices09(6) & " : "
        Label2.Text = TInvoices09(7) & " : "
        Label1.Text = TInvoices09(8) & " : "

        CheckBox3.Text = TInvoices09(9)
        CheckBox4.Text = TInvoices09(10)
        CheckBox5.Text = TInvoices09(11)

        TQty.ToolTipText = TInvoices09(12)
        STotal.ToolTipText = TInvoices09(13)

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
        P11.Text = LCommand(75) : P11.ToolTipText = LCommand(104)
    End Sub
    ''' <summary>
    ''' Doubles every single quote so the text can sit inside a quoted SQL literal, e.g. it's
    ''' becomes it''s.
    ''' </summary>
    Private Function Sql_Text(ByVal S As String) As String
        Return Replace(S, "'", "''")
    End Function
    ''' <summary>
    ''' Builds the full WHERE clause into S1 from the search controls and the user's rights. With On
    ''' Error Resume Next, a failing step is skipped and the clause built so far is kept.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        Dim S2, S3, S4 As Boolean
        On Error Resume Next
        ' DatabaseType 1 takes #-delimited date literals, and other databases take quoted strings,
        ' both formatted with R_Date.
        If DatabaseType = 1 Then
            S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If
        ' Each text box becomes a Like '%text%' test, so an empty box matches any non-null value.
        ' The NumInv box matches either NumInv or NumOrder.
        S1 = S1 & " And [Code] Like '%" & Sql_Text(SCode.Text) & "%' And [Name] Like '%" & Sql_Text(SName.Text) & "%' And [Note] Like '%" & Sql_Text(Note.Text) & "%' And [CCode] Like '%" & Sql_Text(CCode.Text) & "%' And [Customer] Like '%" & Sql_Text(Customer.Text) & "%' And [SalesMan] Like '%" & Sql_Text(SalesMan.Text) & "%'" &
                  " And ([NumInv] Like '%" & Sql_Text(NumInv.Text) & "%' Or [NumOrder] Like '%" & Sql_Text(NumInv.Text) & "%') And [NoInv] = '" & NoInv & "' And [CodeInv] = " & CodeInv & SSP(12)
        If TPayE.Text <> "" Then S1 = S1 & " And [TPayE] = '" & Sql_Text(TPayE.Text) & "'"

        ' Without right 130 and with no Filter_Parts(7), rows are limited to the user's own part
        ' name or a blank TPayE. Without the right but with Filter_Parts(7), that fragment is used
        ' instead. With the right, no part limit is added.
        If Filter_Parts(7) = "" And Users_CheckL(130) = False Then
            S1 = S1 & " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '')"
        ElseIf Not Users_CheckL(130) Then
            S1 = S1 & Filter_Parts(7)
        End If
        ' The checkbox conditions are ANDed, so with both audit boxes checked no row can match.
        S2 = CheckBox3.Checked : S3 = CheckBox4.Checked : S4 = CheckBox5.Checked
        If S2 = True And DatabaseType <> 1 Then S1 = S1 & " And [Audit] = 'True'"
        If S2 = True And DatabaseType = 1 Then S1 = S1 & " And [Audit] = True"
        If S3 = True And DatabaseType <> 1 Then S1 = S1 & " And [Audit] = 'False'"
        If S3 = True And DatabaseType = 1 Then S1 = S1 & " And [Audit] = False"
        If S4 = True And DatabaseType <> 1 Then S1 = S1 & " And [SP] = 'True'"
        If S4 = True And DatabaseType = 1 Then S1 = S1 & " And [SP] = True"
        If Is_SP = False Then S1 = S1 & " And [Number] = 0"
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub
    ''' <summary>
    ''' Resets the column lists and reloads their layout through Read_Records. It must run before
    ''' Flex_Ref so the grid's captions and widths match STable.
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
        If CodeInv <= 29 Then
            Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 31)
        Else
            Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 32)
        End If
    End Sub


    ''' <summary>
    ''' Read_TInvoices(9) runs before C_Labels, which reads TInvoices09. The form is then sized to
    ''' the main window less 20 pixels on each side; e.g. a 1200-wide toolstrip gives a 1160-wide
    ''' form at Left 20.
    ''' </summary>
    Private Sub Auto_Size()
        Read_TInvoices(9)
        C_Labels()
        Get_Fields()
        Top = 20 : Left = 20
        Width = FrmMain.ToolStrip1.Width - 40 : Height = FrmMain.Height - 40
        CheckBox5.Visible = Users_CheckL(126)
    End Sub
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Each status label gets a quarter of SubTotal's width, e.g. 800 gives 200 each.
        TQty.Width = SubTotal.Width / 4 : STotal.Width = SubTotal.Width / 4
    End Sub
    ''' <summary>
    ''' P05 depends only on right 123, while the row actions are disabled on an empty grid. P08 is
    ''' set after the If, so it follows right 0 whatever the row count.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_CheckL(123)
        If DG.RowCount > 0 Then
            P11.Enabled = Users_CheckL(0)
            P03.Enabled = Users_CheckL(124)
            P04.Enabled = Users_CheckL(122)
            P06.Enabled = Users_CheckL(125)
            P09.Enabled = Users_CheckL(125)
            P10.Enabled = Users_CheckL(125)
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
        ' Clipboard copying is allowed only while printing (P06) is.
        If P06.Enabled = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub

    ''' <summary>
    ''' Reloads the grid and the status totals. It does nothing until Me_Load has set Is_SP.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP = False Then Exit Sub
        ' The grid is detached from DT before the reload so it does not show the old rows while DT
        ' is refilled.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        Read_To_DataTable("SELECT [UUID], " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", DT)
        ' Stores the same filter and order as a UUID-only query in GSearch(19), with the same
        ' Replace_Sql step applied to non-1 databases.
        GSearch(19) = "SELECT [UUID] FROM [Stock_F]" & SWhere & TSFilter & " Order By [Date], [NumB]"
        If DatabaseType <> 1 Then GSearch(19) = Replace_Sql(GSearch(19))
        DG.DataSource = DT
        S_Enabled()
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        If DG.RowCount > 0 Then
            TQty.Text = TInvoices09(12) & " : " & DG.Rows.Count
            ' The total is Sum(SolNet) over the same filter. Val turns an empty or NULL sum into
            ' 0, and Math.Round trims it to Users_Digits; e.g. 1234.567 with 2 digits gives
            ' 1234.57 before formatting.
            Read_To_DataSet("Select Sum([SolNet]) AS STotal From [Stock_F]" & SWhere & TSFilter, "Stock_F", DS)
            If DS.Tables("Stock_F").Rows.Count > 0 Then
                STotal.Text = TInvoices09(13) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal").ToString), Users_Digits), Users_Format)
            Else
                STotal.Text = TInvoices09(13) & " : 0"
            End If
            ' DS is cleared after each use because the same DataSet is refilled under the Stock_F
            ' table name elsewhere.
            DS.Clear()
        Else
            TQty.Text = TInvoices09(12) & " : 0"
            STotal.Text = TInvoices09(13) & " : 0"
        End If
        Cursor = Cursors.Default
    End Sub
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' SColor is read as three 3-character numbers at offsets 0, 5 and 10, e.g. "200, 220, 240"
        ' gives 200, 220 and 240. It needs at least 13 characters.
        DG.DefaultCellStyle.BackColor = Color.FromArgb(SColor.Substring(0, 3), SColor.Substring(5, 3), SColor.Substring(10, 3))
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Sum_Rec is read from the tNoInv and tCodeInv globals, which the opener sets beforehand.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        Read_Sum_Rec(0, tNoInv, tCodeInv, Sum_Rec)
        MeText = gStr
        Is_SP = False
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 1)
        NoInv = Sum_Rec.Shortcut1 : SColor = tColor
        CodeInv = tCodeInv
        Read_PartName(TPayE, "Stock_F", "TPayE")
        TSFilter = ""
        Auto_Size()
        Read_FSalesMan(SalesMan, CodeInv)
        Me.Text = MeText & " ..."
        Is_SP = True
        Flex_Ref()
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' T_NumRec tells FrmFilterA which field set to offer. The grid reloads only when the dialog
    ''' sets PassGo.
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        If CodeInv <= 29 Then
            T_NumRec = 31
        Else
            T_NumRec = 32
        End If
        FrmFilterA.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Deletes the selected rows and their linked records. Check_Sync returning True cancels the
    ''' whole action.
    ''' </summary>
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        On Error Resume Next
        If Check_Sync(True) Then Exit Sub
        ' Confirmation is asked only when Users_Check(1) holds. T_NumRec holds the answer, and 6
        ' is vbYes.
        If Users_Check(1) Then
            T_NumRec = MsgBox(LMessage(6), vbQuestion + vbYesNo + vbDefaultButton2, STitle)
        Else
            T_NumRec = 6
        End If
        If T_NumRec = 6 Then
            Cursor = Cursors.WaitCursor : Open_Net()
            For Each Row_Green As DataGridViewRow In DG.SelectedRows
                ' Column 17 is checked with Check_For_PartName. A row that fails shows a message
                ' and stays in place.
                If Not Check_For_PartName(DG(17, Row_Green.Index).Value, True) Then
                    MsgBox(LMessage(229), vbExclamation, STitle)
                Else
                    T_UUID = DG(0, Row_Green.Index).Value
                    Last_UUID_History = DG(0, Row_Green.Index).Value
                    Read_To_DataSet("SELECT * FROM [Stock_F] Where UUID = '" & T_UUID & "'", "Stock_F", DS)
                    If DS.Tables("Stock_F") Is Nothing OrElse DS.Tables("Stock_F").Rows.Count = 0 Then Continue For
                    tTPay = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString
                    tNoInv = DS.Tables("Stock_F").Rows(0).Item("NoInv").ToString
                    History_Check(105, tTPay, tNoInv, DS.Tables("Stock_F").Rows(0).Item("Name").ToString & " - " & DS.Tables("Stock_F").Rows(0).Item("SolNet").ToString & " " & DS.Tables("Stock_F").Rows(0).Item("Money").ToString)
                    RemoveContractLink(T_UUID, "")
                    ' The Stock_F row is deleted with its dependents in Stock_H, Stock_D, Stock_I
                    ' and Stock_G, all matched on this UUID. In Stock_D the UUID is held in
                    ' NumInv.
                    DataDelete("Stock_F", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                    DataDelete("Stock_H", " Where H_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                    DataDelete("Stock_D", " Where NumInv = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                    DataDelete("Stock_I", " Where I_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                    DataDelete("Stock_G", " Where G_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                    Application.DoEvents()
                    DG.Rows.RemoveAt(Row_Green.Index)
                    Close_History()
                    DS.Clear()
                End If
            Next
            Cursor = Cursors.Default : S_Enabled() : Close_Net()

            ' The totals are recomputed with the SWhere and TSFilter from the last Flex_Ref rather
            ' than by a full reload.
            If DG.RowCount > 0 Then
                TQty.Text = TInvoices09(12) & " : " & DG.Rows.Count
                Read_To_DataSet("Select Sum([SolNet]) AS STotal From [Stock_F]" & SWhere & TSFilter, "Stock_F", DS)
                If DS.Tables("Stock_F").Rows.Count > 0 Then
                    STotal.Text = TInvoices09(13) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal").ToString), Users_Digits), Users_Format)
                Else
                    STotal.Text = TInvoices09(13) & " : 0"
                End If
                DS.Clear()
            Else
                TQty.Text = TInvoices09(12) & " : 0"
                STotal.Text = TInvoices09(13) & " : 0"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Also runs on a grid double-click. Column 0 is UUID, the first column selected, and
    ''' identifies the record passed to FrmSNA63 in T_UUID.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim S As New FrmSNA63 : DG.Focus() : tNoInv = NoInv : tCodeInv = CodeInv
        ' New_Edit(19) follows P04.Enabled. Users_Check(10) chooses a modeless or a modal editor,
        ' and the grid reloads only if Is_Save(19) is set.
        Is_Save(19) = False : New_Edit(19) = P04.Enabled : T_UUID = DG(0, DG.CurrentRow.Index).Value
        If Users_Check(10) Then S.Show(Me) Else S.ShowDialog(Me)
        If Is_Save(19) Then Flex_Ref()
    End Sub
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next
        ' An empty T_UUID with New_Edit(19) True opens the editor for a new record.
        Dim S As New FrmSNA63 : Is_Save(19) = False : New_Edit(19) = True : T_UUID = ""
        tNoInv = NoInv : tCodeInv = CodeInv
        If Users_Check(10) Then S.Show(Me) Else S.ShowDialog(Me)
        If Is_Save(19) Then Flex_Ref()
    End Sub
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Header = "* " & MeText & " *" : Footer = TQty.Text & "    " & STotal.Text
        ClassPrinterA.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        ' Passes the date pickers to Get_Dates with 0 instead of the 1 used at load, then reloads.
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0) : Flex_Ref()
    End Sub
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        If CodeInv <= 29 Then
            T_NumRec = 31
        Else
            T_NumRec = 32
        End If
        FrmFixedA.ShowDialog(Me)
        If PassGo Then
            ' Get_Fields must run again before Flex_Ref so the new column set is read.
            Get_Fields()
            Flex_Ref()
        End If
    End Sub
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelA.DG = DG : ExpExcelA.ViewHide = True : ExpExcelA.ShowDialog(Me)
    End Sub
    Private Sub P10_Click(sender As Object, e As EventArgs) Handles P10.Click
        F_Date = FDate.Value : T_Date = TDate.Value
        ' The report reads Stock_F_G with the grid's current filter and order.
        Read_To_DataSet("Select * FROM Stock_F_G" & SWhere & TSFilter & " Order By [Date], [NumB]", "Stock_F_G", DS)
        If CodeInv <= 29 Then
            ClassReportA.Print_Crystal(DS, 94, True)
            DS.Clear()
        Else
            ClassReportA.Print_Crystal(DS, 97, True)
            DS.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Renumbers this user's records in date and Number order, setting NumB to 1, 2, 3 and
    ''' rebuilding NumInv. All of it depends on Check_Sync and a confirmation.
    ''' </summary>
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        On Error Resume Next
        If Check_Sync(True) Then Exit Sub
        If MsgBox(LMessage(19), vbQuestion + vbYesNo, STitle) = vbYes Then
            History_Check(106, "", "", "")
            Dim NumInv, QtV, PayE As String
            Dim I As Integer : I = 1
            Cursor = Cursors.WaitCursor : Open_Net()
            ' An empty Sum_Rec.NumInv selects every record with this CodeInv. Otherwise the
            ' records whose NoInv or NoInvE equals NoInv are selected.
            If Sum_Rec.NumInv = "" Then
                Read_To_DataSet("Select * From [Stock_F] Where [CodeInv] = " & CodeInv & " And [TPayE] = '" & Replace(Users_PartName, "'", "''") & "' Order by [Date], [Number]", "Stock_F", DS)
            Else
                Read_To_DataSet("Select * From [Stock_F] Where ([NoInv] = '" & NoInv & "' Or [NoInvE] = '" & NoInv & "') And [TPayE] = '" & Replace(Users_PartName, "'", "''") & "' Order by [Date], [Number]", "Stock_F", DS)
            End If
            For X As Integer = 0 To DS.Tables("Stock_F").Rows.Count - 1
                T_UUID = DS.Tables("Stock_F").Rows(X).Item("UUID").ToString
                PayE = DS.Tables("Stock_F").Rows(X).Item("NoInv").ToString
                QtV = DS.Tables("Stock_F").Rows(X).Item("NumInv").ToString
                T_NumRec = DS.Tables("Stock_F").Rows(X).Item("Number").ToString
                ' NumInv joins an optional Users_Year, Users_PartCode, the Sum_Rec.NumInv prefix
                ' and I, padded by the SInvQty format when one is set. For example, year 0, part
                ' code A, prefix S, format 000 and I = 7 give AS007.
                If Users_Year <> 0 And Sum_Rec.SInvQty <> "" Then
                    NumInv = Users_Year & Users_PartCode & Sum_Rec.NumInv & I.ToString(Sum_Rec.SInvQty)
                ElseIf Users_Year = 0 And Sum_Rec.SInvQty <> "" Then
                    NumInv = Users_PartCode & Sum_Rec.NumInv & I.ToString(Sum_Rec.SInvQty)
                ElseIf Users_Year <> 0 And Sum_Rec.SInvQty = "" Then
                    NumInv = Users_Year & Users_PartCode & Sum_Rec.NumInv & I
                Else
                    NumInv = Users_PartCode & Sum_Rec.NumInv & I
                End If
                Last_UUID_History = T_UUID
                ' The old NumInv (QtV) and NoInv (PayE) are passed along with the update.
                DataUpDate("Stock_F", "[NumB] = " & I & ", [NumInv] = '" & NumInv & "'", " Where [UUID] = '" & T_UUID & "'", QtV, PayE, 0, False)
                Application.DoEvents() : I = I + 1
            Next
            DS.Clear() : Flex_Ref() : Close_Net() : Cursor = Cursors.Default
        End If
    End Sub
    ''' <summary>
    ''' After loading, changing the salesman or part combo reloads the grid straight away.
    ''' </summary>
    Private Sub SalesMan_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SalesMan.SelectedIndexChanged, TPayE.SelectedIndexChanged
        If Is_SP Then Flex_Ref()
    End Sub
    Private Sub SName_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown, SName.KeyDown, SalesMan.KeyDown, TDate.KeyDown, FDate.KeyDown, Note.KeyDown, NumInv.KeyDown, TPayE.KeyDown, Customer.KeyDown, CCode.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox5.CheckedChanged
        If Is_SP Then Flex_Ref()
    End Sub
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        ' Enter opens the current row in the editor, as P04 does. SuppressKeyPress keeps the grid
        ' from moving to the next row.
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Dim S As New FrmSNA63 : tNoInv = NoInv : tCodeInv = CodeInv
            Is_Save(19) = False : New_Edit(19) = P04.Enabled : T_UUID = DG(0, DG.CurrentRow.Index).Value
            If Users_Check(10) Then S.Show(Me) Else S.ShowDialog(Me)
            If Is_Save(19) Then Flex_Ref()
        End If
    End Sub
End Class
