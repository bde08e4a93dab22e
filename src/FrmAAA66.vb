' Lists accounts from ACC_A in a grid filtered by code, name and kind text boxes, with a count and
' two balance totals, and turns the chosen accounts' entries into a printed account-movement
' report. Flex_Ref builds the filter through Reading_Record, fills the grid and computes the
' totals. MoveAC walks the grid rows, loads each account's ACC_D_E entries for the date range
' (and, when CheckBox1 is set, from the connection opened by OldGeneralConnection), and sends each
' entry to Add_To_Ti to write rows into a temporary Jet table. It then copies the rows into
' Report.mdb and hands them to Print_Crystal. Is_SP and Is_Moving gate refreshes so the grid is
' not reloaded during form setup or while a report run is in progress.
Imports ACCOUNT.MdlConnection
Imports ACCOUNT.Module3
Imports ACCOUNT.ClassReportA
Imports ACCOUNT.Module1
Imports ACCOUNT.Module2
Public Class FrmAAA66
    ''' <summary>
    ''' Conversion ratio between two SolM values, set and used only in mode 4 of Add_To_Ti.
    ''' </summary>
    Private R1 As Double
    ''' <summary>
    ''' Holds one ACC_A row for the account being processed in MoveAC; Add_To_Ti copies its Addr,
    ''' Phone and Fax columns from Rows(0) into every report row.
    ''' </summary>
    Private DS As New DataSet
    ''' <summary>
    ''' Running row number for the temporary report table; reset to 0 at the start of each MoveAC
    ''' run and incremented for each row added by modes 1 to 3 of Add_To_Ti.
    ''' </summary>
    Dim CN As Integer = 0
    ''' <summary>
    ''' True while MoveAC runs; it blocks a second run and makes Flex_Ref exit, since
    ''' Application.DoEvents inside the loop lets key and click handlers fire mid-run.
    ''' </summary>
    Dim Is_Moving As Boolean = False
    ''' <summary>
    ''' Set from PassGo after OldGeneralConnection; when True, MoveAC also reads each account's
    ''' entries through the Old* connections before the current ones.
    ''' </summary>
    Private LastPass As Boolean
    ''' <summary>
    ''' False until FrmAAA66_Load has finished setting up, so control events raised during setup do
    ''' not trigger a grid load.
    ''' </summary>
    Private Is_SP As Boolean = False
    ''' <summary>
    ''' Parallel lists filled by Get_Fields: entry i of each describes grid column i, and
    ''' Flex_Size_Caption applies them to the grid.
    ''' </summary>
    Private Width_List, Field_List As New ListBox
    Private Adapt As New SqlClient.SqlDataAdapter
    Private Caption1_List, Caption2_List As New ListBox
    ''' <summary>
    ''' DT backs the grid, DT1 holds the ledger entries of one account, and DT2 holds the single
    ''' document looked up for one entry.
    ''' </summary>
    Private DT, DT1, DT2 As New DataTable
    ''' <summary>
    ''' Recordset over the temporary table named by TTi; Add_To_Ti appends to it or, in mode 4,
    ''' reopens it on one matching row.
    ''' </summary>
    Private TDataRc As New ADODB.Recordset
    Private AAdapt As New OleDb.OleDbDataAdapter
    Private MAdapt As New MySql.Data.MySqlClient.MySqlDataAdapter
    ''' <summary>
    ''' TSFilter is extra SQL from the filter dialog, SWhere is the WHERE clause built by
    ''' Reading_Record, and STable is the column list placed after [Number] in the grid SELECT.
    ''' </summary>
    Private TSFilter, SWhere, STable As String


    ''' <summary>
    ''' Flex_Ref passes the SWhere field itself, so S1 and SWhere refer to the same string. The
    ''' first assignment replaces it, and the appends below extend that new value. Single quotes in
    ''' the text boxes are doubled so a typed quote stays inside the Like pattern.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        ' Any failing statement is skipped and execution continues with the next one, so a failure
        ' leaves SWhere partly built instead of raising.
        On Error Resume Next
        ' Each text box is matched as a substring, so an empty box becomes Like '%%' and places no
        ' limit on that column.
        SWhere = " Where [Code] Like '%" & Replace(SCode.Text, "'", "''") & "%' And [Name] Like '%" & Replace(SName.Text, "'", "''") & "%' And [Kind] Like '%" & Replace(Kind.Text, "'", "''") & "%' And [KindR] Like '%" & Replace(KindR.Text, "'", "''") & "%'"
        S1 += SSP(0)
        ' Keeps only accounts whose Rased is not zero when CheckBox2 is ticked.
        If CheckBox2.Checked Then S1 += " And [Rased] <> 0"
        If Not Is_SP Then S1 += " And [Number] = 0"
        ' For DatabaseType 2 the finished clause goes through Replace_MySql before use.
        If DatabaseType = 2 Then S1 = Replace_MySql(S1)
    End Sub

    ''' <summary>
    ''' Builds the column description lists for the grid. Column 0 is always Number with width 0: it
    ''' is hidden but stays available, because the click and key handlers read the record number
    ''' from DG column 0.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        Field_List.Items.Add("Number") : Width_List.Items.Add("0") : Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
        ' Read_Records appends the remaining columns after Number and receives STable, which
        ' Flex_Ref later uses as the SELECT column list.
        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 1)
        ' Without permission 6, the Maden, Daen, Bak, Rased and Srased columns get width 0. They
        ' are still loaded but not visible; Flex_Ref hides the two total labels under the same
        ' check.
        If Not Users_CheckL(6) Then
            For I = 0 To Field_List.Items.Count - 1
                If Field_List.Items(I) = "Maden" Or Field_List.Items(I) = "Daen" Or Field_List.Items(I) = "Bak" Or
                    Field_List.Items(I) = "Rased" Or Field_List.Items(I) = "Srased" Then Width_List.Items(I) = 0
            Next
        End If
    End Sub

    ''' <summary>
    ''' P03 and P04 both start a report run, so they are enabled only when the grid has at least one
    ''' row.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P03.Enabled = True : P04.Enabled = True
        Else
            P03.Enabled = False : P04.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Reloads the grid and the summary labels from ACC_A for the current filter. It does nothing
    ''' before setup ends (Is_SP False) or during a MoveAC run.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Not Is_SP Or Is_Moving Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        ' Detaches the grid from DT before DT is cleared and reloaded, then binds it again after
        ' the load.
        DG.DataBindings.Clear() : DG.DataMember = "" : DG.ClearSelection() : DG.DataSource = Nothing
        DT.Clear()
        ' DatabaseType selects the provider: 0 uses SqlClient, 1 uses OleDb and 2 uses the MySQL
        ' client, with unbracketed names in the MySQL text. The three branches otherwise run the
        ' same query.
        If DatabaseType = 0 Then
            GSQLCmd = New SqlClient.SqlCommand("SELECT [Number], " & STable & " FROM ACC_A" & SWhere & TSFilter & " Order By [Code]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader : DT.Load((GDR)) : DG.DataSource = DT : GDR.Close()
            S_Enabled()
        ElseIf DatabaseType = 1 Then
            AccessCmd = New OleDb.OleDbCommand("SELECT [Number], " & STable & " FROM ACC_A" & SWhere & TSFilter & " Order By [Code]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader : DT.Load((AccessDR)) : DG.DataSource = DT : AccessDR.Close()
            S_Enabled()
        ElseIf DatabaseType = 2 Then
            MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("SELECT Number, " & STable & " FROM ACC_A" & SWhere & TSFilter & " Order By Code", MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader : DT.Load((MyDR)) : DG.DataSource = DT : MyDR.Close()
            S_Enabled()
        End If
        ' Applies captions and widths from the lists filled by Get_Fields; the hidden Number
        ' column and any zero-width balance columns stay hidden here.
        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)
        If DG.RowCount > 0 Then
            TQty.Text = "عدد الحسابات : " & CStr(DG.Rows.Count)
            ' Both sums reuse the same command object with a new CommandText. The " And"
            ' conditions depend on SWhere already starting with " Where". Only rows whose SNoName
            ' equals the fixed literal are counted, split by the two SRased literals. When no row
            ' matches, Sum returns NULL and the label shows 0; otherwise the value is rounded to
            ' Users_Digits places.
            If DatabaseType = 0 Then
                GSQLCmd.CommandText = "Select Sum([Rased]) AS SMaden From [ACC_A]" & SWhere & TSFilter & " And [SRased] = 'مدين' And [SNoName] = 'فرعي'"
                GDR = GSQLCmd.ExecuteReader : GDR.Read()
                Maden.Text = ("الأرصدة المدينة : " & Math.Round(If(IsDBNull(GDR("SMaden")), 0, GDR("SMaden")), Users_Digits))
                GDR.Close()
                GSQLCmd.CommandText = "Select Sum([Rased]) AS SDaen From [ACC_A]" & SWhere & TSFilter & " And [SRased] = 'دائن' And [SNoName] = 'فرعي'"
                GDR = GSQLCmd.ExecuteReader : GDR.Read()
                Daen.Text = ("الأرصدة الدائنة : " & Math.Round(If(IsDBNull(GDR("SDaen")), 0, GDR("SDaen")), Users_Digits))
                GDR.Close()
            ElseIf DatabaseType = 1 Then
                AccessCmd.CommandText = "Select Sum([Rased]) AS SMaden From [ACC_A]" & SWhere & TSFilter & " And [SRased] = 'مدين' And [SNoName] = 'فرعي'"
                AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
                Maden.Text = ("الأرصدة المدينة : " & Math.Round(If(IsDBNull(AccessDR("SMaden")), 0, AccessDR("SMaden")), Users_Digits))
                AccessDR.Close()
                AccessCmd.CommandText = "Select Sum([Rased]) AS SDaen From [ACC_A]" & SWhere & TSFilter & " And [SRased] = 'دائن' And [SNoName] = 'فرعي'"
                AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
                Daen.Text = ("الأرصدة الدائنة : " & Math.Round(If(IsDBNull(AccessDR("SDaen")), 0, AccessDR("SDaen")), Users_Digits))
                AccessDR.Close()
            ElseIf DatabaseType = 2 Then
                MySQLCmd.CommandText = "Select Sum(Rased) AS SMaden From ACC_A" & SWhere & TSFilter & " And SRased = 'مدين' And SNoName = 'فرعي'"
                MyDR = MySQLCmd.ExecuteReader : MyDR.Read()
                Maden.Text = ("الأرصدة المدينة : " & Math.Round(If(IsDBNull(MyDR("SMaden")), 0, MyDR("SMaden")), Users_Digits))
                MyDR.Close()
                MySQLCmd.CommandText = "Select Sum(Rased) AS SDaen From ACC_A" & SWhere & TSFilter & " And SRased = 'دائن' And SNoName = 'فرعي'"
                MyDR = MySQLCmd.ExecuteReader : MyDR.Read()
                Daen.Text = ("الأرصدة الدائنة : " & Math.Round(If(IsDBNull(MyDR("SDaen")), 0, MyDR("SDaen")), Users_Digits))
                MyDR.Close()
            End If
        Else
            ' With an empty grid the sum queries are skipped and all three labels are reset to
            ' zero.
            TQty.Text = "عدد الحسابات : 0" : Maden.Text = "الأرصدة المدينة : 0" : Daen.Text = "الأرصدة الدائنة : 0"
        End If
        ' Permission 6 also controls the visibility of the two total labels, matching the hidden
        ' balance columns in Get_Fields.
        If Not Users_CheckL(6) Then
            Maden.Visible = False : Daen.Visible = False
        Else
            Maden.Visible = True : Daen.Visible = True
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Runs on each cell-formatting event and resets the grid-wide colours: yellow rows alternating
    ''' with white.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Yellow
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Escape closes the form and F5 reloads the grid through the same guarded refresh as the
    ''' buttons.
    ''' </summary>
    Private Sub FrmAAA66_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Setup order matters. Is_SP stays False while Kind.SelectedIndex is set, so the
    ''' SelectedIndexChanged handler returns early. Only after Get_Fields has built STable and the
    ''' column lists does Is_SP become True and the first Flex_Ref run.
    ''' </summary>
    Private Sub FrmAAA66_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Is_SP = False
        TSFilter = ""
        Read_Ras(KindR)
        ' Clears the SSelect mark with an empty condition, so no grid row starts marked "X".
        Data_UpDate("ACC_A", "[SSelect] = ''", "")
        Get_Dates(FDate.Value, TDate.Value, "ACC_E")
        ' The count and the two total labels each take a third of the SubTotal width; for example,
        ' a width of 900 gives 300 each.
        TQty.Width = CInt(SubTotal.Width / 3) : Daen.Width = CInt(SubTotal.Width / 3) : Maden.Width = CInt(SubTotal.Width / 3)
        Kind.SelectedIndex = 0
        Get_Fields() : Is_SP = True : Flex_Ref()
    End Sub

    ''' <summary>
    ''' Empties the grid's table when the form closes.
    ''' </summary>
    Private Sub FrmAAA66_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        DT.Clear()
    End Sub

    ''' <summary>
    ''' Writes or updates one row of the temporary report table from DT1 row X, and the mode is
    ''' chosen by Sam. Mode 1 copies a plain entry. Modes 2 and 3 look up the entry's document in
    ''' Stock_F or Stock_L and write a row from it. Mode 4 adds the entry's amounts to an existing
    ''' row. Old selects the Old* connections for the lookups. DS must already hold the account row
    ''' loaded by MoveAC.
    ''' </summary>
    Private Sub Add_To_Ti(ByVal Sam As Byte, ByVal X As Integer, ByVal Old As Boolean)
        On Error Resume Next
        With TDataRc
            ' Mode 1 copies the entry's amounts into Maden and Daen, sets Rased to 0 and sets
            ' SType to 10.
            If Sam = 1 Then
                .AddNew()
                CN += 1 : .Fields("Number").Value = CN
                .Fields("NumRec").Value = DT1.Rows(X)("NumB").ToString
                .Fields("NumInv").Value = DT1.Rows(X)("Number").ToString
                .Fields("RecInv").Value = DT1.Rows(X)("NumRec").ToString
                .Fields("NoInv").Value = DT1.Rows(X)("NoInv").ToString
                .Fields("Code").Value = DT1.Rows(X)("Code").ToString
                .Fields("Date").Value = DT1.Rows(X)("E_Date").ToString
                .Fields("Maden").Value = DT1.Rows(X)("E_Maden").ToString
                .Fields("Daen").Value = DT1.Rows(X)("E_Daen").ToString
                ' RAS
                If Kind.SelectedIndex = 0 Then
                    If .Fields("Maden").Value > .Fields("Daen").Value Then .Fields("SRased").Value = -1 Else .Fields("SRased").Value = 1
                Else
                    If .Fields("Maden").Value < .Fields("Daen").Value Then .Fields("SRased").Value = 1 Else .Fields("SRased").Value = -1
                End If
                .Fields("Rased").Value = 0
                .Fields("Money").Value = DT1.Rows(X)("E_Money").ToString
                .Fields("RMoney").Value = DT1.Rows(X)("E_RMoney").ToString
                .Fields("SolM").Value = DT1.Rows(X)("E_SolM").ToString
                .Fields("CodeA").Value = DT1.Rows(X)("E_Code").ToString
                .Fields("NameA").Value = DT1.Rows(X)("Name").ToString
                .Fields("NumCodeA").Value = DT1.Rows(X)("NumCode").ToString
                .Fields("NCustomer").Value = DT1.Rows(X)("NumCodeD").ToString
                .Fields("CCode").Value = DT1.Rows(X)("CodeD").ToString
                .Fields("NameI").Value = DT1.Rows(X)("NameD").ToString
                .Fields("NoteA").Value = DT1.Rows(X)("E_Note").ToString
                ' Every row repeats the account's header columns from DS; the same block appears
                ' in modes 2 and 3.
                .Fields("Stock").Value = DS.Tables("ACC_A").Rows(0)("Addr1").ToString
                .Fields("SGroup").Value = DS.Tables("ACC_A").Rows(0)("Addr2").ToString
                .Fields("CodeI").Value = DS.Tables("ACC_A").Rows(0)("Addr3").ToString
                .Fields("Note").Value = DS.Tables("ACC_A").Rows(0)("Addr4").ToString
                .Fields("Serial").Value = DS.Tables("ACC_A").Rows(0)("Addr5").ToString
                .Fields("Customer").Value = DS.Tables("ACC_A").Rows(0)("Addr6").ToString
                .Fields("SNumDoc").Value = DS.Tables("ACC_A").Rows(0)("Phone1").ToString
                .Fields("SNumInv").Value = DS.Tables("ACC_A").Rows(0)("Phone2").ToString
                .Fields("Color").Value = DS.Tables("ACC_A").Rows(0)("Phone3").ToString
                .Fields("Mensure").Value = DS.Tables("ACC_A").Rows(0)("Fax").ToString
                .Fields("NumCodeI").Value = 0
                .Fields("Type").Value = ""
                .Fields("Discount").Value = 0
                .Fields("VAT").Value = 0
                .Fields("Qty").Value = 0
                .Fields("UPrice").Value = 0
                .Fields("Total").Value = 0
                .Fields("SSend").Value = ""
                .Fields("Date1").Value = ""
                .Fields("Date2").Value = ""
                .Fields("TDate").Value = ""
                .Fields("SType").Value = 10
                .Fields("NumDoc").Value = 0
                .Fields("IsView").Value = CBool(False)
                .Fields("IsInvoice").Value = CBool(False)
                .Fields("Detail").Value = CBool(False)
                .Update()
                ' Shows the running row count in the form title as progress.
                Me.Text = "حركة حساب خاصة ..." & CN
            ElseIf Sam = 2 Then
                If Old Then
                    If DatabaseType = 0 Then
                        OldGSQLCmd = New SqlClient.SqlCommand("Select * From Stock_F WHERE Number = " & DT1.Rows(X)("NumInv").ToString, OldGSQLConnection)
                        OldGDR = OldGSQLCmd.ExecuteReader : DT2.Load((OldGDR)) : OldGDR.Close()
                    ElseIf DatabaseType = 1 Then
                        OldAccessCmd = New OleDb.OleDbCommand("Select * From Stock_F WHERE Number = " & DT1.Rows(X)("NumInv").ToString, OldAccessConnection)
                        OldAccessDR = OldAccessCmd.ExecuteReader : DT2.Load((OldAccessDR)) : OldAccessDR.Close()
                    ElseIf DatabaseType = 2 Then
                        OldMySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("Select * From Stock_F WHERE Number = " & DT1.Rows(X)("NumInv").ToString, OldMySQLConnection)
                        OldMyDR = OldMySQLCmd.ExecuteReader : DT2.Load((OldMyDR)) : OldMyDR.Close()
                    End If
                Else
                    If DatabaseType = 0 Then
                        GSQLCmd = New SqlClient.SqlCommand("Select * From Stock_F WHERE Number = " & DT1.Rows(X)("NumInv").ToString, GSQLConnection)
                        GDR = GSQLCmd.ExecuteReader : DT2.Load((GDR)) : GDR.Close()
                    ElseIf DatabaseType = 1 Then
                        AccessCmd = New OleDb.OleDbCommand("Select * From Stock_F WHERE Number = " & DT1.Rows(X)("NumInv").ToString, AccessConnection)
                        AccessDR = AccessCmd.ExecuteReader : DT2.Load((AccessDR)) : AccessDR.Close()
                    ElseIf DatabaseType = 2 Then
                        MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("Select * From Stock_F WHERE Number = " & DT1.Rows(X)("NumInv").ToString, MySQLConnection)
                        MyDR = MySQLCmd.ExecuteReader : DT2.Load((MyDR)) : MyDR.Close()
                    End If
                End If
                ' The row takes Rased from the document's SolNet and its Number, NumInv and NoInv
                ' from the document, with Maden and Daen set to 0 and SType to 0.
                If DT2.Rows.Count > 0 Then
                    .AddNew()
                    CN += 1 : .Fields("Number").Value = CN
                    .Fields("NumRec").Value = DT1.Rows(X)("NumB").ToString
                    .Fields("NumInv").Value = DT2.Rows(0)("Number").ToString
                    .Fields("RecInv").Value = DT2.Rows(0)("NumInv").ToString
                    .Fields("NoInv").Value = DT2.Rows(0)("NoInv").ToString
                    .Fields("Code").Value = DT1.Rows(X)("Code").ToString
                    .Fields("Date").Value = DT1.Rows(X)("E_Date").ToString
                    .Fields("Maden").Value = 0
                    .Fields("Daen").Value = 0
                    .Fields("Rased").Value = DT2.Rows(0)("SolNet").ToString
                    ' SRased is 1 or -1 for the two groups of NoInv labels, and the groups swap
                    ' signs when Kind index is not 0. A NoInv in neither group leaves SRased
                    ' unassigned.
                    If Kind.SelectedIndex = 0 Then
                        If DT2.Rows(0)("NoInv").ToString = "مبيعات" Or DT2.Rows(0)("NoInv").ToString = "مر.مشتريات" Or
                            DT2.Rows(0)("NoInv").ToString = "إدخال" Or DT2.Rows(0)("NoInv").ToString = "إخراج أمانات" _
                            Or DT2.Rows(0)("NoInv").ToString = "مبيعات نقدية" Then
                            .Fields("SRased").Value = 1
                        Else
                            If DT2.Rows(0)("NoInv").ToString = "مر.مبيعات" Or DT2.Rows(0)("NoInv").ToString = "مشتريات" Or
                                DT2.Rows(0)("NoInv").ToString = "إخراج" Or DT2.Rows(0)("NoInv").ToString = "إدخال أمانات" _
                                Or DT2.Rows(0)("NoInv").ToString = "مر.مبيعات نقدية" Then .Fields("SRased").Value = -1
                        End If
                    Else
                        If DT2.Rows(0)("NoInv").ToString = "مبيعات" Or DT2.Rows(0)("NoInv").ToString = "مر.مشتريات" Or
                            DT2.Rows(0)("NoInv").ToString = "إدخال" Or DT2.Rows(0)("NoInv").ToString = "إخراج أمانات" _
                            Or DT2.Rows(0)("NoInv").ToString = "مبيعات نقدية" Then
                            .Fields("SRased").Value = -1
                        Else
                            If DT2.Rows(0)("NoInv").ToString = "مر.مبيعات" Or DT2.Rows(0)("NoInv").ToString = "مشتريات" Or
                                DT2.Rows(0)("NoInv").ToString = "إخراج" Or DT2.Rows(0)("NoInv").ToString = "إدخال أمانات" _
                                Or DT2.Rows(0)("NoInv").ToString = "مر.مبيعات نقدية" Then .Fields("SRased").Value = 1
                        End If
                    End If
                    .Fields("Money").Value = DT1.Rows(X)("E_Money").ToString
                    .Fields("RMoney").Value = DT1.Rows(X)("E_RMoney").ToString
                    .Fields("SolM").Value = DT1.Rows(X)("E_SolM").ToString
                    .Fields("CodeA").Value = DT2.Rows(0)("Code").ToString
                    .Fields("NameA").Value = DT2.Rows(0)("Name").ToString
                    .Fields("NumCodeA").Value = DT2.Rows(0)("NumCode").ToString
                    .Fields("NoteA").Value = DT2.Rows(0)("Note").ToString
                    .Fields("Stock").Value = DS.Tables("ACC_A").Rows(0)("Addr1").ToString
                    .Fields("SGroup").Value = DS.Tables("ACC_A").Rows(0)("Addr2").ToString
                    .Fields("CodeI").Value = DS.Tables("ACC_A").Rows(0)("Addr3").ToString
                    .Fields("Note").Value = DS.Tables("ACC_A").Rows(0)("Addr4").ToString
                    .Fields("Serial").Value = DS.Tables("ACC_A").Rows(0)("Addr5").ToString
                    .Fields("Customer").Value = DS.Tables("ACC_A").Rows(0)("Addr6").ToString
                    .Fields("SNumDoc").Value = DS.Tables("ACC_A").Rows(0)("Phone1").ToString
                    .Fields("SNumInv").Value = DS.Tables("ACC_A").Rows(0)("Phone2").ToString
                    .Fields("Color").Value = DS.Tables("ACC_A").Rows(0)("Phone3").ToString
                    .Fields("Mensure").Value = DS.Tables("ACC_A").Rows(0)("Fax").ToString
                    .Fields("NameI").Value = ""
                    .Fields("NumCodeI").Value = 0
                    .Fields("CCode").Value = ""
                    .Fields("NCustomer").Value = 0
                    .Fields("Detail").Value = CBool(0)
                    .Fields("Type").Value = ""
                    .Fields("Discount").Value = 0
                    .Fields("VAT").Value = 0
                    .Fields("Qty").Value = 0
                    .Fields("UPrice").Value = 0
                    .Fields("Total").Value = 0
                    .Fields("SSend").Value = ""
                    .Fields("Date1").Value = ""
                    .Fields("Date2").Value = ""
                    .Fields("TDate").Value = ""
                    .Fields("SType").Value = 0
                    .Fields("NumDoc").Value = 0
                    .Fields("IsView").Value = CBool(0)
                    .Fields("IsInvoice").Value = CBool(0)
                    .Update()
                    Me.Text = "حركة حساب خاصة ..." & CN
                End If
                ' DataTable.Load adds to the rows already there, so DT2 is emptied after each
                ' lookup. Otherwise Rows(0) would still be the first document found.
                DT2.Clear()
            ElseIf Sam = 3 Then
                If Old Then
                    If DatabaseType = 0 Then
                        OldGSQLCmd = New SqlClient.SqlCommand("Select * From Stock_L WHERE Number = " & DT1.Rows(X)("NumInv").ToString, OldGSQLConnection)
                        OldGDR = OldGSQLCmd.ExecuteReader : DT2.Load((OldGDR)) : OldGDR.Close()
                    ElseIf DatabaseType = 1 Then
                        OldAccessCmd = New OleDb.OleDbCommand("Select * From Stock_L WHERE Number = " & DT1.Rows(X)("NumInv").ToString, OldAccessConnection)
                        OldAccessDR = OldAccessCmd.ExecuteReader : DT2.Load((OldAccessDR)) : OldAccessDR.Close()
                    ElseIf DatabaseType = 2 Then
                        OldMySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("Select * From Stock_L WHERE Number = " & DT1.Rows(X)("NumInv").ToString, OldMySQLConnection)
                        OldMyDR = OldMySQLCmd.ExecuteReader : DT2.Load((OldMyDR)) : OldMyDR.Close()
                    End If
                Else
                    If DatabaseType = 0 Then
                        GSQLCmd = New SqlClient.SqlCommand("Select * From Stock_L WHERE Number = " & DT1.Rows(X)("NumInv").ToString, GSQLConnection)
                        GDR = GSQLCmd.ExecuteReader : DT2.Load((GDR)) : GDR.Close()
                    ElseIf DatabaseType = 1 Then
                        AccessCmd = New OleDb.OleDbCommand("Select * From Stock_L WHERE Number = " & DT1.Rows(X)("NumInv").ToString, AccessConnection)
                        AccessDR = AccessCmd.ExecuteReader : DT2.Load((AccessDR)) : AccessDR.Close()
                    ElseIf DatabaseType = 2 Then
                        MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("Select * From Stock_L WHERE Number = " & DT1.Rows(X)("NumInv").ToString, MySQLConnection)
                        MyDR = MySQLCmd.ExecuteReader : DT2.Load((MyDR)) : MyDR.Close()
                    End If
                End If
                If DT2.Rows.Count > 0 Then
                    .AddNew()
                    CN += 1 : .Fields("Number").Value = CN
                    .Fields("NumRec").Value = DT1.Rows(X)("NumB").ToString
                    .Fields("NumInv").Value = DT2.Rows(0)("Number").ToString
                    .Fields("RecInv").Value = DT2.Rows(0)("NumInv").ToString
                    .Fields("NoInv").Value = DT2.Rows(0)("NoInv").ToString
                    .Fields("Code").Value = DT1.Rows(X)("Code").ToString
                    .Fields("Date").Value = DT1.Rows(X)("E_Date").ToString
                    .Fields("Maden").Value = 0
                    .Fields("Daen").Value = 0
                    ' The three listed NoInv labels take Rased from Total and SType 3; every other
                    ' kind takes SolNet and SType 1. Mode 4 later matches on SType, so this value
                    ' decides which payment entries can find this row.
                    If DT2.Rows(0)("NoInv").ToString = "فاتورة شراء" Or
                        DT2.Rows(0)("NoInv").ToString = "فاتورة مصروف" Or DT2.Rows(0)("NoInv").ToString = "مرتجع شراء" Then
                        .Fields("SType").Value = 3
                        .Fields("Rased").Value = DT2.Rows(0)("Total").ToString
                    Else
                        .Fields("SType").Value = 1
                        .Fields("Rased").Value = DT2.Rows(0)("SolNet").ToString
                    End If
                    ' Same sign scheme as mode 2, but with a different pair of NoInv groups.
                    If Kind.SelectedIndex = 0 Then
                        If DT2.Rows(0)("NoInv").ToString = "مبيعات" Or DT2.Rows(0)("NoInv").ToString = "مر.مشتريات" Or
                            DT2.Rows(0)("NoInv").ToString = "كشف صيانة" Or DT2.Rows(0)("NoInv").ToString = "مرتجع شراء" _
                            Or DT2.Rows(0)("NoInv").ToString = "مبيعات نقدية" Then
                            .Fields("SRased").Value = 1
                        Else
                            If DT2.Rows(0)("NoInv").ToString = "مر.مبيعات" Or DT2.Rows(0)("NoInv").ToString = "مشتريات" Or
                                DT2.Rows(0)("NoInv").ToString = "فاتورة شراء" Or DT2.Rows(0)("NoInv").ToString = "فاتورة مصروف" _
                                Or DT2.Rows(0)("NoInv").ToString = "مر.مبيعات نقدية" Then .Fields("SRased").Value = -1
                        End If
                    Else
                        If DT2.Rows(0)("NoInv").ToString = "مبيعات" Or DT2.Rows(0)("NoInv").ToString = "مر.مشتريات" Or
                            DT2.Rows(0)("NoInv").ToString = "كشف صيانة" Or DT2.Rows(0)("NoInv").ToString = "مرتجع شراء" _
                            Or DT2.Rows(0)("NoInv").ToString = "مبيعات نقدية" Then
                            .Fields("SRased").Value = -1
                        Else
                            If DT2.Rows(0)("NoInv").ToString = "مر.مبيعات" Or DT2.Rows(0)("NoInv").ToString = "مشتريات" Or
                                DT2.Rows(0)("NoInv").ToString = "فاتورة شراء" Or DT2.Rows(0)("NoInv").ToString = "فاتورة مصروف" _
                                Or DT2.Rows(0)("NoInv").ToString = "مر.مبيعات نقدية" Then .Fields("SRased").Value = 1
                        End If
                    End If
                    .Fields("Money").Value = DT1.Rows(X)("E_Money").ToString
                    .Fields("RMoney").Value = DT1.Rows(X)("E_RMoney").ToString
                    .Fields("SolM").Value = DT1.Rows(X)("E_SolM").ToString
                    .Fields("CodeA").Value = DT2.Rows(0)("Code").ToString
                    .Fields("NameA").Value = DT2.Rows(0)("Name").ToString
                    .Fields("NumCodeA").Value = DT2.Rows(0)("NumCode").ToString
                    .Fields("NoteA").Value = DT2.Rows(0)("Note").ToString
                    .Fields("Stock").Value = DS.Tables("ACC_A").Rows(0)("Addr1").ToString
                    .Fields("SGroup").Value = DS.Tables("ACC_A").Rows(0)("Addr2").ToString
                    .Fields("CodeI").Value = DS.Tables("ACC_A").Rows(0)("Addr3").ToString
                    .Fields("Note").Value = DS.Tables("ACC_A").Rows(0)("Addr4").ToString
                    .Fields("Serial").Value = DS.Tables("ACC_A").Rows(0)("Addr5").ToString
                    .Fields("Customer").Value = DS.Tables("ACC_A").Rows(0)("Addr6").ToString
                    .Fields("SNumDoc").Value = DS.Tables("ACC_A").Rows(0)("Phone1").ToString
                    .Fields("SNumInv").Value = DS.Tables("ACC_A").Rows(0)("Phone2").ToString
                    .Fields("Color").Value = DS.Tables("ACC_A").Rows(0)("Phone3").ToString
                    .Fields("Mensure").Value = DS.Tables("ACC_A").Rows(0)("Fax").ToString
                    .Fields("NameI").Value = ""
                    .Fields("NumCodeI").Value = 0
                    .Fields("CCode").Value = ""
                    .Fields("NCustomer").Value = 0
                    .Fields("Detail").Value = CBool(0)
                    .Fields("Type").Value = ""
                    .Fields("Discount").Value = 0
                    .Fields("VAT").Value = 0
                    .Fields("Qty").Value = 0
                    .Fields("UPrice").Value = 0
                    .Fields("Total").Value = 0
                    .Fields("SSend").Value = ""
                    .Fields("Date1").Value = ""
                    .Fields("Date2").Value = ""
                    .Fields("TDate").Value = ""
                    .Fields("NumDoc").Value = 0
                    .Fields("IsView").Value = CBool(0)
                    .Fields("IsInvoice").Value = CBool(0)
                    .Update()
                    Me.Text = "حركة حساب خاصة ..." & CN
                End If
                ' Empties DT2 for the next lookup, as in mode 2.
                DT2.Clear()
            ElseIf Sam = 4 Then
                If Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Where [NumInv] = " & DT1.Rows(X)("NumDoc").ToString & " And [RecInv] = '" & Replace(DT1.Rows(X)("SNumDoc").ToString, "'", "''") & "' And [SType] = " & DT1.Rows(X)("Type").ToString) > 0 Then
                    ' The entry's date, counterpart account fields and amounts are applied to the
                    ' existing row instead of creating a new one.
                    .Fields("TDate").Value = Format(CDate(DT1.Rows(X)("E_Date").ToString), "yyyy/MM/dd")
                    .Fields("NCustomer").Value = DT1.Rows(X)("NumCodeD").ToString
                    .Fields("CCode").Value = DT1.Rows(X)("CodeD").ToString
                    .Fields("NameI").Value = DT1.Rows(X)("NameD").ToString
                    ' When the entry's Money equals the row's Money, the amounts are added
                    ' unchanged and rounded to Users_Digits.
                    If DT1.Rows(X)("E_Money").ToString = .Fields("Money").Value Then
                        .Fields("Maden").Value = Math.Round(.Fields("Maden").Value + Val(DT1.Rows(X)("E_Maden").ToString), Users_Digits)
                        .Fields("Daen").Value = Math.Round(.Fields("Daen").Value + Val(DT1.Rows(X)("E_Daen").ToString), Users_Digits)
                    Else
                        ' Otherwise the amounts are scaled by a ratio of the two SolM values, and
                        ' setting 33 chooses the direction. Example: E_Maden 50, entry SolM 2, row
                        ' SolM 4. With setting 33, R1 = 2/4 = 0.5 and 25 is added; without it, R1
                        ' = 4/2 = 2 and 100 is added.
                        If Users_Check(33) Then R1 = (CDbl(Val(DT1.Rows(X)("E_SolM").ToString)) / .Fields("SolM").Value) Else R1 = (.Fields("SolM").Value / CDbl(Val(DT1.Rows(X)("E_SolM").ToString)))
                        .Fields("Maden").Value = Math.Round(.Fields("Maden").Value + (CDbl(DT1.Rows(X)("E_Maden").ToString) * R1), Users_Digits)
                        .Fields("Daen").Value = Math.Round(.Fields("Daen").Value + (CDbl(DT1.Rows(X)("E_Daen").ToString) * R1), Users_Digits)
                    End If
                    ' Type defaults to "Cash" and is changed when CCode equals Users_Code11,
                    ' Users_Code1 or Users_Text05. The first matching case wins.
                    .Fields("Type").Value = "Cash"
                    Select Case .Fields("CCode").Value
                        Case Users_Code11
                            .Fields("Type").Value = " Cheques"
                        Case Users_Code1
                            .Fields("Type").Value = "Cash"
                        Case Users_Text05
                            .Fields("Type").Value = "Bank"
                    End Select
                    .Update()
                    Me.Text = "حركة حساب خاصة ..." & CN
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Produces the report for the grid's accounts: every row when Sel is False (P03), or only rows
    ''' marked "X" in the last column when Sel is True (P04). It fills a fresh temporary table
    ''' through Add_To_Ti, copies the chosen rows into Report.mdb and prints them.
    ''' </summary>
    Private Sub MoveAC(ByVal Sel As Boolean)
        On Error Resume Next
        Dim SP_Insert As String = ""
        ' Is_Moving blocks re-entry, because Application.DoEvents in the loops can deliver another
        ' button click while a run is in progress.
        If Is_Moving Then Exit Sub
        Is_Moving = True
        Me.Cursor = Cursors.WaitCursor
        ' Starts row numbering at 0 and reopens dbTemp on the temporary database. TTi receives a
        ' new table name, Create_Tables creates that table, and TDataRc is opened on it.
        CN = 0 : If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        TTi = Get_TableName()
        Create_Tables(TTi, 2)
        Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "]")
        ' Filter
        If Option1.Checked Then
            If DatabaseType = 0 Then
                SP_Insert = " And SP = 'True'"
            Else
                SP_Insert = " And SP = True"
            End If
        End If
        If Option2.Checked Then
            If DatabaseType = 0 Then
                SP_Insert = " And SP = 'False'"
            Else
                SP_Insert = " And SP = False"
            End If
        End If
        ' Entries where E_Maden + E_Daen is zero are always left out.
        SP_Insert += " And (E_Maden + E_Daen) <> 0"
        'end Filter
        LastPass = False
        ' The other connection is opened only when CheckBox1 is ticked, and it is used only if
        ' PassGo reports success.
        If CheckBox1.Checked Then
            OldGeneralConnection(Users_DataBase, False) : LastPass = PassGo
        End If
        Dim x, y, I, J As Integer
        For X = 0 To DG.RowCount - 1
            ' DG column 1 holds the account code, because column 0 is the hidden Number column
            ' added by Get_Fields.
            If (DG(DG.ColumnCount - 1, X).Value = "X" And Sel) Or Not Sel Then
                Dim ACode As String = Convert.ToString(DG(1, X).Value)
                ' Loads the account's own ACC_A row into DS, with the code passed as a parameter.
                ' Add_To_Ti reads this row for every report row it writes for the account.
                If DatabaseType = 0 Then
                    Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = @Code", GSQLConnection)
                    Adapt.SelectCommand.Parameters.AddWithValue("@Code", ACode) : Adapt.Fill(DS, "ACC_A")
                ElseIf DatabaseType = 1 Then
                    AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM ACC_A Where [Code] = ?", AccessConnection)
                    AAdapt.SelectCommand.Parameters.AddWithValue("@Code", ACode) : AAdapt.Fill(DS, "ACC_A")
                ElseIf DatabaseType = 2 Then
                    MAdapt = New MySql.Data.MySqlClient.MySqlDataAdapter("SELECT * FROM ACC_A Where Code = @Code", MySQLConnection)
                    MAdapt.SelectCommand.Parameters.AddWithValue("@Code", ACode) : MAdapt.Fill(DS, "ACC_A")
                End If
                ' When LastPass is set, this account's entries from the other connection are
                ' processed first, so their row numbers come before those from the current
                ' connection.
                If LastPass Then
                    If DatabaseType = 0 Then
                        OldGSQLCmd = New SqlClient.SqlCommand("Select * From ACC_D_E WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "' And E_Code = @ECode" & SP_Insert & " Order By [E_Date], [NumB], [Number], [Num]", OldGSQLConnection)
                        OldGSQLCmd.Parameters.AddWithValue("@ECode", ACode)
                        OldGDR = OldGSQLCmd.ExecuteReader : DT1.Load((OldGDR)) : OldGDR.Close()
                    ElseIf DatabaseType = 1 Then
                        OldAccessCmd = New OleDb.OleDbCommand("Select * From ACC_D_E WHERE E_Date >= #" & Format(FDate.Value, R_Date) & "# And E_Date <= #" & Format(TDate.Value, R_Date) & "# And E_Code = ?" & SP_Insert & " Order By [E_Date], [NumB], [Number], [Num]", OldAccessConnection)
                        OldAccessCmd.Parameters.AddWithValue("@ECode", ACode)
                        OldAccessDR = OldAccessCmd.ExecuteReader : DT1.Load((OldAccessDR)) : OldAccessDR.Close()
                    ElseIf DatabaseType = 2 Then
                        OldMySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("Select * From ACC_D_E WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "' And E_Code = @ECode" & SP_Insert & " Order By E_Date, NumB, Number, Num", OldMySQLConnection)
                        OldMySQLCmd.Parameters.AddWithValue("@ECode", ACode)
                        OldMyDR = OldMySQLCmd.ExecuteReader : DT1.Load((OldMyDR)) : OldMyDR.Close()
                    End If
                    ' Each entry is routed by its numeric Code, NumDoc and Num, and the first
                    ' matching test wins. Examples: Code 3 with NumDoc 0 goes to mode 1. Any entry
                    ' with NumDoc 7 that misses the first test goes to mode 4. Code 6 with Num 1
                    ' goes to mode 2. Code 9 with Num 2 goes to mode 3. Code 6 with Num 3 and
                    ' NumDoc 0 is not written at all.
                    For Y = 0 To DT1.Rows.Count - 1
                        If (CDbl(DT1.Rows(Y)("Code").ToString) <= 4 Or CDbl(DT1.Rows(Y)("Code").ToString) >= 11) And CDbl(DT1.Rows(Y)("NumDoc").ToString) = 0 Then
                            Add_To_Ti(1, Y, True)
                        ElseIf CDbl(DT1.Rows(Y)("NumDoc").ToString) <> 0 Then
                            Add_To_Ti(4, Y, True)
                        ElseIf (CDbl(DT1.Rows(Y)("Code").ToString) >= 5 And CDbl(DT1.Rows(Y)("Code").ToString) <= 8 Or CDbl(DT1.Rows(Y)("Code").ToString) = 10) And CDbl(DT1.Rows(Y)("Num").ToString) <= 2 Then
                            Add_To_Ti(2, Y, True)
                        ElseIf CDbl(DT1.Rows(Y)("Code").ToString) = 9 And CDbl(DT1.Rows(Y)("Num").ToString) <= 2 Then
                            Add_To_Ti(3, Y, True)
                        End If

                        ' Keeps the form responsive and lets the title-bar counter repaint during
                        ' long runs.
                        Application.DoEvents()
                    Next
                    DT1.Clear()
                End If
                ' Same query as above, run against the current connection; these entries are
                ' written after any from the other connection.
                If DatabaseType = 0 Then
                    GSQLCmd = New SqlClient.SqlCommand("Select * From ACC_D_E WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "' And E_Code = @ECode" & SP_Insert & " Order By [E_Date], [NumB], [Number], [Num]", GSQLConnection)
                    GSQLCmd.Parameters.AddWithValue("@ECode", ACode)
                    GDR = GSQLCmd.ExecuteReader : DT1.Load((GDR)) : GDR.Close()
                ElseIf DatabaseType = 1 Then
                    AccessCmd = New OleDb.OleDbCommand("Select * From ACC_D_E WHERE E_Date >= #" & Format(FDate.Value, R_Date) & "# And E_Date <= #" & Format(TDate.Value, R_Date) & "# And E_Code = ?" & SP_Insert & " Order By [E_Date], [NumB], [Number], [Num]", AccessConnection)
                    AccessCmd.Parameters.AddWithValue("@ECode", ACode)
                    AccessDR = AccessCmd.ExecuteReader : DT1.Load((AccessDR)) : AccessDR.Close()
                ElseIf DatabaseType = 2 Then
                    MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("Select * From ACC_D_E WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "' And E_Code = @ECode" & SP_Insert & " Order By E_Date, NumB, Number, Num", MySQLConnection)
                    MySQLCmd.Parameters.AddWithValue("@ECode", ACode)
                    MyDR = MySQLCmd.ExecuteReader : DT1.Load((MyDR)) : MyDR.Close()
                End If
                For Y = 0 To DT1.Rows.Count - 1
                    If (CDbl(DT1.Rows(Y)("Code").ToString) <= 4 Or CDbl(DT1.Rows(Y)("Code").ToString) >= 11) And CDbl(DT1.Rows(Y)("NumDoc").ToString) = 0 Then
                        Add_To_Ti(1, Y, False)
                    ElseIf CDbl(DT1.Rows(Y)("NumDoc").ToString) <> 0 Then
                        Add_To_Ti(4, Y, False)
                    ElseIf (CDbl(DT1.Rows(Y)("Code").ToString) >= 5 And CDbl(DT1.Rows(Y)("Code").ToString) <= 8 Or CDbl(DT1.Rows(Y)("Code").ToString) = 10) And CDbl(DT1.Rows(Y)("Num").ToString) <= 2 Then
                        Add_To_Ti(2, Y, False)
                    ElseIf CDbl(DT1.Rows(Y)("Code").ToString) = 9 And CDbl(DT1.Rows(Y)("Num").ToString) <= 2 Then
                        Add_To_Ti(3, Y, False)
                    End If
                    Application.DoEvents()
                Next
                ' DT1 and DS are emptied before the next account. Fill and Load add to existing
                ' rows, so otherwise DS Rows(0) would stay on the first account processed.
                DT1.Clear() : DS.Clear()
            End If
        Next : Me.Text = "حركة حساب خاصة ..."
        ' Closes the three Old* connections opened for CheckBox1.
        If CheckBox1.Checked Then
            OldGSQLConnection.Close()
            OldAccessConnection.Close()
            OldMySQLConnection.Close()
        End If
        TDataRc.Close() : dbTemp.Close() : Me.Cursor = Cursors.Default
        If dbTemp.State = 1 Then dbTemp.Close()
        ' Empties the Save and FrmAN2 tables in Report.mdb, then writes one Save row holding
        ' F_Date and T_Date for the report header.
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb")
        dbTemp.Execute("Delete * From [Save]") : dbTemp.Execute("Delete * From FrmAN2")
        If Open_Rec(dbTemp, TDataRc, "Select * From [Save]") = 0 Then
            TDataRc.AddNew()
            TDataRc.Fields("FDate").Value = F_Date
            TDataRc.Fields("TDate").Value = T_Date
            TDataRc.Update()
        End If
        TDataRc.Close() : dbTemp.Close()
        ' Jet's INSERT ... IN copies rows from the temporary table directly into FrmAN2 in
        ' Report.mdb.
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        ' Option5 keeps rows where Maden + Daen is not zero. Option6 keeps rows where Rased
        ' differs from Maden + Daen; for example, Rased 500 with Maden 300 and Daen 0 is kept,
        ' while an all-zero row is not. Option7 keeps every numbered row.
        If Option5.Checked Then
            dbTemp.Execute("INSERT INTO FrmAN2 IN '" & Application.StartupPath & "\Report\Report.mdb' SELECT * FROM [" & TTi & "] Where ([Maden] + [Daen]) <> 0 Order By [Number]")
        ElseIf Option6.Checked Then
            dbTemp.Execute("INSERT INTO FrmAN2 IN '" & Application.StartupPath & "\Report\Report.mdb' SELECT * FROM [" & TTi & "] Where ([Rased] - ([Maden] + [Daen])) <> 0 Order By [Number]")
        ElseIf Option7.Checked Then
            dbTemp.Execute("INSERT INTO FrmAN2 IN '" & Application.StartupPath & "\Report\Report.mdb' SELECT * FROM [" & TTi & "] Where [Number] > 0 Order By [Number]")
        End If
        ' The temporary table is dropped once its rows are copied, so each run starts from a fresh
        ' table.
        dbTemp.Execute("Drop table [" & TTi & "]") : dbTemp.Close()
        ReportCon.Open()
        ' Loads both report tables into DataReportSet for Print_Crystal, then clears the set so
        ' the next run starts empty.
        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [FrmAN2]", ReportCon) : DataReportAdapter.Fill(DataReportSet, "FrmAN2")
        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [Save]", ReportCon) : DataReportAdapter.Fill(DataReportSet, "Save")
        ReportCon.Close()
        Print_Crystal(DataReportSet, 76, False) : DataReportSet.Clear()
        ' Reached even when a step above failed, because errors are skipped, so the guard is
        ' released after each run.
        Is_Moving = False
    End Sub

    Private Sub P01_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens the filter dialog. In this single-line If, both the TSFilter assignment and the
    ''' refresh run only when PassGo is True.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P02.Click
        T_NumRec = 1
        FrmFilterA.ShowDialog(Me)
        If PassGo Then TSFilter = SFilter : Flex_Ref()
    End Sub

    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        MoveAC(False)
    End Sub

    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click
        MoveAC(True)
    End Sub

    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Pressing Enter in any of the four filter controls reloads the grid with their current text.
    ''' </summary>
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown, SName.KeyDown, KindR.KeyDown, Kind.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Toggling the nonzero-Rased option rebuilds the filter and reloads the grid.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' When checked, marks every account matching the last built filter with "X"; when cleared,
    ''' removes the mark with an empty condition. The refresh then shows the new marks in the grid's
    ''' last column.
    ''' </summary>
    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
        If CheckBox3.Checked Then Data_UpDate("ACC_A", "[SSelect] = 'X'", SWhere & TSFilter) Else Data_UpDate("ACC_A", "[SSelect] = ''", "")
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Both combo boxes are part of the filter, so any change reloads the grid once setup has
    ''' finished. Kind also sets the sign direction used by Add_To_Ti.
    ''' </summary>
    Private Sub Kind_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Kind.SelectedIndexChanged, KindR.SelectedIndexChanged
        If Not Is_SP Then Exit Sub
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Enter opens the account form FrmANA1 for the current row's hidden Number. Suppressing the
    ''' key keeps the grid from also moving to the next row.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Dim FCust As New FrmANA1
            T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value) : tCodeR = ""
            New_Edit(0) = Users_CheckL(2)
            Is_Save(0) = False
            GSearch(0) = ""
            ' Setting 10 chooses a modeless or modal form. ShowDialog returns only after the form
            ' closes, whereas Show returns at once, so Is_Save(0) is read at different moments in
            ' the two cases.
            If Users_Check(10) Then
                FCust.Show(Me)
            Else
                FCust.ShowDialog(Me)
            End If
            If Is_Save(0) Then Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Double-click does the same as Enter: it opens FrmANA1 for the current row and reloads the
    ''' grid if Is_Save(0) is set.
    ''' </summary>
    Private Sub DG_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim FCust As New FrmANA1
        T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value) : tCodeR = ""
        New_Edit(0) = Users_CheckL(2)
        Is_Save(0) = False
        GSearch(0) = ""
        If Users_Check(10) Then
            FCust.Show(Me)
        Else
            FCust.ShowDialog(Me)
        End If
        If Is_Save(0) Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' A click toggles the "X" mark in the last column, both in ACC_A (matched by the hidden
    ''' Number, for example Where [Number] = 15) and in the grid cell. MoveAC(True) reads that cell
    ''' to choose which accounts to report.
    ''' </summary>
    Private Sub DG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DG.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        If DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "" Then
            Data_UpDate("ACC_A", "[SSelect] = 'X'", " Where [Number] = " & Val(DG(0, DG.CurrentRow.Index).Value))
            DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "X"
        Else
            Data_UpDate("ACC_A", "[SSelect] = ''", " Where [Number] = " & Val(DG(0, DG.CurrentRow.Index).Value))
            DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = ""
        End If
    End Sub
End Class
