''' <summary>
''' Lists rows of ACC_A in DG, limited by text boxes, combo lists, check boxes, part rules and an
''' extra filter string, and shows a row count and two rounded sums under the grid. Flex_Ref is the
''' central reload path: Reading_Record builds the Where text into SWhere, Flex_Ref loads DT with
''' Limit and TSFilter, S_Enabled sets button states from permissions, and the sums are queried over
''' the same filter. Is_SP must be True before any handler reloads; Me_Load keeps it False while the
''' controls are filled. Buttons delete, add, edit, print, export, report or message the selected
''' rows through shared globals such as T_UUID, tCodeR, Is_Save(5) and PassGo.
''' </summary>
Public Class FrmAAA03
    ''' <summary>
    ''' Scratch DataSet for one-off queries; every user clears it after reading so the next
    ''' Read_To_DataSet starts from an empty "ACC_A" or "ACC_D_E" table.
    ''' </summary>
    Dim DS As New DataSet
    Dim DT As New DataTable
    ''' <summary>
    ''' Reload guard: Flex_Ref and the check box and combo handlers do nothing while this is False.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' These five lists are parallel: the same index describes one grid column, and index 0 is the
    ''' hidden UUID column added by Get_Fields.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    ''' <summary>
    ''' Row cap inserted after SELECT; P07 empties it to load everything.
    ''' </summary>
    Dim Limit As String = " Top 200"
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' TSFilter holds extra conditions from the filter dialog, SWhere the text last built by
    ''' Reading_Record, and STable the column list placed after [UUID] in Flex_Ref's query.
    ''' </summary>
    Dim TSFilter, SWhere, STable As String
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Me.Text = TAccounts04(22) & " ..."
        Label1.Text = TAccounts04(1) & " : "
        Label2.Text = TAccounts04(2) & " : "
        CheckBox1.Text = TAccounts04(23)
        CheckBox3.Text = TAccounts04(24)
        CheckBox2.Text = TAccounts04(25)
        Label4.Text = TAccounts04(4) & " : "
        Label5.Text = TAccounts04(6) & " : "
        TQty.ToolTipText = TAccounts04(26)
        Maden.ToolTipText = TAccounts04(27)
        Daen.ToolTipText = TAccounts04(28)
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
        P11.Text = LCommand(13) : P11.ToolTipText = LCommand(36)
    End Sub
    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a quoted SQL literal, e.g. O'Neil
    ''' becomes O''Neil; Nothing gives an empty string through Convert.ToString.
    ''' </summary>
    Private Function Sql_Str(V As Object) As String
        Return Replace(Convert.ToString(V), "'", "''")
    End Function
    ''' <summary>
    ''' Writes the full " Where ..." clause into S1 by reference. For example, SCode "A'1" with
    ''' other boxes empty gives [Code] Like '%A''1%' and the other Like tests match any text.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        S1 = " Where [Code] Like '%" & Replace(SCode.Text, "'", "''") & "%' And [Name] Like '%" & Replace(SName.Text, "'", "''") & "%' And [NameKh] Like '%" & Replace(NameKh.Text, "'", "''") & "%' And [SNoNameE] = '" & "2" & "'" & SSP(15)
        If Kind.Text <> "" Then
            S1 = S1 & " And [Kind] = '" & Replace(Kind.Text, "'", "''") & "'"
        End If
        ' Part restriction applies only when Users_EmpChk(70) is False: with no Filter_Parts(0)
        ' text, rows must have the user's part name or an empty Kind; otherwise Filter_Parts(0) is
        ' appended as it is.
        If Filter_Parts(0) = "" And Users_EmpChk(70) = False Then
            S1 = S1 & " And ([Kind] = '" & Replace(Users_PartName, "'", "''") & "' Or Kind = '')"
        Else
            If Users_EmpChk(70) = False Then
                S1 = S1 & Filter_Parts(0)
            End If
        End If
        ' The SP test is written as a bare True for DatabaseType 1 and as the text 'True' for
        ' other types.
        If CheckBox1.Checked And DatabaseType = 1 Then S1 = S1 & " And [SP] = True"
        If CheckBox1.Checked And DatabaseType <> 1 Then S1 = S1 & " And [SP] = 'True'"
        If CheckBox2.Checked Then S1 = S1 & " And [Rased] <> 0"
        If CheckBox3.Checked Then S1 = S1 & " And [SSelect] = 'X'"
        If Is_SP = False Then S1 = S1 & " And [Number] = 0"
        ' Other database types get the clause passed through Replace_Sql once it is complete.
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub
    ''' <summary>
    ''' Rebuilds the column lists: index 0 is UUID with width 0 and empty captions, then
    ''' Read_Records adds the rest for list 3.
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
        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 3)
        ' Without permission 66, columns named Maden, Daen, Bak, Rased or Srased get width 0,
        ' matching Flex_Ref hiding the Maden and Daen sum labels.
        If Users_EmpChk(66) = False Then
            For I01 As Integer = 0 To Field_List.Items.Count - 1
                If Field_List.Items(I01) = "Maden" Or Field_List.Items(I01) = "Daen" Or Field_List.Items(I01) = "Bak" Or Field_List.Items(I01) = "Rased" Or Field_List.Items(I01) = "Srased" Then
                    Width_List.Items(I01) = 0
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Runs Read_TAccounts(4), C_Labels and Get_Fields before sizing. The form sits 20 from the top
    ''' left and is 40 narrower than the main toolbar, e.g. a 1400 toolbar gives width 1360.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Read_TAccounts(4) : C_Labels() : Get_Fields()
        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        CheckBox1.Visible = Users_EmpChk(67)
    End Sub

    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Splits SubTotal's width equally among the three labels, e.g. 900 gives 300 each.
        TQty.Width = SubTotal.Width / 3
        Daen.Width = SubTotal.Width / 3
        Maden.Width = SubTotal.Width / 3
    End Sub
    ''' <summary>
    ''' Button states follow permissions; buttons that act on rows are turned off when DG is empty.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_EmpChk(63)
        If DG.RowCount > 0 Then
            P03.Enabled = Users_EmpChk(64)
            P04.Enabled = Users_EmpChk(62)
            P06.Enabled = Users_EmpChk(65)
            P09.Enabled = Users_EmpChk(65)
            P10.Enabled = Users_EmpChk(65)
            P12.Enabled = Users_EmpChk(65)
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
        ' P08's final state comes from Users_CheckL(0) whatever the row count.
        P08.Enabled = Users_CheckL(0)
        ' Copying from DG is allowed exactly when printing (P06) is enabled.
        If P06.Enabled = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub

    ''' <summary>
    ''' Unbinds DG, rebuilds SWhere, reloads DT and rebinds, then recomputes the count and sums.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP = False Then Exit Sub
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing : Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        Read_To_DataTable("SELECT" & Limit & " [UUID], " & STable & " FROM [ACC_A]" & SWhere & TSFilter & " Order By [Code]", DT)
        ' GSearch(2) keeps the same filter and order but selects only UUID.
        GSearch(2) = "SELECT" & Limit & " [UUID] FROM ACC_A" & SWhere & TSFilter & " Order By [Code]"
        If DatabaseType <> 1 Then GSearch(2) = Replace_Sql(GSearch(2))
        DG.DataSource = DT
        S_Enabled() : Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        If DG.RowCount > 0 Then
            ' After an unlimited load (Limit empty) the cap becomes " Top 20000000", so the
            ' derived table below, which keeps its Order By, still has a Top clause; later reloads
            ' use that cap.
            If Limit = "" Then Limit = " Top 20000000"
            TQty.Text = TAccounts04(26) & " : " & CStr(DG.Rows.Count)
            If DatabaseType = 1 Then
                ' SMaden sums Rased where SRasedE equals BalanceType2(2) and SDaen where it equals
                ' BalanceType2(3), over the same filter and cap plus NoName False; IIf is used for
                ' DatabaseType 1 and CASE otherwise.
                Read_To_DataSet("Select Sum(IIf ([SRasedE] = '" & BalanceType2(2) & "', [Rased], 0)) AS SMaden, Sum(IIf ([SRasedE] = '" & BalanceType2(3) & "', [Rased], 0)) AS SDaen From (Select" & Limit & " * From [ACC_A]" & SWhere & TSFilter & " And [NoName] = False Order By [Code]) AS STable", "ACC_A", DS)
            Else
                Read_To_DataSet("Select Sum(CASE [SRasedE] WHEN '" & BalanceType2(2) & "' THEN [Rased] ELSE 0 END) AS SMaden, Sum(CASE [SRasedE] WHEN '" & BalanceType2(3) & "' THEN [Rased] ELSE 0 END) AS SDaen From (Select" & Limit & " * From [ACC_A]" & SWhere & TSFilter & " And [NoName] = 'False' Order By [Code]) AS STable", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                ' Val of an empty or null result gives 0; the value is rounded to Users_Digits
                ' places, e.g. 1250.7 with 0 digits shows 1251 in Users_Format.
                Maden.Text = TAccounts04(27) & " : " & Format(Math.Round(Val(DS.Tables("ACC_A").Rows(0)("SMaden").ToString), CInt(Users_Digits)), Users_Format)
                Daen.Text = TAccounts04(28) & " : " & Format(Math.Round(Val(DS.Tables("ACC_A").Rows(0)("SDaen").ToString), CInt(Users_Digits)), Users_Format)
            Else
                Maden.Text = TAccounts04(27) & " : 0"
                Daen.Text = TAccounts04(28) & " : 0"
            End If
            DS.Clear()
        Else
            TQty.Text = TAccounts04(26) & " : 0"
            Maden.Text = TAccounts04(27) & " : 0"
            Daen.Text = TAccounts04(28) & " : 0"
        End If
        If Users_EmpChk(66) = False Then
            Maden.Visible = False : Daen.Visible = False
        Else
            Maden.Visible = True : Daen.Visible = True
        End If
        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Sets alternating row colors: turquoise rows, white alternate rows.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.PaleTurquoise
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Order matters: Is_SP stays False while the combos are filled so their change events do
        ' not reload. UpDateData gets no Where clause, so CheckBox3's [SSelect] = 'X' filter
        ' starts with no marked rows, and only then is the first Flex_Ref run.
        Is_SP = False : Auto_Size() : UpDateData("ACC_A", "[SSelect] = ''", "") : Read_Text(NameKh, "ACC_A", "NameKh") : Read_PartName(Kind, "ACC_A", "Kind") : TSFilter = "" : Is_SP = True : Flex_Ref()
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        ' In this single-line If, both the filter assignment and the reload depend on PassGo.
        T_NumRec = 3 : FrmFilterA.ShowDialog(Me) : If PassGo = True Then TSFilter = SFilter : Flex_Ref()
    End Sub

    ''' <summary>
    ''' Deletes each selected row that passes the checks, then recomputes the count and sums from
    ''' the grid and the database without reloading DT.
    ''' </summary>
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        On Error Resume Next
        If Check_Sync(True) Then Exit Sub
        ' With Users_Check(1) the user confirms; 6 is the Yes result of MsgBox, and without
        ' confirmation 6 is set directly.
        If Users_Check(1) = True Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle)
        Else
            T_NumRec = 6
        End If
        If T_NumRec = 6 Then
            Cursor = Cursors.WaitCursor
            Open_Net()
            For Each dgvr As DataGridViewRow In DG.SelectedRows
                PassGo = True
                ' A row whose column 21 value fails Check_For_PartName is skipped with message
                ' 229.
                If Check_For_PartName(CStr(DG(21, dgvr.Index).Value), True) = False Then
                    MsgBox(LMessage(229), MsgBoxStyle.Exclamation, STitle)
                Else
                    If PassGo = True Then
                        ' Any ACC_D_E row whose CodeD or E_Code equals the row's column 1 value
                        ' blocks deletion (message 72).
                        Read_To_DataSet("SELECT [Number] FROM ACC_D_E Where [CodeD] = '" & Sql_Str(DG(1, dgvr.Index).Value) & "' OR E_Code = '" & Sql_Str(DG(1, dgvr.Index).Value) & "'", "ACC_D_E", DS)
                        If DS.Tables("ACC_D_E").Rows.Count > 0 Then PassGo = False
                        DS.Clear()
                    End If
                    If PassGo = True Then
                        Last_UUID_History = DG(0, dgvr.Index).Value
                        History_Check(10, DG(1, dgvr.Index).Value, "", DG(2, dgvr.Index).Value)
                        ' History is recorded first; then the ACC_A row goes by UUID, Stock_D rows
                        ' by CodeA and Stock_I rows by I_UUID, before the grid row is removed.
                        DataDelete("ACC_A", " Where [UUID] = '" & Sql_Str(DG(0, dgvr.Index).Value) & "'", DG(1, dgvr.Index).Value, "", 0, False)
                        DataDelete("Stock_D", " Where [CodeA] = '" & Sql_Str(DG(1, dgvr.Index).Value) & "'", "", "", 0, False)
                        DataDelete("Stock_I", " Where I_UUID = '" & Sql_Str(DG(0, dgvr.Index).Value) & "'", DG(1, dgvr.Index).Value, "", 0, False)
                        DG.Rows.RemoveAt(dgvr.Index)
                        Close_History()
                    Else
                        MsgBox(LMessage(72), MsgBoxStyle.Exclamation, STitle)
                    End If
                    ' Keeps the window responsive while many rows are processed.
                    Application.DoEvents()
                End If
            Next
            Cursor = Cursors.Default
            S_Enabled() : Close_Net()
            If DG.RowCount > 0 Then
                If Limit = "" Then Limit = " Top 20000000"
                TQty.Text = TAccounts04(26) & " : " & CStr(DG.Rows.Count)
                If DatabaseType = 1 Then
                    Read_To_DataSet("Select Sum(IIf ([SRasedE] = '" & BalanceType2(2) & "', [Rased], 0)) AS SMaden, Sum(IIf ([SRasedE] = '" & BalanceType2(3) & "', [Rased], 0)) AS SDaen From (Select" & Limit & " * From [ACC_A]" & SWhere & TSFilter & " And [NoName] = False Order By [Code]) AS STable", "ACC_A", DS)
                Else
                    Read_To_DataSet("Select Sum(CASE [SRasedE] WHEN '" & BalanceType2(2) & "' THEN [Rased] ELSE 0 END) AS SMaden, Sum(CASE [SRasedE] WHEN '" & BalanceType2(3) & "' THEN [Rased] ELSE 0 END) AS SDaen From (Select" & Limit & " * From [ACC_A]" & SWhere & TSFilter & " And [NoName] = 'False' Order By [Code]) AS STable", "ACC_A", DS)
                End If
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    Maden.Text = TAccounts04(27) & " : " & Format(Math.Round(Val(DS.Tables("ACC_A").Rows(0)("SMaden").ToString), CInt(Users_Digits)), Users_Format)
                    Daen.Text = TAccounts04(28) & " : " & Format(Math.Round(Val(DS.Tables("ACC_A").Rows(0)("SDaen").ToString), CInt(Users_Digits)), Users_Format)
                Else
                    Maden.Text = TAccounts04(27) & " : 0"
                    Daen.Text = TAccounts04(28) & " : 0"
                End If
                DS.Clear()
            Else
                TQty.Text = TAccounts04(26) & " : 0"
                Maden.Text = TAccounts04(27) & " : 0"
                Daen.Text = TAccounts04(28) & " : 0"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Also handles a double click on DG. New_Edit(5) follows P04.Enabled and T_UUID names the
    ''' current row for FrmANA03.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim FrmAccount As New FrmANA03
        tCodeR = Users_CSupplier
        DG.Focus() : New_Edit(5) = P04.Enabled : Is_Save(5) = False : T_UUID = DG(0, DG.CurrentRow.Index).Value
        ' Show returns at once while ShowDialog waits for the form to close, so the Is_Save(5)
        ' check below sees a save only after the modal path.
        If Users_Check(10) = True Then
            FrmAccount.Show(Me)
        Else
            FrmAccount.ShowDialog(Me)
        End If
        If Is_Save(5) = True Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Opens FrmANA03 for a new record (empty T_UUID); tCodeR defaults to Users_CSupplier, or takes
    ''' CodeR from the current row when there is one.
    ''' </summary>
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next
        Dim FrmAccount As New FrmANA03
        tCodeR = Users_CSupplier : T_UUID = ""
        If DG.RowCount > 0 Then
            DG.Focus() : Read_To_DataSet("SELECT * FROM [ACC_A] Where [UUID] = '" & Sql_Str(DG(0, DG.CurrentRow.Index).Value) & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then tCodeR = DS.Tables("ACC_A").Rows(0)("CodeR").ToString
            DS.Clear()
        End If
        Is_Save(5) = False
        New_Edit(5) = True
        If Users_Check(10) = True Then
            FrmAccount.Show(Me)
        Else
            FrmAccount.ShowDialog(Me)
        End If
        If Is_Save(5) = True Then Flex_Ref()
    End Sub
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' Header and Footer are set before the print call, and the footer repeats the current
        ' count and sum labels.
        Header = "* " & TAccounts04(22) & " *"
        Footer = TQty.Text & "    " & Maden.Text & "    " & Daen.Text : ClassPrinterA.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Limit = ""
        Flex_Ref()
    End Sub
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        T_NumRec = 3 : FrmFixedA.ShowDialog(Me)
        If PassGo = True Then Get_Fields() : Flex_Ref()
    End Sub
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelA.DG = DG : ExpExcelA.ViewHide = True : ExpExcelA.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Report query uses the last SWhere and TSFilter but no Limit, so it can cover more rows than
    ''' the grid.
    ''' </summary>
    Private Sub P10_Click(sender As Object, e As EventArgs) Handles P10.Click
        Dim RF01 As New DataSet
        Read_To_DataSet("SELECT * FROM ACC_A" & SWhere & TSFilter & " Order By [Code]", "ACC_A", RF01) : ClassReportA.Print_Crystal(RF01, 3, True) : RF01.Clear()
    End Sub

    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount > 0 Then
            Dim Form01 As New FrmAAA11
            ' FrmAAA11 receives the current row's column 1 value through tCode.
            DG.Focus() : tCode = DG(1, DG.CurrentRow.Index).Value
            If Users_Check(10) = True Then
                Form01.Show(Me)
            Else
                Form01.ShowDialog(Me)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Joins the non-empty column 14 values of the selected rows with commas, e.g. "111", "" and
    ''' "222" give "111,222"; with none, NumbersTo holds one empty element.
    ''' </summary>
    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click
        On Error Resume Next
        Dim NT As String = ""
        For Each dgvr As DataGridViewRow In DG.SelectedRows
            If DG(14, dgvr.Index).Value <> "" And NT = "" Then
                NT = DG(14, dgvr.Index).Value
            ElseIf DG(14, dgvr.Index).Value <> "" And NT <> "" Then
                NT = NT & "," & DG(14, dgvr.Index).Value
            End If
        Next
        NumbersTo = NT.Split(",")
        Dim FrmWhatsApp As New WhatsAppA
        FrmWhatsApp.Numbers.Text = NT
        FrmWhatsApp.FileName.Text = ""
        FrmWhatsApp.Body.Text = ""
        FrmWhatsApp.ShowDialog()
    End Sub
    ''' <summary>
    ''' Enter in any of the four filter controls reloads the list.
    ''' </summary>
    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown, SName.KeyDown, NameKh.KeyDown, Kind.KeyDown
        If e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged
        If Is_SP = True Then
            Flex_Ref()
        End If
    End Sub

    Private Sub NameKh_SelectedIndexChanged(sender As Object, e As EventArgs) Handles NameKh.SelectedIndexChanged, Kind.SelectedIndexChanged
        If Is_SP = True Then
            Flex_Ref()
        End If
    End Sub
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        ' Enter opens the current row in FrmANA03 like P04, but with an empty tCodeR;
        ' SuppressKeyPress stops the grid from also handling the key.
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Dim FrmAccount As New FrmANA03
            Is_Save(5) = False : tCodeR = "" : New_Edit(5) = P04.Enabled : T_UUID = DG(0, DG.CurrentRow.Index).Value
            If Users_Check(10) = True Then
                FrmAccount.Show(Me)
            Else
                FrmAccount.ShowDialog(Me)
            End If
            If Is_Save(5) = True Then Flex_Ref()
        End If
    End Sub
    Private Sub DG_Click(sender As Object, e As EventArgs) Handles DG.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        ' Only clicks on a cell toggle the mark, not clicks on headers or empty space.
        If DG.HitTest(DG.PointToClient(MousePosition).X, DG.PointToClient(MousePosition).Y).Type <> DataGridViewHitTestType.Cell Then Exit Sub
        ' Toggles the last column between "" and "X" and writes the same value to [SSelect] for
        ' that UUID, so the row matches CheckBox3's filter on the next reload.
        If DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "" Then
            UpDateData("ACC_A", "[SSelect] = 'X'", " Where UUID = '" & Sql_Str(DG(0, DG.CurrentRow.Index).Value) & "'")
            DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "X"
        Else
            UpDateData("ACC_A", "[SSelect] = ''", " Where UUID = '" & Sql_Str(DG(0, DG.CurrentRow.Index).Value) & "'")
            DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = ""
        End If
    End Sub
End Class
