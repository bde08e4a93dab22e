''' <summary>
''' Lists the rows of the table named by TTi, filtered by the search text across several columns,
''' and shows debit and credit totals for the same filter. Flex_Ref is the central routine: it
''' refills the grid, sets up the columns, calls S_Enabled to set the toolbar buttons and runs a
''' second query for the totals. TableName must be set in Load before the first Flex_Ref, because
''' every query and the closing DROP use it. Enter or a double-click on a row hands off to
''' Open_Form, which opens the document form for that row's type. The toolbar opens the edit and
''' account forms. Closing the form drops the table from Temp\Temp.mdb.
''' </summary>
Public Class FrmANE67
#Region "Declaration"
    Dim i As Integer
    ''' <summary>
    ''' Reused in the SizeChanged handler, first to hold the old group box width and then the change
    ''' in width.
    ''' </summary>
    Dim Xi As Integer                                               'hold the new resize of the form
    Dim DataSet1 As New DataSet                                   'Data Set for Automatic Code
    Dim DataSet2 As New DataSet                                   'Data Set for Automatic Code
    Dim TableName As String = ""
    Dim LastCol, LastRow As Integer
    ''' <summary>
    ''' A new adapter is assigned to this for every query in Flex_Ref, so it only refers to the last
    ''' one run.
    ''' </summary>
    Dim DataRc As New OleDb.OleDbDataAdapter

#End Region
#Region "Auto"
    ''' <summary>
    ''' Fits the form inside FrmMain with a 20-pixel margin; On Error Resume Next means a failed
    ''' assignment is skipped rather than raised.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        With Me

            .Top = 20
            .Left = 20
            .Width = FrmMain.ToolStrip1.Width - 40
            .Height = FrmMain.Height - 40
        End With

    End Sub
#End Region
#Region "Private Sub Flex_Size()"

    Private Sub FrmANE67_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        ' Example: a group box of 500 on a form resized to 700 becomes 660, so Xi is 160 and the
        ' grid, search box and total panel each grow by 160.
        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi
        DG.Width = DG.Width + Xi
        SName.Width = SName.Width + Xi
        SubTotal.Width = SubTotal.Width + Xi
        ' The grid takes the height left after the toolbar, group box and total panel, less a
        ' fixed 62-pixel margin.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        ' Each total label gets a quarter of the total panel width, rounded by CInt.
        Maden.Width = CInt(SubTotal.Width / 4)
        Daen.Width = CInt(SubTotal.Width / 4)
    End Sub
#End Region
#Region "S_Enabled"
    Private Sub S_Enabled()
        On Error Resume Next
        ' Each button is enabled only when the grid has rows and the permission check at its index
        ' passes. With an empty grid all six are disabled. P01 and P07 are not touched, so exit
        ' and refresh stay available.
        If DG.RowCount > 0 Then
            P04.Enabled = Users_CheckL(2)
            P02.Enabled = Users_CheckL(2)
            P06.Enabled = Users_CheckL(156)
            P09.Enabled = Users_CheckL(156)
            P10.Enabled = Users_CheckL(153)
            P12.Enabled = Users_CheckL(156)
        Else
            P04.Enabled = False
            P12.Enabled = False
            P06.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
            P02.Enabled = False
        End If
    End Sub
