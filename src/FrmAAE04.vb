''' <summary>
''' Shows rows of the ACC_B table in the grid DG and lets the user search, filter, add, edit,
''' delete, print, export, mark and message them. Me_Load fills the combo boxes while Is_SP is
''' False, so their change events do not refresh, then sets Is_SP and calls Flex_Ref. Flex_Ref gets
''' the WHERE clause from Reading_Record into SWhere, loads DT with the column list STable, and
''' sizes columns from the parallel lists filled by Get_Fields. It then shows the row count and the
''' two Rased sums. SWhere, TSFilter and Limit persist between calls, so the delete totals and the
''' report in P10 reuse the last refresh's filter.
''' </summary>
Public Class FrmAAE04
    ''' <summary>
    ''' Scratch DataSet shared by every ad-hoc query here; each user calls DS.Clear() after reading
    ''' so the next query starts from an empty table.
    ''' </summary>
    Private DS As New DataSet
    Private DT As New DataTable
    ''' <summary>
    ''' Gate for refreshing: Flex_Ref exits while it is False, and the combo and checkbox handlers
    ''' test it too.
    ''' </summary>
    Private Is_SP As Boolean = False
    ''' <summary>
    ''' Width_List, Field_List, Serial_List and the two caption lists are never shown; they are
    ''' index-aligned with the grid columns, so item N describes column N.
    ''' </summary>
    Private Width_List As New ListBox
    Private Field_List As New ListBox
    Private Serial_List As New ListBox
    ''' <summary>
    ''' Inserted right after SELECT to cap the grid at 200 rows; P07 empties it.
    ''' </summary>
    Private Limit As String = " Top 200"
    Private Caption1_List As New ListBox
    Private Caption2_List As New ListBox
    ''' <summary>
    ''' Extra SQL fragment from the filter dialog, appended directly after SWhere in every query;
    ''' Me_Load resets it to empty.
    ''' </summary>
    Private TSFilter As String
    ''' <summary>
    ''' Holds the WHERE clause from the last Flex_Ref, not the current text boxes, until the next
    ''' refresh.
    ''' </summary>
    Private SWhere As String
    ''' <summary>
    ''' Used as the column list after [UUID] in the grid query and handed to Read_Records with the
    ''' layout lists.
    ''' </summary>
    Private STable As String

    ''' <summary>
    ''' Fills captions from the TAccounts02 and LCommand text arrays; Auto_Size calls
    ''' Read_TAccounts(2) just before this. P02, P08, P09, P10 and P11 take their tooltip from a
    ''' different index than their text.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered((DG))
        Me.Text = TAccounts02(28) & " ..."
        Label1.Text = TAccounts02(29) & " : "
        Label2.Text = TAccounts02(30) & " : "
        Label24.Text = TAccounts02(31) & " : "
        Label4.Text = TAccounts02(20) & " : "

        CheckBox1.Text = TAccounts02(32)
        CheckBox3.Text = TAccounts02(33)
        CheckBox2.Text = TAccounts02(34)

        Label12.Text = TAccounts02(10) & " : "
        Label9.Text = TAccounts02(12) & " : "
        Label7.Text = TAccounts02(35) & " : "
        Label26.Text = TAccounts02(11) & " : "
        Label3.Text = TAccounts02(3) & " : "
        Label6.Text = TAccounts02(9) & " : "
        Label29.Text = TAccounts02(19) & " : "
        Label5.Text = TAccounts02(18) & " : "

        TQty.ToolTipText = TAccounts02(36)
        Maden.ToolTipText = TAccounts02(37)
        Daen.ToolTipText = TAccounts02(38)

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
        P11.Text = LCommand(13) : P11.ToolTipText = LCommand(31)
    End Sub
    ''' <summary>
    ''' Builds the full WHERE clause into S1 by reference. Each search box becomes Like '%text%', so
    ''' typing "ab" in SName gives [Name] Like '%ab%'. An empty box gives Like '%%', which still
    ''' drops rows whose column is NULL, because NULL never matches LIKE. Address is matched against
    ''' Addr1 to Addr3, and Phones against Phone1 to Phone3 and Fax, with OR inside each group.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        S1 = " Where [Code] Like '%" & Sql_Text(SCode.Text) & "%' And [Name] Like '%" & Sql_Text(SName.Text) & "%' And [Note] Like '%" & Sql_Text(Note.Text) & "%' And ([Addr1] Like '%" & Sql_Text(Address.Text) & "%' Or [Addr2] Like '%" & Sql_Text(Address.Text) & "%' Or [Addr3] Like '%" & Sql_Text(Address.Text) & "%') And [Nationality] Like '%" & Sql_Text(Nationality.Text) & "%' And [RMoney] Like '%" & Sql_Text(RMoney.Text) & "%' And ([Phone1] Like '%" & Sql_Text(Phones.Text) & "%' Or [Phone2] Like '%" & Sql_Text(Phones.Text) & "%' Or [Phone3] Like '%" & Sql_Text(Phones.Text) & "%' Or [Fax] Like '%" & Sql_Text(Phones.Text) & "%') And [Identity] Like '%" & Sql_Text(Identity.Text) & "%' And [KindR] Like '%" & Sql_Text(KindR.Text) & "%' And [Addr4] Like '%" & Sql_Text(Addr4.Text) & "%' And [Addr5] Like '%" & Sql_Text(Addr5.Text) & "%' And [Allow] = 0" & SSP(16)

        ' Addr6 is an exact match and is applied only when a value is chosen.
        If Addr6.Text <> "" Then
            S1 = S1 & " And [Addr6] = '" & Sql_Text(Addr6.Text) & "'"
        End If

        ' Without permission 80 the rows are restricted: to the user's own part name or a blank
        ' Addr6 when Filter_Parts(1) is empty, otherwise to the Filter_Parts(1) fragment. With
        ' permission 80 no part restriction is added.
        If Filter_Parts(1) = "" And Not Users_EmpChk(80) Then
            S1 = S1 & " And ([Addr6] = '" & Sql_Text(Users_PartName) & "' Or Addr6 = '')"
        Else
            If Not Users_EmpChk(80) Then
                S1 = S1 & Filter_Parts(1)
            End If
        End If

        ' The boolean literal differs by database: type 1 takes bare True, every other type
        ' compares with the string 'True'.
        If CheckBox1.Checked And DatabaseType = 1 Then
            S1 = S1 & " And [SP] = True"
        End If

        If CheckBox1.Checked And DatabaseType <> 1 Then
            S1 = S1 & " And [SP] = 'True'"
        End If

        If CheckBox2.Checked Then
            S1 = S1 & " And [Rased] <> 0"
        End If

        If CheckBox3.Checked Then
            S1 = S1 & " And [SSelect] = 'X'"
        End If

        ' Adds [Number] = 0 only when Is_SP is False.
        If Not Is_SP Then S1 = S1 & " And [Number] = 0"

        ' Runs last so Replace_Sql sees the whole clause, including the checkbox parts.
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub
    ''' <summary>
    ''' Doubles single quotes so user text stays inside one '...' literal, for example it's becomes
    ''' it''s. The % and _ characters pass through and act as LIKE wildcards.
    ''' </summary>
    Private Function Sql_Text(ByVal S As String) As String
        Return Replace(S, "'", "''")
    End Function

    ''' <summary>
    ''' Index 0 of every list is seeded for the hidden [UUID] column (width 0, serial "0", blank
    ''' captions), so the entries Read_Records appends line up with grid columns 1 onward. The code
    ''' 104 matches the T_NumRec value that P02 and P08 pass to their dialogs.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Serial_List.Items.Clear() : Serial_List.Items.Add("0")
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()

        Field_List.Items.Add("UUID") : Width_List.Items.Add("0")
        Caption1_List.Items.Add("") : Caption2_List.Items.Add("")

        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 104)

        ' Without permission 76 the balance columns get width 0; the same permission hides the
        ' Maden and Daen labels in Flex_Ref.
        If Not Users_EmpChk(76) Then
            For AA = 0 To Field_List.Items.Count - 1
                If Field_List.Items(AA) = "Maden" Or Field_List.Items(AA) = "Daen" Or Field_List.Items(AA) = "Rased" Or Field_List.Items(AA) = "SrasedE" Or Field_List.Items(AA) = "Frased" Then
                    Width_List.Items(AA) = 0
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Order matters: the text array must be loaded before C_Labels uses it, and the layout lists
    ''' must exist before the first Flex_Ref sizes the grid.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Read_TAccounts(2)
        C_Labels()

        Get_Fields()

        Top = 20 : Left = 20
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40

        CheckBox1.Visible = Users_EmpChk(77)
    End Sub
    ''' <summary>
    ''' Splits SubTotal into three equal parts; a SubTotal width of 301 gives 100.33, which becomes
    ''' a width of 100 for each label.
    ''' </summary>
    Private Sub Me_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        TQty.Width = SubTotal.Width / 3
        Daen.Width = SubTotal.Width / 3
        Maden.Width = SubTotal.Width / 3
    End Sub
    ''' <summary>
    ''' Buttons that act on a record follow permissions only when the grid has rows, and are
    ''' disabled otherwise. P08 is then set from Users_CheckL(0) whatever the row count.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_EmpChk(73)
        If DG.RowCount > 0 Then
            P03.Enabled = Users_EmpChk(74)
            P04.Enabled = Users_EmpChk(72)
            P06.Enabled = Users_EmpChk(75)
            P09.Enabled = Users_EmpChk(75)
            P10.Enabled = Users_EmpChk(75)
            P12.Enabled = Users_EmpChk(75)
            P11.Enabled = Users_CheckL(153)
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
        P08.Enabled = Users_CheckL(0)
        ' Copying to the clipboard is allowed exactly when printing is allowed.
        If P06.Enabled Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
    ''' <summary>
    ''' Detaches the grid from its old data before DT is reloaded, so the grid does not redraw
    ''' against a table that is changing.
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

        Read_To_DataTable("SELECT" & Limit & " [UUID], " & STable & " FROM [ACC_B]" & SWhere & TSFilter & " Order By [Code]", DT)
        ' Stores a UUID-only copy of the same query in the shared GSearch(3), converted for
        ' non-type-1 databases the same way as SWhere.
        GSearch(3) = "SELECT" & Limit & " [UUID] FROM ACC_B" & SWhere & TSFilter & " Order By [Code]"
        If DatabaseType <> 1 Then GSearch(3) = Replace_Sql(GSearch(3))

        DG.DataSource = DT
        S_Enabled()
        ' Column sizing runs after binding because the columns exist only once DataSource is set.
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)

        ' TQty counts the grid rows, so with the default Limit it shows at most 200. Once Limit
        ' has been emptied it becomes " Top 20000000", so the derived table below, which has its
        ' own Order By, still has a TOP clause.
        If DG.RowCount > 0 Then
            If Limit = "" Then Limit = " Top 20000000"
            TQty.Text = TAccounts02(36) & " : " & DG.Rows.Count
            If DatabaseType = 1 Then
                ' Sums Rased over the same filtered, limited rows, minus those with NoName set.
                ' Rows with SRasedE equal to BalanceType2(2) go to SMaden and rows equal to
                ' BalanceType2(3) go to SDaen. Rows of 50 and 30 with those two values give SMaden
                ' 50 and SDaen 30.
                Read_To_DataSet("Select Sum(IIf ([SRasedE] = '" & BalanceType2(2) & "', [Rased], 0)) AS SMaden, Sum(IIf ([SRasedE] = '" & BalanceType2(3) & "', [Rased], 0)) AS SDaen From (Select" & Limit & " * From [ACC_B]" & SWhere & TSFilter & " And [NoName] = False Order By [Code]) AS STable", "ACC_B", DS)
            Else
                Read_To_DataSet("Select Sum(CASE [SRasedE] WHEN '" & BalanceType2(2) & "' THEN [Rased] ELSE 0 END) AS SMaden, Sum(CASE [SRasedE] WHEN '" & BalanceType2(3) & "' THEN [Rased] ELSE 0 END) AS SDaen From (Select" & Limit & " * From [ACC_B]" & SWhere & TSFilter & " And [NoName] = 'False' Order By [Code]) AS STable", "ACC_B", DS)
            End If

            If DS.Tables("ACC_B").Rows.Count > 0 Then
                ' Val turns an empty or NULL sum into 0 before it is rounded to Users_Digits
                ' places and formatted with Users_Format.
                Maden.Text = TAccounts02(37) & " : " & Format(Math.Round(Val(DS.Tables("ACC_B").Rows(0)("SMaden").ToString), Users_Digits), Users_Format)
                Daen.Text = TAccounts02(38) & " : " & Format(Math.Round(Val(DS.Tables("ACC_B").Rows(0)("SDaen").ToString), Users_Digits), Users_Format)
            Else
                Maden.Text = TAccounts02(37) & " : 0"
                Daen.Text = TAccounts02(38) & " : 0"
            End If
            DS.Clear()
        Else
            TQty.Text = TAccounts02(36) & " : 0"
            Maden.Text = TAccounts02(37) & " : 0"
            Daen.Text = TAccounts02(38) & " : 0"
        End If

        If Not Users_EmpChk(76) Then
            Maden.Visible = False
            Daen.Visible = False
        Else
            Maden.Visible = True
            Daen.Visible = True
        End If
        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Sets grid-wide colours on every cell format event; alternate rows stay white.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = System.Drawing.Color.LawnGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = System.Drawing.Color.White
    End Sub
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' KindR, Addr6 and Addr4 are filled while Is_SP is False so their SelectedIndexChanged
    ''' handlers do not refresh. UpDateData clears the SSelect marks with no condition, so the
    ''' CheckBox3 filter starts from fresh marks.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Is_SP = False : Auto_Size()
        Read_PartName(Addr6, "ACC_B", "Addr6")
        UpDateData("ACC_B", "[SSelect] = ''", "")
        Read_Text(Addr4, "ACC_B", "Addr4")
        TSFilter = "" : Read_Ras(KindR, 0)
        Is_SP = True
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Empties the grid's table when the form closes.
    ''' </summary>
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' PassGo and SFilter are set by the filter dialog; a confirmed filter replaces TSFilter and
    ''' refreshes the grid.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        T_NumRec = 104
        FrmFilterE.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Check_Sync(True) returning True cancels the delete. When Users_Check(1) is False no question
    ''' is asked and T_NumRec is set to 6, the value of vbYes.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        On Error Resume Next
        If Check_Sync(True) Then Exit Sub
        If Users_Check(1) Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle)
        Else
            T_NumRec = 6
        End If
        If T_NumRec = vbYes Then
            Cursor = Cursors.WaitCursor
            Open_Net()
            ' For each selected row: the part check on column 24 runs first. The row is kept if
            ' ACC_E has a row whose CCode equals its code (column 1), message 56, or if another
            ' ACC_B row names it in CodeR, message 55. Only then is the row deleted.
            For Each r As DataGridViewRow In DG.SelectedRows
                PassGo = True
                If Not Check_For_PartName(DG(24, r.Index).Value, True) Then
                    MsgBox(LMessage(229), MsgBoxStyle.Exclamation, STitle)
                    Continue For
                End If

                If PassGo Then
                    Read_To_DataSet("SELECT [E_UUID] FROM ACC_E Where [CCode] = '" & Sql_Text(Convert.ToString(DG(1, r.Index).Value)) & "'", "ACC_E", DS)
                    If DS.Tables("ACC_E").Rows.Count > 0 Then PassGo = False
                    DS.Clear()
                End If

                If PassGo Then
                    Read_To_DataSet("SELECT [Number] FROM [ACC_B] Where [CodeR] = '" & Sql_Text(Convert.ToString(DG(1, r.Index).Value)) & "'", "ACC_B", DS)
                    If DS.Tables("ACC_B").Rows.Count > 0 Then PassGo = False
                    DS.Clear()
                    If PassGo Then
                        ' Last_UUID_History must be set before History_Check, and Close_History
                        ' runs after both deletes, so the history covers this row.
                        Last_UUID_History = DG(0, r.Index).Value
                        History_Check(13, DG(1, r.Index).Value, "", DG(2, r.Index).Value)
                        DataDelete("ACC_B", " Where [UUID] = '" & Sql_Text(Convert.ToString(DG(0, r.Index).Value)) & "'", DG(1, r.Index).Value, "", 0, False)
                        ' Removes the row's Stock_I entries by the same UUID, then drops the row
                        ' from the grid so no reload is needed.
                        DataDelete("Stock_I", " Where I_UUID = '" & Sql_Text(Convert.ToString(DG(0, r.Index).Value)) & "'", DG(1, r.Index).Value, "", 0, False)
                        DG.Rows.RemoveAt(r.Index)
                        Close_History()
                    Else
                        MsgBox(LMessage(55), MsgBoxStyle.Exclamation, STitle)
                    End If
                Else
                    MsgBox(LMessage(56), MsgBoxStyle.Exclamation, STitle)
                End If
                ' Lets the window repaint between rows of a long delete.
                System.Windows.Forms.Application.DoEvents()
            Next

            Cursor = Cursors.Default
            S_Enabled() : Close_Net()
            ' Recomputes the count and sums with the same query as Flex_Ref and the stored SWhere,
            ' without reloading the grid.
            If DG.RowCount > 0 Then
                If Limit = "" Then Limit = " Top 20000000"
                TQty.Text = TAccounts02(36) & " : " & DG.Rows.Count
                If DatabaseType = 1 Then
                    Read_To_DataSet("Select Sum(IIf ([SRasedE] = '" & BalanceType2(2) & "', [Rased], 0)) AS SMaden, Sum(IIf ([SRasedE] = '" & BalanceType2(3) & "', [Rased], 0)) AS SDaen From (Select" & Limit & " * From [ACC_B]" & SWhere & TSFilter & " And [NoName] = False Order By [Code]) AS STable", "ACC_B", DS)
                Else
                    Read_To_DataSet("Select Sum(CASE [SRasedE] WHEN '" & BalanceType2(2) & "' THEN [Rased] ELSE 0 END) AS SMaden, Sum(CASE [SRasedE] WHEN '" & BalanceType2(3) & "' THEN [Rased] ELSE 0 END) AS SDaen From (Select" & Limit & " * From [ACC_B]" & SWhere & TSFilter & " And [NoName] = 'False' Order By [Code]) AS STable", "ACC_B", DS)
                End If

                If DS.Tables("ACC_B").Rows.Count > 0 Then
                    Maden.Text = TAccounts02(37) & " : " & Format(Math.Round(Val(DS.Tables("ACC_B").Rows(0)("SMaden").ToString), Users_Digits), Users_Format)
                    Daen.Text = TAccounts02(38) & " : " & Format(Math.Round(Val(DS.Tables("ACC_B").Rows(0)("SDaen").ToString), Users_Digits), Users_Format)
                Else
                    Maden.Text = TAccounts02(37) & " : 0"
                    Daen.Text = TAccounts02(38) & " : 0"
                End If
                DS.Clear()
            Else
                TQty.Text = TAccounts02(36) & " : 0"
                Maden.Text = TAccounts02(37) & " : 0"
                Daen.Text = TAccounts02(38) & " : 0"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Also runs on a grid double-click. The edit form gets the record through the shared T_UUID
    ''' (column 0), and New_Edit(1) carries whether editing is allowed. With Users_Check(10) the
    ''' form opens modelessly, Show returns at once, and Is_Save(1) is tested before the user can
    ''' save.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As Object, ByVal e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim Child As New FrmANE04
        tCodeR = ""
        DG.Focus()
        New_Edit(1) = P04.Enabled
        Is_Save(1) = False : T_UUID = DG(0, DG.CurrentRow.Index).Value
        If Users_Check(10) Then
            Child.Show(Me)
        Else
            Child.ShowDialog(Me)
        End If
        If Is_Save(1) Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' An empty T_UUID marks a new record. tCodeR is preset from the current row's CodeR, or from
    ''' Users_CCustomer when that is set or the grid is empty.
    ''' </summary>
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim Child As New FrmANE04
        tCodeR = "" : T_UUID = ""
        If DG.RowCount > 0 And Users_CCustomer = "" Then
            DG.Focus()
            Read_To_DataSet("SELECT * FROM [ACC_B] Where [UUID] = '" & Sql_Text(Convert.ToString(DG(0, DG.CurrentRow.Index).Value)) & "'", "ACC_B", DS)
            If DS.Tables("ACC_B").Rows.Count > 0 Then tCodeR = DS.Tables("ACC_B").Rows(0).Item("CodeR").ToString
            DS.Clear()
        Else
            tCodeR = Users_CCustomer
        End If
        Is_Save(1) = False
        New_Edit(1) = True
        If Users_Check(10) Then
            Child.Show(Me)
        Else
            Child.ShowDialog(Me)
        End If
        If Is_Save(1) Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Header and Footer are set before printing so the page carries the title and the current
    ''' count and sums.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Header = "* " & TAccounts02(28) & " *"
        Footer = TQty.Text & "    " & Maden.Text & "    " & Daen.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub
    ''' <summary>
    ''' Removes the 200-row cap; Flex_Ref then turns Limit into " Top 20000000".
    ''' </summary>
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Limit = ""
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Get_Fields rereads the layout lists after the dialog so the refresh sizes columns with the
    ''' new values.
    ''' </summary>
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 104
        FrmFixedE.ShowDialog(Me)
        If PassGo Then
            Get_Fields() : Flex_Ref()
        End If
    End Sub
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ExpExcelE.DG = DG
        ExpExcelE.ViewHide = True
        ExpExcelE.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Reads all rows matching the last SWhere and TSFilter, without Limit, so the report can hold
    ''' more rows than the grid.
    ''' </summary>
    Private Sub P10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P10.Click
        Read_To_DataSet("SELECT * FROM ACC_B" & SWhere & TSFilter & " Order By [Code]", "ACC_B", DS)
        ClassReportE.Print_Crystal(DS, 204, True)
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Hands the current row's code (column 1) to the next form through tCode.
    ''' </summary>
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount > 0 Then
            Dim Child As New FrmAAE12
            DG.Focus()
            tCode = DG(1, DG.CurrentRow.Index).Value
            If Users_Check(10) Then
                Child.Show(Me)
            Else
                Child.ShowDialog(Me)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Joins the non-empty column-17 values of the selected rows with commas, so "111" and "222"
    ''' give "111,222". With nothing found, NumbersTo holds a single empty string.
    ''' </summary>
    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click
        On Error Resume Next
        Dim Numbers As String = ""
        For Each r As DataGridViewRow In DG.SelectedRows
            If DG(17, r.Index).Value <> "" And Numbers = "" Then
                Numbers = DG(17, r.Index).Value
            ElseIf DG(17, r.Index).Value <> "" And Numbers <> "" Then
                Numbers = Numbers & "," & DG(17, r.Index).Value
            End If
        Next
        NumbersTo = Numbers.Split(",")

        Dim child As New WhatsAppE
        child.Numbers.Text = Numbers
        child.FileName.Text = ""
        child.Body.Text = ""
        child.ShowDialog()
    End Sub

    ''' <summary>
    ''' Enter in any search box refreshes the grid with the current criteria.
    ''' </summary>
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown, SName.KeyDown, Address.KeyDown, Identity.KeyDown, Nationality.KeyDown, RMoney.KeyDown, Phones.KeyDown, Note.KeyDown, Addr4.KeyDown, Addr5.KeyDown, Addr6.KeyDown, KindR.KeyDown
        If e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    Private Sub Kind_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KindR.SelectedIndexChanged, Addr6.SelectedIndexChanged, Addr4.SelectedIndexChanged
        If Is_SP Then Flex_Ref()
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged
        If Is_SP Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Enter opens the current record the same way as P04; SuppressKeyPress stops the grid from
    ''' moving to the next row.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Dim Child As New FrmANE04
            Is_Save(1) = False : tCodeR = ""
            New_Edit(1) = P04.Enabled : T_UUID = DG(0, DG.CurrentRow.Index).Value
            If Users_Check(10) Then
                Child.Show(Me)
            Else
                Child.ShowDialog(Me)
            End If
            If Is_Save(1) Then Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Only a click on a cell toggles the mark; clicks on headers or empty space are ignored by the
    ''' HitTest check.
    ''' </summary>
    Private Sub DG_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DG.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        If DG.HitTest(DG.PointToClient(MousePosition).X, DG.PointToClient(MousePosition).Y).Type <> DataGridViewHitTestType.Cell Then Exit Sub
        ' The last grid column is treated as SSelect. The database row is updated first, then the
        ' cell, so the CheckBox3 filter matches the grid on the next refresh.
        If DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "" Then
            UpDateData("ACC_B", "[SSelect] = 'X'", " Where UUID = '" & Sql_Text(Convert.ToString(DG(0, DG.CurrentRow.Index).Value)) & "'")
            DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "X"
        Else
            UpDateData("ACC_B", "[SSelect] = ''", " Where UUID = '" & Sql_Text(Convert.ToString(DG(0, DG.CurrentRow.Index).Value)) & "'")
            DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = ""
        End If
    End Sub
End Class
