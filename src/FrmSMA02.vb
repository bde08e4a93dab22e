' Shows a picker dialog that lists Stock_F records of one invoice type (NoInv, with NCustomer = 2)
' as a grid of buttons in Panel1. The grid is rebuilt whenever the search text or either date
' changes. Ref builds the query and lays out one button per row, storing the row's Number in the
' button's TabIndex. A click passes that number and the record's UUID out through T_NumRec and
' T_UUID and closes the form with OK, while Escape closes it with Cancel. Dano keeps Ref from
' running while Load sets the dates.
Imports ACCOUNT.MdlConnection
Public Class FrmSMA02
    ''' <summary>
    ''' Ref does nothing while this is False, so change events fired during Load cannot rebuild the
    ''' grid early.
    ''' </summary>
    Private Dano As Boolean
    Private DT As New DataTable
    Public NoInv As String
    ''' <summary>
    ''' Extra WHERE conditions built by Ref, rebuilt on every call.
    ''' </summary>
    Public SS As String = ""
    Private ItemsList As New List(Of Button)
    Private ItemsFont As New Font("Tahoma", 10, FontStyle.Bold)
    Private Sub Ref()
        If Dano = True Then
            ' Old buttons are disposed before the list is cleared so that each rebuild starts from
            ' an empty grid.
            For i As Integer = 0 To ItemsList.Count - 1
                ItemsList(i).Dispose()
            Next
            Dim MaxColums As Integer, W1 As Integer, X_L As Integer, H1 As Integer, BW As Integer, Y_t As Integer
            Dim W, H, Width1, Rows As Integer
            ItemsList.Clear()
            DT.Clear()
            ' Single quotes are doubled so the values stay inside their SQL string literals.
            Dim SearchText As String = Replace(Note.Text, "'", "''")
            Dim InvType As String = Replace(NoInv, "'", "''")
            ' A numeric search also matches SolNet and PayTime, using the Val of the text.
            SS = " And ([NumInv] Like '%" & SearchText & "%' Or [Name] Like '%" & SearchText & "%' Or [Customer] Like '%" & SearchText & "%' Or [Note] Like '%" & SearchText & "%' Or [SalesMan] Like '%" & SearchText & "%'" & If(IsNumeric(Note.Text), " Or [SolNet] Like '%" & Val(Note.Text) & "%' Or [PayTime] Like '%" & Val(Note.Text) & "%'", "") & ")"
            ' Without right 110, an empty Filter_Parts(7) limits rows to those whose TPayE is the
            ' user's part name or blank; otherwise Filter_Parts(7) is appended as it is.
            If Filter_Parts(7) = "" And Users_CheckL(110) = False Then SS = SS & " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '')" Else If Users_CheckL(110) = False Then SS = SS & Filter_Parts(7)
            ' DatabaseType 1 wraps dates in # delimiters, and any other type uses quoted strings.
            If DatabaseType = 1 Then Read_To_DataTable("SELECT * FROM [Stock_F] Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "# And [NoInv] = '" & InvType & "' And [NCustomer] = 2" & SS & " Order By [Date], [NumB]", DT) Else Read_To_DataTable("SELECT * FROM [Stock_F] Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "' And [NoInv] = '" & InvType & "' And [NCustomer] = 2" & SS & " Order By [Date], [NumB]", DT)
            ' Column count leaves 27 pixels of margin; for example, width 600 gives 573 \ 115 = 4
            ' columns, each 573 / 4 ≈ 143 wide.
            MaxColums = Panel1.Width - 27
            MaxColums = MaxColums \ 115
            W1 = (Panel1.Width - 27) / MaxColums
            ' Ceiling division: 10 records in 4 columns give 3 rows.
            If DT.Rows.Count Mod MaxColums = 0 Then Rows = DT.Rows.Count \ MaxColums Else Rows = (DT.Rows.Count \ MaxColums) + 1
            Y_t = 2
            ' When every row fits in the panel's height, the margin shrinks to 14 and the columns
            ' are recomputed.
            If Rows * 115 + Y_t < Panel1.Height Then
                MaxColums = Panel1.Width - 14
                MaxColums = MaxColums \ 115
                W1 = (Panel1.Width - 14) / MaxColums
            End If
            X_L = 0
            For i As Integer = 0 To DT.Rows.Count - 1
                Dim btn As New Button
                btn.Width = W1
                btn.Height = 115
                btn.Name = "btn_Item"
                btn.Location = New System.Drawing.Point(7 + (X_L * W1), Y_t)
                btn.Text = DT.Rows(i)("NumInv").ToString & vbCr & CDate(DT.Rows(i)("Date").ToString) & vbCr & DT.Rows(i)("SolNet").ToString
                ' Only the first matching case adds a line: cash, credit, a non-zero SolPay, or
                ' else a non-zero NumCode.
                If DT.Rows(i)("PayE").ToString = "Cash" Then btn.Text = btn.Text & vbCr & TInvoices04(68) Else If DT.Rows(i)("PayE").ToString = "Credit" Then btn.Text = btn.Text & vbCr & TInvoices04(69) Else If DT.Rows(i)("SolPay").ToString <> 0 Then btn.Text = btn.Text & vbCr & TInvoices04(70) & DT.Rows(i)("SolPay").ToString Else If DT.Rows(i)("NumCode").ToString <> 0 Then btn.Text = btn.Text & vbCr & TInvoices04(66) & " " & DT.Rows(i)("NumCode").ToString
                If DT.Rows(i)("Customer").ToString <> "" Then btn.Text = btn.Text & vbCr & DT.Rows(i)("Customer").ToString Else btn.Text = btn.Text & vbCr & DT.Rows(i)("Name").ToString
                ' ButtonHandler reads the record Number back from TabIndex.
                btn.TabIndex = DT.Rows(i)("Number").ToString
                Panel1.Controls.Add(btn)
                ItemsList.Add(btn)
                AddHandler ItemsList(i).Click, AddressOf ButtonHandler
                ItemsList(i).ForeColor = Color.Black
                ItemsList(i).BackColor = Color.White
                ItemsList(i).Cursor = Cursors.Hand
                ItemsList(i).TextAlign = ContentAlignment.MiddleCenter
                ItemsList(i).Font = ItemsFont
                ' After every MaxColums buttons, the position wraps to the next row, 115 pixels
                ' lower.
                If (i + 1) Mod MaxColums = 0 Then
                    X_L = 0
                    Y_t = Y_t + 115
                Else
                    X_L = X_L + 1
                End If
            Next
            DT.Clear()
        End If
    End Sub
    Public Sub ButtonHandler(ByVal sender As Button, ByVal e As EventArgs)
        T_NumRec = sender.TabIndex
        DialogResult = Windows.Forms.DialogResult.OK
        ' DT is reused here for a single-field lookup of the clicked record's UUID.
        Read_To_DataTable("SELECT UUID FROM Stock_F Where [Number] = " & T_NumRec, DT)
        T_UUID = DT.Rows(0).Item("UUID").ToString
        DT.Clear()
        Close()
    End Sub
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            DialogResult = Windows.Forms.DialogResult.Cancel
            Close()
        End If
    End Sub
    Private Sub Me_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Me.Text = TInvoices04(67)
        Label8.Text = TInvoices04(1) & " : "
        Label7.Text = TInvoices04(2) & " : "
        Label3.Text = LCommand(24) & " : "
        GroupBox1.Text = " " & LCommand(24) & " "
        DialogResult = Windows.Forms.DialogResult.None
        ' Dano is False while both dates are set, so Ref runs just once afterwards.
        Dano = False
        FDate.Value = Now.Date
        TDate.Value = Now.Date
        Dano = True
        Ref()
    End Sub
    Private Sub Note_TextChanged(sender As Object, e As EventArgs) Handles Note.TextChanged
        Ref()
    End Sub
    Private Sub Date_ValueChanged(sender As Object, e As EventArgs) Handles FDate.ValueChanged, TDate.ValueChanged
        Ref()
    End Sub
End Class
