''' <summary>
''' Lists [ACC_B] records that match the filter boxes, combo boxes and check boxes, shows a row
''' count and two summed totals, and starts the add, edit, delete, print, export and messaging
''' actions from the P buttons. Me_Load fills the captions, the hidden column lists and the combos
''' while Is_SP is False, so the change handlers stay quiet; it then sets Is_SP and calls Flex_Ref.
''' Flex_Ref rebuilds SWhere through Reading_Record, adds TSFilter and Limit, reloads DT, rebinds DG
''' and recomputes the button states and totals. SWhere, TSFilter, Limit and the scratch DS are
''' shared by most handlers, and each read clears DS once it is done.
''' </summary>
Public Class FrmAAA04
    ''' <summary>
    ''' Scratch DataSet reused by every lookup; each caller clears it after reading so an earlier
    ''' table's rows cannot satisfy a later Rows.Count test.
    ''' </summary>
    Dim DS As New DataSet
    Dim DT As New DataTable
    ''' <summary>
    ''' Guard flag: while False, Flex_Ref and the combo and check box handlers do nothing. Only the
    ''' end of Me_Load sets it True.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Hidden parallel lists, indexed by column position and filled by Get_Fields; index 0 is
    ''' always the UUID entry with width "0".
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    ''' <summary>
    ''' Inserted right after SELECT. P07 empties it, and Flex_Ref then turns "" into " Top
    ''' 20000000", which stays for later refreshes.
    ''' </summary>
    Dim Limit As String = " Top 200"

    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox

    ''' <summary>
    ''' TSFilter holds the dialog filter from P02 and is appended after SWhere. STable is spliced
    ''' between [UUID] and FROM, so it must read as a column list.
    ''' </summary>
    Dim TSFilter, SWhere, STable As String
    Private Sub C_Labels()
        Call SetDoubleBuffered(DG)

        Text = TAccounts02(28) & " ..."

        Label1.Text = TAccounts02(29) & " : "
        Label2.Text = TAccounts02(30) & " : "
        Label24.Text = TAccounts02(31) & " : "
        Label4.Text = TAccounts02(20) & " : "

        CheckBox1.Text = TAccounts02(32)

        CheckBox3.Text = TAccounts02(33)
        CheckBox2.Text = TAccounts02(34)

        Label12.Text = TAccounts02(10) & " : "

        Label9.Text = TAccounts02(12) & " : "
        Label7.Text = TAccounts02(35) & " : "
        Label26.Text = TAccounts02(11) & " : "
        Label3.Text = TAccounts02(3) & " : "
        Label6.Text = TAccounts02(9) & " : "
        Label29.Text = TAccounts02(19) & " : "
        Label5.Text = TAccounts02(18) & " : "

        TQty.ToolTipText = TAccounts02(36)
        Maden.ToolTipText = TAccounts02(37)
        Daen.ToolTipText = TAccounts02(38)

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
        P11.Text = LCommand(13)
        P11.ToolTipText = LCommand(31)

    End Sub
    ''' <summary>
    ''' Doubles each single quote so text can sit inside a '...' literal, e.g. O'Neil becomes
    ''' O''Neil.
    ''' </summary>
    Private Function Sql_Str(ByVal S As String) As String
        Return Replace(S, "'", "''")
    End Function
    ''' <summary>
    ''' Builds the full WHERE text into S1. Each text box adds Like '%text%', so an empty box adds
    ''' '%%' and does not narrow the search. Address and Phones each test several columns joined by
    ''' Or inside parentheses, which keeps the outer And chain intact. Example: SCode "A1" gives
    ''' [Code] Like '%A1%'.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        S1 = " Where [Code] Like '%" & Sql_Str(SCode.Text) & "%' And [Name] Like '%" & Sql_Str(SName.Text) & "%'" &
        " And [Note] Like '%" & Sql_Str(Note.Text) & "%' And ([Addr1] Like '%" & Sql_Str(Address.Text) & "%' Or [Addr2] Like '%" & Sql_Str(Address.Text) & "%' Or [Addr3] Like '%" & Sql_Str(Address.Text) & "%')" &
        " And [Nationality] Like '%" & Sql_Str(Nationality.Text) & "%' And [RMoney] Like '%" & Sql_Str(RMoney.Text) & "%' And ([Phone1] Like '%" & Sql_Str(Phones.Text) & "%' Or [Phone2] Like '%" & Sql_Str(Phones.Text) & "%' Or [Phone3] Like '%" & Sql_Str(Phones.Text) & "%' Or [Fax] Like '%" & Sql_Str(Phones.Text) & "%')" &
        " And [Identity] Like '%" & Sql_Str(Identity.Text) & "%' And [KindR] Like '%" & Sql_Str(KindR.Text) & "%' And [Addr4] Like '%" & Sql_Str(Addr4.Text) & "%' And [Addr5] Like '%" & Sql_Str(Addr5.Text) & "%' And [Allow] = 0" & SSP(16)
        ' Addr6 is an exact match and is added only when a value is chosen.
        If Addr6.Text <> "" Then S1 &= " And [Addr6] = '" & Sql_Str(Addr6.Text) & "'"

        ' Without Users_EmpChk(80), rows are limited either to the user's part name or blank Addr6
        ' (when Filter_Parts(1) is empty) or to the Filter_Parts(1) text. With it, nothing is
        ' added.
        If Filter_Parts(1) = "" And Not Users_EmpChk(80) Then S1 &= " And ([Addr6] = '" & Sql_Str(Users_PartName) & "' Or Addr6 = '')" Else If Not Users_EmpChk(80) Then S1 &= Filter_Parts(1)

        ' The Boolean literal depends on DatabaseType: bare True for type 1, the string 'True'
        ' otherwise. The [NoName] tests in the totals queries follow the same split.
        If CheckBox1.Checked And DatabaseType = 1 Then S1 &= " And [SP] = True"
        If CheckBox1.Checked And DatabaseType <> 1 Then S1 &= " And [SP] = 'True'"

        If CheckBox2.Checked Then S1 &= " And [Rased] <> 0"

        If CheckBox3.Checked Then S1 &= " And [SSelect] = 'X'"

        If Not Is_SP Then S1 &= " And [Number] = 0"

        ' The whole clause goes through Replace_Sql for non-type-1 databases, so SWhere is already
        ' converted when Flex_Ref uses it.
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub
    ''' <summary>
    ''' Rebuilds the parallel column lists. Every list gets its index-0 entry first (UUID, width 0)
    ''' so that indices stay aligned, then Read_Records appends the remaining columns.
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
        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 4)

        ' Without Users_EmpChk(76), the Maden, Daen, Rased, Srased and Frased columns get width 0.
        ' Flex_Ref hides the two total boxes under the same check.
        If Not Users_EmpChk(76) Then
            Dim I As Integer
            For I = 0 To Field_List.Items.Count - 1
                If Field_List.Items(I) = "Maden" Or Field_List.Items(I) = "Daen" Or Field_List.Items(I) = "Rased" Or Field_List.Items(I) = "Srased" Or Field_List.Items(I) = "Frased" Then
                    Width_List.Items(I) = 0
                End If
            Next I
        End If
    End Sub
    ''' <summary>
    ''' Read_TAccounts(2) runs before C_Labels, which reads TAccounts02. Get_Fields must run before
    ''' the first Flex_Ref, because Flex_Size_Caption needs its lists.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Call Read_TAccounts(2)

        Call C_Labels()
        Call Get_Fields()

        Top = 20
        Left = 20

        ' Keeps a 20-pixel margin on each side of FrmMain, e.g. a 1280-wide tool strip gives a
        ' form 1240 wide.
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40

        CheckBox1.Visible = Users_EmpChk(77)
    End Sub
    ''' <summary>
    ''' Splits SubTotal into three equal boxes. The Double result is rounded into Width, e.g. 1000 /
    ''' 3 gives 333.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        TQty.Width = SubTotal.Width / 3
        Daen.Width = SubTotal.Width / 3
        Maden.Width = SubTotal.Width / 3
    End Sub
    ''' <summary>
    ''' P05 depends only on permission. The other buttons also need at least one row, and with no
    ''' rows they are forced off.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_EmpChk(73)
        If DG.RowCount > 0 Then
            P03.Enabled = Users_EmpChk(74)

            P04.Enabled = Users_EmpChk(72)

            P06.Enabled = Users_EmpChk(75)
            P09.Enabled = Users_EmpChk(75)
            P10.Enabled = Users_EmpChk(75)
            P12.Enabled = Users_EmpChk(75)

            P11.Enabled = Users_CheckL(153)
        Else
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
            P11.Enabled = False
            P12.Enabled = False
        End If

        ' Set after the If, so P08 follows Users_CheckL(0) even when there are no rows.
        P08.Enabled = Users_CheckL(0)

        ' Copying from DG is allowed exactly when P06 is enabled.
        If P06.Enabled Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
    ''' <summary>
    ''' Main refresh. DG is detached from DT before Read_To_DataTable refills it, then rebound
    ''' afterwards.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Not Is_SP Then Exit Sub

        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing

        Cursor = Cursors.WaitCursor

        Call Reading_Record(SWhere)

        ' With the default Limit this reads as "SELECT Top 200 [UUID], <STable> FROM [ACC_B] Where
        ' ... <TSFilter> Order By [Code]".
        Call Read_To_DataTable("SELECT" & Limit & " [UUID], " & STable & " FROM [ACC_B]" & SWhere & TSFilter & " Order By [Code]", DT)

        ' Stores the same filter selecting only [UUID] in GSearch(3). It needs its own Replace_Sql
        ' pass, because only SWhere was converted inside Reading_Record.
        GSearch(3) = "SELECT" & Limit & " [UUID] FROM ACC_B" & SWhere & TSFilter & " Order By [Code]"

        If DatabaseType <> 1 Then GSearch(3) = Replace_Sql(GSearch(3))

        DG.DataSource = DT

        Call S_Enabled()
        ' Applies the captions and widths from Get_Fields to the freshly bound columns, so
        ' zero-width columns from the permission check take effect here.
        Call Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)

        If DG.RowCount > 0 Then
            ' Guarantees that the totals subquery below always carries a Top clause next to its
            ' Order By.
            If Limit = "" Then Limit = " Top 20000000"

            TQty.Text = TAccounts02(36) & " : " & CStr(DG.Rows.Count)

            If DatabaseType = 1 Then
                ' Sums [Rased] into SMaden where [SRasedE] equals BalanceType2(2) and into SDaen
                ' where it equals BalanceType2(3). The sums run over the same filtered and limited
                ' rows, minus rows with [NoName] set. SWhere always starts with " Where", so " And
                ' [NoName]" can be appended directly. Type 1 uses IIf, other databases use CASE.
                Call Read_To_DataSet("Select Sum(IIf ([SRasedE] = '" & BalanceType2(2) & "', [Rased], 0)) AS SMaden, Sum(IIf ([SRasedE] = '" & BalanceType2(3) & "', [Rased], 0)) AS SDaen" & " From (Select" & Limit & " * From [ACC_B]" & SWhere & TSFilter & " And [NoName] = False Order By [Code]) AS STable", "ACC_B", DS)
            Else
                Call Read_To_DataSet("Select Sum(CASE [SRasedE] WHEN '" & BalanceType2(2) & "' THEN [Rased] ELSE 0 END) AS SMaden, Sum(CASE [SRasedE] WHEN '" & BalanceType2(3) & "' THEN [Rased] ELSE 0 END) AS SDaen" & " From (Select" & Limit & " * From [ACC_B]" & SWhere & TSFilter & " And [NoName] = 'False' Order By [Code]) AS STable", "ACC_B", DS)
            End If

            If DS.Tables("ACC_B").Rows.Count > 0 Then
                ' Val of the text turns an empty (DBNull) sum into 0. The value is then rounded to
                ' Users_Digits and formatted, e.g. 1234.567 with 2 digits gives 1234.57.
                Maden.Text = TAccounts02(37) & " : " & Format(Math.Round(Val(DS.Tables("ACC_B").Rows(0).Item("SMaden").ToString), CInt(Users_Digits)), Users_Format)
                Daen.Text = TAccounts02(38) & " : " & Format(Math.Round(Val(DS.Tables("ACC_B").Rows(0).Item("SDaen").ToString), CInt(Users_Digits)), Users_Format)
            Else
                Maden.Text = TAccounts02(37) & " : 0"
                Daen.Text = TAccounts02(38) & " : 0"
            End If

            DS.Clear()
        Else
            TQty.Text = TAccounts02(36) & " : 0"
            Maden.Text = TAccounts02(37) & " : 0"
            Daen.Text = TAccounts02(38) & " : 0"
        End If

        ' Total boxes follow the same permission that hides the balance columns in Get_Fields.
        If Not Users_EmpChk(76) Then
            Maden.Visible = False
            Daen.Visible = False
        Else
            Maden.Visible = True
            Daen.Visible = True
        End If

        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Re-applies the row colours on every formatting event: LawnGreen for rows, White for
    ''' alternating rows.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LawnGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Order matters: the combos are filled while Is_SP is False so their SelectedIndexChanged
    ''' handlers skip refreshing, and only then is the first Flex_Ref allowed.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Is_SP = False

        Call Auto_Size()

        Call Read_PartName(Addr6, "ACC_B", "Addr6")

        ' Resets [SSelect] to '' before the first load, with no Where text passed (unlike
        ' DG_Click), so marks made in DG_Click start empty.
        Call UpDateData("ACC_B", "[SSelect] = ''", "")

        Call Read_Text(Addr4, "ACC_B", "Addr4")

        TSFilter = ""
        Call Read_Ras(KindR, 0)

        Is_SP = True

        Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Empties DT when the form closes.
    ''' </summary>
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Close()
    End Sub
    ''' <summary>
    ''' T_NumRec = 4 is set before the dialog opens. Only when PassGo comes back True is SFilter
    ''' kept as TSFilter and the list reloaded.
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        T_NumRec = 4
        FrmFilterA.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Deletes the selected rows after Check_Sync and, when Users_Check(1) is set, a Yes/No prompt
    ''' (6 is the Yes result). Otherwise 6 is assumed. Each row is checked in order: part name
    ''' (column 24), then any ACC_E row with [CCode] equal to the code in column 1 (message 56),
    ''' then any ACC_B row whose [CodeR] points to it (message 55). Only a row that passes all three
    ''' is logged through History_Check and removed from ACC_B and Stock_I by its UUID in column 0.
    ''' </summary>
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        On Error Resume Next
        If Check_Sync(True) Then Exit Sub

        If Users_Check(1) Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle)
        Else
            T_NumRec = 6
        End If

        If T_NumRec <> 6 Then Exit Sub

        Cursor = Cursors.WaitCursor

        Call Open_Net()

        For Each RowM As DataGridViewRow In DG.SelectedRows
            ' PassGo is reset per row so a refusal on one row does not block the next.
            PassGo = True

            If Not Check_For_PartName(DG.Item(24, RowM.Index).Value, True) Then
                MsgBox(LMessage(229), MsgBoxStyle.Exclamation, STitle)
            Else
                If PassGo Then
                    Call Read_To_DataSet("SELECT [E_UUID] FROM ACC_E Where [CCode] = '" & Sql_Str(DG.Item(1, RowM.Index).Value) & "'", "ACC_E", DS)
                    If DS.Tables("ACC_E").Rows.Count > 0 Then PassGo = False
                    DS.Clear()
                End If

                If PassGo Then
                    Call Read_To_DataSet("SELECT [Number] FROM [ACC_B] Where [CodeR] = '" & Sql_Str(DG.Item(1, RowM.Index).Value) & "'", "ACC_B", DS)
                    If DS.Tables("ACC_B").Rows.Count > 0 Then PassGo = False
                    DS.Clear()

                    If PassGo Then
                        Last_UUID_History = DG.Item(0, RowM.Index).Value
                        Call History_Check(13, DG.Item(1, RowM.Index).Value, "", DG.Item(2, RowM.Index).Value)
                        Call DataDelete("ACC_B", " Where [UUID] = '" & Sql_Str(DG.Item(0, RowM.Index).Value) & "'", DG.Item(1, RowM.Index).Value, "", 0, False)
                        Call DataDelete("Stock_I", " Where I_UUID = '" & Sql_Str(DG.Item(0, RowM.Index).Value) & "'", DG.Item(1, RowM.Index).Value, "", 0, False)
                        DG.Rows.RemoveAt(RowM.Index)
                        Call Close_History()
                    Else
                        MsgBox(LMessage(55), MsgBoxStyle.Exclamation, STitle)
                    End If
                Else
                    MsgBox(LMessage(56), MsgBoxStyle.Exclamation, STitle)
                End If
                Application.DoEvents()
            End If
        Next

        Cursor = Cursors.Default

        Call S_Enabled()

        Call Close_Net()

        ' Recomputes the count and totals the same way Flex_Ref does, without reloading the rows,
        ' so TQty counts the rows still left in DG.
        If DG.RowCount > 0 Then
            If Limit = "" Then Limit = " Top 20000000"

            TQty.Text = TAccounts02(36) & " : " & CStr(DG.Rows.Count)

            If DatabaseType = 1 Then
                Call Read_To_DataSet("Select Sum(IIf ([SRasedE] = '" & BalanceType2(2) & "', [Rased], 0)) AS SMaden, Sum(IIf ([SRasedE] = '" & BalanceType2(3) & "', [Rased], 0)) AS SDaen" & " From (Select" & Limit & " * From [ACC_B]" & SWhere & TSFilter & " And [NoName] = False Order By [Code]) AS STable", "ACC_B", DS)
            Else
                Call Read_To_DataSet("Select Sum(CASE [SRasedE] WHEN '" & BalanceType2(2) & "' THEN [Rased] ELSE 0 END) AS SMaden, Sum(CASE [SRasedE] WHEN '" & BalanceType2(3) & "' THEN [Rased] ELSE 0 END) AS SDaen" & " From (Select" & Limit & " * From [ACC_B]" & SWhere & TSFilter & " And [NoName] = 'False' Order By [Code]) AS STable", "ACC_B", DS)
            End If

            If DS.Tables("ACC_B").Rows.Count > 0 Then
                Maden.Text = TAccounts02(37) & " : " & Format(Math.Round(Val(DS.Tables("ACC_B").Rows(0).Item("SMaden").ToString), CInt(Users_Digits)), Users_Format)
                Daen.Text = TAccounts02(38) & " : " & Format(Math.Round(Val(DS.Tables("ACC_B").Rows(0).Item("SDaen").ToString), CInt(Users_Digits)), Users_Format)
            Else
                Maden.Text = TAccounts02(37) & " : 0"
                Daen.Text = TAccounts02(38) & " : 0"
            End If

            DS.Clear()
        Else
            TQty.Text = TAccounts02(36) & " : 0"
            Maden.Text = TAccounts02(37) & " : 0"
            Daen.Text = TAccounts02(38) & " : 0"
        End If
    End Sub
    ''' <summary>
    ''' Opens FrmANA04 on the current row's UUID (column 0). Edit rights follow P04.Enabled, so a
    ''' double-click without rights still opens the form, with New_Edit(1) False. The list reloads
    ''' only if Is_Save(1) has become True.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub

        Dim Frm As New FrmANA04
        tCodeR = ""

        DG.Focus()

        New_Edit(1) = P04.Enabled
        Is_Save(1) = False
        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value

        If Users_Check(10) Then
            Frm.Show(Me)
        Else
            Frm.ShowDialog(Me)
        End If

        If Is_Save(1) Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Opens FrmANA04 for a new record, with T_UUID empty. tCodeR comes from the current row's
    ''' [CodeR] when rows exist and Users_CCustomer is empty; otherwise it is Users_CCustomer, which
    ''' may itself be empty.
    ''' </summary>
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next
        Dim Frm As New FrmANA04
        tCodeR = ""
        T_UUID = ""

        If DG.RowCount > 0 And Users_CCustomer = "" Then
            DG.Focus()
            Call Read_To_DataSet("SELECT * FROM [ACC_B] Where [UUID] = '" & Sql_Str(DG.Item(0, DG.CurrentRow.Index).Value) & "'", "ACC_B", DS)
            If DS.Tables("ACC_B").Rows.Count > 0 Then tCodeR = DS.Tables("ACC_B").Rows(0).Item("CodeR").ToString
            DS.Clear()
        Else
            tCodeR = Users_CCustomer
        End If

        Is_Save(1) = False
        New_Edit(1) = True
        If Users_Check(10) Then
            Frm.Show(Me)
        Else
            Frm.ShowDialog(Me)
        End If

        If Is_Save(1) Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Header and Footer must be set before Print_DataGridView; the footer copies the current count
    ''' and totals text.
    ''' </summary>
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Header = "* " & TAccounts02(28) & " *"
        Footer = TQty.Text & "    " & Maden.Text & "    " & Daen.Text

        Call ClassPrinterA.Print_DataGridView(DG)
    End Sub
    ''' <summary>
    ''' Removes the row cap for the next refresh.
    ''' </summary>
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Limit = ""
        Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' On PassGo the column lists are rebuilt before Flex_Ref, which sizes and captions the columns
    ''' from those lists.
    ''' </summary>
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        T_NumRec = 4
        FrmFixedA.ShowDialog(Me)

        If PassGo Then
            Call Get_Fields()
            Call Flex_Ref()
        End If
    End Sub
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelA.DG = DG
        ExpExcelA.ViewHide = True
        ExpExcelA.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Reads every matching row with no Limit, reusing SWhere and TSFilter from the last refresh,
    ''' and passes them to the report.
    ''' </summary>
    Private Sub P10_Click(sender As Object, e As EventArgs) Handles P10.Click
        Call Read_To_DataSet("SELECT * FROM ACC_B" & SWhere & TSFilter & " Order By [Code]", "ACC_B", DS)
        Call ClassReportA.Print_Crystal(DS, 4, True)
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Passes the current row's code (column 1) through tCode to FrmAAA12.
    ''' </summary>
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount > 0 Then
            Dim Frm As New FrmAAA12
            DG.Focus()
            tCode = DG.Item(1, DG.CurrentRow.Index).Value
            If Users_Check(10) Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Joins the non-empty column-17 values of the selected rows with commas, e.g. "111", "" and
    ''' "222" give "111,222". With nothing collected, TO1 is "" and NumbersTo becomes one empty
    ''' element.
    ''' </summary>
    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click
        On Error Resume Next
        Dim TO1 As String = ""
        For Each RowM As DataGridViewRow In DG.SelectedRows
            If DG.Item(17, RowM.Index).Value <> "" And TO1 = "" Then
                TO1 = DG.Item(17, RowM.Index).Value
            ElseIf DG.Item(17, RowM.Index).Value <> "" And TO1 <> "" Then
                TO1 &= "," & DG.Item(17, RowM.Index).Value
            End If
        Next

        NumbersTo = TO1.Split(",")

        Dim Frm As New WhatsAppA
        Frm.Numbers.Text = TO1
        Frm.FileName.Text = ""
        Frm.Body.Text = ""
        Frm.ShowDialog()
    End Sub
    ''' <summary>
    ''' Enter in any filter box reruns the search.
    ''' </summary>
    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles _
            SCode.KeyDown, SName.KeyDown, Nationality.KeyDown, RMoney.KeyDown, Address.KeyDown, Phones.KeyDown,
            Identity.KeyDown, Addr4.KeyDown, Addr5.KeyDown, Note.KeyDown, KindR.KeyDown, Addr6.KeyDown
        If e.KeyCode = Keys.Enter Then Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Combo changes refresh only after loading is done, so filling the combos in Me_Load cannot
    ''' trigger early queries.
    ''' </summary>
    Private Sub Kind_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Addr6.SelectedIndexChanged, Addr4.SelectedIndexChanged, KindR.SelectedIndexChanged
        If Is_SP Then Call Flex_Ref()
    End Sub
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged
        If Is_SP Then Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Same action as P04. SuppressKeyPress stops the default Enter behaviour of moving to the next
    ''' row before the form opens.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Dim Frm As New FrmANA04
            Is_Save(1) = False
            tCodeR = ""
            New_Edit(1) = P04.Enabled
            T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
            If Users_Check(10) Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If

            If Is_Save(1) Then Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Toggles the mark stored in the last column, which holds [SSelect]: '' becomes 'X' and 'X'
    ''' becomes ''. The database row is updated by UUID and the cell changes to match, which is the
    ''' mark CheckBox3 filters on. Clicks that miss a cell are ignored.
    ''' </summary>
    Private Sub DG_Click(sender As Object, e As EventArgs) Handles DG.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        If DG.HitTest(DG.PointToClient(MousePosition).X, DG.PointToClient(MousePosition).Y).Type <> DataGridViewHitTestType.Cell Then Exit Sub
        If DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "" Then
            Call UpDateData("ACC_B", "[SSelect] = 'X'", " Where UUID = '" & Sql_Str(DG.Item(0, DG.CurrentRow.Index).Value) & "'")
            DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "X"
        Else
            Call UpDateData("ACC_B", "[SSelect] = ''", " Where UUID = '" & Sql_Str(DG.Item(0, DG.CurrentRow.Index).Value) & "'")
            DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = ""
        End If
    End Sub
End Class
