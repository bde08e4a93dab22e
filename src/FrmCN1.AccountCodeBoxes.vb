' Looks up account codes typed into the boxes Code5 to Code14 and shows each matching account's
' name in the paired Name box. Each handler also stores the account's number in the matching slot
' of ListNum. Every lookup runs against SQL Server through GSQLConnection when DatabaseType is
' True, and otherwise against an OleDb source through AccessConnection. All handlers fill and then
' empty the same shared DataSet tDS, so one lookup must finish clearing it before the next one
' reads it. The KeyPress handlers limit what can be typed into the code and title boxes, and that
' decides which strings ever reach the queries.
Imports System.Data.OleDb
Imports System.Data.SqlClient

Partial Public Class FrmCN1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on every change to Code5, so typing "101" queries three times, for "1", "10" and "101".
    ''' Only the last result stays in Name5 and ListNum(5).
    ''' </summary>
    Private Sub Code5_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Code5.TextChanged
        ' Any runtime error below, such as a closed connection or an absent column, jumps to
        ' LookupFailed, which shows the error and leaves the name and number as they were.
        On Error GoTo LookupFailed
        ' An empty box skips the database and goes to the Else branch, which blanks the name and
        ' sets slot 5 to 0.
        If Code5.Text <> "" Then
            ' DatabaseType chooses the provider. Only one of tAdapt and tAAdapt is built per call,
            ' and each is disposed right after its Fill.
            If DatabaseType = True Then
                tAdapt = New SqlDataAdapter("SELECT * FROM [ACC_A] Where [Code] = @Code", GSQLConnection)
                ' The code goes in as a parameter, so its text is compared as a value and never
                ' becomes part of the SQL string.
                tAdapt.SelectCommand.Parameters.AddWithValue("@Code", Code5.Text)
                ' Fill adds a table named ACC_A to tDS if it isn't there and appends the fetched
                ' rows to it. The check below depends on that name.
                tAdapt.Fill(tDS, "ACC_A")
                tAdapt.Dispose()
            Else
                ' OleDb matches "?" markers to parameters by position, not by name. The single
                ' parameter added next binds to the only marker.
                tAAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Code] = ?", AccessConnection)
                tAAdapt.SelectCommand.Parameters.AddWithValue("?", Code5.Text)
                tAAdapt.Fill(tDS, "ACC_A")
                tAAdapt.Dispose()
            End If
            ' If several accounts share the code, only the first row returned is used. No row
            ' means an unknown code, which blanks the name and resets the slot.
            If tDS.Tables("ACC_A").Rows.Count > 0 Then
                ' Val reads the leading digits of the text and ignores what follows. For example,
                ' "42" gives 42, "42A" gives 42, and "" or "A1" give 0, so an unreadable Number
                ' becomes 0.
                ListNum(5) = Val(tDS.Tables("ACC_A").Rows(0).Item("Number").ToString)
                Name5.Text = tDS.Tables("ACC_A").Rows(0).Item("Name").ToString
            Else
                Name5.Text = ""
                ListNum(5) = 0
            End If
            ' Clearing empties ACC_A but keeps the table, so the next handler starts with zero
            ' rows. Without it, rows would pile up and Rows(0) would keep returning the first
            ' account ever fetched.
            tDS.Clear()
        Else
            Name5.Text = ""
            ListNum(5) = 0
        End If
        ' Stops the normal path before it falls into the error block below.
        Exit Sub
LookupFailed:
        ' Clears here as well, so rows fetched before a failure can't leak into the next lookup.
        tDS.Clear()
        MessageBox.Show(Err.Description)
    End Sub
    ''' <summary>
    ''' Same lookup as Code5, tied to Name6 and ListNum(6). A change to the query or column names
    ''' must be repeated in every one of these handlers.
    ''' </summary>
    Private Sub Code6_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Code6.TextChanged
        On Error GoTo LookupFailed
        If Code6.Text <> "" Then
            If DatabaseType = True Then
                tAdapt = New SqlDataAdapter("SELECT * FROM [ACC_A] Where [Code] = @Code", GSQLConnection)
                tAdapt.SelectCommand.Parameters.AddWithValue("@Code", Code6.Text)
                tAdapt.Fill(tDS, "ACC_A")
                tAdapt.Dispose()
            Else
                tAAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Code] = ?", AccessConnection)
                tAAdapt.SelectCommand.Parameters.AddWithValue("?", Code6.Text)
                tAAdapt.Fill(tDS, "ACC_A")
                tAAdapt.Dispose()
            End If
            If tDS.Tables("ACC_A").Rows.Count > 0 Then
                ' Slot 6 of ListNum holds the number for the sixth code box. Each handler writes
                ' only its own index.
                ListNum(6) = Val(tDS.Tables("ACC_A").Rows(0).Item("Number").ToString)
                Name6.Text = tDS.Tables("ACC_A").Rows(0).Item("Name").ToString
            Else
                Name6.Text = ""
                ListNum(6) = 0
            End If
            ' Has to run before this handler returns, because every code box shares the one tDS.
            tDS.Clear()
        Else
            Name6.Text = ""
            ListNum(6) = 0
        End If
        Exit Sub
