''' <summary>
''' Lists stock records from StockAB in the grid DG and shows a row count and summed quantities
''' beneath it. The list is filtered by the search boxes, combos, check boxes, a serial lookup and
''' an external filter dialog. Loading runs Auto_Size (captions, then Get_Fields to fill the
''' parallel column lists), then Read_Table to turn those lists into the select list STable, then
''' Flex_Ref, which builds SWhere through Reading_Record, loads DT and recomputes totals. Each of
''' these steps reads what the one before it built, so they must run in that order. Is_SP keeps
''' control events from refreshing during load, Limit caps rows until P07 clears it, and TSFilter
''' and SBar carry extra clauses into every later query.
''' </summary>
Public Class FrmBAE1
    ''' <summary>
    ''' Reused for the aggregate, lookup and report queries; each caller empties it with DS.Clear()
    ''' after reading, so the next query into the same table name starts without old rows.
    ''' </summary>
    Dim DS As New DataSet
    Dim DT As New DataTable
    ''' <summary>
    ''' Stays False while Me_Load fills the combos and sets SalePrice, so their change handlers and
    ''' Flex_Ref do nothing until the column list is ready.
    ''' </summary>
    Dim Is_SP As Boolean = False
    Dim Width_List As New ListBox, Field_List As New ListBox, Serial_List As New ListBox
    ''' <summary>
    ''' Inserted straight after SELECT, so " Top 200" caps the grid at 200 rows; an empty string
    ''' means no cap, which Flex_Ref then turns into " Top 20000000".
    ''' </summary>
    Dim Limit As String = " Top 200", Caption1_List As New ListBox, Caption2_List As New ListBox
    ''' <summary>
    ''' TSFilter holds the clause returned by the filter dialog and is appended after SWhere; SBar
    ''' holds the serial search clause built in Serial_KeyDown; STable is the comma-separated column
    ''' list from Read_Table.
    ''' </summary>
    Dim TSFilter As String, SWhere As String, STable As String, SBar As String

    ''' <summary>
    ''' Doubles each single quote so typed text stays inside a quoted SQL literal; for example
    ''' O'Neil becomes O''Neil.
    ''' </summary>
    Private Function Sql_Text(ByVal S As String) As String
        Return Replace(S, "'", "''")
    End Function

    ''' <summary>
    ''' Convert.ToString turns Nothing and DBNull into an empty string, so missing grid values
    ''' become '' in the query rather than raising an error.
    ''' </summary>
    Private Function Sql_Value(ByVal V As Object) As String
        Return Sql_Text(Convert.ToString(V))
    End Function

    ''' <summary>
    ''' Fills every caption and tooltip from the indexed text tables TWarehouses01 and LCommand, so
    ''' those tables must already be loaded; Auto_Size calls Read_TWarehouses(1) just before this.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)

        Me.Text = TWarehouses01(98) + " ..."

        Label4.Text = TWarehouses01(7) + " : "

        Label5.Text = TWarehouses01(8) + " : "

        Label2.Text = TWarehouses01(11) + " : "

        Label3.Text = TWarehouses01(10) + " : "

        Label8.Text = TWarehouses01(19) + " : "

        Label9.Text = TWarehouses01(13) + " : "

        Label10.Text = TWarehouses01(17) + " : "

        Label1.Text = TWarehouses01(64) + " : "

        Label6.Text = TWarehouses01(36) + " : "

        Label7.Text = TWarehouses01(99) + " : "

        Check4.Text = TWarehouses01(100)

        Check3.Text = TWarehouses01(101)

        Check1.Text = TWarehouses01(102)

        Check5.Text = TWarehouses01(103)

        Check6.Text = TWarehouses01(104)

        Check2.Text = TWarehouses01(105)

        TQty.ToolTipText = TWarehouses01(106)

        QtyIn.ToolTipText = TWarehouses01(46)
        QtyOut.ToolTipText = TWarehouses01(47)
        QtyNow.ToolTipText = TWarehouses01(48)

        ' The group box caption is padded with a space on each side; several buttons take their
        ' text and tooltip from different entries.
        GroupBox1.Text = " " + LCommand(24) + " "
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
        P09.ToolTipText = LCommand(20)  'Excel

        P11.Text = LCommand(13)
        P11.ToolTipText = LCommand(42)

        P12.Text = LCommand(17)
        P12.ToolTipText = LCommand(18)
        P13.Text = LCommand(40)
        P13.ToolTipText = LCommand(41)
    End Sub

    ''' <summary>
    ''' Builds the whole WHERE clause into S1 (passed ByRef, so Flex_Ref's SWhere receives it).
    ''' Every text filter is a Like '%...%' test, so an empty box becomes Like '%%' and only
    ''' excludes NULL values. With On Error Resume Next, a failing statement is skipped and the
    ''' clause built so far is kept.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        ' Example: SCode "A1" and an empty SName give " Where [Code] Like '%A1%' And ([NameA] Like
        ' '%%' Or [NameE] Like '%%') ...". SType is matched against Type1, Type2 or GCode, and
        ' SBar and SSP(1) are appended after these base tests.
        S1 = " Where [Code] Like '%" + Sql_Text(SCode.Text) + "%' And ([NameA] Like '%" + Sql_Text(SName.Text) + "%' Or [NameE] Like '%" + Sql_Text(SName.Text) + "%') " +
            "And [Quality] Like '%" + Sql_Text(Quality.Text) + "%' And [Color] Like '%" + Sql_Text(SColor.Text) + "%' And [Mensure] Like '%" + Sql_Text(Mensure.Text) + "%' " +
            "And ([Type1] Like '%" + Sql_Text(SType.Text) + "%' Or [Type2] Like '%" + Sql_Text(SType.Text) + "%' Or [GCode] Like '%" + Sql_Text(SType.Text) + "%')" + SBar + SSP(1)

        ' Check seller
        If Users_Check(20) = True Then S1 = S1 + " And B_Mensure = ''"

        ' Check NoTK
        If NoTK.Text <> "" Then S1 = S1 + " And [NoTK] = '" + Sql_Text(NoTK.Text) + "'"

        ' Check Group
        If SGroup.Text <> "" Then S1 = S1 + " And [SGroup] = '" + Sql_Text(SGroup.Text) + "'"

        ' Check Part Name
        If Filter_Parts(6) = "" And Users_EmpChk(20) = False Then
            ' When no prepared part filter exists and Users_EmpChk(20) is False, rows must carry
            ' the user's part name or a blank NoTK. When a prepared filter exists it is appended
            ' instead. When Users_EmpChk(20) is True, no part restriction is added at all.
            S1 = S1 + " And ([NoTK] = '" + Sql_Value(Users_PartName) + "' Or NoTK = '')"
        ElseIf Users_EmpChk(20) = False Then
            S1 = S1 + Filter_Parts(6)
        End If

        ' Check Selected
        If Check4.Checked = True Then S1 = S1 + " And [SSelect] = 'X'"

        ' Check Defualt
        If Check2.Checked = True And DatabaseType <> 1 Then S1 = S1 + " And [DefType] = 'True'"
        ' DatabaseType 1 compares these flag columns with bare True/False literals, while every
        ' other type compares them with the quoted text 'True' or 'False'. The same split appears
        ' for Gather and for Check6.
        If Check2.Checked = True And DatabaseType = 1 Then S1 = S1 + " And [DefType] = True"

        ' Check Gather
        If Check3.Checked = True And DatabaseType <> 1 Then S1 = S1 + " And [Gather] = 'True'"
        If Check3.Checked = True And DatabaseType = 1 Then S1 = S1 + " And [Gather] = True"

        ' Check DefType Persent
        If Check6.Checked = True And DatabaseType <> 1 Then S1 = S1 + " And [DefType] = 'False'"
        If Check6.Checked = True And DatabaseType = 1 Then S1 = S1 + " And [DefType] = False"

        ' Negative Items
        If Check5.Checked = True Then S1 = S1 + " And [NoPec] = '0' And [NumNow1] < [NumLow]"

        ' Insert Items
        If Check1.Checked = True Then S1 = S1 + " And ([NumNow1] <> 0 Or [NumNow2] <> 0 Or [B_NumNow1] <> 0)"

        ' Simple Products
        If Is_SP = False Then S1 = S1 + " And [Number] = 0"

        ' Runs last so Replace_Sql sees every clause appended above; DatabaseType 1 keeps the text
        ' unchanged.
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub

    ''' <summary>
    ''' Rebuilds STable from Field_List starting at index 1, since UUID at index 0 is selected
    ''' separately by Flex_Ref. Entries are joined with ", " in list order, which keeps grid column
    ''' positions equal to list indices. It also rewrites the caption lists for the price columns,
    ''' so it must run after Get_Fields and again whenever SalePrice changes.
    ''' </summary>
    Private Sub Read_Table()
        STable = ""

        ' Get_Prices sets SPrice1, SPrice2 and SPrice3 for the chosen price list, which the three
        ' Price branches below read.
        Get_Prices(SalePrice.Text)

        For I As Integer = 1 To Field_List.Items.Count - 1
            If STable <> "" Then STable = STable + ", "

            If Field_List.Items(I) = "Price1" Then
                ' Example: if SPrice1 held "Sale01" and Users_Digits were 2, this adds
                ' "Round([Sale01], 2) AS Price1". The alias keeps the grid column name fixed while
                ' the source column follows SalePrice, and the caption becomes the selected price
                ' name with kind "R".
                STable = STable + "Round([" + SPrice1 + "], " & Users_Digits & ") AS Price1"
                Caption2_List.Items(I) = SalePrice.Text
                Caption1_List.Items(I) = "R"
            ElseIf Field_List.Items(I) = "Price2" Then
                STable = STable + "Round([" + SPrice2 + "], " & Users_Digits & ") AS Price2"
                Caption2_List.Items(I) = SalePrice.Text
                Caption1_List.Items(I) = "R"
            ElseIf Field_List.Items(I) = "Price3" Then
                STable = STable + "Round([" + SPrice3 + "], " & Users_Digits & ") AS Price3"
                Caption2_List.Items(I) = SalePrice.Text
                Caption1_List.Items(I) = "R"
            ElseIf Field_List.Items(I) = "SNoPec" Then
                If DatabaseType = 1 Then
                    ' A NoPec value of '0' shows ProductType2(0); any other value, including
                    ' unexpected ones, shows ProductType2(1). IIf is used for DatabaseType 1 and
                    ' CASE for the others.
                    STable = STable + "IIf ([NoPec] = '0', '" + ProductType2(0) + "', '" + ProductType2(1) + "') AS SNoPec"
                Else
                    STable = STable + "CASE [NoPec] WHEN '0' THEN '" + ProductType2(0) + "' ELSE '" + ProductType2(1) + "' END AS SNoPec"
                End If
            ElseIf Field_List.Items(I) = "SRMoney" Then
                If DatabaseType = 1 Then
                    ' Nested IIf maps RMoney codes '0' to '3' onto UnitPrice2(13) to
                    ' UnitPrice2(16) and anything else onto UnitPrice2(17); for example '2' gives
                    ' UnitPrice2(15). The CASE form below produces the same mapping.
                    STable = STable + "IIf ([RMoney] = '0', '" + UnitPrice2(13) + "', IIf([RMoney] = '1', '" + UnitPrice2(14) + "', IIf([RMoney] = '2', '" + UnitPrice2(15) + "', IIf([RMoney] = '3', '" + UnitPrice2(16) + "', '" + UnitPrice2(17) + "')))) AS SRMoney"
                Else
                    STable = STable + "CASE [RMoney] WHEN '0' THEN '" + UnitPrice2(13) + "' WHEN '1' THEN '" + UnitPrice2(14) + "' WHEN '2' THEN '" + UnitPrice2(15) + "' WHEN '3' THEN '" + UnitPrice2(16) + "' ELSE '" + UnitPrice2(17) + "' END AS SRMoney"
                End If
            Else
                ' Columns whose caption kind is "Q" are rounded to 3 decimals in the query; all
                ' other columns are selected as they are.
                If Caption1_List.Items(I) = "Q" Then
                    STable = STable + "Round([" & Field_List.Items(I) & "], 3)"
                Else
                    STable = STable + "[" & Field_List.Items(I) & "]"
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Resets the five parallel lists, seeds index 0 with UUID at width 0 (hidden) and serial "0",
    ''' and lets Read_Records append the configured columns for record set 105. It then hides
    ''' columns the user may not see by setting their width to 0, keeping them in the lists so the
    ''' indices still match the grid.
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

        ' Appends after the UUID seed, so the first configured field lands at index 1, matching
        ' its position after [UUID] in Flex_Ref's SELECT.
        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 105)

        ' Stock Fields ========================================================================================
        For I As Integer = 0 To Field_List.Items.Count - 1
            ' Without Users_CheckL(16), the Num*, FNum* and B_Num* quantity columns are hidden.
            If Users_CheckL(16) = False Then
                If Field_List.Items(I) = "NumIn1" Or Field_List.Items(I) = "NumOut1" Or Field_List.Items(I) = "NumNow1" Or
                    Field_List.Items(I) = "FNum1" Or Field_List.Items(I) = "NumIn2" Or Field_List.Items(I) = "NumOut2" Or
                    Field_List.Items(I) = "NumNow2" Or Field_List.Items(I) = "FNum2" Or Field_List.Items(I) = "B_NumIn1" Or
                    Field_List.Items(I) = "B_NumOut1" Or Field_List.Items(I) = "B_NumNow1" Or Field_List.Items(I) = "B_FNum1" Then Width_List.Items(I) = 0
            End If

            ' Without Users_CheckL(17), the Pur*, PurF* and B_Pur* columns are hidden.
            If Users_CheckL(17) = False Then
                If Field_List.Items(I) = "Pur01" Or Field_List.Items(I) = "Pur02" Or Field_List.Items(I) = "Pur03" Or
                    Field_List.Items(I) = "Pur04" Or Field_List.Items(I) = "Pur05" Or Field_List.Items(I) = "Pur06" Or
                    Field_List.Items(I) = "Pur11" Or Field_List.Items(I) = "Pur12" Or Field_List.Items(I) = "Pur13" Or
                    Field_List.Items(I) = "Pur14" Or Field_List.Items(I) = "Pur15" Or Field_List.Items(I) = "Pur16" Or
                    Field_List.Items(I) = "B_Pur01" Or Field_List.Items(I) = "B_Pur02" Or Field_List.Items(I) = "B_Pur03" Or
                    Field_List.Items(I) = "B_Pur04" Or Field_List.Items(I) = "B_Pur05" Or Field_List.Items(I) = "B_Pur06" Or
                    Field_List.Items(I) = "PurF11" Or Field_List.Items(I) = "PurF12" Or Field_List.Items(I) = "PurF21" Or Field_List.Items(I) = "PurF22" Or
                    Field_List.Items(I) = "B_PurF11" Or Field_List.Items(I) = "B_PurF12" Then Width_List.Items(I) = 0
            End If

            ' Without Users_CheckL(18), the Sale*, the L/O/W/A Sale columns and their B_ forms are
            ' hidden.
            If Users_CheckL(18) = False Then
                If Field_List.Items(I) = "Sale01" Or Field_List.Items(I) = "Sale02" Or Field_List.Items(I) = "Sale03" Or
                    Field_List.Items(I) = "Sale04" Or Field_List.Items(I) = "Sale05" Or Field_List.Items(I) = "Sale06" Or
                    Field_List.Items(I) = "Sale11" Or Field_List.Items(I) = "Sale12" Or Field_List.Items(I) = "Sale13" Or
                    Field_List.Items(I) = "Sale14" Or Field_List.Items(I) = "Sale15" Or Field_List.Items(I) = "Sale16" Or
                    Field_List.Items(I) = "B_Sale01" Or Field_List.Items(I) = "B_Sale02" Or Field_List.Items(I) = "B_Sale03" Or
                    Field_List.Items(I) = "B_Sale04" Or Field_List.Items(I) = "B_Sale05" Or Field_List.Items(I) = "B_Sale06" Or
                    Field_List.Items(I) = "LSale1" Or Field_List.Items(I) = "OSale1" Or Field_List.Items(I) = "WSale1" Or Field_List.Items(I) = "ASale1" Or
                    Field_List.Items(I) = "LSale2" Or Field_List.Items(I) = "OSale2" Or Field_List.Items(I) = "WSale2" Or Field_List.Items(I) = "ASale2" Or
                    Field_List.Items(I) = "B_LSale1" Or Field_List.Items(I) = "B_OSale1" Or Field_List.Items(I) = "B_WSale1" Or Field_List.Items(I) = "B_ASale1" Then Width_List.Items(I) = 0
            End If

            ' The three price columns are hidden only when both permissions 17 and 18 are missing;
            ' either one is enough to show them.
            If Users_CheckL(17) = False And Users_CheckL(18) = False Then
                If Field_List.Items(I) = "Price1" Or Field_List.Items(I) = "Price2" Or Field_List.Items(I) = "Price3" Then Width_List.Items(I) = 0
            End If

            ' Users_Check(9) False hides the second-set columns together with the listed B_
            ' columns, Type2, Price2, Price3 and Gcode. A column hidden by more than one rule
            ' simply stays at width 0.
            If Users_Check(9) = False Then
                If Field_List.Items(I) = "NumIn2" Or Field_List.Items(I) = "NumOut2" Or Field_List.Items(I) = "NumNow2" Or
                    Field_List.Items(I) = "FNum2" Or Field_List.Items(I) = "Price2" Or Field_List.Items(I) = "Type2" Or
                    Field_List.Items(I) = "B_NumIn1" Or Field_List.Items(I) = "B_NumOut1" Or Field_List.Items(I) = "B_NumNow1" Or
                    Field_List.Items(I) = "B_FNum1" Or Field_List.Items(I) = "Price3" Or Field_List.Items(I) = "Gcode" Or
                    Field_List.Items(I) = "B_Pur12" Or Field_List.Items(I) = "B_Pur13" Then Width_List.Items(I) = 0
            End If
        Next
    End Sub

    ''' <summary>
    ''' Loads the text table before C_Labels reads it and builds the column lists before Me_Load
    ''' calls Read_Table. It then places the form 20 pixels in from the main window; for example, a
    ''' toolbar 1200 wide gives a form 1160 wide, leaving 20 on each side.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Read_TWarehouses(1)

        C_Labels()

        Get_Fields()

        Me.Top = 20
        Me.Left = 20
        Me.Width = My.Forms.FrmMain.ToolStrip1.Width - 40
        Me.Height = My.Forms.FrmMain.Height - 40
    End Sub

    ''' <summary>
    ''' Splits SubTotal's width into four equal labels; "/" yields a Double that is converted to
    ''' Integer with banker's rounding, so a width of 802 gives 200.5 and then 200 for each label.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        TQty.Width = SubTotal.Width / 4
        QtyIn.Width = SubTotal.Width / 4
        QtyOut.Width = SubTotal.Width / 4
        QtyNow.Width = SubTotal.Width / 4
    End Sub

    ''' <summary>
    ''' P05 (new record) depends only on permission 13; the other actions need at least one grid row
    ''' and their own permission. P08 is assigned after the If, so it follows Users_CheckL(0)
    ''' whether or not rows exist.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_CheckL(13)

        If DG.RowCount > 0 Then
            P03.Enabled = Users_CheckL(14)
            P04.Enabled = Users_CheckL(12)
            P06.Enabled = Users_CheckL(15)
            P09.Enabled = Users_CheckL(15)
            P11.Enabled = Users_CheckL(161)
            P12.Enabled = Users_CheckL(15)
            P13.Enabled = Users_CheckL(12)
        Else
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P13.Enabled = False
            P11.Enabled = False
            P12.Enabled = False
        End If

        P08.Enabled = Users_CheckL(0)   'Filter Fields

        ' Ties clipboard copying to P06's state, so a user who cannot use that command also cannot
        ' copy grid contents with the keyboard.
        If P06.Enabled = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub

    ''' <summary>
    ''' Returns at once while Is_SP is False. Otherwise it detaches the grid, rebuilds SWhere,
    ''' reloads DT with Limit applied, rebinds, refreshes button states and captions, and
    ''' recalculates the totals line.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP = False Then Exit Sub

        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Cursor = Cursors.WaitCursor

        Reading_Record(SWhere)
        ' Example with the default limit: "SELECT Top 200 [UUID], <STable> FROM StockAB Where ...
        ' <TSFilter> Order By [SGroup], [Code]".
        Read_To_DataTable("SELECT" + Limit + " [UUID], " + STable + " FROM StockAB" + SWhere + TSFilter + " Order By [SGroup], [Code]", DT)

        ' Fast Search
        GSearch(4) = "SELECT" + Limit + " [UUID] FROM StockAB" + SWhere + TSFilter + " Order By [SGroup], [Code]"

        If DatabaseType <> 1 Then GSearch(4) = Replace_Sql(GSearch(4))

        DG.DataSource = DT

        S_Enabled()

        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)

        If DG.RowCount > 0 Then
            ' After P07 empties Limit, this gives the subquery below a TOP clause to go with its
            ' Order By. It changes the field itself, so later refreshes also use " Top 20000000".
            If Limit = "" Then Limit = " Top 20000000"

            ' Counts the rows actually loaded, so with the default limit the count is at most 200.
            TQty.Text = TWarehouses01(106) + " : " & DG.Rows.Count

            ' Sums over the same limited, ordered rows the grid shows, so the totals match the
            ' visible list. "In" totals add the FNum opening column to the In column; for example,
            ' rows with FNum1 5 and NumIn1 10, then 0 and 3, give SNumIn1 = 18.
            Read_To_DataSet("Select Sum([FNum1] + [NumIn1]) AS SNumIn1, Sum([FNum2] + [NumIn2]) AS SNumIn2, Sum([B_FNum1] + [B_NumIn1]) AS SNumIn3, Sum([NumOut1]) AS SNumOut1, Sum([NumOut2]) AS SNumOut2, Sum([B_NumOut1]) AS SNumOut3, Sum([NumNow1]) AS SNumNow1, Sum([NumNow2]) AS SNumNow2, Sum([B_NumNow1]) AS SNumNow3 From (Select" + Limit + " * From [StockAB]" + SWhere + TSFilter + " Order By [SGroup], [Code]) AS STable", "StockAB", DS)
            If DS.Tables("StockAB").Rows.Count > 0 Then
                QtyIn.Text = TWarehouses01(46) + " : "
                ' Val of the text turns a NULL sum (empty string) into 0; each of the three groups
                ' is rounded to 3 places and joined with " ^ ", for example "... : 18 ^ 0 ^ 2.5".
                QtyIn.Text += Math.Round(Val(DS.Tables("StockAB").Rows(0)("SNumIn1").ToString), 3) & " ^ "
                QtyIn.Text += Math.Round(Val(DS.Tables("StockAB").Rows(0)("SNumIn2").ToString), 3) & " ^ "
                QtyIn.Text &= Math.Round(Val(DS.Tables("StockAB").Rows(0)("SNumIn3").ToString), 3)

                QtyOut.Text = TWarehouses01(47) + " : "
                QtyOut.Text += Math.Round(Val(DS.Tables("StockAB").Rows(0)("SNumOut1").ToString), 3) & " ^ "
                QtyOut.Text += Math.Round(Val(DS.Tables("StockAB").Rows(0)("SNumOut2").ToString), 3) & " ^ "
                QtyOut.Text &= Math.Round(Val(DS.Tables("StockAB").Rows(0)("SNumOut3").ToString), 3)

                QtyNow.Text = TWarehouses01(48) + " : "
                QtyNow.Text += Math.Round(Val(DS.Tables("StockAB").Rows(0)("SNumNow1").ToString), 3) & " ^ "
                QtyNow.Text += Math.Round(Val(DS.Tables("StockAB").Rows(0)("SNumNow2").ToString), 3) & " ^ "
                QtyNow.Text &= Math.Round(Val(DS.Tables("StockAB").Rows(0)("SNumNow3").ToString), 3)
            Else
                QtyIn.Text = TWarehouses01(46) + " : " + "0"
                QtyOut.Text = TWarehouses01(47) + " : " + "0"
                QtyNow.Text = TWarehouses01(48) + " : " + "0"
            End If
            ' DataSet.Clear removes the rows but keeps the "StockAB" table for the next read.
            DS.Clear()
        Else
            TQty.Text = TWarehouses01(106) + " : " + "0"
            QtyIn.Text = TWarehouses01(46) + " : " + "0"
            QtyOut.Text = TWarehouses01(47) + " : " + "0"
            QtyNow.Text = TWarehouses01(48) + " : " + "0"
        End If

        Cursor = Cursors.Default
    End Sub

    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Sets plain rows to violet and alternating rows to white; the same values are written on
        ' every cell formatting event.
        DG.DefaultCellStyle.BackColor = Color.Violet
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the form and F5 reloads the list with the current filters.
        If e.KeyCode = Keys.Escape Then
            Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Sets [SSelect] to blank through UpDateData with an empty condition argument before
        ' anything is listed; DG_Click toggles the same column and Check4 filters on it.
        UpDateData("Stock_A", "[SSelect] = ''", "")

        ' The combos below fill while Is_SP is False, so their change events don't start a refresh
        ' before STable exists.
        Is_SP = False

        Read_SGroup(SGroup)

        Read_SType(SType)

        TSFilter = ""
        Read_TSale(SalePrice, False)

        Auto_Size()

        ' Read Defult Price
        SalePrice.SelectedIndex = Users_ItmPrice

        Is_SP = True

        Read_Text(SColor, "Stock_A", "Color")

        SBar = ""

        Read_Text(Mensure, "Stock_A", "Mensure")

        Read_PartName(NoTK, "Stock_A", "NoTK")

        ' Must follow Auto_Size's Get_Fields and the SalePrice selection, since the price columns
        ' read both.
        Read_Table()

        Flex_Ref()
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Empties the grid's table when the form closes.
        DT.Clear()
    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Close()
    End Sub

    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        ' Record set 105 tells the filter dialog which column set to offer; it returns its clause
        ' in the shared SFilter and signals acceptance through PassGo.
        T_NumRec = 105

        My.Forms.FrmFilterE.ShowDialog(Me)

        If PassGo = True Then
            ' The accepted clause replaces the previous TSFilter and is appended after SWhere in
            ' every later query until changed again.
            TSFilter = SFilter

            Flex_Ref()
        End If
    End Sub

    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        On Error Resume Next
        ' Nothing is deleted when Check_Sync reports True. When Users_Check(1) asks for
        ' confirmation, 6 is the MsgBox value for Yes; without that setting the answer is taken as
        ' Yes.
        If Check_Sync(True) = True Then Exit Sub

        If Users_Check(1) = True Then
            T_NumRec = MsgBox(LMessage(6), vbCritical + vbYesNo, STitle)
        Else
            T_NumRec = 6 'Yes
        End If

        If T_NumRec = 6 Then ' Yes
            Cursor = Cursors.WaitCursor

            Open_Net()

            ' Each selected row passes two checks before deletion: Check_For_PartName on its
            ' column 92 value, then a lookup of its column 1 value in Stock_G; a match there
            ' blocks deletion and shows message 108.
            For Each Row As DataGridViewRow In DG.SelectedRows
                PassGo = True

                If Check_For_PartName(DG.Item(92, Row.Index).Value, True) = False Then
                    MsgBox(LMessage(229), vbExclamation, STitle)
                Else
                    If PassGo = True Then
                        ' Stock G Balance
                        Read_To_DataSet("SELECT * FROM Stock_G Where [Code] = '" & Sql_Value(DG.Item(1, Row.Index).Value) & "'", "Stock_G", DS)
                        If DS.Tables("Stock_G").Rows.Count > 0 Then PassGo = False
                        DS.Clear()
                    End If

                    If PassGo = True Then
                        Last_UUID_History = DG.Item(0, Row.Index).Value
                        ' Records a history entry for the row before its data is removed, and
                        ' Close_History ends it after the deletes.
                        History_Check(16, DG.Item(1, Row.Index).Value, DG.Item(4, Row.Index).Value, DG.Item(2, Row.Index).Value)

                        ' Clearing Err first means Err.Number after the five deletes reflects only
                        ' them; under On Error Resume Next any failure keeps the row in the grid
                        ' and shows its description.
                        Err.Clear()
                        ' Removes the record from Stock_A by UUID and its linked rows from Stock_B
                        ' and Stock_C by UUID. Stock_C rows are also removed by code, and Stock_D
                        ' rows with this CodeB are removed except those whose CodeA is 'AA'.
                        DataDelete("Stock_A", " Where [UUID] = '" & Sql_Value(DG.Item(0, Row.Index).Value) & "'", DG.Item(1, Row.Index).Value, "", 0, False)
                        DataDelete("Stock_B", " Where B_UUID = '" & Sql_Value(DG.Item(0, Row.Index).Value) & "'", DG.Item(1, Row.Index).Value, "", 0, False)
                        DataDelete("Stock_C", " Where C_UUID = '" & Sql_Value(DG.Item(0, Row.Index).Value) & "'", DG.Item(1, Row.Index).Value, "", 0, False)
                        DataDelete("Stock_C", " Where [Code] = '" & Sql_Value(DG.Item(1, Row.Index).Value) & "'", DG.Item(1, Row.Index).Value, "", 0, False)
                        DataDelete("Stock_D", " Where [CodeB] = '" & Sql_Value(DG.Item(1, Row.Index).Value) & "' And [CodeA] <> 'AA'", DG.Item(1, Row.Index).Value, "", 0, False)

                        If Err.Number = 0 Then
                            DG.Rows.RemoveAt(Row.Index)
                        Else
                            MsgBox(Err.Description, vbExclamation, STitle)
                            Err.Clear()
                        End If
                        Close_History()
                    Else
                        MsgBox(LMessage(108), vbExclamation, STitle)
                    End If

                    ' Lets the window repaint between rows during a long multi-row delete.
                    Application.DoEvents()
                End If
            Next

            S_Enabled()

            Close_Net()

            Cursor = Cursors.Default

            ' Recomputes the count and totals in the same way as Flex_Ref, without reloading the
            ' grid; a change to that totals query needs the same change here.
            If DG.RowCount > 0 Then
                If Limit = "" Then Limit = " Top 20000000"

                TQty.Text = TWarehouses01(106) + " : " & DG.Rows.Count

                Read_To_DataSet("Select Sum([FNum1] + [NumIn1]) AS SNumIn1, Sum([FNum2] + [NumIn2]) AS SNumIn2, Sum([B_FNum1] + [B_NumIn1]) AS SNumIn3, Sum([NumOut1]) AS SNumOut1, Sum([NumOut2]) AS SNumOut2, Sum([B_NumOut1]) AS SNumOut3, Sum([NumNow1]) AS SNumNow1, Sum([NumNow2]) AS SNumNow2, Sum([B_NumNow1]) AS SNumNow3 From (Select" + Limit + " * From [StockAB]" + SWhere + TSFilter + " Order By [SGroup], [Code]) AS STable", "StockAB", DS)
                If DS.Tables("StockAB").Rows.Count > 0 Then
                    QtyIn.Text = TWarehouses01(46) + " : "
                    QtyIn.Text += Math.Round(Val(DS.Tables("StockAB").Rows(0)("SNumIn1").ToString), 3) & " ^ "
                    QtyIn.Text += Math.Round(Val(DS.Tables("StockAB").Rows(0)("SNumIn2").ToString), 3) & " ^ "
                    QtyIn.Text &= Math.Round(Val(DS.Tables("StockAB").Rows(0)("SNumIn3").ToString), 3)

                    QtyOut.Text = TWarehouses01(47) + " : "
                    QtyOut.Text += Math.Round(Val(DS.Tables("StockAB").Rows(0)("SNumOut1").ToString), 3) & " ^ "
                    QtyOut.Text += Math.Round(Val(DS.Tables("StockAB").Rows(0)("SNumOut2").ToString), 3) & " ^ "
                    QtyOut.Text &= Math.Round(Val(DS.Tables("StockAB").Rows(0)("SNumOut3").ToString), 3)

                    QtyNow.Text = TWarehouses01(48) + " : "
                    QtyNow.Text += Math.Round(Val(DS.Tables("StockAB").Rows(0)("SNumNow1").ToString), 3) & " ^ "
                    QtyNow.Text += Math.Round(Val(DS.Tables("StockAB").Rows(0)("SNumNow2").ToString), 3) & " ^ "
                    QtyNow.Text &= Math.Round(Val(DS.Tables("StockAB").Rows(0)("SNumNow3").ToString), 3)
                Else
                    QtyIn.Text = TWarehouses01(46) + " : " + "0"
                    QtyOut.Text = TWarehouses01(47) + " : " + "0"
                    QtyNow.Text = TWarehouses01(48) + " : " + "0"
                End If
                DS.Clear()
            Else
                TQty.Text = TWarehouses01(106) + " : " + "0"
                QtyIn.Text = TWarehouses01(46) + " : " + "0"
                QtyOut.Text = TWarehouses01(47) + " : " + "0"
                QtyNow.Text = TWarehouses01(48) + " : " + "0"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens FrmBNE1 for the current row, from the button or a double-click. Edit rights follow
    ''' P04.Enabled through New_Edit(3), and the list reloads only when the form sets Is_Save(3).
    ''' Users_Check(10) chooses a modeless window instead of a modal one.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub

        Dim FrmX As New FrmBNE1

        DG.Focus()

        tGroup = SGroup.Text

        New_Edit(3) = P04.Enabled

        Is_Save(3) = False

        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value

        If Users_Check(10) = True Then FrmX.Show(Me) Else FrmX.ShowDialog(Me)

        If Is_Save(3) = True Then
            Flex_Ref()
        End If
    End Sub

    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next
        Dim FrmX As New FrmBNE1

        Is_Save(3) = False
        New_Edit(3) = True
        ' An empty T_UUID together with New_Edit(3) = True opens FrmBNE1 for a new record, taking
        ' the current SGroup text as its group.
        T_UUID = ""

        tGroup = SGroup.Text 'New

        If Users_Check(10) = True Then FrmX.Show(Me) Else FrmX.ShowDialog(Me)

        If Is_Save(3) = True Then
            Flex_Ref()
        End If
    End Sub

    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' Header and Footer are shared values read by the printer class; the footer repeats the
        ' count and the three total labels.
        Header = "* " + TWarehouses01(98) + " *"
        Footer = TQty.Text + "    " + QtyIn.Text + "    " + QtyOut.Text + "    " + QtyNow.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        ' Removes the row cap; Flex_Ref then stores " Top 20000000" in Limit if rows are found.
        Limit = ""
        Flex_Ref()
    End Sub

    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        ' Opens the column chooser for record set 105; on acceptance the lists, the column list
        ' and the data are rebuilt in that order, because each step reads the one before.
        T_NumRec = 105

        My.Forms.FrmFixedE.ShowDialog(Me)

        If PassGo = True Then
            Get_Fields()
            Read_Table()
            Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        'Excel
        My.Forms.ExpExcelE.DG = DG
        My.Forms.ExpExcelE.ViewHide = True
        My.Forms.ExpExcelE.ShowDialog(Me)
    End Sub

    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub

        Dim FrmX As New FrmBAE44

        DG.Focus()

        ' Clears the shared colour and group and passes the current row's column 1 value as tCode
        ' to FrmBAE44.
        tColor = ""
        tGroup = ""
        tCode = DG.Item(1, DG.CurrentRow.Index).Value

        If Users_Check(10) = True Then FrmX.Show(Me) Else FrmX.ShowDialog(Me)
    End Sub

    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click
        Get_Prices(SalePrice.Text)
        tTPay = SalePrice.Text

        ' Queries StockAB without Limit, so the report covers every row matching SWhere and
        ' TSFilter, not just the rows shown; tTPay and Get_Prices pass the chosen price list to
        ' report 231.
        Read_To_DataSet("SELECT * FROM StockAB" + SWhere + TSFilter + " Order By [SGroup], [Code]", "StockAB", DS)
        ClassReportE.Print_Crystal(DS, 231, True)
        DS.Clear()
    End Sub

    Private Sub P13_Click(sender As Object, e As EventArgs) Handles P13.Click
        Dim FrmX As New FrmChangeE

        ' Hands the current combined filter to FrmChangeE through the shared SFilter, which the
        ' filter dialog in P02 also writes; the list reloads only on DialogResult.Yes.
        SFilter = SWhere + TSFilter

        If FrmX.ShowDialog(Me) = DialogResult.Yes Then
            Flex_Ref()
        End If
    End Sub

    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown, SName.KeyDown, SType.KeyDown, SGroup.KeyDown, NoTK.KeyDown, Mensure.KeyDown, SColor.KeyDown, Quality.KeyDown
        ' Pressing Enter in any of the eight search fields reloads the list; Quality, SCode and
        ' SName trigger a reload only this way, since they are not in the selection-change
        ' handler.
        If e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub

    Private Sub Serial_KeyDown(sender As Object, e As KeyEventArgs) Handles Serial.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            ' Finds Stock_C rows whose Color equals the typed serial, with NumCode 0 and an empty
            ' Mensure, and which also exist in Stock_A.
            Read_To_DataSet("SELECT Stock_C.Code AS SCode FROM Stock_C INNER JOIN Stock_A ON Stock_C.Code = Stock_A.Code Where Stock_C.Color = '" + Sql_Text(Serial.Text) + "' And Stock_C.NumCode = 0 And Stock_C.Mensure = ''", "Stock", DS)
            SBar = ""
            For I As Integer = 0 To DS.Tables("Stock").Rows.Count - 1
                If SBar = "" Then
                    SBar = " And ("
                Else
                    SBar = SBar + " Or "
                End If
                ' Collects the found codes as exact matches; for example, codes A1 and B2 give "
                ' And ([Code] = 'A1' Or [Code] = 'B2')".
                SBar = SBar + "[Code] = '" + Sql_Text(DS.Tables("Stock").Rows(I)("SCode").ToString) + "'"
            Next

            If SBar <> "" Then
                SBar = SBar + ")"
            Else
                ' With no match in Stock_C, it falls back to a partial match on Serial1, Serial2
                ' or NoTKE. SBar keeps its value and applies to every later refresh until the next
                ' serial search.
                SBar = " And ([Serial1] Like '%" + Sql_Text(Serial.Text) + "%' Or [Serial2] Like '%" + Sql_Text(Serial.Text) + "%' Or [NoTKE] Like '%" + Sql_Text(Serial.Text) + "%')"
            End If
            DS.Clear()

            Flex_Ref()
        End If
    End Sub

    Private Sub Check1_CheckedChanged(sender As Object, e As EventArgs) Handles Check1.CheckedChanged, Check2.CheckedChanged, Check3.CheckedChanged, Check4.CheckedChanged, Check5.CheckedChanged, Check6.CheckedChanged
        ' The check boxes reload the list only after Me_Load has set Is_SP.
        If Is_SP = True Then
            Flex_Ref()
        End If
    End Sub

    Private Sub SGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SGroup.SelectedIndexChanged, SType.SelectedIndexChanged, NoTK.SelectedIndexChanged, Mensure.SelectedIndexChanged, SColor.SelectedIndexChanged
        If Is_SP = True Then
            Flex_Ref()
        End If
    End Sub

    Private Sub SalePrice_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SalePrice.SelectedIndexChanged
        If Is_SP = True Then
            ' The price columns depend on SalePrice, so STable is rebuilt before the reload.
            Read_Table()
            Flex_Ref()
        End If
    End Sub

    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Return And DG.RowCount > 0 Then
            ' SuppressKeyPress stops the grid's own Enter handling, so the current row stays put
            ' while the editor opens like P04 does.
            e.SuppressKeyPress = True
            Dim FrmX As New FrmBNE1
            New_Edit(3) = P04.Enabled
            Is_Save(3) = False
            T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
            If Users_Check(10) = True Then FrmX.Show(Me) Else FrmX.ShowDialog(Me)
            If Is_Save(3) = True Then Flex_Ref()
        End If
    End Sub

    Private Sub DG_Click(sender As Object, e As EventArgs) Handles DG.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub

        ' Toggles the current row's mark between blank and "X", in the database by UUID and in the
        ' grid's last column, which this code treats as the [SSelect] column.
        If DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "" Then
            UpDateData("Stock_A", "[SSelect] = 'X'", " Where UUID = '" & Sql_Value(DG.Item(0, DG.CurrentRow.Index).Value) & "'")
            DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "X"
        Else
            UpDateData("Stock_A", "[SSelect] = ''", " Where UUID = '" & Sql_Value(DG.Item(0, DG.CurrentRow.Index).Value) & "'")
            DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = ""
        End If
    End Sub
End Class
