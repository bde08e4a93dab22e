' Lists accounts from ACC_A in a grid, filtered by code, name and two kind boxes, and shows their
' count and two balance totals. It can also build a statement report for every listed account or
' only for marked ones. Flex_Ref builds the WHERE text through Reading_Record and loads DT from
' whichever back end DatabaseType selects (0, 1 or 2). MoveAC walks the grid, loads each account's
' ACC_D_E entries between FDate and TDate into DT1, and passes each entry to Add_To_Ti, which
' writes rows into a temporary table in Temp.mdb; that table is then copied into Report.mdb and
' printed. Is_SP and Is_Moving gate Flex_Ref so it does not run during Load or while a statement
' is being built.
Imports ADODB
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient

Public Class FrmAAE66
  ''' <summary>
  ''' Conversion ratio used only in Add_To_Ti case 4, when an entry's E_Money differs from the Money
  ''' already stored on the matching temp row.
  ''' </summary>
  Dim R1 As Double
  ''' <summary>
  ''' Holds the ACC_A row of the account MoveAC is processing. Add_To_Ti copies its Rows(0) address
  ''' and phone columns into every temp row, so MoveAC clears it after each account to keep Rows(0)
  ''' current.
  ''' </summary>
  Dim DS As New DataSet
  ''' <summary>
  ''' Running row number for the temp table. MoveAC resets it to 0, each AddNew in Add_To_Ti
  ''' increments it, and the form title shows it as progress.
  ''' </summary>
  Dim CN As Integer = 0
  ''' <summary>
  ''' True only when CheckBox1 is checked and OldGeneralConnection leaves PassGo set. MoveAC then
  ''' reads each account's entries through the Old connections before the current ones.
  ''' </summary>
  Dim LastPass As Boolean
  ''' <summary>
  ''' Set for the whole run of MoveAC. It makes a second MoveAC call exit at once and makes Flex_Ref
  ''' skip, so the grid MoveAC is reading is not rebound under it.
  ''' </summary>
  Dim Is_Moving As Boolean = False
  ''' <summary>
  ''' False during Load until the fields are prepared, so the refresh handlers that fire while Load
  ''' sets controls (such as KindE.SelectedIndex) do nothing.
  ''' </summary>
  Dim Is_SP As Boolean = False
  Dim Width_List As New ListBox             'Save Fields Width
  Dim Field_List As New ListBox             'Save Fields
  Dim Adapt As New SqlClient.SqlDataAdapter
  Dim Caption1_List As New ListBox          'Save Fields Caption
  ''' <summary>
  ''' Flex_Ref hands Caption2_List, not Caption1_List, to Flex_Size_Caption for the grid headers.
  ''' </summary>
  Dim Caption2_List As New ListBox          'Save Fields Caption
  ''' <summary>
  ''' Filled by Flex_Ref and bound to the grid. Clear keeps its columns, so each Load refills the
  ''' same table.
  ''' </summary>
  Dim DT As New DataTable                   'Save Records
  ''' <summary>
  ''' Entries of one account in MoveAC. Add_To_Ti reads row X of it, and MoveAC clears it after each
  ''' pass because Load appends rows.
  ''' </summary>
  Dim DT1 As New DataTable                  'Get Records
  ''' <summary>
  ''' Receives one Stock_F or Stock_L lookup per entry in Add_To_Ti. It is cleared after each use,
  ''' so Rows(0) always belongs to the current lookup.
  ''' </summary>
  Dim DT2 As New DataTable                  'Get Records
  ''' <summary>
  ''' ADO recordset reused for the temp table rows, for the per-document lookup in Add_To_Ti case 4,
  ''' and finally for the Save table in Report.mdb.
  ''' </summary>
  Dim TDataRc As New Recordset
  Dim AAdapt As New OleDbDataAdapter
  Dim MAdapt As New MySqlDataAdapter
  ''' <summary>
  ''' Extra condition text taken from SFilter after FrmFilterE succeeds. It is appended right after
  ''' SWhere in every query here and stays empty until then.
  ''' </summary>
  Dim TSFilter As String
  ''' <summary>
  ''' WHERE text built by Reading_Record. Flex_Ref's list and sum queries reuse it, and CheckBox3
  ''' uses it to mark the rows currently shown.
  ''' </summary>
  Dim SWhere As String
  ''' <summary>
  ''' Column list placed after [Number] in Flex_Ref's SELECT, and passed to Read_Records in
  ''' Get_Fields.
  ''' </summary>
  Dim STable As String
  ''' <summary>
  ''' Builds the account WHERE into S1 as contains-matches on four boxes, with single quotes
  ''' doubled. For example, SCode "O'B" gives [Code] Like '%O''B%'. An empty box gives Like '%%',
  ''' which puts no limit on that column beyond excluding nulls.
  ''' </summary>
  Private Sub Reading_Record(ByRef S1 As String)
    On Error Resume Next
    S1 = " Where [Code] Like '%" & Replace(SCode.Text, "'", "''") & "%' And [Name] Like '%" & Replace(SName.Text, "'", "''") & "%' And [KindE] Like '%" & Replace(KindE.Text, "'", "''") & "%' And [KindR] Like '%" & Replace(KindR.Text, "'", "''") & "%'"
    S1 = S1 & SSP(0)
    ' CheckBox2 keeps only accounts whose Rased is nonzero.
    If CheckBox2.Checked = True Then S1 = S1 & " And [Rased] <> 0"
    If Is_SP = False Then S1 = S1 & " And [Number] = 0"
    ' The text uses bracketed names, so for DatabaseType 2 it is passed through Replace_MySql. The
    ' MySQL queries elsewhere in this form are written without brackets.
    If DatabaseType = 2 Then S1 = Replace_MySql(S1)
  End Sub
  ''' <summary>
  ''' Rebuilds the four parallel lists in step. [Number] goes first with width 0 and empty captions,
  ''' matching the first column of Flex_Ref's SELECT. Read_Records then adds the configured columns
  ''' for set 101, the same number P02 gives the filter dialog.
  ''' </summary>
  Private Sub Get_Fields()
    On Error Resume Next
    Field_List.Items.Clear()
    Width_List.Items.Clear()
    Caption1_List.Items.Clear()
    Caption2_List.Items.Clear()
    Field_List.Items.Add("Number")
    Width_List.Items.Add("0")
    Caption1_List.Items.Add("")
    Caption2_List.Items.Add("")
    Call Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 101)

    ' Users without permission 6 get the money columns hidden by width 0. Flex_Ref likewise hides
    ' the Maden and Daen totals for them.
    If Users_CheckL(6) = False Then
      For I = 0 To Field_List.Items.Count - 1
        If Field_List.Items(I) = "Maden" Or Field_List.Items(I) = "Daen" Or Field_List.Items(I) = "Bak" Or Field_List.Items(I) = "Rased" Or Field_List.Items(I) = "SrasedE" Then
          Width_List.Items(I) = 0
        End If
      Next
    End If

  End Sub
  ''' <summary>
  ''' The statement buttons P03 (all rows) and P04 (marked rows) are enabled only when the grid has
  ''' rows, because MoveAC reads grid cells.
  ''' </summary>
  Private Sub S_Enabled()
    On Error Resume Next
    If DG.RowCount > 0 Then
      P03.Enabled = True
      P04.Enabled = True
    Else
      P03.Enabled = False
      P04.Enabled = False
    End If
  End Sub
  ''' <summary>
  ''' Reloads the grid from ACC_A for the current filters, sizes and captions the columns, then
  ''' fills the count and the two balance labels.
  ''' </summary>
  Private Sub Flex_Ref()
    On Error Resume Next
    ' Skipped during Load, and while MoveAC runs, because MoveAC reads DG cells row by row and
    ' rebinding would change them.
    If Is_SP = False Or Is_Moving = True Then Exit Sub
    Me.Cursor = Cursors.WaitCursor
    Call Reading_Record(SWhere)
    ' The binding is removed and the selection cleared before DT is emptied and reloaded. DT is
    ' then bound again once Load finishes.
    DG.DataBindings.Clear()
    DG.DataMember = ""
    DG.ClearSelection()
    DG.DataSource = Nothing
    DT.Clear()

    If DatabaseType = 0 Then
      ' The query shape is SELECT [Number], <STable> FROM ACC_A <SWhere><TSFilter> Order By
      ' [Code], so grid column 0 is Number and column 1 is the first STable field. MoveAC and the
      ' click handlers rely on both positions.
      GSQLCmd = New SqlClient.SqlCommand("SELECT [Number], " & STable & " FROM ACC_A" & SWhere & TSFilter & " Order By [Code]", GSQLConnection)
      GDR = GSQLCmd.ExecuteReader
      DT.Load(GDR)
      DG.DataSource = DT
      GDR.Close()
      Call S_Enabled()
    ElseIf DatabaseType = 1 Then
      AccessCmd = New OleDbCommand("SELECT [Number], " & STable & " FROM ACC_A" & SWhere & TSFilter & " Order By [Code]", AccessConnection)
      AccessDR = AccessCmd.ExecuteReader
      DT.Load(AccessDR)
      DG.DataSource = DT
      AccessDR.Close()
      Call S_Enabled()
    ElseIf DatabaseType = 2 Then
      ' Same query for MySQL, written without brackets.
      MySQLCmd = New MySqlCommand("SELECT Number, " & STable & " FROM ACC_A" & SWhere & TSFilter & " Order By Code", MySQLConnection)
      MyDR = MySQLCmd.ExecuteReader
      DT.Load(MyDR)
      DG.DataSource = DT
      MyDR.Close()
      Call S_Enabled()
    End If

    ' The lists are passed in the order Get_Fields built them, with Number first, as in the
    ' SELECT.
    Call Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)

    '------------------------
    If DG.RowCount > 0 Then
      TQty.Text = "Accounts Total : " & DG.Rows.Count
      If DatabaseType = 0 Then
        ' The same command object is reused with only CommandText changed. Because SWhere already
        ' begins with Where, the added And conditions narrow it to one SRased literal (debit side
        ' here, credit side next) and one SNoName literal. Val(x & "") turns a null sum into 0.
        ' For example, a sum of 1234.5678 with Users_Digits 2 shows 1234.57.
        GSQLCmd.CommandText = "Select Sum([Rased]) AS SMaden From [ACC_A]" & SWhere & TSFilter & " And [SRased] = 'مدين' And [SNoName] = 'فرعي'"
        GDR = GSQLCmd.ExecuteReader
        GDR.Read()
        Maden.Text = "Debits Balance : " & Math.Round(Val(GDR("SMaden") & ""), Users_Digits)
        GDR.Close()
        GSQLCmd.CommandText = "Select Sum([Rased]) AS SDaen From [ACC_A]" & SWhere & TSFilter & " And [SRased] = 'دائن' And [SNoName] = 'فرعي'"
        GDR = GSQLCmd.ExecuteReader
        GDR.Read()
        Daen.Text = "Credits Balance : " & Math.Round(Val(GDR("SDaen") & ""), Users_Digits)
        GDR.Close()
      ElseIf DatabaseType = 1 Then
        ' Access version of the two sums, with the same conditions and rounding.
        AccessCmd.CommandText = "Select Sum([Rased]) AS SMaden From [ACC_A]" & SWhere & TSFilter & " And [SRased] = 'مدين' And [SNoName] = 'فرعي'"
        AccessDR = AccessCmd.ExecuteReader
        AccessDR.Read()
        Maden.Text = "Debits Balance : " & Math.Round(Val(AccessDR("SMaden") & ""), Users_Digits)
        AccessDR.Close()
        AccessCmd.CommandText = "Select Sum([Rased]) AS SDaen From [ACC_A]" & SWhere & TSFilter & " And [SRased] = 'دائن' And [SNoName] = 'فرعي'"
        AccessDR = AccessCmd.ExecuteReader
        AccessDR.Read()
        Daen.Text = "Credits Balance : " & Math.Round(Val(AccessDR("SDaen") & ""), Users_Digits)
        AccessDR.Close()
      ElseIf DatabaseType = 2 Then
        ' MySQL version of the two sums, without brackets.
        MySQLCmd.CommandText = "Select Sum(Rased) AS SMaden From ACC_A" & SWhere & TSFilter & " And SRased = 'مدين' And SNoName = 'فرعي'"
        MyDR = MySQLCmd.ExecuteReader
        MyDR.Read()
        Maden.Text = "Debits Balance : " & Math.Round(Val(MyDR("SMaden") & ""), Users_Digits)
        MyDR.Close()
        MySQLCmd.CommandText = "Select Sum(Rased) AS SDaen From ACC_A" & SWhere & TSFilter & " And SRased = 'دائن' And SNoName = 'فرعي'"
        MyDR = MySQLCmd.ExecuteReader
        MyDR.Read()
        Daen.Text = "Credits Balance : " & Math.Round(Val(MyDR("SDaen") & ""), Users_Digits)
        MyDR.Close()
      End If
    Else
      ' An empty grid shows zeros without running the sum queries.
      TQty.Text = "Accounts Total : 0"
      Maden.Text = "Debits Balance : 0"
      Daen.Text = "Credits Balance : 0"
    End If
    ' Visibility is reapplied on every refresh from permission 6, the same check that hides the
    ' money columns.
    If Users_CheckL(6) = False Then
      Maden.Visible = False
      Daen.Visible = False
    Else
      Maden.Visible = True
      Daen.Visible = True
    End If
    Me.Cursor = Cursors.Default
  End Sub
  ''' <summary>
  ''' Sets yellow rows with white alternating rows. It runs on every cell format, not only once.
  ''' </summary>
  Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
    DG.DefaultCellStyle.BackColor = Color.Yellow
    DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
  End Sub

  ''' <summary>
  ''' Esc closes the form and F5 reloads the grid.
  ''' </summary>
  Private Sub FrmAAE66_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
    If e.KeyCode = Keys.Escape Then
      Me.Close()
    ElseIf e.KeyCode = Keys.F5 Then
      Call Flex_Ref()
    End If
  End Sub
  ''' <summary>
  ''' The order matters. Is_SP stays False while KindR is filled and KindE.SelectedIndex is set, so
  ''' their change events do not refresh. All [SSelect] marks are reset to '' with an empty
  ''' condition. FDate and TDate are set by Get_Dates. Get_Fields runs before Is_SP turns True and
  ''' the first refresh.
  ''' </summary>
  Private Sub FrmAAE66_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Is_SP = False
    TSFilter = ""
    Call Read_Ras(KindR)
    Call Data_UpDate("ACC_A", "[SSelect] = ''", "")
    Call Get_Dates(FDate.Value, TDate.Value, "ACC_E")
    ' The three labels each take one third of SubTotal's width.
    TQty.Width = SubTotal.Width / 3
    Daen.Width = SubTotal.Width / 3
    Maden.Width = SubTotal.Width / 3
    KindE.SelectedIndex = 0
    Call Get_Fields()
    Is_SP = True
    Call Flex_Ref()
  End Sub
  ''' <summary>
  ''' Empties the grid's table when the form closes.
  ''' </summary>
  Private Sub FrmAAE66_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    DT.Clear()
  End Sub

  ''' <summary>
  ''' Turns entry X of DT1 into a temp-table row, with Sam choosing how. Case 1 copies the entry's
  ''' own amounts. Cases 2 and 3 look up the entry's NumInv in Stock_F or Stock_L and add a row with
  ''' zero Maden and Daen and Rased from the header. Case 4 adds no row and instead adds the entry's
  ''' amounts to an existing row for the same document. Old picks the Old connections for the
  ''' lookups. TDataRc must be open on TTi, and DS must hold the account row.
  ''' </summary>
  Private Sub Add_To_Ti(ByVal Sam As Byte, ByVal X As Integer, ByVal Old As Boolean)
    On Error Resume Next
    With TDataRc
      If Sam = 1 Then               'Not Finshaied and No Invoice
        .AddNew()
        CN += 1
        .Fields("Number").Value = CN
        .Fields("NumRec").Value = DT1.Rows(X)("NumB").ToString
        .Fields("NumInv").Value = DT1.Rows(X)("Number").ToString
        .Fields("RecInv").Value = DT1.Rows(X)("NumRec").ToString
        .Fields("NoInv").Value = DT1.Rows(X)("NoInvE").ToString
        .Fields("Code").Value = DT1.Rows(X)("Code").ToString
        .Fields("Date").Value = DT1.Rows(X)("E_Date").ToString
        .Fields("Maden").Value = DT1.Rows(X)("E_Maden").ToString
        .Fields("Daen").Value = DT1.Rows(X)("E_Daen").ToString

        ' Sets the sign from the amounts. With KindE index 0, Maden > Daen gives -1, otherwise 1,
        ' so a tie gives 1. With any other index, Maden < Daen gives 1, otherwise -1, so a tie
        ' gives -1. For example, Maden 500 and Daen 200 give -1 under index 0.
        If KindE.SelectedIndex = 0 Then
          If .Fields("Maden").Value > .Fields("Daen").Value Then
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

        ' The same account details from DS Rows(0) are repeated on every row of that account,
        ' under these unrelated column names.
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
        ' SType 10 marks rows made by case 1. Cases 2 and 3 write 0, 3 or 1, and case 4 finds its
        ' target row by SType.
        .Fields("SType").Value = 10
        .Fields("NumDoc").Value = 0
        .Fields("IsView").Value = False
        .Fields("IsInvoice").Value = False
        .Fields("Detail").Value = False
        .Update()

        Me.Text = "Special Account Statement ..." & CN
      ElseIf Sam = 2 Then           'Dakhalat, Sadderat
        ' The Old connections are the ones OldGeneralConnection opens when CheckBox1 is checked.
        ' Otherwise the current connections are used.
        If Old = True Then
          If DatabaseType = 0 Then
            OldGSQLCmd = New SqlClient.SqlCommand("Select * From Stock_F WHERE Number = " & DT1.Rows(X)("NumInv").ToString, OldGSQLConnection)
            OldGDR = OldGSQLCmd.ExecuteReader
            DT2.Load(OldGDR)
            OldGDR.Close()
          ElseIf DatabaseType = 1 Then
            OldAccessCmd = New OleDbCommand("Select * From Stock_F WHERE Number = " & DT1.Rows(X)("NumInv").ToString, OldAccessConnection)
            OldAccessDR = OldAccessCmd.ExecuteReader
            DT2.Load(OldAccessDR)
            OldAccessDR.Close()
          ElseIf DatabaseType = 2 Then
            OldMySQLCmd = New MySqlCommand("Select * From Stock_F WHERE Number = " & DT1.Rows(X)("NumInv").ToString, OldMySQLConnection)
            OldMyDR = OldMySQLCmd.ExecuteReader
            DT2.Load(OldMyDR)
            OldMyDR.Close()
          End If
        Else
          If DatabaseType = 0 Then
            GSQLCmd = New SqlClient.SqlCommand("Select * From Stock_F WHERE Number = " & DT1.Rows(X)("NumInv").ToString, GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT2.Load(GDR)
            GDR.Close()
          ElseIf DatabaseType = 1 Then
            AccessCmd = New OleDbCommand("Select * From Stock_F WHERE Number = " & DT1.Rows(X)("NumInv").ToString, AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT2.Load(AccessDR)
            AccessDR.Close()
          ElseIf DatabaseType = 2 Then
            MySQLCmd = New MySqlCommand("Select * From Stock_F WHERE Number = " & DT1.Rows(X)("NumInv").ToString, MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT2.Load(MyDR)
            MyDR.Close()
          End If
        End If
        ' An entry whose header is not found adds nothing. DT2 is still cleared afterwards so the
        ' next lookup's Rows(0) is fresh.
        If DT2.Rows.Count > 0 Then
          .AddNew()
          CN += 1
          .Fields("Number").Value = CN
          .Fields("NumRec").Value = DT1.Rows(X)("NumB").ToString
          .Fields("NumInv").Value = DT2.Rows(0)("Number").ToString
          .Fields("RecInv").Value = DT2.Rows(0)("NumInv").ToString
          .Fields("NoInv").Value = DT2.Rows(0)("NoInvE").ToString
          .Fields("Code").Value = DT1.Rows(X)("Code").ToString
          .Fields("Date").Value = DT1.Rows(X)("E_Date").ToString
          .Fields("Maden").Value = 0
          .Fields("Daen").Value = 0
          ' The row's balance is the header's SolNet, while Maden and Daen stay 0 for these
          ' document rows.
          .Fields("Rased").Value = DT2.Rows(0)("SolNet").ToString

          ' The sign comes from the header's NoInv. Each of two sets of five literals gets +1 or
          ' -1, and the signs swap when KindE index is not 0. A NoInv in neither set leaves SRased
          ' unassigned.
          If KindE.SelectedIndex = 0 Then
            If DT2.Rows(0)("NoInv").ToString = "مبيعات" Or DT2.Rows(0)("NoInv").ToString = "مر.مشتريات" Or DT2.Rows(0)("NoInv").ToString = "إدخال" Or DT2.Rows(0)("NoInv").ToString = "إخراج أمانات" Or DT2.Rows(0)("NoInv").ToString = "مبيعات نقدية" Then
              .Fields("SRased").Value = 1
            ElseIf DT2.Rows(0)("NoInv").ToString = "مر.مبيعات" Or DT2.Rows(0)("NoInv").ToString = "مشتريات" Or DT2.Rows(0)("NoInv").ToString = "إخراج" Or DT2.Rows(0)("NoInv").ToString = "إدخال أمانات" Or DT2.Rows(0)("NoInv").ToString = "مر.مبيعات نقدية" Then
              .Fields("SRased").Value = -1
            End If
          Else
            If DT2.Rows(0)("NoInv").ToString = "مبيعات" Or DT2.Rows(0)("NoInv").ToString = "مر.مشتريات" Or DT2.Rows(0)("NoInv").ToString = "إدخال" Or DT2.Rows(0)("NoInv").ToString = "إخراج أمانات" Or DT2.Rows(0)("NoInv").ToString = "مبيعات نقدية" Then
              .Fields("SRased").Value = -1
            ElseIf DT2.Rows(0)("NoInv").ToString = "مر.مبيعات" Or DT2.Rows(0)("NoInv").ToString = "مشتريات" Or DT2.Rows(0)("NoInv").ToString = "إخراج" Or DT2.Rows(0)("NoInv").ToString = "إدخال أمانات" Or DT2.Rows(0)("NoInv").ToString = "مر.مبيعات نقدية" Then
              .Fields("SRased").Value = 1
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

          '-----------------------
          .Fields("NameI").Value = ""
          .Fields("NumCodeI").Value = 0
          .Fields("CCode").Value = ""
          .Fields("NCustomer").Value = 0
          .Fields("Detail").Value = False
          '-------------------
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
          .Fields("IsView").Value = False
          .Fields("IsInvoice").Value = False
          .Update()
          Me.Text = "Special Account Statement ..." & CN
        End If
        ' Load appends rows, so clearing here keeps Rows(0) for the next entry.
        DT2.Clear()
      ElseIf Sam = 3 Then           'Masarif
        If Old = True Then
          If DatabaseType = 0 Then
            OldGSQLCmd = New SqlClient.SqlCommand("Select * From Stock_L WHERE Number = " & DT1.Rows(X)("NumInv").ToString, OldGSQLConnection)
            OldGDR = OldGSQLCmd.ExecuteReader
            DT2.Load(OldGDR)
            OldGDR.Close()
          ElseIf DatabaseType = 1 Then
            OldAccessCmd = New OleDbCommand("Select * From Stock_L WHERE Number = " & DT1.Rows(X)("NumInv").ToString, OldAccessConnection)
            OldAccessDR = OldAccessCmd.ExecuteReader
            DT2.Load(OldAccessDR)
            OldAccessDR.Close()
          ElseIf DatabaseType = 2 Then
            OldMySQLCmd = New MySqlCommand("Select * From Stock_L WHERE Number = " & DT1.Rows(X)("NumInv").ToString, OldMySQLConnection)
            OldMyDR = OldMySQLCmd.ExecuteReader
            DT2.Load(OldMyDR)
            OldMyDR.Close()
          End If
        Else
          If DatabaseType = 0 Then
            GSQLCmd = New SqlClient.SqlCommand("Select * From Stock_L WHERE Number = " & DT1.Rows(X)("NumInv").ToString, GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT2.Load(GDR)
            GDR.Close()
          ElseIf DatabaseType = 1 Then
            AccessCmd = New OleDbCommand("Select * From Stock_L WHERE Number = " & DT1.Rows(X)("NumInv").ToString, AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT2.Load(AccessDR)
            AccessDR.Close()
          ElseIf DatabaseType = 2 Then
            MySQLCmd = New MySqlCommand("Select * From Stock_L WHERE Number = " & DT1.Rows(X)("NumInv").ToString, MySQLConnection)
            MyDR = MySQLCmd.ExecuteReader
            DT2.Load(MyDR)
            MyDR.Close()
          End If
        End If
        If DT2.Rows.Count > 0 Then
          .AddNew()
          CN += 1
          .Fields("Number").Value = CN
          .Fields("NumRec").Value = DT1.Rows(X)("NumB").ToString
          .Fields("NumInv").Value = DT2.Rows(0)("Number").ToString
          .Fields("RecInv").Value = DT2.Rows(0)("NumInv").ToString
          .Fields("NoInv").Value = DT2.Rows(0)("NoInvE").ToString
          .Fields("Code").Value = DT1.Rows(X)("Code").ToString
          .Fields("Date").Value = DT1.Rows(X)("E_Date").ToString
          .Fields("Maden").Value = 0
          .Fields("Daen").Value = 0
          ' These three NoInv literals take SType 3 and Rased from the header's Total. Every other
          ' header takes SType 1 and Rased from SolNet.
          If DT2.Rows(0)("NoInv").ToString = "فاتورة شراء" Or DT2.Rows(0)("NoInv").ToString = "فاتورة مصروف" Or DT2.Rows(0)("NoInv").ToString = "مرتجع شراء" Then
            .Fields("SType").Value = 3
            .Fields("Rased").Value = DT2.Rows(0)("Total").ToString
          Else
            .Fields("SType").Value = 1
            .Fields("Rased").Value = DT2.Rows(0)("SolNet").ToString
          End If

          ' Same sign rule as case 2, with a different pair of five-literal sets for Stock_L
          ' documents.
          If KindE.SelectedIndex = 0 Then
            If DT2.Rows(0)("NoInv").ToString = "مبيعات" Or DT2.Rows(0)("NoInv").ToString = "مر.مشتريات" Or DT2.Rows(0)("NoInv").ToString = "كشف صيانة" Or DT2.Rows(0)("NoInv").ToString = "مرتجع شراء" Or DT2.Rows(0)("NoInv").ToString = "مبيعات نقدية" Then
              .Fields("SRased").Value = 1
            ElseIf DT2.Rows(0)("NoInv").ToString = "مر.مبيعات" Or DT2.Rows(0)("NoInv").ToString = "مشتريات" Or DT2.Rows(0)("NoInv").ToString = "فاتورة شراء" Or DT2.Rows(0)("NoInv").ToString = "فاتورة مصروف" Or DT2.Rows(0)("NoInv").ToString = "مر.مبيعات نقدية" Then
              .Fields("SRased").Value = -1
            End If
          Else
            If DT2.Rows(0)("NoInv").ToString = "مبيعات" Or DT2.Rows(0)("NoInv").ToString = "مر.مشتريات" Or DT2.Rows(0)("NoInv").ToString = "كشف صيانة" Or DT2.Rows(0)("NoInv").ToString = "مرتجع شراء" Or DT2.Rows(0)("NoInv").ToString = "مبيعات نقدية" Then
              .Fields("SRased").Value = -1
            ElseIf DT2.Rows(0)("NoInv").ToString = "مر.مبيعات" Or DT2.Rows(0)("NoInv").ToString = "مشتريات" Or DT2.Rows(0)("NoInv").ToString = "فاتورة شراء" Or DT2.Rows(0)("NoInv").ToString = "فاتورة مصروف" Or DT2.Rows(0)("NoInv").ToString = "مر.مبيعات نقدية" Then
              .Fields("SRased").Value = 1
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

          '--------------
          .Fields("NameI").Value = ""
          .Fields("NumCodeI").Value = 0
          .Fields("CCode").Value = ""
          .Fields("NCustomer").Value = 0
          .Fields("Detail").Value = False
          '------------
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
          .Fields("IsView").Value = False
          .Fields("IsInvoice").Value = False
          .Update()
          Me.Text = "Special Account Statement ..." & CN
        End If
        ' Cleared for the same reason as in case 2.
        DT2.Clear()
      ElseIf Sam = 4 Then
        ' TDataRc is reopened on the temp rows whose NumInv, RecInv and SType match the entry's
        ' NumDoc, SNumDoc and Type. Only when at least one row is found is the current one
        ' updated.
        If Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Where [NumInv] = " & DT1.Rows(X)("NumDoc").ToString & " And [RecInv] = '" & DT1.Rows(X)("SNumDoc").ToString & "' And [SType] = " & DT1.Rows(X)("Type").ToString) > 0 Then
          .Fields("TDate").Value = Format(CDate(DT1.Rows(X)("E_Date").ToString), "dd/MM/yyyy")
          .Fields("NCustomer").Value = DT1.Rows(X)("NumCodeD").ToString
          .Fields("CCode").Value = DT1.Rows(X)("CodeD").ToString
          .Fields("NameI").Value = DT1.Rows(X)("NameD").ToString
          ' When the currencies match, the amounts are added unchanged. Otherwise R1 converts
          ' them, with Users_Check(33) choosing the direction. For example, entry E_SolM 3.75 and
          ' row SolM 1 give R1 = 3.75 when the check is on, so E_Maden 100 adds 375. When it is
          ' off, R1 ≈ 0.2667, so it adds 26.67 at 2 digits.
          If DT1.Rows(X)("E_Money").ToString = .Fields("Money").Value Then
            .Fields("Maden").Value = Math.Round(.Fields("Maden").Value + Val(DT1.Rows(X)("E_Maden").ToString), Users_Digits)
            .Fields("Daen").Value = Math.Round(.Fields("Daen").Value + Val(DT1.Rows(X)("E_Daen").ToString), Users_Digits)
          Else
            If Users_Check(33) = True Then
              R1 = Val(DT1.Rows(X)("E_SolM").ToString) / .Fields("SolM").Value
            Else
              R1 = .Fields("SolM").Value / Val(DT1.Rows(X)("E_SolM").ToString)
            End If
            .Fields("Maden").Value = Math.Round(.Fields("Maden").Value + (CDbl(DT1.Rows(X)("E_Maden").ToString) * R1), Users_Digits)
            .Fields("Daen").Value = Math.Round(.Fields("Daen").Value + (CDbl(DT1.Rows(X)("E_Daen").ToString) * R1), Users_Digits)
          End If
          ' Type defaults to Cash. The first Case whose user code equals CCode wins, giving "
          ' Cheques" (with a leading space), "Cash" or "Bank".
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
          Me.Text = "Special Account Statement ..." & CN
        End If
      End If
    End With
  End Sub
  ''' <summary>
  ''' Builds the statement for every grid row (Sel False) or only rows whose last column is "X" (Sel
  ''' True). It fills a new temp table in Temp.mdb through Add_To_Ti, copies the chosen rows into
  ''' FrmAN2 in Report.mdb together with a one-row Save table of dates, and prints report 176.
  ''' </summary>
  Private Sub MoveAC(ByVal Sel As Boolean)
    On Error Resume Next
    Dim SPass As String = ""
    If Is_Moving = True Then Exit Sub
    Is_Moving = True
    Me.Cursor = Cursors.WaitCursor
    CN = 0
    ' A fresh table named by Get_TableName is created in Temp.mdb through the Jet provider, and
    ' TDataRc is opened on it for Add_To_Ti's AddNew calls.
    If dbTemp.State = 1 Then dbTemp.Close()
    dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0" & ";Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
    TTi = Get_TableName()
    Call Create_Tables(TTi, 2)
    Call Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "]")
    '---------------------------------
    If Option1.Checked = True Then
      If DatabaseType = 0 Then
        SPass = " And SP = 'True'"
      Else
        SPass = " And SP = True"
      End If
    End If
    If Option2.Checked = True Then
      If DatabaseType = 0 Then
        SPass = " And SP = 'False'"
      Else
        SPass = " And SP = False"
      End If
    End If
    ' Always added, so entries whose E_Maden + E_Daen is 0 are never read.
    SPass = SPass & " And (E_Maden + E_Daen) <> 0"
    '---------------------------------
    LastPass = False
    If CheckBox1.Checked = True Then
      Call OldGeneralConnection(Users_DataBase, False)
      LastPass = PassGo
    End If
    For I = 0 To DG.RowCount - 1
      ' Column 1 holds the account code, the first STable field after Number, and the last column
      ' holds the mark that DG_Click toggles.
      If (DG.Item(DG.ColumnCount - 1, I).Value = "X" And Sel = True) Or Sel = False Then
        If DatabaseType = 0 Then
          ' Fills DS with this account's ACC_A row, which Add_To_Ti uses as Rows(0). DS is cleared
          ' at the end of each account.
          Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & Replace(DG.Item(1, I).Value & "", "'", "''") & "'", GSQLConnection)
          Adapt.Fill(DS, "ACC_A")
        ElseIf DatabaseType = 1 Then
          AAdapt = New OleDbDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & Replace(DG.Item(1, I).Value & "", "'", "''") & "'", AccessConnection)
          AAdapt.Fill(DS, "ACC_A")
        ElseIf DatabaseType = 2 Then
          MAdapt = New MySqlDataAdapter("SELECT * FROM ACC_A Where Code = '" & Replace(DG.Item(1, I).Value & "", "'", "''") & "'", MySQLConnection)
          MAdapt.Fill(DS, "ACC_A")
        End If

        ' Old-database entries are processed before current ones, so they get lower CN numbers and
        ' come first in the report's Number order.
        If LastPass = True Then
          If DatabaseType = 0 Then
            OldGSQLCmd = New SqlClient.SqlCommand("Select * From ACC_D_E WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "' And E_Code = '" & Replace(DG.Item(1, I).Value & "", "'", "''") & "'" & SPass & " Order By [E_Date], [NumB], [Number], [Num]", OldGSQLConnection)
            OldGDR = OldGSQLCmd.ExecuteReader
            DT1.Load(OldGDR)
            OldGDR.Close()
          ElseIf DatabaseType = 1 Then
            ' Access needs # around the dates, while the other back ends use quotes. All three
            ' format the dates with R_Date.
            OldAccessCmd = New OleDbCommand("Select * From ACC_D_E WHERE E_Date >= #" & Format(FDate.Value, R_Date) & "# And E_Date <= #" & Format(TDate.Value, R_Date) & "# And E_Code = '" & Replace(DG.Item(1, I).Value & "", "'", "''") & "'" & SPass & " Order By [E_Date], [NumB], [Number], [Num]", OldAccessConnection)
            OldAccessDR = OldAccessCmd.ExecuteReader
            DT1.Load(OldAccessDR)
            OldAccessDR.Close()
          ElseIf DatabaseType = 2 Then
            OldMySQLCmd = New MySqlCommand("Select * From ACC_D_E WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "' And E_Code = '" & Replace(DG.Item(1, I).Value & "", "'", "''") & "'" & SPass & " Order By E_Date, NumB, Number, Num", OldMySQLConnection)
            OldMyDR = OldMySQLCmd.ExecuteReader
            DT1.Load(OldMyDR)
            OldMyDR.Close()
          End If
          '--------- DT1.Rows(J)("NumDoc").ToString=0 (Not Invoice) ----- DT1.Rows(J)("NumDoc").ToString<>0 (Invoice) -----
          '------------------- Not Finshaied and No Invoice --------------------
          For J = 0 To DT1.Rows.Count - 1
            ' The first test that matches picks the case, so order matters. NumDoc 0 with Code ≤ 4
            ' or ≥ 11 goes to case 1. Any nonzero NumDoc goes to case 4 whatever its Code. Code
            ' 5–8 or 10 with Num ≤ 2 goes to case 2, Code 9 with Num ≤ 2 goes to case 3, and
            ' anything else is skipped. For example, Code 7, NumDoc 0, Num 1 goes to case 2, while
            ' Num 3 is skipped.
            If (((DT1.Rows(J)("Code").ToString <= 4) Or (DT1.Rows(J)("Code").ToString >= 11)) And DT1.Rows(J)("NumDoc").ToString = 0) Then
              Call Add_To_Ti(1, J, True)
            ElseIf DT1.Rows(J)("NumDoc").ToString <> 0 Then
              Call Add_To_Ti(4, J, True)
            ElseIf (((DT1.Rows(J)("Code").ToString >= 5 And DT1.Rows(J)("Code").ToString <= 8) Or DT1.Rows(J)("Code").ToString = 10) And DT1.Rows(J)("Num").ToString <= 2) Then
              Call Add_To_Ti(2, J, True)
            ElseIf DT1.Rows(J)("Code").ToString = 9 And DT1.Rows(J)("Num").ToString <= 2 Then
              Call Add_To_Ti(3, J, True)
            End If
            ' Lets the title's CN progress repaint. A button click during this run reaches MoveAC,
            ' which exits because Is_Moving is set.
            Application.DoEvents()
          Next
          DT1.Clear()
        End If
        '--------- DT1.Rows(J)("NumDoc").ToString=0 (Not Invoice) ----- DT1.Rows(J)("NumDoc").ToString<>0 (Invoice) -----
        If DatabaseType = 0 Then
          GSQLCmd = New SqlClient.SqlCommand("Select * From ACC_D_E WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "' And E_Code = '" & Replace(DG.Item(1, I).Value & "", "'", "''") & "'" & SPass & " Order By [E_Date], [NumB], [Number], [Num]", GSQLConnection)
          GDR = GSQLCmd.ExecuteReader
          DT1.Load(GDR)
          GDR.Close()
        ElseIf DatabaseType = 1 Then
          AccessCmd = New OleDbCommand("Select * From ACC_D_E WHERE E_Date >= #" & Format(FDate.Value, R_Date) & "# And E_Date <= #" & Format(TDate.Value, R_Date) & "# And E_Code = '" & Replace(DG.Item(1, I).Value & "", "'", "''") & "'" & SPass & " Order By [E_Date], [NumB], [Number], [Num]", AccessConnection)
          AccessDR = AccessCmd.ExecuteReader
          DT1.Load(AccessDR)
          AccessDR.Close()
        ElseIf DatabaseType = 2 Then
          MySQLCmd = New MySqlCommand("Select * From ACC_D_E WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "' And E_Code = '" & Replace(DG.Item(1, I).Value & "", "'", "''") & "'" & SPass & " Order By E_Date, NumB, Number, Num", MySQLConnection)
          MyDR = MySQLCmd.ExecuteReader
          DT1.Load(MyDR)
          MyDR.Close()
        End If
        '------------------- Not Finshaied and No Invoice --------------------
        For J = 0 To DT1.Rows.Count - 1
          ' Same classification as the Old pass, now for entries read from the current
          ' connections.
          If (((DT1.Rows(J)("Code").ToString <= 4) Or (DT1.Rows(J)("Code").ToString >= 11)) And DT1.Rows(J)("NumDoc").ToString = 0) Then
            Call Add_To_Ti(1, J, False)
          ElseIf DT1.Rows(J)("NumDoc").ToString <> 0 Then
            Call Add_To_Ti(4, J, False)
          ElseIf (((DT1.Rows(J)("Code").ToString >= 5 And DT1.Rows(J)("Code").ToString <= 8) Or DT1.Rows(J)("Code").ToString = 10) And DT1.Rows(J)("Num").ToString <= 2) Then
            Call Add_To_Ti(2, J, False)
          ElseIf DT1.Rows(J)("Code").ToString = 9 And DT1.Rows(J)("Num").ToString <= 2 Then
            Call Add_To_Ti(3, J, False)
          End If
          Application.DoEvents()
        Next
        DT1.Clear()
        ' Clearing DS here keeps Rows(0) pointing at the next account's row on the next pass.
        DS.Clear()
      End If
    Next
    Me.Text = "Special Account Statement ..."

    ' All three Old connections are closed, whatever DatabaseType is.
    If CheckBox1.Checked = True Then
      OldGSQLConnection.Close()
      OldAccessConnection.Close()
      OldMySQLConnection.Close()
    End If
    TDataRc.Close()
    dbTemp.Close()

    Me.Cursor = Cursors.Default
    '--------------------------------------
    '------------ Aame Statment -----------
    '--------------------------------------
    If dbTemp.State = 1 Then dbTemp.Close()
    ' Save and FrmAN2 in Report.mdb are emptied before the new run is written into them.
    dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0" & ";Data Source=" & Application.StartupPath & "\Report\Report.mdb")
    dbTemp.Execute("Delete * From [Save]")
    dbTemp.Execute("Delete * From FrmAN2")

    ' Save was just emptied, so Open_Rec is expected to return 0 and a single row with F_Date and
    ' T_Date is added.
    If Open_Rec(dbTemp, TDataRc, "Select * From [Save]") = 0 Then
      TDataRc.AddNew()
      TDataRc.Fields("FDate").Value = F_Date
      TDataRc.Fields("TDate").Value = T_Date
      TDataRc.Update()
    End If
    TDataRc.Close()
    dbTemp.Close()
    dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0" & ";Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
    ' Option5 keeps rows with nonzero Maden + Daen. Option6 keeps rows whose Rased differs from
    ' Maden + Daen; for example, Rased 1000, Maden 400 and Daen 0 is kept. Option7 keeps every
    ' row, since Number starts at 1. With none checked, FrmAN2 stays empty.
    If Option5.Checked = True Then
      dbTemp.Execute("INSERT INTO FrmAN2 IN '" & Application.StartupPath & "\Report\Report.mdb' SELECT * FROM [" & TTi & "] Where ([Maden] + [Daen]) <> 0 Order By [Number]")
    ElseIf Option6.Checked = True Then
      dbTemp.Execute("INSERT INTO FrmAN2 IN '" & Application.StartupPath & "\Report\Report.mdb' SELECT * FROM [" & TTi & "] Where ([Rased] - ([Maden] + [Daen])) <> 0 Order By [Number]")
    ElseIf Option7.Checked = True Then
      dbTemp.Execute("INSERT INTO FrmAN2 IN '" & Application.StartupPath & "\Report\Report.mdb' SELECT * FROM [" & TTi & "] Where [Number] > 0 Order By [Number]")
    End If
    ' The temp table is dropped once copied, so each run starts with a new table.
    dbTemp.Execute("Drop table [" & TTi & "]")
    dbTemp.Close()
    ' DataReportSet gets FrmAN2 and Save from Report.mdb, is printed, and is then cleared for the
    ' next run.
    ReportCon.Open()
    DataReportAdapter = New OleDbDataAdapter("SELECT * FROM [FrmAN2]", ReportCon)
    DataReportAdapter.Fill(DataReportSet, "FrmAN2")
    DataReportAdapter = New OleDbDataAdapter("SELECT * FROM [Save]", ReportCon)
    DataReportAdapter.Fill(DataReportSet, "Save")
    ReportCon.Close()

    '-----------
    Call ClassReportE.Print_Crystal(DataReportSet, 176, False)
    '-----------
    DataReportSet.Clear()
    ' Re-enables Flex_Ref and lets MoveAC run again.
    Is_Moving = False
  End Sub
  Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
    Me.Close()
  End Sub
  ''' <summary>
  ''' Set 101 tells FrmFilterE which field set to offer. TSFilter is replaced and the grid reloaded
  ''' only when the dialog leaves PassGo True.
  ''' </summary>
  Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
    '--- Filter Statement -----
    T_NumRec = 101
    FrmFilterE.ShowDialog(Me)
    If PassGo = True Then
      TSFilter = SFilter
      Call Flex_Ref()
    End If
    '--------------------------
  End Sub
  ''' <summary>
  ''' Statement for every grid row.
  ''' </summary>
  Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
    Call MoveAC(False)
  End Sub
  ''' <summary>
  ''' Statement for marked rows only.
  ''' </summary>
  Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click
    Call MoveAC(True)
  End Sub
  Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
    Call Flex_Ref()
  End Sub
  ''' <summary>
  ''' Enter in any of the four search boxes applies the filter.
  ''' </summary>
  Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown, SName.KeyDown, KindE.KeyDown, KindR.KeyDown
    If e.KeyCode = Keys.Enter Then Call Flex_Ref()
  End Sub
  Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
    Call Flex_Ref()
  End Sub
  ''' <summary>
  ''' Checked marks every ACC_A row matching the current SWhere &amp; TSFilter, while unchecked
  ''' clears every mark. The refresh then shows the marks in the last column.
  ''' </summary>
  Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
    If CheckBox3.Checked = True Then Call Data_UpDate("ACC_A", "[SSelect] = 'X'", SWhere & TSFilter) Else Call Data_UpDate("ACC_A", "[SSelect] = ''", "")
    Call Flex_Ref()
  End Sub
  ''' <summary>
  ''' Guarded because Load sets KindE.SelectedIndex before Is_SP turns True.
  ''' </summary>
  Private Sub Kind_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles KindE.SelectedIndexChanged, KindR.SelectedIndexChanged
    If Is_SP = True Then Call Flex_Ref()
  End Sub
  ''' <summary>
  ''' Enter opens FrmANE1 for the Number in column 0. The globals are set before the form is shown,
  ''' and Users_Check(10) chooses modeless or modal display.
  ''' </summary>
  Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
    On Error Resume Next
    If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
      ' Keeps Enter from moving the grid to the next row.
      e.SuppressKeyPress = True
      Dim F As New FrmANE1
      T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
      tCodeR = ""
      New_Edit(0) = Users_CheckL(2)
      Is_Save(0) = False
      GSearch(0) = ""
      If Users_Check(10) = True Then
        F.Show(Me)
      Else
        F.ShowDialog(Me)
      End If
      ' Is_Save(0) was reset to False above, so only a save made through this form triggers the
      ' reload.
      If Is_Save(0) = True Then Call Flex_Ref()
    End If
  End Sub
  ''' <summary>
  ''' Double-click opens the same record form as Enter, with the same setup.
  ''' </summary>
  Private Sub DG_MouseDoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DG.MouseDoubleClick
    On Error Resume Next
    If DG.RowCount = 0 Then Exit Sub
    Dim F As New FrmANE1
    T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
    tCodeR = ""
    New_Edit(0) = Users_CheckL(2)
    Is_Save(0) = False
    GSearch(0) = ""
    If Users_Check(10) = True Then
      F.Show(Me)
    Else
      F.ShowDialog(Me)
    End If
    If Is_Save(0) = True Then Call Flex_Ref()
  End Sub
  ''' <summary>
  ''' Toggles the mark both in ACC_A (by Number from column 0) and in the grid's last cell.
  ''' MoveAC(True) reads that cell, so the two must stay in step.
  ''' </summary>
  Private Sub DG_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DG.Click
    On Error Resume Next
    If DG.RowCount = 0 Then Exit Sub
    If DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "" Then
      Call Data_UpDate("ACC_A", "[SSelect] = 'X'", " Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value))
      DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "X"
    Else
      Call Data_UpDate("ACC_A", "[SSelect] = ''", " Where [Number] = " & Val(DG.Item(0, DG.CurrentRow.Index).Value))
      DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = ""
    End If
  End Sub
End Class
