''' <summary>
''' A picker dialog that shows Stock_F records as a grid of buttons and returns the one the user
''' clicks. Ref rebuilds the grid from the date range, the NoInv value and the search text. It runs
''' on load and whenever the text or either date changes. Clicking a button puts that record's
''' number and UUID into T_NumRec and T_UUID and closes with OK, while Escape closes with Cancel. DT
''' is shared by Ref and the click handler, and each of them empties it after use.
''' </summary>
Public Class FrmSME02
    ''' <summary>
    ''' Kept False while Load sets both dates, so their ValueChanged events do not rebuild the grid
    ''' halfway through.
    ''' </summary>
    Dim Dano As Boolean
    Dim DT As New DataTable
    Public NoInv As String
    Public SS As String = ""
    Dim ItemsList As New List(Of Button)
    Private Sub Ref()
        If Dano = True Then
            Dim S, TopL, LeftL, G, RowsL As Integer
            For I As Integer = 0 To ItemsList.Count - 1
                ' Each button was given its own Font in the build loop, so the font is disposed
                ' along with the button.
                Dim OldFont As Font = Me.ItemsList(I).Font
                Me.ItemsList(I).Dispose()
                OldFont.Dispose()
            Next
            ItemsList.Clear()
            DT.Clear()
            '
            Dim Txt As String = Replace(Note.Text, "'", "''")
            Dim InvKind As String = Replace(NoInv, "'", "''")
            ' Numeric text also matches SolNet and PayTime through Val, so typing "12" adds Like
            ' '%12%' tests on both columns.
            SS = " And ([NumInv] Like '%" & Txt & "%' Or [Name] Like '%" & Txt & "%' Or [Customer] Like '%" & Txt & "%' Or [Note] Like '%" & Txt & "%' Or [SalesMan] Like '%" & Txt & "%'" & If(IsNumeric(Note.Text), " Or [SolNet] Like '%" & Val(Note.Text) & "%' Or [PayTime] Like '%" & Val(Note.Text) & "%'", "") & ")"
            ' When Users_CheckL(110) is False, the preset Filter_Parts(7) is used if it has a
            ' value; otherwise rows are limited to the user's TPayE or an empty TPayE.
            If Filter_Parts(7) = "" And Users_CheckL(110) = False Then
                SS = SS & " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '')"
            ElseIf Users_CheckL(110) = False Then
                SS = SS & Filter_Parts(7)
            End If
            '
            If DatabaseType = 1 Then
                Read_To_DataTable("SELECT * FROM [Stock_F] Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "# And [NoInv] = '" & InvKind & "' And [NCustomer] = 2" & SS & " Order By [Date], [NumB]", DT)
            Else
                Read_To_DataTable("SELECT * FROM [Stock_F] Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "' And [NoInv] = '" & InvKind & "' And [NCustomer] = 2" & SS & " Order By [Date], [NumB]", DT)
            End If
            ' Columns that are at least 115 px wide, with 27 px held back. A width of 500 gives S
            ' = 473 \ 115 = 4, and G = 118.25 is stored as 118.
            S = ((Panel1.Width - 27) \ 115)
            G = (Panel1.Width - 27) / S
            ' Ceiling division, so 10 records in 4 columns need 3 rows.
            If DT.Rows.Count Mod S = 0 Then
                RowsL = (DT.Rows.Count \ S)
            Else
                RowsL = (DT.Rows.Count \ S) + 1
            End If
            TopL = 2
            ' If every row fits without scrolling, only 14 px is held back. A width of 500 then
            ' gives G = 486 / 4 = 121.5, which rounds to 122.
            If (RowsL * 115) + TopL < Panel1.Height Then
                S = ((Panel1.Width - 14) \ 115)
                G = (Panel1.Width - 14) / S
            End If
            LeftL = 0
            For I As Integer = 0 To DT.Rows.Count - 1
                Dim Btn_Item As New Button
                Btn_Item.Width = G
                Btn_Item.Height = 115
                Btn_Item.Name = "btn_Item"
                ' Buttons are placed 7 px from the left edge, and LeftL picks the column.
                Btn_Item.Location = New Point(7 + (LeftL * G), TopL)
                Btn_Item.Text = DT.Rows(I).Item("NumInv").ToString & Chr(13) & CDate(DT.Rows(I).Item("Date").ToString) & Chr(13) & DT.Rows(I).Item("SolNet").ToString
                ' The fourth line shows the Cash or Credit label, or else a nonzero SolPay amount,
                ' or else a nonzero NumCode.
                If DT.Rows(I).Item("PayE").ToString = "Cash" Then
                    Btn_Item.Text = Btn_Item.Text & Chr(13) & TInvoices04(68)
                ElseIf DT.Rows(I).Item("PayE").ToString = "Credit" Then
                    Btn_Item.Text = Btn_Item.Text & Chr(13) & TInvoices04(69)
                ElseIf DT.Rows(I).Item("SolPay").ToString <> 0 Then
                    Btn_Item.Text = Btn_Item.Text & Chr(13) & TInvoices04(70) & DT.Rows(I).Item("SolPay").ToString
                ElseIf DT.Rows(I).Item("NumCode").ToString <> 0 Then
                    Btn_Item.Text = Btn_Item.Text & Chr(13) & TInvoices04(66) & " " & DT.Rows(I).Item("NumCode").ToString
                End If
                If DT.Rows(I).Item("Customer").ToString <> "" Then
                    Btn_Item.Text = Btn_Item.Text & Chr(13) & DT.Rows(I).Item("Customer").ToString
                Else
                    Btn_Item.Text = Btn_Item.Text & Chr(13) & DT.Rows(I).Item("Name").ToString
                End If
                ' TabIndex holds the record Number so that ButtonHandler can read it back.
                Btn_Item.TabIndex = DT.Rows(I).Item("Number").ToString
                Panel1.Controls.Add(Btn_Item)
                ItemsList.Add(Btn_Item)
                AddHandler Btn_Item.Click, AddressOf ButtonHandler
                ItemsList(I).ForeColor = Color.Black
                ItemsList(I).BackColor = Color.White
                ItemsList(I).Cursor = Cursors.Hand
                ItemsList(I).TextAlign = ContentAlignment.MiddleCenter
                ItemsList(I).Font = New Font("Tahoma", 10, FontStyle.Bold)
                ' After every S buttons the layout returns to column 0 of the next row.
                If (I + 1) Mod S = 0 Then
                    LeftL = 0
                    TopL = TopL + 115
                Else
                    LeftL = LeftL + 1
                End If
            Next
            DT.Clear()
        End If
    End Sub
    Sub ButtonHandler(ByVal sender As Button, ByVal e As EventArgs)
        ' The record number comes from the clicked button's TabIndex, and its UUID is looked up
        ' from it.
        T_NumRec = sender.TabIndex
        Me.DialogResult = DialogResult.OK
        Read_To_DataTable("SELECT UUID FROM Stock_F Where [Number] = " & T_NumRec, DT)
        T_UUID = DT.Rows(0).Item("UUID").ToString
        DT.Clear()
        Me.Close()
    End Sub
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        End If
    End Sub
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = TInvoices04(67)
        Label8.Text = TInvoices04(1) & " : "
        Label7.Text = TInvoices04(2) & " : "
        '
        Label3.Text = LCommand(24) & " : "
        GroupBox1.Text = " " & LCommand(24) & " "
        '
        Me.DialogResult = DialogResult.None
        '
        Dano = False
        ' The dates are set while Dano is False, so only the explicit Ref call below builds the
        ' grid.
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