LookupFailed:
        tDS.Clear()
        MessageBox.Show(Err.Description)
    End Sub
    ''' <summary>
    ''' Serves Code7, writing Name7 and ListNum(7).
    ''' </summary>
    Private Sub Code7_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Code7.TextChanged
        On Error GoTo LookupFailed
        If Code7.Text <> "" Then
            If DatabaseType = True Then
                tAdapt = New SqlDataAdapter("SELECT * FROM [ACC_A] Where [Code] = @Code", GSQLConnection)
                tAdapt.SelectCommand.Parameters.AddWithValue("@Code", Code7.Text)
                tAdapt.Fill(tDS, "ACC_A")
                tAdapt.Dispose()
            Else
                tAAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Code] = ?", AccessConnection)
                tAAdapt.SelectCommand.Parameters.AddWithValue("?", Code7.Text)
                tAAdapt.Fill(tDS, "ACC_A")
                tAAdapt.Dispose()
            End If
            If tDS.Tables("ACC_A").Rows.Count > 0 Then
                ListNum(7) = Val(tDS.Tables("ACC_A").Rows(0).Item("Number").ToString)
                Name7.Text = tDS.Tables("ACC_A").Rows(0).Item("Name").ToString
            Else
                Name7.Text = ""
                ListNum(7) = 0
            End If
            ' Each clear only removes the rows this lookup added, since the table was empty when
            ' the handler started.
            tDS.Clear()
        Else
            Name7.Text = ""
            ListNum(7) = 0
        End If
        Exit Sub
LookupFailed:
        tDS.Clear()
        MessageBox.Show(Err.Description)
    End Sub
    ''' <summary>
    ''' Serves Code8, writing Name8 and ListNum(8).
    ''' </summary>
    Private Sub Code8_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Code8.TextChanged
        On Error GoTo LookupFailed
        If Code8.Text <> "" Then
            If DatabaseType = True Then
                tAdapt = New SqlDataAdapter("SELECT * FROM [ACC_A] Where [Code] = @Code", GSQLConnection)
                tAdapt.SelectCommand.Parameters.AddWithValue("@Code", Code8.Text)
                tAdapt.Fill(tDS, "ACC_A")
                tAdapt.Dispose()
            Else
                tAAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Code] = ?", AccessConnection)
                tAAdapt.SelectCommand.Parameters.AddWithValue("?", Code8.Text)
                tAAdapt.Fill(tDS, "ACC_A")
                tAAdapt.Dispose()
            End If
            If tDS.Tables("ACC_A").Rows.Count > 0 Then
                ListNum(8) = Val(tDS.Tables("ACC_A").Rows(0).Item("Number").ToString)
                Name8.Text = tDS.Tables("ACC_A").Rows(0).Item("Name").ToString
            Else
                Name8.Text = ""
                ListNum(8) = 0
            End If
            ' After this clear, tDS holds no rows again.
            tDS.Clear()
        Else
            Name8.Text = ""
            ListNum(8) = 0
        End If
        Exit Sub
