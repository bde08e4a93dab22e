''' <summary>
''' Lists ACC_A records that match the filter boxes, shows totals in the status labels, and opens
''' edit, print, export and report actions for the current row. Me_Load fills the filter lists while
''' Is_SP is False, then sets it True and calls Flex_Ref. Flex_Ref gets its Where text from
''' Reading_Record, adds TSFilter, binds the rows to the grid and runs a second query for the sums.
''' Get_Fields fills five parallel lists that give each grid column its caption and width. Clicking
''' a row toggles its [SSelect] mark in the database, and CheckBox2 can limit the list to marked
''' rows.
''' </summary>
Public Class FrmAAA41
    ''' <summary>
    ''' Holds table "ACC_A", which is bound to the grid, and table "ACCA", which holds the one-row
    ''' sums. Both are cleared when the form closes.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Flex_Ref and the combo change handlers do nothing while this is False, so filling the filter
    ''' lists during load does not start a refresh for every change.
    ''' </summary>
    Dim Is_SP As Boolean = False
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' SWhere is rebuilt on every refresh. TSFilter is extra condition text from the filter dialog,
    ''' added after it. STable is the column list placed into both SELECT statements.
    ''' </summary>
    Dim TSFilter As String, SWhere As String, STable As String
    ''' <summary>
    ''' Captions come from the indexed text arrays. Double buffering is set on the grid before the
    ''' form first paints.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Text = TAccounts03(48) & " ..."
        Label5.Text = TAccounts03(1) & " : "
        Label2.Text = TAccounts03(2) & " : "
        Label8.Text = TAccounts03(3) & " : "
        Label1.Text = TAccounts03(40) & " : "
        CheckBox1.Text = TAccounts03(49)
        CheckBox2.Text = TAccounts03(42)
        Label18.Text = TAccounts03(15) & " : "
        Label9.Text = TAccounts03(17) & " : "
        Label7.Text = TAccounts03(44) & " : "
        Label26.Text = TAccounts03(18) & " : "
        Label4.Text = TAccounts03(4) & " : "
        Label3.Text = TAccounts03(6) & " : "
        Label6.Text = TAccounts03(7) & " : "
        Label29.Text = TAccounts03(20) & " : "

        TQty.ToolTipText = TAccounts03(45)
        Maden.ToolTipText = TAccounts03(46)
        Daen.ToolTipText = TAccounts03(47)
        Balance1.ToolTipText = TAccounts03(50)
        Balance2.ToolTipText = TAccounts03(51)

        GroupBox1.Text = " " & LCommand(24) & " "
        P01.Text = LCommand(1)
        P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11)
        P02.ToolTipText = LCommand(12)
        P04.Text = LCommand(15)
        P04.ToolTipText = LCommand(15)
        P06.Text = LCommand(16)
        P06.ToolTipText = LCommand(16)
        P07.Text = LCommand(23)
        P07.ToolTipText = LCommand(23)
        P08.Text = LCommand(21)
        P08.ToolTipText = LCommand(22)
        P09.Text = LCommand(19)
        P09.ToolTipText = LCommand(20)
        P10.Text = LCommand(17)
        P10.ToolTipText = LCommand(18)
        P11.Text = LCommand(13)
        P11.ToolTipText = LCommand(33)
    End Sub
    ''' <summary>
    ''' Doubles each single quote so typed text cannot close the SQL literal, e.g. O'Neil becomes
    ''' O''Neil.
    ''' </summary>
    Private Function Sql_Text(ByVal S As String) As String
        Return Replace(S, "'", "''")
    End Function
    ''' <summary>
    ''' Every text box adds a Like '%text%' test, so an empty box becomes '%%' and puts no limit on
    ''' that field. Address text may match any of three address columns, and Phones text any of four
    ''' phone and fax columns. The fixed conditions (SNoNameE, TPay, nonzero Rased, SSP(14)) apply
    ''' on every refresh.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        ' On Error Resume Next
        S1 = " Where [Code] Like '%" & Sql_Text(SCode.Text) & "%' And [Name] Like '%" & Sql_Text(SName.Text) & "%' And [Addr6] Like '%" & Sql_Text(Addr6.Text) & "%' And [KindR] Like '%" & Sql_Text(KindR.Text) & "%' And ([Addr1] Like '%" & Sql_Text(Address.Text) & "%' Or [Addr2] Like '%" & Sql_Text(Address.Text) & "%' Or [Addr3] Like '%" & Sql_Text(Address.Text) & "%') And [NameKhE] Like '%" & Sql_Text(NameKhE.Text) & "%' And ([Phone1] Like '%" & Sql_Text(Phones.Text) & "%' Or [Phone2] Like '%" & Sql_Text(Phones.Text) & "%' Or [Phone3] Like '%" & Sql_Text(Phones.Text) & "%' Or [Fax] Like '%" & Sql_Text(Phones.Text) & "%') And [Identity] Like '%" & Sql_Text(Identity.Text) & "%' And [NameKh] Like '%" & Sql_Text(NameKh.Text) & "%' And [Day] Like '%" & Sql_Text(SDay.Text) & "%' And [SNoNameE] = '1' And [TPay] = '" & PaymentType1(1) & "' And [Rased] <> 0" & SSP(14)
        ' Kind uses an exact match, and only when a value is chosen.
        If Kind.Text <> "" Then
            S1 = S1 & " And [Kind] = '" & Sql_Text(Kind.Text) & "'"
        End If
        ' Index 0 means no filter. For other entries the stored value is one less than the index,
        ' e.g. the third entry (index 2) compares with '1'.
        If RMoney.SelectedIndex > 0 Then
            S1 = S1 & " And [RMoney] = '" & (RMoney.SelectedIndex - 1) & "'"
        End If
        ' Without Users_EmpChk(60), rows are limited by part. If Filter_Parts(0) is empty, the
        ' limit is the user's own part name or a blank Kind. Otherwise the Filter_Parts(0) text is
        ' added. With the flag set, no part limit applies.
        If Filter_Parts(0) = "" And Users_EmpChk(60) = False Then
            S1 = S1 & " And ([Kind] = '" & Replace(Users_PartName, "'", "''") & "' Or Kind = '')"
        Else
            If Users_EmpChk(60) = False Then
                S1 = S1 & Filter_Parts(0)
            End If
        End If
        ' Shows only the rows marked by DG_Click.
        If CheckBox2.Checked = True Then
            S1 = S1 & " And [SSelect] = 'X'"
        End If
        If Is_SP = False Then S1 = S1 & " And [Number] = 0"
        ' The conditions are built once in a single syntax and converted here for any DatabaseType
        ' other than 1.
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub
    ''' <summary>
    ''' Entry 0 is filled as UUID with width 0 before Read_Records adds the columns for set 76. This
    ''' keeps grid column 0 hidden and holding the UUID, which P04_Click, DG_KeyDown and DG_Click
    ''' read.
    ''' </summary>
    Private Sub Get_Fields()
        ' On Error Resume Next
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
        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 76)
        ' Without Users_EmpChk(56), the amount columns get width 0. The same flag hides the sum
        ' labels in Flex_Ref and leaves them out of the print footer.
        If Users_EmpChk(56) = False Then
            For I = 0 To Field_List.Items.Count - 1
                If Field_List.Items(I) = "Maden" _
                Or Field_List.Items(I) = "Daen" _
                Or Field_List.Items(I) = "Bak" _
                Or Field_List.Items(I) = "Rased" _
                Or Field_List.Items(I) = "Srased" _
                Or Field_List.Items(I) = "Discount" Then Width_List.Items(I) = 0
            Next
        End If
    End Sub
    ''' <summary>
    ''' The text set is read first so that C_Labels finds its captions, and the field lists are
    ''' ready before the first Flex_Ref. The form is then sized to the main form, less a 20-pixel
    ''' margin on each side.
    ''' </summary>
    Private Sub Auto_Size()
        ' On Error Resume Next
        Read_TAccounts(3)
        C_Labels()
        Get_Fields()
        Top = 20
        Left = 20
        Width = My.Forms.FrmMain.ToolStrip1.Width - 40
        Height = My.Forms.FrmMain.Height - 40
    End Sub
    ''' <summary>
    ''' The five status labels share the SubTotal width equally, e.g. a width of 1000 gives each
    ''' label 200.
    ''' </summary>
    Private Sub Me_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        TQty.Width = SubTotal.Width / 5
        Daen.Width = SubTotal.Width / 5
        Maden.Width = SubTotal.Width / 5
        Balance1.Width = SubTotal.Width / 5
        Balance2.Width = SubTotal.Width / 5
    End Sub
    ''' <summary>
    ''' With no rows, every row action is turned off. P08 is then set from Users_CheckL(0) whatever
    ''' the row count. Clipboard copying is allowed only while P06 (print) is enabled.
    ''' </summary>
    Private Sub S_Enabled()
        ' On Error Resume Next
        If DG.RowCount > 0 Then
            P04.Enabled = Users_EmpChk(52)
            P06.Enabled = Users_CheckL(156)
            P09.Enabled = Users_CheckL(156)
            P10.Enabled = Users_CheckL(156)
            P11.Enabled = Users_CheckL(153)
        Else
            P04.Enabled = False
            P11.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
        End If
        P08.Enabled = Users_CheckL(0)
        If P06.Enabled = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
    ''' <summary>
    ''' The grid is unbound before DS is refilled, so it does not stay attached to the table while
    ''' the rows are replaced.
    ''' </summary>
    Private Sub Flex_Ref()
        ' On Error Resume Next
        If Is_SP = False Then Exit Sub
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        Read_To_DataSet("SELECT [UUID], " & STable & " FROM ACC_A" & SWhere & TSFilter & " Order By [Code]", "ACC_A", DS)
        ' Keeps a UUID-only query with the same conditions and order in GSearch(1), converted the
        ' same way as SWhere.
        GSearch(1) = "SELECT [UUID] FROM ACC_A" & SWhere & TSFilter & " Order By [Code]"
        If DatabaseType <> 1 Then GSearch(1) = Replace_Sql(GSearch(1))
        DG.DataSource = DS.Tables("ACC_A")
        S_Enabled()
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        If DG.RowCount > 0 Then
            Dim S1 As String
            ' The inner query selects [Number] and the formatted column list with NoName false.
            ' The outer query sums Rased and Discount split by SRased, so those fields must come
            ' from S1. For example, Rased 100 under BalanceType1(2) and 40 under BalanceType1(3)
            ' give SMaden 100 and SDaen 40. DatabaseType 1 uses IIf and a bare False, other types
            ' use CASE and 'False'.
            S1 = Replace_Format(STable)
            TQty.Text = TAccounts03(45) & " : " & DG.Rows.Count
            If DatabaseType = 1 Then
                Read_To_DataSet("Select Sum(IIf ([SRased] = '" & BalanceType1(2) & "', [Rased], 0)) AS SMaden, Sum(IIf ([SRased] = '" & BalanceType1(3) & "', [Rased], 0)) AS SDaen, Sum(IIf ([SRased] = '" & BalanceType1(2) & "', [Discount], 0)) AS Bl1, Sum(IIf ([SRased] = '" & BalanceType1(3) & "', [Discount], 0)) AS Bl2 From (SELECT [Number], " & S1 & " FROM ACC_A" & SWhere & TSFilter & " And [NoName] = False) AS STable", "ACCA", DS)
            Else
                Read_To_DataSet("Select Sum(CASE [SRased] WHEN '" & BalanceType1(2) & "' THEN [Rased] ELSE 0 END) AS SMaden, Sum(CASE [SRased] WHEN '" & BalanceType1(3) & "' THEN [Rased] ELSE 0 END) AS SDaen, Sum(CASE [SRased] WHEN '" & BalanceType1(2) & "' THEN [Discount] ELSE 0 END) AS Bl1, Sum(CASE [SRased] WHEN '" & BalanceType1(3) & "' THEN [Discount] ELSE 0 END) AS Bl2 From (SELECT [Number], " & S1 & " FROM ACC_A" & SWhere & TSFilter & " And [NoName] = 'False') AS STable", "ACCA", DS)
            End If
            ' Val turns a null sum's empty text into 0. Each value is rounded to Users_Digits
            ' before Users_Format is applied, e.g. 1234.567 with 2 digits becomes 1234.57.
            If DS.Tables("ACCA").Rows.Count > 0 Then
                Maden.Text = TAccounts03(46) & " : " & Format(Math.Round(Val(DS.Tables("ACCA").Rows(0).Item("SMaden").ToString), Users_Digits), Users_Format)
                Daen.Text = TAccounts03(47) & " : " & Format(Math.Round(Val(DS.Tables("ACCA").Rows(0).Item("SDaen").ToString), Users_Digits), Users_Format)
                Balance1.Text = TAccounts03(50) & " : " & Format(Math.Round(Val(DS.Tables("ACCA").Rows(0).Item("Bl1").ToString), Users_Digits), Users_Format)
                Balance2.Text = TAccounts03(51) & " : " & Format(Math.Round(Val(DS.Tables("ACCA").Rows(0).Item("Bl2").ToString), Users_Digits), Users_Format)
            Else
                Maden.Text = TAccounts03(46) & " : 0"
                Daen.Text = TAccounts03(47) & " : 0"
                Balance1.Text = TAccounts03(50) & " : 0"
                Balance2.Text = TAccounts03(51) & " : 0"
            End If
            ' The sum rows are discarded once they have been copied into the labels.
            DS.Tables("ACCA").Clear()
        Else
            TQty.Text = TAccounts03(45) & " : 0"
            Maden.Text = TAccounts03(46) & " : 0"
            Daen.Text = TAccounts03(47) & " : 0"
            Balance1.Text = TAccounts03(50) & " : 0"
            Balance2.Text = TAccounts03(51) & " : 0"
        End If
        If Users_EmpChk(56) = False Then
            Maden.Visible = False
            Daen.Visible = False
            Balance1.Visible = False
            Balance2.Visible = False
        Else
            Maden.Visible = True
            Daen.Visible = True
            Balance1.Visible = True
            Balance2.Visible = True
        End If
        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' The row colours are set again on every cell formatting event.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Bisque
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
        If e.KeyCode = Keys.F5 Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' The order matters here. The filter lists are filled while Is_SP is False, every [SSelect]
    ''' mark is reset, and AAA41 is set before Read_CustomerType runs. Only then does Is_SP become
    ''' True and the first refresh happen.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Is_SP = False
        Auto_Size()
        Read_Text(NameKh, "ACC_A", "NameKh")
        Read_PartName(Kind, "ACC_A", "Kind")
        ' Passes an empty condition argument, unlike the per-row calls in DG_Click that pass a
        ' UUID Where clause.
        UpDateData("ACC_A", "[SSelect] = ''", "")
        Read_Text(SDay, "ACC_A", "Day")
        AAA41 = True : Read_CustomerType(RMoney, True)
        TSFilter = ""
        Read_Ras(KindR, 0)
        Is_SP = True
        Flex_Ref()
    End Sub
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DS.Clear()
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        ' The filter dialog uses record set 76. When PassGo is set, SFilter becomes TSFilter and
        ' is added after SWhere on every later refresh.
        T_NumRec = 76 : FrmFilterA.ShowDialog(Me)
        If PassGo = True Then : TSFilter = SFilter : Flex_Ref() : End If
    End Sub
    ''' <summary>
    ''' Also runs on a grid double-click. The shared values FrmANA02 reads (tCodeR, New_Edit(4),
    ''' Is_Save(4), T_UUID from column 0) are set before it opens. Only ShowDialog waits for the
    ''' form, so Is_Save(4) is checked after the edit only in that case.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        ' On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim MyForm As New FrmANA02
        tCodeR = Users_CCustomer
        DG.Focus() : New_Edit(4) = P04.Enabled : Is_Save(4) = False : T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
        If Users_Check(10) = True Then
            MyForm.Show(Me)
        Else
            MyForm.ShowDialog(Me)
        End If
        If Is_Save(4) Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' The print header and footer values are set before Print_DataGridView runs. The sums are
    ''' added only when the user may see amounts.
    ''' </summary>
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Header = "* " & TAccounts03(48) & " *"
        Footer = TQty.Text
        If Users_EmpChk(56) = True Then Footer = Footer & "    " & Maden.Text & "    " & Daen.Text & "    " & Balance1.Text & "    " & Balance2.Text
        ClassPrinterA.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' When the column dialog returns PassGo, the field lists are rebuilt before the refresh so the
    ''' widths and captions match the new column set.
    ''' </summary>
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        T_NumRec = 76 : FrmFixedA.ShowDialog(Me)
        If PassGo = True Then : Get_Fields() : Flex_Ref() : End If
    End Sub
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelA.DG = DG : ExpExcelA.ViewHide = True : ExpExcelA.ShowDialog(Me)
    End Sub
    Private Sub P10_Click(sender As Object, e As EventArgs) Handles P10.Click
        ClassReportA.Print_Crystal(DS, 24, True)
    End Sub
    ''' <summary>
    ''' tCode is taken from column 1, the first column after the hidden UUID.
    ''' </summary>
    Private Sub P11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P11.Click
        ' On Error Resume Next
        If DG.RowCount <= 0 Then Exit Sub
        Dim MyForm As New FrmAAA11
        DG.Focus() : tCode = DG.Item(1, DG.CurrentRow.Index).Value
        If Users_Check(10) = True Then
            MyForm.Show(Me)
        Else
            MyForm.ShowDialog(Me)
        End If
    End Sub
    ''' <summary>
    ''' Enter in any filter box refreshes the list.
    ''' </summary>
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown, SName.KeyDown, Address.KeyDown, Phones.KeyDown, Identity.KeyDown, KindR.KeyDown, NameKh.KeyDown, NameKhE.KeyDown, Addr6.KeyDown, Kind.KeyDown, SDay.KeyDown, RMoney.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Combo changes refresh only after load has finished.
    ''' </summary>
    Private Sub KindR_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles KindR.SelectedIndexChanged, NameKh.SelectedIndexChanged, Kind.SelectedIndexChanged, SDay.SelectedIndexChanged, RMoney.SelectedIndexChanged
        If Is_SP = True Then Flex_Ref()
    End Sub
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        ' All three statements depend on Is_SP. The box state is stored in AAA41, and the column
        ' lists are rebuilt before the refresh.
        If Is_SP = True Then AAA41 = CheckBox1.Checked : Get_Fields() : Flex_Ref()
    End Sub
    ''' <summary>
    ''' Needs no Is_SP test of its own, because Flex_Ref returns at once while Is_SP is False.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox2.CheckedChanged
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Opens the same editor as P04 but with tCodeR empty. SuppressKeyPress keeps Enter from moving
    ''' the grid to the next row.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        ' On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Dim MyForm As New FrmANA02 : T_UUID = DG.Item(0, DG.CurrentRow.Index).Value : tCodeR = "" : New_Edit(4) = P04.Enabled : Is_Save(4) = False
            If Users_Check(10) = True Then
                MyForm.Show(Me)
            Else
                MyForm.ShowDialog(Me)
            End If
            If Is_Save(4) Then Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' The last column is treated as the mark. Each click writes the new [SSelect] value for that
    ''' UUID and updates the cell directly, so the grid is not reloaded and its order and position
    ''' stay as they were.
    ''' </summary>
    Private Sub DG_Click(sender As Object, e As EventArgs) Handles DG.Click
        ' On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        If DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "" Then
            UpDateData("ACC_A", "[SSelect] = 'X'", " Where UUID = '" & DG.Item(0, DG.CurrentRow.Index).Value & "'")
            DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "X"
        Else
            UpDateData("ACC_A", "[SSelect] = ''", " Where UUID = '" & DG.Item(0, DG.CurrentRow.Index).Value & "'")
            DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = ""
        End If
    End Sub
End Class
