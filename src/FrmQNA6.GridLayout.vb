' Sets the form's captions and tooltips from indexed text tables, sizes the form against the main
' window, and configures the headers, widths and visibility of two grids. Auto_Size runs
' Read_TVoucher, Get_Fields and C_Labels in that order, so the field lists and label texts are
' filled before the form is shown. DG_Size(1) relies on Caption_List, Serial_List and Width_List
' filled by Get_Fields, matched by position. Read_SNoInv fills two combo lists of document numbers
' from the shared DataSet DS.
Imports System.Math

Partial Public Class FrmQNA6
    Inherits System.Windows.Forms.Form

    Private Sub C_Labels()
        Me.Text = TVoucher05(14) & " ..."
        Me.Label3.Text = TVoucher05(3) & " : "
        Me.Label6.Text = TVoucher05(15) & " : "
        Me.Label11.Text = TVoucher05(16) & " : "
        Me.Label5.Text = TVoucher05(17) & " : "
        Me.Label40.Text = TVoucher05(18) & " : "
        Me.Label39.Text = TVoucher05(20) & " : "
        Me.Label7.Text = TVoucher05(4) & " : "
        Me.Label19.Text = TVoucher05(5) & " : "
        Me.SP.Text = TVoucher05(21)
        Me.Audit.Text = TVoucher05(22)
        Me.Send.Text = TVoucher05(23)
        Me.EditAC.Text = TVoucher05(24)
        Me.MoveAC.Text = TVoucher05(25)
        Me.TabPage1.Text = " " & TVoucher05(30) & " "
        Me.TabPage2.Text = " " & TVoucher05(31) & " "
        ToolTip1.SetToolTip(CmdInsert, LCommand(55))
        ToolTip1.SetToolTip(CmdCopy, LCommand(56))
        ToolTip1.SetToolTip(CmdCut, LCommand(57))
        ToolTip1.SetToolTip(CmdPast, LCommand(58))
        ToolTip1.SetToolTip(CmdDel, LCommand(59))
        ToolTip1.SetToolTip(CmdFind, LCommand(60))
        ToolTip1.SetToolTip(CmdFields, LCommand(63))
        ToolTip1.SetToolTip(Total, TVoucher05(26))
        ToolTip1.SetToolTip(SumNum, TVoucher05(13))
        ToolTip1.SetToolTip(Maden, TVoucher05(27))
        ToolTip1.SetToolTip(Daen, TVoucher05(28))
        ToolTip1.SetToolTip(Betwen, TVoucher05(29))
        ToolTip1.SetToolTip(Label40, TVoucher05(19))
        CmdNew.Text = LCommand(2)
        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)
        CmdPrint.Text = LCommand(16)
        CmdImage.Text = LCommand(65)
        CmdMaster.Text = LCommand(64)
        NewEdit = New_Edit(21)
    End Sub

    Private Sub Auto_Size()
        Read_TVoucher(5)
        Me.Top = 20
        Me.Left = 20
        Get_Fields()
        C_Labels()
        ' With Left at 20, subtracting 40 leaves a 20-pixel margin on each side, e.g. a 1200-wide
        ' toolstrip gives width 1160, spanning x 20 to 1180.
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
    End Sub

    Private Sub DG_Size(ByVal Index As Integer)
        ' Any failing step, such as a column index beyond the grid's column count, is skipped and
        ' the loop continues.
        On Error Resume Next
        Dim I As Integer
        If Index = 1 Then
            CCel_Size(DG1, Width_List)
            For I = 0 To Caption_List.Items.Count - 1
                DG1.Columns(I).HeaderText = Caption_List.Items(I)
                ' Serial values are 1-based while DisplayIndex is 0-based, so serial 3 places the
                ' column at position 2.
                DG1.Columns(I).DisplayIndex = Serial_List.Items(I) - 1
            Next
        ElseIf Index = 2 Then
            With DG2
                For I = 0 To 9
                    .Columns(I).HeaderText = LVoucher(I + 91)
                Next I
                .Columns(0).Width = 90
                .Columns(1).Width = 90
                .Columns(2).Width = 90
                .Columns(3).Width = 180
                .Columns(4).Width = 90
                .Columns(5).Width = 150
                ' Column 6 gets no fixed width because it is set to fill the remaining space
                ' below.
                .Columns(7).Width = 90
                .Columns(8).Width = 50
                .Columns(9).Width = 90
                .Columns(10).Visible = False
                ' Columns 4 and 5 depend on check 30, columns 7 and 8 on check 13, and column 9 on
                ' check 31.
                If Not Users_Check(30) Then .Columns(4).Visible = False
                If Not Users_Check(30) Then .Columns(5).Visible = False
                If Not Users_Check(13) Then .Columns(7).Visible = False
                If Not Users_Check(13) Then .Columns(8).Visible = False
                If Not Users_Check(31) Then .Columns(9).Visible = False
                .Columns(6).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With
        End If
    End Sub
    Private Sub Get_Fields()
        ' Clearing first keeps repeated calls from appending duplicate entries.
        Width_List.Items.Clear()
        Serial_List.Items.Clear()
        Caption_List.Items.Clear()
        Read_Flex_Records(Serial_List, Caption_List, Width_List, 23)
    End Sub

    Private Sub Read_SNoInv()
        On Error Resume Next
        Dim I As Integer
        ACombo1.Items.Clear()
        ' Unsorted lists keep the query's Amount, NumK order.
        ACombo1.Sorted = False
        ArNoInv.Items.Clear()
        ArNoInv.Sorted = False
        ' Grouping returns each NumDoc, Amount, NumK combination once.
        Read_To_DataSet("SELECT [NumDoc], [Amount], [NumK] FROM [ACC_T] Where T_UUID = '0' And [Amount] = 44 And [Num] = 101 Group By [NumDoc], [Amount], [NumK] Order By [Amount], [NumK]", "ACC_T", DS)
        For I = 0 To DS.Tables("ACC_T").Rows.Count - 1
            ArNoInv.Items.Add(DS.Tables("ACC_T").Rows(I).Item("NumDoc").ToString)
        Next
        ' When xLang is 0 this query is skipped, and the loop below reads the Num 101 rows still
        ' held in DS, so ACombo1 receives the same numbers as ArNoInv.
        If xLang <> 0 Then Read_To_DataSet("SELECT [NumDoc], [Amount], [NumK] FROM [ACC_T] Where T_UUID = '0' And [Amount] = 44 And [Num] = 102 Group By [NumDoc], [Amount], [NumK] Order By [Amount], [NumK]", "ACC_T", DS)
        For I = 0 To DS.Tables("ACC_T").Rows.Count - 1
            ACombo1.Items.Add(DS.Tables("ACC_T").Rows(I).Item("NumDoc").ToString)
        Next
        DS.Tables("ACC_T").Clear()
    End Sub

End Class
