' Shows a searchable grid of records from the ACC_K table and lets the user pick one (the form
' closes with OK) or open FrmQN5 to add or edit one. Every filter control change, F5, the refresh
' button or a return from the filter dialog calls Flex_Ref. Flex_Ref asks Reading_Record for a
' WHERE clause, reloads the shared DataTable and recomputes the count and the two sums. The global
' DatabaseType picks SqlClient objects when True and OleDb objects when False. The global Is_SP
' flag holds back refreshes while Load fills the controls.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Public Class FrmQL5
    ''' <summary>
    ''' Holds the value Users_Check(10) had when the form opened, so FormClosing can restore it
    ''' after Load forced it to False.
    ''' </summary>
    Dim Ek As Boolean
    ''' <summary>
    ''' Width change of GroupBox1 in the last resize, used to shift and stretch the controls by the
    ''' same amount.
    ''' </summary>
    Dim Xi As Integer
    Dim Ni As Integer
    ''' <summary>
    ''' Mode copied from the global FoFo at load; Reading_Record adds extra status and account
    ''' conditions for 1 and 2.
    ''' </summary>
    Dim C As Integer
    ''' <summary>
    ''' Reused for every refresh: Flex_Ref clears its rows and loads new ones instead of creating a
    ''' new table.
    ''' </summary>
    Dim DT As New DataTable
    ''' <summary>
    ''' Extra condition text from FrmFilter, appended after the WHERE clause in both the grid query
    ''' and the sum queries; it starts empty.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' Last WHERE clause built by Reading_Record, shared by the grid query and the sum queries so
    ''' the totals match the listed rows.
    ''' </summary>
    Dim SWhere As String
    ''' <summary>
    ''' Builds the full WHERE clause into S1, always beginning with " Where [TDate] Between", so
    ''' callers can append more " And" conditions. Each text box becomes a contains-match through
    ''' Like '%text%', so an empty box matches every value. Single quotes are doubled before being
    ''' placed inside the quoted literals.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        Dim Si As Integer
        ' SqlClient gets dates as quoted strings and OleDb gets them between # delimiters. Both
        ' use the R_Date format string.
        If DatabaseType = True Then
            S1 = " Where [TDate] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        Else
            S1 = " Where [TDate] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "#"
        End If
        S1 = S1 & " And [Code1] Like '%" & Replace(Code1.Text, "'", "''") & "%' And [Name1] Like '%" & Replace(Name1.Text, "'", "''") & "%'"
        S1 = S1 & " And [Code2] Like '%" & Replace(Code2.Text, "'", "''") & "%' And [Name2] Like '%" & Replace(Name2.Text, "'", "''") & "%'"
        S1 = S1 & " And [Code3] Like '%" & Replace(Code3.Text, "'", "''") & "%' And [Name3] Like '%" & Replace(Name3.Text, "'", "''") & "%'"
        S1 = S1 & " And [CCode] Like '%" & Replace(CCode.Text, "'", "''") & "%' And [Customer] Like '%" & Replace(Customer.Text, "'", "''") & "%'"
        S1 = S1 & " And [Note] Like '%" & Replace(Note.Text, "'", "''") & "%' And [NumDoc] Like '%" & Replace(NumDoc.Text, "'", "''") & "%'"
        S1 = S1 & " And [NoInv] Like '%" & Replace(NoInv.Text, "'", "''") & "%' And [Type] Like '%" & Replace(SType.Text, "'", "''") & "%'" & SSP(3)
        ' gStr is a shared global that is reused here to gather the payment-status group. Clearing
        ' it overwrites whatever the caller left in it, which is why Load reads gStr into NumDoc
        ' before the first refresh.
        gStr = ""
        ' When a permission check is False, the rows are narrowed to one Send or Audit state. The
        ' SQL side compares against the string 'False' or 'True', and OleDb uses bare boolean
        ' literals.
        If Users_CheckL(47) = False And DatabaseType = True Then S1 = S1 & " And [Send] = 'False'"
        If Users_CheckL(47) = False And DatabaseType = False Then S1 = S1 & " And [Send] = False"
        If Users_CheckL(48) = False And DatabaseType = True Then S1 = S1 & " And [Send] = 'True'"
        If Users_CheckL(48) = False And DatabaseType = False Then S1 = S1 & " And [Send] = True"
        If Users_CheckL(50) = False And DatabaseType = True Then S1 = S1 & " And [Audit] = 'False'"
        If Users_CheckL(50) = False And DatabaseType = False Then S1 = S1 & " And [Audit] = False"


        ' Each checked box adds one more fixed condition on Send, Audit or SP. These combine with
        ' And alongside the permission conditions above.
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


        ' The first checked SPay item opens an "And (" group and later ones add "Or" terms. For
        ' example, a checked status item followed by the endorsement-return item gives " And
        ' ([SPay] = '<item>' Or [EmDate] <> '')". An item that matches no Case adds nothing, so
        ' the next matching item opens the group instead.
        For Si = 0 To SPay.Items.Count - 1
            If SPay.GetItemChecked(Si) = True Then
                If gStr = "" Then
                    Select Case SPay.Items(Si)
                        Case "مسدد", "جزئي", "غير مسدد", "مرتجع", "مظهر"
                            gStr = " And ([SPay] = '" & SPay.Items(Si) & "'"
                        Case "إعادة من التظهير"
                            gStr = " And ([EmDate] <> ''"
                    End Select
                Else
                    Select Case SPay.Items(Si)
                        Case "مسدد", "جزئي", "غير مسدد", "مرتجع", "مظهر"
                            gStr = gStr & " Or [SPay] = '" & SPay.Items(Si) & "'"
                        Case "إعادة من التظهير"
                            gStr = gStr & " Or [EmDate] <> ''"
                    End Select
                End If
            End If
        Next
        ' Closes the parenthesis only when at least one term was written, so an empty selection
        ' adds no status condition.
        If gStr <> "" Then S1 = S1 & gStr & ")"
        ' Mode 1 keeps rows whose SPay is one of three fixed statuses.
        If C = 1 Then
            S1 = S1 & " And ([SPay] = 'غير مسدد' OR [SPay] = 'جزئي' OR [SPay] = 'مظهر')"
        ElseIf C = 2 Then
            If tNoInv = "تسديد" Or tNoInv = "مصالحة" Then
                S1 = S1 & " And ([SPay] = 'غير مسدد' OR [SPay] = 'جزئي' OR [SPay] = 'مظهر')"
                S1 = S1 & " And [Code2] = '" & Replace(CardG_Mensure, "'", "''") & "' And [Name2] = '" & Replace(CardG_Color, "'", "''") & "'"
            ElseIf tNoInv = "تظهير" Then
                S1 = S1 & " And [EnDate] = '' And [EmDate] = ''"
                S1 = S1 & " And [Code2] = '" & Replace(CardG_Mensure, "'", "''") & "' And [Name2] = '" & Replace(CardG_Color, "'", "''") & "'"
            ElseIf tNoInv = "إعادة من التظهير" Then
                S1 = S1 & " And [EmDate] = '' And [EnDate] <> ''"
                S1 = S1 & " And [Code2] = '" & Replace(CardG_Code, "'", "''") & "' And [Name2] = '" & Replace(CardG_Name, "'", "''") & "'"
            ElseIf tNoInv = "مرتجع" Then
                S1 = S1 & " And [SPay] = 'غير مسدد'"
                S1 = S1 & " And [Code2] = '" & Replace(CardG_Mensure, "'", "''") & "' And [Name2] = '" & Replace(CardG_Color, "'", "''") & "'"
            End If
        End If

        If Is_SP = False Then S1 = S1 & " And [Number] = 0"
    End Sub
    Private Sub Write_DG()
        On Error Resume Next
        If DatabaseType = True Then
            GSQLCmd.CommandText = "SELECT * FROM [ACC_K] Where [Number] " & Ni
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            DG.Item(1, DG.CurrentRow.Index).Value = GDR.Item("NumB")
            DG.Item(2, DG.CurrentRow.Index).Value = GDR.Item("NumDoc")
            DG.Item(3, DG.CurrentRow.Index).Value = GDR.Item("NoInv")
            DG.Item(4, DG.CurrentRow.Index).Value = GDR.Item("Name1")
            DG.Item(5, DG.CurrentRow.Index).Value = GDR.Item("Customer")
            DG.Item(6, DG.CurrentRow.Index).Value = GDR.Item("Name2")
            DG.Item(7, DG.CurrentRow.Index).Value = GDR.Item("Amount")
            DG.Item(8, DG.CurrentRow.Index).Value = GDR.Item("FDate")
            DG.Item(9, DG.CurrentRow.Index).Value = GDR.Item("TDate")
            DG.Item(10, DG.CurrentRow.Index).Value = GDR.Item("SPay")
            DG.Item(11, DG.CurrentRow.Index).Value = GDR.Item("SSend")
            GDR.Close()
        Else
            AccessCmd.CommandText = "SELECT * FROM [ACC_K] Where [Number] " & Ni
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            DG.Item(1, DG.CurrentRow.Index).Value = AccessDR.Item("NumB")
            DG.Item(2, DG.CurrentRow.Index).Value = AccessDR.Item("NumDoc")
            DG.Item(3, DG.CurrentRow.Index).Value = AccessDR.Item("NoInv")
            DG.Item(4, DG.CurrentRow.Index).Value = AccessDR.Item("Name1")
            DG.Item(5, DG.CurrentRow.Index).Value = AccessDR.Item("Customer")
            DG.Item(6, DG.CurrentRow.Index).Value = AccessDR.Item("Name2")
            DG.Item(7, DG.CurrentRow.Index).Value = AccessDR.Item("Amount")
            DG.Item(8, DG.CurrentRow.Index).Value = AccessDR.Item("FDate")
            DG.Item(9, DG.CurrentRow.Index).Value = AccessDR.Item("TDate")
            DG.Item(10, DG.CurrentRow.Index).Value = AccessDR.Item("SPay")
            DG.Item(11, DG.CurrentRow.Index).Value = AccessDR.Item("SSend")
            AccessDR.Close()
        End If
    End Sub
    ''' <summary>
    ''' Sets the enabled state of the toolbar buttons. P03 needs at least one row. P04 needs a row
    ''' and permission 42. P05 needs permission 43 and a non-empty NoInv.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_CheckL(43)
        If DG.RowCount > 0 Then
            P03.Enabled = True
            P04.Enabled = Users_CheckL(42)
        Else
            P03.Enabled = False
            P04.Enabled = False
        End If
        If NoInv.Text = "" Then P05.Enabled = False
    End Sub
    ''' <summary>
    ''' Does nothing while Is_SP is False, so events raised during Load do not query the database.
    ''' The grid is unbound and DT emptied before loading, so the new rows replace the old ones
    ''' rather than adding to them.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP = False Then Exit Sub
        Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DT.Clear()
        If DatabaseType = True Then
            ' The column order in this SELECT sets the grid column indices used below and in P04.
            ' Index 0 is [Number] and 11 is [SSend].
            GSQLCmd = New SqlCommand("SELECT [Number], [NumB], [NumDoc], [NoInv], [Name1], [Customer], [Name2], [Amount], [FDate], [TDate], [SPay], [SSend] FROM ACC_K" & SWhere & TSFilter & " Order By [TDate], [NumB]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT.Load(GDR)
            DG.DataSource = DT
            GDR.Close()
            S_Enabled()
        Else
            AccessCmd = New OleDbCommand("SELECT [Number], [NumB], [NumDoc], [NoInv], [Name1], [Customer], [Name2], [Amount], [FDate], [TDate], [SPay], [SSend] FROM ACC_K" & SWhere & TSFilter & " Order By [TDate], [NumB]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT.Load(AccessDR)
            DG.DataSource = DT
            AccessDR.Close()
            S_Enabled()
        End If
        ' Header and width settings run after the DataSource is assigned, because the columns only
        ' exist once the table is bound.
        DG.Columns(1).HeaderText = "رقم متسلسل"
        DG.Columns(2).HeaderText = "رقم المستند"
        DG.Columns(3).HeaderText = "نوع المستند"
        DG.Columns(4).HeaderText = "حساب العميل"
        DG.Columns(5).HeaderText = "إسم الزبون"
        DG.Columns(6).HeaderText = "حساب الأوراق"
        DG.Columns(7).HeaderText = "قيمة المستند"
        DG.Columns(8).HeaderText = "تاريخ التحرير"
        DG.Columns(9).HeaderText = "تاريخ الإستحقاق"
        DG.Columns(10).HeaderText = "حالة المستند"
        DG.Columns(11).HeaderText = "#"

        ' The record number stays hidden but is still read from column 0 when P04 opens the edit
        ' form.
        DG.Columns(0).Visible = False
        DG.Columns(1).Width = 70
        DG.Columns(2).Width = 70
        DG.Columns(3).Width = 80
        DG.Columns(4).Width = 120
        DG.Columns(6).Width = 120
        DG.Columns(7).Width = 80
        DG.Columns(8).Width = 80
        DG.Columns(9).Width = 80
        DG.Columns(10).Width = 80
        DG.Columns(11).Width = 50
        ' Column 5 takes up whatever width the fixed-width columns leave.
        DG.Columns(5).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        ' The sums reuse SWhere and TSFilter with one more NoInv condition, so each total covers
        ' only the listed rows of one document type.
        If DG.RowCount > 0 Then
            TQty.Text = "عدد المستندات : " & Me.DG.Rows.Count
            If DatabaseType = True Then
                GSQLCmd.CommandText = "Select Sum([Amount]) AS SMaden From [ACC_K]" & SWhere & TSFilter & " And [NoInv] = 'أوراق قبض'"
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                ' SUM returns NULL when no row matches, so IIf turns that into 0 before rounding
                ' to Users_Digits decimal places.
                Maden.Text = "إجمالي  القبض : " & Math.Round(IIf(IsDBNull(GDR.Item("SMaden")), 0, GDR.Item("SMaden")), Users_Digits)
                GDR.Close()

                GSQLCmd.CommandText = "Select Sum([Amount]) AS SMaden From [ACC_K]" & SWhere & TSFilter & " And [NoInv] = 'أوراق دفع'"
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                Daen.Text = "إجمالي الدفع : " & Math.Round(IIf(IsDBNull(GDR.Item("SMaden")), 0, GDR.Item("SMaden")), Users_Digits)
                GDR.Close()
            Else
                AccessCmd.CommandText = "Select Sum([Amount]) AS SMaden From [ACC_K]" & SWhere & TSFilter & " And [NoInv] = 'أوراق قبض'"
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                Maden.Text = "إجمالي  القبض : " & Math.Round(IIf(IsDBNull(AccessDR.Item("SMaden")), 0, AccessDR.Item("SMaden")), Users_Digits)
                AccessDR.Close()

                AccessCmd.CommandText = "Select Sum([Amount]) AS SMaden From [ACC_K]" & SWhere & TSFilter & " And [NoInv] = 'أوراق دفع'"
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                Daen.Text = "إجمالي الدفع : " & Math.Round(IIf(IsDBNull(AccessDR.Item("SMaden")), 0, AccessDR.Item("SMaden")), Users_Digits)
                AccessDR.Close()
            End If
        Else
            TQty.Text = "عدد المستندات : 0"
            Maden.Text = "إجمالي  القبض : 0"
            Daen.Text = "إجمالي الدفع : 0"

        End If
        Cursor = Cursors.Default
    End Sub
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) _
                Handles DG.CellFormatting
        ' Resets the row colours on every cell formatting event, giving alternating turquoise and
        ' white rows.
        DG.DefaultCellStyle.BackColor = Color.PaleTurquoise
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' Moves the controls by the change in width instead of placing them at fixed spots. For
    ''' example, if GroupBox1 grows from 800 to 900, Xi is 100. The labels and code boxes then shift
    ''' 100 to the right and the name boxes widen by 100, keeping their right edges aligned.
    ''' </summary>
    Private Sub FrmQL5_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi
        DG.Width = DG.Width + Xi
        Label3.Left = Label3.Left + Xi
        FDate.Left = FDate.Left + Xi
        Label4.Left = Label4.Left + Xi
        TDate.Left = TDate.Left + Xi
        Label9.Left = Label9.Left + Xi
        NumDoc.Left = NumDoc.Left + Xi
        Label5.Left = Label5.Left + Xi
        NoInv.Left = NoInv.Left + Xi
        Label10.Left = Label10.Left + Xi
        SType.Left = SType.Left + Xi
        Label1.Left = Label1.Left + Xi
        Code1.Left = Code1.Left + Xi
        Name1.Width = Name1.Width + Xi
        Label2.Left = Label2.Left + Xi
        Code2.Left = Code2.Left + Xi
        Name2.Width = Name2.Width + Xi
        Label6.Left = Label6.Left + Xi
        Code3.Left = Code3.Left + Xi
        Name3.Width = Name3.Width + Xi
        Label11.Left = Label11.Left + Xi
        CCode.Left = CCode.Left + Xi
        Customer.Width = Customer.Width + Xi
        Label12.Left = Label12.Left + Xi
        Note.Width = Note.Width + Xi
        SubTotal.Width = SubTotal.Width + Xi
        ' The grid takes the height left after the toolbar, the filter group, the totals strip and
        ' a 62-pixel margin.
        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        ' The count and the two totals each get a third of the totals strip.
        TQty.Width = SubTotal.Width / 3
        Daen.Width = SubTotal.Width / 3
        Maden.Width = SubTotal.Width / 3
        CheckBox5.Visible = Users_CheckL(46)
    End Sub
    Private Sub FrmQL5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Is_SP is set to False first because assigning Text to the filter boxes raises TextChanged.
    ''' Once all the incoming globals are copied in, it is set back to True and a single refresh
    ''' runs.
    ''' </summary>
    Private Sub FrmQL5_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Is_SP = False
        Read_Text(SType, "ACC_K", "Type")
        ' The default date range is written into FDate and TDate by Get_Dates_K.
        Call Get_Dates_K(FDate.Value, TDate.Value)
        TSFilter = ""
        C = FoFo
        Ek = Users_Check(10)
        ' Forcing this setting to False while the form is open makes P04 and P05 open FrmQN5 with
        ' ShowDialog unless something else changes it.
        Users_Check(10) = False
        Code1.Text = tCode
        Name1.Text = tName
        Code2.Text = tMensure
        Name2.Text = tColor
        CCode.Text = tGroup
        Customer.Text = tCodeR
        ' NumDoc is filled from gStr before Flex_Ref runs, since Reading_Record clears gStr.
        NumDoc.Text = gStr
        Is_SP = True
        Flex_Ref()
    End Sub
    Private Sub FrmQL5_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Users_Check(10) = Ek
    End Sub
    Private Sub P01_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P01.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    ''' <summary>
    ''' T_NumRec is set to 12 before FrmFilter opens. If PassGo comes back False, the earlier
    ''' TSFilter is kept and no refresh happens.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        T_NumRec = 12
        FrmFilter.ShowDialog(Me)
        If PassGo = False Then Exit Sub
        TSFilter = SFilter
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Closes with OK only when there are rows, the same as Enter and double-click on the grid.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        If DG.RowCount > 0 Then
            DialogResult = Windows.Forms.DialogResult.OK
            DG.Focus()
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Passes the hidden record number of the current row through T_NumRec, and the editing
    ''' permission through New_Edit(14). Is_Save(14) is reset first so that only a save made in
    ''' FrmQN5 triggers a refresh.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim Gf As New FrmQN5
        DG.Focus()
        New_Edit(14) = P04.Enabled
        Is_Save(14) = False
        tNoInv = NoInv.Text
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        ' With the modeless Show, the Is_Save check below runs straight away instead of after the
        ' edit form closes.
        If Users_Check(10) = True Then
            Gf.Show(Me)
        Else
            Gf.ShowDialog(Me)
        End If
        If Is_Save(14) = True Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Opens FrmQN5 with T_NumRec set to 0 instead of a row's number. It also passes the current
    ''' NoInv through tNoInv.
    ''' </summary>
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim Gf As New FrmQN5
        New_Edit(14) = True
        tNoInv = NoInv.Text
        T_NumRec = 0
        Is_Save(14) = False
        If Users_Check(10) = True Then
            Gf.Show(Me)
        Else
            Gf.ShowDialog(Me)
        End If
        If Is_Save(14) = True Then Flex_Ref()
    End Sub
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' The Is_SP guards in these handlers stop refreshes while Load is filling the controls.
    ''' </summary>
    Private Sub SPay_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SPay.SelectedValueChanged
        If Is_SP = False Then Exit Sub
        Flex_Ref()
    End Sub
    Private Sub NoInv_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles NoInv.SelectedIndexChanged, SType.SelectedIndexChanged
        If Is_SP = False Then Exit Sub
        Flex_Ref()
    End Sub
    Private Sub SName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles NumDoc.TextChanged, Name2.TextChanged, Name1.TextChanged, Name3.TextChanged, CCode.TextChanged _
            , Customer.TextChanged, Note.TextChanged, Code1.TextChanged, Code2.TextChanged, Code3.TextChanged, SType.TextChanged
        If Is_SP = False Then Exit Sub
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' These five checkboxes have no Is_SP guard here. Flex_Ref still checks the flag itself.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox5.CheckedChanged
        Flex_Ref()
    End Sub
    Private Sub FDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FDate.ValueChanged, TDate.ValueChanged
        If Is_SP = False Then Exit Sub
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' SuppressKeyPress stops Enter from also moving the grid to the next row before the form
    ''' closes with OK.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub
    Private Sub DG_MouseDoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DG.MouseDoubleClick
        If DG.RowCount > 0 Then
            DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub
End Class
