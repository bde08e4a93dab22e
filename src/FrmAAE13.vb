' Lists accounts from ACC_A in the grid DG, filtered by the search boxes, combo boxes and check
' boxes, and builds three reports from them. Flex_Ref rebuilds the Where clause through
' Reading_Record, binds the grid and fills the count and the two Rased totals. Me_Load, the key
' handlers and the filter controls all go through Flex_Ref, gated by Is_SP. MoveAC walks the
' chosen accounts and reads their ACC_D_E lines, first from older databases and then from the
' current one. Add_To_Ti turns each line into a row of a temporary table, and the wanted rows are
' copied into FrmAN11 in Report.mdb. P05 and P06 instead total Stock_F per SalesMan straight into
' FrmAN11, and the shared DS, DT1, TDataRc, CN and LastDatabase fields carry state between steps
' while the form is disabled.
Imports ADODB
Imports Microsoft.VisualBasic.DateAndTime
Imports System.Data.OleDb
Imports ACCOUNT.ClassReportE

Public Class FrmAAE13
    ''' <summary>
    ''' R1 holds the ratio used in Add_To_Ti when a Sam 4 line's E_Money differs from the stored
    ''' row's Money; it keeps its last value between calls.
    ''' </summary>
    Dim R1 As Double = 0
    ''' <summary>
    ''' DS is shared by Flex_Ref, Add_To_Ti, MoveAC, P05 and P06 and holds tables named ACC_A,
    ''' Stock_F, Stock_L, Stock_D, Stock1 and Stock2 at different times.
    ''' </summary>
    Dim DS As New DataSet
    Dim LastPass As Boolean
    ''' <summary>
    ''' EnNoInv is only passed to Add_List1, together with List1 and List2, in this form's code.
    ''' </summary>
    Dim EnNoInv As New ComboBox
    ''' <summary>
    ''' DT is the table the grid is bound to; Flex_Ref reloads it and FormClosing clears it.
    ''' </summary>
    Dim DT As New DataTable
    ''' <summary>
    ''' DT1 holds the ACC_D_E lines of one account at a time during MoveAC; Add_To_Ti reads row X of
    ''' it.
    ''' </summary>
    Dim DT1 As New DataTable
    ''' <summary>
    ''' Is_SP gates Flex_Ref: while it is False the refresh returns at once, which lets Me_Load fill
    ''' the combo boxes without their change handlers reloading the grid.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Width_List, Field_List, Serial_List and the two caption lists are parallel: item i of each
    ''' describes the same grid column, with item 0 set aside for the UUID column.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    ''' <summary>
    ''' CN numbers the rows written by MoveAC, P05 and P06; each of them resets it to 0, so the
    ''' first row written gets Number 1, and the title shows it as progress.
    ''' </summary>
    Dim CN As Integer
    ''' <summary>
    ''' i is the form-level loop index used by Get_Fields, MoveAC and P05; CodeInv keeps the invoice
    ''' kind code of the Stock_F row last read in Add_To_Ti.
    ''' </summary>
    Dim i As Integer, CodeInv As Integer
    Dim Serial_List As New ListBox
    ''' <summary>
    ''' LastDatabase names the database being read in MoveAC and is stored in each temporary row's
    ''' NumCode field.
    ''' </summary>
    Dim LastDatabase As String = ""
    ''' <summary>
    ''' List1 and List2 are filled by Add_List1; in MoveAC each unchecked item of List1 excludes its
    ''' NoInvE value and each unchecked item of List2 excludes its NoInv value.
    ''' </summary>
    Dim List1 As New CheckedListBox
    Dim List2 As New CheckedListBox
    Dim Caption1_List As New ListBox, Caption2_List As New ListBox
    ''' <summary>
    ''' TDataRc is reused for the temporary table, the Save table and FrmAN11; Open_Rec reopens it
    ''' for each, and Add_To_Ti writes through whatever it holds at the time.
    ''' </summary>
    Dim TDataRc As New ADODB.Recordset
    ''' <summary>
    ''' TSFilter is the extra condition text taken from the filter dialog in P02; Flex_Ref and
    ''' CheckBox3 append it after SWhere, so it has to be empty or begin with a joining And.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' SWhere is rebuilt by Reading_Record on each refresh and reused by CheckBox3, so it reflects
    ''' the filters of the last refresh. STable is passed to Read_Records and then used as the
    ''' column list of the grid query.
    ''' </summary>
    Dim SWhere As String, STable As String

    ''' <summary>
    ''' Sets every caption and tooltip from the TAccounts07 and LCommand text arrays, so those
    ''' arrays must be loaded first; Auto_Size calls Read_TAccounts(7) before this.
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

        ' The three footer labels get their bare captions as tooltips, because Flex_Ref later
        ' replaces their text with caption plus value.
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
    ''' Builds the Where clause for the account list into S1, passed ByRef, from the search boxes
    ''' and filter settings. The Code, Name and KindR tests use Like with % on both sides, so an
    ''' empty box becomes Like '%%' and matches any value. Quotes in user text are doubled so they
    ''' stay inside the SQL literal.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        S1 = " Where [Code] Like '%" & Replace(SCode.Text, "'", "''") & "%' And [Name] Like '%" & Replace(SName.Text, "'", "''") _
       & "%' And [KindR] Like '%" & Replace(KindR.Text, "'", "''") & "%'" & SSP(0)

        ' Kind is matched exactly, and only when a value is chosen.
        If Kind.Text <> "" Then
            S1 = S1 & " And [Kind] = '" & Replace(Kind.Text, "'", "''") & "'"
        End If

        ' SNoNameE1 and SNoNameE2 each add their own equality test; with both checked the clause
        ' asks SNoNameE to be both '1' and '2', so no account is listed.
        If SNoNameE1.Checked Then
            S1 = S1 & " And [SNoNameE] = '1'"
        End If

        If SNoNameE2.Checked Then
            S1 = S1 & " And [SNoNameE] = '2'"
        End If

        ' With Users_CheckL(10) True there is no Kind restriction. Otherwise an empty
        ' Filter_Parts(0) limits rows to the user's own part name or a blank Kind, and a non-empty
        ' one is appended as it stands.
        If Filter_Parts(0) = "" And Users_CheckL(10) = False Then
            S1 = S1 + " And ([Kind] = '" & Replace(Users_PartName, "'", "''") & "' Or Kind = '')"
        Else
            If Users_CheckL(10) = False Then
                S1 = S1 + Filter_Parts(0)
            End If
        End If

        ' CheckBox2 hides accounts whose Rased is 0.
        If CheckBox2.Checked Then
            S1 = S1 + " And [Rased] <> 0"
        End If

        If Is_SP = False Then
            S1 = S1 & " And [Number] = 0"
        End If

        ' Database types other than 1 get the clause passed through Replace_Sql, as the grid and
        ' search queries in Flex_Ref are.
        If DatabaseType <> 1 Then
            S1 = Replace_Sql(S1)
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the parallel column lists for the grid. Item 0 is fixed as the UUID column with
    ''' width 0 and empty captions. Read_Records is then given STable and all five lists with screen
    ''' number 101, the same number P02 passes to the filter dialog through T_NumRec. When
    ''' Users_CheckL(6) is False, the columns Maden, Daen, Bak, Rased and SrasedE keep their place
    ''' but get width 0, matching Flex_Ref hiding the two total labels under the same flag.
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

        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 101)

        If Users_CheckL(6) = False Then
            For i = 0 To Field_List.Items.Count - 1
                If Field_List.Items(i) = "Maden" Or Field_List.Items(i) = "Daen" Or Field_List.Items(i) = "Bak" Or _
                Field_List.Items(i) = "Rased" Or Field_List.Items(i) = "SrasedE" Then
                    Width_List.Items(i) = 0
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Runs at load: Read_TAccounts(7) comes before C_Labels, which reads TAccounts07, and
    ''' Get_Fields comes last so the column lists exist before the first Flex_Ref.
    ''' </summary>
    Private Sub Auto_Size()
        Read_TAccounts(7)
        C_Labels()
        Get_Fields()
    End Sub
    ''' <summary>
    ''' Splits the SubTotal width into three equal parts for the count and the two totals; a width
    ''' of 600 gives each label 200.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As System.EventArgs) Handles Me.SizeChanged
        TQty.Width = SubTotal.Width / 3
        Daen.Width = SubTotal.Width / 3
        Maden.Width = SubTotal.Width / 3
    End Sub
    ''' <summary>
    ''' P03 to P06 start report runs that read the grid rows, so they are enabled only when the grid
    ''' has rows. Users_CheckL(5) decides whether grid content may be copied to the clipboard, with
    ''' header text.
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
        If Users_CheckL(5) Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
    ''' <summary>
    ''' Reloads the grid and its footer. Reading_Record rebuilds SWhere first, and the same SWhere
    ''' plus TSFilter then feeds the grid query, GSearch(0) and both total queries. S_Enabled and
    ''' Flex_Size_Caption run after DT is bound so they see the new row count and columns.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        ' Returns at once while Is_SP is False, so the Is_SP tests in the change handlers repeat
        ' this check.
        If Is_SP = False Then Exit Sub

        ' The old binding is removed before DT is refilled; DT is bound again once the new query
        ' has run.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing

        Cursor = Cursors.WaitCursor

        Reading_Record(SWhere)

        ' UUID is selected first so grid column 0 is the UUID that DG_Click, MoveAC and the edit
        ' handlers read; STable supplies the remaining columns.
        Read_To_DataTable("SELECT [UUID], " & STable & " FROM ACC_A" & SWhere & TSFilter & " Order By [Code]", DT)

        ' GSearch(0) receives a UUID-only copy of the same filtered, sorted query; nothing in this
        ' form reads it back.
        GSearch(0) = "SELECT [UUID] FROM ACC_A" & SWhere & TSFilter & " Order By [Code]"

        If DatabaseType <> 1 Then
            GSearch(0) = Replace_Sql(GSearch(0))
        End If

        DG.DataSource = DT

        S_Enabled()
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)

        ' With rows present the count and totals are computed; otherwise all three labels show 0
        ' without querying.
        If DG.RowCount > 0 Then
            TQty.Text = TAccounts07(17) & " : " & DG.Rows.Count

            ' SMaden sums Rased over rows whose SRasedE equals BalanceType2(2), and SDaen over
            ' rows equal to BalanceType2(3), leaving out NoName rows. Type 1 uses IIf and a bare
            ' False; other types use CASE and the string 'False'. For Rased 50, 30 and 20 with
            ' SRasedE matching BalanceType2(2), (2) and (3), SMaden is 80 and SDaen is 20.
            If DatabaseType = 1 Then
                Read_To_DataSet("Select Sum(IIf ([SRasedE] = '" & BalanceType2(2) _
                             & "', [Rased], 0)) AS SMaden, Sum(IIf ([SRasedE] = '" & BalanceType2(3) & "', [Rased], 0)) AS SDaen From [ACC_A]" & SWhere & _
                             TSFilter & " And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("Select Sum(CASE [SRasedE] WHEN '" & BalanceType2(2) _
                             & "' THEN [Rased] ELSE 0 END) AS SMaden, Sum(CASE [SRasedE] WHEN '" & BalanceType2(3) & "' THEN [Rased] ELSE 0 END) AS SDaen From [ACC_A]" & SWhere & _
                             TSFilter & " And [NoName] = 'False'", "ACC_A", DS)
            End If

            ' Val turns an empty Sum into 0 before the value is rounded to Users_Digits places and
            ' formatted with Users_Format.
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                Maden.Text = TAccounts07(18) & " : " & Format(Math.Round(Val(DS.Tables("ACC_A").Rows(0).Item("SMaden").ToString), Users_Digits), Users_Format)
                Daen.Text = TAccounts07(19) & " : " & Format(Math.Round(Val(DS.Tables("ACC_A").Rows(0).Item("SDaen").ToString), Users_Digits), Users_Format)
            Else
                Maden.Text = TAccounts07(18) & " : 0"
                Daen.Text = TAccounts07(19) & " : 0"
            End If
            ' DS is cleared so the ACC_A rows read here are not left for Add_To_Ti or the next
            ' refresh.
            DS.Clear()
        Else
            TQty.Text = TAccounts07(17) & " : 0"
            Maden.Text = TAccounts07(18) & " : 0"
            Daen.Text = TAccounts07(19) & " : 0"
        End If

        ' The totals follow the same Users_CheckL(6) flag that Get_Fields uses to zero the balance
        ' column widths.
        If Users_CheckL(6) = False Then
            Maden.Visible = False
            Daen.Visible = False
        Else
            Maden.Visible = True
            Daen.Visible = True
        End If

        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Sets yellow rows alternating with white; the handler runs on each cell format, setting the
    ''' same two colours each time.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Yellow
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' Escape closes the form and F5 reloads the grid with the current filters.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Is_SP is held False while the combo boxes, the SSelect reset, the date range and the lists
    ''' are set up, so none of their change events reloads the grid; it is then set True and
    ''' Flex_Ref loads the grid once.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Is_SP = False
        Auto_Size()

        Read_PartName(Kind, "ACC_A", "Kind")
        ' SSelect is set to empty with no Where clause, so no account starts marked.
        UpDateData("ACC_A", "[SSelect] = ''", "")
        Get_Dates(FDate.Value, TDate.Value, "ACC_E", 0)

        ' MoveAC later reads which items of List1 and List2 are left unchecked.
        Add_List1(List1, List2, EnNoInv, 1)

        ' No filter-dialog condition applies until P02 sets one.
        TSFilter = ""
        Read_Ras(KindR, 0)

        Is_SP = True
        Flex_Ref()
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub
    ''' <summary>
    ''' Writes or updates one row of the temporary table TTi for line X of DT1. Sam picks the kind
    ''' of line: 1 copies the journal line with its own Maden and Daen, 2 and 3 look up the matching
    ''' Stock_F or Stock_L row by UUID and store its SolNet as Rased, and 4 adds the line's amounts
    ''' to a row already in TTi. The account's ACC_A row must already be in DS, because the customer
    ''' fields come from its Rows(0). Old selects the older-database readers.
    ''' </summary>
    Private Sub Add_To_Ti(Sam As Byte, X As Integer, Old As Boolean)
        On Error Resume Next

        With TDataRc
            ' Sam 1: the line becomes a new row with Rased 0 and SType 10, and its NumInv is the
            ' line's own UUID, so a later Sam 4 line whose NumDoc equals that UUID adds to this
            ' row.
            If Sam = 1 Then
                .AddNew()
                CN += 1
                .Fields("Number").Value = CN
                .Fields("NumRec").Value = DT1.Rows(X).Item("NumB").ToString
                .Fields("NumInv").Value = DT1.Rows(X).Item("UUID").ToString
                .Fields("RecInv").Value = DT1.Rows(X).Item("NumRec").ToString

                .Fields("NOrder").Value = ""
                .Fields("NoInv").Value = DT1.Rows(X).Item("NoInvE").ToString

                .Fields("Code").Value = DT1.Rows(X).Item("Code").ToString
                .Fields("Date").Value = DT1.Rows(X).Item("E_Date").ToString
                .Fields("Maden").Value = DT1.Rows(X).Item("E_Maden").ToString
                .Fields("Daen").Value = DT1.Rows(X).Item("E_Daen").ToString
                .Fields("Rased").Value = 0

                ' SRased holds the sign of the line. With SNoNameE1, a credit-heavy entry gets -1
                ' and a tie gets 1. With SNoNameE2, a credit-heavy entry gets 1 and a tie gets -1.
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

                .Fields("Money").Value = DT1.Rows(X).Item("E_Money").ToString
                .Fields("SolM").Value = DT1.Rows(X).Item("E_SolM").ToString

                ' NumCode records which database the line came from, as set by MoveAC.
                .Fields("NumCode").Value = LastDatabase
                .Fields("CodeA").Value = DT1.Rows(X).Item("E_Code").ToString
                .Fields("NameA").Value = DT1.Rows(X).Item("Name").ToString

                .Fields("NoteA").Value = DT1.Rows(X).Item("E_Note").ToString
                ' The account details below come from the ACC_A row MoveAC loaded for this
                ' account, not from the journal line.
                .Fields("CCode").Value = DS.Tables("ACC_A").Rows(0).Item("NameKhE").ToString
                .Fields("Customer").Value = DS.Tables("ACC_A").Rows(0).Item("Addr6").ToString
                .Fields("RMoney").Value = DT1.Rows(X).Item("E_RMoney").ToString

                .Fields("SPart").Value = DT1.Rows(X).Item("NameD").ToString
                .Fields("Detail").Value = False

                .Fields("Stock").Value = DS.Tables("ACC_A").Rows(0).Item("Addr1").ToString
                .Fields("SGroup").Value = DS.Tables("ACC_A").Rows(0).Item("Addr2").ToString

                .Fields("NumCodeI").Value = 0
                .Fields("CodeI").Value = DS.Tables("ACC_A").Rows(0).Item("Addr3").ToString
                .Fields("NameI").Value = DS.Tables("ACC_A").Rows(0).Item("Addr4").ToString

                .Fields("Type").Value = ""
                .Fields("Serial").Value = DS.Tables("ACC_A").Rows(0).Item("Addr5").ToString
                .Fields("Note").Value = DS.Tables("ACC_A").Rows(0).Item("EMail").ToString
                .Fields("Mensure").Value = DS.Tables("ACC_A").Rows(0).Item("Fax").ToString
                .Fields("Color").Value = DS.Tables("ACC_A").Rows(0).Item("Phone1").ToString

                .Fields("Discount").Value = 0
                .Fields("VAT").Value = 0
                .Fields("Qty").Value = 0
                .Fields("UPrice").Value = 0
                .Fields("Total").Value = 0
                .Fields("SendS").Value = ""
                .Fields("Date1").Value = ""
                .Fields("Date2").Value = ""
                .Fields("TDate").Value = ""
                .Fields("SType").Value = 10
                .Fields("SNumInv").Value = DS.Tables("ACC_A").Rows(0).Item("Phone2").ToString
                .Fields("SNumDoc").Value = DS.Tables("ACC_A").Rows(0).Item("Phone3").ToString
                .Fields("NumDoc").Value = ""
                .Fields("E_NumInv").Value = 0
                .Fields("IsView").Value = False
                .Fields("IsInvoice").Value = False
                .Update()

                ' The running count in the title shows progress while the form is disabled.
                Text = TAccounts07(0) & " ..." & CN
            Else
                If Sam = 2 Then
                    ' The shared T_UUID is overwritten with this line's UUID before the Stock_F
                    ' lookup.
                    T_UUID = DT1.Rows(X).Item("UUID").ToString

                    ' Old reads through the older database connection MoveAC opened; otherwise the
                    ' current database is read.
                    If Old Then
                        Read_To_Old_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(T_UUID, "'", "''") & "'", "Stock_F", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [Stock_F] Where UUID = '" & Replace(T_UUID, "'", "''") & "'", "Stock_F", DS)
                    End If

                    ' A line with no matching Stock_F row writes nothing, and CN is not advanced.
                    If DS.Tables("Stock_F").Rows.Count > 0 Then
                        .AddNew()
                        CN += 1
                        .Fields("Number").Value = CN
                        .Fields("NumRec").Value = DT1.Rows(X).Item("NumB").ToString

                        .Fields("NumInv").Value = DS.Tables("Stock_F").Rows(0).Item("UUID").ToString
                        .Fields("RecInv").Value = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString

                        .Fields("NOrder").Value = DS.Tables("Stock_F").Rows(0).Item("NumOrder").ToString
                        .Fields("NoInv").Value = DS.Tables("Stock_F").Rows(0).Item("NoInvE").ToString

                        .Fields("Code").Value = DT1.Rows(X).Item("Code").ToString
                        .Fields("Date").Value = DT1.Rows(X).Item("E_Date").ToString
                        .Fields("Maden").Value = 0
                        .Fields("Daen").Value = 0
                        ' Rased takes the invoice's SolNet while Maden and Daen start at 0, so
                        ' later Sam 4 lines can add to them.
                        .Fields("Rased").Value = DS.Tables("Stock_F").Rows(0).Item("SolNet").ToString

                        CodeInv = DS.Tables("Stock_F").Rows(0).Item("CodeInv").ToString

                        ' Codes 1, 2, 5, 7, 24, 25, 35, 36, 39 and 41 give SRased 1 with SNoNameE1
                        ' checked and -1 otherwise; codes 0, 3, 4, 6, 8, 23, 26, 33, 34, 37, 38
                        ' and 40 give the reverse. Any other code leaves SRased unset. For CodeInv
                        ' 5 with SNoNameE1 unchecked, SRased is -1.
                        If CodeInv = 1 Or CodeInv = 2 Or CodeInv = 5 Or CodeInv = 7 Or CodeInv = 24 Or CodeInv = 25 _
                            Or CodeInv = 35 Or CodeInv = 36 Or CodeInv = 39 Or CodeInv = 41 Then
                            If SNoNameE1.Checked Then
                                .Fields("SRased").Value = 1
                            Else
                                .Fields("SRased").Value = -1
                            End If

                        ElseIf CodeInv = 0 Or CodeInv = 3 Or CodeInv = 4 Or CodeInv = 6 Or CodeInv = 8 Or CodeInv = 23 _
                            Or CodeInv = 26 Or CodeInv = 33 Or CodeInv = 34 Or CodeInv = 37 Or CodeInv = 38 Or CodeInv = 40 Then
                            If SNoNameE1.Checked Then
                                .Fields("SRased").Value = -1
                            Else
                                .Fields("SRased").Value = 1
                            End If
                        End If

                        .Fields("Money").Value = DT1.Rows(X).Item("E_Money").ToString
                        .Fields("SolM").Value = DT1.Rows(X).Item("E_SolM").ToString

                        .Fields("NumCode").Value = LastDatabase
                        .Fields("CodeA").Value = DT1.Rows(X).Item("E_Code").ToString
                        .Fields("NameA").Value = DT1.Rows(X).Item("Name").ToString

                        .Fields("NoteA").Value = DS.Tables("Stock_F").Rows(0).Item("Note").ToString
                        .Fields("CCode").Value = DS.Tables("ACC_A").Rows(0).Item("NameKhE").ToString
                        .Fields("Customer").Value = DS.Tables("ACC_A").Rows(0).Item("Addr6").ToString
                        .Fields("RMoney").Value = DT1.Rows(X).Item("E_RMoney").ToString
                        .Fields("SPart").Value = DT1.Rows(X).Item("NameD").ToString
                        .Fields("Detail").Value = False

                        .Fields("Stock").Value = DS.Tables("ACC_A").Rows(0).Item("Addr1").ToString
                        .Fields("SGroup").Value = DS.Tables("ACC_A").Rows(0).Item("Addr2").ToString
                        .Fields("NumCodeI").Value = 0
                        .Fields("CodeI").Value = DS.Tables("ACC_A").Rows(0).Item("Addr3").ToString
                        .Fields("NameI").Value = DS.Tables("ACC_A").Rows(0).Item("Addr4").ToString
                        .Fields("Type").Value = ""
                        .Fields("Serial").Value = DS.Tables("ACC_A").Rows(0).Item("Addr5").ToString
                        .Fields("Note").Value = DS.Tables("ACC_A").Rows(0).Item("EMail").ToString
                        .Fields("Mensure").Value = DS.Tables("ACC_A").Rows(0).Item("Fax").ToString
                        .Fields("Color").Value = DS.Tables("ACC_A").Rows(0).Item("Phone1").ToString
                        .Fields("Discount").Value = 0
                        .Fields("VAT").Value = 0
                        .Fields("Qty").Value = 0
                        .Fields("UPrice").Value = 0
                        .Fields("Total").Value = 0
                        .Fields("SendS").Value = ""
                        .Fields("Date1").Value = ""
                        .Fields("Date2").Value = ""
                        .Fields("TDate").Value = ""
                        ' SType 0 marks rows from Stock_F, against 10 for Sam 1 rows and 2 for
                        ' Stock_L rows.
                        .Fields("SType").Value = 0
                        .Fields("SNumInv").Value = DS.Tables("ACC_A").Rows(0).Item("Phone2").ToString
                        .Fields("SNumDoc").Value = DS.Tables("ACC_A").Rows(0).Item("Phone3").ToString
                        .Fields("NumDoc").Value = ""
                        .Fields("E_NumInv").Value = 0
                        .Fields("IsView").Value = False
                        .Fields("IsInvoice").Value = False
                        .Update()

                        Text = TAccounts07(0) & " ..." & CN
                    End If
                    ' The Stock_F table in DS is cleared whether or not a row was found, so the
                    ' next lookup's Rows(0) holds only its own result.
                    DS.Tables("Stock_F").Clear()
                Else
                    If Sam = 3 Then
                        T_UUID = DT1.Rows(X).Item("UUID").ToString

                        If Old Then
                            Read_To_Old_DataSet("SELECT * FROM [Stock_L] Where [UUID] = '" & Replace(T_UUID, "'", "''") & "'", "Stock_L", DS)
                        Else
                            Read_To_DataSet("SELECT * FROM [Stock_L] Where UUID = '" & Replace(T_UUID, "'", "''") & "'", "Stock_L", DS)
                        End If

                        If DS.Tables("Stock_L").Rows.Count > 0 Then
                            .AddNew()
                            CN += 1
                            .Fields("Number").Value = CN
                            .Fields("NumRec").Value = DT1.Rows(X).Item("NumB").ToString

                            .Fields("NumInv").Value = DS.Tables("Stock_L").Rows(0).Item("UUID").ToString
                            .Fields("RecInv").Value = DS.Tables("Stock_L").Rows(0).Item("NumInv").ToString

                            .Fields("NOrder").Value = ""
                            .Fields("NoInv").Value = DS.Tables("Stock_L").Rows(0).Item("NoInvE").ToString
                            .Fields("Code").Value = DT1.Rows(X).Item("Code").ToString
                            .Fields("Date").Value = DT1.Rows(X).Item("E_Date").ToString
                            .Fields("Maden").Value = 0
                            .Fields("Daen").Value = 0
                            .Fields("Rased").Value = DS.Tables("Stock_L").Rows(0).Item("SolNet").ToString

                            ' For Stock_L the sign comes from NCustomer: 1 gives SRased 1 with
                            ' SNoNameE1 checked and -1 without, 0 gives the reverse, and any other
                            ' value leaves SRased unset.
                            If DS.Tables("Stock_L").Rows(0).Item("NCustomer").ToString = 1 Then
                                If SNoNameE1.Checked Then
                                    .Fields("SRased").Value = 1
                                Else
                                    .Fields("SRased").Value = -1
                                End If
                            ElseIf DS.Tables("Stock_L").Rows(0).Item("NCustomer").ToString = 0 Then
                                If SNoNameE1.Checked Then
                                    .Fields("SRased").Value = -1
                                Else
                                    .Fields("SRased").Value = 1
                                End If
                            End If

                            .Fields("Money").Value = DT1.Rows(X).Item("E_Money").ToString
                            .Fields("SolM").Value = DT1.Rows(X).Item("E_SolM").ToString

                            .Fields("NumCode").Value = LastDatabase
                            .Fields("CodeA").Value = DT1.Rows(X).Item("E_Code").ToString
                            .Fields("NameA").Value = DT1.Rows(X).Item("Name").ToString

                            .Fields("NoteA").Value = DS.Tables("Stock_L").Rows(0).Item("Note").ToString
                            .Fields("CCode").Value = DS.Tables("ACC_A").Rows(0).Item("NameKhE").ToString
                            .Fields("Customer").Value = DS.Tables("ACC_A").Rows(0).Item("Addr6").ToString
                            .Fields("RMoney").Value = DT1.Rows(X).Item("E_RMoney").ToString
                            .Fields("SPart").Value = DT1.Rows(X).Item("NameD").ToString
                            .Fields("Detail").Value = False

                            .Fields("Stock").Value = DS.Tables("ACC_A").Rows(0).Item("Addr1").ToString
                            .Fields("SGroup").Value = DS.Tables("ACC_A").Rows(0).Item("Addr2").ToString
                            .Fields("NumCodeI").Value = 0
                            .Fields("CodeI").Value = DS.Tables("ACC_A").Rows(0).Item("Addr3").ToString
                            .Fields("NameI").Value = DS.Tables("ACC_A").Rows(0).Item("Addr4").ToString
                            .Fields("Type").Value = ""
                            .Fields("Serial").Value = DS.Tables("ACC_A").Rows(0).Item("Addr5").ToString
                            .Fields("Note").Value = DS.Tables("ACC_A").Rows(0).Item("EMail").ToString
                            .Fields("Mensure").Value = DS.Tables("ACC_A").Rows(0).Item("Fax").ToString
                            .Fields("Color").Value = DS.Tables("ACC_A").Rows(0).Item("Phone1").ToString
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
                            .Fields("SNumInv").Value = DS.Tables("ACC_A").Rows(0).Item("Phone2").ToString
                            .Fields("SNumDoc").Value = DS.Tables("ACC_A").Rows(0).Item("Phone3").ToString
                            .Fields("NumDoc").Value = ""
                            .Fields("E_NumInv").Value = 0
                            .Fields("IsView").Value = False
                            .Fields("IsInvoice").Value = False
                            .Update()

                            Text = TAccounts07(0) & " ..." & CN
                        End If
                        DS.Tables("Stock_L").Clear()
                    Else
                        ' Sam 4: the line adds to the row whose NumInv equals its NumDoc. Open_Rec
                        ' reopens TDataRc on just that row; when none is found the line is dropped
                        ' and nothing changes.
                        If Sam = 4 Then
                            If Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Where [NumInv] = '" & Replace(DT1.Rows(X).Item("NumDoc").ToString, "'", "''") & "'") > 0 Then
                                ' TDate keeps the date of the latest merged line as dd/MM/yyyy
                                ' text, since each merge overwrites it.
                                .Fields("TDate").Value = Format(CDate(DT1.Rows(X).Item("E_Date").ToString), "dd/MM/yyyy")
                                ' When the line's E_Money matches the stored Money the amounts add
                                ' as they are; otherwise they are scaled by R1 first.
                                If DT1.Rows(X).Item("E_Money").ToString = .Fields("Money").Value Then
                                    .Fields("Maden").Value = Math.Round(.Fields("Maden").Value + Val(DT1.Rows(X).Item("E_Maden").ToString), Users_Digits)
                                    .Fields("Daen").Value = Math.Round(.Fields("Daen").Value + Val(DT1.Rows(X).Item("E_Daen").ToString), Users_Digits)
                                Else
                                    ' Users_Check(33) decides the direction of the ratio. With
                                    ' stored SolM 2, line E_SolM 4 and E_Maden 10, R1 is 2 and
                                    ' Maden grows by 20 when the flag is set; R1 is 0.5 and Maden
                                    ' grows by 5 when it is not.
                                    If Users_Check(33) Then
                                        R1 = Val(DT1.Rows(X).Item("E_SolM").ToString) / .Fields("SolM").Value
                                    Else
                                        R1 = .Fields("SolM").Value / Val(DT1.Rows(X).Item("E_SolM").ToString)
                                    End If

                                    .Fields("Maden").Value = Math.Round(.Fields("Maden").Value + (DT1.Rows(X).Item("E_Maden").ToString * R1), Users_Digits)
                                    .Fields("Daen").Value = Math.Round(.Fields("Daen").Value + (DT1.Rows(X).Item("E_Daen").ToString * R1), Users_Digits)

                                End If

                                ' The row's Type comes from MethodOfPay2, given the SolM of the
                                ' line's Stock_D row with UPrice 0 and CodeA 'AA', or given 0 when
                                ' there is none.
                                If Old Then
                                    Read_To_Old_DataSet("SELECT * FROM Stock_D Where [NumInv] = '" & Replace(DT1.Rows(X).Item("UUID").ToString, "'", "''") & "' And [UPrice] = 0 And [CodeA] = 'AA'", "Stock_D", DS)
                                Else
                                    Read_To_DataSet("SELECT * FROM Stock_D Where [NumInv] = '" & Replace(DT1.Rows(X).Item("UUID").ToString, "'", "''") & "' And [UPrice] = 0 And [CodeA] = 'AA'", "Stock_D", DS)
                                End If

                                If DS.Tables("Stock_D").Rows.Count > 0 Then
                                    .Fields("Type").Value = MethodOfPay2(DS.Tables("Stock_D").Rows(0).Item("SolM").ToString)
                                Else
                                    .Fields("Type").Value = MethodOfPay2(0)
                                End If

                                DS.Tables("Stock_D").Clear()
                                .Update()

                                Text = TAccounts07(0) & " ..." & CN
                            End If
                        End If
                    End If
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Builds the account report: with Sel True only for rows whose last grid column holds X, with
    ''' Sel False for every grid row. It creates a temporary table in Temp\Temp.mdb and fills it
    ''' from ACC_D_E lines through Add_To_Ti. It then stores the date range in Save, copies the
    ''' chosen rows into FrmAN11 in Report\Report.mdb, drops the temporary table and passes the
    ''' filled DataReportSet to Print_Crystal with 221.
    ''' </summary>
    Private Sub MoveAC(Sel As Boolean)
        On Error Resume Next
        Dim SFilter As String = "", D As Integer, Y As Integer, K As Integer

        Cursor = Cursors.WaitCursor
        Enabled = False
        ' CN restarts so the first temporary row is Number 1, which Option7 relies on when it
        ' copies rows with Number above 0.
        CN = 0
        ' dbTemp is shared with the other report buttons, so any open connection is closed before
        ' Temp.mdb is opened.
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb", "", "", -1)
        ' Get_TableName supplies the temporary table name, kept in TTi for Add_To_Ti and for the
        ' copy and drop at the end; Create_Tables is called on it with argument 2.
        TTi = Get_TableName()
        Create_Tables(TTi, 2)

        ' Unless Users_Check(36) is set, lines with SP set are left out; the Boolean literal
        ' differs between database type 1 and the others.
        If Users_Check(36) = False Then
            If DatabaseType = 1 Then
                SFilter = SFilter + " And [SP] = False"
            Else
                SFilter = SFilter + " And [SP] = 'False'"
            End If
        End If

        ' Every unchecked list item adds its own <> test, so unchecking two NoInvE values excludes
        ' both.
        For i = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(i) = False Then
                SFilter = SFilter & " And [NoInvE] <> '" & Replace(Convert.ToString(List1.Items(i)), "'", "''") & "'"
            End If
        Next

        For i = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(i) = False Then
                SFilter = SFilter & " And [NoInv] <> '" & Replace(Convert.ToString(List2.Items(i)), "'", "''") & "'"
            End If
        Next

        ' All three options keep Code 0 to 8; Option1 adds 13 to 16 and 18, Option2 adds 17, and
        ' Option3 adds 13 to 18. A Code 17 line is kept by Option2 and Option3 but not Option1;
        ' with no option checked no Code test is added.
        If Option1.Checked Then
            SFilter = SFilter + " And (([Code] >= 0 And [Code] <= 8) Or ([Code] >= 13 And [Code] <= 16) Or [Code] = 18)"
        Else
            If Option2.Checked Then
                SFilter = SFilter + " And (([Code] >= 0 And [Code] <= 8) Or [Code] = 17)"
            Else
                If Option3.Checked Then
                    SFilter = SFilter + " And (([Code] >= 0 And [Code] <= 8) Or ([Code] >= 13 And [Code] <= 18))"
                End If
            End If
        End If

        ' On the journal lines the part name lives in NameD, so both Kind and the part restriction
        ' are matched against it.
        If Kind.Text <> "" Then
            SFilter = SFilter + " And [NameD] = '" & Replace(Kind.Text, "'", "''") & "'"
        End If

        ' CheckBox4 checked drops the part restriction; unchecked, an empty Filter_Parts(2) keeps
        ' the user's own part or a blank one, and a set Filter_Parts(2) is appended.
        If Filter_Parts(2) = "" And CheckBox4.Checked = False Then
            SFilter = SFilter + " And (NameD = '" & Replace(Users_PartName, "'", "''") & "' Or NameD = '')"
        Else
            If CheckBox4.Checked = False Then
                SFilter = SFilter + Filter_Parts(2)
            End If
        End If

        ' Lines whose E_Maden and E_Daen add to 0 are skipped.
        SFilter = SFilter + " And (E_Maden + E_Daen) <> 0"

        LastPass = False

        ' TDataRc is opened on the whole temporary table so Add_To_Ti can add rows to it.
        Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "]")

        ' CheckBox1 also reads the older databases. D runs from the last entry of DataBasesList
        ' down to 1, skipping entry 0; with three entries it reads 2 and then 1, and with one
        ' entry it reads none.
        If CheckBox1.Checked Then
            For D = DataBasesList.Length - 1 To 1 Step -1
                LastDatabase = DataBasesList(D)

                ' PassGo is read after OldGeneralConnection; when it is False that database's
                ' accounts are skipped, but both old connections are still closed below.
                Call OldGeneralConnection(LastDatabase, False)

                If PassGo Then
                    For K = 0 To DG.RowCount - 1
                        ' Sel True takes only rows marked X in the last grid column; Sel False
                        ' takes every row.
                        If (DG.Item(DG.ColumnCount - 1, K).Value = "X" And Sel) Or Sel = False Then
                            ' The account's ACC_A row is read into DS by the UUID in grid column
                            ' 0, through Read_To_DataSet, while the lines themselves come through
                            ' the old-database reader.
                            Read_To_DataSet("SELECT * FROM ACC_A Where [UUID] = '" & Replace(Convert.ToString(DG.Item(0, K).Value), "'", "''") & "'", "ACC_A", DS)

                            ' Lines are picked by E_Code equal to grid column 1 and E_Date between
                            ' FDate and TDate inclusive, with SFilter added; type 1 wraps dates in
                            ' # signs and other types in quotes. The sort by date, NumB, Number
                            ' and Num hands the lines of one document to Add_To_Ti together and in
                            ' sequence.
                            If DatabaseType = 1 Then
                                Read_To_Old_DataTable("Select * From ACC_D_E WHERE E_Date >= #" & Format(FDate.Value, R_Date) & "# And E_Date <= #" _
                                                      & Format(TDate.Value, R_Date) & "# And E_Code = '" & Replace(Convert.ToString(DG.Item(1, K).Value), "'", "''") & "'" _
                                                      & SFilter & " Order By [E_Date], [NumB], [Number], [Num]", DT1)
                            Else
                                Read_To_Old_DataTable("Select * From ACC_D_E WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" _
                                                      & Format(TDate.Value, R_Date) & "' And E_Code = '" & Replace(Convert.ToString(DG.Item(1, K).Value), "'", "''") & "'" _
                                                      & SFilter & " Order By [E_Date], [NumB], [Number], [Num]", DT1)
                            End If

                            ' Code 7 or lower with NumDoc 0 is Sam 1; any nonzero NumDoc is Sam 4;
                            ' Code 13 to 18 with Num up to 2 is Sam 2; Code 8 with Num up to 2 is
                            ' Sam 3; anything else is skipped. A Code 15 line with NumDoc 5 goes
                            ' to Sam 4, and a Code 8 line with NumDoc 0 and Num 3 writes nothing.
                            For Y = 0 To DT1.Rows.Count - 1
                                If Val(DT1.Rows(Y).Item("Code").ToString) <= 7 And Val(DT1.Rows(Y).Item("NumDoc").ToString) = 0 Then
                                    Add_To_Ti(1, Y, True)
                                Else
                                    If Val(DT1.Rows(Y).Item("NumDoc").ToString) <> 0 Then
                                        Add_To_Ti(4, Y, True)
                                    Else
                                        If Val(DT1.Rows(Y).Item("Code").ToString) >= 13 And Val(DT1.Rows(Y).Item("Code").ToString) <= 18 And Val(DT1.Rows(Y).Item("Num").ToString) <= 2 Then
                                            Add_To_Ti(2, Y, True)
                                        Else
                                            If Val(DT1.Rows(Y).Item("Code").ToString) = 8 And Val(DT1.Rows(Y).Item("Num").ToString) <= 2 Then
                                                Add_To_Ti(3, Y, True)
                                            End If
                                        End If
                                    End If
                                End If
                                ' DoEvents lets the title counter repaint while the loop runs.
                                Application.DoEvents()
                            Next
                            ' DT1 and DS are cleared before the next account, so Add_To_Ti's
                            ' Rows(0) reads of ACC_A see only that account's row.
                            DT1.Clear()
                            DS.Clear()
                        End If
                    Next
                End If
                ' Both old connections are closed after each database, whichever kind was opened.
                OldGSQLConnection.Close()
                OldAccessConnection.Close()
            Next
        End If

        ' The current database follows, with DataName stored in NumCode; this pass runs whether or
        ' not CheckBox1 is checked.
        LastDatabase = DataName

        ' Same selection and dispatch as the older-database loop, reading through the current
        ' connection with Old False.
        For K = 0 To DG.RowCount - 1
            If (DG.Item(DG.ColumnCount - 1, K).Value = "X" And Sel) Or Sel = False Then
                Read_To_DataSet("SELECT * FROM ACC_A Where [UUID] = '" & Replace(Convert.ToString(DG.Item(0, K).Value), "'", "''") & "'", "ACC_A", DS)

                If DatabaseType = 1 Then
                    Read_To_DataTable("Select * From ACC_D_E WHERE E_Date >= #" & Format(FDate.Value, R_Date) & "# And E_Date <= #" _
                                      & Format(TDate.Value, R_Date) & "# And E_Code = '" & Replace(Convert.ToString(DG.Item(1, K).Value), "'", "''") & "'" _
                                      & SFilter & " Order By [E_Date], [NumB], [Number], [Num]", DT1)
                Else
                    Read_To_DataTable("Select * From ACC_D_E WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" _
                                      & Format(TDate.Value, R_Date) & "' And E_Code = '" & Replace(Convert.ToString(DG.Item(1, K).Value), "'", "''") & "'" _
                                      & SFilter & " Order By [E_Date], [NumB], [Number], [Num]", DT1)
                End If

                For Y = 0 To DT1.Rows.Count - 1
                    If Val(DT1.Rows(Y).Item("Code").ToString) <= 7 And Val(DT1.Rows(Y).Item("NumDoc").ToString) = 0 Then
                        Add_To_Ti(1, Y, False)
                    Else
                        If Val(DT1.Rows(Y).Item("NumDoc").ToString) <> 0 Then
                            Add_To_Ti(4, Y, False)
                        Else
                            If Val(DT1.Rows(Y).Item("Code").ToString) >= 13 And Val(DT1.Rows(Y).Item("Code").ToString) <= 18 And Val(DT1.Rows(Y).Item("Num").ToString) <= 2 Then
                                Add_To_Ti(2, Y, False)
                            Else
                                If Val(DT1.Rows(Y).Item("Code").ToString) = 8 And Val(DT1.Rows(Y).Item("Num").ToString) <= 2 Then
                                    Add_To_Ti(3, Y, False)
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

        ' The temporary recordset and Temp.mdb are closed before Report.mdb is opened on the same
        ' dbTemp connection.
        Text = TAccounts07(0) & " ..."
        TDataRc.Close()
        dbTemp.Close()

        Cursor = Cursors.Default
        Enabled = True

        If dbTemp.State = 1 Then dbTemp.Close()

        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb", "", "", -1)

        ' Save and FrmAN11 are emptied, then Save gets one row holding FDate and TDate; Open_Rec's
        ' result is compared with 0, which holds right after the delete.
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

        ' Temp.mdb is opened again because the copy reads the temporary table there and writes
        ' into Report.mdb through the IN clause.
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb", "", "", -1)

        ' Option5 keeps rows whose Maden plus Daen is not 0. Option6 keeps rows where Rased
        ' differs from Maden plus Daen: Rased 100 with 100 merged is dropped, with 60 merged it is
        ' kept. Option7 keeps every row, since Number starts at 1. With none checked FrmAN11 stays
        ' empty.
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

        ' The temporary table is dropped once copied, so each run starts from a fresh table.
        dbTemp.Execute("Drop table [" & TTi & "]")
        dbTemp.Close()

        ' ReportCon fills DataReportSet with FrmAN11 and Save for Print_Crystal; DataReportSet is
        ' cleared afterwards so the next report does not carry these rows.
        ReportCon.Open()

        DataReportAdapter = New OleDbDataAdapter("SELECT * FROM [FrmAN11]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "FrmAN11")

        DataReportAdapter = New OleDbDataAdapter("SELECT * FROM [Save]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "Save")

        ReportCon.Close()

        Print_Crystal(DataReportSet, 221, False)
        DataReportSet.Clear()
    End Sub
    Private Sub P01_Click(sender As System.Object, e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Opens the filter dialog with T_NumRec 101, the screen number Get_Fields passes to
    ''' Read_Records. When PassGo is set afterwards, the shared SFilter text becomes TSFilter and
    ''' the grid reloads with it.
    ''' </summary>
    Private Sub P02_Click(sender As System.Object, e As System.EventArgs) Handles P02.Click
        T_NumRec = 101
        FrmFilterE.ShowDialog(Me)

        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Runs MoveAC over every listed account.
    ''' </summary>
    Private Sub P03_Click(sender As System.Object, e As System.EventArgs) Handles P03.Click
        MoveAC(False)
    End Sub
    ''' <summary>
    ''' Runs MoveAC over the accounts marked X only.
    ''' </summary>
    Private Sub P04_Click(sender As System.Object, e As System.EventArgs) Handles P04.Click
        MoveAC(True)
    End Sub
    ''' <summary>
    ''' Totals Stock_F per SalesMan into FrmAN11 and passes it to Print_Crystal with 222. For each
    ''' SalesMan three amounts are taken over windows that start at FDate and end 30, 45 and 60 days
    ''' before TDate. Each amount is the S1 sum minus the S2 sum. With TDate on day 100, the windows
    ''' end on days 70, 55 and 40.
    ''' </summary>
    Private Sub P05_Click(sender As System.Object, e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim S1 As String, S2 As String, S3 As String, S4 As String, S5 As String, S6 As String

        CN = 0

        ' S1 and S2 start empty, so with no option checked both sums read the same rows and every
        ' amount is 0.
        S1 = "" : S2 = ""

        Cursor = Cursors.WaitCursor
        Enabled = False

        ' Unlike MoveAC, this writes straight into FrmAN11 of Report.mdb, emptied first.
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb", "", "", -1)
        dbTemp.Execute("Delete * From [FrmAN11]")

        ' S3 collects the shared conditions: Send set, the CodeInv set of the chosen option, and
        ' the part and salesman filters; S1 and S2 split that CodeInv set in two.
        If DatabaseType = 1 Then
            S3 = " Where [Send] = True"
        Else
            S3 = " Where [Send] = 'True'"
        End If

        ' Under Option1, S1 leaves codes 1, 7, 24, 35, 39 and 41 and S2 leaves 3, 8, 26 and 37;
        ' under Option2, S1 leaves 5 and S2 leaves 6; Option3 joins both splits.
        If Option1.Checked Then
            S3 = S3 & " And ([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 24 Or [CodeInv] = 26 Or [CodeInv] = 35 Or [CodeInv] = 37 Or [CodeInv] = 39 Or [CodeInv] = 41)"
            S1 = " And [CodeInv] <> 3 And [CodeInv] <> 8 And [CodeInv] <> 26 And [CodeInv] <> 37"
            S2 = " And [CodeInv] <> 1 And [CodeInv] <> 7 And [CodeInv] <> 24 And [CodeInv] <> 35 And [CodeInv] <> 39 And [CodeInv] <> 41"

        Else
            If Option2.Checked Then
                S3 = S3 & " And ([CodeInv] = 5 Or [CodeInv] = 6)"
                S1 = " And [CodeInv] <> 6"
                S2 = " And [CodeInv] <> 5"

            Else
                If Option3.Checked Then
                    S3 = S3 & " And ([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 24 Or [CodeInv] = 26 Or [CodeInv] = 35 Or [CodeInv] = 37 Or [CodeInv] = 39 Or [CodeInv] = 41 Or [CodeInv] = 5 Or [CodeInv] = 6)"
                    S1 = " And [CodeInv] <> 3 And [CodeInv] <> 8 And [CodeInv] <> 26 And [CodeInv] <> 37 And [CodeInv] <> 6"
                    S2 = " And [CodeInv] <> 1 And [CodeInv] <> 7 And [CodeInv] <> 24 And [CodeInv] <> 35 And [CodeInv] <> 39 And [CodeInv] <> 41 And [CodeInv] <> 5"
                End If
            End If
        End If

        ' Here the part name is matched against TPayE; CheckBox4 and Filter_Parts(7) work as
        ' CheckBox4 and Filter_Parts(2) do in MoveAC.
        If Kind.Text <> "" Then
            S3 = S3 & " And [TPayE] = '" & Replace(Kind.Text, "'", "''") & "'"
        End If

        If Filter_Parts(7) = "" And CheckBox4.Checked = False Then
            S3 = S3 + " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '')"
        Else
            If CheckBox4.Checked = False Then
                S3 = S3 + Filter_Parts(7)
            End If
        End If

        ' A chosen KindR limits the report to that SalesMan.
        If KindR.Text <> "" Then
            S3 = S3 & " And [SalesMan] = '" & Replace(KindR.Text, "'", "''") & "'"
        End If

        ' DateAdd moves only the upper bound back by 30, 45 or 60 days; if that bound falls before
        ' FDate the window is empty and its amount is 0.
        If DatabaseType = 1 Then
            S4 = S3 & " And [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(DateAdd("D", -30, TDate.Value), R_Date) & "#"
            S5 = S3 & " And [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(DateAdd("D", -45, TDate.Value), R_Date) & "#"
            S6 = S3 & " And [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(DateAdd("D", -60, TDate.Value), R_Date) & "#"
        Else
            S4 = S3 & " And [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(DateAdd("D", -30, TDate.Value), R_Date) & "'"
            S5 = S3 & " And [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(DateAdd("D", -45, TDate.Value), R_Date) & "'"
            S6 = S3 & " And [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(DateAdd("D", -60, TDate.Value), R_Date) & "'"
        End If

        Open_Rec(dbTemp, TDataRc, "Select * From [FrmAN11]")
        ' Each distinct SalesMan under S3 gets one report row, and the loop runs six Sum queries
        ' for it.
        Read_To_DataSet("SELECT [SalesMan] FROM [Stock_F]" & S3 & " Group By [SalesMan]", "Stock_F", DS)

        For I = 0 To DS.Tables("Stock_F").Rows.Count - 1
            TDataRc.AddNew()
            CN += 1
            TDataRc.Fields("Number").Value = CN
            TDataRc.Fields("NameA").Value = DS.Tables("Stock_F").Rows(I).Item("SalesMan").ToString
            ' Users_Check(33) decides whether SolNet minus SolPay is multiplied or divided by SolM
            ' before summing; the S1 result goes to DS table Stock1 and the S2 result to Stock2.
            If Users_Check(33) Then
                Read_To_DataSet("SELECT Sum(([SolNet] - [SolPay]) * [SolM]) AS Balance FROM [Stock_F]" & S4 & S1 & " And [SalesMan] = '" & Replace(DS.Tables("Stock_F").Rows(I).Item("SalesMan").ToString, "'", "''") & "'", "Stock1", DS)
                Read_To_DataSet("SELECT Sum(([SolNet] - [SolPay]) * [SolM]) AS Balance FROM [Stock_F]" & S4 & S2 & " And [SalesMan] = '" & Replace(DS.Tables("Stock_F").Rows(I).Item("SalesMan").ToString, "'", "''") & "'", "Stock2", DS)
            Else
                Read_To_DataSet("SELECT Sum(([SolNet] - [SolPay]) / [SolM]) AS Balance FROM [Stock_F]" & S4 & S1 & " And [SalesMan] = '" & Replace(DS.Tables("Stock_F").Rows(I).Item("SalesMan").ToString, "'", "''") & "'", "Stock1", DS)
                Read_To_DataSet("SELECT Sum(([SolNet] - [SolPay]) / [SolM]) AS Balance FROM [Stock_F]" & S4 & S2 & " And [SalesMan] = '" & Replace(DS.Tables("Stock_F").Rows(I).Item("SalesMan").ToString, "'", "''") & "'", "Stock2", DS)

            End If
            ' Maden holds the 30-day window: with 700 in the S1 group and 200 in the S2 group it
            ' is 500, rounded to Users_Digits places; Val turns an empty Sum into 0.
            TDataRc.Fields("Maden").Value = Math.Round((Val(DS.Tables("Stock1").Rows(0).Item("Balance").ToString) - Val(DS.Tables("Stock2").Rows(0).Item("Balance").ToString)), Users_Digits)

            If Users_Check(33) Then
                Read_To_DataSet("SELECT Sum(([SolNet] - [SolPay]) * [SolM]) AS Balance FROM [Stock_F]" & S5 & S1 & " And [SalesMan] = '" & Replace(DS.Tables("Stock_F").Rows(I).Item("SalesMan").ToString, "'", "''") & "'", "Stock1", DS)
                Read_To_DataSet("SELECT Sum(([SolNet] - [SolPay]) * [SolM]) AS Balance FROM [Stock_F]" & S5 & S2 & " And [SalesMan] = '" & Replace(DS.Tables("Stock_F").Rows(I).Item("SalesMan").ToString, "'", "''") & "'", "Stock2", DS)
            Else
                Read_To_DataSet("SELECT Sum(([SolNet] - [SolPay]) / [SolM]) AS Balance FROM [Stock_F]" & S5 & S1 & " And [SalesMan] = '" & Replace(DS.Tables("Stock_F").Rows(I).Item("SalesMan").ToString, "'", "''") & "'", "Stock1", DS)
                Read_To_DataSet("SELECT Sum(([SolNet] - [SolPay]) / [SolM]) AS Balance FROM [Stock_F]" & S5 & S2 & " And [SalesMan] = '" & Replace(DS.Tables("Stock_F").Rows(I).Item("SalesMan").ToString, "'", "''") & "'", "Stock2", DS)

            End If
            ' Daen holds the 45-day window, computed the same way.
            TDataRc.Fields("Daen").Value = Math.Round((Val(DS.Tables("Stock1").Rows(0).Item("Balance").ToString) - Val(DS.Tables("Stock2").Rows(0).Item("Balance").ToString)), Users_Digits)

            If Users_Check(33) Then
                Read_To_DataSet("SELECT Sum(([SolNet] - [SolPay]) * [SolM]) AS Balance FROM [Stock_F]" & S6 & S1 & " And [SalesMan] = '" & Replace(DS.Tables("Stock_F").Rows(I).Item("SalesMan").ToString, "'", "''") & "'", "Stock1", DS)
                Read_To_DataSet("SELECT Sum(([SolNet] - [SolPay]) * [SolM]) AS Balance FROM [Stock_F]" & S6 & S2 & " And [SalesMan] = '" & Replace(DS.Tables("Stock_F").Rows(I).Item("SalesMan").ToString, "'", "''") & "'", "Stock2", DS)

            Else
                Read_To_DataSet("SELECT Sum(([SolNet] - [SolPay]) / [SolM]) AS Balance FROM [Stock_F]" & S6 & S1 & " And [SalesMan] = '" & Replace(DS.Tables("Stock_F").Rows(I).Item("SalesMan").ToString, "'", "''") & "'", "Stock1", DS)
                Read_To_DataSet("SELECT Sum(([SolNet] - [SolPay]) / [SolM]) AS Balance FROM [Stock_F]" & S6 & S2 & " And [SalesMan] = '" & Replace(DS.Tables("Stock_F").Rows(I).Item("SalesMan").ToString, "'", "''") & "'", "Stock2", DS)
            End If

            ' Rased holds the 60-day window.
            TDataRc.Fields("Rased").Value = Math.Round((Val(DS.Tables("Stock1").Rows(0).Item("Balance").ToString) - Val(DS.Tables("Stock2").Rows(0).Item("Balance").ToString)), Users_Digits)

            TDataRc.Update()

            Application.DoEvents()

            Text = TAccounts07(0) & " ..." & CN
        Next
        ' DS is cleared and the connection closed before the form is enabled again and FrmAN11 is
        ' read back for printing.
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

        Print_Crystal(DataReportSet, 222, False)
        DataReportSet.Clear()
    End Sub
    ''' <summary>
    ''' Totals Stock_F per SalesMan over the whole FDate to TDate range into FrmAN11 and passes it
    ''' to Print_Crystal with 223. The CodeInv split, part, salesman and Send conditions are built
    ''' as in P05, with the date range added to S itself.
    ''' </summary>
    Private Sub P06_Click(sender As System.Object, e As System.EventArgs) Handles P06.Click
        On Error Resume Next
        Dim S As String, S1 As String = "", S2 As String = ""

        CN = 0

        Cursor = Cursors.WaitCursor
        Enabled = False

        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb", "", "", -1)
        dbTemp.Execute("Delete * From [FrmAN11]")

        If DatabaseType = 1 Then
            S = " Where [Send] = True"
        Else
            S = " Where [Send] = 'True'"
        End If

        If Option1.Checked Then
            S = S & " And ([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 24 Or [CodeInv] = 26 Or [CodeInv] = 35 Or [CodeInv] = 37 Or [CodeInv] = 39 Or [CodeInv] = 41)"
            S1 = " And [CodeInv] <> 3 And [CodeInv] <> 8 And [CodeInv] <> 26 And [CodeInv] <> 37"
            S2 = " And [CodeInv] <> 1 And [CodeInv] <> 7 And [CodeInv] <> 24 And [CodeInv] <> 35 And [CodeInv] <> 39 And [CodeInv] <> 41"

        Else
            If Option2.Checked Then
                S = S & " And ([CodeInv] = 5 Or [CodeInv] = 6)"
                S1 = " And [CodeInv] <> 6"
                S2 = " And [CodeInv] <> 5"

            Else
                If Option3.Checked Then
                    S = S & " And ([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 24 Or [CodeInv] = 26 Or [CodeInv] = 35 Or [CodeInv] = 37 Or [CodeInv] = 39 Or [CodeInv] = 41 Or [CodeInv] = 5 Or [CodeInv] = 6)"
                    S1 = " And [CodeInv] <> 3 And [CodeInv] <> 8 And [CodeInv] <> 26 And [CodeInv] <> 37 And [CodeInv] <> 6"
                    S2 = " And [CodeInv] <> 1 And [CodeInv] <> 7 And [CodeInv] <> 24 And [CodeInv] <> 35 And [CodeInv] <> 39 And [CodeInv] <> 41 And [CodeInv] <> 5"
                End If
            End If
        End If

        If Kind.Text <> "" Then
            S = S & " And [TPayE] = '" & Replace(Kind.Text, "'", "''") & "'"
        End If

        If Filter_Parts(7) = "" And CheckBox4.Checked = False Then
            S = S + " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '')"
        Else
            If CheckBox4.Checked = False Then
                S = S + Filter_Parts(7)
            End If
        End If

        If KindR.Text <> "" Then
            S = S & " And [SalesMan] = '" & Replace(KindR.Text, "'", "''") & "'"
        End If

        ' Unlike P05 there is one window, FDate to TDate inclusive.
        If DatabaseType = 1 Then
            S = S & " And [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            S = S & " And [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If

        Open_Rec(dbTemp, TDataRc, "Select * From [FrmAN11]")
        Read_To_DataSet("SELECT [SalesMan] FROM [Stock_F]" & S & " Group By [SalesMan]", "Stock_F", DS)

        For I = 0 To DS.Tables("Stock_F").Rows.Count - 1
            TDataRc.AddNew()
            CN += 1
            TDataRc.Fields("Number").Value = CN
            TDataRc.Fields("NameA").Value = DS.Tables("Stock_F").Rows(I).Item("SalesMan").ToString

            ' Each group returns a row count, a SolNet total and a SolRet total, with each value
            ' multiplied or divided by SolM as Users_Check(33) selects.
            If Users_Check(33) Then
                Read_To_DataSet("SELECT Count([Number]) AS SNumber, Sum([SolNet] * [SolM]) AS Sol, Sum([SolRet] * [SolM]) AS SumSol FROM [Stock_F]" & S & S1 & " And [SalesMan] = '" & Replace(DS.Tables("Stock_F").Rows(I).Item("SalesMan").ToString, "'", "''") & "'", "Stock1", DS)
                Read_To_DataSet("SELECT Count([Number]) AS SNumber, Sum([SolNet] * [SolM]) AS Sol, Sum([SolRet] * [SolM]) AS SumSol FROM [Stock_F]" & S & S2 & " And [SalesMan] = '" & Replace(DS.Tables("Stock_F").Rows(I).Item("SalesMan").ToString, "'", "''") & "'", "Stock2", DS)
            Else
                Read_To_DataSet("SELECT Count([Number]) AS SNumber, Sum([SolNet] / [SolM]) AS Sol, Sum([SolRet] / [SolM]) AS SumSol FROM [Stock_F]" & S & S1 & " And [SalesMan] = '" & Replace(DS.Tables("Stock_F").Rows(I).Item("SalesMan").ToString, "'", "''") & "'", "Stock1", DS)
                Read_To_DataSet("SELECT Count([Number]) AS SNumber, Sum([SolNet] / [SolM]) AS Sol, Sum([SolRet] / [SolM]) AS SumSol FROM [Stock_F]" & S & S2 & " And [SalesMan] = '" & Replace(DS.Tables("Stock_F").Rows(I).Item("SalesMan").ToString, "'", "''") & "'", "Stock2", DS)

            End If
            ' Maden is the SolNet total of the S1 group minus that of the S2 group, while Daen
            ' adds the two SolRet totals. With SolNet 500 and 200 and SolRet 20 and 10, Maden is
            ' 300 and Daen is 30.
            TDataRc.Fields("Maden").Value = Math.Round((Val(DS.Tables("Stock1").Rows(0).Item("Sol").ToString) - Val(DS.Tables("Stock2").Rows(0).Item("Sol").ToString)), Users_Digits)
            TDataRc.Fields("Daen").Value = Math.Round((Val(DS.Tables("Stock1").Rows(0).Item("SumSol").ToString) + Val(DS.Tables("Stock2").Rows(0).Item("SumSol").ToString)), Users_Digits)

            ' Qty counts only the rows of the S1 group.
            TDataRc.Fields("Qty").Value = Val(DS.Tables("Stock1").Rows(0).Item("SNumber").ToString)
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

        Print_Crystal(DataReportSet, 223, False)
        DataReportSet.Clear()
    End Sub
    Private Sub P07_Click(sender As System.Object, e As System.EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Enter in any search box or combo box reloads the grid.
    ''' </summary>
    Private Sub SCode_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles SName.KeyDown, SCode.KeyDown, Kind.KeyDown, KindR.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Choosing a Kind or KindR value reloads the grid once loading has finished.
    ''' </summary>
    Private Sub Kind_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles Kind.SelectedIndexChanged, KindR.SelectedIndexChanged
        If Is_SP Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' The Rased and SNoNameE check boxes reload the grid once loading has finished.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox2.CheckedChanged, SNoNameE1.CheckedChanged, SNoNameE2.CheckedChanged
        If Is_SP Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Checking marks with X every ACC_A row matching the last refresh's SWhere and TSFilter;
    ''' unchecking clears SSelect across the whole table, including rows outside the current filter.
    ''' The grid then reloads to show the marks.
    ''' </summary>
    Private Sub CheckBox3_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox3.CheckedChanged
        If CheckBox3.Checked Then
            UpDateData("ACC_A", "[SSelect] = 'X'", SWhere & TSFilter)
        Else
            UpDateData("ACC_A", "[SSelect] = ''", "")
        End If
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Enter opens the account editor for the current row; the key press is suppressed so the grid
    ''' does not also move to the next row.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Dim FrmANE01P As New FrmANE01

            ' The editor gets the row's UUID through T_UUID and an empty tCodeR; New_Edit(0)
            ' follows P04, which S_Enabled turns on when the grid has rows.
            T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
            tCodeR = ""

            New_Edit(0) = P04.Enabled
            Is_Save(0) = False

            ' Users_Check(10) opens the editor modeless; Show then returns at once, so Is_Save(0)
            ' is read before anything is saved there.
            If Users_Check(10) Then
                FrmANE01P.Show(Me)
            Else
                FrmANE01P.ShowDialog(Me)
            End If

            ' After a modal edit that set Is_Save(0), the grid reloads.
            If Is_Save(0) Then
                Flex_Ref()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Does the same as Enter in DG_KeyDown, for a double click.
    ''' </summary>
    Private Sub DG_MouseDoubleClick(sender As Object, e As System.EventArgs) Handles DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub

        Dim FrmANE01P As New FrmANE01

        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
        tCodeR = ""

        New_Edit(0) = P04.Enabled
        Is_Save(0) = False

        If Users_Check(10) Then
            FrmANE01P.Show(Me)
        Else
            FrmANE01P.ShowDialog(Me)
        End If

        If Is_Save(0) Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' A click on a cell toggles the account's X mark, writing SSelect for that UUID in ACC_A and
    ''' setting the last grid column to match, so MoveAC(True) and the grid agree without a reload.
    ''' </summary>
    Private Sub DG_Click(sender As Object, e As System.EventArgs) Handles DG.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        ' Clicks on headers or empty space are ignored.
        If DG.HitTest(DG.PointToClient(MousePosition).X, DG.PointToClient(MousePosition).Y).Type <> DataGridViewHitTestType.Cell Then Exit Sub
        If DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "" Then
            UpDateData("ACC_A", "[SSelect] = 'X'", " Where UUID = '" & Replace(Convert.ToString(DG.Item(0, DG.CurrentRow.Index).Value), "'", "''") & "'")
            DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "X"
        Else
            UpDateData("ACC_A", "[SSelect] = ''", " Where UUID = '" & Replace(Convert.ToString(DG.Item(0, DG.CurrentRow.Index).Value), "'", "''") & "'")
            DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = ""
        End If
    End Sub
End Class
