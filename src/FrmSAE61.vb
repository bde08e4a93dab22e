''' <summary>
''' Lists Stock_F invoices for one invoice kind (CodeInv) and series (NoInv) in a grid. The grid is
''' filtered by a date range, text boxes, check boxes and permission flags, and shows count, total,
''' paid and balance below it. Me_Load reads globals set by the caller, sets the labels and the
''' column layout (Get_Fields fills STable and four parallel ListBoxes), then turns Is_SP on and
''' calls Flex_Ref. Flex_Ref has Reading_Record rebuild the WHERE clause into SWhere and reloads DT.
''' The toolbar buttons add, edit, delete, print, export, report, renumber and, for codes 24 and 26
''' under Users_Check(32), upload. They pass data through globals such as T_UUID, tNoInv and
''' tCodeInv, and several call Flex_Ref afterwards; DS is a scratch DataSet shared by these actions
''' and emptied after use.
''' </summary>
Public Class FrmSAE61
    ''' <summary>
    ''' NoInv comes from Sum_Rec.Shortcut1 and is matched exactly in every list query. SColor holds
    ''' the grid back colour read by DG_CellFormatting. MeText is the window caption, also reused as
    ''' the print header.
    ''' </summary>
    Dim NoInv, SColor, MeText As String
    ''' <summary>
    ''' Scratch DataSet reused for totals, deletion, renumbering, upload and reports. Each user
    ''' clears it after reading, so the next Read_To_DataSet into the same table name starts without
    ''' old rows.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Copied from tCodeInv at load. The pairs 24/26 and 23/25 pick different labels, column sets
    ''' (129 or 130), report numbers and whether Stock_H is joined.
    ''' </summary>
    Dim CodeInv As Integer
    Dim Sum_Rec As Sum_Recs
    ''' <summary>
    ''' Bound to DG as its DataSource and refilled by Flex_Ref; it is emptied when the form closes.
    ''' </summary>
    Dim DT As New DataTable
    ''' <summary>
    ''' Stays False while Me_Load fills combos and controls, so the change handlers do not call
    ''' Flex_Ref before the column list and labels exist. Flex_Ref itself also exits while it is
    ''' False.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' The four ListBoxes are used as parallel lists with no display role. Item n of each describes
    ''' grid column n: width, field name, serial and two captions. They are kept in step by
    ''' Get_Fields and consumed by Flex_Size_Caption.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    ''' <summary>
    ''' Toggled by P14. When True, Reading_Record limits the list to sent invoices with no Stock_H
    ''' upload record.
    ''' </summary>
    Dim IsUpload As Boolean = False
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' Extra SQL condition text from the FrmFilterE dialog (SFilter). It is appended after SWhere
    ''' in every list, total and report query.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' SWhere keeps the last WHERE clause built by Reading_Record, so P03 totals and P10 reports
    ''' reuse the filter of the last refresh rather than the current control values. STable is the
    ''' column list used after "SELECT [UUID], ".
    ''' </summary>
    Dim SWhere, STable As String
    ''' <summary>
    ''' Sets control captions from the TInvoices08 and LCommand text arrays. Label4 and Label1 are
    ''' set only for codes 23 to 26; any other code leaves their designer text.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Label8.Text = TInvoices08(1) & " : "
        Label7.Text = TInvoices08(2) & " : "
        If CodeInv = 24 Or CodeInv = 26 Then
            Label4.Text = TInvoices08(3) & " : "
            Label1.Text = TInvoices08(8) & " : "
        ElseIf CodeInv = 23 Or CodeInv = 25 Then
            Label4.Text = TInvoices08(23) & " : "
            Label1.Text = TInvoices08(63) & " : "
        End If
        Label5.Text = TInvoices08(4) & " : "
        Label3.Text = TInvoices08(5) & " : "
        Label9.Text = TInvoices08(6) & " : "
        Label2.Text = TInvoices08(7) & " : "
        CheckBox1.Text = TInvoices08(9)
        CheckBox2.Text = TInvoices08(10)
        CheckBox3.Text = TInvoices08(11)
        CheckBox4.Text = TInvoices08(12)
        CheckBox6.Text = TInvoices08(13)
        CheckBox5.Text = TInvoices08(14)
        TQty.ToolTipText = TInvoices08(15)
        STotal.ToolTipText = TInvoices08(16)
        SPaid.ToolTipText = TInvoices08(17)
        SBalance.ToolTipText = TInvoices08(18)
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
        P11.ToolTipText = LCommand(87)
    End Sub

    ''' <summary>
    ''' Builds the WHERE clause into the ByRef S1 (SWhere when called from Flex_Ref). Every
    ''' condition is joined with And, so each check box and permission flag only narrows the result.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        ' DatabaseType 1 uses #…# date literals and bare True/False, which is Access/Jet SQL.
        ' Other types get quoted strings, and the whole clause is later passed through
        ' Replace_Sql.
        If DatabaseType = 1 Then
            S1 = " Where [Date] >= #" & Format$(FDate.Value, R_Date) & "# And [Date] <= #" & Format$(TDate.Value, R_Date) & "#"
        Else
            S1 = " Where [Date] >= '" & Format$(FDate.Value, R_Date) & "' And [Date] <= '" & Format$(TDate.Value, R_Date) & "'"
        End If

        ' Each text box becomes LIKE '%text%' with single quotes doubled. An empty box gives LIKE
        ' '%%', which matches any non-null value. For example, typing O'Neil yields [Name] Like
        ' '%O''Neil%'.
        S1 = S1 & " And [Code] Like '%" & Replace(SCode.Text, "'", "''") & "%'" & " And [Name] Like '%" & Replace(SName.Text, "'", "''") & "%'" _
               & " And [Note] Like '%" & Replace(Note.Text, "'", "''") & "%'" _
               & " And [CCode] Like '%" & Replace(CCode.Text, "'", "''") & "%'" _
               & " And [Customer] Like '%" & Replace(Customer.Text, "'", "''") & "%'" _
               & " And [SalesMan] Like '%" & Replace(SalesMan.Text, "'", "''") & "%'" _
               & " And ([NumInv] Like '%" & Replace(NumInv.Text, "'", "''") & "%'" _
               & " Or [NumOrder] Like '%" & Replace(NumInv.Text, "'", "''") & "%')" _
               & " And [NoInv] = '" & NoInv & "'" _
               & " And [CodeInv] = " & CodeInv & SSP(12)

        ' An empty TPayE selection adds no part condition here.
        If TPayE.Text <> "" Then
            S1 = S1 & " And [TPayE] = '" & Replace(TPayE.Text, "'", "''") & "'"
        End If

        ' Without permission 130, a user sees only rows for their own part (Users_PartName) or
        ' rows with an empty TPayE, unless Filter_Parts(7) holds a prepared condition, which is
        ' then used instead. With permission 130 neither restriction is added.
        If Filter_Parts(7) = "" And Not Users_CheckL(130) Then
            S1 = S1 & " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '')"
        Else
            If Not Users_CheckL(130) Then S1 = S1 & Filter_Parts(7)

        End If

        ' Missing permission 127 limits the list to unsent rows ([Send] false); missing 128 limits
        ' it to sent rows.
        If Not Users_CheckL(127) And Not DatabaseType = 1 Then S1 = S1 & " And [Send] = 'False'"
        If Not Users_CheckL(127) And DatabaseType = 1 Then S1 = S1 & " And [Send] = False"

        If Not Users_CheckL(128) And Not DatabaseType = 1 Then S1 = S1 & " And [Send] = 'True'"
        If Not Users_CheckL(128) And DatabaseType = 1 Then S1 = S1 & " And [Send] = True"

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

        ' CheckBox6 keeps only rows where the net amount and the paid amount differ, i.e. a
        ' nonzero balance.
        If CheckBox6.Checked Then S1 = S1 & " And [SolNet] <> [SolPay]"

        If Not Is_SP Then S1 = S1 & " And [Number] = 0"

        ' Replace_Sql runs before the upload clause below is appended, so that clause is never
        ' passed through it.
        If Not DatabaseType = 1 Then S1 = Replace_Sql(S1)

        ' Stock_H.Uploaded is only available when Flex_Ref joins Stock_H, which it does for
        ' Users_Check(32) with codes 24 or 26. IsUpload is changed only by P14, which S_Enabled
        ' shows in exactly that case.
        If Users_Check(32) And IsUpload And Not DatabaseType = 1 Then S1 = S1 & " And Stock_H.Uploaded Is Null And [Send] = 'True'" Else If Users_Check(32) And IsUpload And DatabaseType = 1 Then S1 = S1 & " And Stock_H.Uploaded Is Null And [Send] = True"

    End Sub

    ''' <summary>
    ''' Rebuilds the column layout lists. Index 0 is reserved for UUID with width 0 and empty
    ''' captions, so it lines up with the leading [UUID] in Flex_Ref's SELECT and stays hidden.
    ''' Flex_Ref uses STable as its column list, so this must run before any refresh.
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
        If CodeInv = 24 Or CodeInv = 26 Then
            Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 129)
            ' When portal upload is on for codes 24/26, Uploaded is added as the last column,
            ' matching the ", Uploaded" that Flex_Ref appends after STable. P03 reads this last
            ' column to block deleting uploaded invoices.
            If Users_Check(32) Then
                Field_List.Items.Add("Uploaded")
                Serial_List.Items.Add("0")
                Width_List.Items.Add("0")
                Caption1_List.Items.Add("")
                Caption2_List.Items.Add("")
            End If
        ElseIf CodeInv = 23 Or CodeInv = 25 Then
            Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 130)
        End If
    End Sub
    ''' <summary>
    ''' Read_TInvoices(8) is called ahead of C_Labels, which reads TInvoices08. The form is placed
    ''' 20 px from the top left and sized 40 px smaller than the main window. For example, a toolbar
    ''' width of 1400 gives a form width of 1360.
    ''' </summary>
    Private Sub Auto_Size()
        Read_TInvoices(8)
        C_Labels()
        Get_Fields()
        Top = 20
        Left = 20
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40

        CheckBox5.Visible = Users_CheckL(126)

    End Sub
    ''' <summary>
    ''' Splits the status strip into four equal panels. A SubTotal width of 1000 gives each panel
    ''' 250; the Double quotient is rounded when assigned to the Integer Width.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        TQty.Width = SubTotal.Width / 4
        STotal.Width = SubTotal.Width / 4
        SPaid.Width = SubTotal.Width / 4
        SBalance.Width = SubTotal.Width / 4

    End Sub
    ''' <summary>
    ''' Sets button availability from permission flags and row count. An empty grid disables the row
    ''' actions and hides the upload buttons.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_CheckL(123)
        If DG.RowCount > 0 Then
            If CodeInv = 24 Or CodeInv = 26 Then

                P14.Visible = Users_Check(32)
                P15.Visible = Users_Check(32)
                ToolStripSeparator14.Visible = Users_Check(32)
                ToolStripSeparator15.Visible = Users_Check(32)

                ' For upload-enabled codes 24/26, renumbering (P11) is disabled even with
                ' permission 0.
                P11.Enabled = Users_CheckL(0) And Not Users_Check(32)
            Else
                P11.Enabled = Users_CheckL(0)

                ToolStripSeparator14.Visible = False
                ToolStripSeparator15.Visible = False
                P14.Visible = False
                P15.Visible = False

            End If
            P03.Enabled = Users_CheckL(124)
            P04.Enabled = Users_CheckL(122)
            P06.Enabled = Users_CheckL(125)
            P09.Enabled = Users_CheckL(125)
            P10.Enabled = Users_CheckL(125)
        Else

            ToolStripSeparator14.Visible = False
            ToolStripSeparator15.Visible = False
            P14.Visible = False
            P15.Visible = False

            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
            P11.Enabled = False
        End If

        ' Set after the If, so the columns button P08 follows permission 0 even when the grid is
        ' empty, overriding the False set above.
        P08.Enabled = Users_CheckL(0)

        ' Copying grid cells to the clipboard is allowed only when printing (P06) is allowed.
        If P06.Enabled Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If

    End Sub

    ''' <summary>
    ''' Reloads the grid. It clears the binding, rebuilds SWhere, queries Stock_F (joined to Stock_H
    ''' for upload-enabled codes 24/26), rebinds DT, applies column sizes and captions, and
    ''' recomputes the four status totals. It does nothing while Is_SP is False.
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

        If Not Users_Check(32) Or (Not CodeInv = 24 And Not CodeInv = 26) Then

            Read_To_DataTable("SELECT [UUID], " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", DT)
            ' Keeps in GSearch(18) a UUID-only query with the same filter and order as the grid.
            GSearch(18) = "SELECT [UUID] FROM [Stock_F]" & SWhere & TSFilter & " Order By [Date], [NumB]"
        Else
            Read_To_DataTable("SELECT [UUID], " & STable & ", Uploaded FROM [Stock_F] LEFT JOIN [Stock_H] ON Stock_F.UUID = Stock_H.H_UUID" & SWhere & TSFilter & " Order By [Date], [NumB]", DT)
            GSearch(18) = "SELECT [UUID] FROM [Stock_F] LEFT JOIN [Stock_H] ON Stock_F.UUID = Stock_H.H_UUID" & SWhere & TSFilter & " Order By [Date], [NumB]"
        End If

        If Not DatabaseType = 1 Then GSearch(18) = Replace_Sql(GSearch(18))

        DG.DataSource = DT
        S_Enabled()
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        If DG.RowCount > 0 Then
            TQty.Text = TInvoices08(15) & " : " & DG.Rows.Count
            If Not Users_Check(32) Or (Not CodeInv = 24 And Not CodeInv = 26) Then
                ' The Sum query without Group By returns one row even when nothing matches, with
                ' null sums. Val turns those into 0. For example, a total of 1500.5 and a paid sum
                ' of 1000 show a balance of 500.5, rounded to Users_Digits.
                Read_To_DataSet("Select Sum([SolNet]) AS STotal, Sum([SolPay]) AS SSolPay From [Stock_F]" & SWhere & TSFilter, "Stock_F", DS)
            Else
                Read_To_DataSet("Select Sum([SolNet]) AS STotal, Sum([SolPay]) AS SSolPay From [Stock_F] LEFT JOIN [Stock_H] ON Stock_F.UUID = Stock_H.H_UUID" & SWhere & TSFilter, "Stock_F", DS)
            End If
            If DS.Tables("Stock_F").Rows.Count > 0 Then
                STotal.Text = TInvoices08(16) & " : " & Format$(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal").ToString), Users_Digits), Users_Format)
                SPaid.Text = TInvoices08(17) & " : " & Format$(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("SSolPay").ToString), Users_Digits), Users_Format)
                SBalance.Text = TInvoices08(18) & " : " & Format$(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal").ToString) - Val(DS.Tables("Stock_F").Rows(0).Item("SSolPay").ToString), Users_Digits), Users_Format)
            Else
                STotal.Text = TInvoices08(16) & " : 0"
                SPaid.Text = TInvoices08(17) & " : 0"
                SBalance.Text = TInvoices08(18) & " : 0"
            End If
            ' Empties DS so the next Read_To_DataSet into "Stock_F" does not add to these rows.
            DS.Clear()
        Else
            TQty.Text = TInvoices08(15) & " : 0"
            STotal.Text = TInvoices08(16) & " : 0"
            SPaid.Text = TInvoices08(17) & " : 0"
            SBalance.Text = TInvoices08(18) & " : 0"
        End If
        Cursor = Cursors.Default
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Builds the colour from three three-character parts of SColor at offsets 0, 5 and 10. A
        ' value laid out as "200, 220, 240" gives RGB 200,220,240. Alternate rows stay white.
        DG.DefaultCellStyle.BackColor = Color.FromArgb(SColor.Substring(0, 3), SColor.Substring(5, 3), SColor.Substring(10, 3))
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub


    ''' <summary>
    ''' Escape closes the form and F5 reloads the grid.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Reads the caller's globals (tNoInv, tCodeInv, tColor, gStr) before anything else, since they
    ''' set the series, kind, colour and caption. Is_SP stays False while combos are filled and
    ''' turns True only just before the first Flex_Ref.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Read_Sum_Rec(0, tNoInv, tCodeInv, Sum_Rec)
        MeText = gStr
        Is_SP = False
        ' Get_Dates sets the initial date range from Stock_F; P07 calls it again with 0 as the
        ' last argument.
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 1)

        NoInv = Sum_Rec.Shortcut1
        SColor = tColor
        CodeInv = tCodeInv
        Read_PartName(TPayE, "Stock_F", "TPayE")
        TSFilter = ""

        Auto_Size()

        Read_FSalesMan(SalesMan, CodeInv)

        Me.Text = MeText & " ..."
        Is_SP = True
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Empties the grid's DataTable as the form closes.
    ''' </summary>
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub


    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Opens the filter dialog with record set 129 or 130, the same numbers Get_Fields uses. If the
    ''' dialog sets PassGo, its SFilter becomes TSFilter and the grid reloads.
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        If CodeInv = 24 Or CodeInv = 26 Then
            T_NumRec = 129
            FrmFilterE.ShowDialog(Me)
        ElseIf CodeInv = 23 Or CodeInv = 25 Then
            T_NumRec = 130
            FrmFilterE.ShowDialog(Me)

        End If

        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected invoices after an optional confirmation. T_NumRec is reused to hold the
    ''' MsgBox result, where 6 is Yes; without Users_Check(1) the prompt is skipped and 6 is
    ''' assumed.
    ''' </summary>
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        On Error Resume Next
        If Check_Sync(True) Then Exit Sub
        If Users_Check(1) Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle)
        Else
            T_NumRec = 6
        End If

        If T_NumRec = 6 Then
            Cursor = Cursors.WaitCursor
            Open_Net()

            For Each MyRow As DataGridViewRow In DG.SelectedRows
                ' The last grid column is the Uploaded field added by Get_Fields. A nonzero value
                ' marks the invoice as already sent to the portal, and that row is skipped.
                Dim STPay As Integer = Val(DG(DG.ColumnCount - 1, MyRow.Index).Value)
                If Users_Check(32) And (CodeInv = 24 Or CodeInv = 26) And Not STPay = 0 Then
                    MsgBox("You Cannot Delete Invoice Issued To Portal", MsgBoxStyle.Exclamation, STitle)
                    Continue For
                End If

                ' Columns 24 and 23 are fixed positions in the layout loaded by Get_Fields. Rows
                ' in a closed quarter, or belonging to a part the user may not change, are skipped
                ' with a message.
                If Check_For_Quarter(DG.Item(24, MyRow.Index).Value) Then
                    MsgBox(LMessage(235), MsgBoxStyle.Exclamation, STitle)
                    Continue For
                End If

                If Not Check_For_PartName(DG.Item(23, MyRow.Index).Value, True) Then
                    MsgBox(LMessage(229), MsgBoxStyle.Exclamation, STitle)
                    Continue For
                End If


                T_UUID = DG(0, MyRow.Index).Value
                Last_UUID_History = DG(0, MyRow.Index).Value

                ' Re-reads the full Stock_F row by UUID so the history entry can record the
                ' invoice number, series, name, amount and currency before anything is removed.
                Read_To_DataSet("SELECT * FROM [Stock_F] Where UUID = '" & T_UUID & "'", "Stock_F", DS)
                If DS.Tables("Stock_F").Rows.Count = 0 Then Continue For

                tTPay = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString
                tNoInv = DS.Tables("Stock_F").Rows(0).Item("NoInvE").ToString
                History_Check(101, tTPay, tNoInv, DS.Tables("Stock_F").Rows(0).Item("Name").ToString & " - " & DS.Tables("Stock_F").Rows(0).Item("SolNet").ToString & " " & DS.Tables("Stock_F").Rows(0).Item("Money").ToString)

                ' Balances and contract links are undone before the rows are deleted. Then every
                ' table keyed to this UUID is cleared: ACC_D and Stock_F by UUID, Stock_H by
                ' H_UUID, Stock_D and Stock_J by NumInv, Stock_I by I_UUID.
                RemoveItemsAndAccountsBalance(T_UUID, 0, 0, True)
                RemoveContractLink(T_UUID, "")

                DataDelete("ACC_D", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                DataDelete("Stock_F", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False)

                DataDelete("Stock_H", " Where H_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                DataDelete("Stock_D", " Where NumInv = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                DataDelete("Stock_I", " Where I_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                DataDelete("Stock_J", " Where NumInv = '" & T_UUID & "'", tTPay, tNoInv, 0, False)

                Application.DoEvents()

                ' The row is removed from the grid directly instead of reloading. The totals below
                ' are then recomputed with the stored SWhere and TSFilter.
                DG.Rows.RemoveAt(MyRow.Index)
                Close_History()
                DS.Clear()
            Next
            Cursor = Cursors.Default
            S_Enabled()
            Close_Net()
            If DG.RowCount > 0 Then

                TQty.Text = TInvoices08(15) & " : " & DG.Rows.Count

                If Not Users_Check(32) Or (Not CodeInv = 24 And Not CodeInv = 26) Then
                    Read_To_DataSet("Select Sum([SolNet]) AS STotal, Sum([SolPay]) AS SSolPay From [Stock_F]" & SWhere & TSFilter, "Stock_F", DS)
                Else
                    Read_To_DataSet("Select Sum([SolNet]) AS STotal, Sum([SolPay]) AS SSolPay From [Stock_F] LEFT JOIN [Stock_H] ON Stock_F.UUID = Stock_H.H_UUID" & SWhere & TSFilter, "Stock_F", DS)
                End If

                If DS.Tables("Stock_F").Rows.Count > 0 Then
                    STotal.Text = TInvoices08(16) & " : " & Format$(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal").ToString), Users_Digits), Users_Format)
                    SPaid.Text = TInvoices08(17) & " : " & Format$(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("SSolPay").ToString), Users_Digits), Users_Format)
                    SBalance.Text = TInvoices08(18) & " : " & Format$(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal").ToString) - Val(DS.Tables("Stock_F").Rows(0).Item("SSolPay").ToString), Users_Digits), Users_Format)
                Else
                    STotal.Text = TInvoices08(16) & " : 0"
                    SPaid.Text = TInvoices08(17) & " : 0"
                    SBalance.Text = TInvoices08(18) & " : 0"
                End If
                DS.Clear()
            Else
                TQty.Text = TInvoices08(15) & " : 0"
                STotal.Text = TInvoices08(16) & " : 0"
                SPaid.Text = TInvoices08(17) & " : 0"
                SBalance.Text = TInvoices08(18) & " : 0"
            End If

        End If

    End Sub
    ''' <summary>
    ''' Opens the invoice editor for the current row, from the button or a grid double-click.
    ''' New_Edit(13) takes P04's enabled state, so editing follows permission 122. Users_Check(10)
    ''' selects a modeless window; otherwise the window is modal and Is_Save(13) decides whether to
    ''' reload.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim Forms As New FrmVELLANO61
        DG.Focus()
        tNoInv = NoInv
        tCodeInv = CodeInv

        Is_Save(13) = False
        New_Edit(13) = P04.Enabled

        T_UUID = DG(0, DG.CurrentRow.Index).Value
        If Users_Check(10) Then
            Forms.Show(Me)
        Else
            Forms.ShowDialog(Me)
        End If

        If Is_Save(13) Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Opens the same editor for a new invoice. T_UUID is cleared and New_Edit(13) forced True,
    ''' unlike P04, which passes the selected row's UUID.
    ''' </summary>
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next
        Dim Forms As New FrmVELLANO61
        Is_Save(13) = False
        New_Edit(13) = True

        T_UUID = ""

        tNoInv = NoInv
        tCodeInv = CodeInv

        If Users_Check(10) Then
            Forms.Show(Me)
        Else
            Forms.ShowDialog(Me)
        End If

        If Is_Save(13) Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Header and Footer are globals read by the printer class. The footer repeats the four status
    ''' texts as shown.
    ''' </summary>
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Header = "* " & MeText & " *"
        Footer = TQty.Text & "    " & STotal.Text & "    " & SPaid.Text & "    " & SBalance.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub

    ''' <summary>
    ''' Resets the date range with Get_Dates, here with 0 as the last argument and 1 at load, then
    ''' reloads.
    ''' </summary>
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Opens the column setup for record set 129 or 130. When it reports PassGo, Get_Fields must
    ''' run again before Flex_Ref because STable and the layout lists may have changed.
    ''' </summary>
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        If CodeInv = 24 Or CodeInv = 26 Then
            T_NumRec = 129
            FrmFixedE.ShowDialog(Me)
        ElseIf CodeInv = 23 Or CodeInv = 25 Then
            T_NumRec = 130
            FrmFixedE.ShowDialog(Me)
        End If
        If PassGo Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelE.DG = DG
        ExpExcelE.ViewHide = True
        ExpExcelE.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Prints a Crystal report (290 for codes 24/26, 292 for 23/25) from Stock_F_G, using the date
    ''' range globals and the SWhere and TSFilter of the last refresh.
    ''' </summary>
    Private Sub P10_Click(sender As Object, e As EventArgs) Handles P10.Click
        F_Date = FDate.Value
        T_Date = TDate.Value
        If Not Users_Check(32) Or (Not CodeInv = 24 And Not CodeInv = 26) Then
            Read_To_DataSet("Select * FROM Stock_F_G" & SWhere & TSFilter & " Order By [Date], [NumB]", "Stock_F_G", DS)
        Else
            Read_To_DataSet("Select Stock_F_G.* FROM Stock_F_G LEFT JOIN [Stock_H] ON Stock_F_G.UUID = Stock_H.H_UUID" & SWhere & TSFilter & " Order By [Date], [NumB]", "Stock_F_G", DS)
        End If
        If CodeInv = 24 Or CodeInv = 26 Then

            ClassReportE.Print_Crystal(DS, 290, True)
            DS.Clear()
        ElseIf CodeInv = 23 Or CodeInv = 25 Then
            ClassReportE.Print_Crystal(DS, 292, True)
            DS.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Renumbers the user's invoices in date order and brings the linked ACC_D and ACC_E records in
    ''' line with the new numbers. It asks for confirmation and logs history entry 102 first.
    ''' </summary>
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        On Error Resume Next
        If Check_Sync(True) Then Exit Sub

        If MsgBox(LMessage(19), MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) = MsgBoxResult.Yes Then
            Dim j As Integer
            Dim DelNum As Integer
            Dim CopyNum As Integer
            Dim NumB As Integer
            Dim SNumRec, SNoInv, SNumInv As String
            History_Check(102, "", "", "")

            DelNum = 1
            j = 0
            Cursor = Cursors.WaitCursor
            Open_Net()

            ' With no series prefix in Sum_Rec.NumInv, every invoice of the code group (23/25 or
            ' 24/26 with related codes) is renumbered together. Otherwise only rows whose NoInv or
            ' NoInvE equals this form's series are renumbered. Either way only rows of the user's
            ' own part are included.
            If Sum_Rec.NumInv = "" And (CodeInv = 23 Or CodeInv = 25) Then
                Read_To_DataSet("Select * From [Stock_F] Where ([CodeInv] = 0 Or [CodeInv] = 2 Or [CodeInv] = 23 Or [CodeInv] = 25 Or [CodeInv] = 33 Or [CodeInv] = 36) And [TPayE] = '" & Replace(Users_PartName, "'", "''") & "' Order by [Date], [Number]", "Stock_F", DS)

            ElseIf Sum_Rec.NumInv = "" And (CodeInv = 24 Or CodeInv = 26) Then
                Read_To_DataSet("Select * From [Stock_F] Where ([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 24 Or [CodeInv] = 26 Or [CodeInv] = 35 Or [CodeInv] = 37) And [TPayE] = '" & Replace(Users_PartName, "'", "''") & "' Order by [Date], [Number]", "Stock_F", DS)

            Else
                Read_To_DataSet("Select * From [Stock_F] Where ([NoInv] = '" & NoInv & "' Or [NoInvE] = '" & NoInv & "') And [TPayE] = '" & Replace(Users_PartName, "'", "''") & "' Order by [Date], [Number]", "Stock_F", DS)
            End If

            For id = 0 To DS.Tables("Stock_F").Rows.Count - 1
                T_UUID = DS.Tables("Stock_F").Rows(id).Item("UUID").ToString
                SNoInv = DS.Tables("Stock_F").Rows(id).Item("NoInv").ToString
                SNumInv = DS.Tables("Stock_F").Rows(id).Item("NumInv").ToString
                T_NumRec = DS.Tables("Stock_F").Rows(id).Item("Number").ToString()

                ' A code 7 or 8 row with NCustomer 1 keeps its own Number, gets NumB 0 and does
                ' not advance the counter j. For example, three rows where the middle one is such
                ' a row get NumB 1, 0, 2, and the middle row's copy number is its stored Number.
                If (DS.Tables("Stock_F").Rows(id).Item("CodeInv").ToString() = 7 Or DS.Tables("Stock_F").Rows(id).Item("CodeInv").ToString() = 8) And DS.Tables("Stock_F").Rows(id).Item("NCustomer").ToString() = 1 Then
                    DelNum = 0
                    CopyNum = DS.Tables("Stock_F").Rows(id).Item("Number").ToString()
                Else
                    j = j + 1
                    DelNum = j
                    CopyNum = j
                End If

                ' SInvQty, when set, is used as a numeric format for CopyNum. With "000", CopyNum
                ' 5 becomes "005". The result is prefixed by Sum_Rec.NumInv, the part code and,
                ' when nonzero, Users_Year.
                If Users_Year <> 0 And Not Sum_Rec.SInvQty = "" Then
                    SNumRec = Users_Year & Users_PartCode & Sum_Rec.NumInv & CopyNum.ToString(Sum_Rec.SInvQty)
                ElseIf Users_Year = 0 And Not Sum_Rec.SInvQty = "" Then
                    SNumRec = Users_PartCode & Sum_Rec.NumInv & CopyNum.ToString(Sum_Rec.SInvQty)
                ElseIf Users_Year <> 0 And Sum_Rec.SInvQty = "" Then
                    SNumRec = Users_Year & Users_PartCode & Sum_Rec.NumInv & CopyNum
                Else
                    SNumRec = Users_PartCode & Sum_Rec.NumInv & CopyNum
                End If

                Last_UUID_History = T_UUID
                Read_To_DataSet("SELECT * FROM [ACC_D] Where [UUID] = '" & T_UUID & "'", "ACC_D", DS)
                ' With no ACC_D row for this invoice, an empty one is created. Its type follows
                ' the invoice code: 0/2 give 16, 1/3 give 15, 7/8 give 18, 23 to 26 give 14, and
                ' 33/35/36/37 give 13. It is then filled from the Stock_F row.
                If DS.Tables("ACC_D").Rows.Count = 0 Then

                    If DS.Tables("Stock_F").Rows(id).Item("CodeInv").ToString() = 0 Or DS.Tables("Stock_F").Rows(id).Item("CodeInv").ToString() = 2 Then
                        Read_NumB_ACC_D(16, "", "", "", NumB, 0, "")
                        tNumInv = Add_Empty_Rec(25, "ACC_D", 16, SNumRec, SNoInv, T_UUID)
                    ElseIf DS.Tables("Stock_F").Rows(id).Item("CodeInv").ToString() = 1 Or DS.Tables("Stock_F").Rows(id).Item("CodeInv").ToString() = 3 Then
                        Read_NumB_ACC_D(15, "", "", "", NumB, 0, "")
                        tNumInv = Add_Empty_Rec(25, "ACC_D", 15, SNumRec, SNoInv, T_UUID)
                    ElseIf DS.Tables("Stock_F").Rows(id).Item("CodeInv").ToString() = 7 Or DS.Tables("Stock_F").Rows(id).Item("CodeInv").ToString() = 8 Then
                        Read_NumB_ACC_D(18, "", "", "", NumB, 0, "")
                        tNumInv = Add_Empty_Rec(25, "ACC_D", 18, SNumRec, SNoInv, T_UUID)

                    ElseIf DS.Tables("Stock_F").Rows(id).Item("CodeInv").ToString() = 23 Or DS.Tables("Stock_F").Rows(id).Item("CodeInv").ToString() = 24 Or DS.Tables("Stock_F").Rows(id).Item("CodeInv").ToString() = 25 Or DS.Tables("Stock_F").Rows(id).Item("CodeInv").ToString() = 26 Then
                        Read_NumB_ACC_D(14, "", "", "", NumB, 0, "")
                        tNumInv = Add_Empty_Rec(25, "ACC_D", 14, SNumRec, SNoInv, T_UUID)

                    ElseIf DS.Tables("Stock_F").Rows(id).Item("CodeInv").ToString() = 33 Or DS.Tables("Stock_F").Rows(id).Item("CodeInv").ToString() = 35 Or DS.Tables("Stock_F").Rows(id).Item("CodeInv").ToString() = 36 Or DS.Tables("Stock_F").Rows(id).Item("CodeInv").ToString() = 37 Then
                        Read_NumB_ACC_D(13, "", "", "", NumB, 0, "")
                        tNumInv = Add_Empty_Rec(25, "ACC_D", 13, SNumRec, SNoInv, T_UUID)
                    End If

                    DataUpDate("ACC_D", "[NumInv] = " & T_NumRec & _
                               ", [NumB] = " & NumB & _
                               ", [Date] = '" & Format$(CDate(DS.Tables("Stock_F").Rows(id).Item("Date").ToString), S_Date) & "'" & _
                               ", [NoInv] = '" & Replace(DS.Tables("Stock_F").Rows(id).Item("NoInv").ToString, "'", "''") & "'" & _
                               ", [NoInvE] = '" & Replace(DS.Tables("Stock_F").Rows(id).Item("NoInvE").ToString, "'", "''") & "'" & _
                               ", [Money] = '" & Replace(DS.Tables("Stock_F").Rows(id).Item("Money").ToString, "'", "''") & "'" & _
                               ", [SolM] = " & DS.Tables("Stock_F").Rows(id).Item("SolM").ToString & _
                               ", [Note] = '" & Replace(DS.Tables("Stock_F").Rows(id).Item("Note").ToString, "'", "''") & "'" & _
                               ", [NameD] = '" & Replace(DS.Tables("Stock_F").Rows(id).Item("TPayE").ToString, "'", "''") & "'" & _
                               ", [SP] = " & Change_To_String(DS.Tables("Stock_F").Rows(id).Item("SP").ToString), " Where [UUID] = '" & T_UUID & "'", SNumRec, SNoInv, 0, False)
                Else
                    ' An existing ACC_D row keeps its own Number and has only NumRec, NumInv and
                    ' Note updated.
                    tNumInv = DS.Tables("ACC_D").Rows(0).Item("Number").ToString
                    DataUpDate("ACC_D", "NumRec = '" & SNumRec & "'" & _
                               ", NumInv = " & T_NumRec & _
                               ", [Note] = '" & Replace(DS.Tables("Stock_F").Rows(id).Item("Note").ToString, "'", "''") & "'", " Where [UUID] = '" & T_UUID & "'", SNumInv, SNoInv, 0, False)
                End If
                ' Stock_F gets the new sequence in NumB, the formatted number in NumInv, and the
                ' ACC_D record number in NumRec. Type-0 ACC_E documents pointing at this UUID get
                ' the new number too.
                DataUpDate("ACC_E", "[SNumDoc] = '" & SNumRec & "'", " Where [Type] = 0 And [NumDoc] = '" & T_UUID & "'", SNumInv, SNoInv, 0, False)
                DataUpDate("Stock_F", "[NumB] = " & DelNum & _
                           ", [NumInv] = '" & SNumRec & "'" & _
                           ", [NumRec] = " & tNumInv, " Where [UUID] = '" & T_UUID & "'", SNumInv, SNoInv, 0, False)
                ' Only the ACC_D table is cleared inside the loop. Clearing all of DS here would
                ' empty the Stock_F rows still being iterated.
                DS.Tables("ACC_D").Clear()
                Application.DoEvents()
            Next
            DS.Clear()
            Flex_Ref()
            Close_Net()
            Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Switches between all invoices and only those not yet uploaded; Reading_Record adds that
    ''' filter.
    ''' </summary>
    Private Sub P14_Click(sender As Object, e As EventArgs) Handles P14.Click
        IsUpload = Not IsUpload

        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Uploads each listed invoice that has no Stock_H record, is marked sent and belongs to the
    ''' user's part, waiting 2 seconds between uploads.
    ''' </summary>
    Private Sub P15_Click(sender As Object, e As EventArgs) Handles P15.Click
        On Error Resume Next
        Dim Ask As Boolean = True
        Dim Sendio As Boolean = False
        Cursor = Cursors.WaitCursor

        For i = 0 To DG.RowCount - 1
            T_UUID = DG.Item(0, i).Value

            Read_To_DataSet("SELECT * FROM [Stock_H] Where H_UUID = '" & T_UUID & "'" & " And H_UUID <> ''", "Stock_H", DS)
            If DS.Tables("Stock_H").Rows.Count = 0 Then
                Read_To_DataSet("SELECT * FROM [Stock_F] Where UUID = '" & T_UUID & "'", "Stock_F", DS)

                If DS.Tables("Stock_F").Rows.Count > 0 Then

                    If Not CBool(DS.Tables("Stock_F").Rows(0).Item("Send").ToString) Then
                        DS.Clear()
                        Continue For
                    End If

                    If DS.Tables("Stock_F").Rows(0).Item("TPayE").ToString <> Users_PartName Then
                        DS.Clear()
                        Continue For
                    End If

                    ' Only the first invoice dated other than today triggers the question. Yes
                    ' clears Ask so later ones pass without asking; No stops the whole run and
                    ' reloads the grid.
                    If Not CDate(DS.Tables("Stock_F").Rows(0).Item("Date").ToString) = Now.Date And Ask Then
                        If MsgBox("Notice ! You Are Trying To Export Invoices With Different Date Than Export Date, Are you Sure ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) = MsgBoxResult.Yes Then
                            Ask = False
                            Sendio = True
                        Else
                            DS.Clear()
                            Cursor = Cursors.Default
                            Close_Net()
                            Flex_Ref()
                            Exit Sub
                        End If

                    Else
                        Sendio = True
                    End If

                    If Sendio Then

                        ' A failed upload clears Sendio and leaves the loop, so the success
                        ' message below is not shown.
                        If UpLoad_Invoice(T_UUID) Then
                            Wait(2)
                        Else
                            Sendio = False
                            Exit For
                        End If
                    End If

                End If
            End If
            DS.Clear()
        Next

        Cursor = Cursors.Default

        If Sendio Then MessageBox.Show(LMessage(47), STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)

        Flex_Ref()

    End Sub
    ''' <summary>
    ''' Handles both the salesman and part combos. Is_SP prevents reloads while Me_Load fills them.
    ''' </summary>
    Private Sub SalesMan_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SalesMan.SelectedIndexChanged, TPayE.SelectedIndexChanged
        If Is_SP Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Enter (key code 13) in any filter box or date picker reloads the grid with the new criteria.
    ''' </summary>
    Private Sub SName_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown, SalesMan.KeyDown, Note.KeyDown, SName.KeyDown, NumInv.KeyDown, TPayE.KeyDown, Customer.KeyDown, CCode.KeyDown, FDate.KeyDown, TDate.KeyDown
        If e.KeyCode = 13 Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Any status check box change reloads the grid once the form has finished loading.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged, CheckBox6.CheckedChanged, CheckBox5.CheckedChanged, CheckBox4.CheckedChanged, CheckBox3.CheckedChanged, CheckBox2.CheckedChanged
        If Is_SP Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Enter on the grid opens the current invoice like P04. SuppressKeyPress stops the grid from
    ''' also moving to the next row.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = 13 And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Dim Forms As New FrmVELLANO61
            tNoInv = NoInv
            tCodeInv = CodeInv
            Is_Save(13) = False
            New_Edit(13) = P04.Enabled
            T_UUID = DG(0, DG.CurrentRow.Index).Value
            If Users_Check(10) Then
                Forms.Show(Me)
            Else
                Forms.ShowDialog(Me)
            End If
            If Is_Save(13) Then Flex_Ref()
        End If
    End Sub

End Class
