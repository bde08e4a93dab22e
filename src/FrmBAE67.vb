''' <summary>
''' Shows rows of the ACC_C table in a grid, filtered by a date range, text boxes, a salesman, a
''' "Send" check box and a checked list of NoInvE values, with a row count and a SolNet total below
''' the grid. Reading_Record turns the filter controls into a WHERE clause kept in SWhere, and
''' Flex_Ref uses it for both the grid query and the sum query. The report button reuses the same
''' clause. Is_SP stays False during Me_Load so filling the controls does not start a refresh. A row
''' can open a map query from its Lat and Lon, or open a document form chosen by its CodeInv.
''' </summary>
Public Class FrmBAE67
    ''' <summary>
    ''' Holds the WHERE clause from the last Flex_Ref, so P12 prints what was last loaded rather
    ''' than what the controls show now.
    ''' </summary>
    Dim SWhere As String
    ''' <summary>
    ''' DS is scratch space that every query here reuses and clears afterwards. DT is bound to the
    ''' grid. Is_SP allows refreshes only once loading is done.
    ''' </summary>
    Dim DS As New DataSet, DT As New DataTable, Is_SP As Boolean = False
    ''' <summary>
    ''' Takes captions from the TWarehouses10 and LCommand arrays, so it must run after
    ''' Read_TWarehouses(10), as Auto_Size does. P09 and P12 get a tooltip that differs from their
    ''' text.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Me.Text = TWarehouses10(25) & " ..."

        Label3.Text = TWarehouses10(1) & " : "
        Label4.Text = TWarehouses10(2) & " : "
        Label6.Text = TWarehouses10(4) & " : "
        Label1.Text = TWarehouses10(5) & " : "
        Label11.Text = TWarehouses10(26) & " : "
        Label5.Text = TWarehouses10(27) & " : "

        SLines.ToolTipText = TWarehouses10(28)
        SSum.ToolTipText = TWarehouses10(29)

        GroupBox1.Text = " " & LCommand(24) & " "

        P01.Text = LCommand(1) : P01.ToolTipText = LCommand(1)
        P06.Text = LCommand(16) : P06.ToolTipText = LCommand(16)
        P07.Text = LCommand(23) : P07.ToolTipText = LCommand(23)
        P09.Text = LCommand(19) : P09.ToolTipText = LCommand(20)
        P12.Text = LCommand(17) : P12.ToolTipText = LCommand(18)
    End Sub
    ''' <summary>
    ''' Group By gives one entry per distinct NoInvE. Each entry is added checked, so by default the
    ''' list excludes nothing.
    ''' </summary>
    Private Sub Read_List()
        Read_To_DataSet("SELECT NoInvE FROM ACC_C Group By NoInvE", "ACC_C", DS)

        List1.Items.Clear()
        For i As Integer = 0 To DS.Tables("ACC_C").Rows.Count - 1
            List1.Items.Add(DS.Tables("ACC_C").Rows(i).Item("NoInvE").ToString, True)
        Next i

        DS.Clear()
    End Sub
    ''' <summary>
    ''' Builds the clause into SS by reference. With On Error Resume Next, a failing step is skipped
    ''' and the rest of the clause is still built.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)
        On Error Resume Next

        ' Type 1 delimits dates with #, and other types use quoted strings. Both are formatted
        ' with R_Date.
        If DatabaseType = 1 Then
            SS = " Where [Date] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "#"
        Else
            SS = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        End If
        ' Single quotes are doubled so the text stays inside the literal. An empty box gives Like
        ' '%%', which matches any non-null value.
        SS = SS & " And ([Code] Like '%" & Replace(SName.Text, "'", "''") & "%' Or [Name] Like '%" & Replace(SName.Text, "'", "''") & "%') And [Note] Like '%" & Replace(Note.Text, "'", "''") & "%' And [NumRec] Like '%" & Replace(NumInv.Text, "'", "''") & "%'"
        ' Each unchecked entry adds an exclusion. For example, with A, B and C where only B is
        ' unchecked, this appends " And [NoInvE] <> 'B'". With all entries checked, nothing is
        ' added.
        For i As Integer = 0 To List1.Items.Count - 1
            If Not List1.GetItemChecked(i) Then
                SS = SS & " And [NoInvE] <> '" & Replace(List1.Items.Item(i).ToString, "'", "''") & "'"
            End If
        Next i
        If SalesMan.Text <> "" Then
            SS = SS & " And [SalesMan] = '" & Replace(SalesMan.Text, "'", "''") & "'"
        End If
        If Send.Checked Then
            SS = SS & " And [NumRec] <> ''"
        End If
        ' Only non-type-1 databases pass the clause through Replace_Sql.
        If DatabaseType <> 1 Then SS = Replace_Sql(SS)
    End Sub
    ''' <summary>
    ''' Loads the text table before labelling, then sizes the form 20 pixels in from the main
    ''' window's toolbar width and height.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Read_TWarehouses(10)
        C_Labels()

        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
    End Sub
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged
        ' Each status label takes a quarter of the SubTotal strip width.
        SLines.Width = SubTotal.Width / 4
        SSum.Width = SubTotal.Width / 4
    End Sub
    ''' <summary>
    ''' Print, export and report are enabled only when rows exist and permission 166 is granted.
    ''' Clipboard copying follows the print button's state.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P06.Enabled = Users_CheckL(166) : P09.Enabled = Users_CheckL(166) : P12.Enabled = Users_CheckL(166)
        Else
            P06.Enabled = False : P09.Enabled = False : P12.Enabled = False
        End If

        If P06.Enabled = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
    ''' <summary>
    ''' The binding is cleared before the new query, so the grid never shows the old table while DT
    ''' is refilled.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP = False Then Exit Sub

        DG.DataBindings.Clear() : DG.DataMember = ""
        DG.ClearSelection() : DG.DataSource = Nothing

        Me.Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)

        ' The column order in this SELECT fixes the indexes used below: 0 is UUID, 7 is SolNet and
        ' 10 is Note.
        Read_To_DataTable("SELECT [UUID], [SalesMan], [Date], [TimeIn], [TimeOut], [NoInvE], [NumRec], [SolNet], [Code], [Name], [Note] FROM [ACC_C]" & SWhere & " Order By [Date], [UUID]", DT)
        DG.DataSource = DT

        S_Enabled()
        DG.Columns(1).HeaderText = TWarehouses10(27) : DG.Columns(2).HeaderText = TWarehouses10(30) : DG.Columns(3).HeaderText = TWarehouses10(31)
        DG.Columns(4).HeaderText = TWarehouses10(32) : DG.Columns(5).HeaderText = TWarehouses10(33) : DG.Columns(6).HeaderText = TWarehouses10(4)
        DG.Columns(7).HeaderText = TWarehouses10(34) : DG.Columns(8).HeaderText = TWarehouses10(35) : DG.Columns(9).HeaderText = TWarehouses10(36)
        DG.Columns(10).HeaderText = TWarehouses10(26)

        ' UUID stays hidden but is still read from column 0 by the Enter and double-click
        ' handlers.
        DG.Columns(0).Visible = False

        DG.Columns(1).Width = 80 : DG.Columns(2).Width = 100 : DG.Columns(3).Width = 55
        DG.Columns(4).Width = 55 : DG.Columns(5).Width = 100 : DG.Columns(6).Width = 100
        DG.Columns(7).Width = 70 : DG.Columns(8).Width = 80 : DG.Columns(9).Width = 200

        DG.Columns(7).DefaultCellStyle.Format = Users_Format
        DG.Columns(10).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        If DG.RowCount > 0 Then
            SLines.Text = TWarehouses10(28) & " : " & DG.Rows.Count

            ' The sum uses the same SWhere as the grid, so the total covers exactly the listed
            ' rows. Val turns an empty result into 0 before it is rounded to Users_Digits.
            Read_To_DataSet("Select Sum([SolNet]) AS SSolNet From [ACC_C]" & SWhere, "ACC_C", DS)
            If DS.Tables("ACC_C").Rows.Count > 0 Then
                SSum.Text = TWarehouses10(29) & " : " & Format(Math.Round(Val(DS.Tables("ACC_C").Rows(0).Item("SSolNet").ToString), Users_Digits), Users_Format)
            Else
                SSum.Text = TWarehouses10(29) & " : 0"
            End If
            DS.Clear()
        Else
            SLines.Text = TWarehouses10(28) & " : 0" : SSum.Text = TWarehouses10(29) & " : 0"
        End If
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Sets the base and alternating row colours on each cell formatting event.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting

        DG.DefaultCellStyle.BackColor = Color.Violet
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Controls are filled while Is_SP is False. Setting it True before the single Flex_Ref call
    ''' makes that call the first load of the grid.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Is_SP = False
        Call Auto_Size()
        Read_Text(SalesMan, "ACC_C", "SalesMan")
        Get_Dates(FDate.Value, TDate.Value, "ACC_C", 1)
        Call Read_List()
        Is_SP = True
        Call Flex_Ref()
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        DS.Clear()
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' Header and Footer are set before printing. The footer repeats the status texts from the
        ' last refresh.
        Header = TWarehouses10(25) & " - " & TWarehouses10(20) & " " & FDate.Value & " " & TWarehouses10(21) & " " & TDate.Value
        Footer = SLines.Text & "    " & SSum.Text
        Call ClassPrinterE.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        ' Resets the dates through Get_Dates with a different last argument than at load, then
        ' reloads.
        Get_Dates(FDate.Value, TDate.Value, "ACC_C", 0)
        Flex_Ref()
    End Sub
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelE.DG = DG : ExpExcelE.ViewHide = False : ExpExcelE.ShowDialog(Me)
    End Sub
    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click
        ' F_Date and T_Date are set before the report runs. The report reads every column under
        ' the stored SWhere.
        F_Date = FDate.Value : T_Date = TDate.Value
        Read_To_DataSet("SELECT * FROM ACC_C" & SWhere & " Order By [Date]", "ACC_C", DS)
        Call ClassReportE.Print_Crystal(DS, 226, True)
        DS.Clear()
    End Sub
    ''' <summary>
    ''' A click that changes the selection also refreshes here, separately from the ItemCheck path.
    ''' </summary>
    Private Sub List1_SelectedValueChanged(sender As Object, e As EventArgs) Handles List1.SelectedValueChanged
        If Is_SP = True Then Flex_Ref()
    End Sub
    Private Sub List1_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles List1.ItemCheck
        ' ItemCheck fires before the new state is stored, so the refresh runs after it is applied.
        If Is_SP = True Then Me.BeginInvoke(New MethodInvoker(AddressOf Flex_Ref))
    End Sub
    Private Sub SalesMan_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SalesMan.SelectedIndexChanged
        If Is_SP = True Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Enter in any filter box refreshes. Flex_Ref itself still checks Is_SP.
    ''' </summary>
    Private Sub NumInv_KeyDown(sender As Object, e As KeyEventArgs) Handles NumInv.KeyDown, Note.KeyDown, SName.KeyDown, TDate.KeyDown, FDate.KeyDown,
        SalesMan.KeyDown

        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub
    Private Sub Send_CheckedChanged(sender As Object, e As EventArgs) Handles Send.CheckedChanged
        If Is_SP = True Then Flex_Ref()
    End Sub
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        ' The key press is suppressed so the grid does not also move to the next row.
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Read_To_DataSet("SELECT * FROM [ACC_C] Where [UUID] = '" & Replace(DG.Item(0, DG.CurrentRow.Index).Value.ToString, "'", "''") & "'", "ACC_C", DS)
            If DS.Tables("ACC_C").Rows.Count > 0 Then
                ' Latitude and longitude are joined by an encoded comma, with the name in brackets
                ' as the marker label.
                System.Diagnostics.Process.Start("http://maps.google.com/maps?q=" & DS.Tables("ACC_C").Rows(0).Item("Lat").ToString & "%2C" & DS.Tables("ACC_C").Rows(0).Item("Lon").ToString & "(" & DS.Tables("ACC_C").Rows(0).Item("Name").ToString & ")", "Default")
            End If
            DS.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Finds the linked Stock_F row, then opens the form matching CodeInv. Any other code opens
    ''' nothing.
    ''' </summary>
    Private Sub DG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        On Error Resume Next
        If DG.RowCount <= 0 Then Exit Sub
        Read_To_DataSet("SELECT * FROM [ACC_C] Where [UUID] = '" & Replace(DG.Item(0, DG.CurrentRow.Index).Value.ToString, "'", "''") & "'", "ACC_C", DS)
        If DS.Tables("ACC_C").Rows.Count > 0 Then
            tNoInv = DS.Tables("ACC_C").Rows(0).Item("NoInv").ToString
            ' T_UUID first holds NumRec, as the key for the Stock_F lookup.
            T_UUID = DS.Tables("ACC_C").Rows(0).Item("NumRec").ToString
            tCodeInv = CInt(DS.Tables("ACC_C").Rows(0).Item("CodeInv").ToString)

            Read_To_DataSet("SELECT * FROM [Stock_F] Where [NumInv] = '" & Replace(T_UUID, "'", "''") & "' And [NoInv] = '" & Replace(tNoInv, "'", "''") & "'", "Stock_F", DS)
            ' Only an exact single match continues, and T_UUID is then replaced by that Stock_F
            ' row's UUID.
            If DS.Tables("Stock_F").Rows.Count = 1 Then
                T_UUID = DS.Tables("Stock_F").Rows(0).Item("UUID").ToString

                ' Each branch clears its GSearch slot, resets tCodeInv to -1 and sets its New_Edit
                ' flag from a permission. Users_Check(10) chooses between a modeless and a modal
                ' form.
                Select Case tCodeInv
                    Case 1, 3
                        With New FrmVELLANO11
                            GSearch(5) = "" : tCodeInv = -1
                            New_Edit(9) = Users_CheckL(62)
                            If Users_Check(10) = True Then
                                .Show(Me)
                            Else
                                .ShowDialog(Me)
                            End If
                        End With
                    Case 0, 2
                        With New FrmVELLANO12
                            GSearch(6) = "" : tCodeInv = -1
                            New_Edit(8) = Users_CheckL(52)
                            If Users_Check(10) = True Then
                                .Show(Me)
                            Else
                                .ShowDialog(Me)
                            End If
                        End With
                    Case 4, 5, 6
                        With New FrmVELLANO13
                            GSearch(7) = "" : tCodeInv = -1
                            New_Edit(7) = Users_CheckL(72)
                            If Users_Check(10) = True Then
                                .Show(Me)
                            Else
                                .ShowDialog(Me)
                            End If
                        End With
                    Case 7, 8
                        With New FrmVELLANO20
                            GSearch(11) = "" : tCodeInv = -1
                            New_Edit(18) = Users_CheckL(102)
                            If Users_Check(10) = True Then
                                .Show(Me)
                            Else
                                .ShowDialog(Me)
                            End If
                        End With
                    Case 11, 12, 13, 14, 15
                        With New FrmVELLANO50
                            GSearch(13) = "" : tCodeInv = -1
                            New_Edit(17) = Users_CheckL(112)
                            If Users_Check(10) = True Then
                                .Show(Me)
                            Else
                                .ShowDialog(Me)
                            End If
                        End With
                End Select
            End If
        End If
        ' Clears both the ACC_C and Stock_F tables loaded into DS.
        DS.Clear()
    End Sub
    Private Sub List1_MouseDown(sender As Object, e As MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Left Then
            ' A Shift+left click passes the list through Change_CheckedListBox and keeps the
            ' returned list.
            If (Control.ModifierKeys And Keys.Shift) <> 0 Then
                'Shift is down
                Me.List1 = Change_CheckedListBox(List1)
            End If
        End If
    End Sub
End Class
