' Shows rows from a temporary table whose name comes from TTi, and optionally a second one from
' TTi1, in grids with labels for the Maden and Daen sums and the last Rased value. Me_Load copies
' shared globals into fields. Auto_Size then builds the parallel column lists through Get_Fields,
' and Flex_Ref queries TempCon to fill OldDG and DG. When Check(0) and Check(1) are both set,
' clicking a true IsInvoice cell loads that row's line items into NewDG through New_Ref, keyed by
' T_UUID and tCodeInv. Index records which grid was clicked last, and printing, export and the
' report follow it. Closing the form drops the temporary tables.
Imports System.Data.OleDb
Imports ADODB

Public Class FrmANA11
    ''' <summary>
    ''' Scratch DataSet. Flex_Ref uses it for the one-row sum query and P12 uses it for the ACC_A
    ''' and ACC_Y lookups; each use clears it afterwards so that Rows(0) is the fresh row next time.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Set to 0, 1 or 2 by the click handlers of DG, OldDG and NewDG. P06, P09 and P12 pick their
    ''' grid or source table from it, and New_Ref reads TableName1 only when it is 1.
    ''' </summary>
    Dim Index As Byte = 0
    ''' <summary>
    ''' Copy of T_UUID taken on load. Open_Form and the cell clicks overwrite the global T_UUID, so
    ''' P04 and P12 use this copy.
    ''' </summary>
    Dim NumCode As String
    ''' <summary>
    ''' Used as a HAVING clause while the grouped query is built, then overwritten with the last
    ''' row's Rased value, which P12 stores in Save.Text04.
    ''' </summary>
    Dim tBalance As String
    Dim tCurrency As String
    Dim DT1 As New DataTable
    Dim DT2 As New DataTable
    Dim DT3 As New DataTable
    Dim DT4 As New DataTable
    ''' <summary>
    ''' After Me_Load runs "Check = Checks", this name refers to the Checks array itself. Get_Fields
    ''' shows which flag governs which column.
    ''' </summary>
    Dim Check(25) As Boolean
    Dim LData As String
    Dim SCode As String
    ''' <summary>
    ''' Toggled by P03. While True, OldDG shows totals grouped by Ccode and Customer, and opening a
    ''' row or the detail grid from OldDG is blocked.
    ''' </summary>
    Dim Coll As Boolean = False
    ''' <summary>
    ''' Toggled by P05. Only has an effect in grouped mode, where it adds the HAVING filter on the
    ''' Maden and Daen difference.
    ''' </summary>
    Dim Bala As Boolean = False
    ''' <summary>
    ''' Temporary table behind DG, and behind NewDG unless the click came from OldDG. It is dropped
    ''' in Me_FormClosing.
    ''' </summary>
    Dim TableName As String = ""
    ''' <summary>
    ''' Temporary table behind OldDG. It is dropped on close only when OldDG is visible.
    ''' </summary>
    Dim TableName1 As String = ""
    ''' <summary>
    ''' Width_List, Field_List, Serial_List, Caption1_List and Caption2_List are parallel: entry i
    ''' of each describes grid column i, so they must be added to in step.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    ''' <summary>
    ''' Appended directly after each WHERE condition, so it must be empty or begin with " And". It
    ''' starts empty in Me_Load and is replaced by SFilter in P02.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' Spliced between [Number] and [NumInv] in the select lists, and also passed to Read_Records
    ''' as the source of the column settings.
    ''' </summary>
    Dim STable As String
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' Widths of the item-level fields in Field_List order, after a leading "0". New_Ref maps entry
    ''' i to NewDG column i.
    ''' </summary>
    Dim ItemsWidthList As New ListBox                                       'ÊÚÑÖ Úáì ÇáØÇÈÚÉ äÝÓåÇ áÚãæÏ ÇáÈíÇäÇÊ Ýíå
    ''' <summary>
    ''' Replaced with a new adapter for each query; it keeps only the last one.
    ''' </summary>
    Dim AAdapt As New OleDbDataAdapter
    ''' <summary>
    ''' Doubles single quotes so a value can sit inside a quoted SQL literal; for example ab'c
    ''' becomes ab''c.
    ''' </summary>
    Private Function SqlText(ByVal Value As String) As String
        Return Replace(Value, "'", "''")
    End Function
    ''' <summary>
    ''' Fills the title, the three labels and the toolbar buttons from the TAccounts05 and LCommand
    ''' text arrays, together with the F_Date, T_Date, tCodeR, tMoney, tCode and tName globals.
    ''' </summary>
    Private Sub C_Labels()
        ' Double buffering on all three grids, which are repainted on every refresh.
        Call SetDoubleBuffered(DG)
        Call SetDoubleBuffered(OldDG)
        Call SetDoubleBuffered(NewDG)
        Text = TAccounts05(0) & " - " & TAccounts05(37) & " " & F_Date & " " & TAccounts05(38) & " " & T_Date & " ..."
        SMoney.Text = TAccounts05(40) & " : " & tCodeR
        AMoney.Text = TAccounts05(41) & " : " & tMoney
        SName.Text = TAccounts05(39) & " : " & tCode & " - " & tName
        Maden.ToolTipText = TAccounts05(42)
        Daen.ToolTipText = TAccounts05(43)
        Rased.ToolTipText = TAccounts05(44)

        ' Each P button takes its text and tooltip from LCommand, except P05, which reuses the
        ' Rased caption.
        P01.Text = LCommand(1) : P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11) : P02.ToolTipText = LCommand(12)
        P03.Text = LCommand(84) : P03.ToolTipText = LCommand(84)
        P04.Text = LCommand(73) : P04.ToolTipText = LCommand(74)
        P05.Text = TAccounts05(44) : P05.ToolTipText = TAccounts05(44)
        P06.Text = LCommand(16) : P06.ToolTipText = LCommand(16)
        P07.Text = LCommand(23) : P07.ToolTipText = LCommand(23)
        P08.Text = LCommand(21) : P08.ToolTipText = LCommand(22)
        P09.Text = LCommand(19) : P09.ToolTipText = LCommand(20)
        P10.Text = LCommand(71) : P10.ToolTipText = LCommand(72)
        P12.Text = LCommand(17) : P12.ToolTipText = LCommand(18)

        ' When the currency code matches the TAccounts05(35) entry, it is replaced by tMoney, so
        ' the ACC_Y lookup in P12 uses tMoney in that case.
        If tCurrency = TAccounts05(35) Then tCurrency = tMoney
    End Sub
    ''' <summary>
    ''' Rebuilds the parallel lists in this order: Number (width 0), the columns Read_Records
    ''' returns for setting 46, then hidden NumInv, Code and NumCode, plus IsInvoice when both
    ''' Check(0) and Check(1) are set. That tail matches the select lists, so Open_Form and the
    ''' click handlers find NumInv, Code and NumCode by offsets from the last column.
    ''' </summary>
    Private Sub Get_Fields()
        ' With errors ignored, a failed Read_Records or list edit leaves the lists partly built
        ' and execution carries on.
        On Error Resume Next
        Serial_List.Items.Clear()
        ' Serial "0" belongs to the Number column added just below.
        Serial_List.Items.Add("0")
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        Field_List.Items.Add("Number")                                      'ÌáÈ ÎæÇÕ ÌÏæáííä ÇáØáÈ æÇáÌÑÏ
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        ' Setting number 46 is the same value P02 and P08 put in T_NumRec for the filter and
        ' designer dialogs.
        Call Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 46)
        ' Each added serial uses the current count, so it equals its own position. For example, if
        ' 20 entries exist, NumInv gets serial 20.
        Serial_List.Items.Add(Serial_List.Items.Count)
        Field_List.Items.Add("NumInv")
        Width_List.Items.Add("0")                                           'ÇáÑÞã ÇáãÓáÓá ááÝÇÊæÑÉ
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        Serial_List.Items.Add(Serial_List.Items.Count)
        Field_List.Items.Add("Code")                                        'ÕäÝ ÇáÝÇÊæÑÉ
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        Serial_List.Items.Add(Serial_List.Items.Count)
        Field_List.Items.Add("NumCode")                                     'ÑãÒ ÇáÝÇÊæÑÉ
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        ' IsInvoice is the only visible tail column, 30 wide with "#" captions. A true value in it
        ' is what the click handlers use to open NewDG.
        If Check(0) And Check(1) Then
            Field_List.Items.Add("IsInvoice")
            Width_List.Items.Add("30")                                      'ÞíãÉ ÊÛííÑ ÍÇáÉ ÇáÝÇÊæÑÉ
            Caption1_List.Items.Add("#")
            Caption2_List.Items.Add("#")
            Serial_List.Items.Add(Serial_List.Items.Count)
        End If
        ItemsWidthList.Items.Clear()                                        'ÊÚÑÖ Úáì ÇáØÇÈÚÉ äÝÓåÇ áÚãæÏ ÇáÈíÇäÇÊ Ýíå
        ' The leading "0" lines ItemsWidthList index i up with NewDG column i, since NewDG column
        ' 0 is the hidden Number.
        ItemsWidthList.Items.Add("0")
        For I = 0 To Field_List.Items.Count - 1
            ' Widths are zeroed according to Check flags, and a zero width hides that column in
            ' Flex_Size_Caption.
            Select Case Field_List.Items(I)
                Case "CodeA", "NameA"                                       'ßæÏ æÇÓã ÇáÍÓÇÈ
                    ' Me.Tag also chooses prefix matching over exact matching in P10.
                    If Not Me.Tag Then Width_List.Items(I) = 0
                Case "Rmoney"                                               'ÚãáÉ ÇáÝÇÊæÑÉ
                    If Not Check(3) Then Width_List.Items(I) = 0
                Case "Spart"                                                'ÇáÈíÇä
                    If Not Check(4) Then Width_List.Items(I) = 0
                Case "Ccode", "Customer"                                    'ßæÏ æÇÓã ÇáÚãíá
                    If Not Check(5) Then Width_List.Items(I) = 0
                Case "Money", "SolM"                                        'ÇÌãÇáí ÇáãÏÝæÚ æÞíãÊå
                    If Not Check(6) Then Width_List.Items(I) = 0
                Case "Norder"                                               'ÑÞã ÇáØáÈíÉ
                    If Not Check(7) Then Width_List.Items(I) = 0
                ' Item-level fields. CodeI, NameI, Qty, Type, Uprice and Total have no inner flag,
                ' so only the rule at the end of this case can hide them.
                Case "Stock", "SGroup", "Mensure", "Color", "Serial", _
                     "Discount", "VAT", "NumCodeI", "Date1", "Date2", _
                     "Note", "CodeI", "NameI", "Qty", "Type", "Uprice", "Total" 'èæË ÇáãæÇÏ ÇáäÕíÉ æÇáÊÓáÓá ÇáÒãäì æÇáßãíÉ
                    ' New_Ref shows these widths against a fixed NewDG column order (Stock,
                    ' SGroup, CodeI, NameI, Mensure, Color, Serial, Qty, Type, Discount, UPrice,
                    ' VAT, Total, NumCodeI, Note, Date1, Date2). Read_Records must therefore list
                    ' them in that order.
                    Select Case Field_List.Items(I)
                        Case "Stock"                                        'ÇáãÓÊæÏÚ
                            If Not Check(8) Then Width_List.Items(I) = 0
                        Case "SGroup"                                       'ãÌãæÚÉ ÇáãÓÊæÏÚ
                            If Not Check(9) Then Width_List.Items(I) = 0
                        Case "Mensure"                                      'æÍÏÉ ÇáÞíÇÓ
                            If Not Check(10) Then Width_List.Items(I) = 0
                        Case "Color"                                        'Çááæä
                            If Not Check(11) Then Width_List.Items(I) = 0
                        Case "Serial"                                       'ÇáÊÓáÓá ÇáÒãäì
                            If Not Check(12) Then Width_List.Items(I) = 0
                        Case "Discount"                                     'ÇáÎÕã
                            If Not Check(13) Then Width_List.Items(I) = 0
                        Case "VAT"                                          'ÇáÖÑíÈÉ
                            If Not Check(14) Then Width_List.Items(I) = 0
                        Case "NumCodeI"                                     'ÇáÍÇáÉ
                            If Not Check(15) Then Width_List.Items(I) = 0
                        Case "Date1"                                        'ÊÇÑíÎ ÇáÅäÔÇÁ
                            If Not Check(16) Then Width_List.Items(I) = 0
                        Case "Date2"                                        'ÊÇÑíÎ è ÇáÓÏÇÏ
                            If Not Check(17) Then Width_List.Items(I) = 0
                        Case "Note"                                         'ãáÇÍÙÇÊ
                            If Not Check(18) Then Width_List.Items(I) = 0
                    End Select
                    ' The width is copied for NewDG before the two lines below may zero it for DG.
                    ' Swapping the order would hide the columns in NewDG too.
                    ItemsWidthList.Items.Add(Width_List.Items(I))           'ÊÍÏíÏ ÚÑÖ ÇáÍÞæá æÇáÓãÇÍ äÈÑÇÌ ÇáÍÞæá Ýì ÇáÌÑÏ æÇáÜ Debt - Credit
                    ' Item fields stay visible in DG only when Check(0) is set and Check(1) is
                    ' clear. With both set, they appear in NewDG instead.
                    If Not Check(0) Then Width_List.Items(I) = 0
                    If Check(1) Then Width_List.Items(I) = 0
                ' Recording date column, governed by Check(19).
                Case "Tdate"                                                'ÊÇÑíÎ ÇáÊÓÌíá
                    If Not Check(19) Then Width_List.Items(I) = 0
                ' Both document-number columns follow Check(20).
                Case "SNumInv", "SNumDoc"                                   'ÑÞã ÇáÝÇÊæÑÉ æÑÞã äÙÇã ÇáÝÇÊæÑÉ
                    If Not Check(20) Then Width_List.Items(I) = 0
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Prepares the form before the first load. OldDG visibility is set before the resize so that
    ''' Me_SizeChanged lays DG out for the right case; the lists are built before Flex_Ref needs
    ''' them.
    ''' </summary>
    Private Sub Auto_Size()
        ' Errors are ignored, so a missing FrmMain toolbar leaves the form at its designed size.
        On Error Resume Next                                            'ÊæÞÝ ÇáÈÑäÇãÌ
        NewDG.Visible = False
        OldDG.Visible = Check(2)
        Call Get_Fields()
        Me.Top = 20 : Me.Left = 20
        ' Leaves a 20-pixel margin on each side. For example, a 1400-wide toolbar gives a width of
        ' 1360 at Left 20.
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        Call C_Labels()                                                 'ÊæÐíÝ ÇáááÛÉ Ýì ÇáÔÇÔÉ
    End Sub
    ''' <summary>
    ''' Sizes DG to the space left under the fixed panels. For example, form 800, toolbar 25, group
    ''' 80, subtotal 30 and OldDG 200 give 800-25-80-30-200-66 = 399, with DG placed 10 pixels below
    ''' OldDG.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        If OldDG.Visible Then
            DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - OldDG.Height - 66   'ÊÍÏíÏ ÇáÇÑÊÝÇÚ
            DG.Top = OldDG.Top + OldDG.Height + 10
        Else
            DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 56                 'ÊÍÏíÏ ÇáÇÑÊÝÇÚ
        End If
        ' The three total labels split SubTotal equally; with SubTotal at 900, each is 300.
        Maden.Width = SubTotal.Width / 3
        Daen.Width = SubTotal.Width / 3
        Rased.Width = SubTotal.Width / 3
    End Sub
    ''' <summary>
    ''' Enables the commands from user permissions when DG has rows: P04 and P10 from
    ''' Users_CheckL(2), P06, P09 and P12 from Users_CheckL(154). All of them are disabled when DG
    ''' is empty.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P04.Enabled = Users_CheckL(2)                                   'äÙÇã ÇáÍÓÇÈÇÊ ÇáÏÇÆä æÇáãÏíä æÇáåÇÑÈ æÇáäÙÇã ÇáãÎÕÕ ááÜ
            P06.Enabled = Users_CheckL(154)                                 'تفعيل صلاحيات اضافة العملاء للتحليلات
            P09.Enabled = Users_CheckL(154)                                 'تفعيل صلاحيات اضافة العملاء للتحليلات
            P10.Enabled = Users_CheckL(2)                                   'تفعيل صلاحيات اضافة العملاء للتحليلات
            P12.Enabled = Users_CheckL(154)                                 'تفعيل صلاحيات اضافة العملاء للتحليلات
        Else
            P04.Enabled = False : P12.Enabled = False
            P06.Enabled = False : P08.Enabled = False
            P09.Enabled = False : P10.Enabled = False
        End If
        ' P08 depends only on Users_CheckL(0) and overrides the False set above, so the designer
        ' stays available even with no rows.
        P08.Enabled = Users_CheckL(0)                                       'äÙÇã ÊÕãíã ÇáÊÞÇÑíÑ ÇáãÇáíÉ ááãÓÊÎÏã
        ' Copying to the clipboard, with headers, is allowed exactly when printing (P06) is.
        If P06.Enabled Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
    ''' <summary>
    ''' Main reload. It opens TempCon, refills OldDG if shown, refills DG from TableName, then sets
    ''' the total labels and closes the connection. Under On Error Resume Next a failing query is
    ''' skipped, and Close and the cursor reset still run.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        Cursor = Cursors.WaitCursor
        TempCon.Open()
        If OldDG.Visible Then
            ' Unbinds the grid before its table is cleared and refilled. Reattaching DataSource
            ' regenerates the columns.
            OldDG.DataBindings.Clear()
            OldDG.DataMember = ""
            OldDG.ClearSelection()
            OldDG.DataSource = Nothing
            If Coll Then
                tBalance = ""
                ' Keeps groups where Int(ABS difference of the rounded sums) exceeds 0. For
                ' example, 150.25 and 100 give Int(50.25) = 50 and are kept; 100.40 and 100 give 0
                ' and are dropped.
                If Bala Then tBalance = " Having ABS(int(Round(Sum([Maden]), " & Users_Digits & ") - Round(Sum([Daen]), " & Users_Digits & "))) > 0"
                ' Result columns are 0 Maden sum, 1 Daen sum, 2 difference, 3 Ccode and 4
                ' Customer. Their headers come from fixed Caption2_List positions 1, 2, 6, 15 and
                ' 16, so they depend on the setting-46 layout.
                AAdapt = New OleDbDataAdapter("SELECT Sum([Maden]), Sum([Daen]), Sum([Maden]) - Sum([Daen]), [Ccode], [Customer] FROM [" & _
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
                ' With both flags set, only rows with Detail = False are listed, with IsInvoice
                ' added. Otherwise every row with a positive Number is listed.
                If Check(0) And Check(1) Then
                    AAdapt = New OleDbDataAdapter("SELECT [Number], " & STable & ", [NumInv], [Code], [NumCode], [IsInvoice] FROM [" & _
                                                  TableName1 & "] Where [Detail] = False" & TSFilter & " Order By [Number]", TempCon)
                Else
                    AAdapt = New OleDbDataAdapter("SELECT [Number], " & STable & ", [NumInv], [Code], [NumCode] FROM [" & _
                                                  TableName1 & "] Where [Number] > 0" & TSFilter & " Order By [Number]", TempCon)
                End If

                DT1.Clear()
                AAdapt.Fill(DT1)
                OldDG.DataSource = DT1
                Call Flex_Size_Caption(OldDG, Serial_List, Caption2_List, Width_List, Caption1_List)
            End If
        End If
        DG.DataBindings.Clear()
        DG.DataMember = ""
        ' tBalance is reset here and then takes the last row's Rased below, or stays 0 when DG is
        ' empty.
        tBalance = 0
        DG.ClearSelection()
        DG.DataSource = Nothing
        If Check(0) And Check(1) Then
            AAdapt = New OleDbDataAdapter("SELECT [Number], " & STable & ", [NumInv], [Code], [NumCode], [IsInvoice] FROM [" & _
                                          TableName & "] Where [Detail] = False" & TSFilter & " Order By [Number]", TempCon)
        Else
            AAdapt = New OleDbDataAdapter("SELECT [Number], " & STable & ", [NumInv], [Code], [NumCode] FROM [" & _
                                          TableName & "] Where [Number] > 0" & TSFilter & " Order By [Number]", TempCon)
        End If

        DT2.Clear()
        AAdapt.Fill(DT2)
        DG.DataSource = DT2
        Call S_Enabled()
        Call Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)

        ' Ordered by Number, so the last row holds the Rased and SRased values the label shows.
        If DG.RowCount > 0 Then
            tBalance = DT2.Rows(DT2.Rows.Count - 1).Item("Rased").ToString
            Rased.Text = TAccounts05(44) & " : " & DT2.Rows(DT2.Rows.Count - 1).Item("Rased").ToString & " " & _
                         DT2.Rows(DT2.Rows.Count - 1).Item("SRased").ToString
            ' When SMoney shows the TAccounts05(35) entry, each row is scaled by SolM before
            ' summing: multiplied when Users_Check(33) is set, otherwise divided. For example,
            ' Maden 200 with SolM 4 gives 800 or 50.
            If SMoney.Text = TAccounts05(40) & " : " & TAccounts05(35) Then
                If Users_Check(33) Then
                    AAdapt = New OleDbDataAdapter("Select Sum([Maden] * [SolM]) AS SMaden, Sum([Daen] * [SolM]) AS SDaen FROM [" & _
                                                  TableName & "] Where [Number] > 0" & TSFilter, TempCon)  'åä Ýí Ýæã ÚÑÖ ÇáäãæÐÌ
                    ' The one-row result goes into the DS table named TableName. DS.Clear below
                    ' keeps Rows(0) the current result on the next refresh, because Fill appends
                    ' rows.
                    AAdapt.Fill(DS, TableName)
                Else
                    AAdapt = New OleDbDataAdapter("Select Sum([Maden] / [SolM]) AS SMaden, Sum([Daen] / [SolM]) AS SDaen FROM [" & _
                                                  TableName & "] Where [Number] > 0" & TSFilter, TempCon)  'åä Ýí Ýæã ÚÑÖ ÇáäãæÐÌ
                    AAdapt.Fill(DS, TableName)
                End If
            Else
                AAdapt = New OleDbDataAdapter("Select Sum([Maden]) AS SMaden, Sum([Daen]) AS SDaen FROM [" & _
                                              TableName & "] Where [Number] > 0" & TSFilter, TempCon)
                AAdapt.Fill(DS, TableName)
            End If
            ' Val turns a null sum, which reads as an empty string, into 0. For example, 1234.567
            ' with Users_Digits 2 rounds to 1234.57 before Users_Format is applied.
            Maden.Text = TAccounts05(42) & " : " & Format(Math.Round(Val(DS.Tables(TableName).Rows(0).Item("SMaden").ToString), Users_Digits), Users_Format)
            Daen.Text = TAccounts05(43) & " : " & Format(Math.Round(Val(DS.Tables(TableName).Rows(0).Item("SDaen").ToString), Users_Digits), Users_Format)
            DS.Clear()
        Else
            Maden.Text = TAccounts05(42) & " : 0"
            Daen.Text = TAccounts05(43) & " : 0"
            Rased.Text = TAccounts05(44) & " : 0"
        End If
        TempCon.Close()

        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Loads the line rows (Detail = True) of the single header chosen by T_UUID and tCodeInv into
    ''' NewDG. The callers set Index before calling, so 1 reads TableName1 and anything else reads
    ''' TableName.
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
            ' NumCodeI values 0 to 3 become ProductStatus1(0) to (3), and any other value becomes
            ' ProductStatus1(4). Column indexes run 0 Number, 1 Stock, 2 SGroup, 3 CodeI, 4 NameI,
            ' 5 Mensure, 6 Color, 7 Serial, 8 Qty, 9 Type, 10 Discount, 11 UPrice, 12 VAT, 13
            ' Total, 14 NumCodeI, 15 Note, 16 Date1, 17 Date2, 18 Detail.
            AAdapt = New OleDbDataAdapter("SELECT [Number], [Stock], [SGroup], [CodeI], [NameI], [Mensure], [Color], [Serial], " & _
                                          "Round([Qty], 3), [Type], [Discount], [UPrice], [VAT], [Total], IIf ([NumCodeI] = 0, '" & _
                                          ProductStatus1(0) & "',  IIf([NumCodeI] = 1, '" & ProductStatus1(1) & "', IIf([NumCodeI] = 2, '" & _
                                          ProductStatus1(2) & "', IIf([NumCodeI] = 3, '" & ProductStatus1(3) & "', '" & ProductStatus1(4) & _
                                          "')))) AS NumCodeI, [Note], [Date1], [Date2], [Detail] FROM [" & _
                                          TableName1 & "] Where [NumInv] = ? And [Code] = ? And [Detail] = True" & _
                                          TSFilter & " Order By [Number]", TempCon)
        Else
            AAdapt = New OleDbDataAdapter("SELECT [Number], [Stock], [SGroup], [CodeI], [NameI], [Mensure], [Color], [Serial], " & _
                                          "Round([Qty], 3), [Type], [Discount], [UPrice], [VAT], [Total], IIf ([NumCodeI] = 0, '" & _
                                          ProductStatus1(0) & "',  IIf([NumCodeI] = 1, '" & ProductStatus1(1) & "', IIf([NumCodeI] = 2, '" & _
                                          ProductStatus1(2) & "', IIf([NumCodeI] = 3, '" & ProductStatus1(3) & "', '" & ProductStatus1(4) & _
                                          "')))) AS NumCodeI, [Note], [Date1], [Date2], [Detail] FROM [" & _
                                          TableName & "] Where [NumInv] = ? And [Code] = ? And [Detail] = True" & _
                                          TSFilter & " Order By [Number]", TempCon)
        End If
        ' OleDb placeholders are positional, so these must be added in the same order as the ?
        ' marks: NumInv first, then Code.
        AAdapt.SelectCommand.Parameters.AddWithValue("@NumInv", T_UUID)
        AAdapt.SelectCommand.Parameters.AddWithValue("@Code", tCodeInv)
        AAdapt.Fill(DT3)
        NewDG.DataSource = DT3
        NewDG.Columns(0).Visible = False
        ' Item captions are read from Caption2_List starting at entry 22, and widths from
        ' ItemsWidthList. A stored width of 0 hides the column; for example, ItemsWidthList(3) = 0
        ' hides CodeI.
        For I As Integer = 1 To ItemsWidthList.Items.Count - 1
            NewDG.Columns(I).HeaderText = Caption2_List.Items(I + 21)
            If ItemsWidthList.Items(I) = 0 Then
                NewDG.Columns(I).Visible = False
            Else
                NewDG.Columns(I).Width = ItemsWidthList.Items(I)            'ÚÑÖ ÇáãÞÇÓÇÊ
            End If
        Next
        ' Column 18 is Detail, which is always True in this result, so it is hidden.
        NewDG.Columns(18).Visible = False                                       'ÎÝí ÚãæÏ ÚÑÖ ÇáÍÇáÉ
        NewDG.Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill     'ãáÁÉ ÇáæÕÝ
        ' For code 14, Stock, SGroup, CodeI, Serial, Discount, NumCodeI, Date1 and Date2 are
        ' hidden.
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
                If DT3.Rows(0).Item("CodeI").ToString = "" Then
                    NewDG.Columns(1).Visible = False
                    NewDG.Columns(2).Visible = False
                    NewDG.Columns(3).Visible = False
                    NewDG.Columns(7).Visible = False
                    NewDG.Columns(10).Visible = False
                    NewDG.Columns(14).Visible = False
                    NewDG.Columns(16).Visible = False
                    NewDG.Columns(17).Visible = False
                End If
                If DT3.Rows(0).Item("Type").ToString = "" Then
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
    ''' Escape closes the form. F5 hides the detail grid and reloads.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
        If e.KeyCode = Keys.F5 Then
            NewDG.Visible = False
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Order matters: the globals are copied first, Auto_Size builds the lists and runs C_Labels
    ''' (which may swap tCurrency), the filter is reset, and only then does Flex_Ref load.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load 'ÏÇÆÑÉ ÌáÈ ÇáÈíÇäÇÊ 
        Check = Checks
        TableName = TTi                                                 'ÍÝÙ ÇÓã ÇáÌÏæá
        TableName1 = TTi1
        tCurrency = tCodeR

        Call Auto_Size()                                                'ÊæÞÝ ÇáÈÑäÇãÌ
        TSFilter = ""
        ' T_UUID and tCode are saved here because other forms opened from this one overwrite those
        ' globals.
        NumCode = T_UUID
        SCode = tCode
        Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Reopens dbTemp on Temp.mdb to drop the temporary tables, then empties the three DataTables.
    ''' </summary>
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If dbTemp.State = ADODB.ObjectStateEnum.adStateOpen Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        dbTemp.Execute("Drop table [" & TableName & "]")
        ' TableName1 is dropped only when OldDG is visible, since only then was it read.
        If OldDG.Visible And TableName1 <> "" Then dbTemp.Execute("Drop table [" & TableName1 & "]")
        dbTemp.Close()
        DT1.Clear()
        DT2.Clear()
        DT3.Clear()
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Opens the filter dialog for setting 46. PassGo signals that it was confirmed, and only then
    ''' is SFilter taken and the data reloaded.
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        T_NumRec = 46
        NewDG.Visible = False
        FrmFilterA.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Switches OldDG between grouped mode and its Check(2) default, shows P05 and its separator
    ''' only in grouped mode, and repeats the DG layout from Me_SizeChanged, also putting DG back at
    ''' Top 116 when OldDG is hidden.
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
            DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - OldDG.Height - 66   'ÊÍÏíÏ ÇáÇÑÊÝÇÚ
            DG.Top = OldDG.Top + OldDG.Height + 10
        Else
            DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 56                 'ÊÍÏíÏ ÇáÇÑÊÝÇÚ
            DG.Top = 116
        End If
        NewDG.Visible = False
        Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Opens FrmANA01 for the account saved in NumCode. Whether it may edit follows P04.Enabled,
    ''' and Users_Check(10) chooses modeless or modal.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click
        On Error Resume Next
        Dim Obj As New FrmANA01
        Is_Save(0) = False : T_UUID = NumCode : GSearch(0) = ""
        New_Edit(0) = P04.Enabled
        If Users_Check(10) Then Obj.Show(Me) Else Obj.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Flips the non-zero filter and reloads. It only changes grouped results.
    ''' </summary>
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        Bala = Not Bala
        Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Prints the grid that Index points at. Only DG gets a footer with the three totals.
    ''' </summary>
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click ' ØÈÇÚÉ ÇáÜ DataGridView
        Header = TAccounts05(48) & " " & SName.Text & " - " & TAccounts05(37) & " " & F_Date & " " & TAccounts05(38) & " " & T_Date
        If Index = 0 Then
            Footer = Maden.Text & "   " & Daen.Text & "   " & Rased.Text
            ClassPrinterA.Print_DataGridView(DG)
        ElseIf Index = 1 Then
            Footer = ""
            ClassPrinterA.Print_DataGridView(OldDG)
        ElseIf Index = 2 Then
            Footer = ""
            ClassPrinterA.Print_DataGridView(NewDG)
        End If
    End Sub
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        NewDG.Visible = False
        Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Runs the column designer for setting 46. On confirm the lists are rebuilt before reloading,
    ''' so Flex_Size_Caption applies the new widths and captions.
    ''' </summary>
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        T_NumRec = 46
        NewDG.Visible = False
        FrmFixedA.ShowDialog(Me)
        If PassGo Then
            Call Get_Fields()
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Hands the grid chosen by Index to the export dialog.
    ''' </summary>
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click ' ÊÕÏíÑ ÇáÌÏæá Åáì Microsoft Excel 
        If Index = 0 Then
            ExpExcelA.DG = DG
            ExpExcelA.ViewHide = True
            ExpExcelA.ShowDialog(Me)
        ElseIf Index = 1 Then
            ExpExcelA.DG = OldDG
            ExpExcelA.ViewHide = True
            ExpExcelA.ShowDialog(Me)
        ElseIf Index = 2 Then
            ExpExcelA.DG = NewDG
            ExpExcelA.ViewHide = True
            ExpExcelA.ShowDialog(Me)
        End If
    End Sub
    ''' <summary>
    ''' After a Yes (MsgBox style 36 is Yes/No with a question icon, and 6 is Yes), stores T_Date in
    ''' ACC_A and sets Velverio on the ACC_D and ACC_E rows dated F_Date to T_Date. It stops first
    ''' if Check_Sync returns True.
    ''' </summary>
    Private Sub P10_Click(sender As Object, e As EventArgs) Handles P10.Click
        On Error Resume Next
        If Check_Sync(True) Then Exit Sub
        If MsgBox(TAccounts05(49) & " " & SName.Text & " " _
                  & TAccounts05(50) & " : " & T_Date & Chr(13) _
                  & TAccounts05(51), 36, STitle) = 6 Then

            Cursor = Cursors.WaitCursor
            Open_Net()
            Last_UUID_History = ""
            Call History_Check(2, SCode, "", SName.Text)
            ' With Me.Tag True, codes are matched by prefix; for example, SCode "12" matches 12,
            ' 121 and 1205. Otherwise only the exact code matches.
            If Me.Tag Then
                Call DataUpDate("ACC_A", "[Date] = '" & Format(T_Date, S_Date) & "'", " Where [Code] Like '" & SqlText(SCode) & "%'", SCode, "", 0, False)

                ' DatabaseType 1 writes dates between # marks and True unquoted. Other types get
                ' quoted strings.
                If DatabaseType = 1 Then
                    Call DataUpDate("ACC_D", "[Velverio] = True", " Where [Date] >= #" & Format(F_Date, R_Date) & _
                                    "# And [Date] <= #" & Format(T_Date, R_Date) & "# And [CodeD] Like '" & SqlText(SCode) & "%'", "", "", 0, False)
                    Call DataUpDate("ACC_E", "[Velverio] = True", " Where [Date] >= #" & Format(F_Date, R_Date) & _
                                    "# And [Date] <= #" & Format(T_Date, R_Date) & "# And [Code] Like '" & SqlText(SCode) & "%'", "", "", 0, False)
                Else
                    Call DataUpDate("ACC_D", "[Velverio] = 'True'", " Where [Date] >= '" & Format(F_Date, R_Date) & _
                                    "' And [Date] <= '" & Format(T_Date, R_Date) & "' And [CodeD] Like '" & SqlText(SCode) & "%'", "", "", 0, False)
                    Call DataUpDate("ACC_E", "[Velverio] = 'True'", " Where [Date] >= '" & Format(F_Date, R_Date) & _
                                    "' And [Date] <= '" & Format(T_Date, R_Date) & "' And [Code] Like '" & SqlText(SCode) & "%'", "", "", 0, False)
                End If
            Else
                Call DataUpDate("ACC_A", "[Date] = '" & Format(T_Date, S_Date) & "'", " Where [Code] = '" & SqlText(SCode) & "'", SCode, "", 0, False)

                If DatabaseType = 1 Then
                    Call DataUpDate("ACC_D", "[Velverio] = True", " Where [Date] >= #" & Format(F_Date, R_Date) & _
                                    "# And [Date] <= #" & Format(T_Date, R_Date) & "# And [CodeD] = '" & SqlText(SCode) & "'", "", "", 0, False)
                    Call DataUpDate("ACC_E", "[Velverio] = True", " Where [Date] >= #" & Format(F_Date, R_Date) & _
                                    "# And [Date] <= #" & Format(T_Date, R_Date) & "# And [Code] = '" & SqlText(SCode) & "'", "", "", 0, False)
                Else
                    Call DataUpDate("ACC_D", "[Velverio] = 'True'", " Where [Date] >= '" & Format(F_Date, R_Date) & _
                                    "' And [Date] <= '" & Format(T_Date, R_Date) & "' And [CodeD] = '" & SqlText(SCode) & "'", "", "", 0, False)
                    Call DataUpDate("ACC_E", "[Velverio] = 'True'", " Where [Date] >= '" & Format(F_Date, R_Date) & _
                                    "' And [Date] <= '" & Format(T_Date, R_Date) & "' And [Code] = '" & SqlText(SCode) & "'", "", "", 0, False)
                End If
            End If
            Cursor = Cursors.Default
            Call Close_Net()
        End If
    End Sub
    ''' <summary>
    ''' Builds the report data in Report.mdb: it clears four tables, writes one Save row from the
    ''' labels, copies the account and currency rows, copies the grid's filtered temporary table
    ''' into FrmAN11, then loads all four tables into DataReportSet and prints.
    ''' </summary>
    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click
        On Error Resume Next
        Dim Recs As New Recordset
        ' Save , FrmAN11 ÊÝÑíÛ ÌÏÇæá
        If dbTemp.State = ADODB.ObjectStateEnum.adStateOpen Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb")
        dbTemp.Execute("Delete * From Save")
        dbTemp.Execute("Delete * From ACC_A")
        dbTemp.Execute("Delete * From ACC_Y")
        dbTemp.Execute("Delete * From FrmAN11")
        ' Save ÅÖÇÝÉ áÌÏæá
        If Open_Rec(dbTemp, Recs, "Select * From [Save]") = 0 Then
            Recs.AddNew()
            Recs.Fields("FDate").Value = F_Date
            Recs.Fields("TDate").Value = T_Date
            Recs.Fields("SMoney").Value = SMoney.Text
            Recs.Fields("AMoney").Value = AMoney.Text
            Recs.Fields("SName").Value = SName.Text
            Recs.Fields("Text01").Value = Maden.Text
            Recs.Fields("Text02").Value = Daen.Text
            Recs.Fields("Text03").Value = Rased.Text
            Recs.Fields("Text04").Value = tBalance
            Recs.Update()
        End If
        ' ACC_A ÅÖÇÝÉ áÌÏæá
        Call Read_To_DataSet("SELECT * FROM [ACC_A] Where UUID = '" & SqlText(NumCode) & "'", "ACC_A", DS)
        If DS.Tables("ACC_A").Rows.Count > 0 Then
            Call Open_Rec(dbTemp, Recs, "Select * From [ACC_A]")
            Call Add_To_Other_File("ACC_A", 0, DS, Recs, 0)                 'ÅÖÇÝÉ ÑÞã ÇáåÇÊÝ áÅÎÑÇÌ ÇáÊÞÑíÑ
            'ÌáÈ ÚäæÇä ÊæÇÕá ÇáÚãíá (ç 1 - 2) áÅÖÇÝÊå Åáì ÇáÑÓÇÆá
            EmailTo = DS.Tables("ACC_A").Rows(0).Item("EMail").ToString
            NumbersTo = {DS.Tables("ACC_A").Rows(0).Item("Phone3").ToString}
        End If
        ' ACC_Y
        Call Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & SqlText(tCurrency) & "'", "ACC_Y", DS)
        If DS.Tables("ACC_Y").Rows.Count > 0 Then
            Call Open_Rec(dbTemp, Recs, "Select * From [ACC_Y]")
            Call Add_To_Other_File("ACC_Y", 0, DS, Recs, 0)
        End If
        ' A single recordset is reopened for each table and closed once at the end.
        Recs.Close()
        DS.Clear()
        dbTemp.Close()
        ' Temp & NewDG ÊÝÑíÛ ÌÏÇæá
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        ' Index 1 copies OldDG's table. Index 0 and 2 copy TableName, so a NewDG selection still
        ' reports DG's rows.
        If Index = 1 Then
            dbTemp.Execute("INSERT INTO FrmAN11 IN '" & Application.StartupPath & "\Report\Report.mdb' SELECT * FROM [" & TableName1 & "] Where [Number] > 0" & TSFilter & " Order By [Number]")
        Else
            dbTemp.Execute("INSERT INTO FrmAN11 IN '" & Application.StartupPath & "\Report\Report.mdb' SELECT * FROM [" & TableName & "] Where [Number] > 0" & TSFilter & " Order By [Number]")
        End If
        dbTemp.Close()
        ' ÅÖÇÝÉ ÌÏæá ÇáÊÞÇÑíÑ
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
        ' Report 17 is used when Check(0) is clear and 18 when it is set. DataReportSet is then
        ' emptied for the next report.
        If Not Check(0) Then Call ClassReportA.Print_Crystal(DataReportSet, 17, False) Else Call ClassReportA.Print_Crystal(DataReportSet, 18, False) ' ÚÑÖ ÇáÊÞÑíÑ : F0205 ÚÑÖ ÇáÊÞÑíÑ ÇáíæãíÉ 
        DataReportSet.Clear()

    End Sub
    ''' <summary>
    ''' Reads NumCode, Code and NumInv from the current row by offsets from the last column (one
    ''' step further when IsInvoice is present) and tNoInv from column 11. It then opens the form
    ''' that matches the Code value; values with no Case, such as 9, open nothing.
    ''' </summary>
    Private Sub Open_Form(Old As Boolean)
        On Error Resume Next
        If Old Then
            If Check(0) And Check(1) Then
                LData = OldDG(OldDG.ColumnCount - 2, OldDG.CurrentRow.Index).Value 'äæÚ ÇáÝÇÊæÑÉ ãä ÏæÇÆ 1 Åáì ÏæÇÆ 30
                tCodeInv = OldDG(OldDG.ColumnCount - 3, OldDG.CurrentRow.Index).Value 'ÑãÒ ÇáÝÇÊæÑÉ ãä ÏæÇÆ 1 Åáì ÏæÇÆ 30
                T_UUID = OldDG(OldDG.ColumnCount - 4, OldDG.CurrentRow.Index).Value 'ÇáÑÞã ÇáÝÑíÏ ÇáÚÇã ááÝÇÊæÑÉ
            Else
                LData = OldDG(OldDG.ColumnCount - 1, OldDG.CurrentRow.Index).Value 'äæÚ ÇáÝÇÊæÑÉ ãä ÏæÇÆ 1 Åáì ÏæÇÆ 30
                tCodeInv = OldDG(OldDG.ColumnCount - 2, OldDG.CurrentRow.Index).Value 'ÑãÒ ÇáÝÇÊæÑÉ ãä ÏæÇÆ 1 Åáì ÏæÇÆ 30
                T_UUID = OldDG(OldDG.ColumnCount - 3, OldDG.CurrentRow.Index).Value 'ÇáÑÞã ÇáÝÑíÏ ÇáÚÇã ááÝÇÊæÑÉ
            End If
            tNoInv = OldDG(11, OldDG.CurrentRow.Index).Value 'ÑÞã ÇáäÙÇã ááÝÇÊæÑÉ
        Else
            If Check(0) And Check(1) Then
                LData = DG(DG.ColumnCount - 2, DG.CurrentRow.Index).Value 'äæÚ ÇáÝÇÊæÑÉ ãä ÏæÇÆ 1 Åáì ÏæÇÆ 30
                tCodeInv = DG(DG.ColumnCount - 3, DG.CurrentRow.Index).Value 'ÑãÒ ÇáÝÇÊæÑÉ ãä ÏæÇÆ 1 Åáì ÏæÇÆ 30
                T_UUID = DG(DG.ColumnCount - 4, DG.CurrentRow.Index).Value 'ÇáÑÞã ÇáÝÑíÏ ÇáÚÇã ááÝÇÊæÑÉ
            Else
                LData = DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value 'äæÚ ÇáÝÇÊæÑÉ ãä ÏæÇÆ 1 Åáì ÏæÇÆ 30
                tCodeInv = DG(DG.ColumnCount - 2, DG.CurrentRow.Index).Value 'ÑãÒ ÇáÝÇÊæÑÉ ãä ÏæÇÆ 1 Åáì ÏæÇÆ 30
                T_UUID = DG(DG.ColumnCount - 3, DG.CurrentRow.Index).Value 'ÇáÑÞã ÇáÝÑíÏ ÇáÚÇã ááÝÇÊæÑÉ
            End If
            tNoInv = DG(11, DG.CurrentRow.Index).Value 'ÑÞã ÇáäÙÇã ááÝÇÊæÑÉ
        End If
        ' A non-empty NumCode switches GeneralConnection to it. That path always opens the form
        ' modally with Tag "Freeze", so the switch back to DataName at the end runs after the form
        ' closes.
        If LData <> "" Then GeneralConnection(LData, False)
        Select Case tCodeInv
            Case 0
                Dim Obj As New FrmQNA1
                GSearch(8) = "" : New_Edit(10) = Users_CheckL(22)
                If LData = "" Then
                    If Users_Check(10) Then Obj.Show(Me) Else Obj.ShowDialog(Me)
                Else Obj.Tag = "Freeze" : Obj.ShowDialog(Me)
                End If
            Case 1, 2, 3
                Dim Obj As New FrmQNA2
                GSearch(11) = "" : New_Edit(11) = Users_CheckL(32)
                If LData = "" Then
                    If Users_Check(10) Then Obj.Show(Me) Else Obj.ShowDialog(Me)
                Else Obj.Tag = "Freeze" : Obj.ShowDialog(Me)
                End If
            Case 4, 5
                Dim Obj As New FrmQNA3
                GSearch(12) = "" : New_Edit(12) = Users_CheckL(32)
                If LData = "" Then
                    If Users_Check(10) Then Obj.Show(Me) Else Obj.ShowDialog(Me)
                Else Obj.Tag = "Freeze" : Obj.ShowDialog(Me)
                End If
            Case 6
                Dim Obj As New FrmQNA5
                GSearch(15) = "" : tCodeInv = -1 : New_Edit(14) = Users_CheckL(42)
                If LData = "" Then
                    If Users_Check(10) Then Obj.Show(Me) Else Obj.ShowDialog(Me)
                Else Obj.Tag = "Freeze" : Obj.ShowDialog(Me)
                End If
            Case 7
                Dim Obj As New FrmQNA6
                GSearch(16) = "" : tCodeInv = -1 : New_Edit(21) = Users_CheckL(42)
                If LData = "" Then
                    If Users_Check(10) Then Obj.Show(Me) Else Obj.ShowDialog(Me)
                Else Obj.Tag = "Freeze" : Obj.ShowDialog(Me)
                End If
            Case 8
                Dim Obj As New FrmSNA80
                GSearch(21) = "" : tCodeInv = -1 : New_Edit(33) = Users_EmpChk(82)
                If LData = "" Then
                    If Users_Check(10) Then Obj.Show(Me) Else Obj.ShowDialog(Me)
                Else Obj.Tag = "Freeze" : Obj.ShowDialog(Me)
                End If
            Case 10
                Dim Obj As New FrmENA4
                ' Cases 10 and 12 reset tName, tTPay, tCode, tCodeR and tNoInv to 0 before showing
                ' their form.
                GSearch(24) = "" : tName = 0 : tTPay = 0 : tCode = 0 : tCodeR = 0 : tNoInv = 0
                New_Edit(26) = Users_EmpChk(32)
                If LData = "" Then
                    If Users_Check(10) Then Obj.Show(Me) Else Obj.ShowDialog(Me)
                Else Obj.Tag = "Freeze" : Obj.ShowDialog(Me)
                End If
            Case 11
                Dim Obj As New FrmENA5
                GSearch(25) = "" : New_Edit(27) = Users_EmpChk(37) : Obj.Q_UUID = T_UUID
                If LData = "" Then
                    If Users_Check(10) Then Obj.Show(Me) Else Obj.ShowDialog(Me)
                Else Obj.Tag = "Freeze" : Obj.ShowDialog(Me)
                End If
            Case 12
                Dim Obj As New FrmENA6
                GSearch(26) = "" : tName = 0 : tTPay = 0 : tCode = 0 : tCodeR = 0 : tNoInv = 0
                New_Edit(28) = Users_EmpChk(42)
                If LData = "" Then
                    If Users_Check(10) Then Obj.Show(Me) Else Obj.ShowDialog(Me)
                Else Obj.Tag = "Freeze" : Obj.ShowDialog(Me)
                End If
            Case 13
                Dim Obj As New FrmSNA70
                GSearch(20) = "" : tCodeInv = -1 : New_Edit(31) = Users_CheckL(122)
                If LData = "" Then
                    If Users_Check(10) Then Obj.Show(Me) Else Obj.ShowDialog(Me)
                Else Obj.Tag = "Freeze" : Obj.ShowDialog(Me)
                End If
            Case 14
                Dim Obj As New FrmSNA61
                GSearch(18) = "" : tCodeInv = -1 : New_Edit(13) = Users_CheckL(122)
                If LData = "" Then
                    If Users_Check(10) Then Obj.Show(Me) Else Obj.ShowDialog(Me)
                Else Obj.Tag = "Freeze" : Obj.ShowDialog(Me)
                End If
            Case 15
                Dim Obj As New FrmSNA11
                GSearch(5) = "" : tCodeInv = -1 : New_Edit(9) = Users_CheckL(62)
                If LData = "" Then
                    If Users_Check(10) Then Obj.Show(Me) Else Obj.ShowDialog(Me)
                Else Obj.Tag = "Freeze" : Obj.ShowDialog(Me)
                End If
            Case 16
                Dim Obj As New FrmSNA12
                GSearch(6) = "" : tCodeInv = -1 : New_Edit(8) = Users_CheckL(52)
                If LData = "" Then
                    If Users_Check(10) Then Obj.Show(Me) Else Obj.ShowDialog(Me)
                Else Obj.Tag = "Freeze" : Obj.ShowDialog(Me)
                End If
            Case 17
                Dim Obj As New FrmSNA13
                GSearch(7) = "" : tCodeInv = -1 : New_Edit(7) = Users_CheckL(72)
                If LData = "" Then
                    If Users_Check(10) Then Obj.Show(Me) Else Obj.ShowDialog(Me)
                Else Obj.Tag = "Freeze" : Obj.ShowDialog(Me)
                End If
            Case 18
                Dim Obj As New FrmSNA20
                GSearch(11) = "" : tCodeInv = -1 : New_Edit(18) = Users_CheckL(102)
                If LData = "" Then
                    If Users_Check(10) Then Obj.Show(Me) Else Obj.ShowDialog(Me)
                Else Obj.Tag = "Freeze" : Obj.ShowDialog(Me)
                End If
            Case 19
                Dim Obj As New FrmBNA3
                ' Case 19 sets tCodeInv to 10, while the other cases that change it set -1.
                GSearch(12) = "" : tCodeInv = 10 : New_Edit(2) = Users_CheckL(52)
                If LData = "" Then
                    If Users_Check(10) Then Obj.Show(Me) Else Obj.ShowDialog(Me)
                Else Obj.Tag = "Freeze" : Obj.ShowDialog(Me)
                End If
            Case 20
                Dim Obj As New FrmSNA30
                GSearch(14) = "" : tCodeInv = -1 : New_Edit(15) = Users_CheckL(82)
                If LData = "" Then
                    If Users_Check(10) Then Obj.Show(Me) Else Obj.ShowDialog(Me)
                Else Obj.Tag = "Freeze" : Obj.ShowDialog(Me)
                End If
        End Select
        If LData <> "" Then GeneralConnection(DataName, False)
    End Sub
    ''' <summary>
    ''' Enter (key 13) opens the current row. SuppressKeyPress keeps the grid from moving down a row
    ''' first.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = 13 And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Call Open_Form(False)
        End If
    End Sub
    Private Sub DG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.RowCount > 0 Then Call Open_Form(False)
    End Sub
    ''' <summary>
    ''' Blocked in grouped mode, whose columns lack the key fields Open_Form reads.
    ''' </summary>
    Private Sub OldDG_KeyDown(sender As Object, e As KeyEventArgs) Handles OldDG.KeyDown
        If e.KeyCode = 13 And OldDG.RowCount > 0 And Not Coll Then
            e.SuppressKeyPress = True
            Call Open_Form(True)
        End If
    End Sub
    Private Sub OldDG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles OldDG.CellDoubleClick
        If OldDG.RowCount > 0 And Not Coll Then Call Open_Form(True)
    End Sub
    ''' <summary>
    ''' Sets Index to 0 before New_Ref, so the details come from TableName. A click on a true
    ''' IsInvoice cell opens NewDG just below it, and Index then becomes 2.
    ''' </summary>
    Private Sub DG_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellClick
        Index = 0
        NewDG.Visible = False
        If e.ColumnIndex = DG.ColumnCount - 1 And Check(0) And Check(1) And e.RowIndex >= 0 Then
            If DG(DG.ColumnCount - 1, e.RowIndex).Value Then
                Dim Cell As DataGridViewCell = DG.CurrentCell
                Dim rect As Rectangle = DG.GetCellDisplayRectangle(Cell.ColumnIndex, Cell.RowIndex, True)
                ' For example, a cell with display Top 40 and Height 22 on a DG at Top 116 places
                ' NewDG at 178. If that overruns DG's bottom, NewDG moves up so the two bottoms
                ' align.
                NewDG.Top = rect.Top + DG.Top + rect.Height
                If NewDG.Bottom > DG.Bottom Then NewDG.Top = DG.Top + DG.Height - NewDG.Height
                LData = DG(DG.ColumnCount - 2, e.RowIndex).Value 'äæÚ ÇáÝÇÊæÑÉ ãä ÏæÇÆ 1 Åáì ÏæÇÆ 30
                tCodeInv = DG(DG.ColumnCount - 3, e.RowIndex).Value 'ÑãÒ ÇáÝÇÊæÑÉ ãä ÏæÇÆ 1 Åáì ÏæÇÆ 30
                T_UUID = DG(DG.ColumnCount - 4, e.RowIndex).Value 'ÇáÑÞã ÇáÝÑíÏ ÇáÚÇã
                NewDG.Visible = True
                Call New_Ref()
                Index = 2
            End If
        End If
    End Sub
    ''' <summary>
    ''' Index 1 makes New_Ref read TableName1. It is blocked in grouped mode.
    ''' </summary>
    Private Sub OldDG_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles OldDG.CellClick
        Index = 1
        NewDG.Visible = False
        If e.ColumnIndex = OldDG.ColumnCount - 1 And Check(0) And Check(1) And Not Coll And e.RowIndex >= 0 Then
            If OldDG(OldDG.ColumnCount - 1, e.RowIndex).Value Then
                Dim Cell As DataGridViewCell = OldDG.CurrentCell
                Dim rect As Rectangle = OldDG.GetCellDisplayRectangle(Cell.ColumnIndex, Cell.RowIndex, True)
                NewDG.Top = rect.Top + OldDG.Top + rect.Height
                ' Clamped against DG's bottom rather than OldDG's, since NewDG drops down over DG.
                If NewDG.Bottom > DG.Bottom Then NewDG.Top = DG.Top + DG.Height - NewDG.Height
                LData = OldDG(OldDG.ColumnCount - 2, e.RowIndex).Value 'äæÚ ÇáÝÇÊæÑÉ ãä ÏæÇÆ 1 Åáì ÏæÇÆ 30
                tCodeInv = OldDG(OldDG.ColumnCount - 3, e.RowIndex).Value 'ÑãÒ ÇáÝÇÊæÑÉ ãä ÏæÇÆ 1 Åáì ÏæÇÆ 30
                T_UUID = OldDG(OldDG.ColumnCount - 4, e.RowIndex).Value 'ÇáÑÞã ÇáÝÑíÏ ÇáÚÇã
                NewDG.Visible = True
                Call New_Ref()
                Index = 2
            End If
        End If
    End Sub
    ''' <summary>
    ''' Lets P06 and P09 act on NewDG after it has been clicked.
    ''' </summary>
    Private Sub NewDG_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles NewDG.CellClick
        Index = 2
    End Sub
    ''' <summary>
    ''' Shared by DG and OldDG: every formatting event resets both grids to alternating
    ''' PaleTurquoise and white rows.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles OldDG.CellFormatting, DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.PaleTurquoise
        OldDG.DefaultCellStyle.BackColor = Color.PaleTurquoise
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
        OldDG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' NewDG alternates yellow and white so it stands apart from the grids beneath it.
    ''' </summary>
    Private Sub NewDG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles NewDG.CellFormatting
        NewDG.DefaultCellStyle.BackColor = Color.Yellow
        NewDG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
End Class
