' Displays the quantity-in and quantity-out rows held in temporary tables of the Temp database,
' with totals beneath the grid. Load copies the shared Checks flags and table names into the form,
' then Auto_Size builds the column lists through Get_Fields, and Flex_Ref fills DG from TableName
' and, when Check(0) is set, OldDG from TableName1. Flex_Ref then sums quantities and values
' grouped by [Type]. The toolbar buttons filter, re-pick columns, print, export or build a report
' from whichever grid was clicked last. Enter or a double-click opens the source document of the
' current row, and closing the form drops the temporary tables.
Option Strict Off
Option Explicit On
Imports ADODB

Public Class FrmBNE44
    ''' <summary>
    ''' Scratch set filled by the totals query in Flex_Ref and by Read_To_DataSet in P12; both clear
    ''' it afterwards so the next Fill does not append to rows left from the previous run.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Grid targeted by print, export and report: 0 for DG, 1 for OldDG, set by the last cell
    ''' click.
    ''' </summary>
    Dim Index As Byte = 0
    ''' <summary>
    ''' NumCode is taken from T_UUID at load and handed back to T_UUID by P04 and used by P12. QIn
    ''' and QOut hold quantity totals joined with "/" when there are several groups.
    ''' </summary>
    Dim NumCode, QIn, QOut As String
    ''' <summary>
    ''' DT1 backs OldDG and DT2 backs DG; each is cleared before being refilled.
    ''' </summary>
    Dim DT1, DT2, DT3 As New DataTable
    ''' <summary>
    ''' Column and visibility switches. Load replaces this array with the shared Checks array, so
    ''' both names then refer to the same array.
    ''' </summary>
    Private Check(25) As Boolean
    Dim LData, SCode As String, TableName As String = "", TableName1 As String = ""
    Dim Width_List, Field_List, Serial_List As New ListBox
    ''' <summary>
    ''' TSFilter is appended directly after "Where [Number] &gt; 0", so a non-empty value has to
    ''' begin with a conjunction such as " And".
    ''' </summary>
    Dim TSFilter, STable As String
    Dim Caption1_List, Caption2_List As New ListBox
    Dim Type1, Type2, Type3 As String
    Dim AAdapt As New OleDb.OleDbDataAdapter
    ''' <summary>
    ''' Money totals of incoming, outgoing and returned values, plus the return percentage shown in
    ''' NH.
    ''' </summary>
    Dim SIn, SOut, SRet, SNRet As Double

    ''' <summary>
    ''' Builds the form title, header labels, total tooltips and button captions from the shared
    ''' text arrays and the current item values.
    ''' </summary>
    Private Sub C_Labels()
        Call SetDoubleBuffered(DG) 'منع وميض شريط التمرير

        Me.Text = TWarehouses06(0) & " - " & TWarehouses06(42) & " " & F_Date & " " & TWarehouses06(43) & " " & T_Date & " ..."
        NameI.Text = TWarehouses06(44) & " : " & tGroup & " - " & tCode & " - " & tName
        SName.Text = TWarehouses06(45) & " : " & tColor
        Customer.Text = TWarehouses06(46) & " : " & tMensure
        SMoney.Text = TWarehouses06(47) & " : " & tCodeR
        AMoney.Text = TWarehouses06(48) & " : " & tMoney
        TQtyIn.ToolTipText = TWarehouses06(49)
        SumIn.ToolTipText = TWarehouses06(50)
        TQtyOut.ToolTipText = TWarehouses06(51)
        SumOut.ToolTipText = TWarehouses06(52)
        SumRet.ToolTipText = TWarehouses06(53)
        NH.ToolTipText = TWarehouses06(54)
        P01.Text = LCommand(1) : P01.ToolTipText = LCommand(1)
        ' P02 takes its caption and tooltip from different entries, unlike P01, P06 and P07.
        P02.Text = LCommand(11) : P02.ToolTipText = LCommand(12)
        P04.Text = LCommand(82) : P04.ToolTipText = LCommand(83)
        P06.Text = LCommand(16) : P06.ToolTipText = LCommand(16)
        P07.Text = LCommand(23) : P07.ToolTipText = LCommand(23)
        P08.Text = LCommand(21) : P08.ToolTipText = LCommand(22)
        P09.Text = LCommand(19) : P09.ToolTipText = LCommand(20)
        P12.Text = LCommand(17) : P12.ToolTipText = LCommand(18)
    End Sub
    ''' <summary>
    ''' Rebuilds the parallel column lists. "Number" always comes first and NumInv, CodeInv and
    ''' NumCode always come last, each with width 0. Open_Form relies on these last three positions.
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
        ' Record set 147 or 153 is chosen by the same test that P02 and P08 use for T_NumRec, so
        ' the filter and column dialogs work on the same definition.
        If Users_Check(11) = True Then
            Read_Records(STable, Serial_List, Field_List, Caption1_List,
                         Caption2_List, Width_List, 147)
        Else
            Read_Records(STable, Serial_List, Field_List, Caption1_List,
                         Caption2_List, Width_List, 153)
        End If

        ' The serial added here equals the list's current count, which is this field's own
        ' position. For example, if 10 entries are already present, NumInv gets serial 10, CodeInv
        ' 11 and NumCode 12.
        Serial_List.Items.Add(Serial_List.Items.Count)
        Field_List.Items.Add("NumInv")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        Serial_List.Items.Add(Serial_List.Items.Count)
        Field_List.Items.Add("CodeInv")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        Serial_List.Items.Add(Serial_List.Items.Count)
        Field_List.Items.Add("NumCode")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        ' Zeroes the width of each known field whose Check flag is off. Fields not named in the
        ' Select Case keep the width that Read_Records gave them.
        For I As Integer = 0 To Field_List.Items.Count - 1
            Select Case Field_List.Items(I)
                Case "Stock"
                    If Check(1) = False Then
                        Width_List.Items(I) = 0
                    End If
                Case "Mensure"
                    If Check(2) = False Then
                        Width_List.Items(I) = 0
                    End If
                Case "Color"
                    If Check(3) = False Then
                        Width_List.Items(I) = 0
                    End If
                Case "Serial"
                    ' Serial is collapsed only when its flag is off and Users_Check(11) is true.
                    ' With Users_Check(11) false, its width is left unchanged.
                    If Check(4) = False And Users_Check(11) Then
                        Width_List.Items(I) = 0
                    End If
                Case "Discount"
                    If Check(5) = False Then
                        Width_List.Items(I) = 0
                    End If
                Case "VAT"
                    If Check(6) = False Then
                        Width_List.Items(I) = 0
                    End If
                Case "Others"
                    If Check(7) = False Then
                        Width_List.Items(I) = 0
                    End If
                Case "NumCodeI"
                    If Check(8) = False Then
                        Width_List.Items(I) = 0
                    End If
                Case "Note"
                    If Check(9) = False Then
                        Width_List.Items(I) = 0
                    End If
                Case "Uprice", "Total"
                    If Check(10) = False Then
                        Width_List.Items(I) = 0
                    End If
                Case "SolRet", "Cost"
                    If Check(11) = False Then
                        Width_List.Items(I) = 0
                    End If
                Case "Rased2"
                    ' Rased2 and Rased3 are collapsed either when their stock type name is empty
                    ' or when Check(12) is off. This is why Auto_Size loads Type2 and Type3 before
                    ' calling Get_Fields.
                    If Type2 = "" Then
                        Width_List.Items(I) = 0
                    End If
                    If Check(12) = False Then
                        Width_List.Items(I) = 0
                    End If
                Case "Rased3"
                    If Type3 = "" Then
                        Width_List.Items(I) = 0
                    End If
                    If Check(12) = False Then
                        Width_List.Items(I) = 0
                    End If
                Case "Date1"
                    If Check(13) = False Then
                        Width_List.Items(I) = 0
                    End If
                Case "Date2"
                    If Check(14) = False Then
                        Width_List.Items(I) = 0
                    End If
                Case "Money", "SolM"
                    If Check(15) = False Then
                        Width_List.Items(I) = 0
                    End If
                Case "Ccode", "Customer"
                    If Check(16) = False Then
                        Width_List.Items(I) = 0
                    End If
                Case "Spart"
                    If Check(17) = False Then
                        Width_List.Items(I) = 0
                    End If
                Case "Norder"
                    If Check(18) = False Then
                        Width_List.Items(I) = 0
                    End If
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Must run after Check has been assigned in Load, because it reads Check(0) and Get_Fields
    ''' reads the other flags.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        OldDG.Visible = Check(0)
        Type1 = Stock_A_Type1
        Type2 = Stock_A_Type2
        Type3 = Stock_A_Type3
        Call Get_Fields()
        Me.Top = 20
        Me.Left = 20
        ' Places the form 20 pixels inside the main window on each side.
        Me.Width = My.Forms.FrmMain.ToolStrip1.Width - 40
        Me.Height = My.Forms.FrmMain.Height - 40
        Call C_Labels()
    End Sub
    ''' <summary>
    ''' DG takes whatever height the toolbar, group box and totals strip leave. For example, with
    ''' Height 700, toolbar 25, group box 80 and totals strip 25, the result is 700 - 25 - 80 - 25 -
    ''' 56 = 514. When OldDG is shown, DG moves 10 pixels below it and loses OldDG's height plus
    ''' those 10 pixels.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        If OldDG.Visible = True Then
            DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - OldDG.Height - 66
            DG.Top = OldDG.Top + OldDG.Height + 10
        Else
            DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 56
        End If
        ' The six total labels share the strip equally; a 1200-pixel strip gives each label 200
        ' pixels.
        TQtyIn.Width = SubTotal.Width / 6
        TQtyOut.Width = SubTotal.Width / 6
        SumIn.Width = SubTotal.Width / 6
        SumOut.Width = SubTotal.Width / 6
        SumRet.Width = SubTotal.Width / 6
        NH.Width = SubTotal.Width / 6
    End Sub
    ''' <summary>
    ''' Turns the print, export, report and open buttons on only when DG has rows, and only when the
    ''' matching user permission allows it.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P04.Enabled = Users_CheckL(12)
            P06.Enabled = Users_CheckL(162)
            P09.Enabled = Users_CheckL(162)
            P12.Enabled = Users_CheckL(162)
        Else
            P04.Enabled = False
            P12.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
        End If

        ' P08 is reassigned after the If block, so its final state always follows Users_CheckL(0),
        ' whatever the row count.
        P08.Enabled = Users_CheckL(0)
        NH.Visible = Users_CheckL(17)
        SumRet.Visible = Users_CheckL(17)

        ' Copying grid cells to the clipboard follows the same permission as printing.
        If P06.Enabled = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
    ''' <summary>
    ''' Reloads both grids with the same column list and TSFilter, then recomputes the totals
    ''' labels. The labels are first reset to zero, so an empty DG shows zeros instead of stale
    ''' figures.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        TempCon.Open()
        If OldDG.Visible = True Then
            OldDG.DataBindings.Clear()
            OldDG.DataMember = ""
            OldDG.ClearSelection()
            OldDG.DataSource = Nothing
            ' Selects Number, the configured columns and the three trailing key columns in that
            ' order, matching the layout that Get_Fields produced.
            AAdapt = New OleDb.OleDbDataAdapter("SELECT [Number], " & STable & ", [NumInv], [CodeInv], [NumCode] FROM [" & TableName1 &
                                                "] Where [Number] > 0" & TSFilter & " Order By [Number]", TempCon)
            DT1.Clear()
            AAdapt.Fill(DT1)
            OldDG.DataSource = DT1
            Call Flex_Size_Caption(OldDG, Serial_List, Caption2_List, Width_List, Caption1_List)
        End If
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        AAdapt = New OleDb.OleDbDataAdapter("SELECT [Number], " & STable & ", [NumInv], [CodeInv], [NumCode] FROM [" & TableName &
                                            "] Where [Number] > 0" & TSFilter & " Order By [Number]", TempCon)
        DT2.Clear()
        AAdapt.Fill(DT2)
        DG.DataSource = DT2
        Call S_Enabled()
        Call Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)

        TQtyIn.Text = TWarehouses06(49) & " : 0"
        SumIn.Text = TWarehouses06(50) & " : 0"
        TQtyOut.Text = TWarehouses06(51) & " : 0"
        SumOut.Text = TWarehouses06(52) & " : 0"
        SumRet.Text = TWarehouses06(53) & " : 0"
        NH.Text = TWarehouses06(54) & " : 0 %"

        ' One query row is returned per [Type]. TotalIn counts rows whose CodeInv is 0, 2, 4, 10
        ' or 38 with QtyOut = 0. TotalOut counts rows whose CodeInv is 1, 3, 5, 6, 7, 8 or 39 with
        ' QtyIn = 0. Rows with TypeE 'X' are left out of both.
        If DG.RowCount > 0 Then
            ' When the currency label matches the entry at index 40, values are multiplied or
            ' divided by [SolM] depending on Users_Check(33); otherwise raw [NetTotal] is summed.
            ' For example, SolRet 2, QtyOut -5 and SolM 1.5 give a SumRet of 15 when multiplied
            ' and about 6.667 when divided.
            If SMoney.Text = TWarehouses06(47) & " : " & TWarehouses06(40) Then

                If Users_Check(33) Then
                    AAdapt = New OleDb.OleDbDataAdapter("Select Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([SolRet] * Abs([QtyOut]) * [SolM]) AS SumRet, Sum(IIf (([CodeInv] = 0 Or [CodeInv] = 2 Or [CodeInv] = 4 Or [CodeInv] = 10 Or [CodeInv] = 38) And [TypeE] <> 'X' And [QtyOut] = 0, [NetTotal] * [SolM], 0)) AS TotalIn, Sum(IIf (([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X' And [QtyIn] = 0, [NetTotal] * [SolM], 0)) AS TotalOut, [Type] From [" & TableName & "] Where [Number] > 0" & TSFilter & " Group By [Type]", TempCon)
                Else
                    AAdapt = New OleDb.OleDbDataAdapter("Select Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([SolRet] * Abs([QtyOut]) / [SolM]) AS SumRet, Sum(IIf (([CodeInv] = 0 Or [CodeInv] = 2 Or [CodeInv] = 4 Or [CodeInv] = 10 Or [CodeInv] = 38) And [TypeE] <> 'X' And [QtyOut] = 0, [NetTotal] / [SolM], 0)) AS TotalIn, Sum(IIf (([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X' And [QtyIn] = 0, [NetTotal] / [SolM], 0)) AS TotalOut, [Type] From [" & TableName & "] Where [Number] > 0" & TSFilter & " Group By [Type]", TempCon)
                End If
            Else
                AAdapt = New OleDb.OleDbDataAdapter("Select Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([SolRet] * Abs([QtyOut])) AS SumRet, Sum(IIf (([CodeInv] = 0 Or [CodeInv] = 2 Or [CodeInv] = 4 Or [CodeInv] = 10 Or [CodeInv] = 38) And [TypeE] <> 'X' And [QtyOut] = 0, [NetTotal], 0)) AS TotalIn, Sum(IIf (([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X' And [QtyIn] = 0, [NetTotal], 0)) AS TotalOut, [Type] From [" & TableName & "] Where [Number] > 0" & TSFilter & " Group By [Type]", TempCon)
            End If
            QOut = ""
            SOut = 0
            SRet = 0
            SNRet = 0
            AAdapt.Fill(DS, TableName)
            QIn = ""
            SIn = 0
            ' Quantities from different Type groups are not added together but listed side by
            ' side. For example, groups with 12.5 and 3 give "12.5/3". Money values are added up,
            ' rounded to Users_Digits after each step.
            For I As Integer = 0 To DS.Tables(TableName).Rows.Count - 1
                If I = 0 Then
                    QIn = Math.Round(Val(DS.Tables(TableName).Rows(I).Item("SQtyIn").ToString), 3)
                    QOut = Math.Round(Val(DS.Tables(TableName).Rows(I).Item("SQtyOut").ToString), 3)
                Else
                    QIn = QIn & "/" & Math.Round(Val(DS.Tables(TableName).Rows(I).Item("SQtyIn").ToString), 3)
                    QOut = QOut & "/" & Math.Round(Val(DS.Tables(TableName).Rows(I).Item("SQtyOut").ToString), 3)
                End If

                SIn = Math.Round(SIn + Val(DS.Tables(TableName).Rows(I).Item("TotalIn").ToString), Users_Digits)
                SRet = Math.Round(SRet + Val(DS.Tables(TableName).Rows(I).Item("SumRet").ToString), Users_Digits)
                SOut = Math.Round(SOut + Val(DS.Tables(TableName).Rows(I).Item("TotalOut").ToString), Users_Digits)
            Next
            ' Return percentage = returns / (sales - returns). For example, SRet 50 and SOut 550
            ' give 50 × 100 / 500 = 10. When the denominator is zero, SNRet stays 0.
            If (SOut - SRet) <> 0 Then
                SNRet = Math.Round(SRet * 100 / (SOut - SRet), 2)
            End If
            TQtyIn.Text = TWarehouses06(49) & " : " & QIn
            SumIn.Text = TWarehouses06(50) & " : " & Format(SIn, Users_Format)
            TQtyOut.Text = TWarehouses06(51) & " : " & QOut
            SumOut.Text = TWarehouses06(52) & " : " & Format(SOut, Users_Format)
            SumRet.Text = TWarehouses06(53) & " : " & Format(SRet, Users_Format)
            NH.Text = TWarehouses06(54) & " : " & Format(SNRet, Users_Format) & " %"
        End If
        TempCon.Close()
        ' Clears the rows so the next refresh's Fill into the same table starts empty.
        DS.Clear()
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Order matters here: Check and the table names must be set before Auto_Size and Flex_Ref read
    ''' them, and TSFilter starts empty so the first load is unfiltered.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        Check = Checks
        TableName = TTi
        TableName1 = TTi1
        Call Auto_Size()
        TSFilter = ""
        NumCode = T_UUID
        SCode = tCode
        Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Removes this form's temporary tables from Temp.mdb. TableName1 is dropped only when OldDG
    ''' was in use. The connection is closed first because ADO cannot open a connection that is
    ''' already open.
    ''' </summary>
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If dbTemp.State = adStateOpen Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        dbTemp.Execute("Drop table [" & TableName & "]")
        If OldDG.Visible = True Then
            dbTemp.Execute("Drop table [" & TableName1 & "]")
        End If
        dbTemp.Close()
        DT1.Clear() : DT2.Clear() : DT3.Clear()
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Opens the filter dialog for the same record set as Get_Fields. Only when it sets PassGo is
    ''' SFilter kept in TSFilter, so later refreshes, F5 and the report reuse that filter.
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        If Users_Check(11) Then
            T_NumRec = 147
            My.Forms.FrmFilterE.ShowDialog(Me)
        Else
            T_NumRec = 153
            My.Forms.FrmFilterE.ShowDialog(Me)
        End If
        If PassGo = True Then
            TSFilter = SFilter
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Hands the form's NumCode back through T_UUID. Users_Check(10) decides whether FrmBNE1 opens
    ''' modeless or modal.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click
        On Error Resume Next
        Dim FrmBNE1 As New FrmBNE1
        New_Edit(3) = P04.Enabled
        GSearch(4) = ""
        Is_Save(3) = False
        T_UUID = NumCode
        If Users_Check(10) Then
            FrmBNE1.Show(Me)
        Else
            FrmBNE1.ShowDialog(Me)
        End If
    End Sub
    ''' <summary>
    ''' Only the DG printout gets the totals footer; the OldDG printout gets an empty footer.
    ''' </summary>
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Header = TWarehouses06(55) & " " & NameI.Text & " " & TWarehouses06(42) & " - " & F_Date & " " & TWarehouses06(43) & " " & T_Date
        If Index = 0 Then
            Footer = TQtyIn.Text & "    " & SumIn.Text & "    " & TQtyOut.Text & "    " & SumOut.Text & "    " & SumRet.Text & "    " & NH.Text
            ClassPrinterE.Print_DataGridView(DG)
        ElseIf Index = 1 Then
            Footer = ""
            ClassPrinterE.Print_DataGridView(OldDG)
        End If
    End Sub
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Re-runs Get_Fields after the column dialog so the new layout applies before the grids
    ''' reload.
    ''' </summary>
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        If Users_Check(11) Then
            T_NumRec = 147
            My.Forms.FrmFixedE.ShowDialog(Me)
        Else
            T_NumRec = 153
            My.Forms.FrmFixedE.ShowDialog(Me)
        End If
        If PassGo = True Then
            Call Get_Fields()
            Call Flex_Ref()
        End If
    End Sub
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        If Index = 0 Then
            My.Forms.ExpExcelE.DG = DG
            My.Forms.ExpExcelE.ViewHide = True
            My.Forms.ExpExcelE.ShowDialog(Me)
        ElseIf Index = 1 Then
            My.Forms.ExpExcelE.DG = OldDG
            My.Forms.ExpExcelE.ViewHide = True
            My.Forms.ExpExcelE.ShowDialog(Me)
        End If
    End Sub
    ''' <summary>
    ''' Builds the report data. It first empties the three report tables in Report.mdb, then writes
    ''' one [Save] row with the dates and current label texts, and copies the Stock_A record for
    ''' NumCode.
    ''' </summary>
    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click
        On Error Resume Next
        Dim RsD As New Recordset

        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb")
        dbTemp.Execute("Delete * From [Save]")
        dbTemp.Execute("Delete * From Stock_A")
        dbTemp.Execute("Delete * From FrmBN11")

        ' The header row is written only when Open_Rec returns 0.
        If Open_Rec(dbTemp, RsD, "Select * From [Save]") = 0 Then
            RsD.AddNew()
            RsD.Fields("FDate").Value = F_Date
            RsD.Fields("TDate").Value = T_Date
            RsD.Fields("SMoney").Value = SMoney.Text
            RsD.Fields("AMoney").Value = AMoney.Text
            RsD.Fields("SName").Value = NameI.Text
            RsD.Fields("Text01").Value = TQtyIn.Text
            RsD.Fields("Text02").Value = TQtyOut.Text
            RsD.Fields("Text03").Value = SumIn.Text
            RsD.Fields("Text04").Value = SumOut.Text
            RsD.Fields("Text05").Value = SumRet.Text
            RsD.Fields("Text06").Value = NH.Text
            RsD.Update()
        End If

        ' Single quotes in NumCode are doubled so the value stays inside the SQL string literal.
        Call Read_To_DataSet("SELECT * FROM [Stock_A] Where UUID = '" & Replace(NumCode, "'", "''") & "'", "Stock_A", DS)
        If DS.Tables("Stock_A").Rows.Count > 0 Then
            Open_Rec(dbTemp, RsD, "Select * From [Stock_A]")
            Call Add_To_Other_File("Stock_A", 0, DS, RsD, 0)
        End If
        RsD.Close()
        DS.Clear()
        dbTemp.Close()

        ' Jet's INSERT ... IN 'path' syntax copies the rows of the grid chosen by Index, with the
        ' same filter, straight from Temp.mdb into FrmBN11 in Report.mdb.
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        If Index = 1 Then
            dbTemp.Execute("INSERT INTO FrmBN11 IN '" & Application.StartupPath & "\Report\Report.mdb' " _
                  & "SELECT * FROM [" & TableName1 & "] Where [Number] > 0" & TSFilter & " Order By [Number]")
        Else
            dbTemp.Execute("INSERT INTO FrmBN11 IN '" & Application.StartupPath & "\Report\Report.mdb' " _
                  & "SELECT * FROM [" & TableName & "] Where [Number] > 0" & TSFilter & " Order By [Number]")
        End If

        dbTemp.Close()

        ' Loads the three report tables into DataReportSet, prints report 241, then clears the set
        ' so a later report starts empty.
        ReportCon.Open()
        'Stock_A
        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM Stock_A", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "Stock_A")
        'FrmBN11
        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [FrmBN11]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "FrmBN11")
        'Save
        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [Save]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "Save")
        ReportCon.Close()
        Call ClassReportE.Print_Crystal(DataReportSet, 241, False)

        DataReportSet.Clear()
    End Sub
    ''' <summary>
    ''' The last three grid columns are NumCode, CodeInv and NumInv, in that order from the end, so
    ''' they are read into LData, tCodeInv and T_UUID. tNoInv is read from column 28 or 29,
    ''' depending on the same test that chose the field set.
    ''' </summary>
    Private Sub Open_Form(Old As Boolean)
        On Error Resume Next

        If Old Then
            LData = OldDG.Item(OldDG.ColumnCount - 1, OldDG.CurrentRow.Index).Value
            tCodeInv = OldDG.Item(OldDG.ColumnCount - 2, OldDG.CurrentRow.Index).Value
            T_UUID = OldDG.Item(OldDG.ColumnCount - 3, OldDG.CurrentRow.Index).Value
            If Users_Check(11) Then
                tNoInv = OldDG.Item(28, OldDG.CurrentRow.Index).Value
            Else
                tNoInv = OldDG.Item(29, OldDG.CurrentRow.Index).Value
            End If
        Else
            LData = DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value
            tCodeInv = DG.Item(DG.ColumnCount - 2, DG.CurrentRow.Index).Value
            T_UUID = DG.Item(DG.ColumnCount - 3, DG.CurrentRow.Index).Value
            If Users_Check(11) Then
                tNoInv = DG.Item(28, DG.CurrentRow.Index).Value
            Else
                tNoInv = DG.Item(29, DG.CurrentRow.Index).Value
            End If
        End If
        ' A non-empty LData switches the shared connection before the document form opens. The
        ' form then opens modal with Tag "Freeze", so the switch back to DataName further down
        ' runs only after that form has closed.
        If LData <> "" Then
            Call GeneralConnection(LData, False)
        End If

        ' CodeInv chooses the document form; for example, CodeInv 5 opens FrmVELLANO13. Codes not
        ' listed here open nothing. Every branch sets tCodeInv to -1 except code 10, which keeps
        ' 10.
        Select Case tCodeInv
            Case 1, 3
                Dim FrmVELLANO11 As New FrmVELLANO11
                GSearch(5) = ""
                tCodeInv = -1
                New_Edit(9) = Users_CheckL(62)

                If LData = "" Then
                    If Users_Check(10) Then
                        FrmVELLANO11.Show(Me)
                    Else
                        FrmVELLANO11.ShowDialog(Me)
                    End If
                Else
                    FrmVELLANO11.Tag = "Freeze"
                    FrmVELLANO11.ShowDialog(Me)
                End If
            Case 0, 2
                Dim FrmVELLANO12 As New FrmVELLANO12
                GSearch(6) = ""
                tCodeInv = -1
                New_Edit(8) = Users_CheckL(52)

                If LData = "" Then
                    If Users_Check(10) Then
                        FrmVELLANO12.Show(Me)
                    Else
                        FrmVELLANO12.ShowDialog(Me)
                    End If
                Else
                    FrmVELLANO12.Tag = "Freeze"
                    FrmVELLANO12.ShowDialog(Me)
                End If
            Case 4, 5, 6 'تحويل
                Dim FrmVELLANO13 As New FrmVELLANO13
                GSearch(7) = ""
                tCodeInv = -1
                New_Edit(7) = Users_CheckL(72)
                If LData = "" Then
                    If Users_Check(10) Then
                        FrmVELLANO13.Show(Me)
                    Else
                        FrmVELLANO13.ShowDialog(Me)
                    End If
                Else
                    FrmVELLANO13.Tag = "Freeze"
                    FrmVELLANO13.ShowDialog(Me)
                End If
            Case 7, 8 'مواد
                Dim FrmVELLANO20 As New FrmVELLANO20
                GSearch(11) = ""
                tCodeInv = -1
                New_Edit(18) = Users_CheckL(102)
                If LData = "" Then
                    If Users_Check(10) Then
                        FrmVELLANO20.Show(Me)
                    Else
                        FrmVELLANO20.ShowDialog(Me)
                    End If
                Else
                    FrmVELLANO20.Tag = "Freeze"
                    FrmVELLANO20.ShowDialog(Me)
                End If
            Case 10 'فواتير غير مدفوعة
                Dim FrmBNE3 As New FrmBNE3
                GSearch(12) = ""
                tCodeInv = 10
                New_Edit(2) = Users_CheckL(52)
                If LData = "" Then
                    If Users_Check(10) Then
                        FrmBNE3.Show(Me)
                    Else
                        FrmBNE3.ShowDialog(Me)
                    End If
                Else
                    FrmBNE3.Tag = "Freeze"
                    FrmBNE3.ShowDialog(Me)
                End If
            Case 11, 12, 13, 14, 15 'صرف
                Dim FrmVELLANO50 As New FrmVELLANO50
                GSearch(13) = ""
                tCodeInv = -1
                New_Edit(17) = Users_CheckL(112)
                If LData = "" Then
                    If Users_Check(10) Then
                        FrmVELLANO50.Show(Me)
                    Else
                        FrmVELLANO50.ShowDialog(Me)
                    End If
                Else
                    FrmVELLANO50.Tag = "Freeze"
                    FrmVELLANO50.ShowDialog(Me)
                End If
            Case 16, 17, 18 'مرتجع صرف
                Dim FrmVELLANO30 As New FrmVELLANO30
                GSearch(14) = ""
                tCodeInv = -1
                New_Edit(15) = Users_CheckL(82)
                If LData = "" Then
                    If Users_Check(10) Then
                        FrmVELLANO30.Show(Me)
                    Else
                        FrmVELLANO30.ShowDialog(Me)
                    End If
                Else
                    FrmVELLANO30.Tag = "Freeze"
                    FrmVELLANO30.ShowDialog(Me)
                End If
            Case 20, 21, 22 'استلام
                Dim FrmVELLANO40 As New FrmVELLANO40
                GSearch(17) = ""
                tCodeInv = -1
                New_Edit(16) = Users_CheckL(92)
                If LData = "" Then
                    If Users_Check(10) Then
                        FrmVELLANO40.Show(Me)
                    Else
                        FrmVELLANO40.ShowDialog(Me)
                    End If
                Else
                    FrmVELLANO40.Tag = "Freeze"
                    FrmVELLANO40.ShowDialog(Me)
                End If

            Case 38, 39
                Dim FrmVELLANO80 As New FrmVELLANO80
                GSearch(21) = ""
                tCodeInv = -1
                New_Edit(33) = Users_EmpChk(82)
                If LData = "" Then
                    If Users_Check(10) Then
                        FrmVELLANO80.Show(Me)
                    Else
                        FrmVELLANO80.ShowDialog(Me)
                    End If
                Else
                    FrmVELLANO80.Tag = "Freeze"
                    FrmVELLANO80.ShowDialog(Me)
                End If
        End Select
        If LData <> "" Then
            Call GeneralConnection(DataName, False)
        End If
    End Sub
    ''' <summary>
    ''' Marks Enter as handled so the grid does not also apply its own Enter handling before the
    ''' current row's document is opened.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Call Open_Form(False)
        End If
    End Sub
    Private Sub DG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.RowCount > 0 Then
            Call Open_Form(False)
        End If
    End Sub
    Private Sub OldDG_KeyDown(sender As Object, e As KeyEventArgs) Handles OldDG.KeyDown
        If e.KeyCode = Keys.Enter And OldDG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Call Open_Form(True)
        End If
    End Sub
    Private Sub OldDG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles OldDG.CellDoubleClick
        If OldDG.RowCount > 0 Then
            Call Open_Form(True)
        End If
    End Sub
    ''' <summary>
    ''' Records DG as the target for print, export and report.
    ''' </summary>
    Private Sub DG_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellClick
        Index = 0
    End Sub
    Private Sub OldDG_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles OldDG.CellClick
        Index = 1
    End Sub
    ''' <summary>
    ''' Shared by both grids. On every formatting call it sets cyan rows alternating with white for
    ''' DG and OldDG.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles OldDG.CellFormatting, DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Cyan
        OldDG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
        OldDG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
End Class
