' Fills the form's visible text from two caption arrays and shapes and fills the DataGridView
' controls. C_Labels copies entries of TWarehouses01 and LCommand into the form title, tab pages,
' labels, buttons, grid headers and tooltips. DG_Size fixes column widths, hides one column and
' applies the shared Users_Format number format for DG2 or DG4. Add_To_DG writes numbers into
' cells of DG1, DG3 or DG6 and marks negative amounts red. All three index grid columns by
' position, so the grids must already have their columns before any of them is called.
Partial Public Class FrmBNE1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Has no error handler, so a missing array entry or grid column raises an exception partway
    ''' through and leaves the rest of the captions unset. Some entries feed several controls.
    ''' </summary>
    Private Sub C_Labels()
        Text = TWarehouses01(0) & " ..."
        ' Tab captions are padded with a space on each side. Field labels below get a trailing " :
        ' " separator instead.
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
        ' Index 36 is reused for three labels. Index 37 is likewise shared by the two labels after
        ' them.
        Label92.Text = TWarehouses01(36) & " : "
        Label90.Text = TWarehouses01(36) & " : "
        Label96.Text = TWarehouses01(36) & " : "
        Label94.Text = TWarehouses01(37) & " : "
        Label97.Text = TWarehouses01(37) & " : "
        Label9.Text = TWarehouses01(38)
        Label98.Text = TWarehouses01(39)
        Label99.Text = TWarehouses01(40)
        ' All three DefType check boxes show the same caption, entry 41.
        DefType1.Text = TWarehouses01(41)
        DefType2.Text = TWarehouses01(41)
        DefType3.Text = TWarehouses01(41)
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

        ' The option buttons reuse entries 45–48, so each one reads the same as Label81–Label84.
        Option1.Text = TWarehouses01(45)
        Option2.Text = TWarehouses01(46)
        Option3.Text = TWarehouses01(47)
        Option4.Text = TWarehouses01(48)
        ' DG1 and DG6 share the column 12 header (entry 52) but take different column 13 headers
        ' (53 and 54).
        DG1.Columns(12).HeaderText = TWarehouses01(52)
        DG1.Columns(13).HeaderText = TWarehouses01(53)
        ' Several DG2 and DG4 headers reuse the field-label entries (7, 8, 12, 13, 17), so a
        ' column is titled like its matching input field.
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
        DG6.Columns(12).HeaderText = TWarehouses01(52)
        DG6.Columns(13).HeaderText = TWarehouses01(54)
        ' Label56 and Label58 share one tooltip, LCommand(35).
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
    ''' Index selects the grid: 2 for DG2, 4 for DG4, and any other value does nothing. On Error
    ''' Resume Next skips any line whose column index does not exist, so a grid with fewer columns
    ''' is partly sized without an error.
    ''' </summary>
    Private Sub DG_Size(ByVal Index As Integer)
        On Error Resume Next
        If Index = 2 Then
            With DG2
                ' The last column is hidden. Column 1 gets no fixed width because its Fill mode
                ' lets it absorb whatever width the fixed columns leave.
                .Columns(9).Visible = False
                .Columns(0).Width = 80
                .Columns(2).Width = 80
                .Columns(3).Width = 80
                .Columns(4).Width = 100
                .Columns(5).Width = 55
                .Columns(6).Width = 55
                .Columns(7).Width = 60
                .Columns(8).Width = 70
                ' Users_Format is applied only to the two amount columns.
                .Columns(7).DefaultCellStyle.Format = Users_Format
                .Columns(8).DefaultCellStyle.Format = Users_Format
                .Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With
        ElseIf Index = 4 Then
            With DG4
                ' DG4 follows the same pattern: column 5 is hidden, column 4 is formatted and
                ' column 1 fills.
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
    ''' X1 is the row and Y1 the column; DataGridView.Item takes the column first. A zero value
    ''' never overwrites a cell, so the cell keeps its prior content. An Index other than 1, 3 or 6
    ''' does nothing, and errors such as an out-of-range row are skipped silently.
    ''' </summary>
    Private Sub Add_To_DG(ByVal Index As Integer, ByVal X1 As Integer, ByVal Y1 As Integer, ByVal Z1 As Double, Optional ByVal Z2 As Double = 0, Optional ByVal Z3 As Double = 0)
        On Error Resume Next
        If Index = 1 Then
            If Not Z1 = 0 Then DG1.Item(Y1, X1).Value = Z1
            ' Red is only ever set here, never cleared, so a cell that was negative stays red if a
            ' later value is positive.
            If Z1 < 0 Then DG1.Rows(X1).Cells(Y1).Style.ForeColor = Color.Red
        ElseIf Index = 3 Then
            ' Each non-zero amount is written with its unit text (Type1, Type2, GCode), and the
            ' parts are joined by line breaks. For example, Z1=5, Z2=0, Z3=-2 matches the Z1+Z3
            ' branch and shows "5 <Type1>" then "-2 <GCode>" on two lines. When all three are
            ' zero, no branch matches and the cell is untouched.
            If Not Z1 = 0 And Z2 = 0 And Z3 = 0 Then
                DG3.Item(Y1, X1).Value = Z1 & " " & Type1.Text
            ElseIf Z1 = 0 And Not Z2 = 0 And Z3 = 0 Then
                DG3.Item(Y1, X1).Value = Z2 & " " & Type2.Text
            ElseIf Z1 = 0 And Z2 = 0 And Not Z3 = 0 Then
                DG3.Item(Y1, X1).Value = Z3 & " " & GCode.Text
            ElseIf Not Z1 = 0 And Not Z2 = 0 And Z3 = 0 Then
                DG3.Item(Y1, X1).Value = Z1 & " " & Type1.Text & vbCrLf & Z2 & " " & Type2.Text
            ElseIf Not Z1 = 0 And Z2 = 0 And Not Z3 = 0 Then
                DG3.Item(Y1, X1).Value = Z1 & " " & Type1.Text & vbCrLf & Z3 & " " & GCode.Text
            ElseIf Z1 = 0 And Not Z2 = 0 And Not Z3 = 0 Then
                DG3.Item(Y1, X1).Value = Z2 & " " & Type2.Text & vbCrLf & Z3 & " " & GCode.Text
            ElseIf Not Z1 = 0 And Not Z2 = 0 And Not Z3 = 0 Then
                DG3.Item(Y1, X1).Value = Z1 & " " & Type1.Text & vbCrLf & Z2 & " " & Type2.Text & vbCrLf & Z3 & " " & GCode.Text
            End If
            ' One negative amount is enough to turn the whole cell red, even when the other
            ' amounts are positive.
            If Z1 < 0 Or Z2 < 0 Or Z3 < 0 Then DG3.Rows(X1).Cells(Y1).Style.ForeColor = Color.Red
        ElseIf Index = 6 Then
            ' DG6 is handled exactly like DG1: a single value, skipped when zero and red when
            ' negative.
            If Not Z1 = 0 Then DG6.Item(Y1, X1).Value = Z1
            If Z1 < 0 Then DG6.Rows(X1).Cells(Y1).Style.ForeColor = Color.Red
        End If
    End Sub

End Class
