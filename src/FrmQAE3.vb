' Lists vouchers by joining ACC_D_E with Stock_D rows, filters them by date range, search boxes,
' check boxes and user permissions, and runs commands on the listed rows. Me_Load reads the
' voucher settings into Cash_Rec, fills the combo boxes and labels, then sets Is_SP and calls
' Flex_Ref. Flex_Ref rebuilds the WHERE text through Reading_Record, binds the query result to DG
' and refreshes the count and totals. SWhere and TSFilter keep the last filter, so the totals,
' delete, print and report steps query the same rows the list shows. Edit and new open FrmQNE3
' through shared globals (tNoInv, tCodeInv, T_UUID, New_Edit(12), Is_Save(12)) and reload the list
' when Is_Save(12) comes back True.
Imports System.Windows.Forms.DataGridView

Public Class FrmQAE3
    ''' <summary>
    ''' Holds the voucher number built for each row in P11_Click.
    ''' </summary>
    Dim S As String = ""
    ''' <summary>
    ''' Voucher key taken from Cash_Rec.Shortcut1 in Me_Load; every list query requires [NoInv] to
    ''' equal it.
    ''' </summary>
    Dim NoInv As String
    ''' <summary>
    ''' Colour text parsed in DG_CellFormatting; its characters 0-2, 5-7 and 10-12 must be digits.
    ''' </summary>
    Dim SColor As String
    Dim MeText As String
    Dim DS As New DataSet
    Dim CodeInv As Integer
    Dim DT As New DataTable
    Dim Cash_Rec As Cash_Recs
    ''' <summary>
    ''' Stays False while Me_Load fills controls, so change handlers and Flex_Ref do nothing until
    ''' setup ends.
    ''' </summary>
    Dim Is_SP As Boolean = False
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' Extra condition text from FrmFilterE, appended after SWhere in every query; empty until P02
    ''' sets it.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' Last WHERE text built by Reading_Record, reused by totals, delete and report queries.
    ''' </summary>
    Dim SWhere As String
    ''' <summary>
    ''' Passed to Read_Records and then used as the column list after [UUID] in the list query.
    ''' </summary>
    Dim STable As String

    ''' <summary>
    ''' Fills captions and tooltips from TVoucher03 and LCommand entries; some buttons use one entry
    ''' for the text and another for the tooltip.
    ''' </summary>
    Private Sub C_Labels()

        SetDoubleBuffered(DG)

        Label3.Text = TVoucher03(1) & " : "
        Label4.Text = TVoucher03(2) & " : "
        Label7.Text = TVoucher03(3) & " : "
        Label1.Text = TVoucher03(4) & " : "
        Label6.Text = TVoucher03(5) & " : "
        Label10.Text = TVoucher03(6) & " : "
        Label8.Text = TVoucher03(7) & " : "
        Label2.Text = TVoucher03(8) & " : "
        Label5.Text = TVoucher03(9) & " : "
        Label9.Text = TVoucher03(10) & " : "
        Label11.Text = TVoucher03(11) & " : "
        Label12.Text = TVoucher03(12) & " : "


        CheckBox1.Text = TVoucher03(13)
        CheckBox2.Text = TVoucher03(14)
        CheckBox3.Text = TVoucher03(15)
        CheckBox4.Text = TVoucher03(16)
        CheckBox5.Text = TVoucher03(17)

        TQty.ToolTipText = TVoucher03(18)
        Maden.ToolTipText = TVoucher03(19)
        Daen.ToolTipText = TVoucher03(20)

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
        P10.Text = LCommand(17)
        P10.ToolTipText = LCommand(18)
        P11.Text = LCommand(75)
        P11.ToolTipText = LCommand(78)

    End Sub

    ''' <summary>
    ''' Doubles each single quote so typed text stays inside its SQL literal, e.g. a'b becomes a''b.
    ''' </summary>
    Private Function Sql_Text(ByVal Value As String) As String
        Return Replace(Value, "'", "''")
    End Function

    ''' <summary>
    ''' Builds the whole WHERE clause into S1 from the form's filter controls. Each text box becomes
    ''' a Like '%text%' match, so an empty box matches every non-null value. The added conditions
    ''' are joined with And, so two opposite boxes both checked (CheckBox1 and CheckBox2) leave no
    ''' rows.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)

        On Error Resume Next

        ' Type 1 uses #date# literals; the other types use quoted dates.
        If DatabaseType = 1 Then
            S1 = " Where E_Date Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "#"
        Else
            S1 = " Where E_Date Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        End If

        S1 &= " And [NumRec] Like '%" & Sql_Text(SNumRec.Text) & "%'" &
                               " And (E_Code Like '%" & Sql_Text(SName.Text) & "%'" &
                               " Or [Name] Like '%" & Sql_Text(SName.Text) & "%')" &
                               " And ([CCode] Like '%" & Sql_Text(Customer.Text) & "%'" &
                               " Or [Customer] Like '%" & Sql_Text(Customer.Text) & "%') " &
                               " And ([Note] Like '%" & Sql_Text(Note.Text) & "%'" &
                               " Or E_Note Like '%" & Sql_Text(Note.Text) & "%')" &
                               " And [CodeD] Like '%" & Sql_Text(CodeD.Text) & "%'" &
                               " And [SNumDoc] Like '%" & Sql_Text(SNumDoc.Text) & "%'" &
                               " And Stock_D.CodeB Like '%" & Sql_Text(D_CodeB.Text) & "%'" &
                               " And Stock_D.Money Like '%" & Sql_Text(D_Money.Text) & "%'" &
                               " And Stock_D.CodeA = 'AA'" &
                               " And [NoInv] = '" & NoInv & "'" &
                               SSP(3)
        ' An empty Money or NameD choice adds no condition, so all values are kept.
        If Money.Text <> "" Then
            S1 &= " And E_Money = '" & Sql_Text(Money.Text) & "'"
        End If
        If NameD.Text <> "" Then
            S1 &= " And [NameD] = '" & Sql_Text(NameD.Text) & "'"
        End If

        ' Without permission 40 the rows are limited: to the user's own part or an empty part when
        ' no part filter is set, otherwise to Filter_Parts(2). With permission 40 no part
        ' condition is added.
        If Filter_Parts(2) = "" And Not Users_CheckL(40) Then
            S1 &= " And (NameD = '" & Sql_Text(Users_PartName) & "' Or NameD = '')"
        Else
            If Not Users_CheckL(40) Then
                S1 &= Filter_Parts(2)
            End If
        End If

        ' Users missing permission 37 see only unsent rows, and users missing 38 only sent rows.
        If Not Users_CheckL(37) And DatabaseType <> 1 Then
            S1 &= " And [Send] = 'False'"
        End If
        If Not Users_CheckL(37) And DatabaseType = 1 Then
            S1 &= " And [Send] = False"
        End If

        If Not Users_CheckL(38) And DatabaseType <> 1 Then
            S1 &= " And [Send] = 'True'"
        End If
        If Not Users_CheckL(38) And DatabaseType = 1 Then
            S1 &= " And [Send] = True"
        End If

        If CheckBox1.Checked And DatabaseType <> 1 Then
            S1 &= " And [Send] = 'True'"
        End If
        If CheckBox1.Checked And DatabaseType = 1 Then
            S1 &= " And [Send] = True"
        End If

        If CheckBox2.Checked And DatabaseType <> 1 Then
            S1 &= " And [Send] = 'False'"
        End If
        If CheckBox2.Checked And DatabaseType = 1 Then
            S1 &= " And [Send] = False"
        End If

        If CheckBox3.Checked And DatabaseType <> 1 Then
            S1 &= " And [Audit] = 'True'"
        End If
        If CheckBox3.Checked And DatabaseType = 1 Then
            S1 &= " And [Audit] = True"
        End If

        If CheckBox4.Checked And DatabaseType <> 1 Then
            S1 &= " And [Audit] = 'False'"
        End If
        If CheckBox4.Checked And DatabaseType = 1 Then
            S1 &= " And [Audit] = False"
        End If

        If CheckBox5.Checked And DatabaseType <> 1 Then
            S1 &= " And [SP] = 'True'"
        End If
        If CheckBox5.Checked And DatabaseType = 1 Then
            S1 &= " And [SP] = True"
        End If

        ' With no document number typed, only rows whose [Num] is 1 are listed.
        If SNumDoc.Text = "" Then
            S1 &= " And [Num] = 1"
        End If

        If Not Is_SP Then
            S1 &= " And [Number] = 0"
        End If

        ' Types other than 1 run the finished text through Replace_Sql; type 1 keeps it as built.
        If DatabaseType <> 1 Then
            S1 = Replace_Sql(S1)
        End If

    End Sub

    ''' <summary>
    ''' Clears the five parallel lists and seeds index 0 of each for the UUID column, width 0. That
    ''' column is the first one selected in Flex_Ref. Read_Records then adds the rest for set 112,
    ''' so index n in every list refers to the same column.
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

        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 112)

    End Sub

    ''' <summary>
    ''' Read_TVoucher(3) runs before C_Labels, which reads TVoucher03 entries; Get_Fields must run
    ''' before the first Flex_Ref.
    ''' </summary>
    Private Sub Auto_Size()

        Read_TVoucher(3)

        C_Labels()
        Get_Fields()

        ' Sizes the form 20 pixels inside the main window on each side.
        Top = 20 : Left = 20
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40

        TSFilter = ""
        CheckBox5.Visible = Users_CheckL(36)

    End Sub

    ''' <summary>
    ''' Splits SubTotal's width into three equal parts for the count and the two totals, e.g. 600
    ''' gives 200 each.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged

        TQty.Width = SubTotal.Width / 3
        Daen.Width = SubTotal.Width / 3
        Maden.Width = SubTotal.Width / 3

    End Sub

    ''' <summary>
    ''' Sets the command buttons from permissions. Row commands stay off while DG has no rows.
    ''' </summary>
    Private Sub S_Enabled()

        On Error Resume Next

        P05.Enabled = Users_CheckL(33)

        If DG.RowCount > 0 Then
            P03.Enabled = Users_CheckL(34)
            P04.Enabled = Users_CheckL(32)
            P06.Enabled = Users_CheckL(35)
            P09.Enabled = Users_CheckL(35)
            P10.Enabled = Users_CheckL(35)
            P11.Enabled = Users_CheckL(0)
        Else
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
            P11.Enabled = False
        End If

        ' Whatever the row count, P08 ends up following permission 0.
        P08.Enabled = Users_CheckL(0)

        ' Copying rows to the clipboard is allowed only when printing (P06) is.
        If P06.Enabled Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If

    End Sub

    ''' <summary>
    ''' Reloads DG from the database with the current filters and refreshes the count and total
    ''' labels.
    ''' </summary>
    Private Sub Flex_Ref()

        On Error Resume Next
        If Not Is_SP Then Exit Sub

        ' Clears the old binding before DT is refilled and bound again.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing

        Cursor = Cursors.WaitCursor

        Reading_Record(SWhere)

        Read_To_DataTable("SELECT [UUID], " & STable &
                          " FROM ACC_D_E LEFT JOIN Stock_D ON ACC_D_E.UUID = Stock_D.NumInv" &
                          SWhere & TSFilter &
                          " Order By E_Date, [NumB]", DT)

        ' Stores a grouped UUID/date/number query in GSearch(10) with the same filter, for use
        ' elsewhere.
        GSearch(10) = "SELECT ACC_D_E.UUID, E_Date, [NumB] FROM ACC_D_E LEFT JOIN Stock_D ON ACC_D_E.UUID = Stock_D.NumInv" & SWhere & TSFilter &
                      " Group By ACC_D_E.UUID, E_Date, [NumB] Order By E_Date, [NumB]"

        If DatabaseType <> 1 Then
            GSearch(10) = Replace_Sql(GSearch(10))
        End If

        DG.DataSource = DT

        S_Enabled()
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)

        If DG.RowCount > 0 Then

            TQty.Text = TVoucher03(18) & " : " & DG.Rows.Count

            ' Permission 33 chooses whether each amount is multiplied or divided by E_SolM, e.g.
            ' Maden 100 with E_SolM 2 sums as 200 or as 50.
            If Users_Check(33) Then
                Read_To_DataSet("Select Sum([Maden] * E_SolM) AS SMaden, Sum([Daen] * E_SolM) AS SDaen" &
                                " From ACC_D_E LEFT JOIN Stock_D ON ACC_D_E.UUID = Stock_D.NumInv" &
                                SWhere & TSFilter, "ACC_D", DS)
            Else
                Read_To_DataSet("Select Sum([Maden] / E_SolM) AS SMaden, Sum([Daen] / E_SolM) AS SDaen" &
                                " From ACC_D_E LEFT JOIN Stock_D ON ACC_D_E.UUID = Stock_D.NumInv" &
                                SWhere & TSFilter, "ACC_D", DS)
            End If

            If DS.Tables("ACC_D").Rows.Count > 0 Then
                ' Val turns a null sum into 0; the value is rounded to Users_Digits and formatted
                ' with Users_Format.
                Maden.Text = TVoucher03(19) & " : " & Format(Math.Round(Val(DS.Tables("ACC_D").Rows(0).Item("SMaden").ToString), Users_Digits), Users_Format)
                Daen.Text = TVoucher03(20) & " : " & Format(Math.Round(Val(DS.Tables("ACC_D").Rows(0).Item("SDaen").ToString), Users_Digits), Users_Format)
            Else
                Maden.Text = TVoucher03(19) & " : " & 0
                Daen.Text = TVoucher03(20) & " : " & 0
            End If
            ' Empties DS so the next Read_To_DataSet into "ACC_D" starts from no rows.
            DS.Clear()

        Else
            TQty.Text = TVoucher03(18) & " : " & 0
            Maden.Text = TVoucher03(19) & " : " & 0
            Daen.Text = TVoucher03(20) & " : " & 0
        End If

        ' Type 4 hides the Daen total and type 5 hides Maden; nothing here shows them again.
        If CodeInv = 4 Then
            Daen.Visible = False
        ElseIf CodeInv = 5 Then
            Maden.Visible = False
        End If

        Cursor = Cursors.Default

    End Sub

    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting

        ' Applies the voucher colour as the row background on every formatting call, with white
        ' alternating rows.
        DG.DefaultCellStyle.BackColor = Color.FromArgb(CType(SColor.Substring(0, 3), Integer), CType(SColor.Substring(5, 3), Integer), CType(SColor.Substring(10, 3), Integer))
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White

    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown

        If e.KeyCode = Keys.Escape Then
            Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If

    End Sub

    ''' <summary>
    ''' tNoInv and tCodeInv must be set by the caller before the form loads; Read_Cash_Rec uses them
    ''' to fill Cash_Rec.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Read_Cash_Rec(0, tNoInv, tCodeInv, Cash_Rec)

        MeText = gStr
        Is_SP = False

        Get_Dates(FDate.Value, TDate.Value, "ACC_D", 1)

        NoInv = Cash_Rec.Shortcut1
        SColor = tColor
        CodeInv = tCodeInv

        ' The combo boxes are filled while Is_SP is False, so their change events do not reload
        ' the list early.
        Read_PartName(NameD, "ACC_D", "NameD")

        Auto_Size()
        Read_Text(Money, "ACC_E", "Money")

        ' Adds a blank choice so Money can be cleared, which drops the E_Money condition.
        Money.Items.Add("")
        Text = MeText & " ..."
        Is_SP = True

        Flex_Ref()

    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        DT.Clear()

    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click

        Close()

    End Sub

    ''' <summary>
    ''' T_NumRec = 112 tells the filter dialog which field set to use; the filter is applied only
    ''' when PassGo comes back True.
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click

        T_NumRec = 112
        FrmFilterE.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If

    End Sub

    ''' <summary>
    ''' Deletes each selected row after an optional confirmation, skipping rows that fail the
    ''' quarter or part check.
    ''' </summary>
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        On Error Resume Next

        If Check_Sync(True) Then Exit Sub

        If Users_Check(1) Then
            ' T_NumRec is reused here to hold the message box answer.
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.YesNo + MsgBoxStyle.Critical, STitle)
        Else
            T_NumRec = MsgBoxResult.Yes
        End If

        If T_NumRec = MsgBoxResult.Yes Then

            Dim N1 As Boolean = False

            Cursor = Cursors.WaitCursor
            Open_Net()

            For Each row As DataGridViewRow In DG.SelectedRows
                ' The quarter check reads column 3 and the part check column 20; column 0 holds
                ' the UUID and column 2 the payment value passed to the history and delete calls.
                If Check_For_Quarter(DG.Item(3, row.Index).Value) Then
                    MsgBox(LMessage(235), 48, STitle)
                    Continue For
                End If
                If Not Check_For_PartName(DG.Item(20, row.Index).Value, True) Then
                    MsgBox(LMessage(229), 48, STitle)
                    Continue For
                End If

                tTPay = DG.Item(2, row.Index).Value
                T_UUID = DG.Item(0, row.Index).Value
                Last_UUID_History = DG.Item(0, row.Index).Value

                History_Check(46, tTPay, Cash_Rec.Shortcut2,
                                DG.Item(6, row.Index).Value & " - " &
                                DG.Item(11, row.Index).Value & " " &
                                DG.Item(12, row.Index).Value)

                ' When RemoveVouchersAccountsBalance returns "Add New ACC_D", the ACC_D, Stock_D
                ' and Stock_I rows are not deleted. N1 is set so the whole list is reloaded
                ' afterwards.
                If RemoveVouchersAccountsBalance(T_UUID, 0, "") <> "Add New ACC_D" Then
                    DataDelete("ACC_D", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                    DataDelete("Stock_D", " Where NumInv = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                    DataDelete("Stock_I", " Where I_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                    Close_History()
                Else
                    N1 = True
                End If

                ' The row leaves DG even when its records were kept; a reload through N1 shows it
                ' again.
                DG.Rows.RemoveAt(row.Index)
                Application.DoEvents()

            Next
            Cursor = Cursors.Default

            S_Enabled()

            Close_Net()

            ' Without a reload, the count and totals are read again using the saved SWhere and
            ' TSFilter.
            If DG.RowCount > 0 And Not N1 Then
                TQty.Text = TVoucher03(18) & " : " & DG.Rows.Count
                If Users_Check(33) Then
                    Read_To_DataSet("Select Sum([Maden] * E_SolM) AS SMaden, Sum([Daen] * E_SolM) AS SDaen" &
                                    " From ACC_D_E LEFT JOIN Stock_D ON ACC_D_E.UUID = Stock_D.NumInv" &
                                    SWhere & TSFilter, "ACC_D", DS)
                Else
                    Read_To_DataSet("Select Sum([Maden] / E_SolM) AS SMaden, Sum([Daen] / E_SolM) AS SDaen" &
                                    " From ACC_D_E LEFT JOIN Stock_D ON ACC_D_E.UUID = Stock_D.NumInv" &
                                    SWhere & TSFilter, "ACC_D", DS)
                End If

                If DS.Tables("ACC_D").Rows.Count > 0 Then
                    Maden.Text = TVoucher03(19) & " : " & Format(Math.Round(Val(DS.Tables("ACC_D").Rows(0).Item("SMaden").ToString), Users_Digits), Users_Format)
                    Daen.Text = TVoucher03(20) & " : " & Format(Math.Round(Val(DS.Tables("ACC_D").Rows(0).Item("SDaen").ToString), Users_Digits), Users_Format)
                Else
                    Maden.Text = TVoucher03(19) & " : " & 0
                    Daen.Text = TVoucher03(20) & " : " & 0
                End If
                DS.Clear()

            Else
                If N1 Then
                    Flex_Ref()
                Else
                    TQty.Text = TVoucher03(18) & " : " & 0
                    Maden.Text = TVoucher03(19) & " : " & 0
                    Daen.Text = TVoucher03(20) & " : " & 0
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Also runs on a double click in DG. It opens the current row in FrmQNE3, editable only when
    ''' P04 is enabled.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next

        If DG.RowCount = 0 Then Exit Sub

        Dim Frm As New FrmQNE3

        DG.Focus()
        tNoInv = NoInv
        tCodeInv = CodeInv

        New_Edit(12) = P04.Enabled
        Is_Save(12) = False

        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value

        ' Permission 10 opens the editor without blocking; otherwise it is modal.
        If Users_Check(10) Then
            Frm.Show(Me)
        Else
            Frm.ShowDialog(Me)
        End If

        ' Is_Save(12) was reset above, so the list reloads only if the editor sets it.
        If Is_Save(12) Then Flex_Ref()

    End Sub

    ''' <summary>
    ''' Opens FrmQNE3 for a new voucher: an empty T_UUID and New_Edit(12) = True.
    ''' </summary>
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next

        Dim Frm As New FrmQNE3

        Is_Save(12) = False
        New_Edit(12) = True
        T_UUID = ""

        tNoInv = NoInv
        tCodeInv = CodeInv
        If Users_Check(10) Then
            Frm.Show(Me)
        Else
            Frm.ShowDialog(Me)
        End If

        If Is_Save(12) Then Flex_Ref()

    End Sub

    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click

        ' Header and Footer are set before printing; the footer repeats the count and totals shown
        ' on the form.
        Header = "* " & MeText & " *"
        Footer = TQty.Text & "    " & Maden.Text & "    " & Daen.Text

        ClassPrinterE.Print_DataGridView(DG)

    End Sub

    ''' <summary>
    ''' Resets the date range through Get_Dates with mode 0 (Me_Load uses 1), then reloads.
    ''' </summary>
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click

        Get_Dates(FDate.Value, TDate.Value, "ACC_D", 0)
        Flex_Ref()

    End Sub

    ''' <summary>
    ''' Edits the column set 112 in FrmFixedE; when PassGo is True the lists are rebuilt and the
    ''' list reloaded.
    ''' </summary>
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click

        T_NumRec = 112

        FrmFixedE.ShowDialog(Me)

        If PassGo Then
            Get_Fields()
            Flex_Ref()
        End If

    End Sub

    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click

        ExpExcelE.DG = DG
        ExpExcelE.ViewHide = True
        ExpExcelE.ShowDialog(Me)

    End Sub

    ''' <summary>
    ''' Passes the date range through F_Date and T_Date and prints report 209 from the joined rows
    ''' under the current filter.
    ''' </summary>
    Private Sub P10_Click(sender As Object, e As EventArgs) Handles P10.Click

        F_Date = FDate.Value
        T_Date = TDate.Value

        ' Stock_D columns are also selected under D_ aliases, so they keep distinct names next to
        ' the ACC_D_E columns from the star.
        Read_To_DataSet("SELECT *, Stock_D.NumInv AS D_NumInv, Stock_D.CodeA, Stock_D.CodeB," &
                        " Stock_D.Date AS D_Date, Stock_D.UPrice AS D_UPrice, Stock_D.Money AS D_Money," &
                        " Stock_D.SolM AS D_SolM, Stock_D.Type AS D_Type" &
                        " FROM ACC_D_E LEFT JOIN Stock_D ON ACC_D_E.UUID = Stock_D.NumInv" &
                        SWhere & TSFilter &
                        " Order By E_Date, [NumB]", "ACC_D_E_Stock_D", DS)

        ClassReportE.Print_Crystal(DS, 209, True)
        DS.Clear()

    End Sub

    ''' <summary>
    ''' Renumbers the user's ACC_D vouchers of this kind in date and number order after
    ''' confirmation.
    ''' </summary>
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        On Error Resume Next

        If Check_Sync(True) Then Exit Sub

        If MsgBox(LMessage(19), 36, STitle) <> MsgBoxResult.Yes Then Exit Sub

        History_Check(47, "", "", "")

        Cursor = Cursors.WaitCursor
        Open_Net()

        ' With no Cash_Rec.NumInv the rows are picked by voucher code; otherwise by NoInv or
        ' NoInvE equal to NoInv.
        If Cash_Rec.NumInv = "" Then
            Read_To_DataSet("Select * From [ACC_D] Where [Code] = " _
                            & CodeInv & " And [NameD] = '" & Sql_Text(Users_PartName) & "' Order by [Date], [Number]", "ACC_D", DS)
        Else
            Read_To_DataSet("Select * From [ACC_D] Where ([NoInv] = '" & NoInv & "' Or [NoInvE] = '" & NoInv & "')" _
                            & " And [NameD] = '" & Sql_Text(Users_PartName) & "' Order by [Date], [Number]", "ACC_D", DS)
        End If

        Dim Upd_Inv As String
        Dim Upd_NumRec As String

        For i As Integer = 0 To DS.Tables("ACC_D").Rows.Count - 1

            T_UUID = DS.Tables("ACC_D").Rows(i)("UUID").ToString
            Upd_Inv = DS.Tables("ACC_D").Rows(i)("NoInv").ToString
            Upd_NumRec = DS.Tables("ACC_D").Rows(i)("NumRec").ToString

            ' The number is year, part code, NumInv and the 1-based position. With SInvQty "000",
            ' the fifth row gets "005"; without a format it gets "5". A year of 0 is left out.
            If Users_Year <> 0 And Cash_Rec.SInvQty <> "" Then
                S = Users_Year & Users_PartCode & Cash_Rec.NumInv & (i + 1).ToString(Cash_Rec.SInvQty)
            ElseIf Users_Year = 0 And Cash_Rec.SInvQty <> "" Then
                S = Users_PartCode & Cash_Rec.NumInv & (i + 1).ToString(Cash_Rec.SInvQty)
            ElseIf Users_Year <> 0 And Cash_Rec.SInvQty = "" Then
                S = Users_Year & Users_PartCode & Cash_Rec.NumInv & i + 1
            Else
                S = Users_PartCode & Cash_Rec.NumInv & i + 1
            End If

            Last_UUID_History = T_UUID
            Application.DoEvents()
            ' Stores the position in NumCodeD and the new number in NumRec; the old NumRec and
            ' NoInv go to DataUpDate.
            DataUpDate("ACC_D", "[NumCodeD] = " & i + 1 & ", [NumRec] = '" & S & "'", " Where UUID = '" & T_UUID & "'", Upd_NumRec, Upd_Inv, 0, False)

        Next

        DS.Clear()

        Flex_Ref()
        Close_Net()

        Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Reloads after a Money or NameD choice, but not while Me_Load is still filling them.
    ''' </summary>
    Private Sub NameD_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Money.SelectedIndexChanged, NameD.SelectedIndexChanged

        If Is_SP Then Flex_Ref()

    End Sub

    ''' <summary>
    ''' Enter in any search box or date picker applies the filter at once.
    ''' </summary>
    Private Sub SName_KeyDown(sender As Object, e As KeyEventArgs) Handles SName.KeyDown, SNumRec.KeyDown, Customer.KeyDown, CodeD.KeyDown, SNumDoc.KeyDown, D_CodeB.KeyDown, D_Money.KeyDown, Note.KeyDown, Money.KeyDown, NameD.KeyDown, FDate.KeyDown, TDate.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox3.CheckedChanged, CheckBox2.CheckedChanged, CheckBox1.CheckedChanged, CheckBox5.CheckedChanged, CheckBox4.CheckedChanged
        If Is_SP Then Flex_Ref()
    End Sub

    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        ' SuppressKeyPress stops DG from moving to the next row on Enter before the current one
        ' opens for editing, as in P04_Click.
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Dim Frm As New FrmQNE3
            tNoInv = NoInv
            tCodeInv = CodeInv

            Is_Save(12) = False

            New_Edit(12) = P04.Enabled

            T_UUID = DG.Item(0, DG.CurrentRow.Index).Value

            If Users_Check(10) Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If

            If Is_Save(12) Then Flex_Ref()
        End If
    End Sub

End Class
