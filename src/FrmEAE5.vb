''' <summary>
''' Lists Emp_B rows filtered by a date range and optional combo filters, shows totals of SSum and
''' SPaid, and lets the user delete, edit or print the listed rows. Reading_Record turns the filter
''' controls into a WHERE clause kept in SWhere, and Flex_Ref uses it to fill DT, bind DG and query
''' the totals. P03_Click reuses the same SWhere to recompute totals after deleting. Is_SP stays
''' False while Me_Load fills the combos, so their change events cause no reloads until loading ends
''' and Flex_Ref runs once. Editing passes the row through T_UUID, New_Edit(27) and Is_Save(27) to
''' FrmENE5, and the grid reloads only when Is_Save(27) is True.
''' </summary>
Public Class FrmEAE5

#Region "Variables"
    ''' <summary>
    ''' WHERE clause last built by Reading_Record; P03_Click reuses it so recomputed totals match
    ''' the filter that loaded the grid.
    ''' </summary>
    Private SWhere As String

    ''' <summary>
    ''' DS serves the totals and lookup queries and is cleared after each use; DT holds the rows
    ''' bound to DG.
    ''' </summary>
    Dim DS As New DataSet
    Dim DT As New DataTable

    ''' <summary>
    ''' Guards reloads: Flex_Ref and the combo handler do nothing while this is False.
    ''' </summary>
    Private Is_SP As Boolean = False
#End Region

#Region "Labels Text"
    ''' <summary>
    ''' Captions come by index from TEmployees05 and LCommand, so Read_TEmployees(5) must run first,
    ''' as Me_Load does.
    ''' </summary>
    Private Sub C_Labels()
        Call SetDoubleBuffered(DG)

        Text = TEmployees05(0) & " ..."

        Label3.Text = TEmployees05(1) & " : "
        Label4.Text = TEmployees05(2) & " : "
        Label1.Text = TEmployees05(3) & " : "

        Label6.Text = TEmployees05(4) & " : "
        Label7.Text = TEmployees05(5) & " : "
        Label16.Text = TEmployees05(6) & " : "

        Label5.Text = TEmployees05(7) & " : "
        Label2.Text = TEmployees05(8) & " : "

        TSum.ToolTipText = TEmployees05(9)
        TPaid.ToolTipText = TEmployees05(24)

        GroupBox1.Text = " " & LCommand(24) & " "

        P01.Text = LCommand(1)
        P01.ToolTipText = LCommand(1)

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
    End Sub

#End Region

