' Shows the Stock_F records for one NoInv value whose NCustomer is 1, within a date range and
' matching the search text, as a grid of clickable buttons in Panel1. Ref rebuilds the query and
' the buttons whenever the search text or either date changes, but only after Load sets Dano.
' Clicking a button stores that record's Number and UUID in shared variables and closes the form
' with OK, while Escape closes it with Cancel. DT is shared by Ref and ButtonHandler and is
' cleared after each use.
Imports System.Drawing.Text

Public Class FrmSMA01
    ''' <summary>
    ''' While false, Ref returns at once, so date changes made during Load run no query.
    ''' </summary>
    Dim Dano As Boolean
    Dim DT As New DataTable
    Public NoInv As String
    Public SS As String = ""
    Dim ItemsList As New List(Of Button)

    Private Sub Ref()
        Dim ShapeLeft As Integer, ShapeWidth As Integer, ShapeTop As Integer, MaxBtn As Integer, NumRow As Integer
        If Dano = False Then Exit Sub
        ' Each button owns the Font set below, so the button and its font are both disposed before
        ' the grid is rebuilt.
        For D00 As Integer = 0 To ItemsList.Count - 1
            Dim BtnFont As Font = ItemsList(D00).Font
            ItemsList(D00).Dispose()
            BtnFont.Dispose()
        Next
        ItemsList.Clear()
        DT.Clear()
        ' Doubling single quotes keeps the search text inside the SQL string literals.
        Dim NoteText As String = Replace(Note.Text, "'", "''")
        Dim NoInvText As String = Replace(NoInv, "'", "''")
        ' SolNet and PayTime are matched only when the text is numeric.
        SS = " And ([NumInv] Like '%" & NoteText & "%' Or [Name] Like '%" & NoteText & "%' Or [Customer] Like '%" & NoteText & "%' Or [Note] Like '%" & NoteText & "%' Or [SalesMan] Like '%" & NoteText & "%'" & If(IsNumeric(Note.Text), " Or [SolNet] Like '%" & Val(Note.Text) & "%' Or [PayTime] Like '%" & Val(Note.Text) & "%'", "") & ")"
        ' When Users_CheckL(110) is false, rows are limited to the filter in Filter_Parts(7), or,
        ' if that is empty, to rows whose TPayE is the user's part name or empty. When it is true,
        ' no such limit is added.
        If Filter_Parts(7) = "" And Users_CheckL(110) = False Then
            SS &= " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '')"
        ElseIf Not Users_CheckL(110) Then
            SS &= Filter_Parts(7)
        End If
        ' DatabaseType 1 wraps dates in # marks; every other type uses quoted strings.
        If DatabaseType = 1 Then
            Read_To_DataTable("SELECT * FROM [Stock_F] Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "# And [NoInv] = '" & NoInvText & "' And [NCustomer] = 1" & SS & " Order By [Date], [NumB]", DT)
        Else
            Read_To_DataTable("SELECT * FROM [Stock_F] Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "' And [NoInv] = '" & NoInvText & "' And [NCustomer] = 1" & SS & " Order By [Date], [NumB]", DT)
        End If
        ' NumRow counts columns. For a panel 600 wide: 573 \ 115 = 4 columns, each CInt(573 / 4) =
        ' 143 wide.
        NumRow = (Panel1.Width - 27) \ 115
        ShapeWidth = CInt((Panel1.Width - 27) / NumRow)
        ' MaxBtn is the number of button rows, rounded up: 10 records over 4 columns give 3 rows.
        If DT.Rows.Count Mod NumRow = 0 Then
            MaxBtn = DT.Rows.Count \ NumRow
        Else
            MaxBtn = CInt(DT.Rows.Count \ NumRow + 1)
        End If
        ShapeTop = 2 : ShapeLeft = 0
        ' If every row fits in the panel's height, the 27 margin shrinks to 14: a panel 600 wide
        ' then gets 586 \ 115 = 5 columns, each 117 wide.
        If MaxBtn * 115 + ShapeTop < Panel1.Height Then
            NumRow = (Panel1.Width - 14) \ 115
            ShapeWidth = CInt((Panel1.Width - 14) / NumRow)
        End If
        For I As Integer = 0 To DT.Rows.Count - 1
            Dim btnBut As New Button
            btnBut.Width = ShapeWidth
            btnBut.Height = 115
            btnBut.Name = "btn_Item"
            btnBut.Location = New Point(7 + (ShapeLeft * ShapeWidth), ShapeTop)
            btnBut.Text = DT.Rows(I).Item("NumInv").ToString & vbCr & CDate(DT.Rows(I).Item("Date").ToString) & vbCr & DT.Rows(I).Item("SolNet").ToString
            If CDbl(DT.Rows(I).Item("NumCode").ToString) <> 0 Then btnBut.Text = btnBut.Text & vbCr & TInvoices04(66) & " " & DT.Rows(I).Item("NumCode").ToString
            If DT.Rows(I).Item("Customer").ToString <> "" Then
                btnBut.Text = btnBut.Text & Chr(13) & DT.Rows(I).Item("Customer").ToString
            Else
                btnBut.Text = btnBut.Text & Chr(13) & DT.Rows(I).Item("Name").ToString
            End If
            ' TabIndex carries the record's Number so ButtonHandler can look the record up.
            btnBut.TabIndex = CInt(DT.Rows(I).Item("Number").ToString)
            Panel1.Controls.Add(btnBut)
            ItemsList.Add(btnBut)
            AddHandler btnBut.Click, AddressOf ButtonHandler
            ItemsList(I).ForeColor = Color.Black
            ItemsList(I).BackColor = Color.White
            ItemsList(I).Cursor = Cursors.Hand
            ItemsList(I).TextAlign = ContentAlignment.MiddleCenter
            ItemsList(I).Font = New Font("Tahoma", 10, FontStyle.Bold)
            ' After every NumRow buttons, placement wraps to column 0 one row (115) lower.
            If ((I + 1) Mod NumRow) = 0 Then
                ShapeLeft = 0
                ShapeTop = ShapeTop + 115
            Else
                ShapeLeft = ShapeLeft + 1
            End If
        Next I
        DT.Clear()
    End Sub

    Public Sub ButtonHandler(ByVal sender As Button, ByVal e As EventArgs)
        ' Looks up the clicked record's UUID by Number and leaves both values in T_NumRec and
        ' T_UUID for the caller.
        T_NumRec = sender.TabIndex
        DialogResult = DialogResult.OK
        Read_To_DataTable("SELECT UUID FROM Stock_F Where [Number] = " & T_NumRec, DT)
        T_UUID = DT.Rows(0).Item("UUID").ToString
        DT.Clear()
        Me.Close()
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            DialogResult = DialogResult.Cancel
            Me.Close()
        End If
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = TInvoices04(65)
        Label8.Text = TInvoices04(1) & " : "
        Label7.Text = TInvoices04(2) & " : "
        Label3.Text = LCommand(24) & " : "
        GroupBox1.Text = " " & LCommand(24) & " "
        DialogResult = DialogResult.None
        ' Dano stays false while Get_Dates sets the pickers, so their ValueChanged events skip
        ' Ref, then one explicit Ref fills the grid.
        Dano = False : Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0) : Dano = True
        Ref()
    End Sub

    Private Sub Note_TextChanged(sender As Object, e As EventArgs) Handles Note.TextChanged
        ' Every keystroke reruns the query and rebuilds all buttons.
        Ref()
    End Sub

    Private Sub Date_ValueChanged(sender As Object, e As EventArgs) Handles FDate.ValueChanged, TDate.ValueChanged
        Ref()
    End Sub
End Class
