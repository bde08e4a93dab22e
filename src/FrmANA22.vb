' Shows the rows of a temporary Jet table named by TTi, either one row per record or one row per
' [Money] and [NameR] group, chosen by the form's Tag, and keeps four grand-total labels beside
' them. On load, Get_Fields reads the column layout for set 74 or 75, and Flex_Ref rebuilds the
' query, binds DT1, resizes the columns and recomputes the totals. The filter and field-layout
' buttons change TSFilter or the field lists and then call Flex_Ref again. Closing the form drops
' the temporary table.
Imports ADODB
Imports System.Data.OleDb
Imports ACCOUNT.ClassPrinterA

Public Class FrmANA22
    Dim DS As New DataSet
    Dim DT1 As New DataTable
    Dim TableName As String = ""
    Dim Width_List As New ListBox, Field_List As New ListBox, Serial_List As New ListBox, TSFilter, STable As String
    Dim Caption1_List As New ListBox, Caption2_List As New ListBox
    Dim AAdapt As New OleDbDataAdapter


    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Me.Text = TAccounts08(23) & " - " & TAccounts08(16) & " " & F_Date & " " & TAccounts08(17) & " " & T_Date & " ..."
        SMoney.Text = TAccounts08(18) & " : " & tCodeR
        Maden.ToolTipText = TAccounts08(19)
        Daen.ToolTipText = TAccounts08(20)
        RMaden.ToolTipText = TAccounts08(21)
        RDaen.ToolTipText = TAccounts08(22)


        P01.Text = LCommand(1) : P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11) : P02.ToolTipText = LCommand(12)
        P04.Text = LCommand(73) : P04.ToolTipText = LCommand(74)
        P06.Text = LCommand(16) : P06.ToolTipText = LCommand(16)
        P07.Text = LCommand(23) : P07.ToolTipText = LCommand(23)
        P08.Text = LCommand(21) : P08.ToolTipText = LCommand(22)
        P09.Text = LCommand(19) : P09.ToolTipText = LCommand(20)
        P10.Text = LCommand(13) : P10.ToolTipText = LCommand(14)
    End Sub

    Private Sub Get_Fields()
        On Error Resume Next
        Serial_List.Items.Clear() : Serial_List.Items.Add("0")
        Field_List.Items.Clear() : Width_List.Items.Clear()
        Caption1_List.Items.Clear() : Caption2_List.Items.Clear()
        Field_List.Items.Add("UUID") : Width_List.Items.Add("0")
        Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
        ' Me.Tag is read as a Boolean throughout: False means the per-record view (layout set 74),
        ' True means the grouped view (set 75). Every call site of Read_Records, FrmFilterA and
        ' FrmFixedA uses the same pairing.
        If Not Me.Tag Then
            Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 74)
        Else
            Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 75)
        End If
    End Sub

    Private Sub Auto_Size()
        On Error Resume Next
        Get_Fields()
        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40

        C_Labels()
    End Sub

    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Each of the four total labels takes a quarter of SubTotal's width, so together they span
        ' the strip.
        Maden.Width = SubTotal.Width / 4
        Daen.Width = SubTotal.Width / 4
        RMaden.Width = SubTotal.Width / 4
        RDaen.Width = SubTotal.Width / 4
    End Sub

    Private Sub S_Enabled()
        On Error Resume Next
        ' With no rows, the record, print, export and AAA11 buttons are off whatever the user's
        ' rights allow.
        If DG.RowCount > 0 Then
            P04.Enabled = Users_CheckL(2)
            P06.Enabled = Users_CheckL(158) : P09.Enabled = Users_CheckL(158)
            P10.Enabled = Users_CheckL(153)
        Else
            P04.Enabled = False : P06.Enabled = False : P08.Enabled = False
            P09.Enabled = False : P10.Enabled = False
        End If
        ' Both assignments belong to this single-line If, so the grouped view never allows these
        ' two buttons.
        If Me.Tag Then P04.Enabled = False : P10.Enabled = False
        ' Set after the branches, so P08 depends only on Users_CheckL(0), even when there are no
        ' rows.
        P08.Enabled = Users_CheckL(0)
        ' Copying to the clipboard is allowed only when P06 is allowed.
        If P06.Enabled = True Then DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText Else DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
    End Sub

    Private Sub Flex_Ref()
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        ' Errors are skipped inside this method, so a failed open or fill does not stop the
        ' method. The two checks after the fills show Err.Description and clear it.
        TempCon.Open()

        DG.DataBindings.Clear() : DG.DataMember = ""
        DG.ClearSelection() : DG.DataSource = Nothing

        ' In the per-record view TSFilter is appended straight after the Where condition. In the
        ' grouped view it follows Group By, so it must start with HAVING, which P02_Click
        ' arranges.
        If Not Me.Tag Then
            AAdapt = New OleDbDataAdapter("SELECT [UUID], " & STable & " FROM [" & TableName & "] Where [Number] > 0" & TSFilter &
                                          " Order By [Code]", TempCon)
        Else
            AAdapt = New OleDbDataAdapter("SELECT Max([SolM]) AS SSolM, " & STable & " FROM [" & TableName & "] Where [NoName] = False Group By [Money], [NameR]" & TSFilter &
                " Order By Max([Code])", TempCon)
        End If
        ' DT1 is emptied before Fill, otherwise the new rows would add to the old ones.
        DT1.Clear() : AAdapt.Fill(DT1)
        If Err.Number <> 0 Then MsgBox(Err.Description) : Err.Clear()
        DG.DataSource = DT1 : S_Enabled()
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        If Not Me.Tag Then
            ' Columns 1 to 7 (1 to 6 when grouped) stay in place on horizontal scroll. Column 0
            ' holds the key and has width 0 from Get_Fields.
            For TT As Integer = 1 To 7
                DG.Columns(TT).Frozen = True
            Next
        Else
            For TT As Integer = 1 To 6
                DG.Columns(TT).Frozen = True
            Next
        End If

        Err.Clear()
        If DG.RowCount > 0 Then
            If Not Me.Tag Then
                ' Users_Check(33) decides whether amounts are multiplied or divided by [SolM]. For
                ' example, with [Maden] 100 and [SolM] 2 the total is 200 in one case and 50 in
                ' the other.
                If Users_Check(33) Then
                    AAdapt = New OleDbDataAdapter("Select Sum([Maden] * [SolM]) AS SSMaden, Sum([Daen] * [SolM]) AS SSDaen, Sum([RMaden] * [SolM]) AS SSRMaden, Sum([RDaen] * [SolM]) AS SSRDaen " &
                                                  "FROM [" & TableName & "] Where [NoName] = False" & TSFilter, TempCon)
                    AAdapt.Fill(DS, TableName)
                Else
                    AAdapt = New OleDbDataAdapter("Select Sum([Maden] / [SolM]) AS SSMaden, Sum([Daen] / [SolM]) AS SSDaen, Sum([RMaden] / [SolM]) AS SSRMaden, Sum([RDaen] / [SolM]) AS SSRDaen " &
                                       "FROM [" & TableName & "] Where [NoName] = False" & TSFilter, TempCon)
                    AAdapt.Fill(DS, TableName)
                End If
            Else
                ' Here the sums run over the same grouped query that fills the grid, so each group
                ' adds its values once, scaled by its largest [SolM].
                If Users_Check(33) Then
                    AAdapt = New OleDbDataAdapter("Select Sum([SMaden] * [SSolM]) AS SSMaden, Sum([SDaen] * [SSolM]) AS SSDaen, Sum([SRMaden] * [SSolM]) AS SSRMaden, Sum([SRDaen] * [SSolM]) AS SSRDaen " &
                                "FROM (SELECT Max([SolM]) AS SSolM, " & STable & " FROM [" & TableName & "] Where [NoName] = False Group By [Money], [NameR]" & TSFilter & ")", TempCon)
                    AAdapt.Fill(DS, TableName)
                Else
                    AAdapt = New OleDbDataAdapter("Select Sum([SMaden] / [SSolM]) AS SSMaden, Sum([SDaen] / [SSolM]) AS SSDaen, Sum([SRMaden] / [SSolM]) AS SSRMaden, Sum([SRDaen] / [SSolM]) AS SSRDaen " &
                            "FROM (SELECT Max([SolM]) AS SSolM, " & STable & " FROM [" & TableName & "] Where [NoName] = False Group By [Money], [NameR]" & TSFilter & ")", TempCon)
                    AAdapt.Fill(DS, TableName)
                End If
            End If
            If Err.Number <> 0 Then MsgBox(Err.Description) : Err.Clear()
            ' Val of an empty string is 0, so a Sum that returns null shows as 0. The value is
            ' rounded to Users_Digits and then formatted.
            Maden.Text = TAccounts08(19) & " : " & Format(Math.Round(Val(DS.Tables(TableName).Rows(0).Item("SSMaden").ToString), Users_Digits), Users_Format)
            Daen.Text = TAccounts08(20) & " : " & Format(Math.Round(Val(DS.Tables(TableName).Rows(0).Item("SSDaen").ToString), Users_Digits), Users_Format)
            RMaden.Text = TAccounts08(21) & " : " & Format(Math.Round(Val(DS.Tables(TableName).Rows(0).Item("SSRMaden").ToString), Users_Digits), Users_Format)
            RDaen.Text = TAccounts08(22) & " : " & Format(Math.Round(Val(DS.Tables(TableName).Rows(0).Item("SSRDaen").ToString), Users_Digits), Users_Format)
            ' Fill appends to the DS table of the same name, so it is cleared after reading. This
            ' keeps Rows(0) as the fresh sum on the next refresh.
            DS.Clear()
        Else
            Maden.Text = TAccounts08(19) & " : 0"
            Daen.Text = TAccounts08(20) & " : 0"
            RMaden.Text = TAccounts08(21) & " : 0"
            RDaen.Text = TAccounts08(22) & " : 0"
        End If
        TempCon.Close()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TableName = TTi

        ' TSFilter is reset before the first Flex_Ref, so the form always opens unfiltered.
        Auto_Size() : TSFilter = "" : Flex_Ref()
    End Sub

    Private Sub Me_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' A State of 1 is adStateOpen. The connection is closed first so that Open does not fail
        ' on an already open connection.
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        ' TableName came from TTi at load. The table it names is removed from Temp.mdb when the
        ' form closes.
        dbTemp.Execute("Drop table [" & TableName & "]")
        dbTemp.Close() : DT1.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As Object, ByVal e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    Private Sub P02_Click(ByVal sender As Object, ByVal e As EventArgs) Handles P02.Click
        If Not Me.Tag Then
            T_NumRec = 74
            FrmFilterA.ShowDialog(Me)
            If PassGo Then
                TSFilter = SFilter : Flex_Ref()
            End If
        Else
            T_NumRec = 75
            FrmFilterA.ShowDialog(Me)
            If PassGo Then
                ' Drops the first five characters of the filter text and puts HAVING in their
                ' place, because in the grouped view the condition follows Group By.
                If SFilter <> "" Then SFilter = " HAVING " & Mid(SFilter, 6, Len(SFilter))
                ' SHaving is converted the same way only when there is no SFilter. Otherwise it is
                ' appended after the HAVING clause built from SFilter.
                If SFilter = "" And SHaving <> "" Then SHaving = " HAVING " & Mid(SHaving, 6, Len(SHaving))
                TSFilter = SFilter & SHaving : Flex_Ref()
            End If
        End If
    End Sub


    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If Not Me.Tag AndAlso DG.CurrentRow IsNot Nothing Then
            Dim SFMN As New FrmANA01
            ' Column 0 holds the key passed as T_UUID. P04's enabled state is passed on in
            ' New_Edit(0), so FrmANA01 can match the rights checked in S_Enabled.
            DG.Focus() : New_Edit(0) = P04.Enabled : tCodeR = "" : T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
            Is_Save(0) = False : GSearch(0) = ""
            ' Users_Check(10) decides between a modeless window and a modal dialog.
            If Users_Check(10) Then SFMN.Show(Me) Else SFMN.ShowDialog(Me)
        End If
    End Sub

    Private Sub P06_Click(ByVal sender As Object, ByVal e As EventArgs) Handles P06.Click
        ' Header and Footer are set before Print_DataGridView is called. The footer repeats the
        ' four total labels as they are shown.
        Header = TAccounts08(23) & " - " & TAccounts08(16) & " " & F_Date & " " & TAccounts08(17) & " " & T_Date
        Footer = Maden.Text & "    " & Daen.Text & "    " & RMaden.Text & "    " & RDaen.Text
        Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(ByVal sender As Object, ByVal e As EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub

    Private Sub P08_Click(ByVal sender As Object, ByVal e As EventArgs) Handles P08.Click
        If Not Me.Tag Then
            T_NumRec = 74 : FrmFixedA.ShowDialog(Me)
        Else
            T_NumRec = 75 : FrmFixedA.ShowDialog(Me)
        End If
        If PassGo Then
            ' The layout may have changed, so the field lists are read again before the grid is
            ' rebuilt.
            Get_Fields() : Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ExpExcelA.DG = DG : ExpExcelA.ViewHide = True
        ExpExcelA.ShowDialog(Me)
    End Sub


    Private Sub P10_Click(ByVal sender As Object, ByVal e As EventArgs) Handles P10.Click
        On Error Resume Next
        If DG.RowCount > 0 Then
            Dim SFMN As New FrmAAA11
            ' The value in column 1 of the current row is passed to FrmAAA11 through tCode.
            DG.Focus() : tCode = DG.Item(1, DG.CurrentRow.Index).Value
            If Users_Check(10) Then SFMN.Show(Me) Else SFMN.ShowDialog(Me)
        End If
    End Sub

    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' The keypress is suppressed so Enter does not also move to the next row. The form
            ' that opens is the same one P04_Click opens.
            e.SuppressKeyPress = True
            If Not Me.Tag Then
                Dim SFMN As New FrmANA01
                New_Edit(0) = P04.Enabled : tCodeR = "" : T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
                Is_Save(0) = False : GSearch(0) = ""
                If Users_Check(10) Then SFMN.Show(Me) Else SFMN.ShowDialog(Me)
            End If
        End If
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Sets the shared styles on every formatting event: yellow rows alternating with white.
        DG.DefaultCellStyle.BackColor = Color.Yellow
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
End Class
