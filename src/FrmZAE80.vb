''' <summary>
''' Renames a code across the database. The user enters or picks an old code (F_Code) and a new code
''' (T_Code), both drawn from ACC_A when Option1 is checked or from ACC_B when Option2 is checked.
''' Each code box looks up its name on every change, and OK is enabled only once both codes resolve
''' to a name. OK writes a history entry, then rewrites the old code, and where present its name, in
''' several tables through DataUpDate calls bracketed by Open_Net and Close_Net. Switching options
''' relabels the form and clears both codes, so a half-entered pair never carries over to the other
''' table.
''' </summary>
Public Class FrmZAE80
    ''' <summary>
    ''' Receives the numeric result of a picker dialog; 1 and 6 are the DialogResult values OK and
    ''' Yes.
    ''' </summary>
    Dim i As Integer
    ''' <summary>
    ''' Shared by both lookups, which clear their table after each read so rows from one query do
    ''' not linger for the next.
    ''' </summary>
    Dim DS As New DataSet

    ''' <summary>
    ''' Doubles each single quote so the text can sit inside a quoted SQL literal, e.g. O'Neil
    ''' becomes O''Neil.
    ''' </summary>
    Private Function SqlText(ByVal Value As String) As String
        Return Replace(Value, "'", "''")
    End Function

    ''' <summary>
    ''' Reads TAdditional18, so Read_TAdditional(18) must run first; entries 2 and 3 label the code
    ''' boxes for Option1, and Option1_CheckedChanged uses 4 and 5 for Option2.
    ''' </summary>
    Private Sub C_Labels()
        Me.Text = TAdditional18(0) & " ..."
        Label3.Text = TAdditional18(2) & " : "
        Label2.Text = TAdditional18(3) & " : "
        Option1.Text = TAdditional18(9)
        Option2.Text = TAdditional18(10)

        CmdOk.Text = LCommand(8)
        CmdCancel.Text = LCommand(9)
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Loads the text array before C_Labels reads it.
        Call Read_TAdditional(18)
        Call C_Labels()
        ' Emptying the code boxes fires their TextChanged handlers, whose empty-text branch clears
        ' names and disables OK.
        F_Code.Text = ""
        T_Code.Text = ""
        F_Name.Text = ""
        T_Name.Text = ""

        CmdOk.Enabled = False
        ' Checking Option1 also runs Option1_CheckedChanged, which applies the Option1 labels and
        ' resets the fields again.
        Option1.Checked = True
    End Sub

    Private Sub CmdOk_Click(sender As Object, e As EventArgs) Handles CmdOk.Click
        On Error Resume Next
        ' A True result from Check_Sync(True) stops the rename before the user is asked anything.
        If Check_Sync(True) = True Then Exit Sub
        If MsgBox(LMessage(35), MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) = vbYes Then
            Open_Net()
            ' Reset before History_Check records this run.
            Last_UUID_History = ""

            Me.Cursor = Cursors.WaitCursor

            ' Option1 logs history entry 178 with the text "old code - old name  ->>  new code -
            ' new name". Each DataUpDate passes a table, a SET clause and a WHERE clause that
            ' matches the old code. Tables that hold a name next to the code also receive T_Name.
            If Option1.Checked = True Then
                Call History_Check(178, "", "", F_Code.Text & " - " & F_Name.Text & "  ->>  " & T_Code.Text & " - " & T_Name.Text)

                DataUpDate("ACC_D", "[CodeD] = '" & SqlText(T_Code.Text) & "'", " Where [CodeD] = '" & SqlText(F_Code.Text) & "'", "", "", 0, False)
                DataUpDate("ACC_E", "[Code] = '" & SqlText(T_Code.Text) & "', [Name] = '" & SqlText(T_Name.Text) & "'", " Where [Code] = '" & SqlText(F_Code.Text) & "'", "", "", 0, False)
                ' ACC_K holds three code and name pairs, each updated by its own statement, so a
                ' row with the old code in two columns has both replaced.
                DataUpDate("ACC_K", "[Code1] = '" & SqlText(T_Code.Text) & "', [Name1] = '" & SqlText(T_Name.Text) & "'", " Where [Code1] = '" & SqlText(F_Code.Text) & "'", "", "", 0, False)
                DataUpDate("ACC_K", "[Code2] = '" & SqlText(T_Code.Text) & "', [Name2] = '" & SqlText(T_Name.Text) & "'", " Where [Code2] = '" & SqlText(F_Code.Text) & "'", "", "", 0, False)
                DataUpDate("ACC_K", "[Code3] = '" & SqlText(T_Code.Text) & "', [Name3] = '" & SqlText(T_Name.Text) & "'", " Where [Code3] = '" & SqlText(F_Code.Text) & "'", "", "", 0, False)

                DataUpDate("ACC_S", "[Code1] = '" & SqlText(T_Code.Text) & "'", " Where [Code1] = '" & SqlText(F_Code.Text) & "'", "", "", 0, False)
                DataUpDate("ACC_S", "[Code2] = '" & SqlText(T_Code.Text) & "'", " Where [Code2] = '" & SqlText(F_Code.Text) & "'", "", "", 0, False)

                DataUpDate("Emp_B", "[Code1] = '" & SqlText(T_Code.Text) & "'", " Where [Code1] = '" & SqlText(F_Code.Text) & "'", "", "", 0, False)
                DataUpDate("Emp_B", "[Code2] = '" & SqlText(T_Code.Text) & "'", " Where [Code2] = '" & SqlText(F_Code.Text) & "'", "", "", 0, False)
                DataUpDate("Emp_B", "[Code3] = '" & SqlText(T_Code.Text) & "'", " Where [Code3] = '" & SqlText(F_Code.Text) & "'", "", "", 0, False)

                DataUpDate("Stock_D", "[CodeA] = '" & SqlText(T_Code.Text) & "'", " Where [CodeA] = '" & SqlText(F_Code.Text) & "'", "", "", 0, False)
                DataUpDate("Stock_F", "[Code] = '" & SqlText(T_Code.Text) & "', [Name] = '" & SqlText(T_Name.Text) & "'", " Where [Code] = '" & SqlText(F_Code.Text) & "'", "", "", 0, False)
                DataUpDate("Stock_L", "[Code] = '" & SqlText(T_Code.Text) & "', [Name] = '" & SqlText(T_Name.Text) & "'", " Where [Code] = '" & SqlText(F_Code.Text) & "'", "", "", 0, False)
            Else
                Call History_Check(179, "", "", F_Code.Text & " - " & F_Name.Text & "  ->>  " & T_Code.Text & " - " & T_Name.Text)

                DataUpDate("ACC_E", "[CCode] = '" & SqlText(T_Code.Text) & "', [Customer] = '" & SqlText(T_Name.Text) & "'", " Where [CCode] = '" & SqlText(F_Code.Text) & "'", "", "", 0, False)
                DataUpDate("ACC_K", "[CCode] = '" & SqlText(T_Code.Text) & "', [Customer] = '" & SqlText(T_Name.Text) & "'", " Where [CCode] = '" & SqlText(F_Code.Text) & "'", "", "", 0, False)
                DataUpDate("Emp_C", "[CCode] = '" & SqlText(T_Code.Text) & "', [Customer] = '" & SqlText(T_Name.Text) & "'", " Where [CCode] = '" & SqlText(F_Code.Text) & "'", "", "", 0, False)

                DataUpDate("Stock_F", "[CCode] = '" & SqlText(T_Code.Text) & "', [Customer] = '" & SqlText(T_Name.Text) & "'", " Where [CCode] = '" & SqlText(F_Code.Text) & "'", "", "", 0, False)
                DataUpDate("Stock_L", "[CCode] = '" & SqlText(T_Code.Text) & "', [Customer] = '" & SqlText(T_Name.Text) & "'", " Where [CCode] = '" & SqlText(F_Code.Text) & "'", "", "", 0, False)
            End If

            ' Runs only after every update has been issued, and the form closes before the
            ' completion message appears.
            Call Close_Net()

            Me.Cursor = Cursors.Default
            Me.Close()
            MessageBox.Show(LMessage(196), STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub CmdCancel_Click(sender As Object, e As EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Option1 searches ACC_A and Option2 searches ACC_B. Only rows whose NoName is false count. On
    ''' a match, OK is enabled only if T_Name already holds a name. For example, typing 100 when
    ''' T_Name shows Cash fills F_Name and enables OK, while an unknown code blanks F_Name and
    ''' disables OK.
    ''' </summary>
    Private Sub F_Code_TextChanged(sender As Object, e As EventArgs) Handles F_Code.TextChanged
        On Error Resume Next
        If F_Code.Text <> "" And Option1.Checked = True Then
            ' With DatabaseType 1 the query compares NoName with a bare False; otherwise it
            ' compares with the quoted text 'False'.
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(F_Code.Text) & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(F_Code.Text) & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                If T_Name.Text <> "" Then CmdOk.Enabled = True
                F_Name.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
            Else
                F_Name.Text = ""
                CmdOk.Enabled = False
            End If
            ' Empties the table so DS holds no rows from this code when the next lookup runs.
            DS.Tables("ACC_A").Clear()
        ElseIf F_Code.Text <> "" And Option2.Checked = True Then
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SqlText(F_Code.Text) & "' And [NoName] = False", "ACC_B", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SqlText(F_Code.Text) & "' And [NoName] = 'False'", "ACC_B", DS)
            End If
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                If T_Name.Text <> "" Then CmdOk.Enabled = True
                F_Name.Text = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
            Else
                F_Name.Text = ""
                CmdOk.Enabled = False
            End If
            DS.Tables("ACC_B").Clear()
        Else
            F_Name.Text = ""
            CmdOk.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Mirrors F_Code_TextChanged for the new code, checking F_Name before enabling OK.
    ''' </summary>
    Private Sub T_Code_TextChanged(sender As Object, e As EventArgs) Handles T_Code.TextChanged
        On Error Resume Next
        If T_Code.Text <> "" And Option1.Checked = True Then
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(T_Code.Text) & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(T_Code.Text) & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                If F_Name.Text <> "" Then CmdOk.Enabled = True
                T_Name.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
            Else
                T_Name.Text = ""
                CmdOk.Enabled = False
            End If
            DS.Tables("ACC_A").Clear()
        ElseIf T_Code.Text <> "" And Option2.Checked = True Then
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SqlText(T_Code.Text) & "' And [NoName] = False", "ACC_B", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SqlText(T_Code.Text) & "' And [NoName] = 'False'", "ACC_B", DS)
            End If
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                If F_Name.Text <> "" Then CmdOk.Enabled = True
                T_Name.Text = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
            Else
                T_Name.Text = ""
                CmdOk.Enabled = False
            End If
            DS.Tables("ACC_B").Clear()
        Else
            T_Name.Text = ""
            CmdOk.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' F4 opens FrmALE01 under Option1 when Users_CheckL(1) is True, or FrmALE04 under Option2 when
    ''' Users_EmpChk(71) is True. The current code and name are stored in tCode and tName before the
    ''' dialog opens.
    ''' </summary>
    Private Sub F_Code_KeyDown(sender As Object, e As KeyEventArgs) Handles F_Code.KeyDown
        On Error Resume Next

        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True And Option1.Checked = True Then
            Dim frm As New FrmALE01
            tCode = F_Code.Text
            tName = F_Name.Text
            i = frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                ' Copies column 1 of the picker's current grid row into F_Code, which fires
                ' F_Code_TextChanged to look up its name.
                F_Code.Text = frm.DG(1, frm.DG.CurrentRow.Index).Value
            End If
            ' Disposed on every path, since ShowDialog does not dispose the form.
            frm.Dispose()
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(71) = True And Option2.Checked = True Then
            Dim frm As New FrmALE04
            tCode = F_Code.Text
            tName = F_Name.Text
            i = frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                F_Code.Text = frm.DG(1, frm.DG.CurrentRow.Index).Value
            End If
            frm.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Same picker flow as F_Code_KeyDown, filling the new-code box.
    ''' </summary>
    Private Sub T_Code_KeyDown(sender As Object, e As KeyEventArgs) Handles T_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True And Option1.Checked = True Then
            Dim frm As New FrmALE01
            tCode = T_Code.Text
            tName = T_Name.Text
            i = frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                T_Code.Text = frm.DG(1, frm.DG.CurrentRow.Index).Value
            End If
            frm.Dispose()
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(71) = True And Option2.Checked = True Then
            Dim frm As New FrmALE04
            tCode = T_Code.Text
            tName = T_Name.Text
            i = frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                T_Code.Text = frm.DG(1, frm.DG.CurrentRow.Index).Value
            End If
            frm.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Handles both radio buttons, so one switch runs this twice; each run reads Option1's current
    ''' state, and the result is the same either way.
    ''' </summary>
    Private Sub Option1_CheckedChanged(sender As Object, e As EventArgs) Handles Option1.CheckedChanged, Option2.CheckedChanged
        If Option1.Checked = True Then
            Label3.Text = TAdditional18(2) & " : "
            Label2.Text = TAdditional18(3) & " : "
        Else
            Label3.Text = TAdditional18(4) & " : "
            Label2.Text = TAdditional18(5) & " : "
        End If

        ' Clearing the codes fires both TextChanged handlers, which blank the names and leave OK
        ' disabled until both codes resolve in the newly chosen table.
        F_Code.Text = ""
        T_Code.Text = ""
        F_Name.Text = ""
        T_Name.Text = ""
        CmdOk.Enabled = False
    End Sub

End Class
