' Fits the form to the main window, stretches or shifts its controls to match, and applies
' per-column widths and visibility to the three grids. Auto_Size first reloads the field, caption
' and width lists through Get_Fields. It then sizes the form from FrmMain and moves each listed
' control by the change in width or height. DG_Size reads Width_List by position, so it depends on
' those lists having been filled by Get_Fields. All three routines run under On Error Resume Next,
' so a failing statement, such as a missing column or list item, is skipped and the following
' statements still run.
Partial Public Class FrmSN3
    Inherits System.Windows.Forms.Form

    Private Sub Auto_Size()
        On Error Resume Next
        Dim L, W As Integer

        Get_Fields()
        Me.Top = 20
        Me.Left = 20
        ' The old size is captured before resizing so that W and L can become the growth in each
        ' direction. For example, a form 800 wide beside a 1200-wide ToolStrip1 becomes 1160 wide,
        ' giving W = 360.
        W = Me.Width
        L = Me.Height
        ' The 20-pixel offset plus the subtraction of 40 leaves a 20-pixel margin on each side
        ' within the main window's measures. Calling this again with FrmMain unchanged gives W and
        ' L of zero, so controls do not drift on repeated calls.
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40

        L = Me.Height - L
        W = Me.Width - W

        'GroupBox
        GroupBox2.Width = GroupBox2.Width + W
        ' GroupBox2 only widens, while GroupBox3 also moves down by L, keeping it below the area
        ' that grows in height.
        GroupBox3.Width = GroupBox3.Width + W
        GroupBox3.Top = GroupBox3.Top + L

        ' These labels and fields move right rather than widen, so they keep their distance from
        ' the right edge.
        Label3.Left = Label3.Left + W
        NumInv.Left = NumInv.Left + W
        Label4.Left = Label4.Left + W
        NoInv.Left = NoInv.Left + W
        TabControl1.Width = TabControl1.Width + W
        TabControl1.Height = TabControl1.Height + L

        'TabPage1
        DG1.Width = DG1.Width + W
        DG1.Height = DG1.Height + L
        ' On this tab the buttons only move down with the grid's bottom edge; only the totals also
        ' shift right.
        CmdFields1.Top = CmdFields1.Top + L
        CmdXls1.Top = CmdXls1.Top + L
        CmdXls1_1.Top = CmdXls1_1.Top + L
        CmdQty1.Top = CmdQty1.Top + L
        CmdFind1.Top = CmdFind1.Top + L
        CmdDel1.Top = CmdDel1.Top + L
        CmdPast1.Top = CmdPast1.Top + L
        CmdCut1.Top = CmdCut1.Top + L
        CmdCopy1.Top = CmdCopy1.Top + L
        CmdInsert1.Top = CmdInsert1.Top + L

        Total1.Top = Total1.Top + L
        SumNum1.Top = SumNum1.Top + L
        Total1.Left = Total1.Left + W
        SumNum1.Left = SumNum1.Left + W

        'TabPage2
        DG2.Width = DG2.Width + W
        DG2.Height = DG2.Height + L
        CmdFields2.Top = CmdFields2.Top + L
        CmdXls2.Top = CmdXls2.Top + L
        CmdXls2_1.Top = CmdXls2_1.Top + L
        CmdQty2.Top = CmdQty2.Top + L
        CmdFind2.Top = CmdFind2.Top + L
        CmdDel2.Top = CmdDel2.Top + L
        CmdPast2.Top = CmdPast2.Top + L
        CmdCut2.Top = CmdCut2.Top + L
        CmdCopy2.Top = CmdCopy2.Top + L
        CmdInsert2.Top = CmdInsert2.Top + L

        Total2.Top = Total2.Top + L
        SumNum2.Top = SumNum2.Top + L
        Total2.Left = Total2.Left + W
        SumNum2.Left = SumNum2.Left + W

        'TabPage3
        DG3.Width = DG3.Width + W
        DG3.Height = DG3.Height + L
        ' Unlike the first two tabs, this tab's buttons move both down and right, while Total3 and
        ' SumNum3 only move down.
        CmdFields3.Top = CmdFields3.Top + L
        CmdXls3.Top = CmdXls3.Top + L
        CmdXls3_1.Top = CmdXls3_1.Top + L
        CmdQty3.Top = CmdQty3.Top + L
        CmdFind3.Top = CmdFind3.Top + L
        CmdDel3.Top = CmdDel3.Top + L
        CmdPast3.Top = CmdPast3.Top + L
        CmdCut3.Top = CmdCut3.Top + L
        CmdCopy3.Top = CmdCopy3.Top + L
        CmdInsert3.Top = CmdInsert3.Top + L

        CmdXls3.Left = CmdXls3.Left + W
        CmdXls3_1.Left = CmdXls3_1.Left + W
        CmdQty3.Left = CmdQty3.Left + W
        CmdFind3.Left = CmdFind3.Left + W
        CmdDel3.Left = CmdDel3.Left + W
        CmdPast3.Left = CmdPast3.Left + W
        CmdCut3.Left = CmdCut3.Left + W
        CmdCopy3.Left = CmdCopy3.Left + W
        CmdInsert3.Left = CmdInsert3.Left + W
        CmdFields3.Left = CmdFields3.Left + W
        Total3.Top = Total3.Top + L
        SumNum3.Top = SumNum3.Top + L

        ' Note widens with the form while the labels and SolOther beside it are pushed right.
        Label19.Left = Label19.Left + W
        SolOther.Left = SolOther.Left + W
        Label17.Left = Label17.Left + W
        Note.Width = Note.Width + W

        ' CmdExit moves down but not right, unlike the other four buttons in this group.
        CmdPrint.Top = CmdPrint.Top + L
        CmdNew.Top = CmdNew.Top + L
        CmdSave.Top = CmdSave.Top + L
        CmdMaster.Top = CmdMaster.Top + L
        CmdExit.Top = CmdExit.Top + L

        CmdPrint.Left = CmdPrint.Left + W
        CmdSave.Left = CmdSave.Left + W
        CmdMaster.Left = CmdMaster.Left + W
        CmdNew.Left = CmdNew.Left + W

    End Sub

    ''' <summary>
    ''' Index picks DG1, DG2 or DG3, and any other value changes nothing. Each branch applies the
    ''' same mapping, where item n of Width_List is the width of column n.
    ''' </summary>
    Private Sub DG_Size(ByVal Index As Integer)
        On Error Resume Next
        If Index = 1 Then
            With DG1
                .Columns(0).Width = Width_List.Items(0)
                .Columns(1).Width = Width_List.Items(1)
                .Columns(2).Width = Width_List.Items(2)

                ' A stored value of 1 is treated as a flag rather than a width. Column 3 then
                ' fills the remaining grid width instead of being 1 pixel wide.
                If Width_List.Items(3) = 1 Then
                    .Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                Else
                    .Columns(3).Width = Width_List.Items(3)
                End If

                ' When Users_Check is false the column is hidden and its width is left alone. The
                ' true branch sets only the width and never sets Visible back to True, so a column
                ' hidden by an earlier call stays hidden.
                If Users_Check(8) Then .Columns(4).Width = Width_List.Items(4) Else .Columns(4).Visible = False
                If Users_Check(7) Then .Columns(5).Width = Width_List.Items(5) Else .Columns(5).Visible = False
                If Users_Check(25) Then .Columns(6).Width = Width_List.Items(6) Else .Columns(6).Visible = False
                If Users_Check(26) Then .Columns(7).Width = Width_List.Items(7) Else .Columns(7).Visible = False

                ' Columns 8 to 11 are always sized, with no Users_Check gate.
                .Columns(8).Width = Width_List.Items(8)
                .Columns(9).Width = Width_List.Items(9)
                .Columns(10).Width = Width_List.Items(10)
                .Columns(11).Width = Width_List.Items(11)

                If Users_Check(16) Then .Columns(12).Width = Width_List.Items(12) Else .Columns(12).Visible = False
                If Users_Check(5) Then .Columns(13).Width = Width_List.Items(13) Else .Columns(13).Visible = False
                If Users_Check(6) Then .Columns(14).Width = Width_List.Items(14) Else .Columns(14).Visible = False
            End With
        ElseIf Index = 2 Then
            With DG2
                .Columns(0).Width = Width_List.Items(0)
                .Columns(1).Width = Width_List.Items(1)
                .Columns(2).Width = Width_List.Items(2)

                If Width_List.Items(3) = 1 Then
                    .Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                Else
                    .Columns(3).Width = Width_List.Items(3)
                End If

                If Users_Check(8) Then .Columns(4).Width = Width_List.Items(4) Else .Columns(4).Visible = False
                If Users_Check(7) Then .Columns(5).Width = Width_List.Items(5) Else .Columns(5).Visible = False
                If Users_Check(25) Then .Columns(6).Width = Width_List.Items(6) Else .Columns(6).Visible = False
                If Users_Check(26) Then .Columns(7).Width = Width_List.Items(7) Else .Columns(7).Visible = False

                .Columns(8).Width = Width_List.Items(8)
                .Columns(9).Width = Width_List.Items(9)
                .Columns(10).Width = Width_List.Items(10)
                .Columns(11).Width = Width_List.Items(11)

                If Users_Check(16) Then .Columns(12).Width = Width_List.Items(12) Else .Columns(12).Visible = False
                If Users_Check(5) Then .Columns(13).Width = Width_List.Items(13) Else .Columns(13).Visible = False
                If Users_Check(6) Then .Columns(14).Width = Width_List.Items(14) Else .Columns(14).Visible = False
            End With
        ElseIf Index = 3 Then
            With DG3
                .Columns(0).Width = Width_List.Items(0)
                .Columns(1).Width = Width_List.Items(1)
                .Columns(2).Width = Width_List.Items(2)

                If Width_List.Items(3) = 1 Then
                    .Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                Else
                    .Columns(3).Width = Width_List.Items(3)
                End If

                If Users_Check(8) Then .Columns(4).Width = Width_List.Items(4) Else .Columns(4).Visible = False
                If Users_Check(7) Then .Columns(5).Width = Width_List.Items(5) Else .Columns(5).Visible = False
                If Users_Check(25) Then .Columns(6).Width = Width_List.Items(6) Else .Columns(6).Visible = False
                If Users_Check(26) Then .Columns(7).Width = Width_List.Items(7) Else .Columns(7).Visible = False

                .Columns(8).Width = Width_List.Items(8)
                .Columns(9).Width = Width_List.Items(9)
                .Columns(10).Width = Width_List.Items(10)
                .Columns(11).Width = Width_List.Items(11)

                If Users_Check(16) Then .Columns(12).Width = Width_List.Items(12) Else .Columns(12).Visible = False
                If Users_Check(5) Then .Columns(13).Width = Width_List.Items(13) Else .Columns(13).Visible = False
                If Users_Check(6) Then .Columns(14).Width = Width_List.Items(14) Else .Columns(14).Visible = False
            End With
        End If
    End Sub

    ''' <summary>
    ''' Clears all four lists before Read_Records so each call starts from empty lists. These are
    ''' the same lists that DG_Size reads by position.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Dim Table_Name As String
        Field_List.Items.Clear()
        Width_List.Items.Clear()

        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()

        Table_Name = ""
        Read_Records(Table_Name, Field_List, Caption1_List, Caption2_List, Width_List, 19)
    End Sub

End Class
