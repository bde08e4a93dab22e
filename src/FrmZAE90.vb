''' <summary>
''' Moves stock records from one item code and type to another. Typing a source code and a target
''' code looks each up in Stock_A, which fills its type list and name. OK is enabled only when both
''' lookups have found a name. On confirmation a history entry is logged, then the Stock_D and
''' Stock_G rows with the source code and selected type are rewritten to the target code and type.
''' Stock_G rows also take the target's name and group. DS and SGroup are shared between the lookup
''' handlers and the OK handler.
''' </summary>
Public Class FrmZAE90
    Dim i As Integer
    Dim DS As New DataSet
    ''' <summary>
    ''' Holds the SGroup of the last target item found by T_Code_TextChanged, and is written into
    ''' Stock_G on OK.
    ''' </summary>
    Dim SGroup As String = ""

    Private Sub C_Labels()
        Me.Text = TAdditional18(1) & " ..."
        Label3.Text = TAdditional18(6) & " : "
        Label2.Text = TAdditional18(7) & " : "
        Label12.Text = TAdditional18(8) & " : "
        ' Label12 and Label1 both show caption 8.
        Label1.Text = TAdditional18(8) & " : "
        CmdOk.Text = LCommand(8)
        CmdCancel.Text = LCommand(9)                                '  Exit
    End Sub

    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' *******************************
        Read_TAdditional(18)
        C_Labels()
        ' *******************************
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
        ' *******************************
    End Sub

    Private Sub CmdOk_Click(sender As Object, e As EventArgs) Handles CmdOk.Click
        On Error Resume Next
        ' When Check_Sync(True) returns True, the handler leaves before the confirmation prompt,
        ' so nothing is written.
        If Check_Sync(True) = True Then Exit Sub
        If MsgBox(LMessage(35), MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) = vbYes Then ' "آیا از تغییرات اطمینان دارید"
            Cursor = Cursors.WaitCursor
            Open_Net()

            Last_UUID_History = ""
            ' The history text joins both sides, e.g. "A1 - Bolt  ->>  B2 - Nut", and is recorded
            ' before either table is changed.
            History_Check(180, "", "", F_Code.Text & " - " & F_Name.Text & "  ->>  " & T_Code.Text & " - " & T_Name.Text)


            ' Single quotes are doubled for the SQL literals. Only rows matching both the source
            ' code and the selected source type move, so with F_Code "A1" and type "X", rows with
            ' code A1 and type "Y" stay as they are.
            DataUpDate("Stock_D", "[CodeB] = '" & Replace(T_Code.Text, "'", "''") & "', [Type] = '" & Replace(T_Type.Text, "'", "''") & "'", " Where [CodeB] = '" & Replace(F_Code.Text, "'", "''") & "' And [Type] = '" & Replace(F_Type.Text, "'", "''") & "'", "", "", 0, False)
            ' Stock_G is matched the same way, but it also receives the target's name and the
            ' SGroup captured when the target was looked up.
            DataUpDate("Stock_G", "[Code] = '" & Replace(T_Code.Text, "'", "''") & "', [Name] = '" & Replace(T_Name.Text, "'", "''") & "', [SGroup] = '" & Replace(SGroup, "'", "''") & "', [Type] = '" & Replace(T_Type.Text, "'", "''") & "'", " Where [Code] = '" & Replace(F_Code.Text, "'", "''") & "' And [Type] = '" & Replace(F_Type.Text, "'", "''") & "'", "", "", 0, False)


            Close_Net()
            Cursor = Cursors.Default
            ' The form closes before the success message is shown.
            Close()
            MessageBox.Show(LMessage(196), STitle, MessageBoxButtons.OK, MessageBoxIcon.Information) ' "تغییرات با موفقیت انجام شد"
        End If
    End Sub

    Private Sub CmdCancel_Click(sender As Object, e As EventArgs) Handles CmdCancel.Click
        Close()
    End Sub


    Private Sub F_Code_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles F_Code.TextChanged
        On Error Resume Next
        If F_Code.Text <> "" Then
            ' The lookup reuses the shared "Stock_A" table in DS, and that table is emptied after
            ' each lookup so the next read starts empty.
            Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(F_Code.Text, "'", "''") & "'", "Stock_A", DS)


            If DS.Tables("Stock_A").Rows.Count > 0 Then
                F_Type.Items.Clear()
                ' Type1 is always offered. Type2 and GCode are added only when they are non-empty,
                ' and the first entry is then selected.
                F_Type.Items.Add(DS.Tables("Stock_A").Rows(0).Item("Type1").ToString)
                If DS.Tables("Stock_A").Rows(0).Item("Type2").ToString <> "" Then F_Type.Items.Add(DS.Tables("Stock_A").Rows(0).Item("Type2").ToString)
                If DS.Tables("Stock_A").Rows(0).Item("GCode").ToString <> "" Then F_Type.Items.Add(DS.Tables("Stock_A").Rows(0).Item("GCode").ToString)


                F_Name.Text = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                ' OK is enabled only if the other side has already resolved to a name.
                If T_Name.Text <> "" Then CmdOk.Enabled = True

                F_Type.SelectedIndex = 0

            Else
                F_Name.Text = ""
                CmdOk.Enabled = False
                F_Type.Items.Clear()
            End If
            DS.Tables("Stock_A").Clear()
        Else
            F_Name.Text = ""
            CmdOk.Enabled = False
            F_Type.Items.Clear()
        End If
    End Sub

    Private Sub T_Code_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T_Code.TextChanged
        On Error Resume Next
        If T_Code.Text <> "" Then
            Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(T_Code.Text, "'", "''") & "'", "Stock_A", DS)


            If DS.Tables("Stock_A").Rows.Count > 0 Then
                T_Type.Items.Clear()
                T_Type.Items.Add(DS.Tables("Stock_A").Rows(0).Item("Type1").ToString)
                If DS.Tables("Stock_A").Rows(0).Item("Type2").ToString <> "" Then T_Type.Items.Add(DS.Tables("Stock_A").Rows(0).Item("Type2").ToString)
                If DS.Tables("Stock_A").Rows(0).Item("GCode").ToString <> "" Then T_Type.Items.Add(DS.Tables("Stock_A").Rows(0).Item("GCode").ToString)


                T_Name.Text = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                ' The target's group is kept for the Stock_G update in CmdOk_Click.
                SGroup = DS.Tables("Stock_A").Rows(0).Item("SGroup").ToString
                If F_Name.Text <> "" Then CmdOk.Enabled = True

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


    Private Sub F_Code_KeyDown(sender As Object, e As KeyEventArgs) Handles F_Code.KeyDown
        On Error Resume Next
        ' F4 opens the picker only when Users_CheckL(11) is true. The current code and name are
        ' handed over through tCode and tName. A result of 1 (OK) or 6 (Yes) copies column 1 of
        ' the picker's current row, and that assignment fires F_Code_TextChanged.
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim F As New FrmBLE1
            tCode = F_Code.Text : tName = F_Name.Text : i = F.ShowDialog(Me)
            If i = 1 Or i = 6 Then F_Code.Text = F.DG(1, F.DG.CurrentRow.Index).Value
            F.Dispose()
        End If
    End Sub


    Private Sub T_Code_KeyDown(sender As Object, e As KeyEventArgs) Handles T_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim F As New FrmBLE1
            tCode = T_Code.Text : tName = T_Name.Text : i = F.ShowDialog(Me)
            ' Same as the source picker, but the chosen code triggers the target lookup, which
            ' also refreshes SGroup.
            If i = 1 Or i = 6 Then T_Code.Text = F.DG(1, F.DG.CurrentRow.Index).Value
            F.Dispose()
        End If
    End Sub
End Class
