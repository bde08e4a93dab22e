''' <summary>
''' A form that lists rows of the Stock_F table in a grid, narrowed by a date range, search boxes,
''' check boxes and the user's Users_CheckL flags, and lets the user add, open, delete, renumber,
''' print and export them. Me_Load copies shared globals (tNoInv, tCodeInv, tColor, gStr) into
''' fields, keeps Is_SP False while controls are filled so their change events do not query, then
''' calls Auto_Size and Flex_Ref once. Flex_Ref is the single refresh path: Reading_Record builds
''' the WHERE text into SWhere, and SWhere plus TSFilter drive both the grid query and the totals
''' query. Child forms receive their input through globals (T_UUID, tNoInv, tCodeInv, New_Edit(15))
''' and report back through Is_Save(15) and PassGo. A CodeInv of 18 switches the field set number,
''' the grid column indexes, the totals labels and which search controls are shown.
''' </summary>
Public Class FrmSAE30
    ''' <summary>
    ''' Copied from Coll_Rec.Shortcut1 on load; it is matched exactly against [NoInv] in every grid
    ''' query and handed to the edit form through tNoInv.
    ''' </summary>
    Dim NoInv As String
    ''' <summary>
    ''' Read by DG_CellFormatting at fixed offsets 0, 5 and 10, three characters each, so a value
    ''' such as "255, 240, 200" gives the colour 255, 240, 200 and each part must be written with
    ''' three digits.
    ''' </summary>
    Dim SColor As String
    Dim MeText As String
    Dim DS As New DataSet
    ''' <summary>
    ''' Copied from tCodeInv on load; 18 selects the alternate layout, and 16 or 17 make P11 also
    ''' maintain ACC_D and ACC_E rows.
    ''' </summary>
    Dim CodeInv As Integer
    Dim DT As New DataTable
    Dim Coll_Rec As Coll_Recs
    ''' <summary>
    ''' Guard for the refresh handlers: Flex_Ref returns at once while this is False, which Me_Load
    ''' relies on while it fills the combo boxes and dates.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' These five list boxes are never shown; they are parallel lists in which index i of each
    ''' describes the same grid column, and Get_Fields keeps index 0 for the hidden UUID column.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' Extra SQL appended after SWhere in every query; empty on load and replaced by SFilter when
    ''' the filter dialog sets PassGo.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' Holds the WHERE clause from the last Flex_Ref so P03 can recompute totals after deleting
    ''' without rebuilding it.
    ''' </summary>
    Dim SWhere As String
    ''' <summary>
    ''' Passed to Read_Records in Get_Fields and spliced into the SELECT after [UUID] in Flex_Ref,
    ''' so the grid columns follow [UUID] and then this list.
    ''' </summary>
    Dim STable As String

    ''' <summary>
    ''' Applies the text tables to the labels, check boxes and buttons; it needs TInvoices05 loaded
    ''' first, which Auto_Size does by calling Read_TInvoices(5) just before. Some buttons take a
    ''' different LCommand entry for their tooltip than for their text.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Label8.Text = TInvoices05(1) & " : "
        Label7.Text = TInvoices05(2) & " : "
        Label3.Text = TInvoices05(3) & " : "
        Label4.Text = TInvoices05(4) & " : "
        Label5.Text = TInvoices05(5) & " : "
        Label9.Text = TInvoices05(6) & " : "
        Label2.Text = TInvoices05(7) & " : "
        Label1.Text = TInvoices05(8) & " : "
        CheckBox1.Text = TInvoices05(9)
        CheckBox2.Text = TInvoices05(10)
        CheckBox3.Text = TInvoices05(11)
        CheckBox4.Text = TInvoices05(12)
        CheckBox5.Text = TInvoices05(13)

        TQty.ToolTipText = TInvoices05(14)
        STotal1.ToolTipText = TInvoices05(17)
        STotal2.ToolTipText = TInvoices05(17)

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
        P11.ToolTipText = LCommand(104)
    End Sub

    ''' <summary>
    ''' Builds the WHERE clause into S1 by reference. Date bounds are inclusive; for DatabaseType 1
    ''' the dates are wrapped in # marks, otherwise in quotes, both formatted with R_Date.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        'On Error Resume Next
        If DatabaseType = 1 Then
            S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If
        ' Each search box becomes a Like '%text%' test with single quotes doubled, so a note of
        ' O'Neil becomes '%O''Neil%', and an empty box gives Like '%%'. NoInv and CodeInv are
        ' exact matches, and SSP(8) is appended as is.
        S1 = S1 & " And [Code] Like '%" & Replace(SCode.Text, "'", "''") & "%' And [Name] Like '%" & Replace(SName.Text, "'", "''") & "%' And [Note] Like '%" & Replace(Note.Text, "'", "''") &
        "%' And [CCode] Like '%" & Replace(CCode.Text, "'", "''") & "%' And [Customer] Like '%" & Replace(Customer.Text, "'", "''") &
        "%' And [SalesMan] Like '%" & Replace(SalesMan.Text, "'", "''") & "%' And [NumInv] Like '%" & Replace(NumInv.Text, "'", "''") & "%' And [NoInv] = '" & NoInv & "' And [CodeInv] = " & CodeInv & SSP(8)
        ' The TPayE combo only narrows the rows when it has text.
        If TPayE.Text <> "" Then
            S1 = S1 & " And [TPayE] = '" & Replace(TPayE.Text, "'", "''") & "'"
        End If

        ' When Users_CheckL(70) is False: an empty Filter_Parts(7) limits rows to the user's own
        ' part name or an empty TPayE, while a non-empty one is appended as is. When it is True,
        ' no TPayE limit is added here.
        If Filter_Parts(7) = "" And Not Users_CheckL(70) Then
            S1 = S1 & " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '')"
        Else
            If Not Users_CheckL(70) Then S1 = S1 & Filter_Parts(7)
        End If

        ' Users_CheckL(87) False forces Send False and Users_CheckL(88) False forces Send True; if
        ' both are False both tests are added and no row can match. Access (type 1) takes bare
        ' True/False, other databases quoted strings.
        If Not Users_CheckL(87) And Not DatabaseType = 1 Then S1 = S1 & " And [Send] = 'False'"
        If Not Users_CheckL(87) And DatabaseType = 1 Then S1 = S1 & " And [Send] = False"
        If Not Users_CheckL(88) And Not DatabaseType = 1 Then S1 = S1 & " And [Send] = 'True'"
        If Not Users_CheckL(88) And DatabaseType = 1 Then S1 = S1 & " And [Send] = True"

        ' Each checked box adds one test; checking both CheckBox1 and CheckBox2, or both CheckBox3
        ' and CheckBox4, adds opposite tests and empties the grid. CheckBox5 only adds a test when
        ' checked.
        If CheckBox1.Checked And Not DatabaseType = 1 Then S1 = S1 & " And [Send] = 'True'"
        If CheckBox1.Checked And DatabaseType = 1 Then S1 = S1 & " And [Send] = True"
        If CheckBox2.Checked And Not DatabaseType = 1 Then S1 = S1 & " And [Send] = 'False'"
        If CheckBox2.Checked And DatabaseType = 1 Then S1 = S1 & " And [Send] = False"
        If CheckBox3.Checked And Not DatabaseType = 1 Then S1 = S1 & " And [Audit] = 'True'"
        If CheckBox3.Checked And DatabaseType = 1 Then S1 = S1 & " And [Audit] = True"
        If CheckBox4.Checked And Not DatabaseType = 1 Then S1 = S1 & " And [Audit] = 'False'"
        If CheckBox4.Checked And DatabaseType = 1 Then S1 = S1 & " And [Audit] = False"

        If CheckBox5.Checked And Not DatabaseType = 1 Then S1 = S1 & " And [SP] = 'True'"
        If CheckBox5.Checked And DatabaseType = 1 Then S1 = S1 & " And [SP] = True"

        If Not Is_SP Then S1 = S1 & " And [Number] = 0"
        ' Replace_Sql runs last so it sees the whole clause built above.
        If Not DatabaseType = 1 Then S1 = Replace_Sql(S1)
    End Sub

    ''' <summary>
    ''' Rebuilds the column description lists from scratch. Index 0 is seeded as UUID with width 0
    ''' and empty captions so that the lists line up with the SELECT, which always puts [UUID]
    ''' first; Read_Records then adds the rest from field set 119 when CodeInv is 18, otherwise 117.
    ''' </summary>
    Private Sub Get_Fields()
        'On Error Resume Next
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

        If CodeInv = 18 Then
            Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 119)
        Else
            Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 117)
        End If
    End Sub

    ''' <summary>
    ''' Order matters: Read_TInvoices(5) must come before C_Labels, and Get_Fields before the first
    ''' Flex_Ref. The form is sized from FrmMain with a 20-pixel margin.
    ''' </summary>
    Private Sub Auto_Size()
        Read_TInvoices(5)
        C_Labels()
        Get_Fields()
        Top = 20
        Left = 20
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40
        CheckBox5.Visible = Users_CheckL(86)

        ' The boxes hidden here are still read by Reading_Record, so they still add Like tests
        ' with whatever text they hold.
        If CodeInv = 18 Then
            STotal2.Visible = False
            SCode.Visible = False
            SName.Visible = False
            Label4.Visible = False
            Label5.Visible = False
            CCode.Visible = False
            Customer.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Splits SubTotal's width into three equal status labels; the Double result is rounded to the
    ''' Integer Width, so 301 gives 100 each.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        TQty.Width = SubTotal.Width / 3
        STotal1.Width = SubTotal.Width / 3
        STotal2.Width = SubTotal.Width / 3
    End Sub

    ''' <summary>
    ''' P05 depends only on Users_CheckL(83); the buttons that act on rows need at least one grid
    ''' row and are otherwise disabled.
    ''' </summary>
    Private Sub S_Enabled()
        'On Error Resume Next
        P05.Enabled = Users_CheckL(83)
        If DG.RowCount > 0 Then
            P11.Enabled = Users_CheckL(0)
            P03.Enabled = Users_CheckL(84)
            P04.Enabled = Users_CheckL(82)
            P06.Enabled = Users_CheckL(85)
            P09.Enabled = Users_CheckL(85)
        Else
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P11.Enabled = False
        End If

        ' Set after the If, so P08's final state depends only on Users_CheckL(0), whatever the row
        ' count.
        P08.Enabled = Users_CheckL(0)
        ' Clipboard copying from the grid follows P06 (print), so a user who cannot print cannot
        ' copy rows either.
        If P06.Enabled Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub

    ''' <summary>
    ''' The single refresh path. It unbinds the grid before DT is refilled, rebuilds SWhere, reloads
    ''' the rows in [Date], [NumB] order, rebinds, updates the buttons and column captions, then
    ''' computes the count and totals over the same filter.
    ''' </summary>
    Private Sub Flex_Ref()
        'On Error Resume Next
        If Not Is_SP Then Exit Sub

        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing

        Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        Read_To_DataTable("SELECT [UUID], " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", DT)
        ' Stores a UUID-only query with the same filter and order in the shared GSearch(14); it is
        ' passed through Replace_Sql separately because TSFilter and the rest of the statement
        ' were not part of SWhere when it was processed.
        GSearch(14) = "SELECT [UUID] FROM [Stock_F]" & SWhere & TSFilter & " Order By [Date], [NumB]"
        If Not DatabaseType = 1 Then GSearch(14) = Replace_Sql(GSearch(14))
        DG.DataSource = DT

        S_Enabled()

        ' Applies the captions and widths from the parallel lists; they must match the column
        ' order from Get_Fields.
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        If DG.RowCount > 0 Then
            TQty.Text = TInvoices05(14) & " : " & DG.Rows.Count
            ' Sums over the whole filter in the database, not over the grid. When the sum has no
            ' value, ToString gives an empty string and Val returns 0; a sum of 1234.567 with
            ' Users_Digits 2 shows as 1234.57 in Users_Format.
            Read_To_DataSet("Select Sum([Total]) AS STotal1, Sum([SolNet]) AS STotal2 From [Stock_F]" & SWhere & TSFilter, "Stock_F", DS)
            If DS.Tables("Stock_F").Rows.Count > 0 Then
                If CodeInv = 18 Then
                    STotal1.Text = TInvoices05(17) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal1").ToString), Users_Digits), Users_Format)
                Else
                    STotal1.Text = TInvoices05(15) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal1").ToString), Users_Digits), Users_Format)
                    STotal2.Text = TInvoices05(16) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal2").ToString), Users_Digits), Users_Format)
                End If
            Else
                If CodeInv = 18 Then
                    STotal1.Text = TInvoices05(17) & " : 0"
                Else
                    STotal1.Text = TInvoices05(15) & " : 0"
                    STotal2.Text = TInvoices05(16) & " : 0"
                End If
            End If
            ' Empties the shared DS so the next read into its Stock_F table starts from no rows.
            DS.Clear()
        Else
            TQty.Text = TInvoices05(14) & " : 0"
            If CodeInv = 18 Then
                STotal1.Text = TInvoices05(17) & " : 0"
            Else
                STotal1.Text = TInvoices05(15) & " : 0"
                STotal2.Text = TInvoices05(16) & " : 0"
            End If
        End If
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Runs for every cell painted and resets the grid-wide styles each time: ordinary rows take
    ''' SColor and alternating rows white.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.FromArgb(SColor.Substring(0, 3), SColor.Substring(5, 3), SColor.Substring(10, 3))
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Escape closes the form and F5 reloads the grid through Flex_Ref.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
        If e.KeyCode = Keys.F5 Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Read_Coll_Rec fills Coll_Rec from the global tNoInv and tCodeInv, which the opener must set
    ''' before showing this form. Is_SP stays False until the combos and dates are filled so their
    ''' events do not query early; it is then set True and Flex_Ref runs once.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Read_Coll_Rec(0, tNoInv, tCodeInv, Coll_Rec)

        MeText = gStr
        Is_SP = False
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 1)
        NoInv = Coll_Rec.Shortcut1
        SColor = tColor
        CodeInv = tCodeInv

        Read_PartName(TPayE, "Stock_F", "TPayE")
        TSFilter = ""
        Read_FSalesMan(SalesMan, CodeInv)

        Auto_Size()
        Text = MeText & " ..."
        Is_SP = True
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Empties the grid's table as the form closes.
    ''' </summary>
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Close()
    End Sub

    ''' <summary>
    ''' Opens the filter dialog for the same field set as Get_Fields (119 or 117) via T_NumRec; only
    ''' when it sets PassGo is SFilter taken as the new TSFilter and the grid reloaded.
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        If CodeInv = 18 Then
            T_NumRec = 119
            FrmFilterE.ShowDialog(Me)
        Else
            T_NumRec = 117
            FrmFilterE.ShowDialog(Me)
        End If
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected rows and everything keyed to them. A True from Check_Sync(True) aborts;
    ''' the Yes/No prompt only appears when Users_Check(1) is True, otherwise Yes is assumed, and
    ''' T_NumRec is reused to hold the answer.
    ''' </summary>
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        'On Error Resume Next
        If Check_Sync(True) Then Exit Sub
        If Users_Check(1) Then
            T_NumRec = MsgBox(LMessage(6), vbCritical + vbYesNo, STitle)
        Else
            T_NumRec = vbYes
        End If
        If T_NumRec = vbYes Then
            Cursor = Cursors.WaitCursor
            Open_Net()
            ' When Users_Check(27) is False, each row is checked for its quarter and part name
            ' first; a row that fails shows a message and is skipped. The checked columns are
            ' fixed indexes (9 and 8 for CodeInv 18, else 15 and 14), so they depend on the column
            ' order from Get_Fields.
            For Each DataGridRow As DataGridViewRow In DG.SelectedRows
                If CodeInv = 18 And Not Users_Check(27) Then
                    If Check_For_Quarter(DG(9, DataGridRow.Index).Value) Then
                        MsgBox(LMessage(235), vbExclamation, STitle)
                        Continue For
                    End If

                    If Not Check_For_PartName(DG(8, DataGridRow.Index).Value, True) Then
                        MsgBox(LMessage(229), vbExclamation, STitle)
                        Continue For
                    End If
                Else
                    If Not CodeInv = 18 And Not Users_Check(27) Then
                        If Check_For_Quarter(DG(15, DataGridRow.Index).Value) Then
                            MsgBox(LMessage(235), vbExclamation, STitle)
                            Continue For
                        End If

                        If Not Check_For_PartName(DG(14, DataGridRow.Index).Value, True) Then
                            MsgBox(LMessage(229), vbExclamation, STitle)
                            Continue For
                        End If
                    End If
                End If

                ' Column 0 is the hidden UUID column seeded by Get_Fields; every delete below is
                ' keyed on this value.
                T_UUID = DG(0, DataGridRow.Index).Value

                Last_UUID_History = DG(0, DataGridRow.Index).Value

                ' Rereads the full record to get NumInv, NoInvE and the text recorded in the
                ' history entry.
                Read_To_DataSet("SELECT * FROM [Stock_F] Where UUID = '" & T_UUID & "'", "Stock_F", DS)

                tTPay = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString
                tNoInv = DS.Tables("Stock_F").Rows(0).Item("NoInvE").ToString
                If CodeInv = 18 Then
                    History_Check(87, tTPay, tNoInv, DS.Tables("Stock_F").Rows(0).Item("Note").ToString & " - " & DS.Tables("Stock_F").Rows(0).Item("Total").ToString)
                Else
                    History_Check(87, tTPay, tNoInv, DS.Tables("Stock_F").Rows(0).Item("Name").ToString & " - " & DS.Tables("Stock_F").Rows(0).Item("Total").ToString & " - " & DS.Tables("Stock_F").Rows(0).Item("SolNet").ToString)
                End If

                ' Runs before the DataDelete calls, while the record and its related rows still
                ' exist.
                RemoveItemsAndAccountsBalance(T_UUID, 0, 0, True)

                ' The same UUID is matched against a different key column in each table: UUID,
                ' H_UUID, NumInv or I_UUID.
                DataDelete("ACC_D", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                DataDelete("Stock_F", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                DataDelete("Stock_H", " Where H_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                DataDelete("Stock_D", " Where NumInv = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                DataDelete("Stock_I", " Where I_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                DataDelete("Stock_J", " Where NumInv = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                System.Windows.Forms.Application.DoEvents()

                ' The grid row is removed directly instead of reloading, so the count and totals
                ' below are recomputed separately.
                DG.Rows.RemoveAt(DataGridRow.Index)

                Close_History()
                ' Empties DS before the next pass reads its record into the same Stock_F table.
                DS.Clear()
            Next DataGridRow

            Cursor = Cursors.Default
            ' S_Enabled runs after the loop so the row buttons follow the new row count; Close_Net
            ' pairs with the Open_Net above.
            S_Enabled()
            Close_Net()

            ' Same count and totals logic as Flex_Ref, using the stored SWhere and TSFilter;
            ' changes to one should be made to both.
            If DG.RowCount > 0 Then
                TQty.Text = TInvoices05(14) & " : " & DG.Rows.Count
                Read_To_DataSet("Select Sum([Total]) AS STotal1, Sum([SolNet]) AS STotal2 From [Stock_F]" & SWhere & TSFilter, "Stock_F", DS)
                If DS.Tables("Stock_F").Rows.Count > 0 Then
                    If CodeInv = 18 Then
                        STotal1.Text = TInvoices05(17) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal1").ToString), Users_Digits), Users_Format)
                    Else
                        STotal1.Text = TInvoices05(15) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal1").ToString), Users_Digits), Users_Format)
                        STotal2.Text = TInvoices05(16) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal2").ToString), Users_Digits), Users_Format)
                    End If
                Else
                    If CodeInv = 18 Then
                        STotal1.Text = TInvoices05(17) & " : 0"
                    Else
                        STotal1.Text = TInvoices05(15) & " : 0"
                        STotal2.Text = TInvoices05(16) & " : 0"
                    End If
                End If
                DS.Clear()
            Else
                TQty.Text = TInvoices05(14) & " : 0"
                If CodeInv = 18 Then
                    STotal1.Text = TInvoices05(17) & " : 0"
                Else
                    STotal1.Text = TInvoices05(15) & " : 0"
                    STotal2.Text = TInvoices05(16) & " : 0"
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Also handles grid double-clicks. It needs a current row, passes its UUID and the form's
    ''' NoInv and CodeInv through globals, and sets New_Edit(15) from P04.Enabled even when the grid
    ''' raised the event.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        'On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim NewForm As New FrmVELLANO30

        DG.Focus()
        tNoInv = NoInv
        tCodeInv = CodeInv

        Is_Save(15) = False
        New_Edit(15) = P04.Enabled

        T_UUID = DG(0, DG.CurrentRow.Index).Value

        ' When Users_Check(10) is True the form opens modeless and Show returns at once; only the
        ' modal ShowDialog path waits for the form to close before Is_Save(15) is read.
        If Users_Check(10) Then
            NewForm.Show(Me)
        Else
            NewForm.ShowDialog(Me)
        End If
        If Is_Save(15) Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Opens the same edit form for a new record: an empty T_UUID and New_Edit(15) True, with a
    ''' reload only if the form sets Is_Save(15).
    ''' </summary>
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        'On Error Resume Next
        Dim NewForm As New FrmVELLANO30
        Is_Save(15) = False
        New_Edit(15) = True
        T_UUID = ""
        tNoInv = NoInv
        tCodeInv = CodeInv

        If Users_Check(10) Then
            NewForm.Show(Me)
        Else
            NewForm.ShowDialog(Me)
        End If

        If Is_Save(15) Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Header and Footer are shared globals used when ClassPrinterE prints the grid; the footer
    ''' includes STotal2 even when it is hidden.
    ''' </summary>
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Header = "* " & MeText & " *"
        Footer = TQty.Text & "    " & STotal1.Text & "    " & STotal2.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub

    ''' <summary>
    ''' Get_Dates with 0, unlike the 1 used on load, sets the date range again before the reload.
    ''' </summary>
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' After the field settings dialog sets PassGo, Get_Fields must rebuild the column lists before
    ''' Flex_Ref, because both the SELECT columns and the captions come from them.
    ''' </summary>
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        If CodeInv = 18 Then
            T_NumRec = 119
            FrmFixedE.ShowDialog(Me)
        Else
            T_NumRec = 117
            FrmFixedE.ShowDialog(Me)
        End If
        If PassGo Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Hands the grid itself to the export dialog.
    ''' </summary>
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelE.DG = DG
        ExpExcelE.ViewHide = True
        ExpExcelE.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Renumbers this user's records in [Date], [Number] order, giving the Nth record NumB = N and
    ''' a new NumInv. The rows come from their own query, not from the grid's filters: by CodeInv
    ''' when Coll_Rec.NumInv is empty, otherwise by NoInv matched in NoInv or NoInvE.
    ''' </summary>
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        'On Error Resume Next
        If Check_Sync(True) Then Exit Sub
        Dim N_Num As Integer
        Dim NewInv As String
        Dim NewInvN As String
        Dim NoInvN As String

        If MsgBox(LMessage(19), vbQuestion + vbYesNo, STitle) = vbYes Then
            History_Check(88, "", "", "")
            N_Num = 1

            Cursor = Cursors.WaitCursor
            Open_Net()

            If Coll_Rec.NumInv = "" Then
                Read_To_DataSet("Select * From [Stock_F] Where [CodeInv] = " & CodeInv & " And [TPayE] = '" & Replace(Users_PartName, "'", "''") & "' Order by [Date], [Number]", "Stock_F", DS)
            Else
                Read_To_DataSet("Select * From [Stock_F] Where ([NoInv] = '" & NoInv & "' Or [NoInvE] = '" & NoInv &
                "') And [TPayE] = '" & Replace(Users_PartName, "'", "''") & "' Order by [Date], [Number]", "Stock_F", DS)
            End If

            For I2 As Integer = 0 To DS.Tables("Stock_F").Rows.Count - 1
                T_UUID = DS.Tables("Stock_F").Rows(I2).Item("UUID").ToString
                NoInvN = DS.Tables("Stock_F").Rows(I2).Item("NoInv").ToString
                NewInvN = DS.Tables("Stock_F").Rows(I2).Item("NumInv").ToString
                ' T_NumRec takes the record's existing Number, later written to ACC_D's NumInv.
                T_NumRec = DS.Tables("Stock_F").Rows(I2).Item("Number").ToString

                ' The new number is an optional Users_Year, then Users_PartCode, Coll_Rec.NumInv
                ' and the counter, padded by SInvQty when that is set: part code A, NumInv S,
                ' SInvQty "0000", year 0 and counter 7 give "AS0007".
                If Users_Year <> 0 And Coll_Rec.SInvQty <> "" Then
                    NewInv = Users_Year & Users_PartCode & Coll_Rec.NumInv & N_Num.ToString(Coll_Rec.SInvQty)
                Else
                    If Users_Year = 0 And Coll_Rec.SInvQty <> "" Then
                        NewInv = Users_PartCode & Coll_Rec.NumInv & N_Num.ToString(Coll_Rec.SInvQty)
                    Else
                        If Users_Year <> 0 And Coll_Rec.SInvQty = "" Then
                            NewInv = Users_Year & Users_PartCode & Coll_Rec.NumInv & N_Num
                        Else
                            NewInv = Users_PartCode & Coll_Rec.NumInv & N_Num
                        End If
                    End If
                End If

                Last_UUID_History = T_UUID
                ' For CodeInv 16 or 17 an ACC_D record with the same UUID is kept in step: created
                ' and filled from the Stock_F row when missing, otherwise updated. Either way
                ' tNumInv ends up holding its number for Stock_F's NumRec.
                If ((CodeInv = 16 Or CodeInv = 17)) Then
                    Read_To_DataSet("SELECT * FROM [ACC_D] Where [UUID] = '" & T_UUID & "'", "ACC_D", DS)
                    If Not DS.Tables("ACC_D").Rows.Count > 0 Then
                        Dim TType As Byte = 17
                        Dim NoInvTemp As String = ""
                        Dim NoInvTempE As String = ""
                        Dim TPayE As String = ""
                        Dim Number As Integer = 0
                        Dim NumB As Integer
                        Dim TPay As String = ""
                        Read_NumB_ACC_D(TType, NoInvTemp, NoInvTempE, TPayE, NumB, Number, TPay)

                        tNumInv = Add_Empty_Rec(25, "ACC_D", 20, NewInv, NoInvN, T_UUID)
                        ' SolM goes through Val and the invariant culture so the SQL always gets a
                        ' dot as the decimal separator, whatever the user's locale.
                        DataUpDate("ACC_D", "[NumInv] = " & T_NumRec & ", [NumB] = " & NumB & ", [Date] = '" & Format(CDate(DS.Tables("Stock_F").Rows(I2).Item("Date").ToString), S_Date) & "', [NoInv] = '" & Replace(DS.Tables("Stock_F").Rows(I2).Item("NoInv").ToString, "'", "''") & "', [NoInvE] = '" & Replace(DS.Tables("Stock_F").Rows(I2).Item("NoInvE").ToString, "'", "''") &
                                "', [Money] = '" & Replace(DS.Tables("Stock_F").Rows(I2).Item("Money").ToString, "'", "''") & "', [SolM] = " & Val(DS.Tables("Stock_F").Rows(I2).Item("SolM").ToString).ToString(Globalization.CultureInfo.InvariantCulture) & ", [Note] = '" & Replace(DS.Tables("Stock_F").Rows(I2).Item("Note").ToString, "'", "''") &
                                "', [NameD] = '" & Replace(DS.Tables("Stock_F").Rows(I2).Item("TPayE").ToString, "'", "''") & "', [SP] = " & Change_To_String(CBool(DS.Tables("Stock_F").Rows(I2).Item("SP").ToString)),
                                " Where [UUID] = '" & T_UUID & "'", NewInv, NoInvN, 0, False)
                    Else
                        tNumInv = DS.Tables("ACC_D").Rows(0).Item("Number").ToString
                        DataUpDate("ACC_D", "NumRec = '" & NewInv & "', NumInv = " & T_NumRec & ", [Note] = '" & Replace(DS.Tables("Stock_F").Rows(I2).Item("Note").ToString, "'", "''") & "'",
                                " Where [UUID] = '" & T_UUID & "'", NewInvN, NoInvN, 0, False)
                    End If

                    ' ACC_E rows of Type 0 that point at this record get the new number as
                    ' SNumDoc.
                    DataUpDate("ACC_E", "[SNumDoc] = '" & NewInv & "'", " Where [Type] = 0 And [NumDoc] = '" & T_UUID & "'", NewInvN, NoInvN, 0, False)
                    ' Clears the ACC_D table so the next record's existence check sees only its
                    ' own read.
                    DS.Tables("ACC_D").Clear()
                End If

                ' NumRec is written only for CodeInv 16 or 17, where tNumInv was just set above.
                DataUpDate("Stock_F", "[NumB] = " & N_Num & ", [NumInv] = '" & NewInv &
                           "'" & If(CodeInv = 16 Or CodeInv = 17, ", [NumRec] = " & tNumInv, ""), " Where [UUID] = '" & T_UUID & "'", NewInvN, NoInvN, 0, False)
                System.Windows.Forms.Application.DoEvents()

                N_Num += 1
            Next I2
            ' DS is cleared before Flex_Ref reloads the grid, and the connection is closed after
            ' it.
            DS.Clear()
            Flex_Ref()
            Close_Net()

            Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Combo changes reload only after loading has finished.
    ''' </summary>
    Private Sub SalesMan_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SalesMan.SelectedIndexChanged, TPayE.SelectedIndexChanged
        If Is_SP Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Search boxes and dates reload only on Enter, not on every keystroke.
    ''' </summary>
    Private Sub SName_KeyDown(sender As Object, e As KeyEventArgs) Handles SalesMan.KeyDown, CCode.KeyDown, Customer.KeyDown, NumInv.KeyDown, Note.KeyDown, SName.KeyDown, SCode.KeyDown, TPayE.KeyDown, FDate.KeyDown, TDate.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Each check box change reloads, but only after loading has finished.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox5.CheckedChanged
        If Is_SP Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Enter on the grid opens the current row the same way as P04; SuppressKeyPress also marks the
    ''' key handled.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        'On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True

            Dim NewForm As New FrmVELLANO30
            tNoInv = NoInv
            tCodeInv = CodeInv

            Is_Save(15) = False
            New_Edit(15) = P04.Enabled

            T_UUID = DG(0, DG.CurrentRow.Index).Value

            If Users_Check(10) Then
                NewForm.Show(Me)
            Else
                NewForm.ShowDialog(Me)
            End If
            If Is_Save(15) Then
                Flex_Ref()
            End If
        End If
    End Sub
End Class