LookupFailed:
        tDS.Clear()
        MessageBox.Show(Err.Description)
    End Sub
    ''' <summary>
    ''' Serves Code9, writing Name9 and ListNum(9).
    ''' </summary>
    Private Sub Code9_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Code9.TextChanged
        On Error GoTo LookupFailed
        If Code9.Text <> "" Then
            If DatabaseType = True Then
                tAdapt = New SqlDataAdapter("SELECT * FROM [ACC_A] Where [Code] = @Code", GSQLConnection)
                tAdapt.SelectCommand.Parameters.AddWithValue("@Code", Code9.Text)
                tAdapt.Fill(tDS, "ACC_A")
                tAdapt.Dispose()
            Else
                tAAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Code] = ?", AccessConnection)
                tAAdapt.SelectCommand.Parameters.AddWithValue("?", Code9.Text)
                tAAdapt.Fill(tDS, "ACC_A")
                tAAdapt.Dispose()
            End If
            If tDS.Tables("ACC_A").Rows.Count > 0 Then
                ListNum(9) = Val(tDS.Tables("ACC_A").Rows(0).Item("Number").ToString)
                Name9.Text = tDS.Tables("ACC_A").Rows(0).Item("Name").ToString
            Else
                Name9.Text = ""
                ListNum(9) = 0
            End If
            tDS.Clear()
        Else
            Name9.Text = ""
            ListNum(9) = 0
        End If
        Exit Sub
LookupFailed:
        tDS.Clear()
        MessageBox.Show(Err.Description)
    End Sub
    ''' <summary>
    ''' Serves Code10, writing Name10 and ListNum(10). The two-digit box number matches a two-digit
    ''' index.
    ''' </summary>
    Private Sub Code10_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Code10.TextChanged
        On Error GoTo LookupFailed
        If Code10.Text <> "" Then
            If DatabaseType = True Then
                tAdapt = New SqlDataAdapter("SELECT * FROM [ACC_A] Where [Code] = @Code", GSQLConnection)
                tAdapt.SelectCommand.Parameters.AddWithValue("@Code", Code10.Text)
                tAdapt.Fill(tDS, "ACC_A")
                tAdapt.Dispose()
            Else
                tAAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Code] = ?", AccessConnection)
                tAAdapt.SelectCommand.Parameters.AddWithValue("?", Code10.Text)
                tAAdapt.Fill(tDS, "ACC_A")
                tAAdapt.Dispose()
            End If
            If tDS.Tables("ACC_A").Rows.Count > 0 Then
                ListNum(10) = Val(tDS.Tables("ACC_A").Rows(0).Item("Number").ToString)
                Name10.Text = tDS.Tables("ACC_A").Rows(0).Item("Name").ToString
            Else
                Name10.Text = ""
                ListNum(10) = 0
            End If
            tDS.Clear()
        Else
            Name10.Text = ""
            ListNum(10) = 0
        End If
        Exit Sub
LookupFailed:
        tDS.Clear()
        MessageBox.Show(Err.Description)
    End Sub
    ''' <summary>
    ''' Serves Code11, writing Name11 and ListNum(11).
    ''' </summary>
    Private Sub Code11_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Code11.TextChanged
        On Error GoTo LookupFailed
        If Code11.Text <> "" Then
            If DatabaseType = True Then
                tAdapt = New SqlDataAdapter("SELECT * FROM [ACC_A] Where [Code] = @Code", GSQLConnection)
                tAdapt.SelectCommand.Parameters.AddWithValue("@Code", Code11.Text)
                tAdapt.Fill(tDS, "ACC_A")
                tAdapt.Dispose()
            Else
                tAAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Code] = ?", AccessConnection)
                tAAdapt.SelectCommand.Parameters.AddWithValue("?", Code11.Text)
                tAAdapt.Fill(tDS, "ACC_A")
                tAAdapt.Dispose()
            End If
            If tDS.Tables("ACC_A").Rows.Count > 0 Then
                ListNum(11) = Val(tDS.Tables("ACC_A").Rows(0).Item("Number").ToString)
                Name11.Text = tDS.Tables("ACC_A").Rows(0).Item("Name").ToString
            Else
                Name11.Text = ""
                ListNum(11) = 0
            End If
            tDS.Clear()
        Else
            Name11.Text = ""
            ListNum(11) = 0
        End If
        Exit Sub
