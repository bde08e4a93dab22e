''' <summary>
''' Renames a code across the database. The user picks a source code and a target code, and each is
''' looked up by its TextChanged handler in ACC_A (Option1) or ACC_B (Option2). The shared DS
''' dataset holds those lookups, and its table is cleared after each one. CmdOk becomes enabled only
''' once both codes have resolved to names. On confirmation, CmdOk_Click writes a history entry and
''' then issues a series of DataUpDate calls that replace the source code, and in some tables the
''' name, with the target values. Switching options or F4 picker selections feed back into the same
''' lookup handlers.
''' </summary>
Public Class FrmZAA80

    ''' <summary>
    ''' Holds the result of the last picker dialog, compared against 1 (OK) and 6 (Yes).
    ''' </summary>
    Dim i As Integer
    ''' <summary>
    ''' Shared by both code lookups. Each handler clears its table after reading, so one lookup's
    ''' rows do not remain in the table for the next.
    ''' </summary>
    Dim DS As New DataSet

    ''' <summary>
    ''' Doubles single quotes so the value can sit inside a single-quoted SQL literal, and turns
    ''' Nothing into an empty string. For example, O'Brien becomes O''Brien.
    ''' </summary>
    Private Function SqlText(ByVal value As String) As String
        Return If(value, "").Replace("'", "''")
    End Function

    ''' <summary>
    ''' Reads captions from TAdditional18, so Read_TAdditional(18) must run first.
    ''' Option1_CheckedChanged later swaps Label3 and Label2 between indices 2/3 and 4/5.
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

    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '=============================================================================
        Read_TAdditional(18)
        C_Labels()
        '=============================================================================
        F_Code.Text = ""
        T_Code.Text = ""
        F_Name.Text = ""
        T_Name.Text = ""
        ' OK stays disabled until both the source and target codes resolve to names in the lookup
        ' handlers.
        CmdOk.Enabled = False
        Option1.Checked = True
    End Sub

    Private Sub CmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        ' After any runtime error, execution continues with the next statement, so a failing
        ' DataUpDate does not stop the remaining updates or the closing steps.
        On Error Resume Next
        ' A True result from Check_Sync ends the click before any confirmation or database work.
        If Check_Sync(True) = True Then
            Exit Sub
        End If
        ' 4 + 32 gives Yes/No buttons with a question icon; only Yes continues.
        If MsgBox(LMessage(35), 4 + 32, STitle) = vbYes Then
            Open_Net()
            Last_UUID_History = ""
            Me.Cursor = Cursors.WaitCursor
            '----------------------------------------------------------------------------------
            If Option1.Checked = True Then
                ' The history entry is written before any update, with the text "source code -
                ' source name  ->>  target code - target name", e.g. "100 - A  ->>  200 - B".
                ' Option1 logs 178 and Option2 logs 179.
                History_Check(178, "", "", F_Code.Text & " - " & F_Name.Text & "  ->>  " & T_Code.Text & " - " & T_Name.Text)
                ' Each call sets the listed columns to the target values on rows whose code column
                ' equals the source code. Some tables carry only a code, others a code and a name.
                DataUpDate("ACC_D", "[CodeD] = '" & SqlText(T_Code.Text) & "'", " Where [CodeD] = '" & SqlText(F_Code.Text) & "'", "", "", 0, False)
                DataUpDate("ACC_E", "[Code] = '" & SqlText(T_Code.Text) & "', [Name] = '" & SqlText(T_Name.Text) & "'", " Where [Code] = '" & SqlText(F_Code.Text) & "'", "", "", 0, False)
                ' ACC_K has three code/name column pairs, each updated by its own call, so a row
                ' whose source code appears in several pairs has every one of them rewritten.
                DataUpDate("ACC_K", "[Code1] = '" & SqlText(T_Code.Text) & "', [Name1] = '" & SqlText(T_Name.Text) & "'", " Where [Code1] = '" & SqlText(F_Code.Text) & "'", "", "", 0, False)
                DataUpDate("ACC_K", "[Code2] = '" & SqlText(T_Code.Text) & "', [Name2] = '" & SqlText(T_Name.Text) & "'", " Where [Code2] = '" & SqlText(F_Code.Text) & "'", "", "", 0, False)
                DataUpDate("ACC_K", "[Code3] = '" & SqlText(T_Code.Text) & "', [Name3] = '" & SqlText(T_Name.Text) & "'", " Where [Code3] = '" & SqlText(F_Code.Text) & "'", "", "", 0, False)
                ''-----------------------------------------------------------------------------------------------------
                DataUpDate("ACC_S", "[Code1] = '" & SqlText(T_Code.Text) & "'", " Where [Code1] = '" & SqlText(F_Code.Text) & "'", "", "", 0, False)
                DataUpDate("ACC_S", "[Code2] = '" & SqlText(T_Code.Text) & "'", " Where [Code2] = '" & SqlText(F_Code.Text) & "'", "", "", 0, False)
                ''-----------------------------------------------------------------------------------------------------
                DataUpDate("Emp_B", "[Code1] = '" & SqlText(T_Code.Text) & "'", " Where [Code1] = '" & SqlText(F_Code.Text) & "'", "", "", 0, False)
                DataUpDate("Emp_B", "[Code2] = '" & SqlText(T_Code.Text) & "'", " Where [Code2] = '" & SqlText(F_Code.Text) & "'", "", "", 0, False)
                DataUpDate("Emp_B", "[Code3] = '" & SqlText(T_Code.Text) & "'", " Where [Code3] = '" & SqlText(F_Code.Text) & "'", "", "", 0, False)
                ''-------------------------------------------------------------------------------------------------
                DataUpDate("Stock_D", "[CodeA] = '" & SqlText(T_Code.Text) & "'", " Where [CodeA] = '" & SqlText(F_Code.Text) & "'", "", "", 0, False)
                DataUpDate("Stock_F", "[Code] = '" & SqlText(T_Code.Text) & "', [Name] = '" & SqlText(T_Name.Text) & "'", " Where [Code] = '" & SqlText(F_Code.Text) & "'", "", "", 0, False)
                DataUpDate("Stock_L", "[Code] = '" & SqlText(T_Code.Text) & "', [Name] = '" & SqlText(T_Name.Text) & "'", " Where [Code] = '" & SqlText(F_Code.Text) & "'", "", "", 0, False)
            Else
                History_Check(179, "", "", F_Code.Text & " - " & F_Name.Text & "  ->>  " & T_Code.Text & " - " & T_Name.Text)
                ' The Option2 branch rewrites the CCode and Customer columns instead, in ACC_E,
                ' ACC_K, Emp_C, Stock_F and Stock_L.
                DataUpDate("ACC_E", "[CCode] = '" & SqlText(T_Code.Text) & "', [Customer] = '" & SqlText(T_Name.Text) & "'", " Where [CCode] = '" & SqlText(F_Code.Text) & "'", "", "", 0, False)
                DataUpDate("ACC_K", "[CCode] = '" & SqlText(T_Code.Text) & "', [Customer] = '" & SqlText(T_Name.Text) & "'", " Where [CCode] = '" & SqlText(F_Code.Text) & "'", "", "", 0, False)
                ''-----------------------------------------------------------------------------------------------------
                DataUpDate("Emp_C", "[CCode] = '" & SqlText(T_Code.Text) & "', [Customer] = '" & SqlText(T_Name.Text) & "'", " Where [CCode] = '" & SqlText(F_Code.Text) & "'", "", "", 0, False)
                ''-------------------------------------------------------------------------------------------------
                DataUpDate("Stock_F", "[CCode] = '" & SqlText(T_Code.Text) & "', [Customer] = '" & SqlText(T_Name.Text) & "'", " Where [CCode] = '" & SqlText(F_Code.Text) & "'", "", "", 0, False)
                DataUpDate("Stock_L", "[CCode] = '" & SqlText(T_Code.Text) & "', [Customer] = '" & SqlText(T_Name.Text) & "'", " Where [CCode] = '" & SqlText(F_Code.Text) & "'", "", "", 0, False)
            End If
            ' The connection opened by Open_Net is closed before the form closes. The completion
            ' message is shown only after the form itself has been closed.
            Close_Net()
            Me.Cursor = Cursors.Default
            Close()
            MessageBox.Show(LMessage(196), STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub

    Private Sub F_Code_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles F_Code.TextChanged
        On Error Resume Next
        ' A lookup runs only for non-empty text, and the checked option decides between ACC_A and
        ' ACC_B. Empty text falls through to the final Else, which clears the name and disables
        ' OK.
        If F_Code.Text <> "" And Option1.Checked = True Then
            ' When DatabaseType is 1, NoName is compared with a bare False literal; for other
            ' types it is compared with the quoted string 'False'.
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(F_Code.Text) & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(F_Code.Text) & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                ' OK is enabled only if the target name is already filled. The found name is then
                ' shown in F_Name, which the target handler checks in turn.
                If T_Name.Text <> "" Then CmdOk.Enabled = True
                F_Name.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                F_Name.Text = ""
                CmdOk.Enabled = False
            End If
            ' Clearing after reading keeps the table empty for the next keystroke's lookup.
            DS.Tables("ACC_A").Clear()
        ElseIf F_Code.Text <> "" And Option2.Checked = True Then
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SqlText(F_Code.Text) & "' And [NoName] = False", "ACC_B", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SqlText(F_Code.Text) & "' And [NoName] = 'False'", "ACC_B", DS)
            End If
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                If T_Name.Text <> "" Then CmdOk.Enabled = True
                F_Name.Text = DS.Tables("ACC_B").Rows(0)("Name").ToString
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
    ''' Mirrors the source-code handler for the target side. Here OK depends on F_Name being filled,
    ''' so whichever code resolves second is the one that enables the button.
    ''' </summary>
    Private Sub T_Code_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T_Code.TextChanged
        On Error Resume Next
        If T_Code.Text <> "" And Option1.Checked = True Then
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(T_Code.Text) & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(T_Code.Text) & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                If F_Name.Text <> "" Then CmdOk.Enabled = True
                T_Name.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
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
                T_Name.Text = DS.Tables("ACC_B").Rows(0)("Name").ToString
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
    ''' F4 opens a picker: FrmALA01 under Option1 when Users_CheckL(1) is True, or FrmALA04 under
    ''' Option2 when Users_EmpChk(71) is True. The current code and name are passed through tCode
    ''' and tName before ShowDialog.
    ''' </summary>
    Private Sub F_Code_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles F_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True And Option1.Checked = True Then
            Dim FO As New FrmALA01 : tCode = F_Code.Text : tName = F_Name.Text : i = FO.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                ' Takes column 1 of the picker grid's current row. Assigning it to F_Code fires
                ' F_Code_TextChanged, which performs the lookup and updates OK.
                F_Code.Text = FO.DG.Item(1, FO.DG.CurrentRow.Index).Value
            End If
            ' The picker is disposed explicitly because a form shown with ShowDialog is not
            ' disposed when it closes.
            FO.Dispose()
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(71) = True And Option2.Checked = True Then
            Dim FO As New FrmALA04 : tCode = F_Code.Text : tName = F_Name.Text : i = FO.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                F_Code.Text = FO.DG.Item(1, FO.DG.CurrentRow.Index).Value
            End If
            FO.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Same F4 picker flow as for the source code, but the selection goes into T_Code and so
    ''' triggers the target lookup.
    ''' </summary>
    Private Sub T_Code_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles T_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True And Option1.Checked = True Then
            Dim FO As New FrmALA01 : tCode = T_Code.Text : tName = T_Name.Text : i = FO.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                T_Code.Text = FO.DG.Item(1, FO.DG.CurrentRow.Index).Value
            End If
            FO.Dispose()
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(71) = True And Option2.Checked = True Then
            Dim FO As New FrmALA04 : tCode = T_Code.Text : tName = T_Name.Text : i = FO.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                T_Code.Text = FO.DG.Item(1, FO.DG.CurrentRow.Index).Value
            End If
            FO.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Bound to both radio buttons, so a single switch runs this twice, once for the button being
    ''' unchecked and once for the one being checked. Each run sets the labels from the current
    ''' state and resets all fields.
    ''' </summary>
    Private Sub Option1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Option1.CheckedChanged, Option2.CheckedChanged
        If Option1.Checked = True Then
            Label3.Text = TAdditional18(2) & " : "
            Label2.Text = TAdditional18(3) & " : "
        Else
            Label3.Text = TAdditional18(4) & " : "
            Label2.Text = TAdditional18(5) & " : "
        End If
        ' Clearing the code boxes fires their TextChanged handlers with empty text, which also
        ' blank the names and disable OK. A code valid in one table is therefore never carried
        ' over to the other.
        F_Code.Text = ""
        T_Code.Text = ""
        F_Name.Text = ""
        T_Name.Text = ""
        CmdOk.Enabled = False
    End Sub

End Class
