' Displays rows from two temporary Jet tables (named by TTi and TTi1) for the period F_Date to
' T_Date, with totals of Maden and Daen and the Rased of the last row. Me_Load copies the shared
' globals, Auto_Size builds the parallel column lists in Get_Fields and sizes the form, and
' Flex_Ref then fills DG, the optional OldDG (either the second table or a summary grouped by
' Ccode and Customer) and the total labels. Clicking a true IsInvoice cell loads that invoice's
' Detail lines into the floating NewDG through New_Ref, while Enter or a double click opens the
' source document through Open_Form. Index records which grid was used last, so printing, export
' and the report act on that grid, and closing the form drops the temporary tables.
Imports ADODB

Public Class FrmANE11
    ''' <summary>
    ''' Scratch set for the one-row sum queries in Flex_Ref and for the ACC_A and ACC_Y reads in
    ''' P12; both callers clear it afterwards, because Fill appends and Rows(0) would otherwise keep
    ''' the first run's values.
    ''' </summary>
    Private DS As New DataSet
    ''' <summary>
    ''' Grid last clicked: 0 for DG, 1 for OldDG, 2 for NewDG. P06 and P09 act on that grid, and
    ''' New_Ref and P12 read TableName1 instead of TableName when it is 1.
    ''' </summary>
    Private Index As Byte = 0
    ''' <summary>
    ''' T_UUID as it was when the form loaded. Cell clicks and Open_Form overwrite T_UUID, so P04
    ''' restores it from here and P12 uses it to find the ACC_A row.
    ''' </summary>
    Private NumCode As String
    ''' <summary>
    ''' Reused for two things: inside Flex_Ref it briefly holds the HAVING clause of the grouped
    ''' query, and it then holds the Rased of DG's last row ("0" when DG is empty), which P12 writes
    ''' to Text04.
    ''' </summary>
    Private tBalance As String
    ''' <summary>
    ''' Starts as tCodeR; C_Labels may replace it with tMoney. P12 uses it to pick the ACC_Y row.
    ''' </summary>
    Private tCurrency As String
    ''' <summary>
    ''' DT1 holds OldDG's rows from TableName1, DT2 holds DG's rows, DT3 holds NewDG's item lines
    ''' and DT4 holds the grouped summary. Each one is cleared before it is refilled because Fill
    ''' appends rows.
    ''' </summary>
    Private DT1 As New DataTable
    Private DT2 As New DataTable
    Private DT3 As New DataTable
    Private DT4 As New DataTable
    ''' <summary>
    ''' Option flags, replaced by the shared Checks array at load. Flags 0 and 1 together switch on
    ''' invoice mode (header rows plus an IsInvoice column), flag 2 shows OldDG, and flags 3 to 20
    ''' each control whether a column is shown.
    ''' </summary>
    Private Check() As Boolean = New Boolean(25) {}
    ''' <summary>
    ''' Value of the row's NumCode column. When it is non-empty, Open_Form switches
    ''' GeneralConnection to it before opening the document and switches back to DataName
    ''' afterwards.
    ''' </summary>
    Private LData As String
    ''' <summary>
    ''' tCode captured at load; P10 matches ACC_A, ACC_D and ACC_E rows against it.
    ''' </summary>
    Private SCode As String
    ''' <summary>
    ''' Toggled by P03. While it is true, OldDG shows the grouped sums, which lack the key columns,
    ''' so drill-down from OldDG is blocked.
    ''' </summary>
    Private Coll As Boolean = False
    ''' <summary>
    ''' Toggled by P05. While it is true, the grouped query gets a HAVING clause that drops groups
    ''' whose rounded difference is not above zero.
    ''' </summary>
    Private Bala As Boolean = False
    ''' <summary>
    ''' Temporary table names copied from TTi and TTi1 at load; both tables are dropped in
    ''' Me_FormClosing.
    ''' </summary>
    Private TableName As String = ""
    Private TableName1 As String = ""
    Private Width_List As ListBox = New ListBox()
    Private Field_List As ListBox = New ListBox()
    Private Serial_List As ListBox = New ListBox()
    ''' <summary>
    ''' Extra condition placed straight after each WHERE condition. It starts empty and P02 sets it
    ''' from SFilter, so it must either be empty or begin with a connecting operator.
    ''' </summary>
    Private TSFilter As String
    ''' <summary>
    ''' Column list spliced between [Number] and [NumInv] in every DG and OldDG SELECT; it is also
    ''' passed to Read_Records with the column lists.
    ''' </summary>
    Private STable As String
    Private Caption1_List As ListBox = New ListBox()
    Private Caption2_List As ListBox = New ListBox()
    ''' <summary>
    ''' Widths for NewDG's item columns, taken from the item entries in Field_List. Entry 0 stands
    ''' for the hidden Number column, so entry J matches NewDG column J.
    ''' </summary>
    Private ItemsWidthList As ListBox = New ListBox()
    ''' <summary>
    ''' Shared adapter that each query replaces with a new instance bound to TempCon or to its own
    ''' SQL.
    ''' </summary>
    Private AAdapt As New OleDb.OleDbDataAdapter

    ''' <summary>
    ''' Sets double buffering on the three grids and builds the window title, the account, money and
    ''' total tooltips and the toolbar texts from the TAccounts05 and LCommand text arrays. It runs
    ''' from Auto_Size after Me_Load has set tCurrency, which its last line depends on.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        SetDoubleBuffered(OldDG)
        SetDoubleBuffered(NewDG)
        Text = TAccounts05(0) & " - " & TAccounts05(37) & " " & F_Date & " " & TAccounts05(38) & " " & T_Date & " ..."
        SMoney.Text = TAccounts05(40) & " : " & tCodeR
        AMoney.Text = TAccounts05(41) & " : " & tMoney
        SName.Text = TAccounts05(39) & " : " & tCode & " - " & tName
        Maden.ToolTipText = TAccounts05(42)
        Daen.ToolTipText = TAccounts05(43)
        Rased.ToolTipText = TAccounts05(44)
        P01.Text = LCommand(1)
        P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11)
        P02.ToolTipText = LCommand(12)
        P03.Text = LCommand(84)
        P03.ToolTipText = LCommand(84)
        P04.Text = LCommand(73)
        P04.ToolTipText = LCommand(74)
        P05.Text = TAccounts05(44)
        P05.ToolTipText = TAccounts05(44)
        P06.Text = LCommand(16)
        P06.ToolTipText = LCommand(16)
        P07.Text = LCommand(23)
        P07.ToolTipText = LCommand(23)
        P08.Text = LCommand(21)
        P08.ToolTipText = LCommand(22)
        P09.Text = LCommand(19)
        P09.ToolTipText = LCommand(20)
        P10.Text = LCommand(71)
        P10.ToolTipText = LCommand(72)
        P12.Text = LCommand(17)
        P12.ToolTipText = LCommand(18)
        ' When the currency equals the TAccounts05(35) text it is replaced by tMoney before P12
        ' uses it to select the ACC_Y row.
        If tCurrency = TAccounts05(35) Then tCurrency = tMoney
    End Sub

    ''' <summary>
    ''' Rebuilds the parallel column lists in the same order as the SELECTs in Flex_Ref: Number, the
    ''' configured columns for record 146, then NumInv, Code and NumCode (all width 0), plus
    ''' IsInvoice in invoice mode. Open_Form and the cell-click handlers rely on these trailing
    ''' positions. In invoice mode IsInvoice is last, NumCode is second last, Code third last and
    ''' NumInv fourth last; without invoice mode each of them moves one place right.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Serial_List.Items.Clear()
        Serial_List.Items.Add("0")
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        Field_List.Items.Add("Number")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        ' Appends the configured columns for record number 146, the same number P02 and P08 put in
        ' T_NumRec.
        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 146)
        ' Each serial is the list count before the new entry is added, so it equals the column's
        ' index; for example, when Read_Records leaves five entries, NumInv gets serial 5.
        Serial_List.Items.Add(Serial_List.Items.Count)
        Field_List.Items.Add("NumInv")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        Serial_List.Items.Add(Serial_List.Items.Count)
        Field_List.Items.Add("Code")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        Serial_List.Items.Add(Serial_List.Items.Count)
        Field_List.Items.Add("NumCode")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        ' Only in invoice mode does the grid get a visible 30-pixel IsInvoice column, which the
        ' cell-click handlers watch.
        If Check(0) And Check(1) Then
            Field_List.Items.Add("IsInvoice")
            Width_List.Items.Add("30")
            Caption1_List.Items.Add("#")
            Caption2_List.Items.Add("#")
            Serial_List.Items.Add(Serial_List.Items.Count)
        End If
        ItemsWidthList.Items.Clear()
        ItemsWidthList.Items.Add("0")
        ' Zeroes the width of any column whose option flag is off; a zero width hides the column
        ' in the grid.
        For I As Integer = 0 To Field_List.Items.Count - 1
            Select Case Field_List.Items(I)
                Case "CodeA", "NameA"
                    ' Tag is used here as a boolean, and the same value switches P10 between
                    ' prefix matching and exact code matching.
                    If Not Tag Then Width_List.Items(I) = 0
                Case "Rmoney"
                    If Not Check(3) Then Width_List.Items(I) = 0
                Case "Spart"
                    If Not Check(4) Then Width_List.Items(I) = 0
                Case "Ccode", "Customer"
                    If Not Check(5) Then Width_List.Items(I) = 0
                Case "Money", "SolM"
                    If Not Check(6) Then Width_List.Items(I) = 0
                Case "Norder"
                    If Not Check(7) Then Width_List.Items(I) = 0
                ' Item-level columns: each width is recorded in ItemsWidthList after its own flag
                ' is applied, so NewDG keeps it. It is then zeroed in the main grid unless flag 0
                ' is on and flag 1 is off. In invoice mode the item columns therefore appear only
                ' in NewDG.
                Case "Stock", "SGroup", "Mensure", "Color", "Serial", "Discount", "VAT", "NumCodeI", "Date1", "Date2", "Note", "CodeI", _
                    "NameI", "Qty", "Type", "Uprice", "Total"
                    Select Case Field_List.Items(I)
                        Case "Stock"
                            If Not Check(8) Then Width_List.Items(I) = 0
                        Case "SGroup"
                            If Not Check(9) Then Width_List.Items(I) = 0
                        Case "Mensure"
                            If Not Check(10) Then Width_List.Items(I) = 0
                        Case "Color"
                            If Not Check(11) Then Width_List.Items(I) = 0
                        Case "Serial"
                            If Not Check(12) Then Width_List.Items(I) = 0
                        Case "Discount"
                            If Not Check(13) Then Width_List.Items(I) = 0
                        Case "VAT"
                            If Not Check(14) Then Width_List.Items(I) = 0
                        Case "NumCodeI"
                            If Not Check(15) Then Width_List.Items(I) = 0
                        Case "Date1"
                            If Not Check(16) Then Width_List.Items(I) = 0
                        Case "Date2"
                            If Not Check(17) Then Width_List.Items(I) = 0
                        Case "Note"
                            If Not Check(18) Then Width_List.Items(I) = 0
                    End Select
                    ItemsWidthList.Items.Add(Width_List.Items(I))
                    If Not Check(0) Then Width_List.Items(I) = 0
                    If Check(1) Then Width_List.Items(I) = 0
                Case "Tdate"
                    If Not Check(19) Then Width_List.Items(I) = 0
                Case "SNumInv", "SNumDoc"
                    If Not Check(20) Then Width_List.Items(I) = 0
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Hides NewDG and sets OldDG's visibility before the form is resized. Setting Width and Height
    ''' raises SizeChanged, and that handler lays out DG according to OldDG.Visible.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        NewDG.Visible = False
        OldDG.Visible = Check(2)
        Get_Fields()
        Top = 20
        Left = 20
        ' Fits the form inside the main window with a 20-pixel margin on each side.
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40

        C_Labels()

    End Sub

    ''' <summary>
    ''' Gives DG the height left after the toolbar, the group box, the total bar and, when OldDG is
    ''' shown, OldDG plus a 66-pixel margin. Example: height 800, toolbar 25, group box 60, totals
    ''' 25 and OldDG 200 give 800-25-60-25-200-66 = 424.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        If OldDG.Visible Then
            DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - OldDG.Height - (11 * 6)
            DG.Top = OldDG.Top + OldDG.Height + 10
        Else
            DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 56
        End If
        ' Splits the total bar into three equal parts for the Maden, Daen and Rased labels.
        Maden.Width = SubTotal.Width / 3
        Daen.Width = SubTotal.Width / 3
        Rased.Width = SubTotal.Width / 3
    End Sub

    ''' <summary>
    ''' Enables the row-dependent buttons from user permissions when DG has rows and disables them
    ''' when it is empty. P08 is assigned after the branch, so its state depends only on
    ''' Users_CheckL(0).
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P04.Enabled = Users_CheckL(2)
            P06.Enabled = Users_CheckL(154)
            P09.Enabled = Users_CheckL(154)
            P10.Enabled = Users_CheckL(2)
            P12.Enabled = Users_CheckL(154)
        Else
            P04.Enabled = False
            P12.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
        End If
        P08.Enabled = Users_CheckL(0)
        ' Copying to the clipboard follows the print button's permission.
        If P06.Enabled Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub

    ''' <summary>
    ''' Refills every visible grid and the totals from the temporary tables on TempCon. It is called
    ''' after load, filtering, option changes and F5, and it ends by closing TempCon.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        Cursor = Cursors.WaitCursor
        TempCon.Open()
        If OldDG.Visible Then
            OldDG.DataBindings.Clear()
            OldDG.DataMember = ""
            OldDG.ClearSelection()
            OldDG.DataSource = Nothing
            ' Grouped mode: DT4 has five columns (the two sums, their difference, Ccode and
            ' Customer), so header texts and widths are set here by position instead of through
            ' the column lists.
            If Coll Then
                tBalance = ""
                ' Int floors the rounded difference, so with 2 digits a difference of 0.5 gives 0
                ' and the group is dropped, while -0.5 gives -1 and the group is kept.
                If Bala Then tBalance = " Having ABS(int(Round(Sum([Maden]), " & Users_Digits & ") - Round(Sum([Daen]), " & Users_Digits & "))) > 0"
                AAdapt = New OleDb.OleDbDataAdapter("SELECT Sum([Maden]), Sum([Daen]), Sum([Maden]) - Sum([Daen]), [Ccode], [Customer] FROM [" & _
                                                   TableName & "] Where [Number] > 0" & TSFilter & " Group By [Ccode], [Customer]" & _
                                                   tBalance & " Order By [Ccode]", TempCon)
                DT4.Clear()
                AAdapt.Fill(DT4)
                OldDG.DataSource = DT4
                OldDG.Columns(0).DefaultCellStyle.Format = Users_Format
                OldDG.Columns(1).DefaultCellStyle.Format = Users_Format
                OldDG.Columns(2).DefaultCellStyle.Format = Users_Format
                OldDG.Columns(0).HeaderText = Caption2_List.Items(1)
                OldDG.Columns(1).HeaderText = Caption2_List.Items(2)
                OldDG.Columns(2).HeaderText = Caption2_List.Items(6)
                OldDG.Columns(3).HeaderText = Caption2_List.Items(15)
                OldDG.Columns(4).HeaderText = Caption2_List.Items(16)
                OldDG.Columns(0).Width = 120
                OldDG.Columns(1).Width = 120
                OldDG.Columns(2).Width = 120
                OldDG.Columns(3).Width = 120
                OldDG.Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            Else
                ' In invoice mode only header rows ([Detail] = False) are listed; their item lines
                ' are loaded on demand by New_Ref.
                If Check(0) And Check(1) Then
                    AAdapt = New OleDb.OleDbDataAdapter("SELECT [Number], " & STable & ", [NumInv], [Code], [NumCode], [IsInvoice] FROM [" & _
                                                        TableName1 & "] Where [Detail] = False" & TSFilter & " Order By [Number]", TempCon)
                Else
                    AAdapt = New OleDb.OleDbDataAdapter("SELECT [Number], " & STable & ", [NumInv], [Code], [NumCode] FROM [" & _
                                                        TableName1 & "] Where [Number] > 0" & TSFilter & " Order By [Number]", TempCon)
                End If
                DT1.Clear()
                AAdapt.Fill(DT1)
                OldDG.DataSource = DT1
                Flex_Size_Caption(OldDG, Serial_List, Caption2_List, Width_List, Caption1_List)
            End If
        End If
        DG.DataBindings.Clear()
        DG.DataMember = ""
        ' Numeric 0 stored into the string field; it stays "0" when DG has no rows.
        tBalance = 0
        DG.ClearSelection()
        DG.DataSource = Nothing
        If Check(0) And Check(1) Then
            AAdapt = New OleDb.OleDbDataAdapter("SELECT [Number], " & STable & ", [NumInv], [Code], [NumCode], [IsInvoice] FROM [" & _
                                                TableName & "] Where [Detail] = False" & TSFilter & " Order By [Number]", TempCon)
        Else
            AAdapt = New OleDb.OleDbDataAdapter("SELECT [Number], " & STable & ", [NumInv], [Code], [NumCode] FROM [" & _
                                                TableName & "] Where [Number] > 0" & TSFilter & " Order By [Number]", TempCon)
        End If
        DT2.Clear()
        AAdapt.Fill(DT2)
        DG.DataSource = DT2
        ' Runs after binding because the button states depend on DG.RowCount.
        S_Enabled()
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        If DG.RowCount > 0 Then
            ' The last row's Rased is used as the closing figure, shown together with the last
            ' row's SRased text.
            tBalance = DT2.Rows(DT2.Rows.Count - 1)("Rased").ToString
            Rased.Text = TAccounts05(44) & " : " & DT2.Rows(DT2.Rows.Count - 1)("Rased").ToString & " " & _
                DT2.Rows(DT2.Rows.Count - 1)("SRased").ToString
            ' When the money label shows the TAccounts05(35) text, each amount is converted by its
            ' row's SolM: multiplied when Users_Check(33) is set, otherwise divided. Example:
            ' Maden 100 with SolM 4 sums as 400 or as 25.
            If SMoney.Text = TAccounts05(40) & " : " & TAccounts05(35) Then
                If Users_Check(33) Then
                    AAdapt = New OleDb.OleDbDataAdapter("Select Sum([Maden] * [SolM]) AS SMaden, Sum([Daen] * [SolM]) AS SDaen FROM [" & TableName & _
                                                        "] Where [Number] > 0" & TSFilter, TempCon)
                    AAdapt.Fill(DS, TableName)
                Else
                    AAdapt = New OleDb.OleDbDataAdapter("Select Sum([Maden] / [SolM]) AS SMaden, Sum([Daen] / [SolM]) AS SDaen FROM [" & TableName & _
                                                        "] Where [Number] > 0" & TSFilter, TempCon)
                    AAdapt.Fill(DS, TableName)
                End If
            Else
                AAdapt = New OleDb.OleDbDataAdapter("Select Sum([Maden]) AS SMaden, Sum([Daen]) AS SDaen FROM [" & TableName & _
                                                    "] Where [Number] > 0" & TSFilter, TempCon)
                AAdapt.Fill(DS, TableName)
            End If
            ' Val turns a Null sum into 0, and the result is rounded to Users_Digits before
            ' formatting.
            Maden.Text = TAccounts05(42) & " : " & Format(Math.Round(Val(DS.Tables(TableName).Rows(0)("SMaden").ToString), Users_Digits), Users_Format)
            Daen.Text = TAccounts05(43) & " : " & Format(Math.Round(Val(DS.Tables(TableName).Rows(0)("SDaen").ToString), Users_Digits), Users_Format)
            ' Cleared so the next refresh's Fill into the same table name starts from an empty
            ' table and Rows(0) holds fresh sums.
            DS.Clear()
        Else
            Maden.Text = TAccounts05(42) & " : " & 0
            Daen.Text = TAccounts05(43) & " : " & 0
            Rased.Text = TAccounts05(44) & " : " & 0
        End If
        TempCon.Close()
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Loads into NewDG the Detail lines of the invoice selected by a cell click: NumInv comes from
    ''' T_UUID through the ? parameter and Code from tCodeInv. Index is still 1 while an OldDG click
    ''' is handled, so TableName1 is read in that case.
    ''' </summary>
    Private Sub New_Ref()
        On Error Resume Next
        NewDG.DataMember = ""
        NewDG.ClearSelection()
        NewDG.DataBindings.Clear()
        TempCon.Open()
        DT3.Clear()
        NewDG.DataSource = Nothing
        Cursor = Cursors.WaitCursor
        If Index = 1 Then
            ' The nested IIf turns NumCodeI values 0 to 3 into ProductStatus2(0) to (3), and any
            ' other value into ProductStatus2(4).
            AAdapt = New OleDb.OleDbDataAdapter("SELECT [Number], [Stock], [SGroup], [CodeI], [NameI], [Mensure], [Color], [Serial], Round([Qty], 3), [Type], [Discount], [UPrice], [VAT], [Total], " & _
                                                "IIf ([NumCodeI] = 0, '" & ProductStatus2(0) & "',  IIf([NumCodeI] = 1, '" & ProductStatus2(1) & "', " & _
                                                "IIf([NumCodeI] = 2, '" & ProductStatus2(2) & "', IIf([NumCodeI] = 3, '" & ProductStatus2(3) & "', '" & ProductStatus2(4) & "')))) AS NumCodeI, " & _
                                                "[Note], [Date1], [Date2], [Detail] FROM [" & TableName1 & "] Where [NumInv] = ?" & _
                                                " And [Code] = " & tCodeInv & " And [Detail] = True" & TSFilter & " Order By [Number]", TempCon)
            AAdapt.SelectCommand.Parameters.AddWithValue("@NumInv", T_UUID)
        Else
            AAdapt = New OleDb.OleDbDataAdapter("SELECT [Number], [Stock], [SGroup], [CodeI], [NameI], [Mensure], [Color], [Serial], Round([Qty], 3), [Type], [Discount], [UPrice], [VAT], [Total], " & _
                                                "IIf ([NumCodeI] = 0, '" & ProductStatus2(0) & "',  IIf([NumCodeI] = 1, '" & ProductStatus2(1) & "', " & _
                                                "IIf([NumCodeI] = 2, '" & ProductStatus2(2) & "', IIf([NumCodeI] = 3, '" & ProductStatus2(3) & "', '" & ProductStatus2(4) & "')))) AS NumCodeI, " & _
                                                "[Note], [Date1], [Date2], [Detail] FROM [" & TableName & "] Where [NumInv] = ?" & _
                                                " And [Code] = " & tCodeInv & " And [Detail] = True" & TSFilter & " Order By [Number]", TempCon)
            AAdapt.SelectCommand.Parameters.AddWithValue("@NumInv", T_UUID)
        End If
        AAdapt.Fill(DT3)
        NewDG.DataSource = DT3
        ' Column layout: 0 Number, 1 Stock, 2 SGroup, 3 CodeI, 4 NameI, 5 Mensure, 6 Color, 7
        ' Serial, 8 Qty, 9 Type, 10 Discount, 11 UPrice, 12 VAT, 13 Total, 14 NumCodeI, 15 Note,
        ' 16 Date1, 17 Date2, 18 Detail.
        NewDG.Columns(0).Visible = False
        For J As Integer = 1 To ItemsWidthList.Items.Count - 1
            ' Item captions are read from Caption2_List starting at entry 22, so NewDG column 1
            ' takes entry 22.
            NewDG.Columns(J).HeaderText = Caption2_List.Items(J + 21)
            If ItemsWidthList.Items(J) = 0 Then
                NewDG.Columns(J).Visible = False
            Else
                NewDG.Columns(J).Width = ItemsWidthList.Items(J)
            End If
        Next
        NewDG.Columns(18).Visible = False
        NewDG.Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        ' For code 14, the stock, group, item code, serial, discount, status and date columns are
        ' always hidden.
        If tCodeInv = 14 Then
            NewDG.Columns(1).Visible = False
            NewDG.Columns(2).Visible = False
            NewDG.Columns(3).Visible = False
            NewDG.Columns(7).Visible = False
            NewDG.Columns(10).Visible = False
            NewDG.Columns(14).Visible = False
            NewDG.Columns(16).Visible = False
            NewDG.Columns(17).Visible = False
        ElseIf tCodeInv = 8 Then
            If DT3.Rows.Count > 0 Then
                If DT3.Rows(0)("CodeI").ToString = "" Then
                    NewDG.Columns(1).Visible = False
                    NewDG.Columns(2).Visible = False
                    NewDG.Columns(3).Visible = False
                    NewDG.Columns(7).Visible = False
                    NewDG.Columns(10).Visible = False
                    NewDG.Columns(14).Visible = False
                    NewDG.Columns(16).Visible = False
                    NewDG.Columns(17).Visible = False
                End If
                If DT3.Rows(0)("Type").ToString = "" Then
                    NewDG.Columns(5).Visible = False
                    NewDG.Columns(6).Visible = False
                    NewDG.Columns(9).Visible = False
                    NewDG.Columns(10).Visible = False
                    NewDG.Columns(12).Visible = False
                End If
            Else
                NewDG.Columns(1).Visible = False
                NewDG.Columns(2).Visible = False
                NewDG.Columns(3).Visible = False
                NewDG.Columns(5).Visible = False
                NewDG.Columns(6).Visible = False
                NewDG.Columns(7).Visible = False
                NewDG.Columns(9).Visible = False
                NewDG.Columns(10).Visible = False
                NewDG.Columns(12).Visible = False
                NewDG.Columns(14).Visible = False
                NewDG.Columns(16).Visible = False
                NewDG.Columns(17).Visible = False
            End If
        End If
        TempCon.Close()
        Cursor = Cursors.Default
        NewDG.Focus()
    End Sub

    ''' <summary>
    ''' Escape closes the form; F5 hides the detail popup and runs a full refresh.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Close()
        ElseIf e.KeyCode = Keys.F5 Then
            NewDG.Visible = False
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' The order matters: Check, the table names and tCurrency must be set before Auto_Size,
    ''' because Get_Fields and C_Labels read them. NumCode is captured before any click can
    ''' overwrite T_UUID.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        Check = Checks
        TableName = TTi
        TableName1 = TTi1
        tCurrency = tCodeR
        Auto_Size()
        TSFilter = ""
        NumCode = T_UUID
        SCode = tCode
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Reopens dbTemp on Temp.mdb and drops the temporary tables. TableName1 is dropped only when
    ''' OldDG is visible and the name is set. State 1 means the ADODB connection is open.
    ''' </summary>
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        dbTemp.Execute("Drop table [" & TableName & "]")
        If OldDG.Visible And TableName1 <> "" Then dbTemp.Execute("Drop table [" & TableName1 & "]")
        dbTemp.Close()
        DT1.Clear()
        DT2.Clear()
        DT3.Clear()
    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Close()
    End Sub

    ''' <summary>
    ''' Opens the filter dialog for record 146. When it reports success, its SFilter becomes the
    ''' WHERE addition and the grids are reloaded.
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        T_NumRec = 146
        NewDG.Visible = False
        FrmFilterE.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Toggles grouped mode. While it is on, OldDG is forced visible and P05 is offered; turning it
    ''' off returns OldDG to flag 2. The layout is then recomputed as in SizeChanged, and DG returns
    ''' to top 116 when OldDG is hidden.
    ''' </summary>
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        Coll = Not Coll
        If Coll Then
            OldDG.Visible = True
            ToolStripSeparator4.Visible = True
            P05.Visible = True
        Else
            OldDG.Visible = Check(2)
            ToolStripSeparator4.Visible = False
            P05.Visible = False
        End If
        If OldDG.Visible Then
            DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - OldDG.Height - (11 * 6)
            DG.Top = OldDG.Top + OldDG.Height + 10
        Else
            DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 56
            DG.Top = 116
        End If
        NewDG.Visible = False
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Opens FrmANE01 for the account this form was loaded for, restoring T_UUID from NumCode
    ''' first. As in Open_Form, Users_Check(10) chooses between a modeless and a modal window.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click
        On Error Resume Next
        Dim FrmA01 As New FrmANE01
        Is_Save(0) = False
        T_UUID = NumCode
        GSearch(0) = ""
        New_Edit(0) = P04.Enabled
        If Users_Check(10) Then
            FrmA01.Show(Me)
        Else
            FrmA01.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Toggles the HAVING filter; only the grouped query in Flex_Ref uses it.
    ''' </summary>
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        Bala = Not Bala
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Prints the grid selected by Index, with a header built from the account name and the period.
    ''' Only DG's printout gets the three totals as its footer.
    ''' </summary>
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Header = TAccounts05(48) & " " & SName.Text & " - " & TAccounts05(37) & " " & F_Date & " " & TAccounts05(38) & " " & T_Date
        If Index = 0 Then
            Footer = Maden.Text & "   " & Daen.Text & "   " & Rased.Text
            ClassPrinterE.Print_DataGridView(DG)
        ElseIf Index = 1 Then
            Footer = ""
            ClassPrinterE.Print_DataGridView(OldDG)
        ElseIf Index = 2 Then
            Footer = ""
            ClassPrinterE.Print_DataGridView(NewDG)
        End If
    End Sub

    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        NewDG.Visible = False
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Opens the column settings dialog for record 146; on success the column lists are rebuilt
    ''' before reloading, so new widths and flags take effect.
    ''' </summary>
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        T_NumRec = 146
        NewDG.Visible = False
        FrmFixedE.ShowDialog(Me)
        If PassGo Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Sends the grid selected by Index to the export dialog.
    ''' </summary>
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        If Index = 0 Then
            ExpExcelE.DG = DG
            ExpExcelE.ViewHide = True
            ExpExcelE.ShowDialog(Me)
        ElseIf Index = 1 Then
            ExpExcelE.DG = OldDG
            ExpExcelE.ViewHide = True
            ExpExcelE.ShowDialog(Me)
        ElseIf Index = 2 Then
            ExpExcelE.DG = NewDG
            ExpExcelE.ViewHide = True
            ExpExcelE.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' After Check_Sync and the user's confirmation, it records a history entry, sets the account's
    ''' ACC_A Date to T_Date and sets Abeer to True on the ACC_D and ACC_E rows dated within F_Date
    ''' to T_Date. When Tag is true, every code starting with SCode is matched; otherwise only the
    ''' exact code is.
    ''' </summary>
    Private Sub P10_Click(sender As Object, e As EventArgs) Handles P10.Click
        On Error Resume Next
        If Check_Sync(True) Then Exit Sub
        If MsgBox(TAccounts05(49) & " " & SName.Text & " " & TAccounts05(50) & " : " & T_Date & vbCr & _
                  TAccounts05(51), vbQuestion + vbYesNo, STitle) = vbNo Then Exit Sub
        Cursor = Cursors.WaitCursor
        Open_Net()
        Last_UUID_History = ""
        History_Check(2, SCode, "", SName.Text)
        If Tag Then
            DataUpDate("ACC_A", "[Date] = '" & Format(T_Date, S_Date) & "'", " Where [Code] Like '" & SCode & "%'", SCode, "", 0, False)
            ' DatabaseType 1 gets Jet SQL forms (#-delimited dates and a bare True); any other
            ' type gets quoted strings.
            If DatabaseType = 1 Then
                DataUpDate("ACC_D", "[Abeer] = True", " Where [Date] >= #" & Format(F_Date, R_Date) & "# And [Date] <= #" & Format(T_Date, R_Date) & _
                           "# And [CodeD] Like '" & SCode & "%'", "", "", 0, False)
                DataUpDate("ACC_E", "[Abeer] = True", " Where [Date] >= #" & Format(F_Date, R_Date) & "# And [Date] <= #" & Format(T_Date, R_Date) & _
                           "# And [Code] Like '" & SCode & "%'", "", "", 0, False)
            Else
                DataUpDate("ACC_D", "[Abeer] = 'True'", " Where [Date] >= '" & Format(F_Date, R_Date) & "' And [Date] <= '" & Format(T_Date, R_Date) & _
                           "' And [CodeD] Like '" & SCode & "%'", "", "", 0, False)
                DataUpDate("ACC_E", "[Abeer] = 'True'", " Where [Date] >= '" & Format(F_Date, R_Date) & "' And [Date] <= '" & Format(T_Date, R_Date) & _
                           "' And [Code] Like '" & SCode & "%'", "", "", 0, False)
            End If
        Else
            DataUpDate("ACC_A", "[Date] = '" & Format(T_Date, S_Date) & "'", " Where [Code] = '" & SCode & "'", SCode, "", 0, False)
            If DatabaseType = 1 Then
                DataUpDate("ACC_D", "[Abeer] = True", " Where [Date] >= #" & Format(F_Date, R_Date) & "# And [Date] <= #" & Format(T_Date, R_Date) & _
                           "# And [CodeD] = '" & SCode & "'", "", "", 0, False)
                DataUpDate("ACC_E", "[Abeer] = True", " Where [Date] >= #" & Format(F_Date, R_Date) & "# And [Date] <= #" & Format(T_Date, R_Date) & _
                           "# And [Code] = '" & SCode & "'", "", "", 0, False)
            Else
                DataUpDate("ACC_D", "[Abeer] = 'True'", " Where [Date] >= '" & Format(F_Date, R_Date) & "' And [Date] <= '" & Format(T_Date, R_Date) & _
                           "' And [CodeD] = '" & SCode & "'", "", "", 0, False)
                DataUpDate("ACC_E", "[Abeer] = 'True'", " Where [Date] >= '" & Format(F_Date, R_Date) & "' And [Date] <= '" & Format(T_Date, R_Date) & _
                           "' And [Code] = '" & SCode & "'", "", "", 0, False)
            End If
        End If
        Cursor = Cursors.Default
        Close_Net()
    End Sub

    ''' <summary>
    ''' Builds the printed report in Report.mdb. It empties four tables, writes the header texts and
    ''' tBalance to Save, copies the account's ACC_A row (also setting EmailTo and NumbersTo) and
    ''' the currency's ACC_Y row, and copies the temporary rows into FrmAN11. It then loads all four
    ''' tables into DataReportSet for the Crystal report.
    ''' </summary>
    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click
        On Error Resume Next
        Dim RecR As New Recordset
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb")
        dbTemp.Execute("Delete * From Save")
        dbTemp.Execute("Delete * From ACC_A")
        dbTemp.Execute("Delete * From ACC_Y")
        dbTemp.Execute("Delete * From FrmAN11")
        ' The Save row is written only when Open_Rec returns 0.
        If Open_Rec(dbTemp, RecR, "Select * From [Save]") = 0 Then
            RecR.AddNew()
            RecR.Fields("FDate").Value = F_Date
            RecR.Fields("TDate").Value = T_Date
            RecR.Fields("SMoney").Value = SMoney.Text
            RecR.Fields("AMoney").Value = AMoney.Text
            RecR.Fields("SName").Value = SName.Text
            RecR.Fields("Text01").Value = Maden.Text
            RecR.Fields("Text02").Value = Daen.Text
            RecR.Fields("Text03").Value = Rased.Text
            RecR.Fields("Text04").Value = tBalance
            RecR.Update()
        End If
        Read_To_DataSet("SELECT * FROM [ACC_A] Where UUID = '" & NumCode & "'", "ACC_A", DS)
        If DS.Tables("ACC_A").Rows.Count > 0 Then
            Open_Rec(dbTemp, RecR, "Select * From [ACC_A]")
            Add_To_Other_File("ACC_A", 0, DS, RecR, 0)
            EmailTo = DS.Tables("ACC_A").Rows(0)("EMail").ToString
            NumbersTo = {DS.Tables("ACC_A").Rows(0)("Phone3").ToString}
        End If
        Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & tCurrency & "'", "ACC_Y", DS) 'Money Information
        If DS.Tables("ACC_Y").Rows.Count > 0 Then
            Open_Rec(dbTemp, RecR, "Select * From [ACC_Y]")
            Add_To_Other_File("ACC_Y", 0, DS, RecR, 0)
        End If
        RecR.Close()
        DS.Clear()
        dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        ' Copies from TableName1 when OldDG was the last grid used. Unlike the grid queries, this
        ' does not filter on [Detail].
        If Index = 1 Then
            dbTemp.Execute("INSERT INTO FrmAN11 IN '" & Application.StartupPath & "\Report\Report.mdb' SELECT * FROM [" & TableName1 & "] Where [Number] > 0" & TSFilter & " Order By [Number]")
        Else
            dbTemp.Execute("INSERT INTO FrmAN11 IN '" & Application.StartupPath & "\Report\Report.mdb' SELECT * FROM [" & TableName & "] Where [Number] > 0" & TSFilter & " Order By [Number]")
        End If
        dbTemp.Close()
        ReportCon.Open()
        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM ACC_A", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "ACC_A")
        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM ACC_Y", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "ACC_Y")
        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [FrmAN11]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "FrmAN11")
        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [Save]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "Save")
        ReportCon.Close()
        ' Flag 0 selects between report layouts 217 and 218.
        If Not Check(0) Then
            ClassReportE.Print_Crystal(DataReportSet, 217, False)
        Else
            ClassReportE.Print_Crystal(DataReportSet, 218, False)
        End If
        DataReportSet.Clear()
    End Sub

    ''' <summary>
    ''' Reads the document keys from the current row of OldDG (Old) or DG and opens the matching
    ''' document form chosen by tCodeInv. Codes without a Case open nothing. When LData is set, the
    ''' connection is switched to it, the form is opened modal with Tag "Freeze", and the connection
    ''' returns to DataName only after that dialog closes.
    ''' </summary>
    Private Sub Open_Form(Old As Boolean)
        On Error Resume Next
        Dim FrmQ01 As FrmQNE1
        Dim FrmQ02 As FrmQNE2
        Dim FrmQ03 As FrmQNE3
        Dim FrmQ05 As FrmQNE5
        Dim FrmQ06 As FrmQNE6
        Dim FrmS00 As FrmVELLANO80
        Dim FrmE04 As FrmENE4
        Dim FrmE05 As FrmENE5
        Dim FrmE06 As FrmENE6
        Dim FrmS70 As FrmVELLANO70
        Dim FrmS61 As FrmVELLANO61
        Dim FrmS11 As FrmVELLANO11
        Dim FrmS12 As FrmVELLANO12
        Dim FrmS13 As FrmVELLANO13
        Dim FrmS20 As FrmVELLANO20
        Dim FrmB03 As FrmBNE3
        Dim FrmS30 As FrmVELLANO30

        If Old Then
            If Check(0) And Check(1) Then
                ' Invoice mode: the last column is IsInvoice, so NumCode, Code and NumInv sit at
                ' offsets 2, 3 and 4 from the end; without it they sit at 1, 2 and 3.
                LData = OldDG(OldDG.ColumnCount - 2, OldDG.CurrentRow.Index).Value
                tCodeInv = OldDG(OldDG.ColumnCount - 3, OldDG.CurrentRow.Index).Value
                T_UUID = OldDG(OldDG.ColumnCount - 4, OldDG.CurrentRow.Index).Value
            Else
                LData = OldDG(OldDG.ColumnCount - 1, OldDG.CurrentRow.Index).Value
                tCodeInv = OldDG(OldDG.ColumnCount - 2, OldDG.CurrentRow.Index).Value
                T_UUID = OldDG(OldDG.ColumnCount - 3, OldDG.CurrentRow.Index).Value
            End If
            ' tNoInv is always read from column 11, whatever the configured layout.
            tNoInv = OldDG(11, OldDG.CurrentRow.Index).Value
        Else
            If Check(0) And Check(1) Then
                LData = DG(DG.ColumnCount - 2, DG.CurrentRow.Index).Value
                tCodeInv = DG(DG.ColumnCount - 3, DG.CurrentRow.Index).Value
                T_UUID = DG(DG.ColumnCount - 4, DG.CurrentRow.Index).Value
            Else
                LData = DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value
                tCodeInv = DG(DG.ColumnCount - 2, DG.CurrentRow.Index).Value
                T_UUID = DG(DG.ColumnCount - 3, DG.CurrentRow.Index).Value
            End If
            tNoInv = DG(11, DG.CurrentRow.Index).Value
        End If
        If LData <> "" Then GeneralConnection(LData, False)
        Select Case tCodeInv
            Case 0
                FrmQ01 = New FrmQNE1
                GSearch(8) = ""
                New_Edit(10) = Users_CheckL(22)
                ' A modeless Show is used only when LData is empty, so the connection switch back
                ' at the end never runs while a switched form is still open.
                If LData = "" Then
                    If Users_Check(10) Then
                        FrmQ01.Show(Me)
                    Else
                        FrmQ01.ShowDialog(Me)
                    End If
                Else
                    FrmQ01.Tag = "Freeze"
                    FrmQ01.ShowDialog(Me)
                End If
            Case 1, 2, 3
                FrmQ02 = New FrmQNE2
                GSearch(11) = ""
                New_Edit(11) = Users_CheckL(32)
                If LData = "" Then
                    If Users_Check(10) Then
                        FrmQ02.Show(Me)
                    Else
                        FrmQ02.ShowDialog(Me)
                    End If
                Else
                    FrmQ02.Tag = "Freeze"
                    FrmQ02.ShowDialog(Me)
                End If
            Case 4, 5
                FrmQ03 = New FrmQNE3
                GSearch(12) = ""
                New_Edit(12) = Users_CheckL(32)
                If LData = "" Then
                    If Users_Check(10) Then
                        FrmQ03.Show(Me)
                    Else
                        FrmQ03.ShowDialog(Me)
                    End If
                Else
                    FrmQ03.Tag = "Freeze"
                    FrmQ03.ShowDialog(Me)
                End If
            Case 6
                FrmQ05 = New FrmQNE5
                GSearch(15) = ""
                ' Several cases overwrite tCodeInv (-1, or 10 for code 19) before opening their
                ' form.
                tCodeInv = -1
                New_Edit(14) = Users_CheckL(42)
                If LData = "" Then
                    If Users_Check(10) Then
                        FrmQ05.Show(Me)
                    Else
                        FrmQ05.ShowDialog(Me)
                    End If
                Else
                    FrmQ05.Tag = "Freeze"
                    FrmQ05.ShowDialog(Me)
                End If
            Case 7
                FrmQ06 = New FrmQNE6
                GSearch(16) = ""
                tCodeInv = -1
                New_Edit(21) = Users_CheckL(42)
                If LData = "" Then
                    If Users_Check(10) Then
                        FrmQ06.Show(Me)
                    Else
                        FrmQ06.ShowDialog(Me)
                    End If
                Else
                    FrmQ06.Tag = "Freeze"
                    FrmQ06.ShowDialog(Me)
                End If
            Case 8
                FrmS00 = New FrmVELLANO80
                GSearch(21) = ""
                tCodeInv = -1
                New_Edit(33) = Users_EmpChk(82)
                If LData = "" Then
                    If Users_Check(10) Then
                        FrmS00.Show(Me)
                    Else
                        FrmS00.ShowDialog(Me)
                    End If
                Else
                    FrmS00.Tag = "Freeze"
                    FrmS00.ShowDialog(Me)
                End If
            Case 10
                FrmE04 = New FrmENE4
                GSearch(24) = ""
                ' Codes 10 and 12 reset tName, tTPay, tCode, tCodeR and tNoInv to 0 before opening
                ' their form.
                tName = 0
                tTPay = 0
                tCode = 0
                tCodeR = 0
                tNoInv = 0
                New_Edit(26) = Users_EmpChk(32)
                If LData = "" Then
                    If Users_Check(10) Then
                        FrmE04.Show(Me)
                    Else
                        FrmE04.ShowDialog(Me)
                    End If
                Else
                    FrmE04.Tag = "Freeze"
                    FrmE04.ShowDialog(Me)
                End If
            Case 11
                FrmE05 = New FrmENE5
                GSearch(25) = ""
                New_Edit(27) = Users_EmpChk(37)
                FrmE05.Q_UUID = T_UUID
                If LData = "" Then
                    If Users_Check(10) Then
                        FrmE05.Show(Me)
                    Else
                        FrmE05.ShowDialog(Me)
                    End If
                Else
                    FrmE05.Tag = "Freeze"
                    FrmE05.ShowDialog(Me)
                End If
            Case 12
                FrmE06 = New FrmENE6
                GSearch(26) = ""
                tName = 0
                tTPay = 0
                tCode = 0
                tCodeR = 0
                tNoInv = 0
                New_Edit(28) = Users_EmpChk(42)
                If LData = "" Then
                    If Users_Check(10) Then
                        FrmE06.Show(Me)
                    Else
                        FrmE06.ShowDialog(Me)
                    End If
                Else
                    FrmE06.Tag = "Freeze"
                    FrmE06.ShowDialog(Me)
                End If
            Case 13
                FrmS70 = New FrmVELLANO70
                GSearch(20) = ""
                tCodeInv = -1
                New_Edit(31) = Users_CheckL(122)
                If LData = "" Then
                    If Users_Check(10) Then
                        FrmS70.Show(Me)
                    Else
                        FrmS70.ShowDialog(Me)
                    End If
                Else
                    FrmS70.Tag = "Freeze"
                    FrmS70.ShowDialog(Me)
                End If
            Case 14
                FrmS61 = New FrmVELLANO61
                GSearch(18) = ""
                tCodeInv = -1
                New_Edit(13) = Users_CheckL(122)
                If LData = "" Then
                    If Users_Check(10) Then
                        FrmS61.Show(Me)
                    Else
                        FrmS61.ShowDialog(Me)
                    End If
                Else
                    FrmS61.Tag = "Freeze"
                    FrmS61.ShowDialog(Me)
                End If
            Case 15
                FrmS11 = New FrmVELLANO11
                GSearch(5) = ""
                tCodeInv = -1
                New_Edit(9) = Users_CheckL(62)
                If LData = "" Then
                    If Users_Check(10) Then
                        FrmS11.Show(Me)
                    Else
                        FrmS11.ShowDialog(Me)
                    End If
                Else
                    FrmS11.Tag = "Freeze"
                    FrmS11.ShowDialog(Me)
                End If
            Case 16
                FrmS12 = New FrmVELLANO12
                GSearch(6) = ""
                tCodeInv = -1
                New_Edit(8) = Users_CheckL(52)
                If LData = "" Then
                    If Users_Check(10) Then
                        FrmS12.Show(Me)
                    Else
                        FrmS12.ShowDialog(Me)
                    End If
                Else
                    FrmS12.Tag = "Freeze"
                    FrmS12.ShowDialog(Me)
                End If
            Case 17
                FrmS13 = New FrmVELLANO13
                GSearch(7) = ""
                tCodeInv = -1
                New_Edit(7) = Users_CheckL(72)
                If LData = "" Then
                    If Users_Check(10) Then
                        FrmS13.Show(Me)
                    Else
                        FrmS13.ShowDialog(Me)
                    End If
                Else
                    FrmS13.Tag = "Freeze"
                    FrmS13.ShowDialog(Me)
                End If
            Case 18
                FrmS20 = New FrmVELLANO20
                GSearch(11) = ""
                tCodeInv = -1
                New_Edit(18) = Users_CheckL(102)
                If LData = "" Then
                    If Users_Check(10) Then
                        FrmS20.Show(Me)
                    Else
                        FrmS20.ShowDialog(Me)
                    End If
                Else
                    FrmS20.Tag = "Freeze"
                    FrmS20.ShowDialog(Me)
                End If
            Case 19
                FrmB03 = New FrmBNE3
                GSearch(12) = ""
                tCodeInv = 10
                New_Edit(2) = Users_CheckL(52)
                If LData = "" Then
                    If Users_Check(10) Then
                        FrmB03.Show(Me)
                    Else
                        FrmB03.ShowDialog(Me)
                    End If
                Else
                    FrmB03.Tag = "Freeze"
                    FrmB03.ShowDialog(Me)
                End If
            Case 20
                FrmS30 = New FrmVELLANO30
                GSearch(14) = ""
                tCodeInv = -1
                New_Edit(15) = Users_CheckL(82)
                If LData = "" Then
                    If Users_Check(10) Then
                        FrmS30.Show(Me)
                    Else
                        FrmS30.ShowDialog(Me)
                    End If
                Else
                    FrmS30.Tag = "Freeze"
                    FrmS30.ShowDialog(Me)
                End If
        End Select
        If LData <> "" Then GeneralConnection(DataName, False)
    End Sub
    ''' <summary>
    ''' SuppressKeyPress stops Enter from moving to the next row, so Open_Form reads the row the
    ''' user pressed Enter on.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Open_Form(False)
        End If
    End Sub

    Private Sub DG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.RowCount > 0 Then
            Open_Form(False)
        End If
    End Sub

    ''' <summary>
    ''' Blocked in grouped mode because DT4's rows lack the NumInv, Code and NumCode columns that
    ''' Open_Form reads by position.
    ''' </summary>
    Private Sub OldDG_KeyDown(sender As Object, e As KeyEventArgs) Handles OldDG.KeyDown
        If e.KeyCode = Keys.Enter And OldDG.RowCount > 0 And Not Coll Then
            e.SuppressKeyPress = True
            Open_Form(True)
        End If
    End Sub

    Private Sub OldDG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles OldDG.CellDoubleClick
        If OldDG.RowCount > 0 And Not Coll Then
            Open_Form(True)
        End If
    End Sub

    ''' <summary>
    ''' A click on a true IsInvoice cell in invoice mode places NewDG just below the cell, loads its
    ''' lines and sets Index to 2; any other click hides NewDG. Example: DG top 116, height 400,
    ''' NewDG height 200, cell top 350 and height 22 give a top of 488; the bottom would be 688,
    ''' past 516, so the top becomes 316.
    ''' </summary>
    Private Sub DG_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellClick
        Index = 0
        NewDG.Visible = False
        If e.ColumnIndex = DG.ColumnCount - 1 And Check(0) And Check(1) And e.RowIndex >= 0 Then
            If CBool(DG(DG.ColumnCount - 1, e.RowIndex).Value) Then
                Dim Cel As DataGridViewCell = DG.CurrentCell
                Dim Rec As Rectangle = DG.GetCellDisplayRectangle(Cel.ColumnIndex, Cel.RowIndex, True)
                NewDG.Top = Rec.Top + DG.Top + Rec.Height
                If NewDG.Bottom > DG.Bottom Then
                    NewDG.Top = DG.Top + DG.Height - NewDG.Height
                End If
                LData = DG(DG.ColumnCount - 2, e.RowIndex).Value
                tCodeInv = DG(DG.ColumnCount - 3, e.RowIndex).Value
                T_UUID = DG(DG.ColumnCount - 4, e.RowIndex).Value
                NewDG.Visible = True
                New_Ref()
                Index = 2
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same as DG_CellClick, but Index stays 1 while New_Ref runs so it reads TableName1. The popup
    ''' is still kept within DG's bottom edge, and grouped mode is excluded.
    ''' </summary>
    Private Sub OldDG_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles OldDG.CellClick
        Index = 1
        NewDG.Visible = False
        If e.ColumnIndex = OldDG.ColumnCount - 1 And Check(0) And Check(1) And Not Coll And e.RowIndex >= 0 Then
            If CBool(OldDG(OldDG.ColumnCount - 1, e.RowIndex).Value) Then
                Dim Cel As DataGridViewCell = OldDG.CurrentCell
                Dim Rec As Rectangle = OldDG.GetCellDisplayRectangle(Cel.ColumnIndex, Cel.RowIndex, True)
                NewDG.Top = Rec.Top + OldDG.Top + Rec.Height
                If NewDG.Bottom > DG.Bottom Then
                    NewDG.Top = DG.Top + DG.Height - NewDG.Height
                End If
                LData = OldDG(OldDG.ColumnCount - 2, e.RowIndex).Value
                tCodeInv = OldDG(OldDG.ColumnCount - 3, e.RowIndex).Value
                T_UUID = OldDG(OldDG.ColumnCount - 4, e.RowIndex).Value
                NewDG.Visible = True
                New_Ref()
                Index = 2
            End If
        End If
    End Sub

    Private Sub NewDG_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles NewDG.CellClick
        Index = 2
    End Sub

    ''' <summary>
    ''' Shared by DG and OldDG; it sets both grids' row colours on every formatting event.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting, OldDG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.PaleTurquoise
        OldDG.DefaultCellStyle.BackColor = Color.PaleTurquoise
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
        OldDG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub NewDG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles NewDG.CellFormatting
        NewDG.DefaultCellStyle.BackColor = Color.Yellow
        NewDG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
End Class
