''' <summary>
''' A dialog that collects a date, an account code and a numeric value, then hands OK or Cancel back
''' to its caller. Loading fills captions from lookup tables and seeds the code from the form's Tag.
''' Each change to the date, value or code recomputes whether OK is enabled. OK is disabled when the
''' value is nonzero but no account name was found; otherwise it is enabled only when
''' Check_For_Quarter returns False for the date. Code changes query ACC_A through the shared
''' DataSet to fill the name, and F4 opens a picker that writes the code back.
''' </summary>
Public Class FrmSME11
#Region "Menu Controls Buttons"
    ''' <summary>
    ''' Reused by every code lookup, and its ACC_A table is cleared after each one so the next row
    ''' count starts from an empty table.
    ''' </summary>
    Private DS As New DataSet()
    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '====================================
        Me.Text = TInvoices11(103)
        '-------------------------
        BtnOK.Text = LCommand(37)
        BtnCancel.Text = LCommand(9)
        '-------------------------
        Label18.Text = TInvoices11(104) & " : "
        Label1.Text = TInvoices11(105) & " : "
        Label20.Text = TInvoices11(106) & " : "

        '-------------------------
        Group1.Text = " " & TInvoices11(103) & " "

        '=================================
        RMoney.Value = Now.Date
        SName.Text = ""
        ' Assigning the Tag raises SCode_TextChanged, so a code passed in by the caller is looked
        ' up before the user acts.
        SCode.Text = Me.Tag
        ' Setting the value raises Soler_TextChanged, which settles OK's state after the lookup
        ' above.
        Soler.Text = CStr(0)
    End Sub
    Private Sub BtnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        ' Cancel keeps the dialog open, No closes it with a Cancel result and Yes closes it with
        ' OK.
        Select Case MsgBox(LMessage(176), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle)
            Case MsgBoxResult.Cancel : Exit Sub
            Case MsgBoxResult.No : Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Case MsgBoxResult.Yes : Me.DialogResult = Windows.Forms.DialogResult.OK
        End Select
        Me.Close()

    End Sub
    Private Sub BtnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub
    Private Sub RMoney_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RMoney.ValueChanged
        ' Val reads only a leading number, so "" or "abc" gives 0 and cannot block OK.
        If Val(Soler.Text) <> 0 And SName.Text = "" Then
            BtnOK.Enabled = False
        Else
            BtnOK.Enabled = Not Check_For_Quarter(RMoney.Value)
        End If
    End Sub
    Private Sub Soler_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Soler.TextChanged

        If Val(Soler.Text) <> 0 And SName.Text = "" Then
            BtnOK.Enabled = False
        Else
            BtnOK.Enabled = Not Check_For_Quarter(RMoney.Value)
        End If
    End Sub
    Private Sub SCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SCode.TextChanged

        On Error Resume Next
        If (SCode.Text <> "") Then
            ' For DatabaseType 1, NoName is compared with a Boolean literal; for other types it is
            ' compared with the text 'False'.
            If (DatabaseType = 1) Then
                ' Single quotes are doubled so a code containing ' stays inside the SQL string
                ' literal.
                Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SCode.Text.Replace("'", "''") & "' And [NoName] = False", "ACC_A", DS)
            Else
                Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SCode.Text.Replace("'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            If (DS.Tables("ACC_A").Rows.Count > 0) Then
                BtnOK.Enabled = Not Check_For_Quarter(RMoney.Value)
                ' When several rows share the code, only the first row's Name is shown.
                SName.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString()
            Else
                SName.Text = ""
                If (Val(Soler.Text) <> 0) Then
                    BtnOK.Enabled = False
                Else
                    BtnOK.Enabled = Not Check_For_Quarter(RMoney.Value)
                End If

            End If
            DS.Tables("ACC_A").Clear()
        Else
            SName.Text = ""
            If (Val(Soler.Text) <> 0) Then
                BtnOK.Enabled = False
            Else
                BtnOK.Enabled = Not Check_For_Quarter(RMoney.Value)
            End If

        End If
    End Sub
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown

        On Error Resume Next
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}") : Exit Sub

        ' F4 acts only when Users_CheckL(1) is True.
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim r As Integer
            Dim F As New FrmALE01
            tCode = SCode.Text
            tName = SName.Text
            r = F.ShowDialog(Me)
            ' 1 and 6 are the values of DialogResult.OK and DialogResult.Yes.
            If r = 1 Or r = 6 Then

                ' Column 1 of the picker's current row becomes the code, which re-runs the lookup
                ' through SCode_TextChanged.
                SCode.Text = F.DG.Item(1, F.DG.CurrentRow.Index).Value

            End If
            F.Dispose()

        End If

    End Sub
    Private Sub SCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SCode.KeyPress

        ' Allows backspace (8), '-' (45), '.' (46) and the digits 0 to 9; for example, typing "A"
        ' is swallowed.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub
#End Region



End Class
