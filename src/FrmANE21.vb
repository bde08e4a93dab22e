' Shows the rows of a temporary table in the grid DG, with four summed totals below it; the table
' name comes from TTi when the form loads. Tag chooses the layout: when false the grid lists
' single rows keyed by UUID, and when true it lists rows grouped by [Money] and [NameR] with
' Max([SolM]). Get_Fields loads field configuration 171 or 172, and Flex_Ref then uses it to build
' its queries and size the grid, so Get_Fields has to run first. The filter and layout dialogs
' hand their results back through shared globals (PassGo, SFilter, SHaving), which P02 and P08
' read before refreshing. Closing the form drops the temporary table.
Option Explicit On
Imports System.Data.OleDb
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports ACCOUNT.ClassPrinterE
Public Class FrmANE21
    ''' <summary>
    ''' Receives only the one-row totals query; Flex_Ref clears it after reading, so the next
    ''' refresh finds its own sums in row 0 instead of rows appended after stale ones.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Bound to DG as its data source and refilled in place by every Flex_Ref.
    ''' </summary>
    Dim DT1 As New DataTable
    Dim TableName As String = ""
    ''' <summary>
    ''' Hidden ListBoxes used as parallel string arrays that share one index order; index 0 belongs
    ''' to the leading column that Flex_Ref's query adds before the configured ones.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    ''' <summary>
    ''' Appended directly after the WHERE condition in list mode, or after GROUP BY in Tag mode, so
    ''' it must begin with its own connector or HAVING; an empty string means no filter.
    ''' </summary>
    Dim TSFilter As String
    Dim STable As String
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    Dim AAdapt As New System.Data.OleDb.OleDbDataAdapter
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Text = TAccounts08(0) & " - " & TAccounts08(16) & " " & F_Date & " " & TAccounts08(17) & " " & T_Date & " ..."
        SMoney.Text = TAccounts08(18) & " : " & tCodeR

        Maden.ToolTipText = TAccounts08(19)
        Daen.ToolTipText = TAccounts08(20)
        RMaden.ToolTipText = TAccounts08(21)
        RDaen.ToolTipText = TAccounts08(22)

        P01.Text = LCommand(1)
        P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11)
        P02.ToolTipText = LCommand(12)
        P04.Text = LCommand(73)
        P04.ToolTipText = LCommand(74)
        P06.Text = LCommand(16)
        P06.ToolTipText = LCommand(16)
        P07.Text = LCommand(23)
        P07.ToolTipText = LCommand(23)
        P08.Text = LCommand(21)
        P08.ToolTipText = LCommand(22)
        P09.Text = LCommand(19)
        P09.ToolTipText = LCommand(20)
        P10.Text = LCommand(13)
        P10.ToolTipText = LCommand(14)
    End Sub
    Private Sub Get_Fields()
        ' Errors from the configuration read are skipped, which can leave the lists holding only
        ' the index-0 entry.
        On Error Resume Next
        Serial_List.Items.Clear()
        Serial_List.Items.Add("0")
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()

        ' Reserves position 0 with width 0 and blank captions so the lists line up with the extra
        ' first column in the query results.
        Field_List.Items.Add("UUID")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        ' Tag picks configuration set 171 or 172; the same numbers go to the filter and layout
        ' dialogs so all three use one field set.
        If Not Tag Then
            'Code List,Number List,Number,Date,Money,NameR,CodeR,E_Name,E_Start,Description,تسلسل,رقم السند,قيد,تاريخ,نوع,قيمة عملة
            Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 171)
        Else
            'Code List,Number List,Number,Date,Money,E_Start,E_Name,DRefer,Dead_Line,Description,تسلسل,رقم الفاتورة,تاريخ,قيمة عملة
            Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 172)
        End If
    End Sub
    Private Sub Auto_Size()
        On Error Resume Next
        Get_Fields()

        Top = 20
        Left = 20
        ' Sizes the form to the main window with a 20-pixel margin on each side.
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40
        C_Labels()
    End Sub
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Splits SubTotal's width evenly among the four total labels; for example, a width of 800
        ' gives each label 200.
        Maden.Width = SubTotal.Width / 4
        Daen.Width = SubTotal.Width / 4
        RMaden.Width = SubTotal.Width / 4
        RDaen.Width = SubTotal.Width / 4
    End Sub
    Private Sub S_Enabled()
        On Error Resume Next
        ' With no rows there is nothing to open, print or export, so the row-dependent commands
        ' are turned off whatever the permissions say.
        If DG.RowCount > 0 Then
            P04.Enabled = Users_CheckL(2)
            P06.Enabled = Users_CheckL(158)
            P09.Enabled = Users_CheckL(158)
            P10.Enabled = Users_CheckL(153)
        Else
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
        End If
        ' In Tag mode column 0 holds SSolM instead of UUID, so the commands that open a single
        ' record stay disabled.
        If Tag Then
            P04.Enabled = False
            P10.Enabled = False
        End If
        ' Set after both branches, so P08 depends only on Users_CheckL(0), even when the grid is
        ' empty.
        P08.Enabled = Users_CheckL(0)

        ' Copying from the grid is allowed only when printing (P06) is allowed.
        If P06.Enabled Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
    Private Sub Flex_Ref()
        On Error GoTo Flex_Err
        Cursor = Cursors.WaitCursor
        ' The handler at Flex_Err closes the connection, so every exit path leaves TempCon closed
        ' for the next call.
        TempCon.Open()
        ' Unbinding before the refill keeps the grid from reacting to the table while it is being
        ' cleared and filled.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing

        'Code List,Number List,Number,Date,Money,NameR,CodeR,E_Name,E_Start,Description,تسلسل,رقم السند,قيد,تاريخ,نوع,قيمة عملة
        If Not Tag Then
            ' List mode puts UUID first so that P04 and DG_KeyDown can read it from column 0.
            AAdapt = New System.Data.OleDb.OleDbDataAdapter("SELECT [UUID], " & _
                                                            STable & " FROM [" & TableName & "] " & _
                                                            "Where [Number] > 0" & TSFilter & _
                                                            " Order By [Code]", TempCon)
        Else
            ' Tag mode puts SSolM first, and TSFilter lands after GROUP BY, which is why P02 turns
            ' its filter into a HAVING clause.
            AAdapt = New System.Data.OleDb.OleDbDataAdapter("SELECT Max([SolM]) AS SSolM, " & _
                                                            STable & " FROM [" & TableName & "] " & _
                                                            "Where [NoName] = False Group By [Money], [NameR]" & _
                                                            TSFilter & _
                                                            " Order By Max([Code])", TempCon)
        End If
        ' Clearing first stops Fill from adding the new rows after the old ones.
        DT1.Clear()
        AAdapt.Fill(DT1)
        DG.DataSource = DT1

        S_Enabled()

        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)

        ' Totals are queried only when the grid has rows; otherwise the labels show 0.
        If DG.RowCount > 0 Then
            If Not Tag Then
                ' Users_Check(33) decides whether each amount is multiplied or divided by [SolM];
                ' for example, Maden 100 with SolM 4 adds 400 in the first case and 25 in the
                ' second.
                If Users_Check(33) Then
                    ' These totals filter on [NoName] = False plus TSFilter, not on the grid's
                    ' [Number] > 0 condition.
                    AAdapt = New System.Data.OleDb.OleDbDataAdapter("Select " & _
                                                                    "Sum([Maden] * [SolM]) AS SSMaden, " & _
                                                                    "Sum([Daen] * [SolM]) AS SSDaen, " & _
                                                                    "Sum([RMaden] * [SolM]) AS SSRMaden, " & _
                                                                    "Sum([RDaen] * [SolM]) AS SSRDaen " & _
                                                                    "FROM [" & TableName & "] " & _
                                                                    "Where [NoName] = False" & TSFilter, TempCon)
                    AAdapt.Fill(DS, TableName)
                Else
                    AAdapt = New System.Data.OleDb.OleDbDataAdapter("Select " & _
                                                                    "Sum([Maden] / [SolM]) AS SSMaden, " & _
                                                                    "Sum([Daen] / [SolM]) AS SSDaen, " & _
                                                                    "Sum([RMaden] / [SolM]) AS SSRMaden, " & _
                                                                    "Sum([RDaen] / [SolM]) AS SSRDaen " & _
                                                                    "FROM [" & TableName & "] " & _
                                                                    "Where [NoName] = False" & TSFilter, TempCon)
                    AAdapt.Fill(DS, TableName)
                End If
            Else
                If Users_Check(33) Then
                    ' Sums over a subquery that repeats the grid's grouping and filter, so the
                    ' totals cover exactly the grouped rows; STable must supply columns named
                    ' SMaden, SDaen, SRMaden and SRDaen.
                    AAdapt = New System.Data.OleDb.OleDbDataAdapter("Select " & _
                                                                    "Sum([SMaden] * [SSolM]) AS SSMaden, " & _
                                                                    "Sum([SDaen] * [SSolM]) AS SSDaen, " & _
                                                                    "Sum([SRMaden] * [SSolM]) AS SSRMaden, " & _
                                                                    "Sum([SRDaen] * [SSolM]) AS SSRDaen " & _
                                                                    "FROM (SELECT Max([SolM]) AS SSolM, " & STable & _
                                                                    " FROM [" & TableName & "] " & _
                                                                    "Where [NoName] = False" & _
                                                                    " Group By [Money], [NameR]" & TSFilter & _
                                                                    ")", TempCon)
                    AAdapt.Fill(DS, TableName)
                Else
                    AAdapt = New System.Data.OleDb.OleDbDataAdapter("Select " & _
                                                                    "Sum([SMaden] / [SSolM]) AS SSMaden, " & _
                                                                    "Sum([SDaen] / [SSolM]) AS SSDaen, " & _
                                                                    "Sum([SRMaden] / [SSolM]) AS SSRMaden, " & _
                                                                    "Sum([SRDaen] / [SSolM]) AS SSRDaen " & _
                                                                    "FROM (SELECT Max([SolM]) AS SSolM, " & STable & _
                                                                    " FROM [" & TableName & "] " & _
                                                                    "Where [NoName] = False" & _
                                                                    " Group By [Money], [NameR]" & TSFilter & _
                                                                    ")", TempCon)
                    AAdapt.Fill(DS, TableName)
                End If
            End If

            ' Val of the text turns an empty (null) sum into 0 before rounding to Users_Digits and
            ' formatting with Users_Format.
            Maden.Text = TAccounts08(19) & " : " _
                        & Format(Math.Round(Val(DS.Tables(TableName).Rows(0)("SSMaden").ToString), Users_Digits), Users_Format)
            Daen.Text = TAccounts08(20) & " : " _
                    & Format(Math.Round(Val(DS.Tables(TableName).Rows(0)("SSDaen").ToString), Users_Digits), Users_Format)
            RMaden.Text = TAccounts08(21) & " : " _
                        & Format(Math.Round(Val(DS.Tables(TableName).Rows(0)("SSRMaden").ToString), Users_Digits), Users_Format)
            RDaen.Text = TAccounts08(22) & " : " _
                        & Format(Math.Round(Val(DS.Tables(TableName).Rows(0)("SSRDaen").ToString), Users_Digits), Users_Format)
            DS.Clear()
        Else
            Maden.Text = TAccounts08(19) & " : " & "0"
            Daen.Text = TAccounts08(20) & " : " & "0"
            RMaden.Text = TAccounts08(21) & " : " & "0"
            RDaen.Text = TAccounts08(22) & " : " & "0"
        End If
        TempCon.Close()

        Cursor = Cursors.Default
        Exit Sub
Flex_Err:
        TempCon.Close()
        Cursor = Cursors.Default
        MsgBox(Err.Description)
    End Sub
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' TableName must be set before anything queries it, and Auto_Size runs Get_Fields, so the
    ''' column list exists before the first Flex_Ref.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        TableName = TTi
        Auto_Size()
        TSFilter = ""
        Flex_Ref()
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim TmpStr As String

        ' State 1 means the connection is already open; closing it first lets the next line open
        ' it against the temporary database.
        If dbTemp.State = 1 Then
            dbTemp.Close()
        End If
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")

        ' Removes the temporary table the form displayed, so its contents do not outlive the form.
        TmpStr = "Drop table [" & TableName & "]"
        dbTemp.Execute(TmpStr)

        dbTemp.Close()

        DT1.Clear()
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Close()
    End Sub
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        If Not Tag Then
            'Code List,Number List,Number,Date,Money,SolM,NameR,CodeR,E_Name,E_Start,Description,تسلسل,رقم السند,قيد,تاريخ,نوع,قيمة عملة,قيمة بالعملة
            T_NumRec = 171
            FrmFilterE.ShowDialog(Me)
            If PassGo Then
                TSFilter = SFilter
                Flex_Ref()
            End If
        Else
            'Code List,Number List,Number,Date,Money,SolM,Balance,Balance/SolM,E_Start,E_Name,DRefer,Dead_Line,Description,تسلسل,رقم الفاتورة,تاريخ,قيمة عملة
            T_NumRec = 172
            FrmFilterE.ShowDialog(Me)
            If PassGo Then
                ' Mid from position 6 drops the first five characters and puts HAVING in their
                ' place; for example, " And [Money] = 1" becomes " HAVING [Money] = 1". SFilter is
                ' rebuilt this way only when it is not empty.
                If SFilter <> "" Then
                    SFilter = " HAVING " & Mid(SFilter, 6, Len(SFilter))
                End If
                ' When there is no SFilter, SHaving becomes the HAVING clause itself; otherwise
                ' SHaving is appended as returned, after the converted SFilter.
                If SFilter = "" And SHaving <> "" Then
                    SHaving = " HAVING " & Mid(SHaving, 6, Len(SHaving))
                End If
                TSFilter = SFilter & SHaving
                Flex_Ref()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Also handles double-clicks on the grid, so a record can open even while P04 is disabled;
    ''' New_Edit(0) then carries P04's disabled state to the opened form.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If Not Tag Then
            Dim Fo As New FrmANE01
            DG.Focus()
            If DG.CurrentRow Is Nothing Then Exit Sub
            New_Edit(0) = P04.Enabled
            tCodeR = ""
            'Code List,Number List,Number,Date,Money,NameR,CodeR,E_Name,E_Start,Description,تسلسل,رقم السند,قيد,تاريخ,نوع,قيمة عملة
            T_UUID = DG(0, DG.CurrentRow.Index).Value
            Is_Save(0) = False
            GSearch(0) = ""
            ' Users_Check(10) picks between a modeless window and a modal dialog; only the modal
            ' one is disposed here, after it closes.
            If Users_Check(10) Then
                Fo.Show(Me)
            Else
                Fo.ShowDialog(Me)
                Fo.Dispose()
            End If
        End If
    End Sub
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Header = TAccounts08(0) & " - " & TAccounts08(16) & " " & F_Date & " " & TAccounts08(17) & " " & T_Date
        ' The footer reuses the total labels' current text, so a print shows the totals from the
        ' last refresh.
        Footer = Maden.Text & "    " & Daen.Text & "    " & RMaden.Text & "    " & RDaen.Text
        Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        If Not Tag Then
            T_NumRec = 171
            FrmFixedE.ShowDialog(Me)
        Else
            T_NumRec = 172
            FrmFixedE.ShowDialog(Me)
        End If
        ' A changed layout has to reload the field lists before the grid is queried and sized
        ' again.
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
    Private Sub P10_Click(sender As Object, e As EventArgs) Handles P10.Click
        On Error Resume Next
        If DG.RowCount > 0 Then
            Dim Fo As New FrmAAE11
            DG.Focus()
            ' Passes column 6 of the current row to FrmAAE11 through the shared tCode.
            tCode = DG(6, DG.CurrentRow.Index).Value
            If Users_Check(10) Then
                Fo.Show(Me)
            Else
                Fo.ShowDialog(Me)
            End If
        End If
    End Sub
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Return And DG.RowCount > 0 Then
            ' Suppressing the key keeps Enter from moving the grid to the next row before the
            ' record opens.
            e.SuppressKeyPress = True
            ' Repeats P04's list-mode steps but does not check P04's enabled state; New_Edit(0)
            ' still passes that state along.
            If Not Tag Then
                Dim Fo As New FrmANE01
                New_Edit(0) = P04.Enabled
                tCodeR = ""
                T_UUID = DG(0, DG.CurrentRow.Index).Value
                Is_Save(0) = False
                GSearch(0) = ""
                If Users_Check(10) Then
                    Fo.Show(Me)
                Else
                    Fo.ShowDialog(Me)
                    Fo.Dispose()
                End If
            End If
        End If
    End Sub
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Gives even rows yellow and odd rows white through the grid's default styles; the styles
        ' are set again on every cell-formatting event.
        DG.DefaultCellStyle.BackColor = Color.Yellow
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
End Class
