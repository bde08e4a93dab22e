''' <summary>
''' Lists the Stock_F records of one invoice kind within a date range, narrowed by the search boxes,
''' the check boxes and a saved filter, and lets the user add, edit, delete, renumber, print, report
''' and export them. Me_Load copies the caller's globals into NoInv, CodeInv and SColor, fills the
''' dates and combos while Is_SP is False, then sets Is_SP True and calls Flex_Ref. Flex_Ref has
''' Reading_Record build SWhere, appends TSFilter, binds DT to the grid, then calls S_Enabled and
''' recomputes the row count and SolNet total. Whether CodeInv is at most 29 picks layout 131 or
''' 132, the captions and the report. Adding and editing hand T_UUID, tNoInv, tCodeInv, Is_Save(19)
''' and New_Edit(19) to FrmVELLANO63 and reload when Is_Save(19) comes back True.
''' </summary>
Public Class FrmSAE63
    ''' <summary>
    ''' Set from Sum_Rec.Shortcut1 in Me_Load. Every list query matches [NoInv] to it, and
    ''' renumbering in P11 matches it against NoInv or NoInvE.
    ''' </summary>
    Dim NoInv As String
    ''' <summary>
    ''' DG_CellFormatting reads three-character numbers at positions 0, 5 and 10, so the value must
    ''' be at least 13 characters with digits there, e.g. "200, 220, 240" gives red 200, green 220,
    ''' blue 240.
    ''' </summary>
    Dim SColor As String
    ''' <summary>
    ''' Title taken from gStr after Read_Sum_Rec; used for the form caption and the print header.
    ''' </summary>
    Dim MeText As String
    ''' <summary>
    ''' Shared scratch set for totals, delete lookups, renumbering and the report; each user clears
    ''' it after reading.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Copied from tCodeInv at load. The value 29 splits labels, field layout (131 or 132) and
    ''' report (294 or 297).
    ''' </summary>
    Dim CodeInv As Integer
    ''' <summary>
    ''' Filled by Read_Sum_Rec at load; P11 builds new invoice numbers from its NumInv and SInvQty.
    ''' </summary>
    Dim Sum_Rec As Sum_Recs
    ''' <summary>
    ''' Bound to DG by Flex_Ref and emptied when the form closes.
    ''' </summary>
    Dim DT As New DataTable
    Dim Is_SP As Boolean = False       ' لمعرفة ما اذا كان الاستعلام تم لأول مرة أو غير ذلك
    '******************************************************************************
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    '******************************************************************************
    Dim TSFilter, SWhere, STable As String
    '******************************************************************** 
    Sub C_Labels()
        SetDoubleBuffered(DG)
        '*********** Labels
        Label8.Text = TInvoices09(1) & " : "
        Label7.Text = TInvoices09(2) & " : "
        ' Label4 takes entry 3 for invoice kinds up to 29 and entry 17 for the rest.
        If CodeInv <= 29 Then Label4.Text = TInvoices09(3) & " : " Else Label4.Text = TInvoices09(17) & " : "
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
        '*********** Buttons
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
    '*******************************************************************************
    Private Function Sql_Text(ByVal S As String) As String
        Return Replace(S, "'", "''")
    End Function
    '*******************************************************************************
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        ' DatabaseType 1 takes #-delimited date literals, the others quoted strings; both bounds
        ' are inclusive and formatted with R_Date.
        If DatabaseType = 1 Then
            S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If
        ' Each box is matched with Like '%text%', so an empty box adds '%%' and matches any
        ' non-null value. The NumInv box is tried against both NumInv and NumOrder, then NoInv and
        ' CodeInv must match exactly and SSP(12) is appended as it stands.
        S1 = S1 & " And [Code] Like '%" & Sql_Text(SCode.Text) & "%' And [Name] Like '%" & Sql_Text(SName.Text) &
            "%' And [Note] Like '%" & Sql_Text(Note.Text) &
            "%' And [CCode] Like '%" & Sql_Text(CCode.Text) &
            "%' And [Customer] Like '%" & Sql_Text(Customer.Text) &
            "%' And [SalesMan] Like '%" & Sql_Text(SalesMan.Text) &
            "%' And ([NumInv] Like '%" & Sql_Text(NumInv.Text) & "%' Or [NumOrder] Like '%" & Sql_Text(NumInv.Text) &
            "%') And [NoInv] = '" & NoInv & "' And [CodeInv] = " & CodeInv & SSP(12)
        ' The TPayE combo filters exactly, and only when something is chosen.
        If TPayE.Text <> "" Then S1 = S1 & " And [TPayE] = '" & Sql_Text(TPayE.Text) & "'"
        ' With Users_CheckL(130) False the user is limited either to their own part name or blank
        ' TPayE (when Filter_Parts(7) is empty) or to Filter_Parts(7); with it True no part
        ' restriction is added.
        If Filter_Parts(7) = "" And Users_CheckL(130) = False Then
            S1 = S1 & " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '')"
        Else
            If Users_CheckL(130) = False Then S1 = S1 & Filter_Parts(7)
        End If
        ' Boolean columns compare to 'True'/'False' strings except on DatabaseType 1, which uses
        ' bare literals. Ticking both CheckBox3 and CheckBox4 asks for Audit True and False
        ' together and returns no rows.
        If CheckBox3.Checked = True And DatabaseType <> 1 Then S1 = S1 & " And [Audit] = 'True'"
        If CheckBox3.Checked = True And DatabaseType = 1 Then S1 = S1 & " And [Audit] = True"
        If CheckBox4.Checked = True And DatabaseType <> 1 Then S1 = S1 & " And [Audit] = 'False'"
        If CheckBox4.Checked = True And DatabaseType = 1 Then S1 = S1 & " And [Audit] = False"
        If CheckBox5.Checked = True And DatabaseType <> 1 Then S1 = S1 & " And [SP] = 'True'"
        If CheckBox5.Checked = True And DatabaseType = 1 Then S1 = S1 & " And [SP] = True"
        If Is_SP = False Then S1 = S1 & " And [Number] = 0"
        ' Replace_Sql runs once on the finished clause, after every part has been appended.
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub
    '****************************************************************************************
    Private Sub Get_Fields()
        ' Rebuilds the layout lists: index 0 is UUID with width 0 and empty captions, then
        ' Read_Records appends layout 131 or 132. Called at load and after P08 changes the layout.
        On Error Resume Next
        Serial_List.Items.Clear() : Serial_List.Items.Add("0")
        Field_List.Items.Clear() : Width_List.Items.Clear()
        Caption1_List.Items.Clear() : Caption2_List.Items.Clear()
        Field_List.Items.Add("UUID") : Width_List.Items.Add("0")
        Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
        If CodeInv <= 29 Then
            Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 131)
        Else
            Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 132)
        End If
    End Sub
    '**************************************************************************************  
    Private Sub Auto_Size()
        ' The order matters: captions need TInvoices09 loaded and Get_Fields needs CodeInv, which
        ' Me_Load sets before calling here. The form sits 20 pixels in, e.g. a 1200-wide toolbar
        ' gives a 1160-wide form.
        Read_TInvoices(9)
        C_Labels()
        Get_Fields()
        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        CheckBox5.Visible = Users_CheckL(126)
    End Sub
    '**************************************************************************************  
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Each label gets a quarter of SubTotal's width; the Double result is rounded to Integer,
        ' e.g. 402 / 4 = 100.5 becomes 100.
        TQty.Width = SubTotal.Width / 4
        STotal.Width = SubTotal.Width / 4
    End Sub
    '**************************************************************************************
    Private Sub S_Enabled()
        On Error Resume Next
        ' P05 depends only on a permission; the row-dependent buttons need both rows and a
        ' permission, and with an empty grid all of them are turned off.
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
        ' Set after the If, so P08 follows Users_CheckL(0) even when the grid is empty.
        P08.Enabled = Users_CheckL(0)
        ' Copying from the grid is allowed only when printing (P06) is.
        If P06.Enabled = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
    '****************************************************************************************
    Private Sub Flex_Ref()
        On Error Resume Next
        ' Is_SP is False throughout Me_Load's setup, so change events raised while the combos fill
        ' return here without querying.
        If Is_SP = False Then Exit Sub
        ' The old binding is detached before DT is refilled under it.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Me.Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        ' UUID is fetched as column 0 to match index 0 of the layout lists; P03, P04 and
        ' DG_KeyDown read column 0 as the record key.
        Read_To_DataTable("SELECT [UUID], " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", DT)
        ' GSearch(19) keeps the same search with the same order but only the UUID column.
        GSearch(19) = "SELECT [UUID] FROM [Stock_F]" & SWhere & TSFilter & " Order By [Date], [NumB]"
        If DatabaseType <> 1 Then GSearch(19) = Replace_Sql(GSearch(19))
        DG.DataSource = DT
        S_Enabled()
        ' Widths and captions are applied after binding, since the columns exist only then.
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        '**********************************************
        If DG.RowCount > 0 Then
            ' The count comes from the grid, the total from a separate SUM over the same clause. A
            ' NULL sum reads as an empty string, which Val turns into 0 before rounding to
            ' Users_Digits.
            TQty.Text = TInvoices09(12) & " : " & DG.Rows.Count
            Read_To_DataSet("Select Sum([SolNet]) AS STotal From [Stock_F]" & SWhere & TSFilter, "Stock_F", DS)
            If DS.Tables("Stock_F").Rows.Count > 0 Then
                STotal.Text = TInvoices09(13) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0)("STotal").ToString), Users_Digits), Users_Format)
            Else
                STotal.Text = TInvoices09(13) & " : 0"
            End If
            DS.Clear()
        Else
            TQty.Text = TInvoices09(12) & " : 0"
            STotal.Text = TInvoices09(13) & " : 0"
        End If
        Me.Cursor = Cursors.Default
    End Sub
    '*****************************************************************************************
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Runs for every cell painted, so the colours are reapplied on each call; alternate rows
        ' stay white.
        DG.DefaultCellStyle.BackColor = Color.FromArgb(CInt(SColor.Substring(0, 3)), CInt(SColor.Substring(5, 3)), CInt(SColor.Substring(10, 3)))
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    '**************************************************************************************
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the form and F5 repeats the current search.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    '**************************************************************************************
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The caller passes the invoice kind through tNoInv and tCodeInv before opening this form;
        ' gStr then holds the title.
        Read_Sum_Rec(0, tNoInv, tCodeInv, Sum_Rec) : MeText = gStr
        Is_SP = False
        ' Mode 1 here versus 0 in P07 is passed to Get_Dates as it stands.
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 1)
        NoInv = Sum_Rec.Shortcut1
        SColor = tColor
        CodeInv = tCodeInv
        ' Filling TPayE raises SelectedIndexChanged, which is ignored while Is_SP is False.
        Read_PartName(TPayE, "Stock_F", "TPayE")
        TSFilter = ""
        Auto_Size()
        Read_FSalesMan(SalesMan, CodeInv)
        Me.Text = MeText & " ..."
        ' The first real load happens only now, after labels, layout and combos are ready.
        Is_SP = True
        Flex_Ref()
    End Sub
    '***************************************************************************************
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Empties the grid's table when the form closes.
        DT.Clear()
    End Sub
    '**************************************************************************************
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    '****************************************************************************************
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        ' T_NumRec tells FrmFilterE which layout's fields to offer.
        If CodeInv <= 29 Then
            T_NumRec = 131
            FrmFilterE.ShowDialog(Me)
        Else
            T_NumRec = 132
            FrmFilterE.ShowDialog(Me)
        End If
        ' Both statements belong to the single-line If: only an accepted dialog replaces TSFilter
        ' and reloads.
        If PassGo = True Then TSFilter = SFilter : Flex_Ref()
    End Sub
    '**************************************************************************************
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        On Error Resume Next
        ' Deletion stops at once when Check_Sync(True) returns True; confirmation is asked only
        ' when Users_Check(1) is set.
        If Check_Sync(True) = True Then Exit Sub
        If Users_Check(1) = True Then
            T_NumRec = MsgBox(LMessage(6), vbCritical + vbYesNo, STitle)
        Else
            T_NumRec = vbYes
        End If
        '****************************************
        If T_NumRec = vbYes Then
            Me.Cursor = Cursors.WaitCursor
            Open_Net()
            For Each row As DataGridViewRow In DG.SelectedRows
                ' Column 17's value must pass Check_For_PartName; failing rows are reported and
                ' skipped without deleting.
                If Check_For_PartName(DG.Item(17, row.Index).Value, True) = False Then
                    MsgBox(LMessage(229), vbExclamation, STitle)
                    Continue For
                End If
                '**************************************************************************************
                T_UUID = DG.Item(0, row.Index).Value : Last_UUID_History = DG.Item(0, row.Index).Value
                ' The record is re-read to get NumInv and NoInvE for the history entry and the
                ' deletes; a row already gone is skipped.
                Read_To_DataSet("SELECT * FROM [Stock_F] Where UUID = '" & T_UUID & "'", "Stock_F", DS)
                If DS.Tables("Stock_F").Rows.Count = 0 Then Continue For
                tTPay = DS.Tables("Stock_F").Rows(0)("NumInv").ToString
                tNoInv = DS.Tables("Stock_F").Rows(0)("NoInvE").ToString
                History_Check(105, tTPay, tNoInv, DS.Tables("Stock_F").Rows(0)("Name").ToString & " - " & DS.Tables("Stock_F").Rows(0)("SolNet").ToString & " " & DS.Tables("Stock_F").Rows(0)("Money").ToString)
                '***************************************************************
                RemoveContractLink(T_UUID, "")
                DataDelete("Stock_F", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                DataDelete("Stock_H", " Where H_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                DataDelete("Stock_D", " Where NumInv = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                DataDelete("Stock_I", " Where I_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                DataDelete("Stock_G", " Where G_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                Application.DoEvents()
                ' The grid row is removed directly, without reloading the whole search.
                DG.Rows.RemoveAt(row.Index)
                Close_History()
                DS.Clear()
            Next
            Me.Cursor = Cursors.Default
            S_Enabled()
            Close_Net()
            '**********************************************
            If DG.RowCount > 0 Then
                TQty.Text = TInvoices09(12) & " : " & DG.Rows.Count
                Read_To_DataSet("Select Sum([SolNet]) AS STotal From [Stock_F]" & SWhere & TSFilter, "Stock_F", DS)
                If DS.Tables("Stock_F").Rows.Count > 0 Then
                    STotal.Text = TInvoices09(13) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0)("STotal").ToString), Users_Digits), Users_Format)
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
    '**************************************************************************************
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        ' Also handles a double click on the grid; an empty grid does nothing.
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim GN As New FrmVELLANO63
        DG.Focus()
        tNoInv = NoInv : tCodeInv = CodeInv
        ' New_Edit(19) carries whether P04 is enabled, so a double click passes False when the
        ' edit permission is missing.
        Is_Save(19) = False : New_Edit(19) = P04.Enabled
        T_UUID = DG(0, DG.CurrentRow.Index).Value
        ' Users_Check(10) opens the editor modeless; only the modal path waits for it before
        ' Is_Save(19) is read.
        If Users_Check(10) = True Then
            GN.Show(Me)
        Else
            GN.ShowDialog(Me)
        End If
        If Is_Save(19) = True Then Flex_Ref()
    End Sub
    '**************************************************************************************
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next
        Dim GN As New FrmVELLANO63
        ' An empty T_UUID with New_Edit(19) True opens the editor for a new record.
        Is_Save(19) = False : New_Edit(19) = True
        T_UUID = ""
        tNoInv = NoInv : tCodeInv = CodeInv
        If Users_Check(10) = True Then
            GN.Show(Me)
        Else
            GN.ShowDialog(Me)
        End If
        If Is_Save(19) = True Then Flex_Ref()
    End Sub
    '**************************************************************************************  
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' Header and Footer are set before printing so the page shows the title and the current
        ' count and total.
        Header = "* " & MeText & " *"
        Footer = TQty.Text & "    " & STotal.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub
    '***************************************************************************************************
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        ' Mode 0 sets the date range again before the reload.
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        Flex_Ref()
    End Sub
    '**************************************************************************************************
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        ' FrmFixedE edits layout 131 or 132; an accepted change rebuilds the lists and the data,
        ' both inside the single-line If.
        If CodeInv <= 29 Then
            T_NumRec = 131
            FrmFixedE.ShowDialog(Me)
        Else
            T_NumRec = 132
            FrmFixedE.ShowDialog(Me)
        End If
        If PassGo = True Then Get_Fields() : Flex_Ref()
    End Sub
    '**************************************************************************************************
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ' Hands the grid itself to the export form.
        ExpExcelE.DG = DG
        ExpExcelE.ViewHide = True
        ExpExcelE.ShowDialog(Me)
    End Sub
    '**************************************************************************************************
    Private Sub P10_Click(sender As Object, e As EventArgs) Handles P10.Click
        ' The report reads Stock_F_G with the grid's clause, and F_Date and T_Date carry the range
        ' to it.
        F_Date = FDate.Value : T_Date = TDate.Value
        Read_To_DataSet("Select * FROM Stock_F_G" & SWhere & TSFilter & " Order By [Date], [NumB]", "Stock_F_G", DS)
        If CodeInv <= 29 Then
            ClassReportE.Print_Crystal(DS, 294, True)
            DS.Clear()
        Else
            ClassReportE.Print_Crystal(DS, 297, True)
            DS.Clear()
        End If
    End Sub
    '**************************************************************************************************
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        ' Renumbers every record of the user's part name, ordered by Date and Number, starting at
        ' 1. The set is all of CodeInv when Sum_Rec.NumInv is empty, otherwise the records whose
        ' NoInv or NoInvE equals NoInv.
        On Error Resume Next
        If Check_Sync(True) = True Then Exit Sub
        If MsgBox(LMessage(19), vbQuestion + vbYesNo, STitle) = vbYes Then
            History_Check(106, "", "", "")
            Dim SCount As Integer = 1
            Me.Cursor = Cursors.WaitCursor
            Open_Net()
            If Sum_Rec.NumInv = "" Then
                Read_To_DataSet("Select * From [Stock_F] Where [CodeInv] = " & CodeInv & " And [TPayE] = '" & Replace(Users_PartName, "'", "''") & "' Order by [Date], [Number]", "Stock_F", DS)
            Else
                Read_To_DataSet("Select * From [Stock_F] Where ([NoInv] = '" & NoInv & "' Or [NoInvE] = '" & NoInv & "') And [TPayE] = '" & Replace(Users_PartName, "'", "''") & "' Order by [Date], [Number]", "Stock_F", DS)
            End If
            For i As Integer = 0 To DS.Tables("Stock_F").Rows.Count - 1
                Dim SNumInv, SNoInv, SNewNumInv As String
                T_UUID = DS.Tables("Stock_F").Rows(i)("UUID").ToString
                SNoInv = DS.Tables("Stock_F").Rows(i)("NoInv").ToString
                SNumInv = DS.Tables("Stock_F").Rows(i)("NumInv").ToString
                T_NumRec = CInt(DS.Tables("Stock_F").Rows(i)("Number").ToString)
                ' Users_Year 3, part code A, Sum_Rec.NumInv S, SInvQty "000" and SCount 7 give
                ' "3AS007"; without SInvQty "3AS7"; a zero year is left out.
                If Users_Year <> 0 And Sum_Rec.SInvQty <> "" Then
                    SNewNumInv = Users_Year & Users_PartCode & Sum_Rec.NumInv & SCount.ToString(Sum_Rec.SInvQty)
                ElseIf Users_Year = 0 And Sum_Rec.SInvQty <> "" Then
                    SNewNumInv = Users_PartCode & Sum_Rec.NumInv & SCount.ToString(Sum_Rec.SInvQty)
                ElseIf Users_Year <> 0 And Sum_Rec.SInvQty = "" Then
                    SNewNumInv = Users_Year & Users_PartCode & Sum_Rec.NumInv & SCount
                Else
                    SNewNumInv = Users_PartCode & Sum_Rec.NumInv & SCount
                End If
                Last_UUID_History = T_UUID
                ' NumB gets the running count and NumInv the new number; the old NumInv and NoInv
                ' go to DataUpDate with the key.
                DataUpDate("Stock_F", "[NumB] = " & SCount & ", [NumInv] = '" & SNewNumInv & "'", " Where [UUID] = '" & T_UUID & "'", SNumInv, SNoInv, 0, False)
                Application.DoEvents()
                SCount = SCount + 1
            Next
            DS.Clear()
            ' Reloads the grid before Close_Net, so the new numbers show.
            Flex_Ref()
            Close_Net()
            Me.Cursor = Cursors.Default
        End If
    End Sub
    '**************************************************************************************
    Private Sub SalesMan_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SalesMan.SelectedIndexChanged, TPayE.SelectedIndexChanged
        ' Combo changes reload only once loading has finished.
        If Is_SP = True Then Flex_Ref()
    End Sub
    '*****************************************************************************************
    Private Sub SName_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown, SName.KeyDown, NumInv.KeyDown,
        Note.KeyDown, Customer.KeyDown, CCode.KeyDown, SalesMan.KeyDown, FDate.KeyDown, TDate.KeyDown, TPayE.KeyDown
        ' Text boxes reload on Enter rather than on each keystroke.
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub
    '**************************************************************************************
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox5.CheckedChanged, CheckBox4.CheckedChanged, CheckBox3.CheckedChanged
        ' Audit and SP check boxes reload as soon as they change, after loading.
        If Is_SP = True Then Flex_Ref()
    End Sub
    '****************************************************************************************
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Stops Enter from moving the grid to the next row, then opens the current row as P04
            ' does.
            e.SuppressKeyPress = True
            Dim GN As New FrmVELLANO63
            tNoInv = NoInv : tCodeInv = CodeInv
            Is_Save(19) = False : New_Edit(19) = P04.Enabled
            T_UUID = DG(0, DG.CurrentRow.Index).Value
            If Users_Check(10) = True Then
                GN.Show(Me)
            Else
                GN.ShowDialog(Me)
            End If
            If Is_Save(19) = True Then Flex_Ref()
        End If
    End Sub
End Class