LookupFailed:
        tDS.Clear()
        MessageBox.Show(Err.Description)
    End Sub
    ''' <summary>
    ''' Serves Code12, writing Name12 and ListNum(12).
    ''' </summary>
    Private Sub Code12_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Code12.TextChanged
        On Error GoTo LookupFailed
        If Code12.Text <> "" Then
            If DatabaseType = True Then
                tAdapt = New SqlDataAdapter("SELECT * FROM [ACC_A] Where [Code] = @Code", GSQLConnection)
                tAdapt.SelectCommand.Parameters.AddWithValue("@Code", Code12.Text)
                tAdapt.Fill(tDS, "ACC_A")
                tAdapt.Dispose()
            Else
                tAAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Code] = ?", AccessConnection)
                tAAdapt.SelectCommand.Parameters.AddWithValue("?", Code12.Text)
                tAAdapt.Fill(tDS, "ACC_A")
                tAAdapt.Dispose()
            End If
            If tDS.Tables("ACC_A").Rows.Count > 0 Then
                ListNum(12) = Val(tDS.Tables("ACC_A").Rows(0).Item("Number").ToString)
                Name12.Text = tDS.Tables("ACC_A").Rows(0).Item("Name").ToString
            Else
                Name12.Text = ""
                ListNum(12) = 0
            End If
            tDS.Clear()
        Else
            Name12.Text = ""
            ListNum(12) = 0
        End If
        Exit Sub
LookupFailed:
        tDS.Clear()
        MessageBox.Show(Err.Description)
    End Sub
    ''' <summary>
    ''' Serves Code13, writing Name13 and ListNum(13).
    ''' </summary>
    Private Sub Code13_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Code13.TextChanged
        On Error GoTo LookupFailed
        If Code13.Text <> "" Then
            If DatabaseType = True Then
                tAdapt = New SqlDataAdapter("SELECT * FROM [ACC_A] Where [Code] = @Code", GSQLConnection)
                tAdapt.SelectCommand.Parameters.AddWithValue("@Code", Code13.Text)
                tAdapt.Fill(tDS, "ACC_A")
                tAdapt.Dispose()
            Else
                tAAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Code] = ?", AccessConnection)
                tAAdapt.SelectCommand.Parameters.AddWithValue("?", Code13.Text)
                tAAdapt.Fill(tDS, "ACC_A")
                tAAdapt.Dispose()
            End If
            If tDS.Tables("ACC_A").Rows.Count > 0 Then
                ListNum(13) = Val(tDS.Tables("ACC_A").Rows(0).Item("Number").ToString)
                Name13.Text = tDS.Tables("ACC_A").Rows(0).Item("Name").ToString
            Else
                Name13.Text = ""
                ListNum(13) = 0
            End If
            tDS.Clear()
        Else
            Name13.Text = ""
            ListNum(13) = 0
        End If
        Exit Sub
LookupFailed:
        tDS.Clear()
        MessageBox.Show(Err.Description)
    End Sub
    ''' <summary>
    ''' Serves Code14, writing Name14 and ListNum(14). This is the highest slot any handler here
    ''' writes.
    ''' </summary>
    Private Sub Code14_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Code14.TextChanged
        On Error GoTo LookupFailed
        If Code14.Text <> "" Then
            If DatabaseType = True Then
                tAdapt = New SqlDataAdapter("SELECT * FROM [ACC_A] Where [Code] = @Code", GSQLConnection)
                tAdapt.SelectCommand.Parameters.AddWithValue("@Code", Code14.Text)
                tAdapt.Fill(tDS, "ACC_A")
                tAdapt.Dispose()
            Else
                tAAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Code] = ?", AccessConnection)
                tAAdapt.SelectCommand.Parameters.AddWithValue("?", Code14.Text)
                tAAdapt.Fill(tDS, "ACC_A")
                tAAdapt.Dispose()
            End If
            If tDS.Tables("ACC_A").Rows.Count > 0 Then
                ListNum(14) = Val(tDS.Tables("ACC_A").Rows(0).Item("Number").ToString)
                Name14.Text = tDS.Tables("ACC_A").Rows(0).Item("Name").ToString
            Else
                Name14.Text = ""
                ListNum(14) = 0
            End If
            ' On the error path this clear is skipped, and the one under LookupFailed runs
            ' instead.
            tDS.Clear()
        Else
            Name14.Text = ""
            ListNum(14) = 0
        End If
        Exit Sub
LookupFailed:
        tDS.Clear()
        MessageBox.Show(Err.Description)
    End Sub
    ''' <summary>
    ''' One handler is shared by all three title boxes. It checks only the key pressed, not the text
    ''' already in the box.
    ''' </summary>
    Private Sub Title1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Title3.KeyPress, Title2.KeyPress, Title1.KeyPress
        ' Marking the key handled drops the single quote, so it never appears in the title box.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub
    ''' <summary>
    ''' One handler filters keystrokes for all fourteen code boxes. That includes Code1 to Code4,
    ''' which have no lookup handler here.
    ''' </summary>
    Private Sub Code1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Code1.KeyPress, Code2.KeyPress, Code3.KeyPress, Code4.KeyPress, Code5.KeyPress, Code6.KeyPress, Code7.KeyPress, Code8.KeyPress, Code9.KeyPress, _
            Code10.KeyPress, Code11.KeyPress, Code12.KeyPress, Code13.KeyPress, Code14.KeyPress
        ' Allows backspace (8), the hyphen (45) and the digits 0 to 9 (48 to 57). For example, "A"
        ' is code 65, which is outside every range, so it is rejected.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            ' Any other key, including letters, spaces and the period, is dropped before it
            ' reaches the box. So TextChanged never sees it.
            e.Handled = True
        End If
    End Sub

End Class
