''' <summary>
''' Moves stock records from one item code and type to another. Typing a source or target code looks
''' it up in Stock_A: the name is filled in, the type list is built from Type1, Type2 and GCode, and
''' the target's SGroup is stored. OK is enabled only once both sides have resolved. On
''' confirmation, a history record is written and the matching Stock_D and Stock_G rows are
''' rewritten with the target code, type, name and group. Pressing F4 in either code box opens the
''' FrmBLA1 picker, and the chosen code flows back through the same lookup.
''' </summary>
Public Class FrmZAA90

    ''' <summary>
    ''' Holds the picker's dialog result in both F4 handlers.
    ''' </summary>
    Dim i As Integer
    ''' <summary>
    ''' Shared by both lookups, which each read into and then empty the same Stock_A table.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Set only by the target lookup, then written into Stock_G on OK.
    ''' </summary>
    Dim SGroup As String = ""
    ''' <summary>
    ''' Reads captions from TAdditional18, so it must run after Read_TAdditional(18), as Me_Load
    ''' does.
    ''' </summary>
    Private Sub C_Labels()
        Me.Text = TAdditional18(1) & " ..."
        Label3.Text = TAdditional18(6) & " : "
        Label2.Text = TAdditional18(7) & " : "

        Label12.Text = TAdditional18(8) & " : "
        Label1.Text = TAdditional18(8) & " : "


        CmdOk.Text = LCommand(8)
        CmdCancel.Text = LCommand(9)

    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Read_TAdditional(18)
        C_Labels()

        ' Stays disabled until both the source and target codes resolve to names.
        CmdOk.Enabled = False

        F_Type.Items.Clear()
        F_Code.Text = ""
        F_Name.Text = ""
        T_Code.Text = ""
        T_Name.Text = ""
        T_Type.Items.Clear()

        F_Type.Text = ""
        F_Type.Items.Clear()
        F_Type.Text = ""
    End Sub
    Private Sub CmdOk_Click(sender As Object, e As EventArgs) Handles CmdOk.Click
        On Error Resume Next
        ' When Check_Sync(True) returns True, the handler exits before the confirmation prompt.
        If Check_Sync(True) = True Then Exit Sub
        If MsgBox(LMessage(35), vbQuestion + vbYesNo, STitle) = vbYes Then

            Me.Cursor = Cursors.WaitCursor

            Open_Net()
            Last_UUID_History = ""
            ' With source A1 "Bolt" and target B2 "Screw", the logged text is "A1 - Bolt  ->>  B2
            ' - Screw".
            History_Check(180, "", "", F_Code.Text & " - " & F_Name.Text & "  ->>  " & T_Code.Text & " - " & T_Name.Text)
            ' Stock_D rows with the source CodeB and type take the target code and type. Quotes
            ' are doubled, so O'Ring is sent as O''Ring.
            DataUpDate("Stock_D", "[CodeB] = '" & Replace(T_Code.Text, "'", "''") & "', [Type] = '" & Replace(T_Type.Text, "'", "''") & "'", " Where [CodeB] = '" & Replace(F_Code.Text, "'", "''") & "' And [Type] = '" & Replace(F_Type.Text, "'", "''") & "'", "", "", 0, False)
            ' Stock_G rows also take the target name and the SGroup found when the target code was
            ' looked up.
            DataUpDate("Stock_G", "[Code] = '" & Replace(T_Code.Text, "'", "''") & "', [Name] = '" & Replace(T_Name.Text, "'", "''") & "', [SGroup] = '" & Replace(SGroup, "'", "''") & "', [Type] = '" & Replace(T_Type.Text, "'", "''") & "'", " Where [Code] = '" & Replace(F_Code.Text, "'", "''") & "' And [Type] = '" & Replace(F_Type.Text, "'", "''") & "'", "", "", 0, False)

            Close_Net()
            Me.Cursor = Cursors.Default
            ' The form closes before the success message appears.
            Me.Close()
            MessageBox.Show(LMessage(196), STitle, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End If
    End Sub


    Private Sub CmdCancel_Click(sender As Object, e As EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub

    Private Sub F_Code_TextChanged(sender As Object, e As EventArgs) Handles F_Code.TextChanged
        On Error Resume Next
        If F_Code.Text <> "" Then
            ' Matches the code exactly; only the first returned row is used.
            Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(F_Code.Text, "'", "''") & "'", "Stock_A", DS)
            If DS.Tables("Stock_A").Rows.Count > 0 Then
                F_Type.Items.Clear()
                ' Type1 is always added first, so index 0, set below, makes it the default
                ' selection.
                F_Type.Items.Add(DS.Tables("Stock_A").Rows(0)("Type1").ToString())
                If Not DS.Tables("Stock_A").Rows(0)("Type2").ToString = "" Then
                    F_Type.Items.Add(DS.Tables("Stock_A").Rows(0)("Type2").ToString())
                End If
                If Not DS.Tables("Stock_A").Rows(0)("GCode").ToString = "" Then
                    F_Type.Items.Add(DS.Tables("Stock_A").Rows(0)("GCode").ToString())
                End If

                F_Name.Text = DS.Tables("Stock_A").Rows(0)("NameA").ToString
                ' OK is enabled only if the target name is already filled.
                If Not T_Name.Text = "" Then CmdOk.Enabled = True
                F_Type.SelectedIndex = 0
            Else
                F_Name.Text = ""
                CmdOk.Enabled = False
                F_Type.Items.Clear()
            End If
            ' Emptied so the shared table holds no rows left over for the next lookup.
            DS.Tables("Stock_A").Clear()
        Else
            F_Name.Text = ""
            CmdOk.Enabled = False
            F_Type.Items.Clear()
        End If
    End Sub

    Private Sub T_Code_TextChanged(sender As Object, e As EventArgs) Handles T_Code.TextChanged
        On Error Resume Next
        If T_Code.Text <> "" Then
            Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(T_Code.Text, "'", "''") & "'", "Stock_A", DS)
            If DS.Tables("Stock_A").Rows.Count > 0 Then
                T_Type.Items.Clear()
                T_Type.Items.Add(DS.Tables("Stock_A").Rows(0)("Type1").ToString())
                If Not DS.Tables("Stock_A").Rows(0)("Type2").ToString = "" Then
                    T_Type.Items.Add(DS.Tables("Stock_A").Rows(0)("Type2").ToString())
                End If
                If Not DS.Tables("Stock_A").Rows(0)("GCode").ToString = "" Then
                    T_Type.Items.Add(DS.Tables("Stock_A").Rows(0)("GCode").ToString())
                End If
                T_Name.Text = DS.Tables("Stock_A").Rows(0)("NameA").ToString
                ' Only the target's group is kept; the source group is never read.
                SGroup = DS.Tables("Stock_A").Rows(0)("SGroup").ToString
                If Not F_Name.Text = "" Then CmdOk.Enabled = True
                T_Type.SelectedIndex = 0
            Else
                T_Name.Text = ""
                CmdOk.Enabled = False
                T_Type.Items.Clear()
            End If
            DS.Tables("Stock_A").Clear()
        Else
            T_Name.Text = ""
            CmdOk.Enabled = False
            T_Type.Items.Clear()
        End If
    End Sub

    Private Sub F_Code_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles F_Code.KeyDown
        On Error Resume Next

        ' F4 opens the picker only when Users_CheckL(11) returns True.
        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim F = New FrmBLA1
            ' The current code and name are placed in tCode and tName before the picker opens.
            tCode = F_Code.Text
            tName = F_Name.Text
            i = F.ShowDialog(Me)

            If i = vbOK Or i = vbYes Then
                ' Column 1 of the picked row becomes the code, which fires F_Code_TextChanged and
                ' repeats the lookup.
                F_Code.Text = F.DG.Item(1, F.DG.CurrentRow.Index).Value
            End If
            F.Dispose()
        End If

    End Sub

    Private Sub T_Code_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles T_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim F = New FrmBLA1
            tCode = T_Code.Text
            tName = T_Name.Text
            i = F.ShowDialog(Me)

            If i = vbOK Or i = vbYes Then
                ' Setting the code here fires T_Code_TextChanged, which refreshes the name, types
                ' and SGroup.
                T_Code.Text = F.DG.Item(1, F.DG.CurrentRow.Index).Value
            End If
            F.Dispose()
        End If
    End Sub
End Class
