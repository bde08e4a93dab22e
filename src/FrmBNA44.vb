' A form that reports one item's stock movements between F_Date and T_Date and loads them from
' temporary tables in Temp.mdb into two grids. OldDG reads TableName1 and is shown only when
' Check(0) is set; DG reads TableName. Me_Load copies the shared globals and calls Auto_Size,
' which builds the parallel column lists in Get_Fields, and then calls Flex_Ref. Flex_Ref fills
' the grids and sums quantities, money and returns for the status strip. The toolbar buttons
' filter, print, export or report whichever grid was clicked last, as tracked by Index. Opening a
' row starts the matching document form, which may use another database connection.
Imports System.Data.OleDb

Public Class FrmBNA44

    ''' <summary>
    ''' Reused as scratch storage for the grouped totals in Flex_Ref and for the Stock_A row in P12,
    ''' and cleared after each use so that a later Fill does not add rows to what is already there.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' 0 means DG was clicked last and 1 means OldDG. P06, P09 and P12 use it to pick which grid to
    ''' print, export or report.
    ''' </summary>
    Dim Index As Byte = 0
    Dim NumCode As String
    Dim QIn As String
    Dim QOut As String
    Dim DT1 As New DataTable
    Dim DT2 As New DataTable
    Dim DT3 As New DataTable
    ''' <summary>
    ''' Me_Load replaces this array with Checks. Entry 0 shows or hides OldDG, and entries 1 to 18
    ''' decide whether Get_Fields keeps a column's width.
    ''' </summary>
    Dim Check(25) As Boolean
    Dim LData As String
    Dim SCode As String
    Dim TableName As String = ""
    Dim TableName1 As String = ""
    ''' <summary>
    ''' Width_List, Field_List, Serial_List, Caption1_List and Caption2_List are parallel lists, so
    ''' position N in each describes the same grid column. They are never shown on screen.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    ''' <summary>
    ''' This text is appended straight after "Where [Number] &gt; 0" in every query, so it must be
    ''' empty or begin with its own connective such as " And ...".
    ''' </summary>
    Dim TSFilter As String
    Dim STable As String
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    Dim Type1 As String
    Dim Type2 As String
    Dim Type3 As String
    ''' <summary>
    ''' One adapter object that is replaced for each query in Flex_Ref.
    ''' </summary>
    Dim AAdapt As New System.Data.OleDb.OleDbDataAdapter
    ''' <summary>
    ''' SIn and SOut are the incoming and outgoing money totals, SRet is the returns total, and
    ''' SNRet is returns as a percentage of net sales.
    ''' </summary>
    Dim SIn, SOut, SRet, SNRet As Double

    Private Sub C_Labels()

        ' Turns on double buffering for the main grid before the labels are filled.
        SetDoubleBuffered(DG)

        ' The title, the info labels and the tooltips come from the TWarehouses06 text table, with
        ' the item's globals (tGroup, tCode, tName, tColor and others) added after each caption.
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

        ' Toolbar captions and tooltips come from the LCommand text table. Some buttons use the
        ' same entry for both, and others use the next entry for the tooltip.
        P01.Text = LCommand(1)
        P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11)
        P02.ToolTipText = LCommand(12)
        P04.Text = LCommand(82)
        P04.ToolTipText = LCommand(83)
        P06.Text = LCommand(16)
        P06.ToolTipText = LCommand(16)
        P07.Text = LCommand(23)
        P07.ToolTipText = LCommand(23)
        P08.Text = LCommand(21)
        P08.ToolTipText = LCommand(22)
        P09.Text = LCommand(19)
        P09.ToolTipText = LCommand(20)
        P12.Text = LCommand(17)
        P12.ToolTipText = LCommand(18)

    End Sub

    Private Sub Get_Fields()

        On Error Resume Next

        ' Position 0 of every list describes the leading [Number] column, with width 0 and empty
        ' captions.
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

        ' Users_Check(11) chooses record layout 47 or 53. P02 and P08 use the same choice, and
        ' Open_Form's fixed column 28 or 29 depends on it.
        If Users_Check(11) = True Then
            Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 47)
        Else
            Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 53)
        End If

        ' Each serial is taken from Count just before its own Add, so it equals the item's
        ' position. For example, if 30 entries exist now, NumInv gets 30, CodeInv 31 and NumCode
        ' 32.
        Serial_List.Items.Add(Serial_List.Items.Count)
        ' These three entries are appended last, in the same order as the trailing columns of the
        ' SELECT in Flex_Ref. Open_Form reads them as the last three grid columns, so they must
        ' stay last and in this order.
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

        ' Matches each field name against the display flags and zeroes the stored width of any
        ' column whose flag in Check is off.
        For I = 0 To Field_List.Items.Count - 1

            ' Change Caption
            Select Case Field_List.Items(I)

                Case "Stock"

                    If Check(1) = False Then Width_List.Items.Item(I) = 0

                Case "Mensure"

                    If Check(2) = False Then Width_List.Items.Item(I) = 0

                Case "Color"

                    If Check(3) = False Then Width_List.Items.Item(I) = 0

                Case "Serial"

                    ' Serial is only affected by its flag under layout 47. Under layout 53 it
                    ' keeps the width that Read_Records gave it.
                    If Check(4) = False And Users_Check(11) = True Then Width_List.Items.Item(I) = 0

                Case "Discount"

                    If Check(5) = False Then Width_List.Items.Item(I) = 0

                Case "VAT"

                    If Check(6) = False Then Width_List.Items.Item(I) = 0

                Case "Others"

                    If Check(7) = False Then Width_List.Items.Item(I) = 0

                Case "NumCodeI"

                    If Check(8) = False Then Width_List.Items.Item(I) = 0

                Case "Note"

                    If Check(9) = False Then Width_List.Items.Item(I) = 0

                Case "Uprice", "Total"

                    If Check(10) = False Then Width_List.Items.Item(I) = 0

                Case "SolRet", "Cost"

                    If Check(11) = False Then Width_List.Items.Item(I) = 0

                Case "Rased2"

                    ' Rased2 and Rased3 share flag 12. Each is also zeroed when its stock type
                    ' (Type2 or Type3) is empty, even if the flag is on.
                    If Type2 = "" Then Width_List.Items.Item(I) = 0
                    If Check(12) = False Then Width_List.Items.Item(I) = 0

                Case "Rased3"

                    If Type3 = "" Then Width_List.Items.Item(I) = 0
                    If Check(12) = False Then Width_List.Items.Item(I) = 0
                Case "Date1"

                    If Check(13) = False Then Width_List.Items.Item(I) = 0

                Case "Date2"

                    If Check(14) = False Then Width_List.Items.Item(I) = 0

                Case "Money", "SolM"

                    If Check(15) = False Then Width_List.Items.Item(I) = 0

                Case "Ccode", "Customer"

                    If Check(16) = False Then Width_List.Items.Item(I) = 0

                Case "Spart"

                    If Check(17) = False Then Width_List.Items.Item(I) = 0

                Case "Norder"

                    If Check(18) = False Then Width_List.Items.Item(I) = 0

            End Select

        Next

    End Sub

    Private Sub Auto_Size()

        On Error Resume Next

        ' OldDG's visibility is set here, before anything else, because Me_SizeChanged, Flex_Ref
        ' and Me_FormClosing all branch on it.
        OldDG.Visible = Check(0)

        ' The types must be set before Get_Fields runs, because its Rased2 and Rased3 cases test
        ' Type2 and Type3.
        Type1 = Stock_A_Type1
        Type2 = Stock_A_Type2
        Type3 = Stock_A_Type3

        Get_Fields()

        ' Setting the size raises Me_SizeChanged, which lays out the grids for the OldDG
        ' visibility chosen above.
        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40

        C_Labels()

    End Sub

    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged

        ' With OldDG shown, DG is moved below it and its height is reduced by OldDG's height plus
        ' a 10-pixel gap (66 instead of 56 in the fixed margin).
        If OldDG.Visible = True Then
            DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - OldDG.Height - 66
            DG.Top = OldDG.Top + OldDG.Height + 10
        Else
            DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 56
        End If

        ' Each of the six status items gets one sixth of the strip's width. For example, a
        ' 900-pixel strip gives each item 150 pixels.
        TQtyIn.Width = SubTotal.Width / 6
        TQtyOut.Width = SubTotal.Width / 6
        SumIn.Width = SubTotal.Width / 6
        SumOut.Width = SubTotal.Width / 6
        SumRet.Width = SubTotal.Width / 6
        NH.Width = SubTotal.Width / 6

    End Sub

    Private Sub S_Enabled()

        On Error Resume Next

        ' Row-dependent buttons are enabled from user permissions only when DG has rows. Print
        ' (P06), export (P09) and report (P12) all follow permission 162.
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

        ' Column setup is set from permission 0 regardless of the row count.
        P08.Enabled = Users_CheckL(0)

        ' The returns total and the returns percentage are shown together, both under permission
        ' 17.
        NH.Visible = Users_CheckL(17)
        SumRet.Visible = Users_CheckL(17)

        ' Copying to the clipboard is allowed only when printing is allowed, and copies include
        ' the header text.
        If P06.Enabled = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText

        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If

    End Sub

    ''' <summary>
    ''' Reloads both grids from the temporary tables, then recomputes the six status totals. Under
    ''' On Error Resume Next any failing step is skipped and the routine carries on, so the
    ''' connection close and the cursor reset still run.
    ''' </summary>
    Private Sub Flex_Ref()

        On Error Resume Next

        Me.Cursor = Cursors.WaitCursor

        TempCon.Open()

        If OldDG.Visible = True Then

            ' The old binding is detached before the new DataTable is attached, so the grid
            ' rebuilds its columns from the new result.
            OldDG.DataBindings.Clear()
            OldDG.DataMember = ""
            OldDG.ClearSelection()
            OldDG.DataSource = Nothing

            ' Both grid queries select the same columns in the same order, so Serial_List, the
            ' captions and Width_List fit either grid.
            AAdapt = New System.Data.OleDb.OleDbDataAdapter("SELECT [Number], " & STable & ", [NumInv], [CodeInv], [NumCode] FROM [" & TableName1 & "] Where [Number] > 0" & TSFilter & " Order By [Number]", TempCon)
            DT1.Clear()
            AAdapt.Fill(DT1)

            OldDG.DataSource = DT1
            Flex_Size_Caption(OldDG, Serial_List, Caption2_List, Width_List, Caption1_List)

        End If

        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing

        AAdapt = New System.Data.OleDb.OleDbDataAdapter("SELECT [Number], " & STable & ", [NumInv], [CodeInv], [NumCode] FROM [" & TableName & "] Where [Number] > 0" & TSFilter & " Order By [Number]", TempCon)
        DT2.Clear()
        AAdapt.Fill(DT2)

        DG.DataSource = DT2

        S_Enabled()
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)

        ' Totals start at zero so that an empty result still shows labelled zeros.
        TQtyIn.Text = TWarehouses06(49) & " : 0"
        SumIn.Text = TWarehouses06(50) & " : 0"
        TQtyOut.Text = TWarehouses06(51) & " : 0"
        SumOut.Text = TWarehouses06(52) & " : 0"
        SumRet.Text = TWarehouses06(53) & " : 0"
        NH.Text = TWarehouses06(54) & " : 0 %"

        If DG.RowCount > 0 Then

            ' When the currency label shows the TWarehouses06(40) entry, each money amount is
            ' converted by SolM. Users_Check(33) decides whether to multiply or divide by it. Any
            ' other currency sums NetTotal as it is.
            If SMoney.Text = TWarehouses06(47) & " : " & TWarehouses06(40) Then

                If Users_Check(33) = True Then
                    ' Incoming money only counts rows whose CodeInv is in the first set, whose
                    ' TypeE is not 'X' and whose QtyOut is 0. Outgoing money uses the second set
                    ' with QtyIn = 0. Returns are SolRet times the absolute QtyOut. Rows are
                    ' grouped by [Type], so one result row comes back per type.
                    AAdapt = New System.Data.OleDb.OleDbDataAdapter("Select Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([SolRet] * Abs([QtyOut]) * [SolM]) AS SumRet, Sum(IIf (([CodeInv] = 0 Or [CodeInv] = 2 Or [CodeInv] = 4 Or [CodeInv] = 10 Or [CodeInv] = 38) And [TypeE] <> 'X' And [QtyOut] = 0, [NetTotal] * [SolM], 0)) AS TotalIn, Sum(IIf (([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X' And [QtyIn] = 0, [NetTotal] * [SolM], 0)) AS TotalOut, [Type] From [" & TableName & "] Where [Number] > 0" & TSFilter & " Group By [Type]", TempCon)
                Else
                    AAdapt = New System.Data.OleDb.OleDbDataAdapter("Select Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([SolRet] * Abs([QtyOut]) / [SolM]) AS SumRet, Sum(IIf (([CodeInv] = 0 Or [CodeInv] = 2 Or [CodeInv] = 4 Or [CodeInv] = 10 Or [CodeInv] = 38) And [TypeE] <> 'X' And [QtyOut] = 0, [NetTotal] / [SolM], 0)) AS TotalIn, Sum(IIf (([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X' And [QtyIn] = 0, [NetTotal] / [SolM], 0)) AS TotalOut, [Type] From [" & TableName & "] Where [Number] > 0" & TSFilter & " Group By [Type]", TempCon)

                End If

            Else

                AAdapt = New System.Data.OleDb.OleDbDataAdapter("Select Sum([QtyIn]) AS SQtyIn, Sum([QtyOut]) AS SQtyOut, Sum([SolRet] * Abs([QtyOut])) AS SumRet, Sum(IIf (([CodeInv] = 0 Or [CodeInv] = 2 Or [CodeInv] = 4 Or [CodeInv] = 10 Or [CodeInv] = 38) And [TypeE] <> 'X' And [QtyOut] = 0, [NetTotal], 0)) AS TotalIn, Sum(IIf (([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X' And [QtyIn] = 0, [NetTotal], 0)) AS TotalOut, [Type] From [" & TableName & "] Where [Number] > 0" & TSFilter & " Group By [Type]", TempCon)

            End If

            ' The totals are reset before the Fill, so values from an earlier refresh are not
            ' added again.
            QOut = ""
            SOut = 0
            SRet = 0
            SNRet = 0
            AAdapt.Fill(DS, TableName)
            QIn = ""
            SIn = 0

            ' Quantities are not added across types. Each type's rounded sum is joined with "/",
            ' so types with 10 and 5.5 units show "10/5.5". Money totals are added up and rounded
            ' to Users_Digits after each step.
            For I = 0 To DS.Tables(TableName).Rows.Count - 1
                If I = 0 Then
                    QIn = Math.Round(Val(DS.Tables(TableName).Rows(I)("SQtyIn").ToString), 3)
                    QOut = Math.Round(Val(DS.Tables(TableName).Rows(I)("SQtyOut").ToString), 3)
                Else
                    QIn = QIn & "/" & Math.Round(Val(DS.Tables(TableName).Rows(I)("SQtyIn").ToString), 3)
                    QOut = QOut & "/" & Math.Round(Val(DS.Tables(TableName).Rows(I)("SQtyOut").ToString), 3)
                End If
                SIn = Math.Round(SIn + Val(DS.Tables(TableName).Rows(I)("TotalIn").ToString), Users_Digits)
                SRet = Math.Round(SRet + Val(DS.Tables(TableName).Rows(I)("SumRet").ToString), Users_Digits)
                SOut = Math.Round(SOut + Val(DS.Tables(TableName).Rows(I)("TotalOut").ToString), Users_Digits)
            Next

            ' The returns percentage is SRet*100/(SOut-SRet), rounded to 2 places. For example,
            ' SOut 1000 and SRet 200 give 200*100/800 = 25. When SOut equals SRet the percentage
            ' stays 0 instead of dividing by zero.
            If SOut - SRet <> 0 Then
                SNRet = Math.Round((SRet * 100) / (SOut - SRet), 2)
            End If

            TQtyIn.Text = TWarehouses06(49) & " : " & QIn
            SumIn.Text = TWarehouses06(50) & " : " & Format(SIn, Users_Format)
            TQtyOut.Text = TWarehouses06(51) & " : " & QOut
            SumOut.Text = TWarehouses06(52) & " : " & Format(SOut, Users_Format)
            SumRet.Text = TWarehouses06(53) & " : " & Format(SRet, Users_Format)
            NH.Text = TWarehouses06(54) & " : " & Format(SNRet, Users_Format) & " %"

        End If

        TempCon.Close()

        ' Removes the grouped rows so the next refresh, or P12's Stock_A load, starts with empty
        ' tables in DS.
        DS.Clear()

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        ' Escape closes the form, and F5 refreshes the same way as P07.
        If e.KeyCode = Keys.Escape Then

            Me.Close()

        ElseIf e.KeyCode = Keys.F5 Then

            Flex_Ref()

        End If

    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' Arrays are reference types, so Check now refers to the same array as the global Checks
        ' rather than to a copy.
        Check = Checks
        ' The table names must be set before Auto_Size and Flex_Ref, because both the grid setup
        ' and the queries depend on them.
        TableName = TTi
        TableName1 = TTi1
        Auto_Size()
        TSFilter = ""
        ' The item's UUID is captured once here. Open_Form later overwrites the global T_UUID, but
        ' NumCode keeps the value this form was opened for.
        NumCode = T_UUID
        SCode = tCode
        Flex_Ref()

    End Sub


    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' State 1 is ADO's open state, so an open connection is closed before it is reopened on
        ' Temp.mdb.
        If dbTemp.State = 1 Then dbTemp.Close()

        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        ' Drops this form's temporary tables when it closes. The old table is dropped only when
        ' OldDG was in use, which is the same condition Flex_Ref uses to read it.
        dbTemp.Execute("Drop table [" & TableName & "]")
        If OldDG.Visible = True Then dbTemp.Execute("Drop table [" & TableName1 & "]")
        dbTemp.Close()

        DT1.Clear()
        DT2.Clear()
        DT3.Clear()

    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click

        ' The filter dialog gets the same layout number as Get_Fields through T_NumRec. ShowDialog
        ' is modal, so PassGo and SFilter are read only after the dialog has closed.
        If Users_Check(11) = True Then
            T_NumRec = 47
            FrmFilterA.ShowDialog(Me)
        Else
            T_NumRec = 53
            FrmFilterA.ShowDialog(Me)
        End If

        If PassGo = True Then
            TSFilter = SFilter
            Flex_Ref()
        End If

    End Sub

    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click

        On Error Resume Next

        Dim FrmBNA1 As New FrmBNA1

        ' The edit permission passed on is whatever P04's own Enabled state is now, which
        ' S_Enabled derived from permission 12.
        New_Edit(3) = P04.Enabled
        GSearch(4) = ""
        Is_Save(3) = False

        ' Points the shared T_UUID back at this form's item before FrmBNA1 opens, because
        ' Open_Form may have changed it since load.
        T_UUID = NumCode

        ' Users_Check(10) chooses a modeless window over a modal one.
        If Users_Check(10) = True Then
            FrmBNA1.Show(Me)
        Else
            FrmBNA1.ShowDialog(Me)
        End If

    End Sub

    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click

        ' Header and Footer are shared globals that the printer class reads. Only DG's printout
        ' gets the totals footer, and OldDG prints with an empty footer.
        Header = TWarehouses06(55) & " " & NameI.Text & " " & TWarehouses06(42) & " - " & F_Date & " " & TWarehouses06(43) & " " & T_Date

        If Index = 0 Then
            Footer = TQtyIn.Text & "    " & SumIn.Text & "    " & TQtyOut.Text & "    " & SumOut.Text & "    " & SumRet.Text & "    " & NH.Text
            ClassPrinterA.Print_DataGridView(DG)
        ElseIf Index = 1 Then
            Footer = ""
            ClassPrinterA.Print_DataGridView(OldDG)
        End If

    End Sub

    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub

    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click

        ' Column setup dialog for the same layout. On PassGo the column lists are rebuilt before
        ' reloading, so new widths and captions apply to the fresh data.
        If Users_Check(11) = True Then
            T_NumRec = 47
            FrmFixedA.ShowDialog(Me)
        Else
            T_NumRec = 53
            FrmFixedA.ShowDialog(Me)
        End If

        If PassGo = True Then
            Get_Fields()
            Flex_Ref()
        End If

    End Sub

    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click

        ' Exports whichever grid was clicked last. ViewHide is set to True on the export dialog
        ' before it opens.
        If Index = 0 Then

            ExpExcelA.DG = DG
            ExpExcelA.ViewHide = True
            ExpExcelA.ShowDialog(Me)

        ElseIf Index = 1 Then

            ExpExcelA.DG = OldDG
            ExpExcelA.ViewHide = True
            ExpExcelA.ShowDialog(Me)

        End If

    End Sub

    ''' <summary>
    ''' Builds the data for the Crystal report in Report.mdb: it clears the three report tables,
    ''' writes one Save row with the dates and labels, copies this item's Stock_A row, appends the
    ''' selected grid's source rows into FrmBN11, then loads all three into DataReportSet and prints
    ''' report 41.
    ''' </summary>
    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click

        On Error Resume Next

        Dim Rs As ADODB.Recordset = New ADODB.RecordsetClass

        If dbTemp.State = 1 Then
            dbTemp.Close()
        End If

        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb")
        dbTemp.Execute("Delete * From [Save]")
        dbTemp.Execute("Delete * From Stock_A")
        dbTemp.Execute("Delete * From FrmBN11")

        ' Open_Rec's result is compared with 0, and the label row is written only in that case.
        If Open_Rec(dbTemp, Rs, "Select * From [Save]") = 0 Then

            Rs.AddNew()

            Rs.Fields("FDate").Value = F_Date
            Rs.Fields("TDate").Value = T_Date

            Rs.Fields("SMoney").Value = SMoney.Text
            Rs.Fields("AMoney").Value = AMoney.Text
            Rs.Fields("SName").Value = NameI.Text

            Rs.Fields("Text01").Value = TQtyIn.Text
            Rs.Fields("Text02").Value = TQtyOut.Text
            Rs.Fields("Text03").Value = SumIn.Text
            Rs.Fields("Text04").Value = SumOut.Text
            Rs.Fields("Text05").Value = SumRet.Text
            Rs.Fields("Text06").Value = NH.Text & "ِ"

            Rs.Update()

        End If

        ' Single quotes in the UUID are doubled so it stays one SQL string literal.
        Read_To_DataSet("SELECT * FROM [Stock_A] Where UUID = '" & Replace(NumCode, "'", "''") & "'", "Stock_A", DS)

        If DS.Tables("Stock_A").Rows.Count > 0 Then
            Open_Rec(dbTemp, Rs, "Select * From [Stock_A]")
            Add_To_Other_File("Stock_A", 0, DS, Rs, 0)
        End If

        Rs.Close()
        DS.Clear()

        dbTemp.Close()

        ' The INSERT runs on the Temp.mdb connection. Its IN clause names Report.mdb as the
        ' target, so the rows are copied between the two files without going through the program.
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")

        ' Index chooses the source table. The same TSFilter is applied, so the report shows the
        ' rows that were on screen.
        If Index = 1 Then
            dbTemp.Execute("INSERT INTO FrmBN11 IN '" & Application.StartupPath & "\Report\Report.mdb' SELECT * FROM [" & TableName1 & "] Where [Number] > 0" & TSFilter & " Order By [Number]")
        Else
            dbTemp.Execute("INSERT INTO FrmBN11 IN '" & Application.StartupPath & "\Report\Report.mdb' SELECT * FROM [" & TableName & "] Where [Number] > 0" & TSFilter & " Order By [Number]")
        End If

        dbTemp.Close()

        ReportCon.Open()

        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM Stock_A", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "Stock_A")

        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [FrmBN11]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "FrmBN11")

        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [Save]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "Save")

        ReportCon.Close()

        ClassReportA.Print_Crystal(DataReportSet, 41, False)

        ' Emptied after printing so the next report does not add rows to this one's data.
        DataReportSet.Clear()

    End Sub

    ''' <summary>
    ''' Opens the source document of the current row in DG, or in OldDG when Old is True. The last
    ''' three columns give the connection name (LData), the document type (tCodeInv) and the UUID.
    ''' Column 28 or 29, depending on the layout, gives the document number.
    ''' </summary>
    Private Sub Open_Form(ByVal Old As Boolean)

        On Error Resume Next

        If Old = True Then

            ' This relies on Get_Fields and the SELECT putting NumInv, CodeInv and NumCode last,
            ' so ColumnCount-1 is NumCode, -2 is CodeInv and -3 is NumInv.
            LData = OldDG.Item(OldDG.ColumnCount - 1, OldDG.CurrentRow.Index).Value
            tCodeInv = OldDG.Item(OldDG.ColumnCount - 2, OldDG.CurrentRow.Index).Value
            T_UUID = OldDG.Item(OldDG.ColumnCount - 3, OldDG.CurrentRow.Index).Value

            If Users_Check(11) = True Then
                tNoInv = OldDG.Item(28, OldDG.CurrentRow.Index).Value
            Else
                tNoInv = OldDG.Item(29, OldDG.CurrentRow.Index).Value
            End If

        Else

            LData = DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value
            tCodeInv = DG.Item(DG.ColumnCount - 2, DG.CurrentRow.Index).Value
            T_UUID = DG.Item(DG.ColumnCount - 3, DG.CurrentRow.Index).Value

            If Users_Check(11) = True Then
                tNoInv = DG.Item(28, DG.CurrentRow.Index).Value
            Else
                tNoInv = DG.Item(29, DG.CurrentRow.Index).Value
            End If

        End If

        ' A non-empty LData switches the shared connection to that data before the form opens, and
        ' the end of this routine switches back to DataName.
        If LData <> "" Then GeneralConnection(LData, False)

        ' CodeInv picks the form. Only the code 10 case leaves tCodeInv at 10, and every other
        ' case sets it to -1. A code that matches no case opens nothing, although the connection
        ' is still switched and restored.
        Select Case tCodeInv

            Case 1, 3

                Dim FrmSNA11 As New FrmSNA11

                GSearch(5) = ""
                tCodeInv = -1
                New_Edit(9) = Users_CheckL(62)

                ' With LData set, the form always opens modal with Tag "Freeze". Because it is
                ' modal, the connection is restored only after it closes. Without LData no switch
                ' was made, so a modeless Show is possible here.
                If LData = "" Then
                    If Users_Check(10) = True Then
                        FrmSNA11.Show(Me)
                    Else
                        FrmSNA11.ShowDialog(Me)
                    End If
                Else
                    FrmSNA11.Tag = "Freeze"
                    FrmSNA11.ShowDialog(Me)
                End If

            Case 0, 2

                Dim FrmSNA12 As New FrmSNA12

                GSearch(6) = ""
                tCodeInv = -1
                New_Edit(8) = Users_CheckL(52)

                If LData = "" Then
                    If Users_Check(10) = True Then
                        FrmSNA12.Show(Me)
                    Else
                        FrmSNA12.ShowDialog(Me)
                    End If
                Else
                    FrmSNA12.Tag = "Freeze"
                    FrmSNA12.ShowDialog(Me)
                End If

            Case 4, 5, 6

                Dim FrmSNA13 As New FrmSNA13

                GSearch(7) = ""
                tCodeInv = -1
                New_Edit(7) = Users_CheckL(72)

                If LData = "" Then
                    If Users_Check(10) = True Then
                        FrmSNA13.Show(Me)
                    Else
                        FrmSNA13.ShowDialog(Me)
                    End If
                Else
                    FrmSNA13.Tag = "Freeze"
                    FrmSNA13.ShowDialog(Me)
                End If

            Case 7, 8

                Dim FrmSNA20 As New FrmSNA20

                GSearch(11) = ""
                tCodeInv = -1
                New_Edit(18) = Users_CheckL(102)

                If LData = "" Then
                    If Users_Check(10) = True Then
                        FrmSNA20.Show(Me)
                    Else
                        FrmSNA20.ShowDialog(Me)
                    End If
                Else
                    FrmSNA20.Tag = "Freeze"
                    FrmSNA20.ShowDialog(Me)
                End If

            Case 10

                Dim FrmBNA3 As New FrmBNA3

                GSearch(12) = ""
                tCodeInv = 10
                New_Edit(2) = Users_CheckL(52)

                If LData = "" Then
                    If Users_Check(10) = True Then
                        FrmBNA3.Show(Me)
                    Else
                        FrmBNA3.ShowDialog(Me)
                    End If
                Else
                    FrmBNA3.Tag = "Freeze"
                    FrmBNA3.ShowDialog(Me)
                End If

            Case 11, 12, 13, 14, 15

                Dim FrmSNA50 As New FrmSNA50

                GSearch(13) = ""
                tCodeInv = -1
                New_Edit(17) = Users_CheckL(112)

                If LData = "" Then
                    If Users_Check(10) = True Then
                        FrmSNA50.Show(Me)
                    Else
                        FrmSNA50.ShowDialog(Me)
                    End If
                Else
                    FrmSNA50.Tag = "Freeze"
                    FrmSNA50.ShowDialog(Me)
                End If

            Case 16, 17, 18

                Dim FrmSNA30 As New FrmSNA30

                GSearch(14) = ""
                tCodeInv = -1
                New_Edit(15) = Users_CheckL(82)

                If LData = "" Then
                    If Users_Check(10) = True Then
                        FrmSNA30.Show(Me)
                    Else
                        FrmSNA30.ShowDialog(Me)
                    End If
                Else
                    FrmSNA30.Tag = "Freeze"
                    FrmSNA30.ShowDialog(Me)
                End If

            Case 20, 21, 22

                Dim FrmSNA40 As New FrmSNA40

                GSearch(17) = ""
                tCodeInv = -1
                New_Edit(16) = Users_CheckL(92)

                If LData = "" Then
                    If Users_Check(10) = True Then
                        FrmSNA40.Show(Me)
                    Else
                        FrmSNA40.ShowDialog(Me)
                    End If
                Else
                    FrmSNA40.Tag = "Freeze"
                    FrmSNA40.ShowDialog(Me)
                End If

            Case 38, 39

                Dim FrmSNA80 As New FrmSNA80

                GSearch(21) = ""
                tCodeInv = -1
                ' Unlike the other cases, this edit flag comes from Users_EmpChk instead of
                ' Users_CheckL.
                New_Edit(33) = Users_EmpChk(82)

                If LData = "" Then
                    If Users_Check(10) = True Then
                        FrmSNA80.Show(Me)
                    Else
                        FrmSNA80.ShowDialog(Me)
                    End If
                Else
                    FrmSNA80.Tag = "Freeze"
                    FrmSNA80.ShowDialog(Me)
                End If

        End Select

        ' Restores the connection that the switch at the top replaced.
        If LData <> "" Then GeneralConnection(DataName, False)

    End Sub

    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown

        ' SuppressKeyPress stops Enter from moving the grid to the next row, so the row that opens
        ' is the one that was current.
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Open_Form(False)
        End If

    End Sub

    Private Sub DG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick

        ' Guarded on RowCount so that double-clicking an empty grid does not try to read a current
        ' row.
        If DG.RowCount > 0 Then Open_Form(False)

    End Sub

    Private Sub OldDG_KeyDown(sender As Object, e As KeyEventArgs) Handles OldDG.KeyDown

        If e.KeyCode = Keys.Enter And OldDG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Open_Form(True)
        End If

    End Sub

    Private Sub OldDG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles OldDG.CellDoubleClick

        If OldDG.RowCount > 0 Then Open_Form(True)

    End Sub

    ''' <summary>
    ''' Records which grid was used last, for print, export and report.
    ''' </summary>
    Private Sub DG_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellClick
        Index = 0
    End Sub

    Private Sub OldDG_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles OldDG.CellClick
        Index = 1
    End Sub

    ''' <summary>
    ''' Handles formatting events from both grids and sets both grids' styles every time: cyan rows
    ''' with white alternating rows.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting, OldDG.CellFormatting

        DG.DefaultCellStyle.BackColor = Color.Cyan
        OldDG.DefaultCellStyle.BackColor = Color.Cyan

        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
        OldDG.AlternatingRowsDefaultCellStyle.BackColor = Color.White

    End Sub

End Class
