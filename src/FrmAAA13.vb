' Lists the accounts in ACC_A in the grid DG, filtered by the search boxes, check boxes and an
' optional saved filter, and shows the row count and summed Maden and Daen totals under it.
' Clicking a cell toggles an "X" mark that is stored in [SSelect] and shown in the grid's last
' column. P03 and P04 run MoveAC over all rows or only the marked ones. MoveAC gathers each
' account's ACC_D_E entries, optionally from archived databases too, into a temporary Jet table
' through Add_To_Ti, then copies them to Report.mdb and prints. P05 and P06 total Stock_F per
' SalesMan into FrmAN11 and print. The fields DS, DT1, TDataRc, CN and dbTemp are shared by these
' steps, and Is_SP holds back refreshes until Me_Load has finished.
Imports ADODB
Imports System.Data.OleDb
Imports ACCOUNT.ClassReportA
Public Class FrmAAA13
    ''' <summary>
    ''' Field_List, Width_List, Caption1_List, Caption2_List and Serial_List are parallel lists that
    ''' Get_Fields fills and Flex_Size_Caption reads by index. DS is one DataSet reused by every
    ''' query in the form, so each step clears it after use. CN numbers the rows added to the temp
    ''' table. R1 holds the SolM ratio used in Add_To_Ti. LastDatabase is written into NumCode on
    ''' every added row. Is_SP stays False while Me_Load fills the combo boxes.
    ''' </summary>
    Dim R1 As Double = 0, DS As New DataSet, LastPass As Boolean, ArNoInv As New ComboBox, DT As New DataTable, DT1 As New DataTable, Is_SP As Boolean = False, Width_List As New ListBox, Field_List As New ListBox, CN As Integer, i As Integer, CodeInv As Integer, Serial_List As New ListBox, LastDatabase As String = ""
    ''' <summary>
    ''' List1 and List2 are filled by Add_List1, and MoveAC excludes every item in them that is left
    ''' unchecked. TDataRc is reused for the temp table and for the Report.mdb tables. SWhere keeps
    ''' the grid's last WHERE clause so CheckBox3 can mark the same rows. TSFilter is the extra
    ''' filter set from the P02 dialog and stays empty until then.
    ''' </summary>
    Dim List1 As New CheckedListBox, List2 As New CheckedListBox, Caption1_List As New ListBox, Caption2_List As New ListBox, TDataRc As New ADODB.Recordset, TSFilter As String, SWhere As String, STable As String
    ''' <summary>
    ''' Sets every caption from TAccounts07 and LCommand. TAccounts07 must already be loaded, which
    ''' Auto_Size does by calling Read_TAccounts(7) first. The indices do not follow the control
    ''' order; for example, CheckBox4 takes entry 26.
    ''' </summary>
    Private Sub C_Labels()
        Text = TAccounts07(0) & " ..."
        Label1.Text = TAccounts07(1) & " : "
        Label2.Text = TAccounts07(2) & " : "
        Label3.Text = TAccounts07(3) & " : "
        Label6.Text = TAccounts07(4) & " : "
        Label5.Text = TAccounts07(5) & " : "
        CheckBox2.Text = TAccounts07(6)
        CheckBox3.Text = TAccounts07(7)
        CheckBox1.Text = TAccounts07(8)
        CheckBox4.Text = TAccounts07(26)

        Label13.Text = TAccounts07(9) & " : "
        Label11.Text = TAccounts07(10) & " : "
        Option1.Text = TAccounts07(11)
        Option2.Text = TAccounts07(12)
        Option3.Text = TAccounts07(13)

        Option5.Text = TAccounts07(14)
        Option6.Text = TAccounts07(15)
        Option7.Text = TAccounts07(16)

        ' These tooltips use the same entries (17, 18, 19) that Flex_Ref puts in front of the
        ' count and the totals shown in these labels.
        TQty.ToolTipText = TAccounts07(17)
        Maden.ToolTipText = TAccounts07(18)
        Daen.ToolTipText = TAccounts07(19)

        SNoNameE1.Text = TAccounts07(24)
        SNoNameE2.Text = TAccounts07(25)
        GroupBox1.Text = " " & LCommand(24) & " "
        P01.Text = LCommand(1)
        P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11)
        P02.ToolTipText = LCommand(12)
        P03.Text = TAccounts07(20)
        P03.ToolTipText = TAccounts07(20)
        P04.Text = TAccounts07(21)
        P04.ToolTipText = TAccounts07(21)
        P05.Text = TAccounts07(22)
        P05.ToolTipText = TAccounts07(22)
        P06.Text = TAccounts07(23)
        P06.ToolTipText = TAccounts07(23)
        P07.Text = LCommand(23)
        P07.ToolTipText = LCommand(23)
    End Sub
    ''' <summary>
    ''' Builds the grid's WHERE clause into S1, which is passed by reference, so the caller's
    ''' variable (SWhere in Flex_Ref) gets the result. Quotes are doubled before each value is
    ''' embedded; for example, a code typed as 1'2 becomes Like '%1''2%'. An empty box gives Like
    ''' '%%', which places no limit on that column.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        S1 = " Where [Code] Like '%" & SCode.Text.Replace("'", "''") & "%' And [Name] Like '%" & SName.Text.Replace("'", "''") & "%' And [KindR] Like '%" & KindR.Text.Replace("'", "''") & "%'" & SSP(0)
        ' Kind is matched exactly, and only when something is selected. KindR above is matched as
        ' a substring.
        If Kind.Text <> "" Then S1 = S1 & " And [Kind] = '" & Kind.Text.Replace("'", "''") & "'"
        If SNoNameE1.Checked Then S1 = S1 & " And [SNoNameE] = '1'"
        If SNoNameE2.Checked Then S1 = S1 & " And [SNoNameE] = '2'"
        ' Unless Users_CheckL(10) is set, the user only sees their own part. That means Kind equal
        ' to Users_PartName or blank when Filter_Parts(0) is empty, and the prepared
        ' Filter_Parts(0) text otherwise. When Users_CheckL(10) is set, no part condition is
        ' added.
        If Filter_Parts(0) = "" And Not Users_CheckL(10) Then
            S1 = S1 & " And ([Kind] = '" & Replace(Users_PartName, "'", "''") & "' Or Kind = '')"
        Else
            If Not Users_CheckL(10) Then S1 = S1 & Filter_Parts(0)
        End If
        If CheckBox2.Checked Then S1 = S1 & " And [Rased] <> 0"
        ' Added only while Is_SP is False.
        If Not Is_SP Then S1 = S1 & " And [Number] = 0"
        ' The same DatabaseType test decides, in Flex_Ref and MoveAC, between Access syntax (IIf,
        ' # dates, bare True/False) and quoted values.
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub
    ''' <summary>
    ''' Rebuilds the column lists before Read_Records appends the table's own columns. Index 0 is a
    ''' UUID entry with width 0 and empty captions, so the list indices line up with the grid, whose
    ''' query in Flex_Ref also puts [UUID] first.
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
        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 1)
        ' Without Users_CheckL(6), the amount columns keep their place but get width 0, so they
        ' are hidden. Flex_Ref applies the same test to hide the Maden and Daen total labels.
        If Not Users_CheckL(6) Then
            For i = 0 To Field_List.Items.Count - 1
                If Field_List.Items(i) = "Maden" Or Field_List.Items(i) = "Daen" Or Field_List.Items(i) = "Bak" Or Field_List.Items(i) = "Rased" Or Field_List.Items(i) = "Srased" Then Width_List.Items(i) = 0
            Next
        End If
    End Sub
    ''' <summary>
    ''' The order matters: Read_TAccounts(7) loads the text that C_Labels reads, and Get_Fields must
    ''' run before the first Flex_Ref uses the lists.
    ''' </summary>
    Private Sub Auto_Size()
        Read_TAccounts(7)
        C_Labels()
        Get_Fields()
    End Sub
    ''' <summary>
    ''' The three status labels split SubTotal's width equally; a width of 600 gives 200 to each.
    ''' Assigning the Double result to Width rounds it, so 601 / 3 = 200.33 gives 200.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        TQty.Width = SubTotal.Width / 3
        Daen.Width = SubTotal.Width / 3
        Maden.Width = SubTotal.Width / 3
    End Sub
    ''' <summary>
    ''' P03 to P06 start reports over the grid rows, so they are only enabled while the grid has
    ''' rows. This also sets New_Edit(0) for the edit form, because that reads P04.Enabled.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P03.Enabled = True
            P04.Enabled = True
            P05.Enabled = True
            P06.Enabled = True
        Else
            P03.Enabled = False
            P04.Enabled = False
            P05.Enabled = False
            P06.Enabled = False
        End If
        ' Users_CheckL(5) decides whether the user may copy grid contents, with headers, to the
        ' clipboard.
        If Users_CheckL(5) Then DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText Else DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
    End Sub
    ''' <summary>
    ''' Reloads the grid and the totals under it. It returns at once while Is_SP is False, so change
    ''' events raised during Me_Load do not query the database early.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Not Is_SP Then Exit Sub
        ' The grid is unbound before the reload so it does not show the old DataTable while DT is
        ' refilled.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        ' TSFilter is appended right after the generated conditions, and is empty until P02 sets
        ' it.
        Read_To_DataTable("SELECT [UUID], " & STable & " FROM ACC_A" & SWhere & TSFilter & " Order By [Code]", DT)
        ' GSearch(0) stores the same filter as a UUID-only query, converted the same way as the
        ' WHERE clause for databases other than type 1.
        GSearch(0) = "SELECT [UUID] FROM ACC_A" & SWhere & TSFilter & " Order By [Code]"
        If DatabaseType <> 1 Then GSearch(0) = Replace_Sql(GSearch(0))
        DG.DataSource = DT
        S_Enabled()
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        If DG.RowCount > 0 Then
            TQty.Text = TAccounts07(17) & " : " & CType(DG.Rows.Count, String)
            If DatabaseType = 1 Then
                ' SMaden sums Rased over rows whose SRasedE equals BalanceType2(2), and SDaen over
                ' rows equal to BalanceType2(3). For example, rows with Rased 100, 50 and 30 and
                ' SRasedE matching (2), (3), (2) give SMaden 130 and SDaen 50. The extra NoName
                ' condition applies only to these sums, not to the row count.
                Read_To_DataSet("Select Sum(IIf ([SRasedE] = '" & BalanceType2(2) & "', [Rased], 0)) AS SMaden, Sum(IIf ([SRasedE] = '" & BalanceType2(3) & "', [Rased], 0)) AS SDaen From [ACC_A]" & SWhere & TSFilter & " And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("Select Sum(CASE [SRasedE] WHEN '" & BalanceType2(2) & "' THEN [Rased] ELSE 0 END) AS SMaden, Sum(CASE [SRasedE] WHEN '" & BalanceType2(3) & "' THEN [Rased] ELSE 0 END) AS SDaen From [ACC_A]" & SWhere & TSFilter & " And [NoName] = 'False'", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                ' When no row matches, the sum comes back null, its ToString is empty, and Val
                ' turns that into 0. The value is then rounded to Users_Digits places and
                ' formatted with Users_Format.
                Maden.Text = TAccounts07(18) & " : " & Format(Math.Round(Val(DS.Tables("ACC_A").Rows(0)("SMaden").ToString), Users_Digits), Users_Format)
                Daen.Text = TAccounts07(19) & " : " & Format(Math.Round(Val(DS.Tables("ACC_A").Rows(0)("SDaen").ToString), Users_Digits), Users_Format)
            Else
                Maden.Text = TAccounts07(18) & " : 0"
                Daen.Text = TAccounts07(19) & " : 0"
            End If
            ' DS is shared, so it is cleared here; otherwise the next ACC_A read would find these
            ' sum rows.
            DS.Clear()
        Else
            TQty.Text = TAccounts07(17) & " : 0"
            Maden.Text = TAccounts07(18) & " : 0"
            Daen.Text = TAccounts07(19) & " : 0"
        End If
        If Not Users_CheckL(6) Then
            Maden.Visible = False
            Daen.Visible = False
        Else
            Maden.Visible = True
            Daen.Visible = True
        End If
        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Runs for every cell that is painted and sets the grid-wide colours, giving yellow rows
    ''' alternating with white ones.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Yellow
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the form and F5 reloads the grid.
        If e.KeyCode = Keys.Escape Then
            Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Is_SP is held False while the combo boxes are filled, so their SelectedIndexChanged handlers
    ''' do not refresh. It is set True just before the first Flex_Ref.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Is_SP = False
        Auto_Size()
        Read_PartName(Kind, "ACC_A", "Kind")
        ' Called with [SSelect] = '' and no condition, the same call CheckBox3 uses when it is
        ' unchecked. The grid therefore opens with no leftover marks.
        UpDateData("ACC_A", "[SSelect] = ''", "")
        Get_Dates(FDate.Value, TDate.Value, "ACC_E", 0)
        ' Fills the check lists List1 and List2 that MoveAC turns into NoInv and NoInvE
        ' exclusions.
        Add_List1(List1, List2, ArNoInv, 1)
        TSFilter = ""
        Read_Ras(KindR, 0)
        Is_SP = True
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Empties the grid's DataTable as the form closes.
    ''' </summary>
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub
    ''' <summary>
    ''' Writes one ACC_D_E row, DT1.Rows(X), into the temp table TTi through TDataRc, which MoveAC
    ''' has already opened. Sam selects the case. Sam 1 copies the entry's own Maden and Daen. Sam 2
    ''' and Sam 3 look up Stock_F or Stock_L by the entry's UUID and take SolNet into Rased. Sam 4
    ''' adds no row; it adds the entry's amounts to an earlier temp row. Old selects the archived
    ''' connection. All cases read the current account from DS.Tables("ACC_A").Rows(0), which MoveAC
    ''' loads before each account.
    ''' </summary>
    Private Sub Add_To_Ti(Sam As Byte, X As Integer, Old As Boolean)
        On Error Resume Next
        With TDataRc
            If Sam = 1 Then
                .AddNew()
                ' CN is incremented before it is written, so Number starts at 1 and follows
                ' insertion order. MoveAC later copies the rows ordered by Number, and the title
                ' shows CN as progress.
                CN += 1
                .Fields("Number").Value = CN
                .Fields("NumRec").Value = DT1.Rows(X)("NumB").ToString
                ' NumInv keeps this entry's UUID. A later Sam 4 entry finds this row by comparing
                ' its NumDoc with NumInv.
                .Fields("NumInv").Value = DT1.Rows(X)("UUID").ToString
                .Fields("RecInv").Value = DT1.Rows(X)("NumRec").ToString
                .Fields("NOrder").Value = ""
                .Fields("NoInv").Value = DT1.Rows(X)("NoInv").ToString
                .Fields("Code").Value = DT1.Rows(X)("Code").ToString
                .Fields("Date").Value = DT1.Rows(X)("E_Date").ToString
                .Fields("Maden").Value = DT1.Rows(X)("E_Maden").ToString
                .Fields("Daen").Value = DT1.Rows(X)("E_Daen").ToString
                ' For rows from plain entries, Rased stays 0 and the amounts are in Maden and
                ' Daen. Rows from Stock_F and Stock_L start the other way round.
                .Fields("Rased").Value = 0
                ' SNoNameE1 and SNoNameE2 give opposite signs for the same entry. With SNoNameE1,
                ' Daen greater than Maden gives -1 and anything else, equal amounts included,
                ' gives 1. With SNoNameE2, it is the reverse.
                If SNoNameE1.Checked Then
                    If .Fields("Maden").Value < .Fields("Daen").Value Then
                        .Fields("SRased").Value = -1
                    Else
                        .Fields("SRased").Value = 1
                    End If
                Else
                    If .Fields("Maden").Value < .Fields("Daen").Value Then
                        .Fields("SRased").Value = 1
                    Else
                        .Fields("SRased").Value = -1
                    End If
                End If
                .Fields("Money").Value = DT1.Rows(X)("E_Money").ToString
                .Fields("SolM").Value = DT1.Rows(X)("E_SolM").ToString
                .Fields("NumCode").Value = LastDatabase
                .Fields("CodeA").Value = DT1.Rows(X)("E_Code").ToString
                .Fields("NameA").Value = DT1.Rows(X)("Name").ToString
                .Fields("NoteA").Value = DT1.Rows(X)("E_Note").ToString
                ' From here on, each added row repeats the current account's ACC_A details, such
                ' as NameKhE and the Addr, EMail, Fax and Phone columns, under the report's column
                ' names.
                .Fields("CCode").Value = DS.Tables("ACC_A").Rows(0)("NameKhE").ToString
                .Fields("Customer").Value = DS.Tables("ACC_A").Rows(0)("Addr6").ToString
                .Fields("RMoney").Value = DT1.Rows(X)("E_RMoney").ToString
                .Fields("SPart").Value = DT1.Rows(X)("NameD").ToString
                .Fields("Detail").Value = False
                .Fields("Stock").Value = DS.Tables("ACC_A").Rows(0)("Addr1").ToString
                .Fields("SGroup").Value = DS.Tables("ACC_A").Rows(0)("Addr2").ToString
                .Fields("NumCodeI").Value = 0
                .Fields("CodeI").Value = DS.Tables("ACC_A").Rows(0)("Addr3").ToString
                .Fields("NameI").Value = DS.Tables("ACC_A").Rows(0)("Addr4").ToString
                .Fields("Type").Value = ""
                .Fields("Serial").Value = DS.Tables("ACC_A").Rows(0)("Addr5").ToString
                .Fields("Note").Value = DS.Tables("ACC_A").Rows(0)("EMail").ToString
                .Fields("Mensure").Value = DS.Tables("ACC_A").Rows(0)("Fax").ToString
                .Fields("Color").Value = DS.Tables("ACC_A").Rows(0)("Phone1").ToString
                .Fields("Discount").Value = 0
                .Fields("VAT").Value = 0
                .Fields("Qty").Value = 0
                .Fields("UPrice").Value = 0
                .Fields("Total").Value = 0

                .Fields("SendS").Value = ""
                .Fields("Date1").Value = ""
                .Fields("Date2").Value = ""
                .Fields("TDate").Value = ""
                ' SType records which branch created the row: 10 here, 0 for Stock_F rows and 2
                ' for Stock_L rows.
                .Fields("SType").Value = 10
                .Fields("SNumInv").Value = DS.Tables("ACC_A").Rows(0)("Phone2").ToString
                .Fields("SNumDoc").Value = DS.Tables("ACC_A").Rows(0)("Phone3").ToString
                .Fields("NumDoc").Value = ""
                .Fields("E_NumInv").Value = 0
                .Fields("IsView").Value = False
                .Fields("IsInvoice").Value = False
                .Update()
                Text = TAccounts07(0) & " ..." & CN
            ElseIf Sam = 2 Then
                ' T_UUID is a shared variable, so it is left holding the last looked-up UUID after
                ' the call.
                T_UUID = DT1.Rows(X)("UUID").ToString
                If Old Then
                    ' Old selects Read_To_Old_DataSet, which reads through the archived connection
                    ' that MoveAC opened for the current entry of DataBasesList.
                    Read_To_Old_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & T_UUID.Replace("'", "''") & "'", "Stock_F", DS)
                Else
                    Read_To_DataSet("SELECT * FROM [Stock_F] Where UUID = '" & T_UUID.Replace("'", "''") & "'", "Stock_F", DS)
                End If
                ' When no Stock_F row has this UUID, nothing is added and CN does not change.
                If DS.Tables("Stock_F").Rows.Count > 0 Then
                    .AddNew()
                    CN += 1
                    .Fields("Number").Value = CN
                    .Fields("NumRec").Value = DT1.Rows(X)("NumB").ToString
                    .Fields("NumInv").Value = DS.Tables("Stock_F").Rows(0)("UUID").ToString
                    .Fields("RecInv").Value = DS.Tables("Stock_F").Rows(0)("NumInv").ToString
                    .Fields("NOrder").Value = DS.Tables("Stock_F").Rows(0)("NumOrder").ToString
                    .Fields("NoInv").Value = DS.Tables("Stock_F").Rows(0)("NoInv").ToString
                    .Fields("Code").Value = DT1.Rows(X)("Code").ToString
                    .Fields("Date").Value = DT1.Rows(X)("E_Date").ToString
                    .Fields("Maden").Value = 0
                    .Fields("Daen").Value = 0
                    .Fields("Rased").Value = DS.Tables("Stock_F").Rows(0)("SolNet").ToString
                    CodeInv = DS.Tables("Stock_F").Rows(0)("CodeInv").ToString
                    ' Two lists of CodeInv values give opposite signs, and SNoNameE1 reverses
                    ' both. For example, with SNoNameE1 checked, CodeInv 5 gives 1 and CodeInv 6
                    ' gives -1. A value in neither list leaves SRased unset.
                    If CodeInv = 1 Or CodeInv = 2 Or CodeInv = 5 Or CodeInv = 7 Or CodeInv = 24 Or CodeInv = 25 Or CodeInv = 35 Or CodeInv = 36 Or CodeInv = 39 Or CodeInv = 41 Then
                        If SNoNameE1.Checked Then
                            .Fields("SRased").Value = 1
                        Else
                            .Fields("SRased").Value = -1
                        End If
                    Else
                        If CodeInv = 0 Or CodeInv = 3 Or CodeInv = 4 Or CodeInv = 6 Or CodeInv = 8 Or CodeInv = 23 Or CodeInv = 26 Or CodeInv = 33 Or CodeInv = 34 Or CodeInv = 37 Or CodeInv = 38 Or CodeInv = 40 Then
                            If SNoNameE1.Checked Then
                                .Fields("SRased").Value = -1
                            Else
                                .Fields("SRased").Value = 1
                            End If
                        End If
                    End If
                    .Fields("Money").Value = DT1.Rows(X)("E_Money").ToString
                    .Fields("SolM").Value = DT1.Rows(X)("E_SolM").ToString
                    .Fields("NumCode").Value = LastDatabase
                    .Fields("CodeA").Value = DT1.Rows(X)("E_Code").ToString
                    .Fields("NameA").Value = DT1.Rows(X)("Name").ToString
                    .Fields("NoteA").Value = DS.Tables("Stock_F").Rows(0)("Note").ToString
                    .Fields("CCode").Value = DS.Tables("ACC_A").Rows(0)("NameKhE").ToString
                    .Fields("Customer").Value = DS.Tables("ACC_A").Rows(0)("Addr6").ToString
                    .Fields("RMoney").Value = DT1.Rows(X)("E_RMoney").ToString
                    .Fields("SPart").Value = DT1.Rows(X)("NameD").ToString
                    .Fields("Detail").Value = False
                    .Fields("Stock").Value = DS.Tables("ACC_A").Rows(0)("Addr1").ToString
                    .Fields("SGroup").Value = DS.Tables("ACC_A").Rows(0)("Addr2").ToString
                    .Fields("NumCodeI").Value = 0
                    .Fields("CodeI").Value = DS.Tables("ACC_A").Rows(0)("Addr3").ToString
                    .Fields("NameI").Value = DS.Tables("ACC_A").Rows(0)("Addr4").ToString
                    .Fields("Type").Value = ""
                    .Fields("Serial").Value = DS.Tables("ACC_A").Rows(0)("Addr5").ToString
                    .Fields("Note").Value = DS.Tables("ACC_A").Rows(0)("EMail").ToString
                    .Fields("Mensure").Value = DS.Tables("ACC_A").Rows(0)("Fax").ToString
                    .Fields("Color").Value = DS.Tables("ACC_A").Rows(0)("Phone1").ToString
                    .Fields("Discount").Value = 0
                    .Fields("VAT").Value = 0
                    .Fields("Qty").Value = 0
                    .Fields("UPrice").Value = 0
                    .Fields("Total").Value = 0

                    .Fields("SendS").Value = ""
                    .Fields("Date1").Value = ""
                    .Fields("Date2").Value = ""
                    .Fields("TDate").Value = ""
                    .Fields("SType").Value = 0
                    .Fields("SNumInv").Value = DS.Tables("ACC_A").Rows(0)("Phone2").ToString
                    .Fields("SNumDoc").Value = DS.Tables("ACC_A").Rows(0)("Phone3").ToString
                    .Fields("NumDoc").Value = ""
                    .Fields("E_NumInv").Value = 0
                    .Fields("IsView").Value = False
                    .Fields("IsInvoice").Value = False
                    .Update()
                    Text = TAccounts07(0) & " ..." & CN
                End If
                ' The lookup table is cleared so the next Sam 2 call cannot see this row.
                DS.Tables("Stock_F").Clear()

            ElseIf Sam = 3 Then
                T_UUID = DT1.Rows(X)("UUID").ToString
                If Old Then
                    Read_To_Old_DataSet("SELECT * FROM [Stock_L] Where [UUID] = '" & T_UUID.Replace("'", "''") & "'", "Stock_L", DS)
                Else
                    Read_To_DataSet("SELECT * FROM [Stock_L] Where UUID = '" & T_UUID.Replace("'", "''") & "'", "Stock_L", DS)
                End If
                If DS.Tables("Stock_L").Rows.Count > 0 Then
                    .AddNew()
                    CN += 1
                    .Fields("Number").Value = CN
                    .Fields("NumRec").Value = DT1.Rows(X)("NumB").ToString
                    .Fields("NumInv").Value = DS.Tables("Stock_L").Rows(0)("UUID").ToString
                    .Fields("RecInv").Value = DS.Tables("Stock_L").Rows(0)("NumInv").ToString
                    .Fields("NOrder").Value = ""
                    .Fields("NoInv").Value = DS.Tables("Stock_L").Rows(0)("NoInv").ToString
                    .Fields("Code").Value = DT1.Rows(X)("Code").ToString
                    .Fields("Date").Value = DT1.Rows(X)("E_Date").ToString
                    .Fields("Maden").Value = 0
                    .Fields("Daen").Value = 0
                    .Fields("Rased").Value = DS.Tables("Stock_L").Rows(0)("SolNet").ToString
                    ' The text of NCustomer is compared with a number, so the comparison is
                    ' numeric: 1 gives one sign and 0 the other, and any other value leaves SRased
                    ' unset.
                    If DS.Tables("Stock_L").Rows(0)("NCustomer").ToString = 1 Then
                        If SNoNameE1.Checked Then
                            .Fields("SRased").Value = 1
                        Else
                            .Fields("SRased").Value = -1
                        End If
                    Else
                        If DS.Tables("Stock_L").Rows(0)("NCustomer").ToString = 0 Then
                            If SNoNameE1.Checked Then
                                .Fields("SRased").Value = -1
                            Else
                                .Fields("SRased").Value = 1
                            End If
                        End If
                    End If
                    .Fields("Money").Value = DT1.Rows(X)("E_Money").ToString
                    .Fields("SolM").Value = DT1.Rows(X)("E_SolM").ToString
                    .Fields("NumCode").Value = LastDatabase
                    .Fields("CodeA").Value = DT1.Rows(X)("E_Code").ToString
                    .Fields("NameA").Value = DT1.Rows(X)("Name").ToString
                    .Fields("NoteA").Value = DS.Tables("Stock_L").Rows(0)("Note").ToString
                    .Fields("CCode").Value = DS.Tables("ACC_A").Rows(0)("NameKhE").ToString
                    .Fields("Customer").Value = DS.Tables("ACC_A").Rows(0)("Addr6").ToString
                    .Fields("RMoney").Value = DT1.Rows(X)("E_RMoney").ToString
                    .Fields("SPart").Value = DT1.Rows(X)("NameD").ToString
                    .Fields("Detail").Value = False
                    .Fields("Stock").Value = DS.Tables("ACC_A").Rows(0)("Addr1").ToString
                    .Fields("SGroup").Value = DS.Tables("ACC_A").Rows(0)("Addr2").ToString
                    .Fields("NumCodeI").Value = 0
                    .Fields("CodeI").Value = DS.Tables("ACC_A").Rows(0)("Addr3").ToString
                    .Fields("NameI").Value = DS.Tables("ACC_A").Rows(0)("Addr4").ToString
                    .Fields("Type").Value = ""
                    .Fields("Serial").Value = DS.Tables("ACC_A").Rows(0)("Addr5").ToString
                    .Fields("Note").Value = DS.Tables("ACC_A").Rows(0)("EMail").ToString
                    .Fields("Mensure").Value = DS.Tables("ACC_A").Rows(0)("Fax").ToString
                    .Fields("Color").Value = DS.Tables("ACC_A").Rows(0)("Phone1").ToString
                    .Fields("Discount").Value = 0
                    .Fields("VAT").Value = 0
                    .Fields("Qty").Value = 0
                    .Fields("UPrice").Value = 0
                    .Fields("Total").Value = 0

                    .Fields("SendS").Value = ""
                    .Fields("Date1").Value = ""
                    .Fields("Date2").Value = ""
                    .Fields("TDate").Value = ""
                    .Fields("SType").Value = 2
                    .Fields("SNumInv").Value = DS.Tables("ACC_A").Rows(0)("Phone2").ToString
                    .Fields("SNumDoc").Value = DS.Tables("ACC_A").Rows(0)("Phone3").ToString
                    .Fields("NumDoc").Value = ""
                    .Fields("E_NumInv").Value = 0
                    .Fields("IsView").Value = False
                    .Fields("IsInvoice").Value = False
                    .Update()
                    Text = TAccounts07(0) & " ..." & CN
                End If
                ' The lookup table is cleared so the next Sam 3 call cannot see this row.
                DS.Tables("Stock_L").Clear()

            ElseIf Sam = 4 Then
                ' Repoints TDataRc at the temp row whose NumInv equals this entry's NumDoc. A
                ' count of 0 means the referenced row has not been added, for example when it
                ' falls outside the date range, and the entry is then skipped. Because MoveAC
                ' reads entries ordered by E_Date, the referenced row is normally added first.
                If Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Where [NumInv] = '" & DT1.Rows(X)("NumDoc").ToString.Replace("'", "''") & "'") > 0 Then
                    ' TDate ends up holding the date of the last entry applied to the row, in
                    ' yyyy/MM/dd form.
                    .Fields("TDate").Value = Format(CType(DT1.Rows(X)("E_Date").ToString, DateTime), "yyyy/MM/dd")
                    ' When the entry's Money matches the row's, the amounts are added as they are;
                    ' otherwise they are scaled by R1 first. If Users_Check(33) is set, R1 = entry
                    ' SolM / row SolM; otherwise R1 = row SolM / entry SolM. For example, with row
                    ' SolM 1, entry SolM 3.75 and an E_Maden of 100, the row gains 375 in the
                    ' first case and 26.67 in the second, with 2 digits.
                    If DT1.Rows(X)("E_Money").ToString = .Fields("Money").Value Then
                        .Fields("Maden").Value = Math.Round(.Fields("Maden").Value + Val(DT1.Rows(X)("E_Maden").ToString), Users_Digits)
                        .Fields("Daen").Value = Math.Round(.Fields("Daen").Value + Val(DT1.Rows(X)("E_Daen").ToString), Users_Digits)
                    Else
                        If Users_Check(33) Then R1 = Val(DT1.Rows(X)("E_SolM").ToString) / .Fields("SolM").Value Else R1 = .Fields("SolM").Value / Val(DT1.Rows(X)("E_SolM").ToString)
                        .Fields("Maden").Value = Math.Round(.Fields("Maden").Value + (CType(DT1.Rows(X)("E_Maden").ToString, Double) * R1), Users_Digits)
                        .Fields("Daen").Value = Math.Round(.Fields("Daen").Value + (CType(DT1.Rows(X)("E_Daen").ToString, Double) * R1), Users_Digits)
                    End If
                    If Old Then
                        ' Looks for the entry's Stock_D line with UPrice 0 and CodeA 'AA'. Its
                        ' SolM, as an Integer, is passed to MethodOfPay1 to fill Type; without
                        ' such a line, MethodOfPay1(0) is used.
                        Read_To_Old_DataSet("SELECT * FROM Stock_D Where [NumInv] = '" & DT1.Rows(X)("UUID").ToString.Replace("'", "''") & "' And [UPrice] = 0 And [CodeA] = 'AA'", "Stock_D", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM Stock_D Where [NumInv] = '" & DT1.Rows(X)("UUID").ToString.Replace("'", "''") & "' And [UPrice] = 0 And [CodeA] = 'AA'", "Stock_D", DS)
                    End If
                    If DS.Tables("Stock_D").Rows.Count > 0 Then
                        .Fields("Type").Value = MethodOfPay1(CType(DS.Tables("Stock_D").Rows(0)("SolM").ToString, Integer))
                    Else
                        .Fields("Type").Value = MethodOfPay1(0)
                    End If
                    ' The lookup table is cleared before the update so the next Sam 4 call cannot
                    ' see this line.
                    DS.Tables("Stock_D").Clear()
                    .Update()
                    Text = TAccounts07(0) & " ..." & CN
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Builds report 21 from ACC_D_E entries. Sel True (P04) takes only the grid rows marked "X";
    ''' Sel False (P03) takes every grid row. It creates a temp table in Temp.mdb and routes each
    ''' entry through Add_To_Ti, first from archived databases when CheckBox1 is set and then from
    ''' the current one. It then records the date range in Save, copies the chosen rows into FrmAN11
    ''' in Report.mdb, drops the temp table and prints.
    ''' </summary>
    Private Sub MoveAC(Sel As Boolean)
        On Error Resume Next
        ' This local SWhere hides the field of the same name, so the grid's WHERE clause, which
        ' CheckBox3 reuses, is not changed here.
        Dim SWhere As String = ""
        Cursor = Cursors.WaitCursor
        ' The form stays disabled while the loops call DoEvents, so a second click cannot start
        ' another run on the same shared recordset. It is re-enabled once the loops end.
        Enabled = False
        CN = 0
        ' dbTemp is shared with the other reports and may still be open on Report.mdb, so it is
        ' closed before Temp.mdb is opened.
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        TTi = Get_TableName()
        Create_Tables(TTi, 2)
        ' Without Users_Check(36), rows with SP set are left out. The boolean literal is bare for
        ' DatabaseType 1 and quoted otherwise.
        If Not Users_Check(36) Then
            If DatabaseType = 1 Then
                SWhere = SWhere & " And [SP] = False"
            Else
                SWhere = SWhere & " And [SP] = 'False'"
            End If
        End If
        ' Each unchecked item adds an exclusion. For example, items A, B and C with only B
        ' unchecked give " And [NoInv] <> 'B'"; with every item checked, no condition is added.
        For i = 0 To List1.Items.Count - 1
            If Not List1.GetItemChecked(i) Then
                SWhere = SWhere & " And [NoInv] <> '" & List1.Items.Item(i).ToString.Replace("'", "''") & "'"
            End If
        Next
        For i = 0 To List2.Items.Count - 1
            If Not List2.GetItemChecked(i) Then
                SWhere = SWhere & " And [NoInvE] <> '" & List2.Items.Item(i).ToString.Replace("'", "''") & "'"
            End If
        Next
        ' Option1 keeps Code 0 to 8, 13 to 16 and 18. Option2 keeps 0 to 8 and 17. Option3 keeps 0
        ' to 8 and 13 to 18. With none checked, Code is not limited.
        If Option1.Checked Then
            SWhere = SWhere & " And (([Code] >= 0 And [Code] <= 8) Or ([Code] >= 13 And [Code] <= 16) Or [Code] = 18)"
        Else
            If Option2.Checked Then
                SWhere = SWhere & " And (([Code] >= 0 And [Code] <= 8) Or [Code] = 17)"
            Else
                If Option3.Checked Then
                    SWhere = SWhere & " And (([Code] >= 0 And [Code] <= 8) Or ([Code] >= 13 And [Code] <= 18))"
                End If
            End If
        End If

        If Kind.Text <> "" Then
            SWhere = SWhere & " And [NameD] = '" & Kind.Text.Replace("'", "''") & "'"
        End If
        ' The same part restriction as in Reading_Record, here applied to NameD with
        ' Filter_Parts(2). It is lifted by CheckBox4 rather than by Users_CheckL(10).
        If Filter_Parts(2) = "" And Not CheckBox4.Checked Then
            SWhere = SWhere & " And (NameD = '" & Replace(Users_PartName, "'", "''") & "' Or NameD = '')"
        Else
            If Not CheckBox4.Checked Then SWhere = SWhere & Filter_Parts(2)
        End If
        ' Entries whose E_Maden and E_Daen add up to 0 are never copied.
        SWhere = SWhere & " And (E_Maden + E_Daen) <> 0"
        LastPass = False
        ' TDataRc is opened on the whole empty temp table so Add_To_Ti can call AddNew on it.
        Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "]")
        If CheckBox1.Checked Then
            ' Walks DataBasesList from the highest index down to 1; index 0 is not visited. The
            ' current database is handled after this loop, so rows from these databases get lower
            ' Numbers.
            For A As Integer = DataBasesList.Length - 1 To 1 Step -1
                LastDatabase = DataBasesList(A)
                OldGeneralConnection(LastDatabase, False)
                ' PassGo reports whether OldGeneralConnection opened the archive. When it did not,
                ' that database is skipped, but its connections are still closed below.
                If PassGo Then
                    For I As Integer = 0 To DG.RowCount - 1
                        ' The last grid column holds the "X" mark that DG_Click sets. The second
                        ' part of the condition accepts every row when Sel is False.
                        If (DG(DG.ColumnCount - 1, I).Value = "X" And Sel) Or (Not Sel) Then
                            ' The account row is read through the current connection even here,
                            ' and Add_To_Ti reads its details from DS.Tables("ACC_A").Rows(0).
                            ' Column 0 of the grid holds the UUID and column 1 the code matched
                            ' against E_Code.
                            Read_To_DataSet("SELECT * FROM ACC_A Where [UUID] = '" & DG(0, I).Value.ToString.Replace("'", "''") & "'", "ACC_A", DS)
                            If DatabaseType = 1 Then
                                ' The FDate to TDate range is formatted with R_Date. Access needs
                                ' # around dates; other types take quoted strings.
                                Read_To_Old_DataTable("Select * From ACC_D_E WHERE E_Date >= #" & Format(FDate.Value, R_Date) & "# And E_Date <= #" & Format(TDate.Value, R_Date) & "# And E_Code = '" & DG(1, I).Value.ToString.Replace("'", "''") & "'" & SWhere & " Order By [E_Date], [NumB], [Number], [Num]", DT1)
                            Else
                                Read_To_Old_DataTable("Select * From ACC_D_E WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "' And E_Code = '" & DG(1, I).Value.ToString.Replace("'", "''") & "'" & SWhere & " Order By [E_Date], [NumB], [Number], [Num]", DT1)
                            End If
                            For T As Integer = 0 To DT1.Rows.Count - 1
                                ' Routes each entry to Add_To_Ti by Code, NumDoc and Num. Code up
                                ' to 7 with no NumDoc goes to Sam 1; any nonzero NumDoc goes to
                                ' Sam 4; Code 13 to 18 with Num up to 2 goes to Sam 2; Code 8 with
                                ' Num up to 2 goes to Sam 3. Anything else is dropped; for
                                ' example, Code 8 with Num 3 adds nothing.
                                If Val(DT1.Rows(T)("Code").ToString) <= 7 And Val(DT1.Rows(T)("NumDoc").ToString) = 0 Then
                                    Add_To_Ti(1, T, True)
                                Else
                                    If Val(DT1.Rows(T)("NumDoc").ToString) <> 0 Then
                                        Add_To_Ti(4, T, True)
                                    Else
                                        If Val(DT1.Rows(T)("Code").ToString) >= 13 And Val(DT1.Rows(T)("Code").ToString) <= 18 And Val(DT1.Rows(T)("Num").ToString) <= 2 Then
                                            Add_To_Ti(2, T, True)
                                        Else
                                            If Val(DT1.Rows(T)("Code").ToString) = 8 And Val(DT1.Rows(T)("Num").ToString) <= 2 Then
                                                Add_To_Ti(3, T, True)
                                            End If
                                        End If
                                    End If
                                End If
                                ' Lets the title counter repaint during long runs.
                                Application.DoEvents()
                            Next
                            ' DT1 and DS are cleared per account, so the next account's rows and
                            ' ACC_A row start from empty tables.
                            DT1.Clear()
                            DS.Clear()
                        End If
                    Next
                End If
                OldGSQLConnection.Close()
                OldAccessConnection.Close()
            Next
        End If
        ' Rows from the current database carry DataName in NumCode.
        LastDatabase = DataName
        For I As Integer = 0 To DG.RowCount - 1
            If (DG(DG.ColumnCount - 1, I).Value = "X" And Sel) Or (Not Sel) Then
                Read_To_DataSet("SELECT * FROM ACC_A Where [UUID] = '" & DG(0, I).Value.ToString.Replace("'", "''") & "'", "ACC_A", DS)
                If DatabaseType = 1 Then
                    Read_To_DataTable("Select * From ACC_D_E WHERE E_Date >= #" & Format(FDate.Value, R_Date) & "# And E_Date <= #" & Format(TDate.Value, R_Date) & "# And E_Code = '" & DG(1, I).Value.ToString.Replace("'", "''") & "'" & SWhere & " Order By [E_Date], [NumB], [Number], [Num]", DT1)
                Else
                    Read_To_DataTable("Select * From ACC_D_E WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "' And E_Code = '" & DG(1, I).Value.ToString.Replace("'", "''") & "'" & SWhere & " Order By [E_Date], [NumB], [Number], [Num]", DT1)
                End If
                For T As Integer = 0 To DT1.Rows.Count - 1
                    If Val(DT1.Rows(T)("Code").ToString) <= 7 And Val(DT1.Rows(T)("NumDoc").ToString) = 0 Then
                        Add_To_Ti(1, T, False)
                    Else
                        If Val(DT1.Rows(T)("NumDoc").ToString) <> 0 Then
                            Add_To_Ti(4, T, False)
                        Else
                            If Val(DT1.Rows(T)("Code").ToString) >= 13 And Val(DT1.Rows(T)("Code").ToString) <= 18 And Val(DT1.Rows(T)("Num").ToString) <= 2 Then
                                Add_To_Ti(2, T, False)
                            Else
                                If Val(DT1.Rows(T)("Code").ToString) = 8 And Val(DT1.Rows(T)("Num").ToString) <= 2 Then
                                    Add_To_Ti(3, T, False)
                                End If
                            End If
                        End If
                    End If
                    Application.DoEvents()
                Next
                DT1.Clear()
                DS.Clear()
            End If
        Next
        ' Restores the title, which showed the running count during the loops.
        Text = TAccounts07(0) & " ..."
        TDataRc.Close()
        dbTemp.Close()
        Cursor = Cursors.Default
        Enabled = True
        If dbTemp.State = 1 Then dbTemp.Close()
        ' Report.mdb's Save and FrmAN11 are emptied before the new run. Save then gets a single
        ' row with the date range, which the report reads alongside FrmAN11.
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb")
        dbTemp.Execute("Delete * From [Save]")
        dbTemp.Execute("Delete * From FrmAN11")
        If Open_Rec(dbTemp, TDataRc, "Select * From [Save]") = 0 Then
            TDataRc.AddNew()
            TDataRc.Fields("FDate").Value = FDate.Value
            TDataRc.Fields("TDate").Value = TDate.Value
            TDataRc.Update()
        End If
        TDataRc.Close()
        dbTemp.Close()
        ' The INSERT runs in Temp.mdb and writes into Report.mdb through the IN clause. Option5
        ' keeps rows whose Maden + Daen is not 0. Option6 keeps rows where Rased differs from
        ' Maden + Daen. Option7 keeps every row, since each Number is at least 1. For example, a
        ' Stock_F row with Rased 200 that Sam 4 has raised to Maden 200 passes Option5 but not
        ' Option6. With none checked, FrmAN11 stays empty.
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        If Option5.Checked Then
            dbTemp.Execute("INSERT INTO FrmAN11 IN '" & Application.StartupPath & "\Report\Report.mdb' SELECT * FROM [" & TTi & "] Where ([Maden] + [Daen]) <> 0 Order By [Number]")
        Else
            If Option6.Checked Then
                dbTemp.Execute("INSERT INTO FrmAN11 IN '" & Application.StartupPath & "\Report\Report.mdb' SELECT * FROM [" & TTi & "] Where ([Rased] - ([Maden] + [Daen])) <> 0 Order By [Number]")
            Else
                If Option7.Checked Then
                    dbTemp.Execute("INSERT INTO FrmAN11 IN '" & Application.StartupPath & "\Report\Report.mdb' SELECT * FROM [" & TTi & "] Where [Number] > 0 Order By [Number]")
                End If
            End If
        End If
        ' The temp table is dropped only after its rows have been copied.
        dbTemp.Execute("Drop table [" & TTi & "]")
        dbTemp.Close()
        ' Loads both report tables into DataReportSet, prints layout 21, then empties the set for
        ' the next report.
        ReportCon.Open()
        DataReportAdapter = New OleDbDataAdapter("SELECT * FROM [FrmAN11]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "FrmAN11")
        DataReportAdapter = New OleDbDataAdapter("SELECT * FROM [Save]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "Save")
        ReportCon.Close()
        Print_Crystal(DataReportSet, 21, False)
        DataReportSet.Clear()
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Close()
    End Sub
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        ' T_NumRec = 1 is set for the filter dialog. Only when the dialog sets PassGo are
        ' SFilter's text and a refresh applied; otherwise the previous TSFilter stays.
        T_NumRec = 1
        FrmFilterA.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        ' All grid rows.
        MoveAC(False)
    End Sub
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click
        ' Only rows marked "X".
        MoveAC(True)
    End Sub
    ''' <summary>
    ''' Ages open balances per SalesMan from Stock_F rows with Send set. S1 holds the shared filter.
    ''' S2, S3 and S4 add a window from FDate to TDate minus 30, 45 and 60 days; with FDate at day 0
    ''' and TDate at day 100, the windows end at days 70, 55 and 40. Each SalesMan gets a row in
    ''' FrmAN11 with the three windows' results in Maden, Daen and Rased, and report 22 is printed.
    ''' </summary>
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next
        CN = 0
        Dim S1, S2, S3, S4 As String, S5 As String = "", S6 As String = ""
        Cursor = Cursors.WaitCursor
        Enabled = False
        If dbTemp.State = 1 Then dbTemp.Close()
        ' This report writes straight into Report.mdb's FrmAN11, which is emptied first. Save is
        ' left as it is.
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb")
        dbTemp.Execute("Delete * From [FrmAN11]")
        If DatabaseType = 1 Then
            S1 = " Where [Send] = True"
        Else
            S1 = " Where [Send] = 'True'"
        End If
        ' S1 admits the CodeInv values of the chosen option. S5 narrows them to the first group
        ' and S6 to the second; under Option1, S5 leaves 1, 7, 24, 35, 39 and 41, and S6 leaves 3,
        ' 8, 26 and 37. These are the same two groups that give opposite SRased signs in
        ' Add_To_Ti. With no option checked, S5 and S6 stay empty.
        If Option1.Checked Then
            S1 = S1 & " And ([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 24 Or [CodeInv] = 26 Or [CodeInv] = 35 Or [CodeInv] = 37 Or [CodeInv] = 39 Or [CodeInv] = 41)"
            S5 = " And [CodeInv] <> 3 And [CodeInv] <> 8 And [CodeInv] <> 26 And [CodeInv] <> 37"
            S6 = " And [CodeInv] <> 1 And [CodeInv] <> 7 And [CodeInv] <> 24 And [CodeInv] <> 35 And [CodeInv] <> 39 And [CodeInv] <> 41"
        Else
            If Option2.Checked Then
                S1 = S1 & " And ([CodeInv] = 5 Or [CodeInv] = 6)"
                S5 = " And [CodeInv] <> 6"
                S6 = " And [CodeInv] <> 5"
            Else
                If Option3.Checked Then
                    S1 = S1 & " And ([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 24 Or [CodeInv] = 26 Or [CodeInv] = 35 Or [CodeInv] = 37 Or [CodeInv] = 39 Or [CodeInv] = 41 Or [CodeInv] = 5 Or [CodeInv] = 6)"
                    S5 = " And [CodeInv] <> 3 And [CodeInv] <> 8 And [CodeInv] <> 26 And [CodeInv] <> 37 And [CodeInv] <> 6"
                    S6 = " And [CodeInv] <> 1 And [CodeInv] <> 7 And [CodeInv] <> 24 And [CodeInv] <> 35 And [CodeInv] <> 39 And [CodeInv] <> 41 And [CodeInv] <> 5"
                End If
            End If
        End If
        ' Here Kind filters TPayE, with the part restriction taken from Filter_Parts(7). KindR
        ' filters SalesMan rather than the KindR column used by the grid.
        If Kind.Text <> "" Then
            S1 = S1 & " And [TPayE] = '" & Kind.Text.Replace("'", "''") & "'"
        End If
        If Filter_Parts(7) = "" And Not CheckBox4.Checked Then
            S1 = S1 & " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '')"
        Else
            If Not CheckBox4.Checked Then S1 = S1 & Filter_Parts(7)
        End If
        If KindR.Text <> "" Then
            S1 = S1 & " And [SalesMan] = '" & KindR.Text.Replace("'", "''") & "'"
        End If
        If DatabaseType = 1 Then
            S2 = S1 & " And [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(DateAdd("D", -30, TDate.Value), R_Date) & "#"
            S3 = S1 & " And [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(DateAdd("D", -45, TDate.Value), R_Date) & "#"
            S4 = S1 & " And [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(DateAdd("D", -60, TDate.Value), R_Date) & "#"
        Else
            S2 = S1 & " And [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(DateAdd("D", -30, TDate.Value), R_Date) & "'"
            S3 = S1 & " And [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(DateAdd("D", -45, TDate.Value), R_Date) & "'"
            S4 = S1 & " And [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(DateAdd("D", -60, TDate.Value), R_Date) & "'"
        End If
        Open_Rec(dbTemp, TDataRc, "Select * From [FrmAN11]")
        ' One row per SalesMan that has matching rows; each loop pass adds one report row.
        Read_To_DataSet("SELECT [SalesMan] FROM [Stock_F]" & S1 & " Group By [SalesMan]", "Stock_F", DS)
        For I As Integer = 0 To DS.Tables("Stock_F").Rows.Count - 1
            TDataRc.AddNew()
            CN += 1
            TDataRc.Fields("Number").Value = CN
            TDataRc.Fields("NameA").Value = DS.Tables("Stock_F").Rows(I)("SalesMan").ToString
            If Users_Check(33) Then
                ' The balance (SolNet - SolPay) is converted by SolM: multiplied when
                ' Users_Check(33) is set, divided otherwise, the same choice as R1 in Add_To_Ti.
                ' Stock1 sums the S5 group and Stock2 the S6 group.
                Read_To_DataSet("SELECT Sum(([SolNet] - [SolPay]) * [SolM]) AS Balance FROM [Stock_F]" & S2 & S5 & " And [SalesMan] = '" & DS.Tables("Stock_F").Rows(I)("SalesMan").ToString.Replace("'", "''") & "'", "Stock1", DS)
                Read_To_DataSet("SELECT Sum(([SolNet] - [SolPay]) * [SolM]) AS Balance FROM [Stock_F]" & S2 & S6 & " And [SalesMan] = '" & DS.Tables("Stock_F").Rows(I)("SalesMan").ToString.Replace("'", "''") & "'", "Stock2", DS)
            Else
                Read_To_DataSet("SELECT Sum(([SolNet] - [SolPay]) / [SolM]) AS Balance FROM [Stock_F]" & S2 & S5 & " And [SalesMan] = '" & DS.Tables("Stock_F").Rows(I)("SalesMan").ToString.Replace("'", "''") & "'", "Stock1", DS)
                Read_To_DataSet("SELECT Sum(([SolNet] - [SolPay]) / [SolM]) AS Balance FROM [Stock_F]" & S2 & S6 & " And [SalesMan] = '" & DS.Tables("Stock_F").Rows(I)("SalesMan").ToString.Replace("'", "''") & "'", "Stock2", DS)
            End If
            ' The second group is subtracted from the first; for example, balances of 500 and 120
            ' give 380. An empty window sums to null, which Val turns into 0.
            TDataRc.Fields("Maden").Value = Math.Round(Val(DS.Tables("Stock1").Rows(0)("Balance").ToString) - Val(DS.Tables("Stock2").Rows(0)("Balance").ToString), Users_Digits)
            If Users_Check(33) Then
                Read_To_DataSet("SELECT Sum(([SolNet] - [SolPay]) * [SolM]) AS Balance FROM [Stock_F]" & S3 & S5 & " And [SalesMan] = '" & DS.Tables("Stock_F").Rows(I)("SalesMan").ToString.Replace("'", "''") & "'", "Stock1", DS)
                Read_To_DataSet("SELECT Sum(([SolNet] - [SolPay]) * [SolM]) AS Balance FROM [Stock_F]" & S3 & S6 & " And [SalesMan] = '" & DS.Tables("Stock_F").Rows(I)("SalesMan").ToString.Replace("'", "''") & "'", "Stock2", DS)
            Else
                Read_To_DataSet("SELECT Sum(([SolNet] - [SolPay]) / [SolM]) AS Balance FROM [Stock_F]" & S3 & S5 & " And [SalesMan] = '" & DS.Tables("Stock_F").Rows(I)("SalesMan").ToString.Replace("'", "''") & "'", "Stock1", DS)
                Read_To_DataSet("SELECT Sum(([SolNet] - [SolPay]) / [SolM]) AS Balance FROM [Stock_F]" & S3 & S6 & " And [SalesMan] = '" & DS.Tables("Stock_F").Rows(I)("SalesMan").ToString.Replace("'", "''") & "'", "Stock2", DS)
            End If
            TDataRc.Fields("Daen").Value = Math.Round(Val(DS.Tables("Stock1").Rows(0)("Balance").ToString) - Val(DS.Tables("Stock2").Rows(0)("Balance").ToString), Users_Digits)
            If Users_Check(33) Then
                Read_To_DataSet("SELECT Sum(([SolNet] - [SolPay]) * [SolM]) AS Balance FROM [Stock_F]" & S4 & S5 & " And [SalesMan] = '" & DS.Tables("Stock_F").Rows(I)("SalesMan").ToString.Replace("'", "''") & "'", "Stock1", DS)
                Read_To_DataSet("SELECT Sum(([SolNet] - [SolPay]) * [SolM]) AS Balance FROM [Stock_F]" & S4 & S6 & " And [SalesMan] = '" & DS.Tables("Stock_F").Rows(I)("SalesMan").ToString.Replace("'", "''") & "'", "Stock2", DS)
            Else
                Read_To_DataSet("SELECT Sum(([SolNet] - [SolPay]) / [SolM]) AS Balance FROM [Stock_F]" & S4 & S5 & " And [SalesMan] = '" & DS.Tables("Stock_F").Rows(I)("SalesMan").ToString.Replace("'", "''") & "'", "Stock1", DS)
                Read_To_DataSet("SELECT Sum(([SolNet] - [SolPay]) / [SolM]) AS Balance FROM [Stock_F]" & S4 & S6 & " And [SalesMan] = '" & DS.Tables("Stock_F").Rows(I)("SalesMan").ToString.Replace("'", "''") & "'", "Stock2", DS)
            End If
            TDataRc.Fields("Rased").Value = Math.Round(Val(DS.Tables("Stock1").Rows(0)("Balance").ToString) - Val(DS.Tables("Stock2").Rows(0)("Balance").ToString), Users_Digits)
            TDataRc.Update()
            Application.DoEvents()
            Text = TAccounts07(0) & " ..." & CN
        Next
        DS.Clear()
        dbTemp.Close()
        Cursor = Cursors.Default
        Enabled = True
        Text = TAccounts07(0) & " ..."
        TDataRc.Close()
        ' Prints layout 22 from FrmAN11 alone.
        ReportCon.Open()
        DataReportAdapter = New OleDbDataAdapter("SELECT * FROM [FrmAN11]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "FrmAN11")
        ReportCon.Close()
        Print_Crystal(DataReportSet, 22, False)
        DataReportSet.Clear()
    End Sub
    ''' <summary>
    ''' Totals Stock_F per SalesMan over the whole FDate to TDate range, using the same S1, S5 and
    ''' S6 as P05, and prints report 23. For each SalesMan, Maden is SolNet of the first group minus
    ''' the second, converted by SolM. Daen is SolRet of both groups added together. Qty is the row
    ''' count of the first group only. For example, Sol 1000 and 200, SumSol 50 and 30, and SNumber
    ''' 12 give Maden 800, Daen 80 and Qty 12.
    ''' </summary>
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        On Error Resume Next
        CN = 0
        Dim S1 As String, S5 As String = "", S6 As String = ""
        Cursor = Cursors.WaitCursor
        Enabled = False
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb")
        dbTemp.Execute("Delete * From [FrmAN11]")
        If DatabaseType = 1 Then
            S1 = " Where [Send] = True"
        Else
            S1 = " Where [Send] = 'True'"
        End If
        If Option1.Checked Then
            S1 = S1 & " And ([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 24 Or [CodeInv] = 26 Or [CodeInv] = 35 Or [CodeInv] = 37 Or [CodeInv] = 39 Or [CodeInv] = 41)"
            S5 = " And [CodeInv] <> 3 And [CodeInv] <> 8 And [CodeInv] <> 26 And [CodeInv] <> 37"
            S6 = " And [CodeInv] <> 1 And [CodeInv] <> 7 And [CodeInv] <> 24 And [CodeInv] <> 35 And [CodeInv] <> 39 And [CodeInv] <> 41"
        Else
            If Option2.Checked Then
                S1 = S1 & " And ([CodeInv] = 5 Or [CodeInv] = 6)"
                S5 = " And [CodeInv] <> 6"
                S6 = " And [CodeInv] <> 5"
            Else
                If Option3.Checked Then
                    S1 = S1 & " And ([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 24 Or [CodeInv] = 26 Or [CodeInv] = 35 Or [CodeInv] = 37 Or [CodeInv] = 39 Or [CodeInv] = 41 Or [CodeInv] = 5 Or [CodeInv] = 6)"
                    S5 = " And [CodeInv] <> 3 And [CodeInv] <> 8 And [CodeInv] <> 26 And [CodeInv] <> 37 And [CodeInv] <> 6"
                    S6 = " And [CodeInv] <> 1 And [CodeInv] <> 7 And [CodeInv] <> 24 And [CodeInv] <> 35 And [CodeInv] <> 39 And [CodeInv] <> 41 And [CodeInv] <> 5"
                End If
            End If
        End If
        If Kind.Text <> "" Then
            S1 = S1 & " And [TPayE] = '" & Kind.Text.Replace("'", "''") & "'"
        End If
        If Filter_Parts(7) = "" And Not CheckBox4.Checked Then
            S1 = S1 & " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '')"
        Else
            If Not CheckBox4.Checked Then S1 = S1 & Filter_Parts(7)
        End If
        If KindR.Text <> "" Then
            S1 = S1 & " And [SalesMan] = '" & KindR.Text.Replace("'", "''") & "'"
        End If
        If DatabaseType = 1 Then
            ' Unlike P05, only one date window is used, and it is added to S1 itself.
            S1 = S1 & " And [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            S1 = S1 & " And [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If

        Open_Rec(dbTemp, TDataRc, "Select * From [FrmAN11]")
        Read_To_DataSet("SELECT [SalesMan] FROM [Stock_F]" & S1 & " Group By [SalesMan]", "Stock_F", DS)
        For I As Integer = 0 To DS.Tables("Stock_F").Rows.Count - 1
            TDataRc.AddNew()
            CN += 1
            TDataRc.Fields("Number").Value = CN
            TDataRc.Fields("NameA").Value = DS.Tables("Stock_F").Rows(I)("SalesMan").ToString
            If Users_Check(33) Then
                Read_To_DataSet("SELECT Count([Number]) AS SNumber, Sum([SolNet] * [SolM]) AS Sol, Sum([SolRet] * [SolM]) AS SumSol FROM [Stock_F]" & S1 & S5 & " And [SalesMan] = '" & DS.Tables("Stock_F").Rows(I)("SalesMan").ToString.Replace("'", "''") & "'", "Stock1", DS)
                Read_To_DataSet("SELECT Count([Number]) AS SNumber, Sum([SolNet] * [SolM]) AS Sol, Sum([SolRet] * [SolM]) AS SumSol FROM [Stock_F]" & S1 & S6 & " And [SalesMan] = '" & DS.Tables("Stock_F").Rows(I)("SalesMan").ToString.Replace("'", "''") & "'", "Stock2", DS)
            Else
                Read_To_DataSet("SELECT Count([Number]) AS SNumber, Sum([SolNet] / [SolM]) AS Sol, Sum([SolRet] / [SolM]) AS SumSol FROM [Stock_F]" & S1 & S5 & " And [SalesMan] = '" & DS.Tables("Stock_F").Rows(I)("SalesMan").ToString.Replace("'", "''") & "'", "Stock1", DS)
                Read_To_DataSet("SELECT Count([Number]) AS SNumber, Sum([SolNet] / [SolM]) AS Sol, Sum([SolRet] / [SolM]) AS SumSol FROM [Stock_F]" & S1 & S6 & " And [SalesMan] = '" & DS.Tables("Stock_F").Rows(I)("SalesMan").ToString.Replace("'", "''") & "'", "Stock2", DS)
            End If
            ' Differences and sums are rounded to Users_Digits places; Val turns null sums from a
            ' group with no rows into 0.
            TDataRc.Fields("Maden").Value = Math.Round(Val(DS.Tables("Stock1").Rows(0)("Sol").ToString) - Val(DS.Tables("Stock2").Rows(0)("Sol").ToString), Users_Digits)
            TDataRc.Fields("Daen").Value = Math.Round(Val(DS.Tables("Stock1").Rows(0)("SumSol").ToString) + Val(DS.Tables("Stock2").Rows(0)("SumSol").ToString), Users_Digits)
            TDataRc.Fields("Qty").Value = Val(DS.Tables("Stock1").Rows(0)("SNumber").ToString)
            TDataRc.Update()
            Application.DoEvents()
            Text = TAccounts07(0) & " ..." & CN
        Next
        DS.Clear()
        dbTemp.Close()
        Cursor = Cursors.Default
        Enabled = True
        Text = TAccounts07(0) & " ..."
        TDataRc.Close()
        ReportCon.Open()
        DataReportAdapter = New OleDbDataAdapter("SELECT * FROM [FrmAN11]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "FrmAN11")
        ReportCon.Close()
        ' Prints layout 23 from FrmAN11 alone.
        Print_Crystal(DataReportSet, 23, False)
        DataReportSet.Clear()
    End Sub
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Pressing Enter in any of the four search boxes reruns the query.
    ''' </summary>
    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown, SName.KeyDown, Kind.KeyDown, KindR.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub
    Private Sub Kind_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Kind.SelectedIndexChanged, KindR.SelectedIndexChanged
        ' Ignored during Me_Load, when Is_SP is still False.
        If Is_SP Then Flex_Ref()
    End Sub
    Private Sub CheckBox2_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox2.CheckedChanged, SNoNameE2.CheckedChanged, SNoNameE1.CheckedChanged
        If Is_SP Then Flex_Ref()
    End Sub
    Private Sub CheckBox3_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox3.CheckedChanged
        ' Checking marks every ACC_A row that matches the grid's last SWhere plus TSFilter.
        ' Unchecking clears the mark on all ACC_A rows, with no condition, and not only on the
        ' rows shown. The refresh then shows the new marks.
        If CheckBox3.Checked Then UpDateData("ACC_A", "[SSelect] = 'X'", SWhere & TSFilter) Else UpDateData("ACC_A", "[SSelect] = ''", "")
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Enter opens FrmANA01 on the current row. The UUID is passed through T_UUID, and
    ''' SuppressKeyPress stops the grid from also moving down a row.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then

            e.SuppressKeyPress = True
            Dim NewForm As New FrmANA01

            T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
            tCodeR = ""
            ' New_Edit(0) follows P04.Enabled, which S_Enabled ties to the grid having rows.
            New_Edit(0) = P04.Enabled
            Is_Save(0) = False
            ' Users_Check(10) chooses a modeless form. Show returns at once, while ShowDialog
            ' waits until FrmANA01 closes, so only then has the form had a chance to set
            ' Is_Save(0).
            If Users_Check(10) Then
                NewForm.Show(Me)
            Else
                NewForm.ShowDialog(Me)
            End If
            If Is_Save(0) Then Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' A double-click does the same as Enter in DG_KeyDown.
    ''' </summary>
    Private Sub DG_MouseDoubleClick(sender As Object, e As EventArgs) Handles DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim NewForm As New FrmANA01

        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
        tCodeR = ""
        New_Edit(0) = P04.Enabled
        Is_Save(0) = False
        If Users_Check(10) Then
            NewForm.Show(Me)
        Else
            NewForm.ShowDialog(Me)
        End If
        If Is_Save(0) Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Toggles the current row's mark. The mark is written to [SSelect] for that UUID and into the
    ''' grid's last column, so MoveAC(True) sees it without a reload.
    ''' </summary>
    Private Sub DG_Click(sender As Object, e As EventArgs) Handles DG.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        ' Clicks on headers or empty grid space are ignored, so only a click on a cell changes a
        ' mark.
        If DG.HitTest(DG.PointToClient(MousePosition).X, DG.PointToClient(MousePosition).Y).Type <> DataGridViewHitTestType.Cell Then Exit Sub
        ' An empty mark becomes "X" and "X" becomes empty.
        If DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "" Then
            UpDateData("ACC_A", "[SSelect] = 'X'", " Where UUID = '" & DG(0, DG.CurrentRow.Index).Value.ToString.Replace("'", "''") & "'")
            DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "X"
        Else
            UpDateData("ACC_A", "[SSelect] = ''", " Where UUID = '" & DG(0, DG.CurrentRow.Index).Value.ToString.Replace("'", "''") & "'")
            DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = ""
        End If
    End Sub
End Class
