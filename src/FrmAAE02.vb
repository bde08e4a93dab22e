''' <summary>
''' Lists account records from the ACC_A table in the DG grid, filtered by the search boxes, the
''' check boxes and an extra filter string, and shows a row count and two summed balances beneath
''' it. Reading_Record builds the WHERE clause. Flex_Ref runs it with the column list and the row
''' cap in Limit, then S_Enabled sets the buttons from the user's rights. The buttons open editing,
''' filter, field-layout, export, report and details windows, passing the chosen record through
''' shared values such as T_UUID, tCodeR and tCode, and reload the grid when the child reports a
''' save. Is_SP stays False while the form loads so the change handlers fired during loading don't
''' query, and Me_Load sets it True just before the first refresh.
''' </summary>
Public Class FrmAAE02
    ''' <summary>
    ''' Is_SP gates automatic refreshes: Flex_Ref exits while it is False, and the selection and
    ''' check-box handlers test it as well.
    ''' </summary>
    Dim DS As New DataSet, DT As New DataTable, Is_SP As Boolean = False
    Dim Width_List As New ListBox, Field_List As New ListBox
    ''' <summary>
    ''' Limit is spliced straight after SELECT, so it keeps its leading space; P07 empties it to
    ''' lift the 200-row cap.
    ''' </summary>
    Dim Serial_List As New ListBox, Limit As String = " Top 200"
    Dim Caption1_List As New ListBox, Caption2_List As New ListBox
    ''' <summary>
    ''' STable goes into the grid query after [UUID] as its column list, SWhere holds the last
    ''' clause from Reading_Record, and TSFilter holds the condition returned by the filter window;
    ''' P03, P10 and the totals queries reuse SWhere and TSFilter as last built.
    ''' </summary>
    Dim TSFilter As String, SWhere As String, STable As String
    ''' <summary>
    ''' Captions come from the TAccounts03 and LCommand arrays, so Read_TAccounts must run first, as
    ''' it does in Auto_Size.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Me.Text = TAccounts03(39) & " ..."
        Label1.Text = TAccounts03(1) & " : "
        Label2.Text = TAccounts03(2) & " : " : Label8.Text = TAccounts03(3) & " : " : Label24.Text = TAccounts03(40) & " : " : CheckBox1.Text = TAccounts03(41) : CheckBox3.Text = TAccounts03(42) : CheckBox2.Text = TAccounts03(43)
        Label18.Text = TAccounts03(15) & " : " : Label9.Text = TAccounts03(17) & " : "
        Label7.Text = TAccounts03(44) & " : " : Label26.Text = TAccounts03(18) & " : "
        Label4.Text = TAccounts03(4) & " : " : Label3.Text = TAccounts03(6) & " : "
        Label6.Text = TAccounts03(7) & " : " : Label29.Text = TAccounts03(28) & " : "

        TQty.ToolTipText = TAccounts03(45) : Maden.ToolTipText = TAccounts03(46) : Daen.ToolTipText = TAccounts03(47)
        ' Button *******************************************************************************************
        GroupBox1.Text = " " & LCommand(24) & " " ' LCommand(24) = Search
        P01.Text = LCommand(1) : P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11) : P02.ToolTipText = LCommand(12)
        P03.Text = LCommand(4) : P03.ToolTipText = LCommand(4) ' Del
        P04.Text = LCommand(15) : P04.ToolTipText = LCommand(15) ' Edit
        P05.Text = LCommand(2) : P05.ToolTipText = LCommand(2) ' New
        P06.Text = LCommand(16) : P06.ToolTipText = LCommand(16) ' Print
        P07.Text = LCommand(23) : P07.ToolTipText = LCommand(23) ' Limit
        P08.Text = LCommand(21) : P08.ToolTipText = LCommand(22)
        P09.Text = LCommand(19) : P09.ToolTipText = LCommand(20) ' excel
        P10.Text = LCommand(17) : P10.ToolTipText = LCommand(18) ' PrintM
        P11.Text = LCommand(13) : P11.ToolTipText = LCommand(33) ' [Details]
    End Sub
    ''' <summary>
    ''' Doubles each single quote so typed text stays inside a quoted SQL literal, e.g. ab'c becomes
    ''' ab''c.
    ''' </summary>
    Private Function SqlText(ByVal S As String) As String
        Return Replace(S, "'", "''")
    End Function
    ''' <summary>
    ''' Writes the WHERE clause into S1 from every search control; each text condition is a Like
    ''' '%text%' match, so an empty box matches any value in that column.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        ' On Error Resume Next
        S1 = " Where [Code] Like '%" & SqlText(SCode.Text) & "%' And [Name] Like '%" & SqlText(SName.Text) & "%' And [Addr6] Like '%" & SqlText(Addr6.Text) & "%' And [KindR] Like '%" & SqlText(KindR.Text) & "%' And ([Addr1] Like '%" & SqlText(Address.Text) & "%' Or [Addr2] Like '%" & SqlText(Address.Text) & "%' Or [Addr3] Like '%" & SqlText(Address.Text) & "%') And [NameKhE] Like '%" & SqlText(NameKhE.Text) & "%' And ([Phone1] Like '%" & SqlText(Phones.Text) & "%' Or [Phone2] Like '%" & SqlText(Phones.Text) & "%' Or [Phone3] Like '%" & SqlText(Phones.Text) & "%' Or [Fax] Like '%" & SqlText(Phones.Text) & "%') And [Identity] Like '%" & SqlText(Identity.Text) & "%' And [NameKh] Like '%" & SqlText(NameKh.Text) & "%' And [Addr4] Like '%" & SqlText(Addr4.Text) & "%' And [SNoNameE] = '1'" & SSP(14)
        ' Kind and RMoney are exact matches added only when set; RMoney index 0 means no filter
        ' and index n is compared as n - 1, so index 2 matches '1'.
        If Kind.Text <> "" Then S1 = S1 & " And [Kind] = '" & SqlText(Kind.Text) & "'"
        If RMoney.SelectedIndex > 0 Then S1 = S1 & " And [RMoney] = '" & CStr(RMoney.SelectedIndex - 1) & "'"
        ' Without Users_EmpChk(60), rows are narrowed to the user's own part name or a blank Kind
        ' when Filter_Parts(0) is empty, or else to the condition held in Filter_Parts(0); with
        ' that right no part condition is added.
        If Filter_Parts(0) = "" And Users_EmpChk(60) = False Then S1 = S1 & " And ([Kind] = '" & SqlText(Users_PartName) & "' Or Kind = '')" Else If Users_EmpChk(60) = False Then S1 = S1 & Filter_Parts(0)
        ' DatabaseType 1 compares [SP] with the bare literal True and other types with the string
        ' 'True'; the totals queries treat [NoName] the same way.
        If CheckBox1.Checked And DatabaseType = 1 Then S1 = S1 & " And [SP] = True"
        If CheckBox1.Checked And DatabaseType <> 1 Then S1 = S1 & " And [SP] = 'True'"

        If CheckBox2.Checked Then S1 = S1 & " And [Rased] <> 0"
        If CheckBox3.Checked Then S1 = S1 & " And [SSelect] = " & Chr(39) & "X" & Chr(39)
        If Not Is_SP Then S1 = S1 & " And [Number] = 0"  ' لتقليل الوقت عن طريق اختار الحسابات المطلوبة
        ' Replace_Sql runs after every condition has been appended, so the whole clause is
        ' converted for the other database types.
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub
    ''' <summary>
    ''' Rebuilds the layout lists, seeding index 0 with a UUID column of width 0 and blank captions,
    ''' then lets Read_Records append the saved layout under number 102. Without Users_EmpChk(56),
    ''' the Maden, Daen, Bak, Rased and SrasedE columns keep their place but get width 0, matching
    ''' the totals that Flex_Ref hides.
    ''' </summary>
    Private Sub Get_Fields()
        ' On Error Resume Next
        Dim I As Integer : Serial_List.Items.Clear() : Serial_List.Items.Add("0")
        Field_List.Items.Clear() : Width_List.Items.Clear()
        Caption1_List.Items.Clear() : Caption2_List.Items.Clear()
        Field_List.Items.Add("UUID") : Width_List.Items.Add("0")
        Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 102)
        If Users_EmpChk(56) <> True Then
            For I = 0 To Field_List.Items.Count - 1
                If Field_List.Items.Item(I) = "Maden" Or Field_List.Items.Item(I) = "Daen" Or Field_List.Items.Item(I) = "Bak" Or Field_List.Items.Item(I) = "Rased" Or Field_List.Items.Item(I) = "SrasedE" Then
                    Width_List.Items.Item(I) = 0
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Loads text set 3 before C_Labels reads it, builds the layout, and places the form 20 pixels
    ''' in from the main window, 40 narrower than its toolbar and 40 shorter than it.
    ''' </summary>
    Private Sub Auto_Size()
        ' On Error Resume Next
        Read_TAccounts(3) : C_Labels() : Get_Fields()

        Me.Top = 20 : Me.Left = 20 : Me.Width = FrmMain.ToolStrip1.Width - 40 : Me.Height = FrmMain.Height - 40

        CheckBox1.Visible = Users_EmpChk(57) = True
    End Sub
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Splits the summary strip into equal thirds for the count and the two totals; a SubTotal
        ' width of 900 gives each 300.
        TQty.Width = SubTotal.Width / 3 : Daen.Width = SubTotal.Width / 3 : Maden.Width = SubTotal.Width / 3
    End Sub
    ''' <summary>
    ''' Record buttons take their user rights only when the grid has rows; with none they are all
    ''' disabled.
    ''' </summary>
    Private Sub S_Enabled()
        ' On Error Resume Next
        P05.Enabled = Users_EmpChk(53) ' NEW
        If DG.RowCount > 0 Then
            P03.Enabled = Users_EmpChk(54) ' Del
            P04.Enabled = Users_EmpChk(52) ' Edit
            P06.Enabled = Users_EmpChk(55)
            P09.Enabled = Users_EmpChk(55)
            P10.Enabled = Users_EmpChk(55)
            P12.Enabled = Users_EmpChk(55)
            P11.Enabled = Users_CheckL(153) ' Details
        Else
            P03.Enabled = False : P04.Enabled = False : P06.Enabled = False : P08.Enabled = False
            P09.Enabled = False : P10.Enabled = False : P11.Enabled = False : P12.Enabled = False
        End If
        ' P08 is set after the If so the field-layout button stays usable even when the grid is
        ' empty.
        P08.Enabled = Users_CheckL(0) ' Fields
        ' Clipboard copying follows the print right: allowed with header text when P06 is on,
        ' otherwise turned off.
        If P06.Enabled Then DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText Else DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
    End Sub
    ''' <summary>
    ''' Clears the old binding, rebuilds SWhere, reloads DT and rebinds it, then refreshes button
    ''' states, column captions, the count and the totals.
    ''' </summary>
    Private Sub Flex_Ref()
        ' On Error Resume Next
        If Is_SP = False Then Exit Sub
        DG.DataBindings.Clear() : DG.DataMember = "" : DG.ClearSelection() : DG.DataSource = Nothing
        Cursor = Cursors.WaitCursor : Reading_Record(SWhere)
        Read_To_DataTable("SELECT" & Limit & " [UUID], " & STable & " FROM [ACC_A]" & SWhere & TSFilter & " Order By [Code]", DT)
        ' GSearch(1) keeps the same query with only [UUID], converted like the WHERE clause, in
        ' the shared GSearch array.
        GSearch(1) = "SELECT" & Limit & " [UUID] FROM ACC_A" & SWhere & TSFilter & " Order By [Code]"

        If DatabaseType <> 1 Then GSearch(1) = Replace_Sql(GSearch(1))

        ' S_Enabled and Flex_Size_Caption run only after binding because they read the new row
        ' count and size the new columns.
        DG.DataSource = DT : S_Enabled() : Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        If DG.RowCount > 0 Then
            ' An empty Limit comes from P07; the totals subquery has Order By, which a derived
            ' table only accepts with a Top clause, so a very large Top is put in and kept for
            ' later refreshes.
            If Limit = "" Then Limit = " Top 20000000"
            TQty.Text = TAccounts03(45) & " : " & CStr(DG.Rows.Count)
            ' Sums [Rased] into SMaden or SDaen according to whether [SRasedE] equals
            ' BalanceType2(2) or BalanceType2(3), over the same filtered rows less those with
            ' [NoName] true. Rows with Rased 50 and 30 of the first type give SMaden 80.
            If DatabaseType = 1 Then
                Read_To_DataSet("Select Sum(IIf ([SRasedE] = '" & BalanceType2(2) & "', [Rased], 0)) AS SMaden, Sum(IIf ([SRasedE] = '" & BalanceType2(3) & "', [Rased], 0)) AS SDaen From (Select" & Limit & " * From [ACC_A]" & SWhere & TSFilter & " And [NoName] = False Order By [Code]) AS STable", "ACC_A", DS)
            Else
                Read_To_DataSet("Select Sum(CASE [SRasedE] WHEN '" & BalanceType2(2) & "' THEN [Rased] ELSE 0 END) AS SMaden, Sum(CASE [SRasedE] WHEN '" & BalanceType2(3) & "' THEN [Rased] ELSE 0 END) AS SDaen From (Select" & Limit & " * From [ACC_A]" & SWhere & TSFilter & " And [NoName] = 'False' Order By [Code]) AS STable", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                ' Val turns a null sum into 0; the value is then rounded to Users_Digits places
                ' and shown with Users_Format.
                Maden.Text = TAccounts03(46) & " : " & Format(Math.Round(Val(DS.Tables("ACC_A").Rows(0).Item("SMaden").ToString), Users_Digits), Users_Format)
                Daen.Text = TAccounts03(47) & " : " & Format(Math.Round(Val(DS.Tables("ACC_A").Rows(0).Item("SDaen").ToString), Users_Digits), Users_Format)
            Else
                Maden.Text = TAccounts03(46) & " : 0"
                Daen.Text = TAccounts03(47) & " : 0"
            End If
            ' DS is shared with other reads in this form, so it is cleared after each use.
            DS.Clear()
        Else
            TQty.Text = TAccounts03(45) & " : 0"
            Maden.Text = TAccounts03(46) & " : 0"
            Daen.Text = TAccounts03(47) & " : 0"
        End If
        ' Without Users_EmpChk(56) the totals stay hidden, like their grid columns.
        If Users_EmpChk(56) <> True Then Maden.Visible = False : Daen.Visible = False Else Maden.Visible = True : Daen.Visible = True
        Cursor = Cursors.Default
    End Sub
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Sets the rows to light green alternating with white each time a cell is formatted.
        DG.DefaultCellStyle.BackColor = Color.LightGreen : DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Escape (27) closes the form and F5 (116) reloads the grid.
        If e.KeyCode = 27 Then Me.Close() Else If e.KeyCode = 116 Then Flex_Ref()
    End Sub
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The combos are filled and every [SSelect] mark in ACC_A is cleared while Is_SP is False,
        ' so none of these steps sets off a refresh before the single Flex_Ref at the end.
        Is_SP = False : Auto_Size() : Read_Text(Addr4, "ACC_A", "Addr4") : Read_Text(NameKh, "ACC_A", "NameKh") : Read_PartName(Kind, "ACC_A", "Kind") : UpDateData("ACC_A", "[SSelect] = ''", "") : Read_CustomerType(RMoney, True) : TSFilter = "" : Read_Ras(KindR, 0) : Is_SP = True : Flex_Ref()
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        ' T_NumRec is set to 102, the same number Get_Fields uses; when the filter window sets
        ' PassGo, its SFilter becomes TSFilter and is appended after SWhere.
        T_NumRec = 102 : FrmFilterE.ShowDialog(Me) : If PassGo = True Then TSFilter = SFilter : Flex_Ref()
    End Sub
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        ' On Error Resume Next
        If Check_Sync(True) Then Exit Sub
        ' With Users_Check(1) the user is asked first; otherwise the answer is taken as 6, the Yes
        ' result of MsgBox.
        If Users_Check(1) Then T_NumRec = MsgBox(LMessage(6), vbCritical + vbYesNo, STitle) Else T_NumRec = 6
        If T_NumRec = 6 Then
            Cursor = Cursors.WaitCursor : Open_Net()
            For Each R As DataGridViewRow In DG.SelectedRows
                PassGo = True
                If Not Check_For_PartName(DG(34, R.Index).Value, True) Then MsgBox(LMessage(229), vbExclamation, STitle) : Continue For ' لا صلاحات لهذا القسم
                If PassGo Then
                    Read_To_DataSet("SELECT [Number] FROM ACC_D_E Where [CodeD] = '" & SqlText(DG(1, R.Index).Value.ToString) & "' OR E_Code = '" & SqlText(DG(1, R.Index).Value.ToString) & "'", "ACC_D_E", DS)
                    If DS.Tables("ACC_D_E").Rows.Count > 0 Then PassGo = False
                    DS.Clear()
                End If
                If PassGo Then
                    ' The history entry is written before the delete, from the UUID in column 0
                    ' and the values in columns 1 and 2.
                    Last_UUID_History = DG(0, R.Index).Value
                    History_Check(6, DG(1, R.Index).Value, "", DG(2, R.Index).Value)
                    DataDelete("ACC_A", " Where [UUID] = '" & SqlText(DG(0, R.Index).Value.ToString) & "'", DG(1, R.Index).Value, "", 0, False)
                    ' Stock_D rows are removed by account code and Stock_I rows by the account
                    ' UUID.
                    DataDelete("Stock_D", " Where [CodeA] = '" & SqlText(DG(1, R.Index).Value.ToString) & "'", "", "", 0, False) : DataDelete("Stock_I", " Where I_UUID = '" & SqlText(DG(0, R.Index).Value.ToString) & "'", DG(1, R.Index).Value, "", 0, False)
                    DG.Rows.RemoveAt(R.Index)
                    Close_History() ' اغلاق نافذة السجل
                Else
                    MsgBox(LMessage(67), vbExclamation, STitle)
                End If
                ' DoEvents keeps the form repainting during a long delete of many rows.
                System.Windows.Forms.Application.DoEvents()
            Next
            Cursor = Cursors.Default
            S_Enabled()
            Close_Net()
            ' The count and totals are recomputed with the same queries as Flex_Ref, from the
            ' SWhere of the last load, without reloading the grid.
            If DG.RowCount > 0 Then
                If Limit = "" Then Limit = " Top 20000000"
                TQty.Text = TAccounts03(45) & " : " & CStr(DG.Rows.Count)
                If DatabaseType = 1 Then
                    Read_To_DataSet("Select Sum(IIf ([SRasedE] = '" & BalanceType2(2) & "', [Rased], 0)) AS SMaden, Sum(IIf ([SRasedE] = '" & BalanceType2(3) & "', [Rased], 0)) AS SDaen From (Select" & Limit & " * From [ACC_A]" & SWhere & TSFilter & " And [NoName] = False Order By [Code]) AS STable", "ACC_A", DS)
                Else
                    Read_To_DataSet("Select Sum(CASE [SRasedE] WHEN '" & BalanceType2(2) & "' THEN [Rased] ELSE 0 END) AS SMaden, Sum(CASE [SRasedE] WHEN '" & BalanceType2(3) & "' THEN [Rased] ELSE 0 END) AS SDaen From (Select" & Limit & " * From [ACC_A]" & SWhere & TSFilter & " And [NoName] = 'False' Order By [Code]) AS STable", "ACC_A", DS)
                End If

                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    Maden.Text = TAccounts03(46) & " : " & Format(Math.Round(Val(DS.Tables("ACC_A").Rows(0).Item("SMaden").ToString), Users_Digits), Users_Format)
                    Daen.Text = TAccounts03(47) & " : " & Format(Math.Round(Val(DS.Tables("ACC_A").Rows(0).Item("SDaen").ToString), Users_Digits), Users_Format)
                Else
                    Maden.Text = TAccounts03(46) & " : 0"
                    Daen.Text = TAccounts03(47) & " : 0"
                End If
                DS.Clear()
            Else
                TQty.Text = TAccounts03(45) & " : 0"
                Maden.Text = TAccounts03(46) & " : 0"
                Daen.Text = TAccounts03(47) & " : 0"
            End If
        End If
    End Sub
    ''' <summary>
    ''' A double click on the grid runs this too; the current row's UUID goes in T_UUID, and P04's
    ''' enabled state goes in New_Edit(4).
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        ' On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim FrmANE02 As New FrmANE02 : tCodeR = Users_CCustomer : DG.Focus()
        New_Edit(4) = P04.Enabled : Is_Save(4) = False : T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
        ' With Users_Check(10) the editor opens modeless, so Is_Save(4) is read at once; modal,
        ' the check waits until the editor closes.
        If Users_Check(10) Then FrmANE02.Show(Me) Else FrmANE02.ShowDialog(Me)
        If Is_Save(4) Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Opens FrmANE02 for a new record with T_UUID empty; tCodeR starts as Users_CCustomer and
    ''' takes the current row's CodeR when a row exists.
    ''' </summary>
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        ' On Error Resume Next
        Dim FrmANE02 As New FrmANE02 : tCodeR = Users_CCustomer : T_UUID = ""
        If DG.RowCount > 0 Then
            DG.Focus() : Read_To_DataSet("SELECT * FROM [ACC_A] Where [UUID] = '" & SqlText(DG.Item(0, DG.CurrentRow.Index).Value.ToString) & "'", "ACC_A", DS) : If DS.Tables("ACC_A").Rows.Count > 0 Then tCodeR = DS.Tables("ACC_A").Rows(0).Item("CodeR").ToString
            DS.Clear()
        End If
        Is_Save(4) = False : New_Edit(4) = True
        If Users_Check(10) Then FrmANE02.Show(Me) Else FrmANE02.ShowDialog(Me)
        If Is_Save(4) Then Flex_Ref()
    End Sub
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' Header and Footer are set before printing, and the footer repeats the count and totals
        ' shown under the grid.
        Header = "* " & TAccounts03(39) & " *" : Footer = TQty.Text & "    " & Maden.Text & "    " & Daen.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Limit = "" : Flex_Ref()
    End Sub
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        ' After the field-layout window reports a change, the layout lists are rebuilt before the
        ' reload so the new columns are both queried and sized.
        T_NumRec = 102 : FrmFixedE.ShowDialog(Me) : If PassGo = True Then Get_Fields() : Flex_Ref()
    End Sub
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelE.DG = DG : ExpExcelE.ViewHide = True : ExpExcelE.ShowDialog(Me)
    End Sub
    Private Sub P10_Click(sender As Object, e As EventArgs) Handles P10.Click
        ' The report reads full rows with no Top, from SWhere and TSFilter as left by the last
        ' refresh, and passes them as report 202.
        Dim DS1 As New DataSet : Read_To_DataSet("SELECT * FROM ACC_A" & SWhere & TSFilter & " Order By [Code]", "ACC_A", DS1) : ClassReportE.Print_Crystal(DS1, 202, True) : DS1.Clear()
    End Sub
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        ' On Error Resume Next
        If DG.RowCount > 0 Then Dim FrmAAE11 As New FrmAAE11 : DG.Focus() : tCode = DG(1, DG.CurrentRow.Index).Value : If Users_Check(10) Then FrmAAE11.Show(Me) Else FrmAAE11.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Joins the non-empty column 21 values of the selected rows with commas, e.g. 111, blank and
    ''' 222 give 111,222, and passes the list as NumbersTo and in the window's Numbers box. With no
    ''' values, NumbersTo holds one empty string.
    ''' </summary>
    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click
        ' On Error Resume Next
        Dim NumbersList As String = ""
        For Each R As DataGridViewRow In DG.SelectedRows
            If Convert.ToString(DG(21, R.Index).Value) <> "" And NumbersList = "" Then
                NumbersList = Convert.ToString(DG(21, R.Index).Value)
            ElseIf Convert.ToString(DG(21, R.Index).Value) <> "" And NumbersList <> "" Then
                NumbersList = NumbersList & "," & Convert.ToString(DG(21, R.Index).Value)
            End If
        Next
        NumbersTo = NumbersList.Split(",")
        Dim Frm As New WhatsAppE
        Frm.Numbers.Text = NumbersList
        Frm.FileName.Text = ""
        Frm.Body.Text = ""
        Frm.ShowDialog()
    End Sub

    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown, SName.KeyDown, Address.KeyDown, NameKhE.KeyDown, Phones.KeyDown, Identity.KeyDown, NameKh.KeyDown, Addr4.KeyDown, Addr6.KeyDown, Kind.KeyDown, KindR.KeyDown, RMoney.KeyDown
        ' Enter (13) in any search control runs the search.
        If e.KeyCode = 13 Then Flex_Ref()
    End Sub
    Private Sub KindR_SelectedIndexChanged(sender As Object, e As EventArgs) Handles KindR.SelectedIndexChanged, NameKh.SelectedIndexChanged, Addr4.SelectedIndexChanged, Kind.SelectedIndexChanged, RMoney.SelectedIndexChanged
        ' Picking a value in these combos refreshes at once, but only after loading has set Is_SP.
        If Is_SP = True Then Flex_Ref()
    End Sub
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged
        If Is_SP = True Then Flex_Ref()
    End Sub
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        ' On Error Resume Next
        If e.KeyCode = 13 And DG.RowCount > 0 Then
            e.SuppressKeyPress = True

            Dim FrmANE02 As New FrmANE02 : Is_Save(4) = False : tCodeR = "" : New_Edit(4) = P04.Enabled
            T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
            If Users_Check(10) Then FrmANE02.Show(Me) Else FrmANE02.ShowDialog(Me)
            If Is_Save(4) Then Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Toggles the current row's mark: an empty last grid column writes 'X' to [SSelect] in ACC_A
    ''' and to the cell, and an 'X' clears both; CheckBox3 then lists only marked rows.
    ''' </summary>
    Private Sub DG_Click(sender As Object, e As EventArgs) Handles DG.Click
        ' On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        ' Clicks on headers or empty space are ignored, so only cell clicks toggle the mark.
        If DG.HitTest(DG.PointToClient(MousePosition).X, DG.PointToClient(MousePosition).Y).Type <> DataGridViewHitTestType.Cell Then Exit Sub
        If DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "" Then UpDateData("ACC_A", "[SSelect] = 'X'", " Where UUID = '" & SqlText(DG.Item(0, DG.CurrentRow.Index).Value.ToString) & "'") : DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "X" Else UpDateData("ACC_A", "[SSelect] = ''", " Where UUID = '" & SqlText(DG.Item(0, DG.CurrentRow.Index).Value.ToString) & "'") : DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = ""
    End Sub
End Class
