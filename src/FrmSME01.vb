''' <summary>
''' Shows a picker of Stock_F records as a grid of buttons in Panel1, limited to the current NoInv
''' with NCustomer = 1, the FDate–TDate range and the Note search text. Load fills the labels and
''' dates, then calls Ref once; later text or date changes rebuild the grid. Clicking a button
''' stores that record's Number and UUID in T_NumRec and T_UUID and closes with OK, while Escape
''' closes with Cancel. NoInv must be set before Load, because Ref reads it.
''' </summary>
Public Class FrmSME01
    ''' <summary>
    ''' While False, Ref does nothing, so the date events raised during Load do not rebuild the
    ''' grid.
    ''' </summary>
    Dim Dano As Boolean
    Dim DT As New DataTable
    Public NoInv As String
    Public SS As String = ""
    Private ItemsList As New List(Of Button)
    Private ItemsFont As New Font("Tahoma", 10, FontStyle.Bold)

    Private Sub Ref()
        Dim Co, Wi, MyWi, LaWi As Integer
        If Dano Then
            Dim I As Integer
            ' The old buttons are disposed so they leave Panel1 before the new set is built.
            For I = 0 To ItemsList.Count - 1
                ItemsList(I).Dispose()
            Next
            ItemsList.Clear()
            DT.Clear()
            ' Quotes are doubled so the typed text stays inside the SQL string literals.
            Dim Txt As String = Replace(Note.Text, "'", "''")
            Dim Inv As String = Replace(NoInv, "'", "''")
            ' SolNet and PayTime are matched only when the text is numeric.
            SS = " And ([NumInv] Like '%" & Txt & "%' Or [Name] Like '%" & Txt & "%' Or [Customer] Like '%" & Txt & "%' Or [Note] Like '%" & Txt & "%' Or [SalesMan] Like '%" & Txt & "%'" & If(IsNumeric(Note.Text), " Or [SolNet] Like '%" & Val(Note.Text) & "%' Or [PayTime] Like '%" & Val(Note.Text) & "%'", "") & ")"
            ' Without right 110, an empty Filter_Parts(7) limits rows to this user's TPayE or a
            ' blank TPayE; otherwise the Filter_Parts(7) clause is appended.
            If Filter_Parts(7) = "" And Not Users_CheckL(110) Then SS += " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '')" Else If Not Users_CheckL(110) Then SS += Filter_Parts(7)
            ' DatabaseType 1 puts dates between # signs, and other databases get quoted strings.
            If DatabaseType = 1 Then
                Read_To_DataTable("SELECT * FROM [Stock_F] Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "# And [NoInv] = '" & Inv & "' And [NCustomer] = 1" & SS & " Order By [Date], [NumB]", DT)
            Else
                Read_To_DataTable("SELECT * FROM [Stock_F] Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "' And [NoInv] = '" & Inv & "' And [NCustomer] = 1" & SS & " Order By [Date], [NumB]", DT)
            End If

            ' Columns are 115 px cells after a 27 px margin, so a width of 600 gives 573 \ 115 = 4
            ' columns, each 573 / 4 ≈ 143 px wide.
            Co = (Panel1.Width - 27) \ 115
            Wi = (Panel1.Width - 27) / Co
            ' This is a ceiling division: 9 rows across 4 columns need 3 button rows.
            If DT.Rows.Count Mod Co = 0 Then
                LaWi = DT.Rows.Count \ Co
            Else
                LaWi = DT.Rows.Count \ Co + 1
            End If
            MyWi = 2
            ' If every button row fits in the panel height, only a 14 px margin is kept, which can
            ' allow an extra column.
            If LaWi * 115 + MyWi < Panel1.Height Then
                Co = (Panel1.Width - 14) \ 115
                Wi = (Panel1.Width - 14) / Co
            End If
            ' From here, LaWi is the column index and MyWi is the y position.
            LaWi = 0
            For I = 0 To DT.Rows.Count - 1
                Dim BT As New System.Windows.Forms.Button()
                BT.Width = Wi
                BT.Height = 115
                BT.Name = "btn_Item"
                BT.Location = New System.Drawing.Point(7 + LaWi * Wi, MyWi)
                BT.Text = DT.Rows(I)("NumInv").ToString & Chr(13) & CDate(DT.Rows(I)("Date").ToString) & Chr(13) & DT.Rows(I)("SolNet").ToString
                If DT.Rows(I)("NumCode").ToString <> 0 Then BT.Text += Chr(13) & TInvoices04(66) & " " & DT.Rows(I)("NumCode").ToString
                If DT.Rows(I)("Customer").ToString <> "" Then BT.Text += Chr(13) & DT.Rows(I)("Customer").ToString Else BT.Text += Chr(13) & DT.Rows(I)("Name").ToString
                ' TabIndex carries the record Number, which ButtonHandler reads back.
                BT.TabIndex = DT.Rows(I)("Number").ToString
                Panel1.Controls.Add(BT)
                ItemsList.Add(BT)
                AddHandler BT.Click, AddressOf ButtonHandler
                ItemsList(I).ForeColor = Color.Black
                ItemsList(I).BackColor = Color.White
                ItemsList(I).Cursor = Cursors.Hand
                ItemsList(I).TextAlign = ContentAlignment.MiddleCenter
                ItemsList(I).Font = ItemsFont
                ' After Co buttons, the layout moves to a new row 115 px lower.
                If (I + 1) Mod Co = 0 Then
                    LaWi = 0
                    MyWi += 115
                Else
                    LaWi += 1
                End If
            Next
            DT.Clear()
        End If
    End Sub
    Public Sub ButtonHandler(ByVal sender As System.Windows.Forms.Button, ByVal e As System.EventArgs)
        T_NumRec = sender.TabIndex
        DialogResult = Windows.Forms.DialogResult.OK
        ' DT is reused for the UUID lookup, and Rows(0) needs a Stock_F row with this Number.
        Read_To_DataTable("SELECT UUID FROM Stock_F Where [Number] = " & T_NumRec, DT)
        T_UUID = DT.Rows(0)("UUID").ToString
        DT.Clear()
        Me.Close()
    End Sub
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        End If
    End Sub

    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Text = TInvoices04(65)
        Label8.Text = TInvoices04(1) & " : "
        Label7.Text = TInvoices04(2) & " : "
        Label3.Text = LCommand(24) & " : "
        GroupBox1.Text = " " & LCommand(24) & " "
        DialogResult = Windows.Forms.DialogResult.None
        Dano = False
        ' Dano is False during Get_Dates, so only the explicit Ref call below builds the grid.
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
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