#Region "Reading Records"
    ''' <summary>
    ''' Builds the WHERE clause into S1 by reference; dates are wrapped in # for DatabaseType 1 and
    ''' in quotes otherwise, and only the non-1 types pass through Replace_Sql at the end.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        If DatabaseType = 1 Then
            S1 = " Where [LastDate] Between #" & Format$(FDate.Value, R_Date) & "# And #" & Format$(TDate.Value, R_Date) & "# And [NumRec1] = 0"
        Else
            S1 = " Where [LastDate] Between '" & Format$(FDate.Value, R_Date) & "' And '" & Format$(TDate.Value, R_Date) & "' And [NumRec1] = 0"
        End If

        If NoInv.Text <> "" Then
            ' Single quotes are doubled so a name containing one stays inside the SQL string
            ' literal.
            S1 = S1 & " And [NoInv] = '" & NoInv.Text.Replace("'", "''") & "'"
        End If
        ' Without Users_EmpChk(30), an empty Filter_Parts(10) limits rows to the user's
        ' Users_PartName or a blank NoInv, and a non-empty one is appended as given; with that
        ' flag set, no NoInv restriction is added here.
        If Filter_Parts(10) = "" And Not Users_EmpChk(30) Then
            S1 = S1 & " And ([NoInv] = '" & Replace(Users_PartName, "'", "''") & "' Or [NoInv] = '')"
        Else
            If Not Users_EmpChk(30) Then S1 = S1 & Filter_Parts(10)
        End If

        ' NumCode2's first item is blank, so SelectedIndex minus one gives the stored code: the
        ' first SalaryType1 entry (index 1) filters on 0, the third (index 3) on 2.
        If NumCode2.Text <> "" Then
            S1 = S1 & " And [NumCode2] = " & NumCode2.SelectedIndex - 1
        End If

        ' These combo values are appended without quotes, so they compare as numbers; the blank
        ' first item leaves the filter out.
        If SYear.Text <> "" Then
            S1 = S1 & " And [SYear] = " & SYear.Text
        End If

        If SWeek.Text <> "" Then
            S1 = S1 & " And [SWeek] = " & SWeek.Text
        End If

        If SMonth.Text <> "" Then
            S1 = S1 & " And [SMonth] = " & SMonth.Text
        End If

        If NumCode1.Text <> "" Then
            S1 = S1 & " And [NumCode1] = " & NumCode1.Text
        End If

        If Not Is_SP Then
            S1 = S1 & " And [Number] = 0"
        End If

        If DatabaseType <> 1 Then
            S1 = Replace_Sql(S1)
        End If
    End Sub

    ''' <summary>
    ''' Delete, edit and print need both rows in the grid and their permission flag; the P05 button
    ''' also needs a non-blank NumCode2 choice (index 0 is blank, -1 is none).
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_EmpChk(38)

        If DG.RowCount > 0 Then
            P03.Enabled = Users_EmpChk(39)
            P04.Enabled = Users_EmpChk(37)
            P06.Enabled = Users_EmpChk(40)
        Else
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
        End If

        If NumCode2.SelectedIndex < 1 Then
            P05.Enabled = False
        End If

        ' Clipboard copying follows the print button, so a user who cannot print cannot copy the
        ' grid either.
        If P06.Enabled Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
    ''' <summary>
    ''' Reloads the grid. Column indexes below follow the SELECT list order (0 UUID hidden, 5 SSum,
    ''' 6 SPaid, 7 LastDate, 8 NoInv, 9 Note), and P03_Click reads columns 0, 7 and 8 the same way,
    ''' so changing the list means changing both.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Not Is_SP Then Exit Sub

        ' The grid is detached from DT before the table is refilled and bound again.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing

        Me.Cursor = Cursors.WaitCursor

        Call Reading_Record(SWhere)

        Call Read_To_DataTable("SELECT [UUID], [SYear], [SMonth], [SWeek], [NumCode1], [SSum], [SPaid], [LastDate], [NoInv], [Note] FROM Emp_B" & SWhere & " Order By [SYear], [SMonth], [SWeek], [NumCode1]", DT)
        ' Stores a UUID-only query with the same filter and ordering, so its rows come back in the
        ' grid's order.
        GSearch(25) = "SELECT [UUID] FROM [Emp_B]" & SWhere & " Order By [SYear], [SMonth], [SWeek], [NumCode1]"
        If DatabaseType <> 1 Then
            GSearch(25) = Replace_Sql(GSearch(25))
        End If

        DG.DataSource = DT
        S_Enabled()

        DG.Columns(1).HeaderText = TEmployees05(11)
        DG.Columns(2).HeaderText = TEmployees05(6)
        DG.Columns(3).HeaderText = TEmployees05(5)
        DG.Columns(4).HeaderText = TEmployees05(7)
        DG.Columns(5).HeaderText = TEmployees05(10)
        DG.Columns(6).HeaderText = TEmployees05(25)
        DG.Columns(7).HeaderText = TEmployees05(12)
        DG.Columns(8).HeaderText = TEmployees05(4)
        DG.Columns(9).HeaderText = TEmployees05(13)

        DG.Columns(0).Visible = False

        DG.Columns(1).Width = 60
        DG.Columns(2).Width = 60
        DG.Columns(3).Width = 60
        DG.Columns(4).Width = 60
        DG.Columns(5).Width = 100
        DG.Columns(6).Width = 100
        DG.Columns(7).Width = 90
        DG.Columns(8).Width = 100

        DG.Columns(5).DefaultCellStyle.Format = Users_Format
        DG.Columns(6).DefaultCellStyle.Format = Users_Format

        DG.Columns(9).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        ' The sums are read through Val of their text, so a null sum gives 0; the value is rounded
        ' to Users_Digits and then formatted, e.g. 1234.567 with 2 digits shows as 1234.57.
        If DG.RowCount > 0 Then
            Call Read_To_DataSet("Select Sum([SSum]) AS SMaden, Sum([SPaid]) AS SDaen From [Emp_B]" & SWhere, "Emp_B", DS)
            If DS.Tables("Emp_B").Rows.Count > 0 Then
                TSum.Text = TEmployees05(9) & " : " & Format$(Math.Round(Val(DS.Tables("Emp_B").Rows(0).Item("SMaden").ToString), Users_Digits), Users_Format)
                TPaid.Text = TEmployees05(24) & " : " & Format$(Math.Round(Val(DS.Tables("Emp_B").Rows(0).Item("SDaen").ToString), Users_Digits), Users_Format)
            Else
                TSum.Text = TEmployees05(9) & " : 0"
                TPaid.Text = TEmployees05(24) & " : 0"
            End If
            DS.Clear()
        Else
            TSum.Text = TEmployees05(9) & " : 0"
            TPaid.Text = TEmployees05(24) & " : 0"
        End If

        ' Each total label takes a third of the SubTotal strip's width.
        TSum.Width = SubTotal.Width / 3
        TPaid.Width = SubTotal.Width / 3

        Me.Cursor = Cursors.Default
    End Sub
#End Region

#Region "Grid Formatting"
    ''' <summary>
    ''' Sets the grid-wide colors on each formatted cell: light blue rows alternating with white
    ''' ones.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightBlue
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
#End Region

#Region "FName_KeyDown"
    ''' <summary>
    ''' Esc closes the form and F5 reloads the grid.
    ''' </summary>
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
#End Region

#Region "Start Form"
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call Read_TEmployees(5)
        Call C_Labels()

        ' Kept False while the combos are filled so adding items does not start a reload.
        Is_SP = False
        Call Read_Text(SYear, "Emp_B", "SYear")

        Call Get_Dates_As_Name(FDate.Value, TDate.Value, "Emp_B", "LastDate", "")
        Call Read_PartName(NoInv, "Emp_B", "NoInv")

        ' Each combo starts with a blank item, which Reading_Record reads as "no filter";
        ' NumCode2's minus-one offset depends on it.
        NumCode1.Items.Add("")
        SWeek.Items.Add("")
        NumCode2.Items.Add("")
        SMonth.Items.Add("")

        For I = 1 To 12
            SMonth.Items.Add(I)
        Next

        For I = 1 To 53
            SWeek.Items.Add(I)
        Next

        ' Day numbers run from 1 to 366 so a leap year's last day fits.
        For I = 1 To 366
            NumCode1.Items.Add(I)
        Next

        NumCode2.Items.Add(SalaryType1(1))
        NumCode2.Items.Add(SalaryType1(2))
        NumCode2.Items.Add(SalaryType1(3))

        ' Reloads are allowed again only after all combos are filled; the single Flex_Ref below
        ' does the first load.
        Is_SP = True

        Call Flex_Ref()
    End Sub
#End Region

#Region "Close Form"
    ''' <summary>
    ''' Empties the loaded rows when the form closes.
    ''' </summary>
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Close()
    End Sub
#End Region

#Region "Delete Record"
    ''' <summary>
    ''' For each selected row, skips it with a message when Check_For_Quarter returns True for its
    ''' LastDate or Check_For_PartName rejects its NoInv; otherwise it undoes the payment and
    ''' removes the row from the grid.
    ''' </summary>
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        On Error Resume Next
        If Check_Sync(True) Then Exit Sub

        ' The confirmation is asked only when Users_Check(1) is set; otherwise deletion goes
        ' ahead.
        If Users_Check(1) Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle)
        Else
            T_NumRec = vbYes
        End If
        If T_NumRec = vbYes Then
            Me.Cursor = Cursors.WaitCursor
            ' Open_Net runs once before the loop and Close_Net once after it.
            Call Open_Net()
            For Each row As DataGridViewRow In DG.SelectedRows
                If Check_For_Quarter(CDate(DG.Item(7, row.Index).Value)) Then
                    MsgBox(LMessage(235), MsgBoxStyle.Exclamation, STitle)
                Else
                    If Not Check_For_PartName(DG.Item(8, row.Index).Value, True) Then
                        MsgBox(LMessage(229), MsgBoxStyle.Exclamation, STitle)
                    Else
                        ' T_UUID is reused: the grid UUID here, then the record's NumRec2 link,
                        ' then the Emp_B UUID again at the reset further down, so this order
                        ' matters.
                        T_UUID = DG.Item(0, row.Index).Value
                        Last_UUID_History = DG.Item(0, row.Index).Value

                        Call Read_To_DataSet("SELECT * FROM Emp_B Where UUID = '" & T_UUID & "'", "Emp_B", DS)
                        tTPay = DS.Tables("Emp_B").Rows(0).Item("Name1").ToString
                        T_UUID = DS.Tables("Emp_B").Rows(0).Item("NumRec2").ToString
                        ' A non-empty NumRec2 links an ACC_D record: it is logged in the history,
                        ' its balances are removed, and that ACC_D row and the Stock_D rows whose
                        ' NumInv matches are deleted.
                        If T_UUID <> "" Then
                            Call Read_To_DataSet("SELECT * FROM ACC_D Where UUID = '" & T_UUID & "'", "ACC_D", DS)
                            tNoInv = DS.Tables("ACC_D").Rows(0).Item("NoInvE").ToString
                            Call History_Check(161, tTPay, tNoInv, DS.Tables("ACC_D").Rows(0).Item("Maden").ToString & " " & DS.Tables("ACC_D").Rows(0).Item("Money").ToString)

                            Call RemoveVouchersAccountsBalance(T_UUID, 0, "")
                            Call DataDelete("ACC_D", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                            Call DataDelete("Stock_D", " Where NumInv = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                        Else
                            tNoInv = ""
                            Call History_Check(161, tTPay, tNoInv, "")
                        End If

                        T_UUID = DS.Tables("Emp_B").Rows(0).Item("UUID").ToString
                        ' Rased2 is listed first so it is lowered by the old SPaid before SPaid is
                        ' zeroed; Rased2 500 and SPaid 200 become 300 and 0.
                        Call DataUpDate("Emp_C", "[Rased2] = [Rased2] - [SPaid], [SPaid] = 0", " Where C_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                        ' The Emp_B row stays; only its payment, Name3 and NumRec2 link are
                        ' cleared.
                        Call DataUpDate("Emp_B", "[SPaid] = 0, [Name3] = '', [NumRec2] = ''", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False)

                        Application.DoEvents()
                        DG.Rows.RemoveAt(row.Index)
                        Call Close_History()

                        DS.Clear()
                    End If
                End If
            Next

            Me.Cursor = Cursors.Default
            S_Enabled()
            Call Close_Net()

            ' Totals are recomputed with the stored SWhere instead of reloading the whole grid.
            If DG.RowCount > 0 Then
                Call Read_To_DataSet("Select Sum([SSum]) AS SMaden, Sum([SPaid]) AS SDaen From [Emp_B]" & SWhere, "Emp_B", DS)
                If DS.Tables("Emp_B").Rows.Count > 0 Then
                    TSum.Text = TEmployees05(9) & " : " & Format$(Math.Round(Val(DS.Tables("Emp_B").Rows(0).Item("SMaden").ToString), Users_Digits), Users_Format)
                    TPaid.Text = TEmployees05(24) & " : " & Format$(Math.Round(Val(DS.Tables("Emp_B").Rows(0).Item("SDaen").ToString), Users_Digits), Users_Format)
                Else
                    TSum.Text = TEmployees05(9) & " : 0"
                    TPaid.Text = TEmployees05(24) & " : 0"
                End If
                DS.Clear()
            Else
                TSum.Text = TEmployees05(9) & " : 0"
                TPaid.Text = TEmployees05(24) & " : 0"
            End If
        End If
    End Sub
#End Region

#Region "Edit Record"
    ''' <summary>
    ''' Also runs on a grid double-click; the current row's UUID goes to FrmENE5 through T_UUID, and
    ''' New_Edit(27) carries whether editing is allowed.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub

        Dim F1 As New FrmENE5

        DG.Focus()
        New_Edit(27) = P04.Enabled
        Is_Save(27) = False
        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
        ' Users_Check(10) opens the editor without blocking; otherwise ShowDialog waits, so the
        ' Is_Save(27) check runs after the editor closes.
        If Users_Check(10) Then
            F1.Show(Me)
        Else
            F1.ShowDialog(Me)
        End If

        If Is_Save(27) Then
            Flex_Ref()
        End If
    End Sub
#End Region

#Region "Printing"
    ''' <summary>
    ''' Header and Footer are set before printing; the footer repeats both total labels.
    ''' </summary>
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Header = "* " & TEmployees05(0) & " *"
        Footer = TSum.Text & Space(4) & TPaid.Text

        Call ClassPrinterE.Print_DataGridView(DG)
    End Sub
#End Region

#Region "Combo_SelectedIndexChanged"
    ''' <summary>
    ''' Resets the date range through Get_Dates_As_Name, then reloads.
    ''' </summary>
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Call Get_Dates_As_Name(FDate.Value, TDate.Value, "Emp_B", "LastDate", "")
        Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' One handler for every filter combo; it reloads only once Me_Load has set Is_SP.
    ''' </summary>
    Private Sub SYear_SelectedIndexChanged(sender As Object, e As EventArgs) Handles NoInv.SelectedIndexChanged, SYear.SelectedIndexChanged, SWeek.SelectedIndexChanged, SMonth.SelectedIndexChanged, NumCode2.SelectedIndexChanged, NumCode1.SelectedIndexChanged
        If Is_SP Then Flex_Ref()
    End Sub
#End Region

#Region "Filter Dates"
    Private Sub NoInv_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles NoInv.KeyDown, TDate.KeyDown, FDate.KeyDown
        ' Key code 13 is Enter.
        If e.KeyCode = 13 Then Call Flex_Ref()
    End Sub
#End Region

#Region "DG_KeyDown"
    ''' <summary>
    ''' Enter opens the editor the same way as P04_Click; suppressing the key press stops the grid
    ''' from also moving to the next row.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True

            Dim F1 As New FrmENE5
            T_UUID = DG(0, DG.CurrentRow.Index).Value
            New_Edit(27) = P04.Enabled
            Is_Save(27) = False
            If Users_Check(10) Then
                F1.Show(Me)
            Else
                F1.ShowDialog(Me)
            End If
            If Is_Save(27) Then
                Flex_Ref()
            End If
        End If
    End Sub
#End Region

End Class
