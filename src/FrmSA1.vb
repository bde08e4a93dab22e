' Lists invoice headers from Stock_F in the grid DG, filtered by date range, text boxes, invoice
' kind (NoInv) and flag checkboxes, on SQL Server or Access depending on DatabaseType.
' Reading_Record builds the WHERE text into SWhere, and Flex_Ref runs the select and the sum query
' with SWhere plus TSFilter, binds the result to DT and DG, then calls S_Enabled to set the
' buttons. Get_Fields fills the parallel column lists that Flex_Size_Caption applies after each
' refresh. P03 reverses an invoice's stock and account effects before deleting its rows from seven
' tables, and P11 renumbers every invoice of the selected kind. Is_SP stays False during Load so
' that change events raised while controls are filled do not query early.
Imports System.Data
Imports System.Data.DataTable
Imports System.Data.OleDb
Imports System.Data.sqlClient
Public Class FrmSA1
    ''' <summary>
    ''' Holds the old GroupBox1 width, then the difference between the new and old width, inside the
    ''' resize handler.
    ''' </summary>
    Dim Xi As Integer
    ''' <summary>
    ''' Shared scratch DataSet for the delete, renumber and report handlers. Fill adds rows to an
    ''' existing table of the same name, so each handler clears DS between records.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Backs DG. Flex_Ref clears and reloads it rather than creating a new table.
    ''' </summary>
    Dim DT As New DataTable
    ''' <summary>
    ''' Width_List, Field_List, Caption1_List and Caption2_List are hidden parallel lists: entry i
    ''' in each one describes the same grid column.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Adapt As New SqlClient.SqlDataAdapter
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    Dim AAdapt As New OleDbDataAdapter
    ''' <summary>
    ''' Extra condition text from FrmFilter. It is appended right after SWhere, so it is either
    ''' empty or continues that condition.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' Built by Reading_Record and reused unchanged by the totals in P03 and by the P10 report, so
    ''' these match the rows last shown.
    ''' </summary>
    Dim SWhere As String
    ''' <summary>
    ''' Column list that Flex_Ref places after [Number] in its SELECT. It is passed to Read_Records
    ''' together with the column lists.
    ''' </summary>
    Dim STable As String
    ''' <summary>
    ''' Doubles each single quote so that the value can sit inside a '...' SQL literal, for example
    ''' ab'c becomes ab''c.
    ''' </summary>
    Private Function Sql_Text(ByVal S As String) As String
        Return Replace(S, "'", "''")
    End Function
    ''' <summary>
    ''' Writes the full WHERE clause into S1 ByRef. Each text box adds a Like '%text%' test, so an
    ''' empty box gives Like '%%', which matches any non-null value and still drops rows where that
    ''' column is null.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        ' True selects the SqlClient path: dates are quoted as strings. The Access path wraps them
        ' in # instead.
        If DatabaseType = True Then
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        Else
            S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        End If
        ' [CodeInv] < 3 limits rows to kinds 0, 1 and 2. The flag checks that follow can remove
        ' each of these kinds in turn.
        S1 = S1 & " And [Code] Like '%" & Replace(SCode.Text, "'", "''") & "%' And [Name] Like '%" & Replace(SName.Text, "'", "''") & "%' And [Note] Like '%" & Replace(Note.Text, "'", "''") & _
            "%' And [CCode] Like '%" & Replace(CCode.Text, "'", "''") & "%' And [Customer] Like '%" & Replace(Customer.Text, "'", "''") & "%' And [SalesMan] Like '%" & _
        Replace(SalesMan.Text, "'", "''") & "%' And [NumInv] Like '%" & Replace(NumInv.Text, "'", "''") & "%' And [CodeInv] < 3"
        ' An empty NoInv selection (the blank first item added in Load) adds no kind condition.
        If NoInv.Text <> "" Then S1 = S1 & " And [NoInv] = '" & NoInv.Text & "'"
        ' Flags 51, 61 and 71 each keep one CodeInv value. If all three are False, no row can
        ' match.
        If Users_CheckL(51) = False Then S1 = S1 & " And [CodeInv] <> 1"
        If Users_CheckL(61) = False Then S1 = S1 & " And [CodeInv] <> 0"
        If Users_CheckL(71) = False Then S1 = S1 & " And [CodeInv] <> 2"
        ' If any flag in the group is False, only rows with SP off are kept. SQL Server compares
        ' the bit column against the string 'False', while Access uses the bare literal.
        If (Users_CheckL(56) = False Or Users_CheckL(66) = False Or Users_CheckL(76) = False) And DatabaseType = True Then S1 = S1 & " And [SP] = 'False'"
        If (Users_CheckL(56) = False Or Users_CheckL(66) = False Or Users_CheckL(76) = False) And DatabaseType = False Then S1 = S1 & " And [SP] = False"

        If (Users_CheckL(57) = False Or Users_CheckL(67) = False Or Users_CheckL(77) = False) And DatabaseType = True Then S1 = S1 & " And [Send] = 'False'"
        If (Users_CheckL(57) = False Or Users_CheckL(67) = False Or Users_CheckL(77) = False) And DatabaseType = False Then S1 = S1 & " And [Send] = False"

        If (Users_CheckL(58) = False Or Users_CheckL(68) = False Or Users_CheckL(78) = False) And DatabaseType = True Then S1 = S1 & " And [Send] = 'True'"
        If (Users_CheckL(58) = False Or Users_CheckL(68) = False Or Users_CheckL(78) = False) And DatabaseType = False Then S1 = S1 & " And [Send] = True"

        If (Users_CheckL(60) = False Or Users_CheckL(70) = False Or Users_CheckL(80) = False) And DatabaseType = True Then S1 = S1 & " And [Audit] = 'False'"
        If (Users_CheckL(60) = False Or Users_CheckL(70) = False Or Users_CheckL(80) = False) And DatabaseType = False Then S1 = S1 & " And [Audit] = False"
        ' Checking CheckBox1 and CheckBox2 together asks for Send both True and False, so no rows
        ' match. CheckBox3 and CheckBox4 behave the same way for Audit.
        If CheckBox1.Checked = True And DatabaseType = True Then S1 = S1 & " And [Send] = 'True'"
        If CheckBox1.Checked = True And DatabaseType = False Then S1 = S1 & " And [Send] = True"
        If CheckBox2.Checked = True And DatabaseType = True Then S1 = S1 & " And [Send] = 'False'"
        If CheckBox2.Checked = True And DatabaseType = False Then S1 = S1 & " And [Send] = False"
        If CheckBox3.Checked = True And DatabaseType = True Then S1 = S1 & " And [Audit] = 'True'"
        If CheckBox3.Checked = True And DatabaseType = False Then S1 = S1 & " And [Audit] = True"
        If CheckBox4.Checked = True And DatabaseType = True Then S1 = S1 & " And [Audit] = 'False'"
        If CheckBox4.Checked = True And DatabaseType = False Then S1 = S1 & " And [Audit] = False"
        If CheckBox5.Checked = True And DatabaseType = True Then S1 = S1 & " And [SP] = 'True'"
        If CheckBox5.Checked = True And DatabaseType = False Then S1 = S1 & " And [SP] = True"
        ' Keeps only rows whose two amount columns differ.
        If CheckBox6.Checked = True Then S1 = S1 & " And [SolNet] <> [SolPay]"
        ' While Is_SP is False, the clause only matches Number 0.
        If Is_SP = False Then S1 = S1 & " And [Number] = 0"
    End Sub
    ''' <summary>
    ''' Resets all four lists, then seeds index 0 for [Number] with width "0" and blank captions.
    ''' This lines entry 0 up with the column Flex_Ref always selects first and hides that column.
    ''' Read_Records then appends the other columns for set 7, the same 7 that P02 and P08 pass as
    ''' T_NumRec.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        Field_List.Items.Add("Number") : Width_List.Items.Add("0") : Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
        Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 7)
    End Sub
    ''' <summary>
    ''' Loads the column lists before the first refresh, then sizes the form to the main window,
    ''' with a 20-pixel margin on each side.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Get_Fields()
        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        ' CheckBox5 is shown only when at least one of flags 56, 66 and 76 is True. These are the
        ' flags whose being False forces SP False in Reading_Record.
        CheckBox5.Visible = Users_CheckL(56) Or Users_CheckL(66) Or Users_CheckL(76)
    End Sub
    ''' <summary>
    ''' Layout is applied as a difference. For example, if GroupBox1 goes from 900 to 1000 wide, Xi
    ''' is 100, so the right-side labels and inputs move 100 right and the stretchable boxes grow by
    ''' 100. DG's height is recalculated from scratch instead.
    ''' </summary>
    Private Sub FrmSA1_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        Xi = GroupBox1.Width : GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi : DG.Width = DG.Width + Xi
        Label8.Left = Label8.Left + Xi : FDate.Left = FDate.Left + Xi
        Label7.Left = Label7.Left + Xi : TDate.Left = TDate.Left + Xi
        Label6.Left = Label6.Left + Xi : NoInv.Left = NoInv.Left + Xi
        Label2.Left = Label2.Left + Xi : NumInv.Left = NumInv.Left + Xi
        Label4.Left = Label4.Left + Xi : SCode.Left = SCode.Left + Xi
        SName.Width = SName.Width + Xi : Label5.Left = Label5.Left + Xi
        CCode.Left = CCode.Left + Xi : Customer.Width = Customer.Width + Xi
        Label1.Left = Label1.Left + Xi : SalesMan.Width = SalesMan.Width + Xi
        Label3.Left = Label3.Left + Xi : Note.Width = Note.Width + Xi
        SubTotal.Width = SubTotal.Width + Xi : DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        ' The count label and the total label each take a third of the SubTotal width.
        TQty.Width = SubTotal.Width / 3 : STotal.Width = SubTotal.Width / 3
    End Sub
    ''' <summary>
    ''' Sets the buttons from the user flags and the grid state, and the order matters. P08 is set
    ''' after the If, so its value from flag 0 replaces the False given when the grid is empty. The
    ''' last two lines disable P05 and P11 whenever no invoice kind is selected.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_CheckL(53) Or Users_CheckL(63) Or Users_CheckL(73)
        If DG.RowCount > 0 Then
            P11.Enabled = Users_CheckL(0)
            P03.Enabled = Users_CheckL(54) Or Users_CheckL(64) Or Users_CheckL(74)
            P04.Enabled = Users_CheckL(52) Or Users_CheckL(62) Or Users_CheckL(72)
            P06.Enabled = Users_CheckL(55) Or Users_CheckL(65) Or Users_CheckL(75)
            P09.Enabled = Users_CheckL(55) Or Users_CheckL(65) Or Users_CheckL(75)
            P10.Enabled = Users_CheckL(55) Or Users_CheckL(65) Or Users_CheckL(75)
        Else
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
            P11.Enabled = False
        End If
        P08.Enabled = Users_CheckL(0)
        If NoInv.Text = "" Then P05.Enabled = False
        If NoInv.Text = "" Then P11.Enabled = False
    End Sub
    ''' <summary>
    ''' Rebuilds the WHERE text, reloads DT, reapplies captions and widths, and recomputes the count
    ''' and SolNet total for the same filter.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        ' Skips work while Load is still filling controls and Is_SP is False.
        If Is_SP = False Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Call Reading_Record(SWhere)
        ' The grid is detached from DT before DT is cleared, and rebound after Load fills it
        ' again.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()
        If DatabaseType = True Then
            GSQLCmd = New SqlClient.SqlCommand("SELECT [Number], " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            ' S_Enabled runs after binding because it reads DG.RowCount.
            GDR.Close() : S_Enabled()
        Else
            AccessCmd = New OleDbCommand("SELECT [Number], " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close() : S_Enabled()
        End If
        ' Applies the column list, Caption2_List and widths to the grid. Entry 0 hides Number.
        Call Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)
        If DG.RowCount > 0 Then
            TQty.Text = "عدد الفواتير : " & CStr(DG.Rows.Count)
            If DatabaseType = True Then
                ' Sums SolNet with the same SWhere and TSFilter, so the total matches the listed
                ' rows. Sum over no rows gives NULL, so the empty case below writes 0 labels
                ' instead of querying.
                GSQLCmd.CommandText = "Select Sum([SolNet]) AS STotal From [Stock_F]" & SWhere & TSFilter
                GDR = GSQLCmd.ExecuteReader : GDR.Read()
                ' Rounds to Users_Digits places; for example 1234.5678 with 2 digits shows
                ' 1234.57.
                STotal.Text = "إجمالي الفواتير : " & Math.Round(GDR.Item("STotal"), Users_Digits)
                GDR.Close()
            Else
                AccessCmd.CommandText = "Select Sum([SolNet]) AS STotal From [Stock_F]" & SWhere & TSFilter
                AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
                STotal.Text = "إجمالي الفواتير : " & Math.Round(AccessDR.Item("STotal"), Users_Digits)
                AccessDR.Close()
            End If
        Else
            TQty.Text = "عدد الفواتير : 0"
            STotal.Text = "إجمالي الفواتير : 0"
        End If
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Runs for every formatted cell and resets the row styles so that rows alternate cyan and
    ''' white.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Cyan : DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' Escape closes the form and F5 refreshes the list.
    ''' </summary>
    Private Sub FrmSA1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close() _
        Else If e.KeyCode = Keys.F5 Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Order of steps: block refreshes, fill the kind list, salesmen and dates, size the form and
    ''' load the columns, pick a kind, then allow and run the first refresh.
    ''' </summary>
    Private Sub FrmSA1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Is_SP = False
        ' The leading blank item means "all kinds", because Reading_Record adds no NoInv condition
        ' for empty text. The other items are added in groups guarded by flags 61, 51 and 71, the
        ' same flags that exclude CodeInv 0, 1 and 2.
        NoInv.Items.Clear() : NoInv.Items.Add("")
        If Users_CheckL(61) = True Then NoInv.Items.Add("مبيعات")
        If Users_CheckL(61) = True Then NoInv.Items.Add("مر.مبيعات")
        If Users_CheckL(61) = True Then NoInv.Items.Add("مبيعات نقدية")
        If Users_CheckL(61) = True Then NoInv.Items.Add("مر.مبيعات نقدية")
        If Users_CheckL(51) = True Then NoInv.Items.Add("مشتريات")
        If Users_CheckL(51) = True Then NoInv.Items.Add("مر.مشتريات")
        If Users_CheckL(71) = True Then NoInv.Items.Add("إخراج")
        If Users_CheckL(71) = True Then NoInv.Items.Add("إدخال")
        If Users_CheckL(71) = True Then NoInv.Items.Add("إخراج أمانات")
        If Users_CheckL(71) = True Then NoInv.Items.Add("إدخال أمانات")
        Call Read_Text(SalesMan, "Stock_F", "SalesMan")
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F")
        ' Selects the first real kind when there is one. Otherwise NoInv stays blank.
        Call Auto_Size() : If NoInv.Items.Count > 1 Then NoInv.Text = NoInv.Items.Item(1)
        TSFilter = "" : Is_SP = True : Call Flex_Ref()
    End Sub
    Private Sub FrmSA1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Close()
    End Sub
    ''' <summary>
    ''' Opens the filter dialog for set 7. In a single-line If, every statement after Then is
    ''' conditional, so TSFilter is replaced and the list refreshed only when PassGo is True.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        T_NumRec = 7 : FrmFilter.ShowDialog(Me)
        If PassGo = True Then TSFilter = SFilter : Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' For each selected grid row, loads the invoice header, its lines and its linked Stock_J rows,
    ''' reverses their effects, then deletes the invoice from the stock and account tables.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        On Error Resume Next
        ' Users_Check(1) decides whether to ask first; otherwise vbYes is assumed. The default
        ' button is No.
        If Users_Check(1) = True Then T_NumRec = MsgBox("هل أنت متأكد من الحذف ؟", vbCritical + vbYesNo + vbDefaultButton2, STitle) Else T_NumRec = vbYes
        If T_NumRec <> vbYes Then Exit Sub
        Me.Cursor = Cursors.WaitCursor : Call Open_Net()
        Dim row As DataGridViewRow, i As Integer
        For Each row In DG.SelectedRows
            ' Column 0 is the hidden Number key of the Stock_F row.
            T_NumRec = DG.Item(0, row.Index).Value
            If DatabaseType = True Then
                Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_F] Where [Number] = " & T_NumRec, GSQLConnection)
                Call Adapt.Fill(DS, "Stock_F")
                Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_G] Where [Number] = " & T_NumRec & " Order By [Num]", GSQLConnection)
                Call Adapt.Fill(DS, "Stock_G")
                Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_J] Where [NumInv] = " & T_NumRec & " And [NumDoc] <> 0", GSQLConnection)
                Call Adapt.Fill(DS, "Stock_J")
            Else
                AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_F] Where [Number] = " & T_NumRec, AccessConnection)
                Call AAdapt.Fill(DS, "Stock_F")
                AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_G] Where [Number] = " & T_NumRec & " Order By [Num]", AccessConnection)
                Call AAdapt.Fill(DS, "Stock_G")
                AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_J] Where [NumInv] = " & T_NumRec & " And [NumDoc] <> 0", AccessConnection)
                Call AAdapt.Fill(DS, "Stock_J")
            End If
            ' An invoice with Stock_J rows where NumDoc is not 0 is skipped. DS is cleared first
            ' so that the next iteration's Fill starts empty.
            If DS.Tables("Stock_J").Rows.Count > 0 Then
                MsgBox("لا تستطيع حذف هذه الفاتورة لارتباطها بأوراق مالية", MsgBoxStyle.Exclamation, STitle)
                DS.Clear() : Application.DoEvents() : GoTo Ryd
            End If
            ' NumRec links the header to its ACC_D and ACC_E rows, which are deleted below by this
            ' value.
            tNumInv = DS.Tables("Stock_F").Rows(0)("NumRec").ToString
            ' Lines with an empty TypeE are reversed through Remove_Items_Balance, with the
            ' header's money and totals. Other lines go through Remove_Items_Gather, with the
            ' line's Gather flag.
            For i = 0 To DS.Tables("Stock_G").Rows.Count - 1
                If DS.Tables("Stock_G").Rows(i)("TypeE").ToString = "" Then
                    Remove_Items_Balance(DS.Tables("Stock_F").Rows(0)("NoInv").ToString, _
                                         DS.Tables("Stock_F").Rows(0)("Money").ToString, CDbl(DS.Tables("Stock_F").Rows(0)("SolM").ToString), _
                                         CDbl(DS.Tables("Stock_F").Rows(0)("Total").ToString), CDbl(DS.Tables("Stock_F").Rows(0)("SolOther").ToString), _
                                         CDbl(DS.Tables("Stock_F").Rows(0)("SolH").ToString), CBool(DS.Tables("Stock_F").Rows(0)("Send").ToString), _
                                         DS.Tables("Stock_G").Rows(i)("Code").ToString, DS.Tables("Stock_G").Rows(i)("Stock").ToString, _
                                         DS.Tables("Stock_G").Rows(i)("Mensure").ToString, DS.Tables("Stock_G").Rows(i)("Color").ToString, _
                                         DS.Tables("Stock_G").Rows(i)("Type").ToString, CDbl(DS.Tables("Stock_G").Rows(i)("Qty").ToString), _
                                         CDbl(DS.Tables("Stock_G").Rows(i)("Total").ToString), CDbl(DS.Tables("Stock_G").Rows(i)("SolRet").ToString))
                Else
                    Remove_Items_Gather(DS.Tables("Stock_F").Rows(0)("NoInv").ToString, _
                                        DS.Tables("Stock_F").Rows(0)("Money").ToString, CDbl(DS.Tables("Stock_F").Rows(0)("SolM").ToString), _
                                        CBool(DS.Tables("Stock_F").Rows(0)("Send").ToString), DS.Tables("Stock_G").Rows(i)("Code").ToString, _
                                        DS.Tables("Stock_G").Rows(i)("Stock").ToString, DS.Tables("Stock_G").Rows(i)("Mensure").ToString, _
                                        DS.Tables("Stock_G").Rows(i)("Color").ToString, DS.Tables("Stock_G").Rows(i)("Type").ToString, _
                                        CDbl(DS.Tables("Stock_G").Rows(i)("Qty").ToString), CDbl(DS.Tables("Stock_G").Rows(i)("Total").ToString), _
                                        CBool(DS.Tables("Stock_G").Rows(i)("Gather").ToString))
                End If
            Next
            ' Only sent invoices have account entries to reverse. Each ACC_E row is replayed with
            ' its amount negated: for example, Maden 150 gives Make_HR(-150, SolM, Money, True,
            ' Code), and a zero Maden uses the negated Daen with False.
            If CBool(DS.Tables("Stock_F").Rows(0)("Send").ToString) = True Then
                If DatabaseType = True Then
                    Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & tNumInv & " Order By [Num]", GSQLConnection)
                    Call Adapt.Fill(DS, "ACC_E")
                Else
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & tNumInv & " Order By [Num]", AccessConnection)
                    Call AAdapt.Fill(DS, "ACC_E")
                End If
                For i = 0 To DS.Tables("ACC_E").Rows.Count - 1
                    If Val(DS.Tables("ACC_E").Rows(i)("Maden").ToString) <> 0 Then
                        Make_HR(-Val(DS.Tables("ACC_E").Rows(i)("Maden").ToString), Val(DS.Tables("ACC_E").Rows(i)("SolM").ToString), DS.Tables("ACC_E").Rows(i)("Money").ToString, True, DS.Tables("ACC_E").Rows(i)("Code").ToString)
                        Make_HR_A(-Val(DS.Tables("ACC_E").Rows(i)("Maden").ToString), Val(DS.Tables("ACC_E").Rows(i)("SolM").ToString), DS.Tables("ACC_E").Rows(i)("Money").ToString, True, DS.Tables("ACC_E").Rows(i)("CCode").ToString)
                    Else
                        Make_HR(-Val(DS.Tables("ACC_E").Rows(i)("Daen").ToString), Val(DS.Tables("ACC_E").Rows(i)("SolM").ToString), DS.Tables("ACC_E").Rows(i)("Money").ToString, False, DS.Tables("ACC_E").Rows(i)("Code").ToString)
                        Make_HR_A(-Val(DS.Tables("ACC_E").Rows(i)("Daen").ToString), Val(DS.Tables("ACC_E").Rows(i)("SolM").ToString), DS.Tables("ACC_E").Rows(i)("Money").ToString, False, DS.Tables("ACC_E").Rows(i)("CCode").ToString)
                    End If
                Next
                DS.Tables("ACC_E").Clear()
            End If
            ' The deletes come after the reversals because those read the rows first. The account
            ' tables are keyed by tNumInv and the stock tables by T_NumRec.
            Call Data_Delete("ACC_D", " Where [Number] = " & tNumInv)
            Call Data_Delete("ACC_E", " Where [Number] = " & tNumInv)
            Call Data_Delete("Stock_D", " Where [NumInv] = " & T_NumRec)
            Call Data_Delete("Stock_F", " Where [Number] = " & T_NumRec)
            Call Data_Delete("Stock_G", " Where [Number] = " & T_NumRec)
            Call Data_Delete("Stock_I", " Where [Number] = " & T_NumRec)
            Call Data_Delete("Stock_J", " Where [NumInv] = " & T_NumRec)
            ' Clears DS for the next invoice and removes the grid row, so the display matches
            ' without a full requery.
            DS.Clear() : Application.DoEvents() : DG.Rows.RemoveAt(row.Index)
