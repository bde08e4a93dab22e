' Shows a filtered ledger view built from one or two temporary tables in the temp database, whose
' names arrive through the globals TTi and TTi1. On load the form copies the global Checks flags
' and table names, then Get_Fields builds four parallel column lists. Flex_Ref uses those lists to
' fill DG, optionally fills OldDG with either per-account totals or the second table, and computes
' the Maden, Daen and Rased labels. Index records which grid was clicked last, and the print,
' export, report and detail views use it to pick their source. Open_Form and the cell-click
' handlers read hidden key columns at the end of each row, so Get_Fields and the SELECT column
' order must stay in step. Closing the form drops the temporary tables.
Imports ACCOUNT.MdlConnection
Imports ACCOUNT.Module01
Imports ADODB
''' <summary>
''' Most state is shared with other forms through globals (T_UUID, tCodeInv, GSearch, New_Edit,
''' PassGo), so the order of assignments before opening a child form matters.
''' </summary>
Public Class FrmANE12
    ''' <summary>
    ''' Scratch DataSet for the totals query and the single-row lookups; every user clears it
    ''' afterwards so the next Fill starts from an empty table.
    ''' </summary>
    Dim DS As DataSet = New DataSet
    ''' <summary>
    ''' Which grid was clicked last: 0 for DG, 1 for OldDG, 2 for NewDG. New_Ref, print, export and
    ''' the report read it to choose a grid or a table.
    ''' </summary>
    Dim Index As Byte = 0

    ''' <summary>
    ''' Snapshot of T_UUID taken at load, because Open_Form, P10 and the cell clicks overwrite the
    ''' global; P04 restores it and P12 looks up ACC_B with it.
    ''' </summary>
    Dim NumCode As String
    ''' <summary>
    ''' tBalance first holds the optional HAVING clause for the grouped query, then the last row's
    ''' Rased value, which P12 saves into the report. tCurrency starts as tCodeR and is the Money
    ''' key for the ACC_Y lookup.
    ''' </summary>
    Dim tBalance As String, tCurrency As String
    ''' <summary>
    ''' DT1 feeds OldDG in row mode, DT2 feeds DG, DT3 feeds the NewDG detail pane and DT4 holds the
    ''' grouped totals for OldDG.
    ''' </summary>
    Dim DT1 As New DataTable, DT2 As New DataTable, DT3 As New DataTable, DT4 As New DataTable
    ''' <summary>
    ''' Check is the Checks array from load. Slots 0 and 1 together switch on header-only rows with
    ''' an IsInvoice flag, slot 2 shows OldDG, and slots 3 to 20 control single columns in
    ''' Get_Fields. LData is read from the selected row and, when non-empty, is handed to
    ''' GeneralConnection.
    ''' </summary>
    Dim Check(25) As Boolean, LData, SCode As String

    ''' <summary>
    ''' Coll switches OldDG to per-account totals (P03), and Bala adds the non-zero-balance filter
    ''' to those totals (P05).
    ''' </summary>
    Dim Coll As Boolean = False, Bala As Boolean = False
    ''' <summary>
    ''' TableName feeds DG and TableName1 feeds OldDG. Both are dropped from the temp database when
    ''' the form closes.
    ''' </summary>
    Dim TableName As String = "", TableName1 As String = ""

    ''' <summary>
    ''' Field_List, Width_List, Serial_List and the two caption lists are parallel, so item i of
    ''' each describes the same column. TSFilter is appended straight after a WHERE condition, so it
    ''' must be empty or continue that clause. STable is spliced into the select list between
    ''' [Number] and [NumInv].
    ''' </summary>
    Dim Width_List As New ListBox, Field_List As New ListBox,
        Serial_List As New ListBox, TSFilter, STable As String
    Dim Caption1_List As New ListBox, Caption2_List As New ListBox, ItemsWidthList As New ListBox

    ''' <summary>
    ''' Reassigned for every query in the form; only the most recent adapter is kept.
    ''' </summary>
    Dim AAdapt As New OleDb.OleDbDataAdapter

    ''' <summary>
    ''' Sets double buffering on the three grids and fills the captions from the TAccounts06 and
    ''' LCommand text tables and the global period, currency and account values. Auto_Size calls it
    ''' after the column lists are built.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        SetDoubleBuffered(OldDG)
        SetDoubleBuffered(NewDG)
        Me.Text = TAccounts06(0) & " - " & TAccounts06(35) & " " & F_Date & " " & TAccounts06(36) & " " & T_Date & " ..."
        SMoney.Text = TAccounts06(38) & " : " & tCodeR
        AMoney.Text = TAccounts06(39) & " : " & tMoney
        SName.Text = TAccounts06(37) & " : " & tCode & " - " & tName

        Maden.ToolTipText = TAccounts06(40)
        Daen.ToolTipText = TAccounts06(41)
        Rased.ToolTipText = TAccounts06(42)

        P01.Text = LCommand(1) : P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11) : P02.ToolTipText = LCommand(12)
        P03.Text = LCommand(84) : P03.ToolTipText = LCommand(84)
        P04.Text = LCommand(85) : P04.ToolTipText = LCommand(86)
        P05.Text = TAccounts06(42) : P05.ToolTipText = TAccounts06(42)
        P06.Text = LCommand(16) : P06.ToolTipText = LCommand(16)
        P07.Text = LCommand(23) : P07.ToolTipText = LCommand(23)
        P08.Text = LCommand(21) : P08.ToolTipText = LCommand(22)
        P09.Text = LCommand(19) : P09.ToolTipText = LCommand(20)
        P10.Text = LCommand(73) : P10.ToolTipText = LCommand(74)
        P12.Text = LCommand(17) : P12.ToolTipText = LCommand(18)

        ' When the currency equals the TAccounts06(33) text, tMoney replaces it, so P12 looks up
        ' ACC_Y by tMoney instead.
        If tCurrency = TAccounts06(33) Then tCurrency = tMoney
    End Sub

    ''' <summary>
    ''' Rebuilds the parallel column lists. The order mirrors the SELECT lists in Flex_Ref: Number,
    ''' the Read_Records columns, then NumInv, Code and NumCode, plus IsInvoice in header mode.
    ''' Open_Form and the cell clicks count back from the last column on the basis of this order. On
    ''' Error Resume Next makes any failing step continue silently.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next

        Serial_List.Items.Clear()
        ' Number takes slot 0 with width 0, so it is queried but hidden.
        Serial_List.Items.Add("0")

        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()

        Field_List.Items.Add("Number")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        ' Appends the configured columns for record set 148 to all five lists. P02 and P08 pass
        ' the same number through T_NumRec.
        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 148)

        ' Each serial added here is the list's count just before the add, which is the item's own
        ' position; for example, if Serial_List holds 10 items, NumInv gets serial 10.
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

        ' Header mode is on only when both Check(0) and Check(1) are set. In that mode IsInvoice
        ' becomes the last, visible column (width 30) and doubles as the clickable flag that opens
        ' the detail pane.
        If Check(0) And Check(1) Then
            Field_List.Items.Add("IsInvoice")
            Width_List.Items.Add("30")
            Caption1_List.Items.Add("#")
            Caption2_List.Items.Add("#")
            Serial_List.Items.Add(Serial_List.Items.Count)
        End If

        ItemsWidthList.Items.Clear()
        ItemsWidthList.Items.Add("0")

        ' Zeroes Width_List for every column whose Check flag is off; a zero width hides the
        ' column when Flex_Size_Caption applies the lists.
        For I As Integer = 0 To Field_List.Items.Count - 1
            Select Case Field_List.Items(I)
                Case "Ccode", "Customer"
                    ' Customer columns show only when the caller set the form's Tag to a true
                    ' value.
                    If Not Me.Tag Then Width_List.Items(I) = 0
                Case "Rmoney"
                    If Not Check(3) Then Width_List.Items(I) = 0
                Case "Spart"
                    If Not Check(4) Then Width_List.Items(I) = 0
                Case "CodeA", "NameA"
                    If Not Check(5) Then Width_List.Items(I) = 0
                Case "Money", "SolM"
                    If Not Check(6) Then Width_List.Items(I) = 0
                Case "Norder"
                    If Not Check(7) Then Width_List.Items(I) = 0
                ' Item-detail fields. CodeI, NameI, Qty, Type, Uprice and Total have no flag of
                ' their own, so they keep their configured width.
                Case "Stock", "SGroup", "Mensure", "Color", "Serial", "Discount", "VAT", "NumCodeI", "Date1", "Date2", "Note",
                    "CodeI", "NameI", "Qty", "Type", "Uprice", "Total"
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
                    ' The width is copied after the per-field check but before the zeroing below,
                    ' so NewDG keeps these columns while DG may hide them.
                    ItemsWidthList.Items.Add(Width_List.Items(I))

                    ' In DG, item columns stay visible only when Check(0) is on and Check(1) is
                    ' off. In header mode they are hidden and appear only in NewDG.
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
    ''' Sets up layout once at load: NewDG starts hidden, OldDG follows Check(2), the column lists
    ''' are built, and the form fills the main window less a 20-pixel margin on each side. Changing
    ''' Width and Height raises SizeChanged, which sizes DG.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        NewDG.Visible = False
        OldDG.Visible = Check(2)

        Call Get_Fields()

        Me.Top = 20 : Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40 : Me.Height = FrmMain.Height - 40

        C_Labels()
    End Sub

    ''' <summary>
    ''' DG takes the height left after the toolbar, GroupBox1 and SubTotal, and also after OldDG and
    ''' its gap when OldDG is shown. For example, with Height 800, toolbar 25, group 60 and subtotal
    ''' 30, DG gets 800-25-60-30-56 = 629.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        If OldDG.Visible Then
            DG.Height = (Me.Height - ToolStrip1.Height) - GroupBox1.Height - SubTotal.Height - OldDG.Height - 66
            DG.Top = OldDG.Top + OldDG.Height + 10
        Else
            DG.Height = (Me.Height - ToolStrip1.Height) - GroupBox1.Height - SubTotal.Height - 56
        End If
        ' Maden, Daen and Rased share the SubTotal strip in equal thirds.
        Maden.Width = SubTotal.Width / 3
        Daen.Width = SubTotal.Width / 3
        Rased.Width = SubTotal.Width / 3
    End Sub

    ''' <summary>
    ''' Enables the commands according to whether DG has rows and the user's rights. Flex_Ref calls
    ''' it right after binding, because it reads DG.RowCount.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P03.Enabled = True
            P04.Enabled = Users_EmpChk(72)
            P06.Enabled = Users_CheckL(154)
            P09.Enabled = Users_CheckL(154)
            P10.Enabled = Users_CheckL(2)
            P12.Enabled = Users_CheckL(154)
        Else
            P03.Enabled = False
            P04.Enabled = False
            P12.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
        End If
        ' Set after the If, so P08 depends only on Users_CheckL(0), even when the grid is empty.
        P08.Enabled = Users_CheckL(0)

        ' Copying cells with headers to the clipboard is allowed only while P06 is checked.
        If P06.Checked Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub

    ''' <summary>
    ''' Reloads the grids and totals on TempCon. OldDG is filled first, if shown, then DG from
    ''' TableName. After that the last row's balance and the Maden and Daen sums go into the labels.
    ''' Every query repeats the TSFilter condition, so all three views always show the same filtered
    ''' rows.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        TempCon.Open()

        If OldDG.Visible Then
            ' Unbinding and clearing the source first lets the next DataSource assignment build
            ' fresh columns for a query with a different shape.
            OldDG.DataBindings.Clear() : OldDG.DataMember = ""
            OldDG.ClearSelection() : OldDG.DataSource = Nothing
            If Coll Then
                tBalance = ""
                ' The rounded difference passes when ABS(Int(diff)) > 0; for example, a difference
                ' of 0.4 is dropped and 1.2 is kept.
                If Bala Then
                    tBalance = " Having ABS(int(Round(Sum([Maden]), " & Users_Digits & ") - Round(Sum([Daen]), " &
                        Users_Digits & "))) > 0"
                End If
                ' Per-account totals: columns 0 to 2 are the Maden sum, the Daen sum and their
                ' difference, and columns 3 to 4 are CodeA and NameA. Only rows with Number > 0
                ' are counted.
                AAdapt =
                    New OleDb.OleDbDataAdapter(
                        "SELECT Sum([Maden]), Sum([Daen]), Sum([Maden]) - Sum([Daen]), [CodeA], [NameA] FROM [" & TableName &
                        "] Where [Number] > 0" & TSFilter & " Group By [CodeA], [NameA]" & tBalance & " Order By [CodeA]", TempCon)
                DT4.Clear() : AAdapt.Fill(DT4)
                OldDG.DataSource = DT4
                OldDG.Columns(0).DefaultCellStyle.Format = Users_Format
                OldDG.Columns(1).DefaultCellStyle.Format = Users_Format
                OldDG.Columns(2).DefaultCellStyle.Format = Users_Format

                ' Headers come from fixed positions in Caption2_List, so they depend on the order
                ' that Read_Records fills.
                OldDG.Columns(0).HeaderText = Caption2_List.Items(1)
                OldDG.Columns(1).HeaderText = Caption2_List.Items(2)
                OldDG.Columns(2).HeaderText = Caption2_List.Items(6)
                OldDG.Columns(3).HeaderText = Caption2_List.Items(15)
                OldDG.Columns(4).HeaderText = Caption2_List.Items(16)

                OldDG.Columns(0).Width = 120 : OldDG.Columns(1).Width = 120 : OldDG.Columns(2).Width = 120
                OldDG.Columns(3).Width = 120 : OldDG.Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            ElseIf Check(0) And Check(1) Then
                AAdapt =
                    New OleDb.OleDbDataAdapter(
                        "SELECT [Number], " & STable & ", [NumInv], [Code], [NumCode], [IsInvoice] FROM [" & TableName1 &
                        "] Where [Detail] = False" & TSFilter & " Order By [Number]", TempCon)
                DT1.Clear() : AAdapt.Fill(DT1)
                OldDG.DataSource = DT1
                Flex_Size_Caption(OldDG, Serial_List, Caption2_List, Width_List, Caption1_List)
            Else
                AAdapt =
                    New OleDb.OleDbDataAdapter(
                        "SELECT [Number], " & STable & ", [NumInv], [Code], [NumCode] FROM [" & TableName1 &
                        "] Where [Number] > 0" & TSFilter & " Order By [Number]", TempCon)
                DT1.Clear() : AAdapt.Fill(DT1)
                OldDG.DataSource = DT1
                Flex_Size_Caption(OldDG, Serial_List, Caption2_List, Width_List, Caption1_List)
            End If
        End If

        DG.DataBindings.Clear() : DG.DataMember = ""
        tBalance = 0
        DG.ClearSelection() : DG.DataSource = Nothing

        ' Same choice as for OldDG, but on TableName for DG.
        If Check(0) And Check(1) Then
            AAdapt =
                New OleDb.OleDbDataAdapter(
                    "SELECT [Number], " & STable & ", [NumInv], [Code], [NumCode], [IsInvoice] FROM [" & TableName &
                    "] Where [Detail] = False" & TSFilter & " Order By [Number]", TempCon)
        Else
            AAdapt =
                New OleDb.OleDbDataAdapter(
                    "SELECT [Number], " & STable & ", [NumInv], [Code], [NumCode] FROM [" & TableName &
                    "] Where [Number] > 0" & TSFilter & " Order By [Number]", TempCon)
        End If
        DT2.Clear() : AAdapt.Fill(DT2)
        DG.DataSource = DT2

        S_Enabled()
        ' Applies the widths and captions from the parallel lists, so the SELECT order above must
        ' match Get_Fields.
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)

        If DG.RowCount > 0 Then
            ' The balance shown is the Rased value of the last row in Number order, not a new sum.
            ' It is kept in tBalance for the P12 report.
            tBalance = DT2.Rows(DT2.Rows.Count - 1).Item("Rased").ToString
            Rased.Text = TAccounts06(42) & " : " & DT2.Rows(DT2.Rows.Count - 1).Item("Rased").ToString & " " &
                         DT2.Rows(DT2.Rows.Count - 1).Item("SRased").ToString

            ' When the selected currency caption is the TAccounts06(33) text, each row is
            ' converted by SolM before summing: multiplied if Users_Check(33) is set, otherwise
            ' divided. For example, Maden 100 with SolM 2 gives 200 or 50.
            If SMoney.Text = TAccounts06(38) & " : " & TAccounts06(33) Then
                If Users_Check(33) Then
                    AAdapt =
                        New OleDb.OleDbDataAdapter(
                            "Select Sum([Maden] * [SolM]) AS SMaden, Sum([Daen] * [SolM]) AS SDaen FROM [" & TableName &
                            "] Where [Number] > 0" & TSFilter, TempCon)
                    AAdapt.Fill(DS, TableName)
                Else
                    AAdapt =
                        New OleDb.OleDbDataAdapter(
                            "Select Sum([Maden] / [SolM]) AS SMaden, Sum([Daen] / [SolM]) AS SDaen FROM [" & TableName &
                            "] Where [Number] > 0" & TSFilter, TempCon)
                    AAdapt.Fill(DS, TableName)
                End If
            Else
                AAdapt =
                    New OleDb.OleDbDataAdapter(
                        "Select Sum([Maden]) AS SMaden, Sum([Daen]) AS SDaen FROM [" & TableName &
                        "] Where [Number] > 0" & TSFilter, TempCon)
                AAdapt.Fill(DS, TableName)
            End If
            ' A sum with no rows converts to an empty string, and Val turns that into 0. The value
            ' is then rounded to Users_Digits and formatted.
            Maden.Text =
                TAccounts06(40) & " : " &
                Format(Math.Round(Val(DS.Tables(TableName).Rows(0).Item("SMaden").ToString), Users_Digits), Users_Format)
            Daen.Text =
                TAccounts06(41) & " : " &
                Format(Math.Round(Val(DS.Tables(TableName).Rows(0).Item("SDaen").ToString), Users_Digits), Users_Format)

            ' Clearing DS means that Rows(0) on the next refresh is the new totals row.
            DS.Clear()
        Else
            Maden.Text = TAccounts06(40) & " : 0"
            Daen.Text = TAccounts06(41) & " : 0"
            Rased.Text = TAccounts06(42) & " : 0"
        End If
        TempCon.Close() : Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Loads the detail lines of one document into NewDG. It selects rows whose NumInv is T_UUID
    ''' and whose Code is tCodeInv, with Detail = True. The source is TableName1 when Index is 1
    ''' (OldDG was clicked) and TableName otherwise. The cell-click handlers set those globals and
    ''' only change Index after this returns.
    ''' </summary>
    Private Sub New_Ref()
        On Error Resume Next
        NewDG.DataMember = "" : NewDG.ClearSelection()
        NewDG.DataBindings.Clear()

        TempCon.Open()
        DT3.Clear() : NewDG.DataSource = Nothing
        Me.Cursor = Cursors.WaitCursor

        If Index = 1 Then
            ' The select list produces 19 columns: 0 Number, 1 Stock, 2 SGroup, 3 CodeI, 4 NameI,
            ' 5 Mensure, 6 Color, 7 Serial, 8 Qty, 9 Type, 10 Discount, 11 UPrice, 12 VAT, 13
            ' Total, 14 NumCodeI, 15 Note, 16 Date1, 17 Date2, 18 Detail. NumCodeI 0 to 3 maps to
            ' ProductStatus2 of the same index, and any other value maps to ProductStatus2(4); for
            ' example, 2 shows ProductStatus2(2).
            AAdapt =
                New OleDb.OleDbDataAdapter(
                    "SELECT [Number], [Stock], [SGroup], [CodeI], [NameI], [Mensure], [Color], [Serial], Round([Qty], 3), [Type], [Discount], [UPrice], [VAT], [Total], IIf ([NumCodeI] = 0, '" &
                    ProductStatus2(0) & "',  IIf([NumCodeI] = 1, '" & ProductStatus2(1) & "', IIf([NumCodeI] = 2, '" &
                    ProductStatus2(2) & "', IIf([NumCodeI] = 3, '" & ProductStatus2(3) & "', '" &
                    ProductStatus2(4) & "')))) AS NumCodeI, [Note], [Date1], [Date2], [Detail] FROM [" & TableName1 &
                    "] Where [NumInv] = '" & Replace(T_UUID, "'", "''") & "' And [Code] = " & tCodeInv & " And [Detail] = True" & TSFilter & " Order By [Number]",
                    TempCon)
        Else
            AAdapt =
                New OleDb.OleDbDataAdapter(
                    "SELECT [Number], [Stock], [SGroup], [CodeI], [NameI], [Mensure], [Color], [Serial], Round([Qty], 3), [Type], [Discount], [UPrice], [VAT], [Total], IIf ([NumCodeI] = 0, '" &
                    ProductStatus2(0) & "',  IIf([NumCodeI] = 1, '" & ProductStatus2(1) & "', IIf([NumCodeI] = 2, '" &
                    ProductStatus2(2) & "', IIf([NumCodeI] = 3, '" & ProductStatus2(3) & "', '" &
                    ProductStatus2(4) & "')))) AS NumCodeI, [Note], [Date1], [Date2], [Detail] FROM [" & TableName &
                    "] Where [NumInv] = '" & Replace(T_UUID, "'", "''") & "' And [Code] = " & tCodeInv & " And [Detail] = True" & TSFilter & " Order By [Number]",
                    TempCon)
        End If

        AAdapt.Fill(DT3)
        NewDG.DataSource = DT3

        NewDG.Columns(0).Visible = False

        For I As Integer = 1 To ItemsWidthList.Items.Count - 1
            NewDG.Columns(I).HeaderText = Caption2_List.Items(I + 21)
            If ItemsWidthList.Items(I) = 0 Then
                NewDG.Columns(I).Visible = False
            Else
                NewDG.Columns(I).Width = ItemsWidthList.Items(I)
            End If
        Next

        ' The Detail flag column is always hidden, and NameI takes the spare width.
        NewDG.Columns(18).Visible = False
        NewDG.Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        ' For code 14, the stock, group, item code, serial, discount, status and both date columns
        ' are hidden.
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
        TempCon.Close() : Me.Cursor = Cursors.Default
        NewDG.Focus()
    End Sub

    ''' <summary>
    ''' Escape closes the form, and F5 hides the detail pane and reloads.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            NewDG.Visible = False
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Order matters here. Check and the table names must be set before Auto_Size, because
    ''' Get_Fields reads Check. NumCode captures T_UUID before any handler overwrites it, and
    ''' Flex_Ref runs last.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Arrays are reference types, so this shares the Checks array rather than copying it.
        Check = Checks
        TableName = TTi
        TableName1 = TTi1
        tCurrency = tCodeR

        Call Auto_Size() : TSFilter = ""
        NumCode = T_UUID : SCode = tCode

        Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Reopens dbTemp on the temp database (state 1 is ADO's open state) and drops the working
    ''' tables. TableName1 is dropped only when OldDG is shown and the name is set.
    ''' </summary>
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        dbTemp.Execute("Drop table [" & TableName & "]")

        If OldDG.Visible And TableName1 <> "" Then dbTemp.Execute("Drop table [" & TableName1 & "]")

        dbTemp.Close()
        DT1.Clear() : DT2.Clear() : DT3.Clear() : DT4.Clear()
    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        ' The filter dialog reports acceptance through PassGo and its condition through SFilter,
        ' which becomes the shared TSFilter for every query.
        T_NumRec = 148 : NewDG.Visible = False
        FrmFilterE.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub

    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        ' Turning grouped mode on forces OldDG visible and shows the balance toggle P05. Turning
        ' it off returns OldDG to Check(2). DG is laid out the same way as in SizeChanged, and is
        ' put back at top 116 when OldDG is hidden.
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
            DG.Height = (Me.Height - ToolStrip1.Height) - GroupBox1.Height - SubTotal.Height - OldDG.Height - 66
            DG.Top = OldDG.Top + OldDG.Height + 10
        Else
            DG.Height = (Me.Height - ToolStrip1.Height) - GroupBox1.Height - SubTotal.Height - 56
            DG.Top = 116
        End If
        NewDG.Visible = False
        Flex_Ref()
    End Sub

    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click
        On Error Resume Next
        ' T_UUID is restored from NumCode so the opened form shows this form's own account, not
        ' the last row opened. The form opens modeless when Users_Check(10) is set, otherwise
        ' modal.
        Dim FL = New FrmANE04

        Is_Save(1) = False : T_UUID = NumCode : GSearch(3) = ""
        New_Edit(1) = P04.Enabled

        If Users_Check(10) Then
            FL.Show(Me)
        Else
            FL.ShowDialog(Me)
        End If
    End Sub

    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        Bala = Not Bala
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' The header is built from the account caption and the period. Only the DG printout gets the
    ''' totals footer; the grid printed follows Index.
    ''' </summary>
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Header = TAccounts06(46) & " " & SName.Text & " - " & TAccounts06(35) & " " & F_Date & " " &
                 TAccounts06(36) & " " & T_Date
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
        NewDG.Visible = False : Flex_Ref()
    End Sub

    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        ' After the settings dialog is accepted, the column lists are rebuilt before the reload,
        ' because Flex_Ref applies them.
        T_NumRec = 148 : NewDG.Visible = False
        FrmFixedE.ShowDialog(Me)
        If PassGo Then
            Call Get_Fields() : Call Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ' Exports whichever grid Index names.
        If Index = 0 Then
            ExpExcelE.DG = DG : ExpExcelE.ViewHide = True
            ExpExcelE.ShowDialog(Me)
        ElseIf Index = 1 Then
            ExpExcelE.DG = OldDG : ExpExcelE.ViewHide = True
            ExpExcelE.ShowDialog(Me)
        ElseIf Index = 2 Then
            ExpExcelE.DG = NewDG : ExpExcelE.ViewHide = True
            ExpExcelE.ShowDialog(Me)
        End If
    End Sub

    Private Sub P10_Click(sender As Object, e As EventArgs) Handles P10.Click
        On Error Resume Next
        ' T_UUID is cleared before the lookup. If column 15 of the current DG row matches no ACC_A
        ' code, Rows(0) raises, the assignment is skipped under On Error Resume Next, and the
        ' guard below opens nothing.
        DG.Focus() : New_Edit(0) = P10.Enabled : tCodeR = ""
        T_UUID = ""
        Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & Replace(DG.Item(15, DG.CurrentRow.Index).Value & "", "'", "''") & "'", "ACC_A", DS)
        T_UUID = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString : DS.Clear()

        Is_Save(0) = False : GSearch(0) = ""
        If T_UUID <> "" Then
            Dim FL = New FrmANE01
            If Users_Check(10) Then
                FL.Show(Me)
            Else
                FL.ShowDialog(Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the report database. It empties Save, ACC_B, ACC_Y and FrmAN11, then writes one Save
    ''' row with the period, captions, totals and tBalance. It copies this account's ACC_B row and
    ''' the ACC_Y row for tCurrency, and inserts the filtered ledger rows into FrmAN11. It then
    ''' loads all four tables into DataReportSet and prints layout 219, or 220 when Check(0) is set.
    ''' </summary>
    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click
        On Error Resume Next
        Dim rec As Recordset = New RecordsetClass
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb")
        dbTemp.Execute("Delete * From Save")
        dbTemp.Execute("Delete * From ACC_B")
        dbTemp.Execute("Delete * From ACC_Y")
        dbTemp.Execute("Delete * From FrmAN11")

        If Open_Rec(dbTemp, rec, "Select * From [Save]") = 0 Then
            rec.AddNew() : rec.Fields("FDate").Value = F_Date : rec.Fields("TDate").Value = T_Date : rec.Fields("SMoney").Value = SMoney.Text
            rec.Fields("AMoney").Value = AMoney.Text : rec.Fields("SName").Value = SName.Text
            rec.Fields("Text01").Value = Maden.Text : rec.Fields("Text02").Value = Daen.Text : rec.Fields("Text03").Value = Rased.Text
            rec.Fields("Text04").Value = tBalance : rec.Update()
        End If

        Module01.Read_To_DataSet("SELECT * FROM [ACC_B] Where UUID = '" & Replace(NumCode, "'", "''") & "'", "ACC_B", DS)
        If DS.Tables("ACC_B").Rows.Count > 0 Then
            Call Open_Rec(dbTemp, rec, "Select * From [ACC_B]")
            Add_To_Other_File("ACC_B", 0, DS, rec, 0)
            ' The account's Addr5 and Phone3 are also kept in the shared EmailTo and NumbersTo
            ' values.
            EmailTo = DS.Tables("ACC_B").Rows(0).Item("Addr5").ToString
            NumbersTo = {DS.Tables("ACC_B").Rows(0).Item("Phone3").ToString}
        End If
        Module01.Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(tCurrency, "'", "''") & "'", "ACC_Y", DS)
        If DS.Tables("ACC_Y").Rows.Count > 0 Then
            Call Open_Rec(dbTemp, rec, "Select * From [ACC_Y]")
            Add_To_Other_File("ACC_Y", 0, DS, rec, 0)
        End If
        rec.Close() : DS.Clear() : dbTemp.Close()

        ' The ledger rows are in the temp database, so the insert runs there and targets
        ' Report.mdb through an IN clause. It uses the same Number > 0 and TSFilter condition as
        ' the grids.
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")

        If Index = 1 Then
            dbTemp.Execute(
                "INSERT INTO FrmAN11 IN '" & Application.StartupPath & "\Report\Report.mdb' SELECT * FROM [" &
                TableName1 & "] Where [Number] > 0" & TSFilter & " Order By [Number]")
        Else
            dbTemp.Execute(
                "INSERT INTO FrmAN11 IN '" & Application.StartupPath & "\Report\Report.mdb' SELECT * FROM [" &
                TableName & "] Where [Number] > 0" & TSFilter & " Order By [Number]")
        End If
        dbTemp.Close() : ReportCon.Open()

        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM ACC_B", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "ACC_B")

        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM ACC_Y", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "ACC_Y")

        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [FrmAN11]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "FrmAN11")

        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [Save]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "Save")

        ReportCon.Close()

        If Not Check(0) Then
            ClassReportE.Print_Crystal(DataReportSet, 219, False)
        Else
            ClassReportE.Print_Crystal(DataReportSet, 220, False)
        End If

        ' DataReportSet is shared, so it is cleared after printing for the next report.
        DataReportSet.Clear()
    End Sub

    ''' <summary>
    ''' Opens the source document of the selected row in DG, or in OldDG when Old is set. In header
    ''' mode the keys sit at ColumnCount-4 (NumInv to T_UUID), -3 (Code to tCodeInv) and -2 (NumCode
    ''' to LData). Without IsInvoice each key sits one column further right. tCodeInv chooses the
    ''' form, and codes with no case open nothing.
    ''' </summary>
    Private Sub Open_Form(Old As Boolean)
        On Error Resume Next
        If Old Then
            If Check(0) And Check(1) Then
                LData = OldDG.Item(OldDG.ColumnCount - 2, OldDG.CurrentRow.Index).Value
                tCodeInv = OldDG.Item(OldDG.ColumnCount - 3, OldDG.CurrentRow.Index).Value
                T_UUID = OldDG.Item(OldDG.ColumnCount - 4, OldDG.CurrentRow.Index).Value
            Else
                LData = OldDG.Item(OldDG.ColumnCount - 1, OldDG.CurrentRow.Index).Value
                tCodeInv = OldDG.Item(OldDG.ColumnCount - 2, OldDG.CurrentRow.Index).Value
                T_UUID = OldDG.Item(OldDG.ColumnCount - 3, OldDG.CurrentRow.Index).Value
            End If
            tNoInv = OldDG.Item(11, OldDG.CurrentRow.Index).Value
        Else
            If Check(0) And Check(1) Then
                LData = DG.Item(DG.ColumnCount - 2, DG.CurrentRow.Index).Value
                tCodeInv = DG.Item(DG.ColumnCount - 3, DG.CurrentRow.Index).Value
                T_UUID = DG.Item(DG.ColumnCount - 4, DG.CurrentRow.Index).Value
            Else
                LData = DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value
                tCodeInv = DG.Item(DG.ColumnCount - 2, DG.CurrentRow.Index).Value
                T_UUID = DG.Item(DG.ColumnCount - 3, DG.CurrentRow.Index).Value
            End If
            tNoInv = DG.Item(11, DG.CurrentRow.Index).Value
        End If

        ' A non-empty LData switches GeneralConnection to that source, and the last line switches
        ' back to DataName.
        If LData <> "" Then GeneralConnection(LData, False)
        Select Case tCodeInv
            Case 0
                Dim FL1 = New FrmQNE1 : GSearch(8) = ""
                New_Edit(10) = Users_CheckL(22)

                If LData = "" Then
                    If Users_Check(10) Then
                        FL1.Show(Me)
                    Else
                        FL1.ShowDialog(Me)
                    End If
                Else
                    ' With LData set, the form is frozen and always modal. Because ShowDialog
                    ' blocks, the connection switch at the end runs only after that form closes.
                    FL1.Tag = "Freeze" : FL1.ShowDialog(Me)
                End If
            Case 1, 2, 3
                Dim FL1 = New FrmQNE2 : GSearch(11) = ""
                New_Edit(11) = Users_CheckL(32)

                If LData = "" Then
                    If Users_Check(10) Then
                        FL1.Show(Me)
                    Else
                        FL1.ShowDialog(Me)
                    End If
                Else
                    FL1.Tag = "Freeze" : FL1.ShowDialog(Me)
                End If
            Case 4, 5
                Dim FL1 = New FrmQNE3 : GSearch(12) = ""
                New_Edit(12) = Users_CheckL(32)

                If LData = "" Then
                    If Users_Check(10) Then
                        FL1.Show(Me)
                    Else
                        FL1.ShowDialog(Me)
                    End If
                Else
                    FL1.Tag = "Freeze" : FL1.ShowDialog(Me)
                End If

            Case 6
                ' Several cases reset tCodeInv (to -1, or to 10 in case 19) after the form is
                ' created and before it is shown.
                Dim FL1 = New FrmQNE5 : GSearch(15) = "" : tCodeInv = -1
                New_Edit(14) = Users_CheckL(42)

                If LData = "" Then
                    If Users_Check(10) Then
                        FL1.Show(Me)
                    Else
                        FL1.ShowDialog(Me)
                    End If
                Else
                    FL1.Tag = "Freeze" : FL1.ShowDialog(Me)
                End If
            Case 7
                Dim FL1 = New FrmQNE6 : GSearch(16) = "" : tCodeInv = -1
                New_Edit(21) = Users_CheckL(42)

                If LData = "" Then
                    If Users_Check(10) Then
                        FL1.Show(Me)
                    Else
                        FL1.ShowDialog(Me)
                    End If
                Else
                    FL1.Tag = "Freeze" : FL1.ShowDialog(Me)
                End If
            Case 8
                Dim FL1 = New FrmVELLANO80 : GSearch(21) = "" : tCodeInv = -1
                New_Edit(33) = Users_EmpChk(82)

                If LData = "" Then
                    If Users_Check(10) Then
                        FL1.Show(Me)
                    Else
                        FL1.ShowDialog(Me)
                    End If
                Else
                    FL1.Tag = "Freeze" : FL1.ShowDialog(Me)
                End If
            Case 10
                ' These cases zero the shared name, pay, code, currency and invoice globals before
                ' the form opens.
                Dim FL1 = New FrmENE4 : GSearch(24) = "" : tName = 0 : tTPay = 0 : tCode = 0 : tCodeR = 0 : tNoInv = 0
                New_Edit(26) = Users_EmpChk(32)

                If LData = "" Then
                    If Users_Check(10) Then
                        FL1.Show(Me)
                    Else
                        FL1.ShowDialog(Me)
                    End If
                Else
                    FL1.Tag = "Freeze" : FL1.ShowDialog(Me)
                End If
            Case 11
                Dim FL1 = New FrmENE5 : GSearch(25) = ""
                New_Edit(27) = Users_EmpChk(37)
                ' This form receives the document id directly through Q_UUID, as well as through
                ' T_UUID.
                FL1.Q_UUID = T_UUID

                If LData = "" Then
                    If Users_Check(10) Then
                        FL1.Show(Me)
                    Else
                        FL1.ShowDialog(Me)
                    End If
                Else
                    FL1.Tag = "Freeze" : FL1.ShowDialog(Me)
                End If
            Case 12
                Dim FL1 = New FrmENE6 : GSearch(26) = "" : tName = 0 : tTPay = 0 : tCode = 0 : tCodeR = 0 : tNoInv = 0
                New_Edit(28) = Users_EmpChk(42)

                If LData = "" Then
                    If Users_Check(10) Then
                        FL1.Show(Me)
                    Else
                        FL1.ShowDialog(Me)
                    End If
                Else
                    FL1.Tag = "Freeze" : FL1.ShowDialog(Me)
                End If
            Case 13
                Dim FL1 = New FrmVELLANO70 : GSearch(20) = "" : tCodeInv = -1 : New_Edit(31) = Users_CheckL(122)
                If LData = "" Then
                    If Users_Check(10) Then
                        FL1.Show(Me)
                    Else
                        FL1.ShowDialog(Me)
                    End If
                Else
                    FL1.Tag = "Freeze" : FL1.ShowDialog(Me)
                End If
            Case 14
                Dim FL1 = New FrmVELLANO61 : GSearch(18) = "" : tCodeInv = -1 : New_Edit(13) = Users_CheckL(122)
                If LData = "" Then
                    If Users_Check(10) Then
                        FL1.Show(Me)
                    Else
                        FL1.ShowDialog(Me)
                    End If
                Else
                    FL1.Tag = "Freeze" : FL1.ShowDialog(Me)
                End If
            Case 15
                Dim FL1 = New FrmVELLANO11 : GSearch(5) = "" : tCodeInv = -1 : New_Edit(9) = Users_CheckL(62)
                If LData = "" Then
                    If Users_Check(10) Then
                        FL1.Show(Me)
                    Else
                        FL1.ShowDialog(Me)
                    End If
                Else
                    FL1.Tag = "Freeze" : FL1.ShowDialog(Me)
                End If
            Case 16
                Dim FL1 = New FrmVELLANO12 : GSearch(6) = "" : tCodeInv = -1 : New_Edit(8) = Users_CheckL(52)
                If LData = "" Then
                    If Users_Check(10) Then
                        FL1.Show(Me)
                    Else
                        FL1.ShowDialog(Me)
                    End If
                Else
                    FL1.Tag = "Freeze" : FL1.ShowDialog(Me)
                End If
            Case 17
                Dim FL1 = New FrmVELLANO13 : GSearch(7) = "" : tCodeInv = -1 : New_Edit(7) = Users_CheckL(72)
                If LData = "" Then
                    If Users_Check(10) Then
                        FL1.Show(Me)
                    Else
                        FL1.ShowDialog(Me)
                    End If
                Else
                    FL1.Tag = "Freeze" : FL1.ShowDialog(Me)
                End If
            Case 18
                Dim FL1 = New FrmVELLANO20 : GSearch(11) = "" : tCodeInv = -1 : New_Edit(18) = Users_CheckL(102)
                If LData = "" Then
                    If Users_Check(10) Then
                        FL1.Show(Me)
                    Else
                        FL1.ShowDialog(Me)
                    End If
                Else
                    FL1.Tag = "Freeze" : FL1.ShowDialog(Me)
                End If
            Case 19
                Dim FL1 = New FrmBNE3 : GSearch(12) = "" : tCodeInv = 10 : New_Edit(2) = Users_CheckL(52)
                If LData = "" Then
                    If Users_Check(10) Then
                        FL1.Show(Me)
                    Else
                        FL1.ShowDialog(Me)
                    End If
                Else
                    FL1.Tag = "Freeze" : FL1.ShowDialog(Me)
                End If
            Case 20
                Dim FL1 = New FrmVELLANO30 : GSearch(14) = "" : tCodeInv = -1 : New_Edit(15) = Users_CheckL(82)
                If LData = "" Then
                    If Users_Check(10) Then
                        FL1.Show(Me)
                    Else
                        FL1.ShowDialog(Me)
                    End If
                Else
                    FL1.Tag = "Freeze" : FL1.ShowDialog(Me)
                End If
        End Select

        If LData <> "" Then GeneralConnection(DataName, False)
    End Sub

    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        ' SuppressKeyPress stops Enter from also moving the grid to the next row before the form
        ' opens.
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True : Open_Form(False)
        End If
    End Sub

    Private Sub DG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) _
        Handles DG.CellDoubleClick

        If DG.RowCount > 0 Then
            Open_Form(False)
        End If
    End Sub

    Private Sub OldDG_KeyDown(sender As Object, e As KeyEventArgs) Handles OldDG.KeyDown
        ' In grouped mode, OldDG rows are account totals with no key columns, so opening a
        ' document is blocked.
        If e.KeyCode = Keys.Enter And OldDG.RowCount > 0 And Not Coll Then
            e.SuppressKeyPress = True : Open_Form(True)
        End If
    End Sub

    Private Sub OldDG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) _
        Handles OldDG.CellDoubleClick

        If OldDG.RowCount > 0 And Not Coll Then
            Open_Form(True)
        End If
    End Sub

    ''' <summary>
    ''' In header mode, a click on a row's IsInvoice cell that is true opens NewDG just below that
    ''' cell. The pane is moved up if it would run past DG's bottom. The keys are read from the same
    ''' tail columns as in Open_Form. Index becomes 2 only after New_Ref, which needs to see 0 here.
    ''' </summary>
    Private Sub DG_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellClick
        Index = 0 : NewDG.Visible = False
        If e.ColumnIndex = DG.ColumnCount - 1 And Check(0) And Check(1) And e.RowIndex >= 0 Then
            If DG.Item(DG.ColumnCount - 1, e.RowIndex).Value Then
                Dim oCell As DataGridViewCell = DG.CurrentCell
                Dim oRect As Rectangle = DG.GetCellDisplayRectangle(oCell.ColumnIndex, oCell.RowIndex, True)

                NewDG.Top = oRect.Top + DG.Top + oRect.Height
                If NewDG.Bottom > DG.Bottom Then NewDG.Top = DG.Top + DG.Height - NewDG.Height

                LData = DG.Item(DG.ColumnCount - 2, e.RowIndex).Value
                tCodeInv = DG.Item(DG.ColumnCount - 3, e.RowIndex).Value
                T_UUID = DG.Item(DG.ColumnCount - 4, e.RowIndex).Value
                NewDG.Visible = True

                Call New_Ref() : Index = 2
            End If
        End If
    End Sub

    ''' <summary>
    ''' The same as the DG handler, but it is blocked in grouped mode and leaves Index at 1 during
    ''' New_Ref, so the details come from TableName1. The clamp still uses DG's bottom.
    ''' </summary>
    Private Sub OldDG_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles OldDG.CellClick
        Index = 1 : NewDG.Visible = False
        If e.ColumnIndex = OldDG.ColumnCount - 1 And Check(0) And Check(1) And Not Coll And e.RowIndex >= 0 Then
            If OldDG.Item(OldDG.ColumnCount - 1, e.RowIndex).Value Then
                Dim oCell As DataGridViewCell = OldDG.CurrentCell
                Dim oRect As Rectangle = OldDG.GetCellDisplayRectangle(oCell.ColumnIndex, oCell.RowIndex, True)

                NewDG.Top = oRect.Top + OldDG.Top + oRect.Height
                If NewDG.Bottom > DG.Bottom Then NewDG.Top = DG.Top + DG.Height - NewDG.Height

                LData = OldDG.Item(OldDG.ColumnCount - 2, e.RowIndex).Value
                tCodeInv = OldDG.Item(OldDG.ColumnCount - 3, e.RowIndex).Value
                T_UUID = OldDG.Item(OldDG.ColumnCount - 4, e.RowIndex).Value
                NewDG.Visible = True

                Call New_Ref() : Index = 2
            End If
        End If
    End Sub

    Private Sub NewDG_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles NewDG.CellClick
        Index = 2
    End Sub

    ''' <summary>
    ''' Runs for every formatted cell of both grids and sets the same alternating PaleTurquoise and
    ''' White row colours each time.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) _
        Handles DG.CellFormatting, OldDG.CellFormatting

        DG.DefaultCellStyle.BackColor = Color.PaleTurquoise
        OldDG.DefaultCellStyle.BackColor = Color.PaleTurquoise
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
        OldDG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub NewDG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) _
        Handles NewDG.CellFormatting
        NewDG.DefaultCellStyle.BackColor = Color.Yellow
        NewDG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
End Class
