' Lists point-of-sale invoices from the Stock_F table in a grid, filtered by date range, text
' boxes, check boxes and per-user checks, and can add, edit, delete, renumber, print or export
' them to Excel. Flex_Ref is the central refresh: Reading_Record rebuilds the WHERE clause in
' SWhere, TSFilter adds any filter from FrmFilter, and the result fills DT, which is bound to DG,
' before the count and sum labels are updated. Each query has two branches on DatabaseType:
' SqlClient when True, OleDb when False. Get_Fields must run before Flex_Ref because it fills the
' field and caption lists that Flex_Ref uses.
Imports System.Data.SqlClient, System.Data.OleDb
Public Class FrmSA21
    ''' <summary>
    ''' Width change of GroupBox1 during a resize, used to move or widen the controls to its right.
    ''' </summary>
    Dim Xi As Integer
    Private DS As New DataSet, DT As New DataTable
    Private Width_List As New ListBox, Field_List As New ListBox
    Private Adapt As New SqlDataAdapter, Caption1_List As New ListBox, Caption2_List As New ListBox, AAdapt As New OleDbDataAdapter
    ''' <summary>
    ''' Extra filter text appended after SWhere; set from SFilter only when FrmFilter returns with
    ''' PassGo.
    ''' </summary>
    Private TSFilter As String
    Private SWhere As String, STable As String
    '-------------------------------------------------
    Private Function Sql_Text(ByVal S As String) As String
        ' Doubles each single quote so user text can sit inside a '...' SQL literal, e.g. O'Neil
        ' becomes O''Neil.
        Return Replace(S, "'", "''")
    End Function
    '------------------------------------------------
    Private Sub Reading_Record(ByRef S1 As String)
        ' Builds the full WHERE clause into S1 (SWhere when called from Flex_Ref), replacing any
        ' previous value.
        On Error Resume Next
        ' The SqlClient branch quotes dates with ' and the OleDb branch with #; both use the
        ' R_Date format.
        If DatabaseType Then
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        Else
            S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        End If
        ' Each text box is matched with LIKE '%text%', so an empty box adds '%%', which matches
        ' any value that is not NULL.
        S1 = S1 & " And [Code] Like '%" & Sql_Text(SCode.Text) _
        & "%' And [Name] Like '%" & Sql_Text(SName.Text) _
        & "%' And [Note] Like '%" & Sql_Text(Note.Text) _
        & "%' And [CCode] Like '%" & Sql_Text(CCode.Text) _
        & "%' And [Customer] Like '%" & Sql_Text(Customer.Text) _
        & "%' And [NumInv] Like '%" & Sql_Text(NumInv.Text) _
        & "%' And [CodeInv] = 8" & SSP(10)
        ' These checks narrow the rows by Send and Audit when Users_CheckL returns False. If both
        ' 107 and 108 are False, Send must be both False and True, so no rows match.
        If Not Users_CheckL(107) And DatabaseType Then S1 = S1 & " And [Send] = 'False'"
        If Not Users_CheckL(107) And Not DatabaseType Then S1 = S1 & " And [Send] = False"
        If Not Users_CheckL(108) And DatabaseType Then S1 = S1 & " And [Send] = 'True'"
        If Not Users_CheckL(108) And Not DatabaseType Then S1 = S1 & " And [Send] = True"
        If Not Users_CheckL(110) And DatabaseType Then S1 = S1 & " And [Audit] = 'False'"
        If Not Users_CheckL(110) And Not DatabaseType Then S1 = S1 & " And [Audit] = False"
        '*******************************
        If CheckBox1.Checked And DatabaseType Then S1 = S1 & " And [Send] = 'True'"
        If CheckBox1.Checked And Not DatabaseType Then S1 = S1 & " And [Send] = True"
        If CheckBox2.Checked And DatabaseType Then S1 = S1 & " And [Send] = 'False'"
        If CheckBox2.Checked And Not DatabaseType Then S1 = S1 & " And [Send] = False"
        '*******************************
        If CheckBox3.Checked And DatabaseType Then S1 = S1 & " And [Audit] = 'True'"
        If CheckBox3.Checked And Not DatabaseType Then S1 = S1 & " And [Audit] = True"
        If CheckBox4.Checked And DatabaseType Then S1 = S1 & " And [Audit] = 'False'"
        If CheckBox4.Checked And Not DatabaseType Then S1 = S1 & " And [Audit] = False"
        '*******************************
        If CheckBox5.Checked And DatabaseType Then S1 = S1 & " And [SP] = 'True'"
        If CheckBox5.Checked And Not DatabaseType Then S1 = S1 & " And [SP] = True"
        '*******************************
        If Not Is_SP Then S1 = S1 & " And [Number] = 0"
    End Sub
    '-----------------------------------------------
    Private Sub Get_Fields()
        ' Resets the four parallel lists so index i in each describes the same grid column.
        On Error Resume Next
        Field_List.Items.Clear() : Width_List.Items.Clear() : Caption1_List.Items.Clear() : Caption2_List.Items.Clear()
        ' Number is added first with width 0, lining it up with the leading [Number] column that
        ' Flex_Ref always selects.
        Field_List.Items.Add("Number") : Width_List.Items.Add("0") : Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
        ' Fills the lists after the Number entry; STable is then used by Flex_Ref as the column
        ' list after [Number].
        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 24)
    End Sub
    '-----------------------------------------------
    Private Sub Auto_Size()
        On Error Resume Next
        Get_Fields()
        ' Places the form at a 20-pixel offset and sizes it from FrmMain; the resize then runs
        ' through FrmSA21_SizeChanged.
        Me.Top = 20 : Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        CheckBox5.Visible = Users_CheckL(106)
    End Sub
    '-----------------------------------------------
    Private Sub FrmSA21_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        On Error Resume Next
        ' Works by difference: remember the old group width, widen the group to the form width
        ' minus 40, and shift everything by the delta. Example: group 900, form 1040, so the group
        ' becomes 1000, Xi = 100, the grid grows by 100 and the right-hand labels and inputs move
        ' 100 to the right.
        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi
        DG.Width = DG.Width + Xi
        Label8.Left = Label8.Left + Xi
        FDate.Left = FDate.Left + Xi
        Label7.Left = Label7.Left + Xi
        TDate.Left = TDate.Left + Xi
        Label2.Left = Label2.Left + Xi
        NumInv.Left = NumInv.Left + Xi
        Label4.Left = Label4.Left + Xi
        SCode.Left = SCode.Left + Xi
        SName.Width = SName.Width + Xi
        Label5.Left = Label5.Left + Xi
        CCode.Left = CCode.Left + Xi
        Customer.Width = Customer.Width + Xi
        Label3.Left = Label3.Left + Xi
        Note.Width = Note.Width + Xi
        SubTotal.Width = SubTotal.Width + Xi
        ' The grid fills the height left after the tool strip, the filter group and the totals
        ' strip, minus a fixed 62-pixel margin.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        ' The count and total labels each take a third of the totals strip.
        TQty.Width = SubTotal.Width / 3
        STotal.Width = SubTotal.Width / 3
    End Sub
    '-------------------------------------------------------
    Private Sub S_Enabled()
        On Error Resume Next
        ' Adding (P05) depends only on the user check. The row-dependent buttons are enabled only
        ' while the grid has rows.
        P05.Enabled = Users_CheckL(103)
        If DG.RowCount > 0 Then
            P11.Enabled = Users_CheckL(0)
            P03.Enabled = Users_CheckL(104)
            P04.Enabled = Users_CheckL(102)
            P06.Enabled = Users_CheckL(105)
            P09.Enabled = Users_CheckL(105)
            P10.Enabled = Users_CheckL(105)
        Else
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
            P11.Enabled = False
        End If
        ' Set after the If, so P08 follows Users_CheckL(0) even when the grid is empty.
        P08.Enabled = Users_CheckL(0)
    End Sub
    '------------------------------------------------
    Private Sub Flex_Ref()
        On Error Resume Next
        ' Is_SP is False only during FrmSA21_Load setup, so events fired while the form is being
        ' prepared do not query the database.
        If Not Is_SP Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        ' Unbinds the grid and empties DT before reloading, so DT.Load starts from no rows instead
        ' of merging into the previous result.
        DG.DataBindings.Clear() : DG.DataMember = "" : DG.ClearSelection() : DG.DataSource = Nothing : DT.Clear()
        If DatabaseType Then
            ' Column 0 of the grid is always [Number]. Delete and edit read it to identify the
            ' invoice; rows are ordered by date, then NumB.
            GSQLCmd = New SqlCommand("SELECT [Number], " & STable & " FROM Stock_F" & SWhere & TSFilter _
                                     & " Order By [Date], [NumB]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader()
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close() : S_Enabled()
        Else
            AccessCmd = New OleDbCommand("SELECT [Number], " & STable & " FROM Stock_F" & SWhere & TSFilter _
                                         & " Order By [Date], [NumB]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader()
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close() : S_Enabled()
        End If
        ' Applies widths and captions from the lists filled by Get_Fields, matched to the columns
        ' just loaded.
        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)
        If DG.RowCount > 0 Then
            TQty.Text = "عدد الفواتير : " & CStr(DG.Rows.Count)
            If DatabaseType Then
                ' Reuses the same command with the same WHERE and filter, so the total matches
                ' exactly the rows shown. SolNet is summed and rounded to Users_Digits places.
                GSQLCmd.CommandText = "Select Sum([SolNet]) AS STotal From [Stock_F]" & SWhere & TSFilter
                GDR = GSQLCmd.ExecuteReader : GDR.Read() : STotal.Text = "إجمالي الفواتير : " & Math.Round(GDR("STotal"), Users_Digits) : GDR.Close()
            Else
                AccessCmd.CommandText = "Select Sum([SolNet]) AS STotal From [Stock_F]" & SWhere & TSFilter
                AccessDR = AccessCmd.ExecuteReader : AccessDR.Read() : STotal.Text = "إجمالي الفواتير : " & Math.Round(AccessDR("STotal"), Users_Digits) : AccessDR.Close()
            End If
        Else
            ' With no rows the labels are set to zero directly, without running the sum query.
            TQty.Text = "عدد الفواتير : 0" : STotal.Text = "إجمالي الفواتير : 0"
        End If
        Me.Cursor = Cursors.Default
    End Sub
    '--------------------------------------------------------------
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.PowderBlue
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    '-----------------------------------------------------------------
    Private Sub FrmSA21_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the form and F5 reloads the list.
        If e.KeyCode = Keys.Escape Then Me.Close() : Exit Sub
        If e.KeyCode = Keys.F5 Then Flex_Ref()
    End Sub
    '------------------------------------------------
    Private Sub FrmSA21_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Is_SP stays False while the dates and layout are prepared, so Flex_Ref returns at once
        ' if triggered, and is set True just before the first real load.
        Is_SP = False
        ' Sets the initial FDate/TDate range from Stock_F before the first query uses them.
        Get_Dates(FDate.Value, TDate.Value, "Stock_F")
        Auto_Size()
        TSFilter = ""
        Is_SP = True
        Flex_Ref()
    End Sub
    '------------------------------------------------------------
    Private Sub FrmSA21_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub
    '------------------------------------------------
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    '--------------------------------------------------
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        ' FrmFilter is opened with T_NumRec = 24. The filter is replaced and the list reloaded
        ' only if PassGo comes back set.
        T_NumRec = 24 : FrmFilter.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub
    '--------------------------------------------------------
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        On Error GoTo Err_Delete
        ' Asks for confirmation only when Users_Check(1) is True; otherwise 6 (the
        ' MsgBoxResult.Yes value) is assumed and deletion goes ahead.
        If Users_Check(1) Then
            T_NumRec = MsgBox("هل أنت متأكد من الحذف ؟", MsgBoxStyle.YesNo + MsgBoxStyle.Critical, STitle)
        Else
            T_NumRec = 6
        End If
        If T_NumRec = 6 Then
            Me.Cursor = Cursors.WaitCursor
            Open_Net()
            Dim I, J As Integer
            ' Each selected grid row is one invoice: its Number from column 0 keys the Stock_F
            ' header and its Stock_G lines.
            For Each SelectedCell As DataGridViewRow In DG.SelectedRows
                T_NumRec = DG(0, SelectedCell.Index).Value
                If DatabaseType Then
                    Adapt = New SqlDataAdapter("SELECT * FROM [Stock_F] Where [Number] = " & CStr(T_NumRec), GSQLConnection) : Adapt.Fill(DS, "Stock_F")
                    Adapt = New SqlDataAdapter("SELECT * FROM [Stock_G] Where [Number] = " & CStr(T_NumRec) & " Order By [Num]", GSQLConnection) : Adapt.Fill(DS, "Stock_G")
                Else
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_F] Where [Number] = " & CStr(T_NumRec), AccessConnection) : AAdapt.Fill(DS, "Stock_F")
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_G] Where [Number] = " & CStr(T_NumRec) & " Order By [Num]", AccessConnection)
                    AAdapt.Fill(DS, "Stock_G")
                End If
                ' The header's NumRec links the invoice to its accounting rows in ACC_D and ACC_E,
                ' which are deleted by that number below.
                tNumInv = DS.Tables("Stock_F").Rows(0)("NumRec").ToString()
                For I = 0 To DS.Tables("Stock_G").Rows.Count - 1
                    ' Lines with an empty TypeE are reversed with Remove_Items_Balance; all others
                    ' use Remove_Items_Gather, each getting header values plus the line's item,
                    ' stock, quantity and totals.
                    If DS.Tables("Stock_G").Rows(I)("TypeE").ToString() = "" Then
                        Remove_Items_Balance(DS.Tables("Stock_F").Rows(0)("NoInv").ToString(), DS.Tables("Stock_F").Rows(0)("Money").ToString(), CDbl(DS.Tables("Stock_F").Rows(0)("SolM").ToString()), CDbl(DS.Tables("Stock_F").Rows(0)("Total").ToString()), CDbl(DS.Tables("Stock_F").Rows(0)("SolOther").ToString()), CDbl(DS.Tables("Stock_F").Rows(0)("SolH").ToString()), CBool(DS.Tables("Stock_F").Rows(0)("Send").ToString()), DS.Tables("Stock_G").Rows(I)("Code").ToString(), DS.Tables("Stock_G").Rows(I)("Stock").ToString(), DS.Tables("Stock_G").Rows(I)("Mensure").ToString(), DS.Tables("Stock_G").Rows(I)("Color").ToString(), DS.Tables("Stock_G").Rows(I)("Type").ToString(), CDbl(DS.Tables("Stock_G").Rows(I)("Qty").ToString()), CDbl(DS.Tables("Stock_G").Rows(I)("Total").ToString()), CDbl(DS.Tables("Stock_G").Rows(I)("SolRet").ToString()))
                    Else
                        Remove_Items_Gather(DS.Tables("Stock_F").Rows(0)("NoInv").ToString(), DS.Tables("Stock_F").Rows(0)("Money").ToString(), CDbl(DS.Tables("Stock_F").Rows(0)("SolM").ToString()), CBool(DS.Tables("Stock_F").Rows(0)("Send").ToString()), DS.Tables("Stock_G").Rows(I)("Code").ToString(), DS.Tables("Stock_G").Rows(I)("Stock").ToString(), DS.Tables("Stock_G").Rows(I)("Mensure").ToString(), DS.Tables("Stock_G").Rows(I)("Color").ToString(), DS.Tables("Stock_G").Rows(I)("Type").ToString(), CDbl(DS.Tables("Stock_G").Rows(I)("Qty").ToString()), CDbl(DS.Tables("Stock_G").Rows(I)("Total").ToString()), CBool(DS.Tables("Stock_G").Rows(I)("Gather").ToString()))
                    End If
                Next I
                ' Accounting balances are reversed only for invoices with Send = True. Each ACC_E
                ' row is passed to Make_HR and Make_HR_A with its amount negated: Maden with True,
                ' or Daen with False when Maden is zero.
                If CBool(DS.Tables("Stock_F").Rows(0)("Send").ToString()) Then
                    If DatabaseType Then
                        Adapt = New SqlDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & CStr(tNumInv) & " Order By [Num]", GSQLConnection) : Adapt.Fill(DS, "ACC_E")
                    Else
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & CStr(tNumInv) & " Order By [Num]", AccessConnection)
                        AAdapt.Fill(DS, "ACC_E")
                    End If
                    For J = 0 To DS.Tables("ACC_E").Rows.Count - 1
                        If Val(DS.Tables("ACC_E").Rows(J)("Maden").ToString()) <> 0 Then
                            Make_HR(-Val(DS.Tables("ACC_E").Rows(J)("Maden").ToString()), Val(DS.Tables("ACC_E").Rows(J)("SolM").ToString()), DS.Tables("ACC_E").Rows(J)("Money").ToString(), True, DS.Tables("ACC_E").Rows(J)("Code").ToString())
                            Make_HR_A(-Val(DS.Tables("ACC_E").Rows(J)("Maden").ToString()), Val(DS.Tables("ACC_E").Rows(J)("SolM").ToString()), DS.Tables("ACC_E").Rows(J)("Money").ToString(), True, DS.Tables("ACC_E").Rows(J)("CCode").ToString())
                        Else
                            Make_HR(-Val(DS.Tables("ACC_E").Rows(J)("Daen").ToString()), Val(DS.Tables("ACC_E").Rows(J)("SolM").ToString()), DS.Tables("ACC_E").Rows(J)("Money").ToString(), False, DS.Tables("ACC_E").Rows(J)("Code").ToString())
                            Make_HR_A(-Val(DS.Tables("ACC_E").Rows(J)("Daen").ToString()), Val(DS.Tables("ACC_E").Rows(J)("SolM").ToString()), DS.Tables("ACC_E").Rows(J)("Money").ToString(), False, DS.Tables("ACC_E").Rows(J)("CCode").ToString())
                        End If
                    Next J
                    DS.Tables("ACC_E").Clear()
                End If
                ' Deletes the accounting entries first, then the stock rows, so every table that
                ' refers to this invoice is cleared by its own key.
                Data_Delete("ACC_D", " Where [Number] = " & CStr(tNumInv))
                Data_Delete("ACC_E", " Where [Number] = " & CStr(tNumInv))
                Data_Delete("Stock_D", " Where [NumInv] = " & CStr(T_NumRec))
                Data_Delete("Stock_F", " Where [Number] = " & CStr(T_NumRec))
                Data_Delete("Stock_G", " Where [Number] = " & CStr(T_NumRec))
                ' DS.Clear is needed because Fill appends: without it, Rows(0) of Stock_F would
                ' still be the first invoice on the next pass.
                DS.Clear() : Application.DoEvents()

                DG.Rows.RemoveAt(SelectedCell.Index)
            Next
            ' After the loop, errors no longer jump to Err_Delete, so a failed total query leaves
            ' the labels as they were.
            On Error Resume Next
            Me.Cursor = Cursors.Default : S_Enabled() : Close_Net()
            If DG.RowCount > 0 Then
                TQty.Text = "عدد الفواتير : " & CStr(DG.Rows.Count)
                If DatabaseType Then
                    ' Recomputes count and total from the remaining grid rows and the same WHERE
                    ' and filter, without reloading the grid.
                    GSQLCmd.CommandText = "Select Sum([SolNet]) AS STotal From [Stock_F]" & SWhere & TSFilter
                    GDR = GSQLCmd.ExecuteReader : GDR.Read() : STotal.Text = "إجمالي الفواتير : " & Math.Round(GDR("STotal"), Users_Digits) : GDR.Close()
                Else
                    AccessCmd.CommandText = "Select Sum([SolNet]) AS STotal From [Stock_F]" & SWhere & TSFilter
                    AccessDR = AccessCmd.ExecuteReader : AccessDR.Read() : STotal.Text = "إجمالي الفواتير : " & Math.Round(AccessDR("STotal"), Users_Digits) : AccessDR.Close()
                End If
            Else
                TQty.Text = "عدد الفواتير : 0" : STotal.Text = "إجمالي الفواتير : 0"
            End If
        End If
        Exit Sub
Err_Delete:
        ' On any error the cached data is dropped, the connection closed and the message shown;
        ' the grid is then reloaded to show what was actually deleted.
        DS.Clear() : Me.Cursor = Cursors.Default : Close_Net()
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
        Flex_Ref()
    End Sub
    '---------------------------------------------------------
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        ' Opens FrmSN21 for the current row. New_Edit(18) follows P04's enabled state, T_NumRec
        ' passes the invoice Number, and Is_Save(18) is reset so a refresh follows only a save.
        If DG.RowCount = 0 Then Exit Sub
        Dim F As New FrmSN21 : Is_Save(18) = False : tNoInv = "نقاط البيع" : DG.Focus() : New_Edit(18) = P04.Enabled
        T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)
        ' ShowDialog blocks until the editor closes, so Is_Save(18) is read after the user is
        ' done. Show is used instead when Users_Check(10) is True.
        If Users_Check(10) Then F.Show(Me) Else F.ShowDialog(Me)
        If Is_Save(18) Then Flex_Ref()
    End Sub
    '----------------------------------------------
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        ' New invoice: T_NumRec = 0 and New_Edit(18) = True tell FrmSN21 to start an empty record.
        Dim F As New FrmSN21 : Is_Save(18) = False : tNoInv = "نقاط البيع" : New_Edit(18) = True : T_NumRec = 0
        If Users_Check(10) Then F.Show(Me) Else F.ShowDialog(Me)
        If Is_Save(18) Then Flex_Ref()
    End Sub
    '-----------------------------------------------------
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        ' Header and Footer are shared values read by the printer class; the footer repeats the
        ' current count and total labels.
        Header = "* قائمة فواتير نقاط البيع - المحلات التجارية *" : Footer = TQty.Text & "    " & STotal.Text
        ClassPrinter.Print_DataGridView(DG)
    End Sub
    '-------------------------------------------------------
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub
    '-------------------------------------------------------
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        ' FrmFixed is opened with T_NumRec = 24. On PassGo the field lists are rebuilt before
        ' reloading, so the grid picks up the new columns and captions.
        T_NumRec = 24 : FrmFixed.ShowDialog(Me)
        If PassGo Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub
    '----------------------------------------------------------------
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        '-----------------------------------------
        ' Excel
        '-----------------------------------------
        FrmMain.SaveFileDialog1.Filter = "Excel 2007 Workbook (*.xlsx) | *.xlsx|Excel 97-2003 Workbook (*.xls) | *.xls"
        ' FileName is cleared first, so cancelling the dialog leaves it empty and the export is
        ' skipped.
        FrmMain.SaveFileDialog1.FileName = "" : FrmMain.SaveFileDialog1.Title = "Save As ..." : FrmMain.SaveFileDialog1.InitialDirectory = ""
        FrmMain.SaveFileDialog1.ValidateNames = False
        FrmMain.SaveFileDialog1.ShowDialog() : Me.Cursor = Cursors.WaitCursor
        ' FilterIndex (1 for .xlsx, 2 for .xls in the filter above) is passed so Create_Excel_File
        ' can pick the workbook format.
        If FrmMain.SaveFileDialog1.FileName <> "" Then Create_Excel_File(FrmMain.SaveFileDialog1.FileName, DG, FrmMain.SaveFileDialog1.FilterIndex)
        Me.Cursor = Cursors.Default
        '-----------------------------------------
    End Sub
    '-----------------------------------------------------------------
    Private Sub P11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P11.Click
        On Error Resume Next
        Dim sNumInv As String = "", NumB, NumAccD, I, J As Integer
        If MsgBox("إنتبه ! أنت على وشك ترقيم لا يمكنك الرجوع عنه ، فهل أنت متأكد من الترقيم ؟", MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) = MsgBoxResult.Yes Then
            ' Renumbering covers every Stock_F row with this NoInv value, ignoring the form's
            ' filters, in date then NumB order; NumB is the running sequence starting at 1.
            Me.Cursor = Cursors.WaitCursor : Open_Net() : NumB = 1
            If DatabaseType Then
                Adapt = New SqlDataAdapter("SELECT * FROM [Stock_F] Where [NoInv] = 'نقاط البيع' Order By [Date], [NumB]", GSQLConnection) : Adapt.Fill(DS, "Stock_F")
            Else
                AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_F] Where [NoInv] = 'نقاط البيع' Order By [Date], [NumB]", AccessConnection)
                AAdapt.Fill(DS, "Stock_F")
            End If
            For I = 0 To DS.Tables("Stock_F").Rows.Count - 1
                ' With Users_Check(4) the invoice number becomes the sequence number; otherwise
                ' the existing NumInv is kept. Example: the third invoice by date gets NumB 3 and,
                ' with the check on, NumInv "3".
                If Users_Check(4) Then sNumInv = CStr(NumB) Else sNumInv = DS.Tables("Stock_F").Rows(I)("NumInv").ToString()
                If DatabaseType Then
                    Adapt = New SqlDataAdapter("SELECT * FROM [ACC_D] Where [Number] = " & DS.Tables("Stock_F").Rows(I)("NumRec").ToString(), GSQLConnection) : Adapt.Fill(DS, "ACC_D")
                    Adapt = New SqlDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & DS.Tables("Stock_F").Rows(I)("NumRec").ToString() & " Order By [Num]", GSQLConnection) : Adapt.Fill(DS, "ACC_E")
                Else
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_D] Where [Number] = " & DS.Tables("Stock_F").Rows(I)("NumRec").ToString(), AccessConnection) : AAdapt.Fill(DS, "ACC_D")
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & DS.Tables("Stock_F").Rows(I)("NumRec").ToString() & " Order By [Num]", AccessConnection)
                    AAdapt.Fill(DS, "ACC_E")
                End If
                ' When no ACC_D header exists for this invoice, a new empty one is added. Its
                ' Number becomes tNumInv, and its fields are copied from the Stock_F row with
                ' NumInv pointing back to the invoice.
                If DS.Tables("ACC_D").Rows.Count = 0 Then
                    Read_NumB_ACC_D("نقاط البيع", NumAccD, TTi) : tNumInv = CInt(Add_Rec_Empty(12, "ACC_D"))
                    Data_UpDate("ACC_D", "[NumB] = " & CStr(NumAccD) & ", [NumRec] = '" & Sql_Text(sNumInv) & "', [Date] = '" & Format(CDate(DS.Tables("Stock_F").Rows(I)("Date").ToString()), S_Date) & "', [NumInv] = " & DS.Tables("Stock_F").Rows(I)("Number").ToString() & ", [Code] = 8" & ", [NoInv] = '" & Sql_Text(DS.Tables("Stock_F").Rows(I)("NoInv").ToString()) & "', [NoInvE] = '" & Sql_Text(DS.Tables("Stock_F").Rows(I)("NoInvE").ToString()) & "', [Money] = '" & Sql_Text(DS.Tables("Stock_F").Rows(I)("Money").ToString()) & "', [RMoney] = '" & Sql_Text(DS.Tables("Stock_F").Rows(I)("RMoney").ToString()) & "', [SolM] = " & DS.Tables("Stock_F").Rows(I)("SolM").ToString() & ", [Note] = '" & Sql_Text(DS.Tables("Stock_F").Rows(I)("Note").ToString()) & "', [SSend] = '" & Sql_Text(DS.Tables("Stock_F").Rows(I)("SSend").ToString()) & "', [SSendE] = '" & Sql_Text(DS.Tables("Stock_F").Rows(I)("SSendE").ToString()) & "', [SP] = " & Change_To_String(CBool(DS.Tables("Stock_F").Rows(I)("SP").ToString())) & ", [Audit] = " & Change_To_String(CBool(DS.Tables("Stock_F").Rows(I)("Audit").ToString())) & ", [Send] = " & Change_To_String(CBool(DS.Tables("Stock_F").Rows(I)("Send").ToString())), " Where [Number] = " & CStr(tNumInv))
                Else
                    ' An existing ACC_D header keeps its Number and only has its NumRec and Note
                    ' refreshed.
                    tNumInv = DS.Tables("Stock_F").Rows(I)("NumRec").ToString()
                    Data_UpDate("ACC_D", "[NumRec] = '" & Sql_Text(sNumInv) & "', [Note] = '" & Sql_Text(DS.Tables("Stock_F").Rows(I)("Note").ToString()) & "'", " Where [Number] = " & CStr(tNumInv))
                End If
                T_NumRec = DS.Tables("Stock_F").Rows(I)("Number").ToString()
                ' Writes the new sequence, invoice number and ACC_D link back to the invoice,
                ' keeping Stock_F.NumRec and ACC_D.Number in step.
                Data_UpDate("Stock_F", "[NumB] = " & CStr(NumB) & ", [NumInv] = '" & Sql_Text(sNumInv) & "', [NumRec] = " & CStr(tNumInv), " Where [Number] = " & CStr(T_NumRec))
                For J = 0 To DS.Tables("ACC_E").Rows.Count - 1
                    ' Rewrites the notes of ACC_E rows 1 to 4 to carry the new invoice number. Row
                    ' 5 is rewritten only when Users_Check(17) is True.
                    If CDbl(DS.Tables("ACC_E").Rows(J)("Num").ToString()) = 1 Then
                        gStr1 = "مبيعات نقدية بالفاتورة رقم " & sNumInv
                        Data_UpDate("ACC_E", "[Note] = '" & Sql_Text(gStr1) & "'", " Where [Number] = " & CStr(tNumInv) & " And [Num] = 1")
                    ElseIf CDbl(DS.Tables("ACC_E").Rows(J)("Num").ToString()) = 2 Then
                        gStr1 = "مبيعات نقدية بالفاتورة رقم " & sNumInv
                        Data_UpDate("ACC_E", "[Note] = '" & Sql_Text(gStr1) & "'", " Where [Number] = " & CStr(tNumInv) & " And [Num] = 2")
                    ElseIf CDbl(DS.Tables("ACC_E").Rows(J)("Num").ToString()) = 3 Then
                        gStr1 = "حسم عن فاتورة مبيعات نقدية رقم " & sNumInv
                        Data_UpDate("ACC_E", "[Note] = '" & Sql_Text(gStr1) & "'", " Where [Number] = " & CStr(tNumInv) & " And [Num] = 3")
                    ElseIf CDbl(DS.Tables("ACC_E").Rows(J)("Num").ToString()) = 4 Then
                        gStr1 = "حسم عن فاتورة مبيعات نقدية رقم " & sNumInv
                        Data_UpDate("ACC_E", "[Note] = '" & Sql_Text(gStr1) & "'", " Where [Number] = " & CStr(tNumInv) & " And [Num] = 4")
                    ElseIf CDbl(DS.Tables("ACC_E").Rows(J)("Num").ToString()) = 5 And Users_Check(17) Then
                        gStr1 = "ضريبة القيمة المضافة عن فاتورة مبيعات نقدية رقم " & sNumInv
                        Data_UpDate("ACC_E", "[Note] = '" & Sql_Text(gStr1) & "'", " Where [Number] = " & CStr(tNumInv) & " And [Num] = 5")
                    End If
                Next J
                ' ACC_D and ACC_E are cleared each pass because Fill appends; the Rows.Count = 0
                ' test above depends on holding only this invoice's rows.
                DS.Tables("ACC_D").Clear() : DS.Tables("ACC_E").Clear() : Application.DoEvents() : NumB = NumB + 1
            Next I
            DS.Clear() : Flex_Ref() : Close_Net() : Me.Cursor = Cursors.Default
        End If
    End Sub
    '-----------------------------------------------------------------
    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown, SName.KeyDown, Customer.KeyDown, Note.KeyDown, NumInv.KeyDown, FDate.KeyDown, TDate.KeyDown, CCode.KeyDown
        ' Enter in any filter box, or in either date picker, reruns the query with the current
        ' values.
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub
    '------------------------------------------------
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox5.CheckedChanged
        ' Any of the five filter check boxes reloads the list immediately.
        Flex_Ref()
    End Sub
    '------------------------------------------------------------------------
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key keeps the grid from moving to the next row, so CurrentRow is
            ' still the row the user pressed Enter on.
            e.SuppressKeyPress = True
            Dim F As New FrmSN21 : New_Edit(18) = P04.Enabled : Is_Save(18) = False : tNoInv = "نقاط البيع"
            T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)
            If Users_Check(10) Then F.Show(Me) Else F.ShowDialog(Me)
            If Is_Save(18) Then Flex_Ref()
        End If
    End Sub
    '-------------------------------------------------------------
End Class