Ryd:    Next
        ' The totals reuse GSQLCmd or AccessCmd, which are still set from the last Flex_Ref, with
        ' the unchanged SWhere and TSFilter.
        Me.Cursor = Cursors.Default : S_Enabled() : Call Close_Net()
        If DG.RowCount > 0 Then
            TQty.Text = "عدد الفواتير : " & CStr(DG.Rows.Count)
            If DatabaseType = True Then
                GSQLCmd.CommandText = "Select Sum([SolNet]) AS STotal From [Stock_F]" & SWhere & TSFilter
                GDR = GSQLCmd.ExecuteReader : GDR.Read()
                STotal.Text = "إجمالي الفواتير : " & Math.Round(GDR.Item("STotal"), Users_Digits)
                GDR.Close()
            Else
                AccessCmd.CommandText = "Select Sum([SolNet]) AS STotal From [Stock_F]" & SWhere & TSFilter
                AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
                STotal.Text = "إجمالي الفواتير : " & Math.Round(AccessDR.Item("STotal"), Users_Digits)
                AccessDR.Close()
            End If
        Else
            TQty.Text = "عدد الفواتير : 0"
            STotal.Text = "إجمالي الفواتير : 0"
        End If
    End Sub
    ''' <summary>
    ''' Also handles a double click on the grid. It opens FrmSN1 on the current row's Number,
    ''' passing edit permission through New_Edit(9).
    ''' </summary>
    Private Sub P04_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim FSN1 As New FrmSN1
        Is_Save(9) = False : tNoInv = NoInv.Text : DG.Focus()
        New_Edit(9) = P04.Enabled : T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        ' With Show, control returns at once, so the Is_Save(9) check runs while the editor is
        ' still open. With ShowDialog, it runs after the editor closes.
        If Users_Check(10) = True Then FSN1.Show(Me) Else FSN1.ShowDialog(Me)
        If Is_Save(9) = True Then Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Opens FrmSN1 for a new invoice: T_NumRec 0 and New_Edit(9) True, with the selected kind
    ''' passed through tNoInv.
    ''' </summary>
    Private Sub P05_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim FSN1 As New FrmSN1
        Is_Save(9) = False : tNoInv = NoInv.Text : New_Edit(9) = True : T_NumRec = 0
        If Users_Check(10) = True Then FSN1.Show(Me) Else FSN1.ShowDialog(Me)
        If Is_Save(9) = True Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Prints the grid with the current count and total text as the footer.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P06.Click
        Header = "* قائمة فواتير المواد اليومية *" : Footer = TQty.Text & "    " & STotal.Text
        Call ClassPrinter.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' After the column setup dialog is accepted, the column lists are reloaded before the refresh,
    ''' so that changed columns appear.
    ''' </summary>
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 7 : FrmFixed.ShowDialog(Me)
        If PassGo = True Then Get_Fields() : Flex_Ref()
    End Sub
    ''' <summary>
    ''' FilterIndex 1 is the xlsx entry and 2 the xls entry, and it is passed through to
    ''' Create_Excel_File. FileName is reset first, so it stays empty when the dialog is cancelled.
    ''' </summary>
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        FrmMain.SaveFileDialog1.Filter = "Excel 2007 Workbook (*.xlsx) | *.xlsx|Excel 97-2003 Workbook (*.xls) | *.xls"
        FrmMain.SaveFileDialog1.FileName = "" : FrmMain.SaveFileDialog1.Title = "Save As ..." : FrmMain.SaveFileDialog1.InitialDirectory = ""
        FrmMain.SaveFileDialog1.ValidateNames = False : FrmMain.SaveFileDialog1.ShowDialog()
        Me.Cursor = Cursors.WaitCursor
        If FrmMain.SaveFileDialog1.FileName <> "" Then Call Create_Excel_File(FrmMain.SaveFileDialog1.FileName, DG, FrmMain.SaveFileDialog1.FilterIndex)
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Fills Stock_F_G with the same filter and ordering as the grid and prints report 53. DS is
    ''' cleared afterwards so the next Fill starts empty.
    ''' </summary>
    Private Sub P10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P10.Click
        If DatabaseType = True Then
            Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM Stock_F_G" & SWhere & TSFilter & " Order By [Date], [NumB]", GSQLConnection)
            Call Adapt.Fill(DS, "Stock_F_G")
        Else
            AAdapt = New OleDbDataAdapter("SELECT * FROM Stock_F_G" & SWhere & TSFilter & " Order By [Date], [NumB]", AccessConnection)
            Call AAdapt.Fill(DS, "Stock_F_G")
        End If
        Call ClassReport.Print_Crystal(DS, 53, True) : DS.Clear()
    End Sub
    ''' <summary>
    ''' Renumbers every Stock_F row of the selected kind in Date, NumB order and rewrites the linked
    ''' account header and entry notes. The date, text and flag filters are ignored.
    ''' </summary>
    Private Sub P11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P11.Click
        On Error Resume Next
        If MsgBox("إنتبه ! أنت على وشك ترقيم لا يمكنك الرجوع عنه ، فهل أنت متأكد من الترقيم ؟", vbExclamation + vbYesNo + vbDefaultButton2, STitle) = vbNo Then Exit Sub
        ' tCount is the 1-based position in that order and becomes each invoice's new NumB.
        Dim i As Integer, j As Integer, tNum As String = "", Ti As Integer, tCount As Integer
        Me.Cursor = Cursors.WaitCursor : Call Open_Net() : tCount = 1
        If DatabaseType = True Then
            Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_F] Where [NoInv] = '" & NoInv.Text & "' Order By [Date], [NumB]", GSQLConnection)
            Call Adapt.Fill(DS, "Stock_F")
        Else
            AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_F] Where [NoInv] = '" & NoInv.Text & "' Order By [Date], [NumB]", AccessConnection)
            Call AAdapt.Fill(DS, "Stock_F")
        End If
        For i = 0 To DS.Tables("Stock_F").Rows.Count - 1
            ' If Users_Check(4) is True, the visible number becomes the position (for example, the
            ' third invoice gets "3"). Otherwise the existing NumInv is kept.
            If Users_Check(4) = True Then tNum = CStr(tCount) Else tNum = DS.Tables("Stock_F").Rows(i)("NumInv").ToString
            If DatabaseType = True Then
                Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_D] Where [Number] = " & DS.Tables("Stock_F").Rows(i)("NumRec").ToString, GSQLConnection)
                Call Adapt.Fill(DS, "ACC_D")
                Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & DS.Tables("Stock_F").Rows(i)("NumRec").ToString & " Order By [Num]", GSQLConnection)
                Call Adapt.Fill(DS, "ACC_E")
            Else
                AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_D] Where [Number] = " & DS.Tables("Stock_F").Rows(i)("NumRec").ToString, AccessConnection)
                Call AAdapt.Fill(DS, "ACC_D")
                AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & DS.Tables("Stock_F").Rows(i)("NumRec").ToString & " Order By [Num]", AccessConnection)
                Call AAdapt.Fill(DS, "ACC_E")
            End If
            ' With no ACC_D header yet, a NumB is reserved, an empty ACC_D row is created, and the
            ' row is filled from the invoice. Code is CodeInv + 5, so CodeInv 2 gives Code 7.
            If DS.Tables("ACC_D").Rows.Count = 0 Then
                Call Read_NumB_ACC_D(NoInv.Text, Ti, TTi)
                tNumInv = Add_Rec_Empty(12, "ACC_D")
                Call Data_UpDate("ACC_D", "[NumB] = " & Ti & ", [NumRec] = '" & Sql_Text(tNum) & "', [Date] = '" & Format(CDate(DS.Tables("Stock_F").Rows(i)("Date").ToString), S_Date) & _
                                          "', [NumInv] = " & DS.Tables("Stock_F").Rows(i)("Number").ToString & ", [Code] = " & Val(DS.Tables("Stock_F").Rows(i)("CodeInv").ToString) + 5 & _
                                          ", [NoInv] = '" & Sql_Text(DS.Tables("Stock_F").Rows(i)("NoInv").ToString) & "', [NoInvE] = '" & Sql_Text(DS.Tables("Stock_F").Rows(i)("NoInvE").ToString) & "', [Money] = '" & _
                                          Sql_Text(DS.Tables("Stock_F").Rows(i)("Money").ToString) & "', [RMoney] = '" & Sql_Text(DS.Tables("Stock_F").Rows(i)("RMoney").ToString) & "', [SolM] = " & _
                                          DS.Tables("Stock_F").Rows(i)("SolM").ToString & ", [Note] = '" & Sql_Text(DS.Tables("Stock_F").Rows(i)("Note").ToString) & "', [SSend] = '" & _
                                          Sql_Text(DS.Tables("Stock_F").Rows(i)("SSend").ToString) & "', [SSendE] = '" & Sql_Text(DS.Tables("Stock_F").Rows(i)("SSendE").ToString) & "', [SP] = " & _
                                          Change_To_String(CBool(DS.Tables("Stock_F").Rows(i)("SP").ToString)) & ", [Audit] = " & Change_To_String(CBool(DS.Tables("Stock_F").Rows(i)("Audit").ToString)) & _
                                          ", [Send] = " & Change_To_String(CBool(DS.Tables("Stock_F").Rows(i)("Send").ToString)), " Where [Number] = " & tNumInv)
            Else
                ' If the header exists, only its number text and Note are updated, and its key is
                ' kept.
                tNumInv = DS.Tables("Stock_F").Rows(i)("NumRec").ToString
                Call Data_UpDate("ACC_D", "[NumRec] = '" & Sql_Text(tNum) & "', [Note] = '" & Sql_Text(DS.Tables("Stock_F").Rows(i)("Note").ToString) & "'", " Where [Number] = " & tNumInv)
            End If
            T_NumRec = DS.Tables("Stock_F").Rows(i)("Number").ToString
            ' Writes the new sequence, number and ACC_D link back to the invoice.
            Call Data_UpDate("Stock_F", "[NumB] = " & tCount & ", [NumInv] = '" & Sql_Text(tNum) & "', [NumRec] = " & tNumInv, " Where [Number] = " & T_NumRec)
            ' Entry notes are rebuilt by Num: 1 and 2 use the invoice wording, 3 and 4 the
            ' discount wording, 5 and 6 the cash-payment wording, and 7 only when Users_Check(17)
            ' is True. Other Num values are left unchanged.
            For j = 0 To DS.Tables("ACC_E").Rows.Count - 1
                If CDbl(DS.Tables("ACC_E").Rows(j)("Num").ToString) = 1 Then
                    gStr1 = NoInv.Text & " بالفاتورة رقم " & tNum
                    Call Data_UpDate("ACC_E", "[Note] = '" & Sql_Text(gStr1) & "'", " Where [Number] = " & tNumInv & " And [Num] = 1")
                Else
                    If CDbl(DS.Tables("ACC_E").Rows(j)("Num").ToString) = 2 Then
                        gStr1 = NoInv.Text & " بالفاتورة رقم " & tNum
                        Call Data_UpDate("ACC_E", "[Note] = '" & Sql_Text(gStr1) & "'", " Where [Number] = " & tNumInv & " And [Num] = 2")
                    Else
                        If CDbl(DS.Tables("ACC_E").Rows(j)("Num").ToString) = 3 Then
                            gStr1 = "حسم عن فاتورة " & NoInv.Text & " رقم " & tNum
                            Call Data_UpDate("ACC_E", "[Note] = '" & Sql_Text(gStr1) & "'", " Where [Number] = " & tNumInv & " And [Num] = 3")
                        Else
                            If CDbl(DS.Tables("ACC_E").Rows(j)("Num").ToString) = 4 Then
                                gStr1 = "حسم عن فاتورة " & NoInv.Text & " رقم " & tNum
                                Call Data_UpDate("ACC_E", "[Note] = '" & Sql_Text(gStr1) & "'", " Where [Number] = " & tNumInv & " And [Num] = 4")
                            Else
                                If CDbl(DS.Tables("ACC_E").Rows(j)("Num").ToString) = 5 Then
                                    gStr1 = "دفعة نقدية عن فاتورة " & NoInv.Text & " رقم " & tNum
                                    Call Data_UpDate("ACC_E", "[Note] = '" & Sql_Text(gStr1) & "'", " Where [Number] = " & tNumInv & " And [Num] = 5")
                                Else
                                    If CDbl(DS.Tables("ACC_E").Rows(j)("Num").ToString) = 6 Then
                                        gStr1 = "دفعة نقدية عن فاتورة " & NoInv.Text & " رقم " & tNum
                                        Call Data_UpDate("ACC_E", "[Note] = '" & Sql_Text(gStr1) & "'", " Where [Number] = " & tNumInv & " And [Num] = 6")
                                    Else
                                        If CDbl(DS.Tables("ACC_E").Rows(j)("Num").ToString) = 7 And Users_Check(17) = True Then
                                            gStr1 = "ضريبة القيمة المضافة عن فاتورة " & NoInv.Text & " رقم " & tNum
                                            Call Data_UpDate("ACC_E", "[Note] = '" & Sql_Text(gStr1) & "'", " Where [Number] = " & tNumInv & " And [Num] = 7")
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Next
            ' Clears the per-invoice tables so that the next Fill does not stack rows onto the
            ' previous ones.
            DS.Tables("ACC_D").Clear() : DS.Tables("ACC_E").Clear()
            Application.DoEvents() : tCount = tCount + 1
        Next
        ' Reloads the grid so the new numbers show, then closes the connection.
        DS.Clear() : Call Flex_Ref() : Call Close_Net() : Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' A selection change in SalesMan or NoInv refreshes the list, except during Load.
    ''' </summary>
    Private Sub SalesMan_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SalesMan.SelectedIndexChanged, NoInv.SelectedIndexChanged
        If Is_SP = False Then Exit Sub Else Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Typing in these filter boxes does not query; Enter runs the refresh.
    ''' </summary>
    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Customer.KeyDown, CCode.KeyDown, NumInv.KeyDown, SName.KeyDown, SalesMan.KeyDown, SCode.KeyDown, FDate.KeyDown, TDate.KeyDown, Note.KeyDown
        If e.KeyCode = Keys.Enter Then Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Any checkbox change refreshes the list at once.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged, CheckBox1.CheckedChanged, CheckBox4.CheckedChanged, CheckBox3.CheckedChanged, CheckBox5.CheckedChanged, CheckBox6.CheckedChanged
        Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Enter on the grid opens the current invoice like P04. SuppressKeyPress keeps the grid from
    ''' also moving to the next row.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True : Dim FSN1 As New FrmSN1
            New_Edit(9) = P04.Enabled : Is_Save(9) = False : tNoInv = NoInv.Text : T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
            If Users_Check(10) = True Then FSN1.Show(Me) Else FSN1.ShowDialog(Me)
            If Is_Save(9) = True Then Call Flex_Ref()
        End If
    End Sub
End Class
