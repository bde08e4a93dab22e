' Sets the captions of the form, its tabs, labels, buttons, tooltips and grid headers from the
' string arrays TWarehouses01 and LCommand, then lays out the DG2 or DG4 columns and writes
' numbers into cells of DG1, DG3 or DG6, painting negative ones red. C_Labels reads both arrays by
' fixed index and addresses grid columns by position, so the arrays must be long enough and the
' grids must already have those columns when it runs. DG_Size and Add_To_DG also address columns
' and rows by position, but they run under On Error Resume Next, so a missing column or row skips
' that statement instead of raising an error. Users_Format is the display format shared by the
' formatted numeric columns.
Imports System.Data.SqlClient
Imports ACCOUNT.MdlConnection
Imports System.Runtime.CompilerServices

Partial Public Class FrmBNA1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs without an error handler, so an index past the end of TWarehouses01 or LCommand, or a
    ''' grid column that does not exist, raises an exception and stops the remaining captions.
    ''' </summary>
    Private Sub C_Labels()
        Me.Text = TWarehouses01(0) & " ..."

        TabPage1.Text = " " & TWarehouses01(1) & " "
        TabPage7.Text = " " & TWarehouses01(2) & " "
        TabPage4.Text = " " & TWarehouses01(3) & " "
        TabPage5.Text = " " & TWarehouses01(4) & " "
        TabPage2.Text = " " & TWarehouses01(5) & " "
        TabPage6.Text = " " & TWarehouses01(6) & " "

        Label1.Text = TWarehouses01(7) & " : "
        Label3.Text = TWarehouses01(8) & " : "
        Label89.Text = TWarehouses01(9) & " : "
        Label4.Text = TWarehouses01(10) & " : "
        Label5.Text = TWarehouses01(11) & " : "
        Label54.Text = TWarehouses01(12) & " : "
        Label6.Text = TWarehouses01(13) & " : "
        Label7.Text = TWarehouses01(14) & " : "
        Label8.Text = TWarehouses01(15) & " : "
        Label12.Text = TWarehouses01(16) & " : "
        Label15.Text = TWarehouses01(17) & " : "
        Label16.Text = TWarehouses01(18) & " : "
        Label88.Text = TWarehouses01(19) & " : "
        Label18.Text = TWarehouses01(20) & " : "
        Label55.Text = TWarehouses01(21) & " : "
        Label56.Text = TWarehouses01(22) & " : "
        Label57.Text = TWarehouses01(23) & " : "
        Label58.Text = TWarehouses01(24) & " : "
        Label59.Text = TWarehouses01(25) & " : "
        Label10.Text = TWarehouses01(26) & " : "
        Label38.Text = TWarehouses01(27) & " : "

        LColor.Text = TWarehouses01(28)
        SP.Text = TWarehouses01(29)
        DefType.Text = TWarehouses01(30)
        Cmd_Photo.Text = TWarehouses01(31)
        Cmd_Del.Text = TWarehouses01(32)

        Label93.Text = TWarehouses01(33) & " : "
        Label91.Text = TWarehouses01(34) & " : "
        Label95.Text = TWarehouses01(35) & " : "
        Label92.Text = TWarehouses01(36) & " : "
        ' Label92, Label90 and Label96 share entry 36, and Label94 and Label97 share entry 37, so
        ' each group always shows the same caption.
        Label90.Text = TWarehouses01(36) & " : "
        Label96.Text = TWarehouses01(36) & " : "
        Label94.Text = TWarehouses01(37) & " : "
        Label97.Text = TWarehouses01(37) & " : "
        Label9.Text = TWarehouses01(38)
        Label98.Text = TWarehouses01(39)
        Label99.Text = TWarehouses01(40)

        DefType1.Text = TWarehouses01(41)
        DefType2.Text = TWarehouses01(41)
        DefType3.Text = TWarehouses01(41)

        ' Entries 45 to 48 are also used for Option1 to Option4 below, so these four labels always
        ' match the four option captions.
        Label81.Text = TWarehouses01(45)
        Label82.Text = TWarehouses01(46)
        Label83.Text = TWarehouses01(47)
        Label84.Text = TWarehouses01(48)
        CHK.Text = TWarehouses01(49)

        SolRet.Text = TWarehouses01(51)
        Label2.Text = TWarehouses01(55) & " : "
        Label11.Text = TWarehouses01(56) & " : "

        Label23.Text = TWarehouses01(57) & " : "
        Label22.Text = TWarehouses01(58) & " : "
        Label20.Text = TWarehouses01(59) & " : "
        Label26.Text = TWarehouses01(60) & " : "
        Label25.Text = TWarehouses01(61) & " : "
        Label27.Text = TWarehouses01(62) & " : "

        Label14.Text = TWarehouses01(114) & " : "

        Gather.Text = TWarehouses01(63)

        Option1.Text = TWarehouses01(45)
        Option2.Text = TWarehouses01(46)
        Option3.Text = TWarehouses01(47)
        Option4.Text = TWarehouses01(48)

        DG1.Columns(12).HeaderText = TWarehouses01(52)
        DG1.Columns(13).HeaderText = TWarehouses01(53)

        ' The first five DG2 headers reuse the label entries 7, 8, 13, 17 and 12, so these columns
        ' carry the same captions as the matching labels.
        DG2.Columns(0).HeaderText = TWarehouses01(7)
        DG2.Columns(1).HeaderText = TWarehouses01(8)
        DG2.Columns(2).HeaderText = TWarehouses01(13)
        DG2.Columns(3).HeaderText = TWarehouses01(17)
        DG2.Columns(4).HeaderText = TWarehouses01(12)
        DG2.Columns(5).HeaderText = TWarehouses01(72)
        DG2.Columns(6).HeaderText = TWarehouses01(64)
        DG2.Columns(7).HeaderText = TWarehouses01(65)
        DG2.Columns(8).HeaderText = TWarehouses01(66)

        DG4.Columns(0).HeaderText = TWarehouses01(67)
        DG4.Columns(1).HeaderText = TWarehouses01(68)
        DG4.Columns(2).HeaderText = TWarehouses01(7)
        DG4.Columns(3).HeaderText = TWarehouses01(64)
        DG4.Columns(4).HeaderText = TWarehouses01(65)

        DG5.Columns(1).HeaderText = TWarehouses01(42)
        DG5.Columns(2).HeaderText = TWarehouses01(43)
        DG5.Columns(3).HeaderText = TWarehouses01(44)
        ' DataGridView6
        DG6.Columns(12).HeaderText = TWarehouses01(52)
        DG6.Columns(13).HeaderText = TWarehouses01(54)

        ' Label56 and Label58 both get the tooltip from LCommand(35).
        ToolTip1.SetToolTip(Label56, LCommand(35))
        ToolTip1.SetToolTip(Label58, LCommand(35))

        ToolTip1.SetToolTip(CmdXls1, LCommand(20))

        ToolTip1.SetToolTip(SolRet, TWarehouses01(51))
        ToolTip1.SetToolTip(Rased1, TWarehouses01(69))
        ToolTip1.SetToolTip(Rased2, TWarehouses01(70))

        EditLabel.Text = LCommand(26)
        CmdNew.Text = LCommand(2)
        CmdSave.Text = LCommand(3)
        CmdMove.Text = LCommand(43)
        CmdBarCode.Text = LCommand(44)
        CmdPrice.Text = LCommand(34)

        CmdExit.Text = LCommand(1)
        CmdPrint.Text = LCommand(16)

        NewEdit = New_Edit(3)

    End Sub
    ''' <summary>
    ''' Only Index values 2 and 4 change anything; any other value leaves both grids as they are.
    ''' </summary>
    Private Sub DG_Size(Index As Integer)
        On Error Resume Next

        If Index = 2 Then
            With DG2
                ' Column 9 is hidden and column 1 gets no fixed width, so column 1 fills whatever
                ' width the fixed columns leave.
                .Columns(9).Visible = False
                .Columns(0).Width = 80
                .Columns(2).Width = 80
                .Columns(3).Width = 80
                .Columns(4).Width = 100
                .Columns(5).Width = 55
                .Columns(6).Width = 55
                .Columns(7).Width = 60
                .Columns(8).Width = 70
                ' Columns 7 and 8 show their values with the shared Users_Format string.
                .Columns(7).DefaultCellStyle.Format = Users_Format
                .Columns(8).DefaultCellStyle.Format = Users_Format
                .Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With
        ElseIf Index = 4 Then
            With DG4
                ' Column 5 is hidden and column 1 fills the remaining width, as in the DG2 layout.
                .Columns(5).Visible = False
                .Columns(0).Width = 80
                .Columns(2).Width = 120
                .Columns(3).Width = 60
                .Columns(4).Width = 80
                .Columns(4).DefaultCellStyle.Format = Users_Format
                .Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With
        End If
    End Sub
    ''' <summary>
    ''' Index picks the grid (1, 3 or 6) and any other value does nothing; X1 is the row and Y1 the
    ''' column, because Item takes the column first while Rows(X1).Cells(Y1) takes the row first, so
    ''' both address the same cell.
    ''' </summary>
    Private Sub Add_To_DG(Index As Integer, ByVal X1 As Integer, ByVal Y1 As Integer, Z1 As Double, Optional Z2 As Double = 0, Optional Z3 As Double = 0)
        On Error Resume Next
        If Index = 1 Then
            ' A zero Z1 writes nothing, so the cell keeps whatever value it had.
            If Z1 <> 0 Then DG1.Item(Y1, X1).Value = Z1
            If Z1 < 0 Then
                DG1.Rows(X1).Cells(Y1).Style.ForeColor = Color.Red
            End If

        ElseIf Index = 3 Then

            ' Each non-zero value is written with the text of its own box (Z1 with Type1, Z2 with
            ' Type2, Z3 with GCode), one per line in that order. For example, Z1 = 5, Z2 = 0 and
            ' Z3 = 2 give "5 " & Type1.Text, a new line, then "2 " & GCode.Text. If all three are
            ' zero, no branch matches and the cell is left unchanged.
            If Z1 <> 0 And Z2 = 0 And Z3 = 0 Then
                DG3.Item(Y1, X1).Value = Z1 & " " & Type1.Text
            ElseIf Z1 = 0 And Z2 <> 0 And Z3 = 0 Then
                DG3.Item(Y1, X1).Value = Z2 & " " & Type2.Text
            ElseIf Z1 = 0 And Z2 = 0 And Z3 <> 0 Then
                DG3.Item(Y1, X1).Value = Z3 & " " & GCode.Text
            ElseIf Z1 <> 0 And Z2 <> 0 And Z3 = 0 Then
                DG3.Item(Y1, X1).Value = Z1 & " " & Type1.Text & vbNewLine & Z2 & " " & Type2.Text
            ElseIf Z1 <> 0 And Z2 = 0 And Z3 <> 0 Then
                DG3.Item(Y1, X1).Value = Z1 & " " & Type1.Text & vbNewLine & Z3 & " " & GCode.Text
            ElseIf Z1 = 0 And Z2 <> 0 And Z3 <> 0 Then
                DG3.Item(Y1, X1).Value = Z2 & " " & Type2.Text & vbNewLine & Z3 & " " & GCode.Text
            ElseIf Z1 <> 0 And Z2 <> 0 And Z3 <> 0 Then
                DG3.Item(Y1, X1).Value = Z1 & " " & Type1.Text & vbNewLine & Z2 & " " & Type2.Text & vbNewLine & Z3 & " " & GCode.Text
            End If
            ' The whole cell turns red if any one of the three values is negative, even when the
            ' others are positive.
            If Z1 < 0 Or Z2 < 0 Or Z3 < 0 Then
                DG3.Rows(X1).Cells(Y1).Style.ForeColor = Color.Red
            End If
        ElseIf Index = 6 Then
            ' DG6 follows the same rule as DG1: zero writes nothing and a negative value is shown
            ' in red.
            If Z1 <> 0 Then DG6.Item(Y1, X1).Value = Z1
            If Z1 < 0 Then
                DG6.Rows(X1).Cells(Y1).Style.ForeColor = Color.Red
            End If
        End If
    End Sub
End Class