#End Region
#Region "Ref Data"
    Private Sub Flex_Ref()
        ' Any error jumps to Flex_Err, which shows the message, clears the totals, resets the
        ' buttons and closes the connection.
        On Error GoTo Flex_Err
        Dim SSql As String = ""
        Me.Cursor = Cursors.WaitCursor

        ' Cleared first, because Fill would otherwise add the new rows to those of the last
        ' refresh.
        DataSet1.Clear()
        TempCon.Open()

        ' The grid is detached before the refill so it does not stay bound to the data set while
        ' the data set is reloaded.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing

        ' Doubling single quotes keeps the search text inside the SQL string literal, e.g. O'Neil
        ' becomes O''Neil. Empty text gives '%%', which matches every non-null value.
        Dim SText As String = SName.Text.Replace("'", "''")
        ' The same WHERE clause is reused by the totals query, so the totals cover exactly the
        ' rows shown.
        SSql = "Where [CodeA] Like '%" & SText & "%' Or [NameA] Like '%" & SText & "%' Or [CCode] Like '%" & SText & "%' Or [Customer] Like '%" & SText & "%' Or [Money] Like '%" & SText & "%' Or [RMoney] Like '%" & SText & "%' Or [NoInv] Like '%" & SText & "%' Or [RecInv] Like '%" & SText & "%' Or [NoteA] Like '%" & SText & "%'"

        ' The column order here fixes the grid indices used below and in Open_Form: 0 Number, 1
        ' NumCodeA, 2 NCustomer, 3 CodeA, 4 NameA, 5 CCode, 6 Customer, 7 Maden, 8 Daen, and so on
        ' up to 16 NumInv and 17 Code.
        DataRc = New OleDb.OleDbDataAdapter("SELECT [Number], [NumCodeA], [NCustomer], [CodeA], [NameA], [CCode], [Customer], [Maden], [Daen], [Money], [RMoney], [SolM], [NoteA], [NoInv], [RecInv], [Date], [NumInv], [Code] FROM [" & TableName & "] " & SSql & " Order By [CodeA]", TempCon)
        DataRc.Fill(DataSet1, TableName)

        DG.DataSource = DataSet1
        DG.DataMember = TableName

        ' Called after binding, so RowCount already reflects the new rows.
        S_Enabled()

        DG.Columns(3).HeaderText = "Account Code"
        DG.Columns(4).HeaderText = "Account Name"
        DG.Columns(5).HeaderText = "Job No"
        DG.Columns(6).HeaderText = "Project Name"
        DG.Columns(7).HeaderText = "Debit"
        DG.Columns(8).HeaderText = "Credit"
        DG.Columns(9).HeaderText = "Currency"
        DG.Columns(10).HeaderText = "Curr"
        DG.Columns(11).HeaderText = "Rate"
        DG.Columns(12).HeaderText = "Description"
        DG.Columns(13).HeaderText = "Movement Type"
        DG.Columns(14).HeaderText = "Document No"
        DG.Columns(15).HeaderText = "Date"

        DG.Columns(0).Visible = False
        DG.Columns(1).Visible = False
        DG.Columns(2).Visible = False

        ' The two flags work in opposite senses: Checks(2) hides the account columns, while
        ' Checks(1) shows the job columns.
        If Checks(2) Then
            DG.Columns(3).Visible = False
            DG.Columns(4).Visible = False
        Else
            DG.Columns(3).Width = 80
            DG.Columns(4).Width = 200
        End If

        If Checks(1) Then
            DG.Columns(5).Width = 90
            DG.Columns(6).Width = 200
        Else
            DG.Columns(5).Visible = False
            DG.Columns(6).Visible = False
        End If

        DG.Columns(7).Width = 90
        DG.Columns(8).Width = 90

        DG.Columns(9).Visible = False
        DG.Columns(10).Width = 50
        DG.Columns(11).Visible = False
        ' The description column takes whatever width the fixed-width columns leave.
        DG.Columns(12).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        DG.Columns(13).Width = 85
        DG.Columns(14).Width = 85
        DG.Columns(15).Width = 100

        DG.Columns(16).Visible = False
        DG.Columns(17).Visible = False

        If DG.RowCount > 0 Then

            ' Users_Check(33) picks whether each amount is multiplied or divided by SolM. Example:
            ' Maden 100 with SolM 4 adds 400 in the first branch and 25 in the second. The IIf
            ' turns a SolM of 0 into 0 instead of a division by zero.
            If Users_Check(33) = True Then
                DataRc = New OleDb.OleDbDataAdapter("Select Sum([Maden] * [SolM]) AS SMaden, Sum([Daen] * [SolM]) AS SDaen FROM [" & TableName & "] " & SSql, TempCon)
                DataRc.Fill(DataSet2, TableName)
            Else
                DataRc = New OleDb.OleDbDataAdapter("Select Sum(IIf([SolM] = 0, 0, [Maden] / [SolM])) AS SMaden, Sum(IIf([SolM] = 0, 0, [Daen] / [SolM])) AS SDaen FROM [" & TableName & "] " & SSql, TempCon)
                DataRc.Fill(DataSet2, TableName)
            End If

            ' Val turns the sum text into a number, so a null sum (text "") counts as 0. The
            ' result is rounded to Users_Digits places.
            Maden.Text = "Debits Total : " & Math.Round(Val(DataSet2.Tables(TableName).Rows(0)("SMaden").ToString), Users_Digits)
            Daen.Text = "Credits Total : " & Math.Round(Val(DataSet2.Tables(TableName).Rows(0)("SDaen").ToString), Users_Digits)

            ' Cleared so that the next refresh reads its own sum from Rows(0), not a row left from
            ' this one.
            DataSet2.Clear()
        Else
            Maden.Text = "Debits Total : 0"
            Daen.Text = "Credits Total : 0"
        End If

        TempCon.Close()
        Me.Cursor = Cursors.Default
        Exit Sub
