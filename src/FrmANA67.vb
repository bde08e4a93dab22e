' Shows a filtered, read-only view of account movements held in a temporary Access table whose
' name is taken from TTi when the form loads. Flex_Ref queries that table through TempCon using
' the text in SName, binds the result to DG, and fills the Maden and Daen totals. The toolbar
' buttons and grid events then read the current row by column index and open other forms. Those
' forms receive their record through shared globals such as T_NumRec, tNumInv, tCode, New_Edit and
' Is_Save. Closing the form drops the temporary table, so each opening needs a freshly built
' table.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Public Class FrmANA67
    Dim i, Xi As Integer
#Region "Indices of Buttons/LDMSWE"
    ''' <summary>
    ''' DataSet1 holds the bound grid rows, and DataSet2 only holds the one-row totals query, which
    ''' is cleared after each use.
    ''' </summary>
    Dim DataSet1 As New DataSet
    Dim DataSet2 As New DataSet
    Dim TableName As String = ""
    Dim LastCol, LastRow As Integer
    ''' <summary>
    ''' Reused for both the row query and the totals query in Flex_Ref.
    ''' </summary>
    Dim DataRc As New OleDbDataAdapter
#End Region
    Private Sub Auto_Size()
        '------------
        On Error Resume Next
        '------------
        Me.Top = 20 : Me.Left = 20
        ' Sizes the form from the main window, keeping a 20-pixel margin on the top and left
        ' sides.
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
    End Sub

    Private Sub FrmANA67_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        '------------
        On Error Resume Next
        '------------
        Xi = GroupBox1.Width
        ' Xi first holds the old group box width and then the change in width, so the other
        ' controls grow by the same amount. Example: width 900 on a 1000-wide form becomes 960, so
        ' Xi = 60.
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi
        DG.Width = DG.Width + Xi
        SName.Width = SName.Width + Xi
        SubTotal.Width = SubTotal.Width + Xi
        ' DG takes whatever height remains after the toolbar, group box and totals bar, less 62
        ' pixels of padding.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        ' Each total label gets a quarter of the totals bar, using VB's rounding of the
        ' integer-to-double division.
        Maden.Width = SubTotal.Width / 4
        Daen.Width = SubTotal.Width / 4

    End Sub

    Private Sub S_Enabled()
        '------------
        On Error Resume Next
        '------------
        If DG.RowCount > 0 Then
            ' The action buttons are enabled only when the grid has rows, and then only as far as
            ' the permission checks allow.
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

   

    Private Sub Flex_Ref()
        '------------
        On Error GoTo Flex_Err
        '------------
        Dim TSearch As String = ""
        ' Single quotes are doubled so the search text stays inside the LIKE literals below.
        Dim TText As String = SName.Text.Replace("'", "''")
        Me.Cursor = Cursors.WaitCursor
        ' The DataSet is cleared and the grid unbound before the refill, so a new search replaces
        ' the old rows rather than adding to them.
        DataSet1.Clear()
        '------------
        TempCon.Open()
        '---------------------
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        '---------------------
        TSearch = "Where [CodeA] Like '%" & TText & "%'" & _
            " Or [NameA] Like '%" & TText & "%'" & _
            " Or [CCode] Like '%" & TText & "%'" & _
            " Or [Customer] Like '%" & TText & "%'" & _
            " Or [Money] Like '%" & TText & "%'" & _
            " Or [RMoney] Like '%" & TText & "%'" & _
            " Or [NoInv] Like '%" & TText & "%'" & _
            " Or [RecInv] Like '%" & TText & "%'" & _
            " Or [NoteA] Like '%" & TText & "%'"
        '-----------------
        DataRc = New OleDbDataAdapter("SELECT [Number], [NumCodeA], [NCustomer], [CodeA], [NameA], [CCode], [Customer]" & _
                                             ", [Maden], [Daen]" & _
                                             ", [Money], [RMoney], [SolM], [NoteA], [NoInv], [RecInv], [Date], [NumInv], [Code] FROM [" & TableName & "] " & TSearch & " Order By [CodeA]", TempCon)
        ' Column indices used across this form follow this SELECT list: 0 Number, 1 NumCodeA, 2
        ' NCustomer … 16 NumInv, 17 Code. Reordering the list shifts every DG(n, …) lookup in P02,
        ' P04, P10 and Open_Form.
        DataRc.Fill(DataSet1, TableName)
        '------------
        DG.DataSource = DataSet1
        DG.DataMember = TableName
        S_Enabled()
        '------------
        DG.Columns(3).HeaderText = "رمز الحساب"
        DG.Columns(4).HeaderText = "إسم الحساب"
        DG.Columns(5).HeaderText = "رمز مركز التكلفة"
        DG.Columns(6).HeaderText = "إسم مركز التكلفة"
        DG.Columns(7).HeaderText = "مدين"
        DG.Columns(8).HeaderText = "دائن"
        DG.Columns(9).HeaderText = "نوع العملة"
        DG.Columns(10).HeaderText = "عملة"
        DG.Columns(11).HeaderText = "سعر التعادل"
        DG.Columns(12).HeaderText = "البيان"
        DG.Columns(13).HeaderText = "نوع الحركة"
        DG.Columns(14).HeaderText = "رقم المستند"
        DG.Columns(15).HeaderText = "التاريخ"
        '------------
        DG.Columns(0).Visible = False
        DG.Columns(1).Visible = False
        DG.Columns(2).Visible = False
        '------------
        If Checks(2) = True Then
            ' Checks(2) hides the account code and name columns, while Checks(1) shows the
            ' cost-centre columns. The two flags work in opposite senses.
            DG.Columns(3).Visible = False
            DG.Columns(4).Visible = False
        Else
            DG.Columns(3).Width = 80
            DG.Columns(4).Width = 200
        End If
        '-----------
        If Checks(1) = True Then
            DG.Columns(5).Width = 90
            DG.Columns(6).Width = 200
        Else
            DG.Columns(5).Visible = False
            DG.Columns(6).Visible = False
        End If
        '------------
        DG.Columns(7).Width = 90
        DG.Columns(8).Width = 90
        DG.Columns(9).Visible = False
        DG.Columns(10).Width = 50
        DG.Columns(11).Visible = False
        '-----------
        DG.Columns(12).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        DG.Columns(13).Width = 85
        DG.Columns(14).Width = 85
        DG.Columns(15).Width = 100

        '----------
        DG.Columns(16).Visible = False
        DG.Columns(17).Visible = False


        ' Totals are queried only when rows exist. With no rows the labels are set straight to 0,
        ' which avoids reading a Null sum.
        If DG.RowCount > 0 Then
            If Users_Check(33) = True Then
                ' Users_Check(33) decides whether each amount is multiplied or divided by [SolM]
                ' before summing. Example: Maden 100 with SolM 2 adds 200 in the first form and 50
                ' in the second. IIf makes a zero SolM add 0 instead of dividing by zero.
                DataRc = New OleDbDataAdapter("Select Sum([Maden] * [SolM]) AS SMaden, Sum([Daen] * [SolM]) AS SDaen FROM [" & TableName & "] " & TSearch, TempCon)
                DataRc.Fill(DataSet2, TableName)
            Else
                DataRc = New OleDbDataAdapter("Select Sum(IIf([SolM] = 0, 0, [Maden] / [SolM])) AS SMaden, Sum(IIf([SolM] = 0, 0, [Daen] / [SolM])) AS SDaen FROM [" & TableName & "] " & TSearch, TempCon)
                DataRc.Fill(DataSet2, TableName)
            End If
            '---------------------------------------------------------------------
            Maden.Text = "مجموع مدين : " & Math.Round(Val(DataSet2.Tables(TableName).Rows(0).Item("SMaden").ToString), Users_Digits)
            Daen.Text = "مجموع دائن : " & Math.Round(Val(DataSet2.Tables(TableName).Rows(0).Item("SDaen").ToString), Users_Digits)
            ' DataSet2 is cleared so the next refresh starts with an empty totals table, and
            ' Rows(0) is again the fresh sum.
            DataSet2.Clear()
        Else
            Maden.Text = "مجموع مدين : " & "0"
            Daen.Text = "مجموع دائن : " & "0"
        End If
        ' If a step fails, the handler below reports it and still closes the connection and
        ' resets the cursor.
        TempCon.Close()
        '------------
        Me.Cursor = Cursors.Default
        Exit Sub
Flex_Err:
        ' The handler repeats the cleanup of the normal path and re-runs S_Enabled, so the buttons
        ' match whatever the grid holds after the failure.
        MsgBox(Err.Description, MsgBoxStyle.Critical)
        DataSet2.Clear()
        S_Enabled()
        TempCon.Close()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub FrmANA67_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        '----------------------------------
        If e.KeyCode = Windows.Forms.Keys.Escape Then
            '-----------------------------
            Me.Close()

        ElseIf e.KeyCode = Windows.Forms.Keys.F5 Then
            ' F5 re-runs the query with the current search text.
            Flex_Ref()
        End If

    End Sub

    ''' <summary>
    ''' TableName must be set from TTi before Flex_Ref, because every query and the drop on closing
    ''' use it.
    ''' </summary>
    Private Sub FrmANA67_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '------------
        TableName = TTi
        '-------------
        Auto_Size()
        Flex_Ref()
        '------------

    End Sub

    ''' <summary>
    ''' Any open connection is closed first so that dbTemp can be reopened on Temp.mdb in the
    ''' application's Temp folder. The session's temporary table is then dropped, which means it
    ''' cannot be reused once this form has closed.
    ''' </summary>
    Private Sub FrmANA67_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        '-------------------------------
        If dbTemp.State = 1 Then dbTemp.Close()
        '-------------------------------
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Application.StartupPath & "\Temp\Temp.mdb")
        '-------------------------------
        dbTemp.Execute("Drop table [" & TableName & "]")
        dbTemp.Close()
        DataSet1.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        '------------
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens FrmANA5 for the NCustomer number in column 2. A zero or non-numeric value opens
    ''' nothing.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P02.Click
        '------------
        On Error Resume Next
        '------------
        If DG.RowCount = 0 Then Exit Sub
        '------------
        Dim FRM As New FrmANA5
        ' The shared search and edit globals are reset before the form opens, because FrmANA5
        ' reads them from slot 1.
        tCodeR = ""
        DG.Focus()
        '------------
        GSearch(1) = ""
        ' Edit rights follow P02's enabled state, which S_Enabled set from the permission check.
        New_Edit(1) = P02.Enabled
        Is_Save(1) = False
        '------------
        T_NumRec = Val(DG(2, DG.CurrentRow.Index).Value)
        If T_NumRec = 0 Then Exit Sub
        '------------
        If Users_Check(10) = True Then
            '-----------------------------
            FRM.Show(Me)
        Else
            '-----------------
            FRM.ShowDialog(Me)
        End If

    End Sub

    ''' <summary>
    ''' Mirrors P02 but uses slot 0 and column 1 (NumCodeA) to open FrmANA1.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As Object, ByVal e As EventArgs) Handles P04.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        '------------
        Dim FRM As New FrmANA1
        tCodeR = ""
        DG.Focus()
        '------------
        GSearch(0) = ""
        New_Edit(0) = P04.Enabled
        Is_Save(0) = False
        '------------
        T_NumRec = Val(DG(1, DG.CurrentRow.Index).Value)
        If T_NumRec = 0 Then Exit Sub
        If Users_Check(10) = True Then
            '-----------------------------
            FRM.Show(Me)
        Else
            '-----------------
            FRM.ShowDialog(Me)
        End If

    End Sub

    Private Sub P06_Click(ByVal sender As Object, ByVal e As EventArgs) Handles P06.Click
        '------------
        Header = "الحسابات وآخر حركة"
        ' The printout footer repeats the totals currently shown in the labels, so it reflects the
        ' last refresh.
        Footer = Maden.Text & "    " & Daen.Text
        Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        '------------
        Flex_Ref()
    End Sub

    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        '------------
        ExpExcelA.DG = DG
        ExpExcelA.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Looks up [Code] in ACC_A for the NumCodeA value in column 1 and leaves it in tCode for
    ''' FrmAAA2. The branch matches DatabaseType: 0 and 1 use bracketed names, and 2 uses plain
    ''' names. If no row matches, or DatabaseType is another value, tCode keeps whatever value it
    ''' had before.
    ''' </summary>
    Private Sub P10_Click(ByVal sender As Object, ByVal e As EventArgs) Handles P10.Click
        '------------
        If DG.RowCount > 0 Then
            '------------
            Dim FRM As New FrmAAA2
            '------------
            DG.Focus()
            '----------------------------
            If DatabaseType = 0 Then
                ' HasRows is checked after Read, so reading Code happens only when the lookup
                ' found a record.
                GSQLCmd.CommandText = "SELECT * FROM [ACC_A] Where [Number] = " & DG(1, DG.CurrentRow.Index).Value
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                '-------------------------------------------------
                If GDR.HasRows Then
                    tCode = GDR("Code")
                End If
                '-------------------------------------------------
                GDR.Close()
            ElseIf DatabaseType = 1 Then
                AccessCmd.CommandText = "SELECT * FROM [ACC_A] Where [Number] = " & DG(1, DG.CurrentRow.Index).Value
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                '-------------------------------------------------
                If AccessDR.HasRows Then
                    tCode = AccessDR("Code")
                End If
                '-------------------------------------------------
                AccessDR.Close()
            ElseIf DatabaseType = 2 Then
                MySQLCmd.CommandText = "SELECT * FROM ACC_A Where Number = " & DG(1, DG.CurrentRow.Index).Value
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                '-------------------------------------------------
                If MyDR.HasRows Then
                    tCode = MyDR("Code")
                End If
                '-------------------------------------------------
                MyDR.Close()
            End If
            '------------
            If Users_Check(10) = True Then
                '-----------------------------
                FRM.Show(Me)
            Else
                '-----------------
                FRM.ShowDialog(Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Column 17 is read into tNumInv to choose which document form opens, and column 16 into
    ''' T_NumRec as the record to show. Values without a case, such as 10, open nothing.
    ''' </summary>
    Private Sub Open_Form()
        '------------
        On Error Resume Next
        '------------
        tNumInv = DG(17, DG.CurrentRow.Index).Value
        T_NumRec = DG(16, DG.CurrentRow.Index).Value
        '-----------------
        Select Case tNumInv
            Case 0 '----- الجرد
                Dim FRM As New FrmQNA1
                Is_Save(10) = False
                New_Edit(10) = Users_CheckL(22)
                ' For cases 0 to 2, T_NumRec is replaced with the row's [Number] from column 0,
                ' overriding the column 16 value. The later cases keep the column 16 value.
                T_NumRec = DG(0, DG.CurrentRow.Index).Value
                If Users_Check(10) = True Then
                    '-----------------------------
                    FRM.Show(Me)
                Else
                    '-----------------
                    FRM.ShowDialog(Me)
                End If
            Case 1 '----- الحوالات
                Dim FRM As New FrmQNA2
                Is_Save(11) = False
                New_Edit(11) = Users_CheckL(22)
                T_NumRec = DG(0, DG.CurrentRow.Index).Value
                If Users_Check(10) = True Then
                    '-----------------------------
                    FRM.Show(Me)
                Else
                    '-----------------
                    FRM.ShowDialog(Me)
                End If
            Case 2 '----- قيد عام
                Dim FRM As New FrmQNA3
                Is_Save(12) = False
                New_Edit(12) = Users_CheckL(32)
                T_NumRec = DG(0, DG.CurrentRow.Index).Value
                If Users_Check(10) = True Then
                    '-----------------------------
                    FRM.Show(Me)
                Else
                    '-----------------
                    FRM.ShowDialog(Me)
                End If
            Case 3 '------ قيد متكرر
                Dim FRM As New FrmQNA5
                Is_Save(14) = False
                New_Edit(14) = Users_CheckL(42)
                If Users_Check(10) = True Then
                    '-----------------------------
                    FRM.Show(Me)
                Else
                    '-----------------
                    FRM.ShowDialog(Me)
                End If
            Case 4 '------ قيود مرتبطة
                Dim FRM As New FrmQNA6
                Is_Save(21) = False
                New_Edit(21) = Users_CheckL(42)
                If Users_Check(10) = True Then
                    '-----------------------------
                    FRM.Show(Me)
                Else
                    '-----------------
                    FRM.ShowDialog(Me)
                End If
            ' The three document kinds share FrmSNA1 and differ only in which permission sets
            ' New_Edit(9).
            Case 5 To 7 '----- قبض/صرف/تحويل
                Dim FRM As New FrmSNA1
                Is_Save(9) = False
                GSearch(3) = ""
                If tNumInv = 5 Then
                    New_Edit(9) = Users_CheckL(62)
                ElseIf tNumInv = 6 Then
                    New_Edit(9) = Users_CheckL(52)
                ElseIf tNumInv = 7 Then
                    New_Edit(9) = Users_CheckL(72)
                End If
                If Users_Check(10) = True Then
                    '-----------------------------
                    FRM.Show(Me)
                Else
                    '-----------------
                    FRM.ShowDialog(Me)
                End If
            ' Unlike the other cases, Is_Save(18) is not reset here. Users_EmpChk(100) picks
            ' FrmSNA22 when true and FrmSNA21 otherwise.
            Case 8 '------ فاتورة
                New_Edit(18) = Users_CheckL(102)
                If Users_EmpChk(100) = False Then
                    '----------------------
                    Dim FRM As New FrmSNA21
                    If Users_Check(10) = True Then
                        '-----------------------------
                        FRM.Show(Me)
                    Else
                        '-----------------
                        FRM.ShowDialog(Me)
                    End If
                Else
                    '----------------------
                    Dim FRM As New FrmSNA22
                    If Users_Check(10) = True Then
                        '-----------------------------
                        FRM.Show(Me)
                    Else
                        '-----------------
                        FRM.ShowDialog(Me)
                    End If
                End If
            Case 9 '------ سند صرف البضاعة
                Dim FRM As New FrmSNA6
                Is_Save(13) = False
                New_Edit(13) = Users_CheckL(122)
                If Users_Check(10) = True Then
                    '-----------------------------
                    FRM.Show(Me)
                Else
                    '-----------------
                    FRM.ShowDialog(Me)
                End If
            ' The cases from 11 onward take their edit rights from Users_EmpChk rather than
            ' Users_CheckL.
            Case 11 '----- كشف راتب
                Dim FRM As New FrmENA4
                Is_Save(26) = False
                New_Edit(26) = Users_EmpChk(32)
                If Users_Check(10) = True Then
                    '-----------------------------
                    FRM.Show(Me)
                Else
                    '-----------------
                    FRM.ShowDialog(Me)
                End If
            Case 12 '------ الحوافز الرتبية
                Dim FRM As New FrmENA5
                Is_Save(27) = False
                New_Edit(27) = Users_EmpChk(42)
                If Users_Check(10) = True Then
                    '-----------------------------
                    FRM.Show(Me)
                Else
                    '-----------------
                    FRM.ShowDialog(Me)
                End If
            Case 13 '------ قسط سلفة
                Dim FRM As New FrmENA6
                Is_Save(28) = False
                New_Edit(28) = Users_EmpChk(52)
                If Users_Check(10) = True Then
                    '-----------------------------
                    FRM.Show(Me)
                Else
                    '-----------------
                    FRM.ShowDialog(Me)
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Pressing Return in the search box runs the search. Otherwise the filter is applied only by
    ''' F5 or P07.
    ''' </summary>
    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SName.KeyDown
        '------------
        If e.KeyCode = Windows.Forms.Keys.Return Then
            '------------
            Flex_Ref()
        End If
    End Sub

    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        '------------
        If e.KeyCode = Windows.Forms.Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key stops Enter from moving to the next row, so the row that opens
            ' is the one that was selected.
            e.SuppressKeyPress = True
            Open_Form()
        End If
    End Sub

    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        '------------
        If DG.RowCount > 0 Then
            Open_Form()
        End If
    End Sub

    ''' <summary>
    ''' Sets the grid-wide row colours on every cell format event, giving rows that alternate
    ''' between pale green and white.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.PaleGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
End Class
