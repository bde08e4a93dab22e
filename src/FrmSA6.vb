' Shows the Stock_L rows that match a date range, several text boxes, permission-based Send/Audit
' conditions and check boxes in a grid, with a row count and a rounded Sum of SolNet below it, and
' lets the user open, add, delete, print, export and renumber those rows. Each query is written
' twice, once for SqlClient and once for OleDb, and DatabaseType picks which one runs.
' Reading_Record builds the WHERE text into SWhere, and Flex_Ref runs it with STable's column list
' and any TSFilter. The delete, report and total queries reuse the SWhere and TSFilter from the
' last refresh. Load keeps Is_SP False while it fills the combo boxes, so their change events do
' not query early, then sets it True and refreshes.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Public Class FrmSA6
    ''' <summary>
    ''' Xi holds the change in GroupBox1 width during a resize. The four ListBoxes serve as
    ''' index-aligned string lists (field, width, two captions) that Get_Fields fills and
    ''' Flex_Size_Caption reads.
    ''' </summary>
    Private Xi As Integer, DS As New DataSet, DT As New DataTable, Width_List As New ListBox, Field_List As New ListBox
    Private Adapt As New SqlDataAdapter, Caption1_List As New ListBox, Caption2_List As New ListBox, AAdapt As New OleDbDataAdapter
    ''' <summary>
    ''' TSFilter is the extra condition returned by FrmFilter and is appended directly after SWhere.
    ''' SWhere holds the WHERE text from the last Flex_Ref. STable is passed to Read_Records and
    ''' then spliced into the SELECT after [Number].
    ''' </summary>
    Private TSFilter As String, SWhere As String, STable As String
    ''' <summary>
    ''' Builds the whole WHERE clause into the ByRef string, so it replaces any earlier value. Dates
    ''' are quoted with ' on the SqlClient path and with # on the OleDb path, and booleans follow
    ''' the same split ('True' versus bare True).
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        If DatabaseType Then
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        Else
            S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        End If
        ' Each text box becomes a LIKE '%text%' test with single quotes doubled. An empty box
        ' gives LIKE '%%', which matches any non-null value, so blank boxes do not narrow the
        ' result.
        S1 = S1 & " And [Code] Like '%" & Replace(SCode.Text, "'", "''") & "%' And [Name] Like '%" & Replace(SName.Text, "'", "''") & "%' And [Note] Like '%" & _
             Replace(Note.Text, "'", "''") & "%' And [CCode] Like '%" & Replace(CCode.Text, "'", "''") & "%' And [Customer] Like '%" & Replace(Customer.Text, "'", "''") & _
            "%' And [SalesMan] Like '%" & Replace(SalesMan.Text, "'", "''") & "%' And [NumInv] Like '%" & Replace(NumInv.Text, "'", "''") & "%'" & SSP(12)
        ' NoInv is compared exactly rather than with LIKE, and only when a value is selected.
        If NoInv.Text <> "" Then S1 = S1 & " And [NoInv] = '" & NoInv.Text & "'"
        ' The permission-driven conditions stack with And. If both 127 and 128 are False, the
        ' clause demands Send = False and Send = True at once, so nothing is returned.
        If Users_CheckL(127) = False And DatabaseType Then S1 = S1 & " And [Send] = 'False'"
        If Users_CheckL(127) = False And Not DatabaseType Then S1 = S1 & " And [Send] = False"
        If Users_CheckL(128) = False And DatabaseType Then S1 = S1 & " And [Send] = 'True'"
        If Users_CheckL(128) = False And Not DatabaseType Then S1 = S1 & " And [Send] = True"
        If Users_CheckL(130) = False And DatabaseType Then S1 = S1 & " And [Audit] = 'False'"
        If Users_CheckL(130) = False And Not DatabaseType Then S1 = S1 & " And [Audit] = False"
        ' The check boxes add conditions the same way. Ticking both CheckBox1 and CheckBox2 yields
        ' Send = True And Send = False, which gives an empty grid; CheckBox3 and CheckBox4 behave
        ' alike for Audit.
        If CheckBox1.Checked = True And DatabaseType Then S1 = S1 & " And [Send] = 'True'"
        If CheckBox1.Checked = True And Not DatabaseType Then S1 = S1 & " And [Send] = True"
        If CheckBox2.Checked = True And DatabaseType Then S1 = S1 & " And [Send] = 'False'"
        If CheckBox2.Checked = True And Not DatabaseType Then S1 = S1 & " And [Send] = False"
        If CheckBox3.Checked = True And DatabaseType Then S1 = S1 & " And [Audit] = 'True'"
        If CheckBox3.Checked = True And Not DatabaseType Then S1 = S1 & " And [Audit] = True"
        If CheckBox4.Checked = True And DatabaseType Then S1 = S1 & " And [Audit] = 'False'"
        If CheckBox4.Checked = True And Not DatabaseType Then S1 = S1 & " And [Audit] = False"
        If CheckBox5.Checked = True And DatabaseType Then S1 = S1 & " And [SP] = 'True'"
        If CheckBox5.Checked = True And Not DatabaseType Then S1 = S1 & " And [SP] = True"
        If Is_SP = False Then S1 = S1 & " And [Number] = 0"
    End Sub
    ''' <summary>
    ''' Rebuilds the four parallel lists. Number is always placed first with width 0 so that entry 0
    ''' lines up with the [Number] column that Flex_Ref always selects first. Grid column 0 is where
    ''' the delete and edit handlers read the record key.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        Field_List.Items.Add("Number")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 10)
    End Sub
    ''' <summary>
    ''' Loads the field lists before the first refresh, then sizes the form 20 pixels in from the
    ''' main window. CheckBox5 is shown only to users holding right 126.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Get_Fields()
        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        CheckBox5.Visible = Users_CheckL(126)
    End Sub
    ''' <summary>
    ''' Works by differences rather than absolute positions. For example, if GroupBox1 goes from 760
    ''' to 860, Xi becomes 100: right-hand labels and inputs shift 100 to the right, while the
    ''' stretchable boxes and the grid grow 100 wider.
    ''' </summary>
    Private Sub FrmSA6_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi

        DG.Width = DG.Width + Xi

        Label8.Left = Label8.Left + Xi
        FDate.Left = FDate.Left + Xi
        Label7.Left = Label7.Left + Xi
        TDate.Left = TDate.Left + Xi
        Label6.Left = Label6.Left + Xi
        NoInv.Left = NoInv.Left + Xi
        Label2.Left = Label2.Left + Xi
        NumInv.Left = NumInv.Left + Xi
        Label4.Left = Label4.Left + Xi
        SCode.Left = SCode.Left + Xi
        SName.Width = SName.Width + Xi
        Label5.Left = Label5.Left + Xi
        CCode.Left = CCode.Left + Xi
        Customer.Width = Customer.Width + Xi
        Label1.Left = Label1.Left + Xi
        SalesMan.Width = SalesMan.Width + Xi
        Label3.Left = Label3.Left + Xi
        Note.Width = Note.Width + Xi
        SubTotal.Width = SubTotal.Width + Xi
        ' The grid takes whatever height remains after the tool strip, filter group and totals
        ' strip, less a fixed 62-pixel margin.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        ' The count and total labels each take one third of the totals strip width.
        TQty.Width = SubTotal.Width / 3
        STotal.Width = SubTotal.Width / 3
    End Sub
    ''' <summary>
    ''' Sets the tool buttons from user rights and the grid's row count. Buttons that act on rows
    ''' are forced off when the grid is empty. P05 and P11 also need a NoInv selection.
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
        ' This line runs after both branches, so P08 always ends up following right 0, even when
        ' the grid is empty.
        P08.Enabled = Users_CheckL(0)
        If NoInv.Text = "" Then P05.Enabled = False
        If NoInv.Text = "" Then P11.Enabled = False
    End Sub
    ''' <summary>
    ''' Reloads the grid. It exits while Is_SP is False, which lets Load and the combo events run
    ''' without querying. Bindings and DT rows are cleared before DT.Load so the new result does not
    ''' append to the old one.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Not Is_SP Then Exit Sub
        Cursor = Cursors.WaitCursor

        Reading_Record(SWhere)
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()
        If DatabaseType Then
            ' The column list is [Number] followed by STable, so column 0 is always the record
            ' key. Rows are ordered by Date, then NumB.
            GSQLCmd = New SqlCommand("SELECT [Number], " & STable & " FROM Stock_L" & SWhere & TSFilter & " Order By [Date], [NumB]", _
            GSQLConnection)
            GDR = GSQLCmd.ExecuteReader()
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
            S_Enabled()
        Else
            AccessCmd = New OleDbCommand("SELECT [Number], " & STable & " FROM Stock_L" & SWhere & TSFilter & " Order By [Date], [NumB]", _
            AccessConnection)
            AccessDR = AccessCmd.ExecuteReader()
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            S_Enabled()
        End If

        ' Applies the widths and captions from the lists built in Get_Fields. It must run after
        ' the DataSource is set, because the columns exist only then.
        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)
        ' The total is a second query using the same SWhere and TSFilter, rounded to Users_Digits.
        ' It runs only when rows exist; otherwise both labels are set to 0 without querying.
        If DG.RowCount > 0 Then
            TQty.Text = "عدد الفواتير : " & DG.Rows.Count
            If DatabaseType Then
                ' The command object is reused with new text. This is why the reader above is
                ' closed before this one opens.
                GSQLCmd.CommandText = "Select Sum([SolNet]) AS STotal From [Stock_L]" & SWhere & TSFilter
                GDR = GSQLCmd.ExecuteReader()
                GDR.Read()
                STotal.Text = "إجمالي الفواتير : " & Math.Round(GDR("STotal"), Users_Digits)
                GDR.Close()
            Else
                AccessCmd.CommandText = "Select Sum([SolNet]) AS STotal From [Stock_L]" & SWhere & TSFilter
                AccessDR = AccessCmd.ExecuteReader()
                AccessDR.Read()
                STotal.Text = "إجمالي الفواتير : " & Math.Round(AccessDR("STotal"), Users_Digits)
                AccessDR.Close()
            End If
        Else
            TQty.Text = "عدد الفواتير : 0"
            STotal.Text = "إجمالي الفواتير : 0"
        End If
        Cursor = Cursors.Default
    End Sub
    Private Sub DG_CellFormatting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Runs on every cell-format event and gives the grid alternating light-blue and white
        ' rows.
        DG.DefaultCellStyle.BackColor = Color.LightBlue
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub FrmSA6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Is_SP is held False while SalesMan, the dates and NoInv are filled, so their change handlers
    ''' skip refreshing. NoInv.Items(1) assumes the list has at least two entries. Only after that
    ''' is the single initial refresh done.
    ''' </summary>
    Private Sub FrmSA6_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Is_SP = False
        Read_Text(SalesMan, "Stock_L", "SalesMan")
        Get_Dates(FDate.Value, TDate.Value, "Stock_L")
        Auto_Size()
        NoInv.Text = NoInv.Items(1)
        TSFilter = ""
        Is_SP = True
        Flex_Ref()
    End Sub
    Private Sub FrmSA6_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' FrmFilter returns its condition through SFilter and signals acceptance with PassGo. The
    ''' condition is kept in TSFilter so that later refreshes, totals and reports keep using it.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        T_NumRec = 10
        FrmFilter.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Deletes every selected row along with its linked ACC_D/ACC_E entries and its Stock_M lines.
    ''' The confirmation is asked only when Users_Check(1) is set; otherwise T_NumRec is preset to
    ''' 6, the value MsgBox returns for Yes.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        On Error GoTo Err_Delete
        If Users_Check(1) Then
            T_NumRec = MsgBox("هل أنت متأكد من الحذف ؟", MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle)
        Else
            T_NumRec = 6
        End If
        If T_NumRec = 6 Then
            Cursor = Cursors.WaitCursor
            Open_Net()
            For Each r As DataGridViewRow In DG.SelectedRows
                ' The Stock_L key comes from grid column 0, the [Number] column. NumRec on that
                ' row is the key of the linked ACC_D/ACC_E rows.
                T_NumRec = Val(DG.Item(0, r.Index).Value)
                If DatabaseType Then
                    Adapt = New SqlDataAdapter("SELECT * FROM [Stock_L] Where [Number] = " & T_NumRec, GSQLConnection)
                    Adapt.Fill(DS, "Stock_L")
                Else
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_L] Where [Number] = " & T_NumRec, AccessConnection)
                    AAdapt.Fill(DS, "Stock_L")
                End If
                tNumInv = DS.Tables("Stock_L").Rows(0)("NumRec").ToString
                ' The Send text ("True"/"False") is converted to Boolean. Only rows that were sent
                ' have their ACC_E postings reversed before deletion.
                If DS.Tables("Stock_L").Rows(0)("Send").ToString Then
                    If DatabaseType Then
                        Adapt = New SqlDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & tNumInv & " Order By [Num]", GSQLConnection)
                        Adapt.Fill(DS, "ACC_E")
                    Else
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & tNumInv & " Order By [Num]", AccessConnection)
                        AAdapt.Fill(DS, "ACC_E")
                    End If
                    For I = 0 To DS.Tables("ACC_E").Rows.Count - 1
                        ' Each ACC_E line is reversed by passing its negated amount: Maden when it
                        ' is non-zero, otherwise Daen. For example, Maden 150 gives Make_HR(-150,
                        ' SolM, Money, True, Code), with the same call to Make_HR_A using CCode.
                        If Val(DS.Tables("ACC_E").Rows(I)("Maden").ToString) <> 0 Then
                            Make_HR(-Val(DS.Tables("ACC_E").Rows(I)("Maden").ToString), Val(DS.Tables("ACC_E").Rows(I)("SolM").ToString), _
                                        DS.Tables("ACC_E").Rows(I)("Money").ToString, True, DS.Tables("ACC_E").Rows(I)("Code").ToString)
                            Make_HR_A(-Val(DS.Tables("ACC_E").Rows(I)("Maden").ToString), Val(DS.Tables("ACC_E").Rows(I)("SolM").ToString), _
                                        DS.Tables("ACC_E").Rows(I)("Money").ToString, True, DS.Tables("ACC_E").Rows(I)("CCode").ToString)
                        Else
                            Make_HR(-Val(DS.Tables("ACC_E").Rows(I)("Daen").ToString), Val(DS.Tables("ACC_E").Rows(I)("SolM").ToString), _
                                        DS.Tables("ACC_E").Rows(I)("Money").ToString, False, DS.Tables("ACC_E").Rows(I)("Code").ToString)
                            Make_HR_A(-Val(DS.Tables("ACC_E").Rows(I)("Daen").ToString), Val(DS.Tables("ACC_E").Rows(I)("SolM").ToString), _
                                        DS.Tables("ACC_E").Rows(I)("Money").ToString, False, DS.Tables("ACC_E").Rows(I)("CCode").ToString)
                        End If
                    Next
                    DS.Tables("ACC_E").Clear()
                End If
                ' Delete order: accounting rows by tNumInv first, then the Stock_L row and its
                ' Stock_M lines by T_NumRec.
                Data_Delete("ACC_D", " Where [Number] = " & tNumInv)
                Data_Delete("ACC_E", " Where [Number] = " & tNumInv)
                Data_Delete("Stock_L", " Where [Number] = " & T_NumRec)
                Data_Delete("Stock_M", " Where [Number] = " & T_NumRec)
                ' DS is emptied after each row so that Rows(0) on the next pass refers to the next
                ' record rather than the first one loaded.
                DS.Clear()
                Application.DoEvents()
                DG.Rows.RemoveAt(r.Index)
            Next
            Cursor = Cursors.Default
            S_Enabled()
            Close_Net()
            ' Recomputes the labels from the remaining rows. It reuses the command object from the
            ' last Flex_Ref with the same SWhere and TSFilter.
            If DG.RowCount > 0 Then
                TQty.Text = "عدد الفواتير : " & DG.Rows.Count
                If DatabaseType Then
                    GSQLCmd.CommandText = "Select Sum([SolNet]) AS STotal From [Stock_L]" & SWhere & TSFilter
                    GDR = GSQLCmd.ExecuteReader()
                    GDR.Read()
                    STotal.Text = "إجمالي الفواتير : " & Math.Round(GDR("STotal"), Users_Digits)
                    GDR.Close()
                Else
                    AccessCmd.CommandText = "Select Sum([SolNet]) AS STotal From [Stock_L]" & SWhere & TSFilter
                    AccessDR = AccessCmd.ExecuteReader()
                    AccessDR.Read()
                    STotal.Text = "إجمالي الفواتير : " & Math.Round(AccessDR("STotal"), Users_Digits)
                    AccessDR.Close()
                End If
            Else
                TQty.Text = "عدد الفواتير : 0"
                STotal.Text = "إجمالي الفواتير : 0"
            End If
        End If
        Exit Sub
' On any failure, the cursor is reset, the DataSet is cleared and the connection is closed before
' the message is shown. Rows already deleted stay deleted.
Err_Delete:
        Cursor = Cursors.Default
        DS.Clear()
        Close_Net()
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
    End Sub
    ''' <summary>
    ''' Also handles double-clicks on the grid. New_Edit(13) takes P04's enabled state, so users
    ''' without edit rights still open the record, but with that flag False.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim F As New FrmSN6
        Is_Save(13) = False
        tNoInv = NoInv.Text
        DG.Focus()
        New_Edit(13) = P04.Enabled
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        ' Show returns at once, so the Is_Save(13) check below sees the value it had just been
        ' reset to. ShowDialog waits, so the check sees what FrmSN6 left there.
        If Users_Check(10) Then
            F.Show(Me)
        Else
            F.ShowDialog(Me)
        End If
        If Is_Save(13) Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Opens FrmSN6 for a new record. T_NumRec = 0 means no existing row is passed in, and the
    ''' current NoInv is handed over through tNoInv.
    ''' </summary>
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim F As New FrmSN6
        Is_Save(13) = False
        tNoInv = NoInv.Text
        New_Edit(13) = True
        T_NumRec = 0
        If Users_Check(10) Then
            F.Show(Me)
        Else
            F.ShowDialog(Me)
        End If
        If Is_Save(13) Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Header and Footer are set before Print_DataGridView is called. The footer repeats the count
    ''' and total labels.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Header = "* قائمة الفواتير بدون مواد *"
        Footer = TQty.Text & "    " & STotal.Text
        Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' FrmFixed changes the column setup. When it is accepted, the field lists are rebuilt before
    ''' reloading, so the new SELECT and the captions match.
    ''' </summary>
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 10
        FrmFixed.ShowDialog(Me)
        If PassGo Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ' FileName is cleared first, so a cancelled dialog leaves it empty and the export is
        ' skipped. FilterIndex 1 or 2 tells Create_Excel_File which of the two formats was chosen.
        FrmMain.SaveFileDialog1.Filter = "Excel 2007 Workbook (*.xlsx) | *.xlsx|Excel 97-2003 Workbook (*.xls) | *.xls"
        FrmMain.SaveFileDialog1.FileName = ""
        FrmMain.SaveFileDialog1.Title = "Save As ..."
        FrmMain.SaveFileDialog1.InitialDirectory = ""
        FrmMain.SaveFileDialog1.ValidateNames = False
        FrmMain.SaveFileDialog1.ShowDialog()
        Cursor = Cursors.WaitCursor
        If FrmMain.SaveFileDialog1.FileName <> "" Then Create_Excel_File(FrmMain.SaveFileDialog1.FileName, DG, FrmMain.SaveFileDialog1.FilterIndex)
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Builds the report from Stock_L_M using the same SWhere and TSFilter as the grid. DS is
    ''' cleared afterwards so the next fill starts empty.
    ''' </summary>
    Private Sub P10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P10.Click
        If DatabaseType Then
            Adapt = New SqlDataAdapter("SELECT * FROM Stock_L_M" & SWhere & TSFilter & " Order By [Date], [NumB]", GSQLConnection)
            Adapt.Fill(DS, "Stock_L_M")
        Else
            AAdapt = New OleDbDataAdapter("SELECT * FROM Stock_L_M" & SWhere & TSFilter & " Order By [Date], [NumB]", AccessConnection)
            AAdapt.Fill(DS, "Stock_L_M")
        End If
        Print_Crystal(DS, 59, True)
        DS.Clear()
    End Sub

    ''' <summary>
    ''' Renumbers every Stock_L row with the selected NoInv in Date/NumB order. NumB gets 1, 2, 3
    ''' and so on, and each row's ACC_D header and ACC_E notes are synced to the new number.
    ''' </summary>
    Private Sub P11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P11.Click
        On Error GoTo Err_Number
        Dim NoInvH As String = "", I As Integer, NumBH As Integer
        If MsgBox("إنتبه ! أنت على وشك ترقيم لا يمكنك الرجوع عنه ، فهل أنت متأكد من الترقيم ؟", MsgBoxStyle.Question + _
                  MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            Cursor = Cursors.WaitCursor
            Open_Net()
            I = 1
            If DatabaseType Then
                Adapt = New SqlDataAdapter("SELECT * FROM [Stock_L] Where [NoInv] = '" & NoInv.Text & "' Order By [Date], [NumB]", GSQLConnection)
                Adapt.Fill(DS, "Stock_L")
            Else
                AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_L] Where [NoInv] = '" & NoInv.Text & "' Order By [Date], [NumB]", AccessConnection)
                AAdapt.Fill(DS, "Stock_L")
            End If
            For A As Integer = 0 To DS.Tables("Stock_L").Rows.Count - 1
                ' When Users_Check(4) is set, the displayed number is the running counter, so the
                ' third row gets "3". Otherwise the row keeps its current NumInv text.
                If Users_Check(4) Then
                    NoInvH = I
                Else
                    NoInvH = DS.Tables("Stock_L").Rows(A)("NumInv").ToString
                End If
                If DatabaseType Then
                    Adapt = New SqlDataAdapter("SELECT * FROM [ACC_D] Where [Number] = " & DS.Tables("Stock_L").Rows(A)("NumRec").ToString, GSQLConnection)
                    Adapt.Fill(DS, "ACC_D")
                    Adapt = New SqlDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & DS.Tables("Stock_L").Rows(A)("NumRec").ToString & _
                                               " Order By [Num]", GSQLConnection)
                    Adapt.Fill(DS, "ACC_E")
                Else
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_D] Where [Number] = " & DS.Tables("Stock_L").Rows(A)("NumRec").ToString, AccessConnection)
                    AAdapt.Fill(DS, "ACC_D")
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & DS.Tables("Stock_L").Rows(A)("NumRec").ToString & _
                                               " Order By [Num]", AccessConnection)
                    AAdapt.Fill(DS, "ACC_E")
                End If
                ' When a row has no ACC_D header, a new one is created. Add_Rec_Empty returns its
                ' key, and the header is filled from the Stock_L row with Code 9 and the next NumB
                ' from Read_NumB_ACC_D.
                If DS.Tables("ACC_D").Rows.Count = 0 Then
                    Read_NumB_ACC_D(NoInv.Text, NumBH, TTi)
                    tNumInv = Add_Rec_Empty(12, "ACC_D")
                    Data_UpDate("ACC_D", "[NumB] = " & NumBH & ", [NumRec] = '" & Replace(NoInvH, "'", "''") & "', [Date] = '" & Format(CDate(DS.Tables("Stock_L").Rows(A)("Date").ToString), S_Date) & "', [NumInv] = " & _
                            DS.Tables("Stock_L").Rows(A)("Number").ToString & ", [Code] = 9, [NoInv] = '" & Replace(DS.Tables("Stock_L").Rows(A)("NoInv").ToString, "'", "''") & _
                            "', [NoInvE] = '" & Replace(DS.Tables("Stock_L").Rows(A)("NoInvE").ToString, "'", "''") & "', [Money] = '" & Replace(DS.Tables("Stock_L").Rows(A)("Money").ToString, "'", "''") & "', [RMoney] = '" & _
                            Replace(DS.Tables("Stock_L").Rows(A)("RMoney").ToString, "'", "''") & "', [SolM] = " & DS.Tables("Stock_L").Rows(A)("SolM").ToString & _
                            ", [Note] = '" & Replace(DS.Tables("Stock_L").Rows(A)("Note").ToString, "'", "''") & "', [SSend] = '" & Replace(DS.Tables("Stock_L").Rows(A)("SSend").ToString, "'", "''") & "', [SSendE] = '" & _
                            Replace(DS.Tables("Stock_L").Rows(A)("SSendE").ToString, "'", "''") & "', [SP] = " & Change_To_String(DS.Tables("Stock_L").Rows(A)("SP").ToString) & ", [Audit] = " & Change_To_String(DS.Tables("Stock_L").Rows(A)("Audit").ToString) & _
                            ", [Send] = " & Change_To_String(DS.Tables("Stock_L").Rows(A)("Send").ToString), " Where [Number] = " & tNumInv)
                Else
                    ' When a header already exists, it keeps its key, and only its NumRec text and
                    ' Note are refreshed.
                    tNumInv = DS.Tables("Stock_L").Rows(A)("NumRec").ToString
                    Data_UpDate("ACC_D", "[NumRec] = '" & Replace(NoInvH, "'", "''") & "', [Note] = '" & Replace(DS.Tables("Stock_L").Rows(A)("Note").ToString, "'", "''") & "'", " Where [Number] = " & tNumInv)
                End If
                T_NumRec = DS.Tables("Stock_L").Rows(A)("Number").ToString
                ' The Stock_L row gets its position as NumB, the new number text, and NumRec
                ' pointing to the header key. For a newly created header, this is what links the
                ' row to it.
                Data_UpDate("Stock_L", "[NumB] = " & I & ", [NumInv] = '" & Replace(NoInvH, "'", "''") & "', [NumRec] = " & tNumInv, " Where [Number] = " & T_NumRec)

                For B As Integer = 0 To DS.Tables("ACC_E").Rows.Count - 1
                    If DS.Tables("ACC_E").Rows(B)("Num").ToString = 1 Then
                        gStr1 = NoInv.Text & " بالفاتورة رقم " & NoInvH
                        Data_UpDate("ACC_E", "[Note] = '" & Replace(gStr1, "'", "''") & "'", " Where [Number] = " & tNumInv & " And [Num] = 1")
                    ElseIf DS.Tables("ACC_E").Rows(B)("Num").ToString = 2 Then
                        gStr1 = NoInv.Text & " بالفاتورة رقم " & NoInvH
                        Data_UpDate("ACC_E", "[Note] = '" & Replace(gStr1, "'", "''") & "'", " Where [Number] = " & tNumInv & " And [Num] = 2")
                    ElseIf DS.Tables("ACC_E").Rows(B)("Num").ToString = 3 Then
                        gStr1 = "حسم عن فاتورة " & NoInv.Text & " رقم " & NoInvH
                        Data_UpDate("ACC_E", "[Note] = '" & Replace(gStr1, "'", "''") & "'", " Where [Number] = " & tNumInv & " And [Num] = 3")
                    ElseIf DS.Tables("ACC_E").Rows(B)("Num").ToString = 4 Then
                        gStr1 = "حسم عن فاتورة " & NoInv.Text & " رقم " & NoInvH
                        Data_UpDate("ACC_E", "[Note] = '" & Replace(gStr1, "'", "''") & "'", " Where [Number] = " & tNumInv & " And [Num] = 4")
                    ElseIf DS.Tables("ACC_E").Rows(B)("Num").ToString = 5 Then
                        gStr1 = "دفعة نقدية عن فاتورة " & NoInv.Text & " رقم " & NoInvH
                        Data_UpDate("ACC_E", "[Note] = '" & Replace(gStr1, "'", "''") & "'", " Where [Number] = " & tNumInv & " And [Num] = 5")
                    ElseIf DS.Tables("ACC_E").Rows(B)("Num").ToString = 6 Then
                        gStr1 = "دفعة نقدية عن فاتورة " & NoInv.Text & " رقم " & NoInvH
                        Data_UpDate("ACC_E", "[Note] = '" & Replace(gStr1, "'", "''") & "'", " Where [Number] = " & tNumInv & " And [Num] = 6")
                    End If
                Next

                ' Both tables are emptied every pass, so the Rows.Count checks above only see the
                ' current row's entries.
                DS.Tables("ACC_D").Clear()
                DS.Tables("ACC_E").Clear()
                Application.DoEvents()
                I = I + 1
            Next
            ' The grid is reloaded after renumbering, before the connection is closed.
            DS.Clear()
            Flex_Ref()
            Close_Net()
            Cursor = Cursors.Default
        End If
        Exit Sub
Err_Number:
        Cursor = Cursors.Default
        DS.Clear()
        Close_Net()
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
    End Sub

    ''' <summary>
    ''' Combo changes refresh only once Load has set Is_SP, which keeps the initial fill from
    ''' triggering queries.
    ''' </summary>
    Private Sub SalesMan_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SalesMan.SelectedIndexChanged, NoInv.SelectedIndexChanged
        If Not Is_SP Then Exit Sub
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Pressing Enter in any filter box or date picker applies the filter immediately.
    ''' </summary>
    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles FDate.KeyDown, TDate.KeyDown, SName.KeyDown, SCode.KeyDown, Note.KeyDown, CCode.KeyDown, NumInv.KeyDown, Customer.KeyDown, SalesMan.KeyDown
        If e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Any check box change refreshes at once. Flex_Ref's own Is_SP test guards the load phase.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox5.CheckedChanged
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Same open-record path as P04. SuppressKeyPress stops the grid from also acting on Enter.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Dim F As New FrmSN6
            New_Edit(13) = P04.Enabled
            Is_Save(13) = False
            tNoInv = NoInv.Text
            T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
            If Users_Check(10) Then
                F.Show(Me)
            Else
                F.ShowDialog(Me)
            End If
            If Is_Save(13) Then Flex_Ref()
        End If
    End Sub
End Class