' Reached only through On Error GoTo. Cleanup mirrors the normal exit.
Flex_Err:
        MsgBox(Err.Description, MsgBoxStyle.Critical)
        DataSet2.Clear()
        S_Enabled()
        TempCon.Close()
        Me.Cursor = Cursors.Default
    End Sub
#End Region
#Region "Shortcut Keys"
    Private Sub FrmANE67_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' Escape closes the form and F5 refreshes it, the same as P01 and P07.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Call Flex_Ref()
        End If

    End Sub
#End Region
#Region "Form Load"
    Private Sub FrmANE67_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' TableName must be set before Flex_Ref, because every query and the DROP on close are
        ' built from it.
        TableName = TTi
        Call Auto_Size()
        Call Flex_Ref()
    End Sub
#End Region
#Region "Form Closing"
    Private Sub FrmANE67_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' A State of 1 means the connection is open. It is closed and reopened on Temp\Temp.mdb so
        ' the DROP runs there.
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        ' The table is dropped on every close, so its rows are gone once the form closes.
        dbTemp.Execute("Drop table [" & TableName & "]")
        dbTemp.Close()

        DataSet1.Clear()
    End Sub
#End Region
#Region "Tool Strip Button"
    'Exit From The Form
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click

        Me.Close()
    End Sub
    'New Record
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        On Error Resume Next
        ' An empty grid has no current row to read, so the handler stops here.
        If DG.RowCount = 0 Then Exit Sub
        Dim FrmA As New FrmANE5
        tCodeR = ""
        DG.Focus()
        GSearch(1) = ""
        ' The called form receives the button's enabled state through New_Edit(1) as its edit
        ' permission.
        New_Edit(1) = P02.Enabled

        Is_Save(1) = False
        ' Column 2 (NCustomer) is taken as the record number. A value of 0 or one Val cannot parse
        ' stops before any form opens.
        T_NumRec = CInt(Val(DG.Item(2, DG.CurrentRow.Index).Value))
        If T_NumRec = 0 Then Exit Sub
        ' Users_Check(10) decides between a modeless form and a modal dialog. The same choice
        ' recurs in every handler below.
        If Users_Check(10) Then
            FrmA.Show(Me)
        Else
            FrmA.ShowDialog(Me)
        End If
    End Sub
    'Edit
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim FrmA As New FrmANE1
        tCodeR = ""
        DG.Focus()
        GSearch(0) = ""
        New_Edit(0) = P04.Enabled

        Is_Save(0) = False
        ' Uses column 1 (NumCodeA) as the record number; the checks mirror P02.
        T_NumRec = CInt(Val(DG.Item(1, DG.CurrentRow.Index).Value))
        If T_NumRec = 0 Then Exit Sub
        If Users_Check(10) Then
            FrmA.Show(Me)
        Else
            FrmA.ShowDialog(Me)
        End If
    End Sub
    'Print
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click

        ' Header and Footer are set before printing, so the printout carries the current totals
        ' text.
        Header = "Accounts & Last Movement"
        Footer = Maden.Text & "    " & Daen.Text
        Call ClassPrinterE.Print_DataGridView(DG)

    End Sub
    'Ref
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Call Flex_Ref()
    End Sub
    'Export To Excel
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ' The export dialog receives the grid itself and exports from it.
        ExpExcelE.DG = DG
        ExpExcelE.ShowDialog(Me)
    End Sub
    'Account
    Private Sub P10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P10.Click

        If DG.RowCount > 0 Then

            Dim FrmA As New FrmAAE2
            DG.Focus()

            ' DatabaseType selects which shared command runs. Each one looks up ACC_A by column 1
            ' and copies Code into tCode. If no row is found, tCode keeps its previous value and
            ' the account form still opens.
            If DatabaseType = 0 Then
                GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [Number] = " & DG.Item(1, DG.CurrentRow.Index).Value
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                If GDR.HasRows Then tCode = GDR("Code")
                GDR.Close()
            ElseIf DatabaseType = 1 Then
                AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [Number] = " & DG.Item(1, DG.CurrentRow.Index).Value
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows Then tCode = AccessDR("Code")
                AccessDR.Close()
            ElseIf DatabaseType = 2 Then
                MySQLCmd.CommandText = "SELECT * FROM ACC_A Where Number = " & DG.Item(1, DG.CurrentRow.Index).Value
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                If MyDR.HasRows Then tCode = MyDR("Code")
                MyDR.Close()
            End If

            If Users_Check(10) Then
                FrmA.Show(Me)
            Else
                FrmA.ShowDialog(Me)
            End If
        End If

    End Sub
    Private Sub Open_Form()
        On Error Resume Next
        ' Column 17 picks the form and column 16 sets T_NumRec. Cases 0 to 2 then replace T_NumRec
        ' with column 0. A tNumInv of 10, or any value outside 0 to 13, opens nothing.
        tNumInv = CInt(DG.Item(17, DG.CurrentRow.Index).Value)
        T_NumRec = CInt(DG.Item(16, DG.CurrentRow.Index).Value)
        Select Case tNumInv
            'Sales Invoices
            Case 0
                Dim FrmV1 As New FrmQNE1
                Is_Save(10) = False
                New_Edit(10) = Users_CheckL(22)
                T_NumRec = CInt(DG.Item(0, DG.CurrentRow.Index).Value)
                If Users_Check(10) Then
                    FrmV1.Show(Me)
                Else
                    FrmV1.ShowDialog(Me)
                End If
                'Sales Return
            Case 1
                Dim FrmV1 As New FrmQNE2
                Is_Save(11) = False
                New_Edit(11) = Users_CheckL(22)
                T_NumRec = CInt(DG.Item(0, DG.CurrentRow.Index).Value)
                If Users_Check(10) Then
                    FrmV1.Show(Me)
                Else
                    FrmV1.ShowDialog(Me)
                End If
                'Purchase Invoices
            Case 2
                Dim FrmP1 As New FrmQNE3
                Is_Save(12) = False
                New_Edit(12) = Users_CheckL(32)
                T_NumRec = CInt(DG.Item(0, DG.CurrentRow.Index).Value)
                If Users_Check(10) Then
                    FrmP1.Show(Me)
                Else
                    FrmP1.ShowDialog(Me)
                End If

                'Purchase Return Invoices
            Case 3
                Dim FrmP1 As New FrmQNE5
                Is_Save(14) = False
                New_Edit(14) = Users_CheckL(42)
                If Users_Check(10) Then
                    FrmP1.Show(Me)
                Else
                    FrmP1.ShowDialog(Me)
                End If
                'Purchase Svc Return Invoices
            Case 4
                Dim FrmP1 As New FrmQNE6
                Is_Save(21) = False
                New_Edit(21) = Users_CheckL(42)
                If Users_Check(10) Then
                    FrmP1.Show(Me)
                Else
                    FrmP1.ShowDialog(Me)
                End If
                'Store Receipt,Issue,Trans Invoices'
            Case 5 To 7
                Dim FrmV1 As New FrmVELLANO1
                Is_Save(9) = False
                GSearch(3) = ""
                ' Types 5, 6 and 7 share one form and differ only in the permission index passed
                ' as New_Edit(9).
                If tNumInv = 5 Then
                    New_Edit(9) = Users_CheckL(62)
                ElseIf tNumInv = 6 Then
                    New_Edit(9) = Users_CheckL(52)
                ElseIf tNumInv = 7 Then
                    New_Edit(9) = Users_CheckL(72)
                End If
                If Users_Check(10) Then
                    FrmV1.Show(Me)
                Else
                    FrmV1.ShowDialog(Me)
                End If
                'Quotation
            Case 8
                New_Edit(18) = Users_CheckL(102)
                ' Users_EmpChk(100) chooses between the two quotation forms. Both get the same
                ' New_Edit(18).
                If Users_EmpChk(100) = False Then
                    Dim FrmV17 As New FrmVELLANO21
                    If Users_Check(10) Then
                        FrmV17.Show(Me)
                    Else
                        FrmV17.ShowDialog(Me)
                    End If
                Else
                    Dim FrmV17 As New FrmVELLANO22
                    If Users_Check(10) Then
                        FrmV17.Show(Me)
                    Else
                        FrmV17.ShowDialog(Me)
                    End If
                End If
                'Stock Count
            Case 9
                Dim FrmP1 As New FrmVELLANO6
                Is_Save(13) = False
                New_Edit(13) = Users_CheckL(122)
                If Users_Check(10) Then
                    FrmP1.Show(Me)
                Else
                    FrmP1.ShowDialog(Me)
                End If
            ' Types 11 to 13 each open their own form, with their own Is_Save and New_Edit slots.
            Case 11 To 13
                If tNumInv = 11 Then
                    Dim FrmQ As New FrmENE4
                    Is_Save(26) = False
                    New_Edit(26) = Users_EmpChk(32)
                    If Users_Check(10) Then
                        FrmQ.Show(Me)
                    Else
                        FrmQ.ShowDialog(Me)
                    End If
                ElseIf tNumInv = 12 Then
                    Dim FrmQ As New FrmENE5
                    Is_Save(27) = False
                    New_Edit(27) = Users_EmpChk(42)
                    If Users_Check(10) Then
                        FrmQ.Show(Me)
                    Else
                        FrmQ.ShowDialog(Me)
                    End If
                ElseIf tNumInv = 13 Then
                    Dim FrmQ As New FrmENE6
                    Is_Save(28) = False
                    New_Edit(28) = Users_EmpChk(52)
                    If Users_Check(10) Then
                        FrmQ.Show(Me)
                    Else
                        FrmQ.ShowDialog(Me)
                    End If
                End If
        End Select
    End Sub
    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles SName.KeyDown
        If e.KeyCode = Keys.Enter Then Call Flex_Ref()
    End Sub
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown

        ' SuppressKeyPress stops the grid from moving to the next row, so Open_Form reads the row
        ' the user pressed Enter on.
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Call Open_Form()
        End If

    End Sub
    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick

        If DG.RowCount > 0 Then Call Open_Form()

    End Sub
#End Region
#Region "DG Cell Paint"
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting

        ' Sets grid-wide styles on every formatting event: green rows alternating with white.
        DG.DefaultCellStyle.BackColor = Color.PaleGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White

    End Sub
#End Region
End Class
