' Lists stock items from StockAB with filters from text boxes, combo boxes, check boxes, a serial
' search and an optional extra filter, and shows a row count and summed in, out and current
' quantities under the list. On load it fills the choice lists, builds the column lists in
' Get_Fields and the select list in Read_Table, then runs Flex_Ref. Flex_Ref composes the Where
' clause through Reading_Record, reloads DT, binds it to DG and recalculates the totals. STable,
' SWhere, TSFilter, SBar, Limit and Is_SP are shared by these steps. Get_Fields must run before
' Read_Table, because Read_Table walks Field_List and rewrites the caption lists by index.
Imports System.Windows.Forms

Public Class FrmBAA1

    ''' <summary>
    ''' DS is reused for one-off aggregate and lookup queries and is cleared after each use, while
    ''' DT holds the rows bound to DG.
    ''' </summary>
    Private DS As New DataSet
    Private DT As New DataTable

    ''' <summary>
    ''' Stays False while Me_Load fills controls, so the change handlers and Flex_Ref do not query
    ''' before the column and select lists exist.
    ''' </summary>
    Private Is_SP As Boolean = False

    ''' <summary>
    ''' The five ListBoxes are used as parallel lists with one entry per column at the same index:
    ''' Field_List holds the column name, Width_List the width (0 hides it), Caption1_List a type
    ''' code ("R" for price columns, "Q" for columns rounded to 3 decimals), Caption2_List the
    ''' header text and Serial_List the column order.
    ''' </summary>
    Private Width_List As New ListBox
    Private Field_List As New ListBox
    Private Serial_List As New ListBox
    ''' <summary>
    ''' Inserted right after SELECT, so the default query returns at most 200 rows; P07 empties it
    ''' to lift the cap.
    ''' </summary>
    Private Limit As String = " Top 200"
    Private Caption1_List As New ListBox
    Private Caption2_List As New ListBox
    ''' <summary>
    ''' TSFilter holds the extra condition returned by FrmFilterA and is appended after SWhere;
    ''' SWhere is the last Where clause built by Reading_Record; STable is the select list built by
    ''' Read_Table; SBar is the serial search condition built in Serial_KeyDown.
    ''' </summary>
    Private TSFilter As String
    Private SWhere As String
    Private STable As String
    Private SBar As String

    ''' <summary>
    ''' Doubles each single quote so a typed value stays inside its quoted SQL literal, for example
    ''' O'Neil becomes O''Neil.
    ''' </summary>
    Private Function Sql_Text(ByVal S As String) As String

        Return Replace(S, "'", "''")

    End Function

    ''' <summary>
    ''' Fills captions and tooltips from the TWarehouses01 and LCommand text arrays, so
    ''' Read_TWarehouses(1) must run first, as Auto_Size does. Some buttons take their tooltip from
    ''' a different index than their caption.
    ''' </summary>
    Private Sub C_Labels()

        Module08.SetDoubleBuffered(DG)

        Text = TWarehouses01(98) & " ..."

        Label4.Text = TWarehouses01(7) & " : "
        Label5.Text = TWarehouses01(8) & " : "
        Label2.Text = TWarehouses01(11) & " : "
        Label3.Text = TWarehouses01(10) & " : "
        Label8.Text = TWarehouses01(19) & " : "
        Label9.Text = TWarehouses01(13) & " : "
        Label10.Text = TWarehouses01(17) & " : "

        Label1.Text = TWarehouses01(64) & " : "
        Label6.Text = TWarehouses01(36) & " : "
        Label7.Text = TWarehouses01(99) & " : "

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

        P11.Text = LCommand(13)
        P11.ToolTipText = LCommand(42)

        P12.Text = LCommand(17)
        P12.ToolTipText = LCommand(18)

        P13.Text = LCommand(40)
        P13.ToolTipText = LCommand(41)

    End Sub

    ''' <summary>
    ''' Writes the full Where clause into S1 by reference. Each text box becomes a Like '%value%'
    ''' test, so an empty box matches any non-null value in that column.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)

        On Error Resume Next

        ' For example, SCode "A1" gives [Code] Like '%A1%'. SName is matched against NameA or
        ' NameE, and SType against Type1, Type2 or GCode. SBar and SSP(1) are appended unchanged.
        S1 = " Where [Code] Like '%" & Sql_Text(SCode.Text) & "%' And ([NameA] Like '%" & Sql_Text(SName.Text) & "%' Or [NameE] Like '%" & Sql_Text(SName.Text) & "%') And [Quality] Like '%" & Sql_Text(Quality.Text) & "%' And [Color] Like '%" & Sql_Text(SColor.Text) & "%' And [Mensure] Like '%" & Sql_Text(Mensure.Text) & "%' And ([Type1] Like '%" & Sql_Text(SType.Text) & "%' Or [Type2] Like '%" & Sql_Text(SType.Text) & "%' Or [GCode] Like '%" & Sql_Text(SType.Text) & "%')" & SBar & SSP(1)
        If Users_Check(20) = True Then S1 = S1 & " And B_Mensure = ''"
        If NoTK.Text <> "" Then S1 = S1 & " And [NoTK] = '" & Sql_Text(NoTK.Text) & "'"
        If SGroup.Text <> "" Then S1 = S1 & " And [SGroup] = '" & Sql_Text(SGroup.Text) & "'"

        ' Restricts rows by part. If Filter_Parts(6) is empty and Users_EmpChk(20) is False, only
        ' rows with the user's part name or a blank NoTK are kept. Otherwise Filter_Parts(6) is
        ' appended while Users_EmpChk(20) is False. When Users_EmpChk(20) is True, no part
        ' condition is added.
        If Filter_Parts(6) = "" And Users_EmpChk(20) = False Then
            S1 = S1 & " And ([NoTK] = '" & Replace(Users_PartName, "'", "''") & "' Or NoTK = '')"
        Else
            If Users_EmpChk(20) = False Then
                S1 = S1 & Filter_Parts(6)
            End If
        End If

        If Check4.Checked = True Then S1 = S1 & " And [SSelect] = 'X'"
        ' DatabaseType 1 compares boolean columns with bare True/False, and other types compare
        ' the text 'True'/'False'. If Check2 and Check6 are both checked, both DefType tests are
        ' joined with And and no row can match.
        If Check2.Checked = True And DatabaseType <> 1 Then S1 = S1 & " And [DefType] = 'True'"
        If Check2.Checked = True And DatabaseType = 1 Then S1 = S1 & " And [DefType] = True"
        If Check3.Checked = True And DatabaseType <> 1 Then S1 = S1 & " And [Gather] = 'True'"
        If Check3.Checked = True And DatabaseType = 1 Then S1 = S1 & " And [Gather] = True"
        If Check6.Checked = True And DatabaseType <> 1 Then S1 = S1 & " And [DefType] = 'False'"
        If Check6.Checked = True And DatabaseType = 1 Then S1 = S1 & " And [DefType] = False"
        ' Check5 keeps items with NoPec '0' whose NumNow1 is below NumLow. Check1 keeps items with
        ' any nonzero current quantity in the three quantity columns.
        If Check5.Checked = True Then S1 = S1 & " And [NoPec] = '0' And [NumNow1] < [NumLow]"
        If Check1.Checked = True Then S1 = S1 & " And ([NumNow1] <> 0 Or [NumNow2] <> 0 Or [B_NumNow1] <> 0)"

        If Is_SP = False Then S1 = S1 & " And [Number] = 0"

        ' The finished clause goes through Replace_Sql for every DatabaseType other than 1;
        ' Flex_Ref does the same to GSearch(4).
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)

    End Sub

    ''' <summary>
    ''' Rebuilds STable from Field_List, starting at index 1 because index 0 is UUID, which Flex_Ref
    ''' selects itself. Get_Prices fills SPrice1..SPrice3 with the column names for the chosen price
    ''' list. For example, with fields UUID, Code, Price1 and Users_Digits 2, STable becomes
    ''' "[Code], Round([&lt;SPrice1&gt;], 2) AS Price1".
    ''' </summary>
    Private Sub Read_Table()

        STable = ""

        Get_Prices(SalePrice.Text)

        For L = 1 To Field_List.Items.Count - 1

            If STable <> "" Then STable = STable & ", "

            ' Price columns are rounded to Users_Digits, keep their alias so the column name stays
            ' fixed, take the selected price list's text as header and are marked "R".
            If Field_List.Items(L) = "Price1" Then
                STable = STable & "Round([" & SPrice1 & "], " & Users_Digits & ") AS Price1"
                Caption2_List.Items(L) = SalePrice.Text
                Caption1_List.Items(L) = "R"

            ElseIf Field_List.Items(L) = "Price2" Then
                STable = STable & "Round([" & SPrice2 & "], " & Users_Digits & ") AS Price2"
                Caption2_List.Items(L) = SalePrice.Text
                Caption1_List.Items(L) = "R"
            ElseIf Field_List.Items(L) = "Price3" Then
                STable = STable & "Round([" & SPrice3 & "], " & Users_Digits & ") AS Price3"
                Caption2_List.Items(L) = SalePrice.Text
                Caption1_List.Items(L) = "R"
            ElseIf Field_List.Items(L) = "SNoPec" Then
                If DatabaseType = 1 Then
                    STable = STable & "IIf ([NoPec] = '0', '" & ProductType1(0) & "', '" & ProductType1(1) & "') AS SNoPec"
                Else
                    STable = STable & "CASE [NoPec] WHEN '0' THEN '" & ProductType1(0) & "' ELSE '" & ProductType1(1) & "' END AS SNoPec"
                End If
            ElseIf Field_List.Items(L) = "SRMoney" Then
                ' Maps RMoney '0' to '3' onto UnitPrice1(13) to UnitPrice1(16), and any other
                ' value onto UnitPrice1(17).
                If DatabaseType = 1 Then
                    STable = STable & "IIf ([RMoney] = '0', '" & UnitPrice1(13) & "', IIf([RMoney] = '1', '" & UnitPrice1(14) & "', IIf([RMoney] = '2', '" & UnitPrice1(15) & "', IIf([RMoney] = '3', '" & UnitPrice1(16) & "', '" & UnitPrice1(17) & "')))) AS SRMoney"
                Else
                    STable = STable & "CASE [RMoney] WHEN '0' THEN '" & UnitPrice1(13) & "' WHEN '1' THEN '" & UnitPrice1(14) & "' WHEN '2' THEN '" & UnitPrice1(15) & "' WHEN '3' THEN '" & UnitPrice1(16) & "' ELSE '" & UnitPrice1(17) & "' END AS SRMoney"
                End If
            Else
                ' Columns marked "Q" are rounded to 3 decimals without an alias; all remaining
                ' columns are selected as they are, in brackets.
                If Caption1_List.Items(L) = "Q" Then
                    STable = STable & "Round([" & Field_List.Items(L) & "], 3)"
                Else
                    STable = STable & "[" & Field_List.Items(L) & "]"
                End If
            End If

        Next

    End Sub

    ''' <summary>
    ''' Resets the parallel lists with UUID at index 0 and width 0, then Read_Records appends the
    ''' configured columns for layout 5. Columns are then hidden by setting their width to 0; they
    ''' are still selected. With On Error Resume Next, a failure can leave the lists partly filled.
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

        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 5)

        For I = 0 To Field_List.Items.Count - 1

            ' Users_CheckL(16) controls the quantity columns, (17) the purchase columns and (18)
            ' the sale columns. The price columns are hidden only when both 17 and 18 are False.
            If Users_CheckL(16) = False Then
                If Field_List.Items(I) = "NumIn1" Or Field_List.Items(I) = "NumOut1" Or Field_List.Items(I) = "NumNow1" Or Field_List.Items(I) = "FNum1" Or Field_List.Items(I) = "NumIn2" Or Field_List.Items(I) = "NumOut2" Or Field_List.Items(I) = "NumNow2" Or Field_List.Items(I) = "FNum2" Or Field_List.Items(I) = "B_NumIn1" Or Field_List.Items(I) = "B_NumOut1" Or Field_List.Items(I) = "B_NumNow1" Or Field_List.Items(I) = "B_FNum1" Then Width_List.Items(I) = 0
            End If

            If Users_CheckL(17) = False Then
                If Field_List.Items(I) = "Pur01" Or Field_List.Items(I) = "Pur02" Or Field_List.Items(I) = "Pur03" Or Field_List.Items(I) = "Pur04" Or Field_List.Items(I) = "Pur05" Or Field_List.Items(I) = "Pur06" Or Field_List.Items(I) = "Pur11" Or Field_List.Items(I) = "Pur12" Or Field_List.Items(I) = "Pur13" Or Field_List.Items(I) = "Pur14" Or Field_List.Items(I) = "Pur15" Or Field_List.Items(I) = "Pur16" Or Field_List.Items(I) = "B_Pur01" Or Field_List.Items(I) = "B_Pur02" Or Field_List.Items(I) = "B_Pur03" Or Field_List.Items(I) = "B_Pur04" Or Field_List.Items(I) = "B_Pur05" Or Field_List.Items(I) = "B_Pur06" Or Field_List.Items(I) = "PurF11" Or Field_List.Items(I) = "PurF12" Or Field_List.Items(I) = "PurF21" Or Field_List.Items(I) = "PurF22" Or Field_List.Items(I) = "B_PurF11" Or Field_List.Items(I) = "B_PurF12" Then Width_List.Items(I) = 0
            End If

            If Users_CheckL(18) = False Then
                If Field_List.Items(I) = "Sale01" Or Field_List.Items(I) = "Sale02" Or Field_List.Items(I) = "Sale03" Or Field_List.Items(I) = "Sale04" Or Field_List.Items(I) = "Sale05" Or Field_List.Items(I) = "Sale06" Or Field_List.Items(I) = "Sale11" Or Field_List.Items(I) = "Sale12" Or Field_List.Items(I) = "Sale13" Or Field_List.Items(I) = "Sale14" Or Field_List.Items(I) = "Sale15" Or Field_List.Items(I) = "Sale16" Or Field_List.Items(I) = "B_Sale01" Or Field_List.Items(I) = "B_Sale02" Or Field_List.Items(I) = "B_Sale03" Or Field_List.Items(I) = "B_Sale04" Or Field_List.Items(I) = "B_Sale05" Or Field_List.Items(I) = "B_Sale06" Or Field_List.Items(I) = "LSale1" Or Field_List.Items(I) = "OSale1" Or Field_List.Items(I) = "WSale1" Or Field_List.Items(I) = "ASale1" Or Field_List.Items(I) = "LSale2" Or Field_List.Items(I) = "OSale2" Or Field_List.Items(I) = "WSale2" Or Field_List.Items(I) = "ASale2" Or Field_List.Items(I) = "B_LSale1" Or Field_List.Items(I) = "B_OSale1" Or Field_List.Items(I) = "B_WSale1" Or Field_List.Items(I) = "B_ASale1" Then Width_List.Items(I) = 0
            End If

            If Users_CheckL(17) = False And Users_CheckL(18) = False Then
                If Field_List.Items(I) = "Price1" Or Field_List.Items(I) = "Price2" Or Field_List.Items(I) = "Price3" Then Width_List.Items(I) = 0
            End If

            ' When Users_Check(9) is False, the listed "2" and "B_" columns, Type2, Gcode, Price2
            ' and Price3 are hidden as well.
            If Users_Check(9) = False Then
                If Field_List.Items(I) = "NumIn2" Or Field_List.Items(I) = "NumOut2" Or Field_List.Items(I) = "NumNow2" Or Field_List.Items(I) = "FNum2" Or Field_List.Items(I) = "Price2" Or Field_List.Items(I) = "Type2" Or Field_List.Items(I) = "B_NumIn1" Or Field_List.Items(I) = "B_NumOut1" Or Field_List.Items(I) = "B_NumNow1" Or Field_List.Items(I) = "B_FNum1" Or Field_List.Items(I) = "Price3" Or Field_List.Items(I) = "Gcode" Or Field_List.Items(I) = "B_Pur12" Or Field_List.Items(I) = "B_Pur13" Then Width_List.Items(I) = 0
            End If

        Next

    End Sub

    ''' <summary>
    ''' Loads the texts, sets the captions and builds the columns, in that order, then places the
    ''' form 20 pixels in and sizes it from FrmMain's toolbar width and height.
    ''' </summary>
    Private Sub Auto_Size()

        On Error Resume Next

        Read_TWarehouses(1)
        C_Labels()
        Get_Fields()

        Top = 20
        Left = 20
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40

    End Sub

    ''' <summary>
    ''' Splits SubTotal's width into four equal parts, for example 800 gives 200 for each label.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As System.EventArgs) Handles Me.SizeChanged

        TQty.Width = SubTotal.Width / 4
        QtyIn.Width = SubTotal.Width / 4
        QtyOut.Width = SubTotal.Width / 4
        QtyNow.Width = SubTotal.Width / 4

    End Sub

    ''' <summary>
    ''' P05 depends only on its permission. The row-dependent buttons are enabled by permission when
    ''' DG has rows and disabled when it is empty. P08 is then set from Users_CheckL(0) in both
    ''' cases, which overrides the False set in the empty branch. Copying to the clipboard follows
    ''' P06's state.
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
        P08.Enabled = Users_CheckL(0)

        If P06.Enabled = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the list. DG is detached from DT first, so the table is refilled while unbound and
    ''' then rebound. The query selects up to Limit rows of UUID plus STable, ordered by SGroup and
    ''' Code.
    ''' </summary>
    Private Sub Flex_Ref()

        On Error Resume Next
        If Is_SP = False Then Exit Sub

        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing

        Me.Cursor = Cursors.WaitCursor

        Reading_Record(SWhere)
        Read_To_DataTable("SELECT" & Limit & " [UUID], " & STable & " FROM StockAB" & SWhere & TSFilter & " Order By [SGroup], [Code]", DT)
        ' Stores the same filtered UUID query in GSearch(4) for use outside this form.
        GSearch(4) = "SELECT" & Limit & " [UUID] FROM StockAB" & SWhere & TSFilter & " Order By [SGroup], [Code]"

        If DatabaseType <> 1 Then GSearch(4) = Replace_Sql(GSearch(4))

        DG.DataSource = DT
        S_Enabled()

        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)

        ' The totals subquery repeats the list's Limit, Where, filter and order so the sums cover
        ' the same rows that are shown. An empty Limit is replaced with " Top 20000000" because
        ' SQL Server rejects ORDER BY inside a derived table without TOP. The new value persists
        ' for later refreshes.
        If DG.RowCount > 0 Then

            If Limit = "" Then Limit = " Top 20000000"

            TQty.Text = TWarehouses01(106) & " : " & DG.Rows.Count

            ' Incoming totals add the opening amounts to the receipts (FNum + NumIn) for each of
            ' the three column sets; outgoing and current totals are plain sums.
            Read_To_DataSet("Select Sum([FNum1] + [NumIn1]) AS SNumIn1, Sum([FNum2] + [NumIn2]) AS SNumIn2, Sum([B_FNum1] + [B_NumIn1]) AS SNumIn3, Sum([NumOut1]) AS SNumOut1, Sum([NumOut2]) AS SNumOut2, Sum([B_NumOut1]) AS SNumOut3, Sum([NumNow1]) AS SNumNow1, Sum([NumNow2]) AS SNumNow2, Sum([B_NumNow1]) AS SNumNow3 From (Select" & Limit & " * From [StockAB]" & SWhere & TSFilter & " Order By [SGroup], [Code]) AS STable", "StockAB", DS)
            If DS.Tables("StockAB").Rows.Count > 0 Then
                QtyIn.Text = TWarehouses01(46) & " : "
                ' Each label reads "caption : a ^ b ^ c". Val turns an empty or null sum into 0,
                ' and values are rounded to 3 decimals, for example 10.12345, 0 and 2 give "10.123
                ' ^ 0 ^ 2".
                QtyIn.Text = QtyIn.Text & Math.Round(Val(DS.Tables("StockAB").Rows(0).Item("SNumIn1").ToString), 3) & " ^ "
                QtyIn.Text = QtyIn.Text & Math.Round(Val(DS.Tables("StockAB").Rows(0).Item("SNumIn2").ToString), 3) & " ^ "
                QtyIn.Text = QtyIn.Text & Math.Round(Val(DS.Tables("StockAB").Rows(0).Item("SNumIn3").ToString), 3)
                QtyOut.Text = TWarehouses01(47) & " : "
                QtyOut.Text = QtyOut.Text & Math.Round(Val(DS.Tables("StockAB").Rows(0).Item("SNumOut1").ToString), 3) & " ^ "
                QtyOut.Text = QtyOut.Text & Math.Round(Val(DS.Tables("StockAB").Rows(0).Item("SNumOut2").ToString), 3) & " ^ "
                QtyOut.Text = QtyOut.Text & Math.Round(Val(DS.Tables("StockAB").Rows(0).Item("SNumOut3").ToString), 3)
                QtyNow.Text = TWarehouses01(48) & " : "
                QtyNow.Text = QtyNow.Text & Math.Round(Val(DS.Tables("StockAB").Rows(0).Item("SNumNow1").ToString), 3) & " ^ "
                QtyNow.Text = QtyNow.Text & Math.Round(Val(DS.Tables("StockAB").Rows(0).Item("SNumNow2").ToString), 3) & " ^ "
                QtyNow.Text = QtyNow.Text & Math.Round(Val(DS.Tables("StockAB").Rows(0).Item("SNumNow3").ToString), 3)
            Else
                QtyIn.Text = TWarehouses01(46) & " : 0"
                QtyOut.Text = TWarehouses01(47) & " : 0"
                QtyNow.Text = TWarehouses01(48) & " : 0"
            End If
            ' Clear removes the rows but keeps the StockAB table in DS, so the next query fills
            ' the same table.
            DS.Clear()

        Else

            TQty.Text = TWarehouses01(106) & " : 0"
            QtyIn.Text = TWarehouses01(46) & " : 0"
            QtyOut.Text = TWarehouses01(47) & " : 0"
            QtyNow.Text = TWarehouses01(48) & " : 0"


        End If

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Resets both row colours on every formatting event, so rows alternate violet and white.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting

        DG.DefaultCellStyle.BackColor = Color.Violet
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White

    End Sub

    ''' <summary>
    ''' Escape closes the form and F5 reloads the list.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.Escape Then
            Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If

    End Sub

    ''' <summary>
    ''' First clears the SSelect mark on every Stock_A row, because the update passes an empty
    ''' condition. Is_SP stays False while the group, type and price lists are filled and
    ''' SalePrice.SelectedIndex is set, so their change events do not query. Read_Table runs after
    ''' Auto_Size because it needs the columns from Get_Fields, and Flex_Ref loads the first page.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As System.EventArgs) Handles Me.Load

        UpDateData("Stock_A", "[SSelect] = ''", "")
        Is_SP = False

        Read_SGroup(SGroup)
        Read_SType(SType)
        TSFilter = ""

        Read_TSale(SalePrice, False)

        Auto_Size()
        SalePrice.SelectedIndex = Users_ItmPrice

        Is_SP = True

        Read_Text(SColor, "Stock_A", "Color")
        SBar = ""

        Read_Text(Mensure, "Stock_A", "Mensure")
        Read_PartName(NoTK, "Stock_A", "NoTK")

        Read_Table()

        Flex_Ref()

    End Sub

    ''' <summary>
    ''' Empties the bound table when the form closes.
    ''' </summary>
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing

        DT.Clear()

    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click

        Close()

    End Sub

    ''' <summary>
    ''' T_NumRec is set to 5 before FrmFilterA opens. If the shared PassGo flag comes back True, the
    ''' shared SFilter becomes TSFilter and the list is reloaded.
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click

        T_NumRec = 5
        FrmFilterA.ShowDialog(Me)
        If PassGo = True Then
            TSFilter = SFilter
            Flex_Ref()
        End If

    End Sub

    ''' <summary>
    ''' Deletes the selected items. The delete stops when Check_Sync returns True. When
    ''' Users_Check(1) is set, the user is asked, and 6 is the Yes result of MsgBox; otherwise 6 is
    ''' set directly. Column 0 holds the UUID, column 1 the code and column 92 the part name.
    ''' </summary>
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click

        On Error Resume Next
        If Check_Sync(True) = True Then Exit Sub

        If Users_Check(1) = True Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.YesNo + MsgBoxStyle.Critical, STitle)
        Else
            T_NumRec = 6
        End If

        If T_NumRec <> 6 Then Exit Sub

        Me.Cursor = Cursors.WaitCursor
        Open_Net()

        For Each row As DataGridViewRow In DG.SelectedRows

            PassGo = True

            ' A row that fails the part check is skipped with a message. A row whose code appears
            ' in Stock_G is refused with LMessage(108).
            If Check_For_PartName(DG.Item(92, row.Index).Value, True) = False Then
                MsgBox(LMessage(229), MsgBoxStyle.Exclamation, STitle)
                Continue For
            End If

            If PassGo = True Then
                Read_To_DataSet("SELECT * FROM Stock_G Where [Code] = '" & Sql_Text(Convert.ToString(DG.Item(1, row.Index).Value)) & "'", "Stock_G", DS)
                If DS.Tables("Stock_G").Rows.Count > 0 Then PassGo = False
                DS.Clear()
            End If

            If PassGo = True Then

                ' The history entry is recorded with the row's UUID before the deletes and closed
                ' after them.
                Last_UUID_History = DG.Item(0, row.Index).Value
                History_Check(16, DG.Item(1, row.Index).Value, DG.Item(4, row.Index).Value, DG.Item(2, row.Index).Value)

                ' With On Error Resume Next, Err is cleared before the five deletes, and its
                ' number afterwards decides whether the row is removed from DG or the error is
                ' shown. Stock_A goes by UUID, Stock_B and Stock_C by UUID, Stock_C also by code,
                ' and Stock_D by code, except rows whose CodeA is 'AA'.
                Err.Clear()
                DataDelete("Stock_A", " Where [UUID] = '" & Sql_Text(Convert.ToString(DG.Item(0, row.Index).Value)) & "'", DG.Item(1, row.Index).Value, "", 0, False)
                DataDelete("Stock_B", " Where B_UUID = '" & Sql_Text(Convert.ToString(DG.Item(0, row.Index).Value)) & "'", DG.Item(1, row.Index).Value, "", 0, False)
                DataDelete("Stock_C", " Where C_UUID = '" & Sql_Text(Convert.ToString(DG.Item(0, row.Index).Value)) & "'", DG.Item(1, row.Index).Value, "", 0, False)
                DataDelete("Stock_C", " Where [Code] = '" & Sql_Text(Convert.ToString(DG.Item(1, row.Index).Value)) & "'", DG.Item(1, row.Index).Value, "", 0, False)
                DataDelete("Stock_D", " Where [CodeB] = '" & Sql_Text(Convert.ToString(DG.Item(1, row.Index).Value)) & "' And [CodeA] <> 'AA'", DG.Item(1, row.Index).Value, "", 0, False)

                If Err.Number = 0 Then
                    DG.Rows.RemoveAt(row.Index)
                Else
                    MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
                    Err.Clear()
                End If

                Close_History()
            Else
                MsgBox(LMessage(108), MsgBoxStyle.Exclamation, STitle)
            End If

            ' Lets the form repaint and handle input between rows.
            Application.DoEvents()

        Next

        S_Enabled()
        Close_Net()
        Me.Cursor = Cursors.Default

        ' The list is not requeried. The count comes from the rows left in DG, and the sums are
        ' read again from the database with the last SWhere and TSFilter, so deleted items drop
        ' out of them.
        If DG.RowCount > 0 Then

            If Limit = "" Then Limit = " Top 20000000"

            TQty.Text = TWarehouses01(106) & " : " & DG.Rows.Count

            Read_To_DataSet("Select Sum([FNum1] + [NumIn1]) AS SNumIn1, Sum([FNum2] + [NumIn2]) AS SNumIn2, Sum([B_FNum1] + [B_NumIn1]) AS SNumIn3, Sum([NumOut1]) AS SNumOut1, Sum([NumOut2]) AS SNumOut2, Sum([B_NumOut1]) AS SNumOut3, Sum([NumNow1]) AS SNumNow1, Sum([NumNow2]) AS SNumNow2, Sum([B_NumNow1]) AS SNumNow3 From (Select" & Limit & " * From [StockAB]" & SWhere & TSFilter & " Order By [SGroup], [Code]) AS STable", "StockAB", DS)
            If DS.Tables("StockAB").Rows.Count > 0 Then
                QtyIn.Text = TWarehouses01(46) & " : "
                QtyIn.Text = QtyIn.Text & Math.Round(Val(DS.Tables("StockAB").Rows(0).Item("SNumIn1").ToString), 3) & " ^ "
                QtyIn.Text = QtyIn.Text & Math.Round(Val(DS.Tables("StockAB").Rows(0).Item("SNumIn2").ToString), 3) & " ^ "
                QtyIn.Text = QtyIn.Text & Math.Round(Val(DS.Tables("StockAB").Rows(0).Item("SNumIn3").ToString), 3)
                QtyOut.Text = TWarehouses01(47) & " : "
                QtyOut.Text = QtyOut.Text & Math.Round(Val(DS.Tables("StockAB").Rows(0).Item("SNumOut1").ToString), 3) & " ^ "
                QtyOut.Text = QtyOut.Text & Math.Round(Val(DS.Tables("StockAB").Rows(0).Item("SNumOut2").ToString), 3) & " ^ "
                QtyOut.Text = QtyOut.Text & Math.Round(Val(DS.Tables("StockAB").Rows(0).Item("SNumOut3").ToString), 3)
                QtyNow.Text = TWarehouses01(48) & " : "
                QtyNow.Text = QtyNow.Text & Math.Round(Val(DS.Tables("StockAB").Rows(0).Item("SNumNow1").ToString), 3) & " ^ "
                QtyNow.Text = QtyNow.Text & Math.Round(Val(DS.Tables("StockAB").Rows(0).Item("SNumNow2").ToString), 3) & " ^ "
                QtyNow.Text = QtyNow.Text & Math.Round(Val(DS.Tables("StockAB").Rows(0).Item("SNumNow3").ToString), 3)
            Else
                QtyIn.Text = TWarehouses01(46) & " : 0"
                QtyOut.Text = TWarehouses01(47) & " : 0"
                QtyNow.Text = TWarehouses01(48) & " : 0"
            End If
            DS.Clear()

        Else

            TQty.Text = TWarehouses01(106) & " : 0"
            QtyIn.Text = TWarehouses01(46) & " : 0"
            QtyOut.Text = TWarehouses01(47) & " : 0"
            QtyNow.Text = TWarehouses01(48) & " : 0"

        End If

    End Sub

    ''' <summary>
    ''' Also runs on double-click. T_UUID passes the current row's UUID to FrmBNA1, and New_Edit(3)
    ''' mirrors P04's enabled state. Is_Save(3) is cleared first and reloads the list when the form
    ''' has set it. Users_Check(10) chooses a modeless or modal form.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick

        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub

        Dim FNew As New FrmBNA1
        DG.Focus()
        tGroup = SGroup.Text

        New_Edit(3) = P04.Enabled
        Is_Save(3) = False

        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
        If Users_Check(10) = True Then
            FNew.Show(Me)
        Else
            FNew.ShowDialog(Me)
        End If
        If Is_Save(3) = True Then Flex_Ref()

    End Sub

    ''' <summary>
    ''' Opens FrmBNA1 for a new item: T_UUID is empty and New_Edit(3) is True, with the current
    ''' group passed through tGroup.
    ''' </summary>
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click

        On Error Resume Next

        Dim FNew As New FrmBNA1
        Is_Save(3) = False
        New_Edit(3) = True
        T_UUID = ""
        tGroup = SGroup.Text
        If Users_Check(10) = True Then
            FNew.Show(Me)
        Else
            FNew.ShowDialog(Me)
        End If
        If Is_Save(3) = True Then Flex_Ref()


    End Sub

    ''' <summary>
    ''' Puts the title in the shared Header and the four summary labels in the shared Footer before
    ''' printing DG.
    ''' </summary>
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click

        Header = "* " & TWarehouses01(98) & " *"
        Footer = TQty.Text & "    " & QtyIn.Text & "    " & QtyOut.Text & "    " & QtyNow.Text
        ClassPrinterA.Print_DataGridView(DG)

    End Sub

    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click

        ' Lifts the row cap for the next query. Flex_Ref then sets Limit to " Top 20000000" once
        ' rows exist.
        Limit = ""
        Flex_Ref()

    End Sub

    ''' <summary>
    ''' After the column setup form reports a change, the column lists, then the select list, then
    ''' the rows are rebuilt, in that order.
    ''' </summary>
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click

        T_NumRec = 5
        FrmFixedA.ShowDialog(Me)
        If PassGo = True Then
            Get_Fields()
            Read_Table()
            Flex_Ref()
        End If

    End Sub

    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click

        ' Hands DG to the export form.
        ExpExcelA.DG = DG
        ExpExcelA.ViewHide = True
        ExpExcelA.ShowDialog(Me)

    End Sub

    ''' <summary>
    ''' Opens FrmBAA44 for the current row's code from column 1, with tColor and tGroup cleared.
    ''' </summary>
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click

        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub

        Dim FNew As New FrmBAA44
        DG.Focus()
        tColor = ""
        tGroup = ""

        tCode = DG.Item(1, DG.CurrentRow.Index).Value

        If Users_Check(10) = True Then
            FNew.Show(Me)
        Else
            FNew.ShowDialog(Me)
        End If

    End Sub

    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click

        ' The report query uses the same Where clause and filter but no Limit or column list, so
        ' it covers every matching row with all columns. tTPay carries the selected price list.
        Get_Prices(SalePrice.Text)
        tTPay = SalePrice.Text
        Read_To_DataSet("SELECT * FROM StockAB" & SWhere & TSFilter & " Order By [SGroup], [Code]", "StockAB", DS)
        ClassReportA.Print_Crystal(DS, 31, True)
        DS.Clear()

    End Sub

    Private Sub P13_Click(sender As Object, e As EventArgs) Handles P13.Click

        Dim FrmNew As New FrmChangeA

        ' Passes the current Where clause and filter to FrmChangeA through SFilter, and reloads
        ' the list when that form returns Yes.
        SFilter = SWhere & TSFilter
        If FrmNew.ShowDialog(Me) = DialogResult.Yes Then Flex_Ref()

    End Sub

    ''' <summary>
    ''' The search boxes requery only on Enter, not on every keystroke.
    ''' </summary>
    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown, SType.KeyDown, SGroup.KeyDown, NoTK.KeyDown, Mensure.KeyDown, SColor.KeyDown, SName.KeyDown, Quality.KeyDown

        If e.KeyCode = Keys.Enter Then Flex_Ref()

    End Sub

    ''' <summary>
    ''' Enter looks up item codes whose Stock_C entry has this value as Color, with NumCode 0 and an
    ''' empty Mensure, joined to Stock_A. The matches become an Or list in SBar. For example, C1 and
    ''' C2 give " And ([Code] = 'C1' Or [Code] = 'C2')".
    ''' </summary>
    Private Sub Serial_KeyDown(sender As Object, e As KeyEventArgs) Handles Serial.KeyDown

        On Error Resume Next

        If e.KeyCode = Keys.Enter Then

            Read_To_DataSet("SELECT Stock_C.Code AS SCode FROM Stock_C INNER JOIN Stock_A ON Stock_C.Code = Stock_A.Code Where Stock_C.Color = '" & Sql_Text(Serial.Text) & "' And Stock_C.NumCode = 0 And Stock_C.Mensure = ''", "Stock", DS)
            SBar = ""
            For L = 0 To DS.Tables("Stock").Rows.Count - 1
                If SBar = "" Then
                    SBar = " And ("
                Else
                    SBar = SBar & " Or "
                End If
                SBar = SBar & "[Code] = '" & Sql_Text(DS.Tables("Stock").Rows(L).Item("SCode").ToString) & "'"
            Next
            If SBar <> "" Then
                SBar = SBar & ")"
            Else
                ' Without a match, the text is searched with Like in Serial1, Serial2 and NoTKE.
                ' SBar stays in every later query until Enter is pressed here again.
                SBar = " And ([Serial1] Like '%" & Sql_Text(Serial.Text) & "%' Or [Serial2] Like '%" & Sql_Text(Serial.Text) & "%' Or [NoTKE] Like '%" & Sql_Text(Serial.Text) & "%')"
            End If
            DS.Clear()

            Flex_Ref()

        End If

    End Sub

    ''' <summary>
    ''' The check boxes reload the list only after loading has finished.
    ''' </summary>
    Private Sub Check1_CheckedChanged(sender As Object, e As EventArgs) Handles Check1.CheckedChanged, Check3.CheckedChanged, Check4.CheckedChanged, Check2.CheckedChanged, Check5.CheckedChanged, Check6.CheckedChanged

        If Is_SP = True Then Flex_Ref()

    End Sub

    Private Sub SGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SGroup.SelectedIndexChanged, SType.SelectedIndexChanged, NoTK.SelectedIndexChanged, Mensure.SelectedIndexChanged, SColor.SelectedIndexChanged

        If Is_SP = True Then Flex_Ref()

    End Sub

    ''' <summary>
    ''' A new price list changes the price column names, so STable is rebuilt before the reload.
    ''' </summary>
    Private Sub SalePrice_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SalePrice.SelectedIndexChanged

        If Is_SP = True Then

            Read_Table()
            Flex_Ref()

        End If

    End Sub

    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown

        On Error Resume Next

        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then

            ' Stops the Enter key from being handled further, then opens the current row in
            ' FrmBNA1 as P04 does.
            e.SuppressKeyPress = True

            Dim FNew As New FrmBNA1
            New_Edit(3) = P04.Enabled

            Is_Save(3) = False

            T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
            If Users_Check(10) = True Then
                FNew.Show(Me)
            Else
                FNew.ShowDialog(Me)
            End If
            If Is_Save(3) = True Then Flex_Ref()


        End If

    End Sub

    ''' <summary>
    ''' The last column of DG is treated as the row's SSelect mark. A click toggles it between ""
    ''' and "X" in Stock_A by UUID and in the cell, and Check4 then filters on 'X'.
    ''' </summary>
    Private Sub DG_Click(sender As Object, e As EventArgs) Handles DG.Click

        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub

        If DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "" Then
            UpDateData("Stock_A", "[SSelect] = 'X'", " Where UUID = '" & Sql_Text(Convert.ToString(DG.Item(0, DG.CurrentRow.Index).Value)) & "'")
            DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "X"
        Else
            UpDateData("Stock_A", "[SSelect] = ''", " Where UUID = '" & Sql_Text(Convert.ToString(DG.Item(0, DG.CurrentRow.Index).Value)) & "'")
            DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = ""
        End If

    End Sub

End Class
