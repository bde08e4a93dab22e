' Localizes the captions of the FrmCNE1 form and drives two small editable grids. C_Labels copies
' text from the TConstants01 and LCommand string arrays onto tabs, labels, check boxes and
' buttons, and fills the serial port lists. Read_Users loads the Users table into two parallel
' list boxes. Ref rebuilds grid DG1 from the UnitPrice arrays or DG2 from the ProductStatus
' arrays, and the matching text box TextN acts as an in-place editor: Activation_Item places it
' over the current cell and sets bDoNotEdit, and PSetCellValue later writes its text back and
' clears that flag. Controls are found by name at run time, so grid N pairs with text box N only
' through their shared numeric suffix.
Imports System.Data.SqlClient
Imports System.Management
Imports Analog
Imports CrystalDecisions.CrystalReports.Engine
Imports Newtonsoft.Json.Linq
Imports ZXing

Partial Public Class FrmCNE1
    Inherits Form

#Region "Subs"

    ''' <summary>
    ''' Assigns each caption by a fixed index into TConstants01, so that array must reach index 147,
    ''' the highest one used here. Labels get a trailing " : ", and tab pages and group boxes get
    ''' one space on each side. Some indices are shared: 103 feeds both Label58 and Label61, and
    ''' LCommand(50) labels all four edit buttons.
    ''' </summary>
    Private Sub C_Labels()
        Text = TConstants01(0) & " ..."
        lblColumnsToPrint.Text = TConstants01(1)
        TabPage1.Text = " " & TConstants01(2) & " "
        TabPage3.Text = " " & TConstants01(3) & " "
        TabPage9.Text = " " & TConstants01(4) & " "
        TabPage4.Text = " " & TConstants01(5) & " "
        TabPage5.Text = " " & TConstants01(6) & " "
        TabPage2.Text = " " & TConstants01(7) & " "
        TabPage6.Text = " " & TConstants01(8) & " "
        TabPage7.Text = " " & TConstants01(83) & " "
        TabPage8.Text = " " & TConstants01(84) & " "
        Label1.Text = TConstants01(9) & " : "
        Label8.Text = TConstants01(10) & " : "
        Label41.Text = TConstants01(11) & " : "
        Label13.Text = TConstants01(12) & " : "
        Label18.Text = TConstants01(13) & " : "
        Label22.Text = TConstants01(14) & " : "
        Label19.Text = TConstants01(15) & " : "
        Label15.Text = TConstants01(16) & " : "
        Label4.Text = TConstants01(17) & " : "
        Label2.Text = TConstants01(18) & " : "
        Label3.Text = TConstants01(19) & " : "
        Label24.Text = TConstants01(20) & " : "
        Check0.Text = TConstants01(21)
        Check1.Text = TConstants01(22)
        Check3.Text = TConstants01(23)
        Check10.Text = TConstants01(24)
        Check23.Text = TConstants01(25)
        Check36.Text = TConstants01(26)
        Check17.Text = TConstants01(27)
        Check16.Text = TConstants01(28)
        Check34.Text = TConstants01(29)
        Check2.Text = TConstants01(30)
        Check33.Text = TConstants01(31)
        Check25.Text = TConstants01(32)
        Check26.Text = TConstants01(33)
        Check27.Text = TConstants01(116)
        Check18.Text = TConstants01(124)
        Check35.Text = TConstants01(144)
        Check20.Text = TConstants01(125)
        Check21.Text = TConstants01(126)
        Check39.Text = TConstants01(147)
        GroupBox11.Text = " " & TConstants01(34) & " "
        Check9.Text = TConstants01(35)
        Check11.Text = TConstants01(36)
        Check8.Text = TConstants01(37)
        Label67.Text = TConstants01(120) & " : "
        Label12.Text = TConstants01(38) & " : "
        Label20.Text = TConstants01(39) & " : "
        Label25.Text = TConstants01(40) & " : "
        Label79.Text = TConstants01(146) & " : "
        Label23.Text = TConstants01(45) & " : "
        GroupBox1.Text = " " & TConstants01(46) & " "
        GroupBox2.Text = " " & TConstants01(47) & " "
        Check13.Text = TConstants01(48)
        Check14.Text = TConstants01(49)
        Check30.Text = TConstants01(50)
        Check31.Text = TConstants01(51)
        Check5.Text = TConstants01(52)
        Check6.Text = TConstants01(53)
        Check7.Text = TConstants01(54)
        Check12.Text = TConstants01(55)
        Check24.Text = TConstants01(56)
        Check15.Text = TConstants01(57)
        Check19.Text = TConstants01(119)
        Label9.Text = TConstants01(58) & " : "
        Label16.Text = TConstants01(59) & " : "
        Label17.Text = TConstants01(60) & " : "
        Label7.Text = TConstants01(61) & " : "
        Label26.Text = TConstants01(62) & " : "
        Label27.Text = TConstants01(63) & " : "
        Label57.Text = TConstants01(64) & " : "
        Label49.Text = TConstants01(65) & " : "
        Label68.Text = TConstants01(117) & " : "
        Label50.Text = TConstants01(118) & " : "
        Label39.Text = TConstants01(66) & " : "
        Label40.Text = TConstants01(67) & " : "
        Label10.Text = TConstants01(68) & " : "
        Label42.Text = TConstants01(69) & " : "
        Label6.Text = TConstants01(70) & " : "
        Label11.Text = TConstants01(71) & " : "
        Label14.Text = TConstants01(72) & " : "
        Label29.Text = TConstants01(73) & " : "
        Check28.Text = TConstants01(74)
        Check29.Text = TConstants01(75)
        Label21.Text = TConstants01(76) & " : "
        Label5.Text = TConstants01(77) & " : "
        Cmd_Photo.Text = TConstants01(78)
        Cmd_Del.Text = TConstants01(79)
        GroupBox4.Text = " " & TConstants01(80) & " "
        Label43.Text = TConstants01(81) & " : "
        Label44.Text = TConstants01(82) & " : "
        GroupBox10.Text = " " & TConstants01(85) & " "
        Check37.Text = TConstants01(86)
        ScreenType1.Text = TConstants01(128)
        ScreenType2.Text = TConstants01(129)
        Label69.Text = TConstants01(127) & " : "
        Label48.Text = TConstants01(87) & " : "
        Label52.Text = TConstants01(88) & " : "
        Label53.Text = TConstants01(89) & " : "
        Label54.Text = TConstants01(90) & " : "
        Label55.Text = TConstants01(91) & " : "
        Label56.Text = TConstants01(92) & " : "
        Label30.Text = TConstants01(93) & " : "
        Label51.Text = TConstants01(94) & " : "
        GroupBox5.Text = " " & TConstants01(95) & " "
        Label66.Text = TConstants01(96) & " : "
        ScaleType1.Text = TConstants01(97)
        ScaleType2.Text = TConstants01(98)
        Label65.Text = TConstants01(99) & " : "
        Label64.Text = TConstants01(100) & " : "
        Label63.Text = TConstants01(101) & " : "
        Label59.Text = TConstants01(102)
        Label58.Text = TConstants01(103)
        Label62.Text = TConstants01(104)
        Label61.Text = TConstants01(103)
        Label60.Text = TConstants01(105)
        Label38.Text = TConstants01(106) & " : "
        Label37.Text = TConstants01(107) & " : "
        Label28.Text = TConstants01(108) & " : "
        Label31.Text = TConstants01(109) & " : "
        Label32.Text = TConstants01(110) & " : "
        Label33.Text = TConstants01(111) & " : "
        Label34.Text = TConstants01(112) & " : "
        Label35.Text = TConstants01(113)
        Label36.Text = TConstants01(114)
        GroupBox8.Text = " " & TConstants01(115) & " "
        CmdEdit.Text = LCommand(50)
        CmdEdit1.Text = LCommand(50)
        CmdEdit2.Text = LCommand(50)
        CmdEdit3.Text = LCommand(50)
        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)
        Button1.Text = LCommand(38)
        CmdBackup.Text = LCommand(6)
        CmdRestore.Text = LCommand(7)
        ' Text02 gets an empty first entry followed by three captions, so index 0 is the blank
        ' entry and indices 1 to 3 hold TConstants01(121) to (123).
        Text02.Items.Clear()
        Text02.Items.Add("")
        Text02.Items.Add(TConstants01(121))
        Text02.Items.Add(TConstants01(122))
        Text02.Items.Add(TConstants01(123))
        Check32.Text = TConstants01(130)
        Label45.Text = TConstants01(131) & " : "
        Option221.Text = TConstants01(132)
        Option222.Text = TConstants01(133)
        Label78.Text = TConstants01(134) & " : "
        Label46.Text = TConstants01(135) & " : "
        Label47.Text = TConstants01(136) & " : "
        Label71.Text = TConstants01(137) & " : "
        Label72.Text = TConstants01(138) & " : "
        Label73.Text = TConstants01(139) & " : "
        Label74.Text = TConstants01(140) & " : "
        Label75.Text = TConstants01(141) & " : "
        Label76.Text = TConstants01(142) & " : "
        Label77.Text = TConstants01(143) & " : "
        ' Only ComPort is emptied before the port names found on the machine are added, and both
        ' lists receive the same array.
        ComPort.Items.Clear()
        Dim Ports As Array = IO.Ports.SerialPort.GetPortNames()
        ComPort1.Items.AddRange(Ports)
        ComPort.Items.AddRange(Ports)

    End Sub

    Private Sub Read_Users()
        On Error Resume Next
        Users_List.Items.Clear()
        List_Id.Items.Clear()
        Module01.Read_To_DataSet("SELECT * FROM Users", "Users", DS)
        For I As Integer = 0 To DS.Tables("Users").Rows.Count - 1
            List_Id.Items.Add(DS.Tables("Users").Rows(I).Item("Number").ToString)
            Users_List.Items.Add(DS.Tables("Users").Rows(I).Item("UserName").ToString)
        Next
        ' Clearing DS after reading leaves the shared dataset without user rows once the lists are
        ' built.
        DS.Clear()
    End Sub

    ''' <summary>
    ''' Index 1 gives 19 rows from UnitPrice2 and UnitPrice1, starting at element 1. Index 2 gives 5
    ''' rows from ProductStatus2 and ProductStatus1, starting at element 0. Any other index only
    ''' empties the grid and sets the column fill mode.
    ''' </summary>
    Private Sub Ref(ByVal Index As Integer)
        On Error Resume Next
        ' DG is late-bound, so its grid members are resolved at run time; if no control named DGn
        ' exists, the error handler lets the remaining statements fail silently.
        Dim DG As Object = Controls.Find("DG" & Index, True).FirstOrDefault
        With DG
            ' The loop limit is read once before the first removal, so RemoveAt(0) repeats once
            ' per original row even though the remaining rows shift up after each removal.
            For I As Integer = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next
            .Columns.Item(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            .Columns.Item(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            If Index = 1 Then
                .Columns(0).HeaderText = TConstants01(44)
                .Columns(1).HeaderText = TConstants01(43)
                ' Grid row I-1 shows element I, so row 0 holds UnitPrice2(1) and UnitPrice1(1)
                ' with header 1, and row 18 holds element 19 with header 19; element 0 of these
                ' arrays is not shown.
                For I As Integer = 1 To 19
                    .RowCount += 1
                    .Item(0, I - 1).Value = UnitPrice2(I)
                    .Item(1, I - 1).Value = UnitPrice1(I)
                    .Rows(I - 1).HeaderCell.Value = I.ToString
                Next
            ElseIf Index = 2 Then
                .Columns(0).HeaderText = TConstants01(42)
                .Columns(1).HeaderText = TConstants01(41)
                ' These arrays are read from element 0, so row 0 holds ProductStatus2(0) and
                ' ProductStatus1(0) with header 1, and row 4 holds element 4 with header 5.
                For I As Integer = 0 To 4
                    .RowCount += 1
                    With .Item(0, I)
                        .Value = ProductStatus2(I)
                    End With
                    With .Item(1, I)
                        .Value = ProductStatus1(I)
                    End With
                    With .Rows(I)
                        .HeaderCell.Value = CStr(I + 1)
                    End With
                Next
            End If
        End With
    End Sub

    ''' <summary>
    ''' Commits the floating editor TextN into cell (Col, Row) of grid DGn. It acts only while the
    ''' editor is visible, and blank or all-space input leaves the cell's old value unchanged.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Index As Integer, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        Dim DG As Object = Controls.Find("DG" & Index, True).FirstOrDefault
        Dim Txt As Object = Controls.Find("Text" & Index, True).FirstOrDefault
        With DG
            If Txt.Visible Then
                If Txt.Text.Trim <> "" Then
                    .Item(Col, Row).Value = Txt.Text.Trim
                End If
                Txt.Visible = False
            End If
        End With
        ' The flag is reset even when the editor was already hidden, which ends the edit mode that
        ' Activation_Item started.
        bDoNotEdit = False
    End Sub

    ''' <summary>
    ''' Records the current cell in LastRow and LastCol and sets bDoNotEdit; when A is 2, it also
    ''' overlays TextN on that cell as an editor. It has no error handler, so the grid must exist
    ''' and have a current cell.
    ''' </summary>
    Private Sub Activation_Item(ByVal Index As Integer, ByVal A As Byte)
        Dim DG As Object = Controls.Find("DG" & Index, True).FirstOrDefault
        Dim Txt As Object = Controls.Find("Text" & Index, True).FirstOrDefault
        bDoNotEdit = True
        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex
        If A = 2 Then
            Dim cell As DataGridViewCell = DG.CurrentCell
            ' The rectangle is in grid coordinates, and adding DG.Left and DG.Top moves it into
            ' the grid's container, so the editor lines up only when TextN and DGn share the same
            ' parent. The True argument clips the rectangle to the visible part of the cell.
            Dim rect As Rectangle = DG.GetCellDisplayRectangle(cell.ColumnIndex, cell.RowIndex, True)
            With Txt
                ' Column 0 is left aligned and every other column right aligned; in DG1, for
                ' example, the TConstants01(44) column reads left and the TConstants01(43) column
                ' reads right.
                If LastCol = 0 Then
                    .TextAlign = HorizontalAlignment.Left
                Else
                    .TextAlign = HorizontalAlignment.Right
                End If
                .Size = DG.CurrentCell.Size
                .Left = rect.Left + DG.Left
                .Top = rect.Top + DG.Top
                ' Copying the cell's style colors makes the editor look like the cell it covers.
                .BackColor = DG.CurrentCell.Style.BackColor
                .ForeColor = DG.CurrentCell.Style.ForeColor
                .Visible = True
                .Focus()
            End With
        End If
    End Sub
#End Region
End Class
