' Prepares the invoice form's captions, tooltips, window size and grid look. Auto_Size runs the
' start-up sequence: it calls Read_TInvoices(1), copies the column widths, captions and order from
' Inv_Rec into Width_List, Caption_List and Serial_List, fills every caption from TInvoices01 and
' LCommand, and then sizes the form to FrmMain. DG_Size reads those three lists to set up DG1, so
' Get_Fields must run before it. Colors_DG colours and styles a single DG1 row. The SizeChanged
' handler spreads the lower fields across any width GroupBox2 has beyond its base width.
Partial Public Class FrmSNA11
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Created once and shared by every instance, so colouring a row assigns one of these fonts and
    ''' never builds a new Font.
    ''' </summary>
    Private Shared ReadOnly RowFontBold As New Font("Tahoma", 9, FontStyle.Bold)
    Private Shared ReadOnly RowFontRegular As New Font("Tahoma", 9, FontStyle.Regular)

    ''' <summary>
    ''' Each caption comes from a fixed index into TInvoices01 or LCommand; field labels get " : "
    ''' appended, and tab captions are padded with a space on each side.
    ''' </summary>
    Private Sub C_Labels()
        Label22.Text = TInvoices01(35)
        Label3.Text = TInvoices01(8) & " : "
        Label2.Text = TInvoices01(22) & " : "
        ' TableType 0, 1 and 2 pick entries 23, 4 and 24; any other value leaves Label11 with its
        ' designer text.
        If Inv_Rec.TableType = 0 Then
            Label11.Text = TInvoices01(23) & " : "
        ElseIf Inv_Rec.TableType = 1 Then
            Label11.Text = TInvoices01(4) & " : "
        ElseIf Inv_Rec.TableType = 2 Then
            Label11.Text = TInvoices01(24) & " : "
        End If
        Label9.Text = TInvoices01(5) & " : "
        Label6.Text = TInvoices01(25) & " : "
        Label5.Text = TInvoices01(7) & " : "
        Label8.Text = TInvoices01(26) & " : "
        Label16.Text = TInvoices01(27) & " : "
        Label40.Text = TInvoices01(28) & " : "
        Label39.Text = TInvoices01(30) & " : "
        Label1.Text = TInvoices01(32) & " : "
        Label7.Text = TInvoices01(31) & " : "
        Label4.Text = TInvoices01(3) & " : "
        Label12.Text = TInvoices01(33) & " : "
        Label14.Text = TInvoices01(34)
        SP.Text = TInvoices01(36)
        Audit.Text = TInvoices01(37)
        Send.Text = TInvoices01(38)
        RMoney10.Text = TInvoices01(39)
        TSaleE1.Text = TInvoices01(74)
        TSaleE2.Text = TInvoices01(75)
        EditAC.Text = TInvoices01(46)
        MoveAC.Text = TInvoices01(47)
        TabPage1.Text = " " & TInvoices01(63) & " "
        TabPage2.Text = " " & TInvoices01(64) & " "
        ToolTip1.SetToolTip(CmdInsert, LCommand(55))
        ToolTip1.SetToolTip(CmdCopy, LCommand(56))
        ToolTip1.SetToolTip(CmdCut, LCommand(57))
        ToolTip1.SetToolTip(CmdPast, LCommand(58))
        ToolTip1.SetToolTip(CmdDel, LCommand(59))
        ToolTip1.SetToolTip(CmdFind, LCommand(60))
        ToolTip1.SetToolTip(CmdCMoney, LCommand(88))
        ToolTip1.SetToolTip(CmdQty, LCommand(89))
        ToolTip1.SetToolTip(CmdCDiscount, LCommand(90))
        ToolTip1.SetToolTip(CmdXls, LCommand(61))
        ToolTip1.SetToolTip(CmdXls1, LCommand(62))
        ToolTip1.SetToolTip(CmdFields, LCommand(63))
        ToolTip1.SetToolTip(CmdRef, LCommand(91))
        ToolTip1.SetToolTip(Label1, LCommand(127))
        ToolTip1.SetToolTip(Label3, TInvoices01(73))
        ToolTip1.SetToolTip(Label40, TInvoices01(29))
        ToolTip1.SetToolTip(Label21, TInvoices01(62))
        ToolTip1.SetToolTip(SolNet, TInvoices01(21))
        ToolTip1.SetToolTip(Total, TInvoices01(40))
        ToolTip1.SetToolTip(SumNum, TInvoices01(41))
        ToolTip1.SetToolTip(SumLines, TInvoices01(42))
        ToolTip1.SetToolTip(SumKg, TInvoices01(43))
        ToolTip1.SetToolTip(MVAT, TInvoices01(44))
        ToolTip1.SetToolTip(TotalCost, TInvoices01(45))
        ToolTip1.SetToolTip(Maden, TInvoices01(65))
        ToolTip1.SetToolTip(Daen, TInvoices01(66))
        ToolTip1.SetToolTip(Betwen, TInvoices01(67))

        Label10.Text = TInvoices01(56) & " : "
        Label20.Text = TInvoices01(57) & " : "
        Label24.Text = TInvoices01(58) & " : "
        Label19.Text = TInvoices01(59) & " : "
        Label21.Text = TInvoices01(60) & " : "
        Label15.Text = TInvoices01(61) & " : "
        Label18.Text = TInvoices01(9) & " : "
        Label17.Text = TInvoices01(6) & " : "
        EditLabel.Text = LCommand(26)

        CmdNew.Text = LCommand(2)
        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)
        CmdPrint.Text = LCommand(16)
        CmdImage.Text = LCommand(65)
        CmdMaster.Text = LCommand(64)
        CmdExp.Text = LCommand(92)
        CmdExp1.Text = LCommand(93)
        CmdBillPrint.Text = LCommand(94)
        CmdPart.Text = LCommand(95)
        NewEdit = New_Edit(9)
    End Sub
    ''' <summary>
    ''' The order matters: TInvoices01 is read by C_Labels only after Read_TInvoices(1), and the
    ''' column lists are filled before anything sizes the grid.
    ''' </summary>
    Private Sub Auto_Size()
        Call Read_TInvoices(1)
        Top = 20
        Left = 20
        Call Get_Fields()
        Call C_Labels()
        ' With Left set to 20, subtracting 40 leaves a 20-pixel margin on each side of the
        ' toolbar's width.
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40
    End Sub

    ''' <summary>
    ''' X1 is how far GroupBox2 exceeds a base width of 713. Every control is first reset to its
    ''' base position so that repeated resizes don't add up. The right group then moves by two
    ''' thirds of X1 and the middle group by one third. For example, a width of 1013 gives X1 = 300,
    ''' which puts Label39 at 617 and Label4 at 298. The Double result is rounded when it is stored
    ''' in Left. A narrower box gives a negative X1 and moves the controls left.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        Dim X1 As Int32 = GroupBox2.Width - 713
        Label39.Left = 417
        SolM.Left = 280
        Label7.Left = 417
        TPay.Left = 280
        Label4.Left = 198
        SSend.Left = 117
        Label12.Left = 198
        PayTime.Left = 145
        Label14.Left = 117
        Label39.Left = Label39.Left + X1 / 3 * 2
        SolM.Left = SolM.Left + X1 / 3 * 2
        Label7.Left = Label7.Left + X1 / 3 * 2
        TPay.Left = TPay.Left + X1 / 3 * 2
        Label4.Left = Label4.Left + X1 / 3
        SSend.Left = SSend.Left + X1 / 3
        Label12.Left = Label12.Left + X1 / 3
        PayTime.Left = PayTime.Left + X1 / 3
        Label14.Left = Label14.Left + X1 / 3
    End Sub
    ''' <summary>
    ''' And binds tighter than Or, so a row turns red when column 22 is at least column 11 and
    ''' column 23 isn't "G", or whenever column 8 is zero. For example, 5 &gt;= 3 with "N" is red,
    ''' and 5 &gt;= 3 with "G" is red only if column 8 is 0.
    ''' </summary>
    Private Sub Colors_DG(ByVal XX As Int32)
        If (Val(DG1(22, XX).Value) >= Val(DG1(11, XX).Value) And
            DG1(23, XX).Value <> "G" Or Val(DG1(8, XX).Value) = 0) Then
            DG1.Rows(XX).DefaultCellStyle.BackColor = Color.Red
        Else
            ' Rows alternate between Color1 on even indexes and Color2 on odd ones. Each colour
            ' string yields its red, green and blue parts from three characters at positions 0, 5
            ' and 10, so it must be at least 13 characters long.
            If (XX Mod 2 = 0) Then
                DG1.Rows(XX).DefaultCellStyle.BackColor = Color.FromArgb(Inv_Rec.Color1.Substring(0, 3), Inv_Rec.Color1.Substring(5, 3), Inv_Rec.Color1.Substring(10, 3))
            Else
                DG1.Rows(XX).DefaultCellStyle.BackColor = Color.FromArgb(Inv_Rec.Color2.Substring(0, 3), Inv_Rec.Color2.Substring(5, 3), Inv_Rec.Color2.Substring(10, 3))
            End If
        End If
        ' Rows marked "G" in column 23 are always bold, whatever their background colour.
        If DG1(23, XX).Value = "G" Then
            DG1.Rows(XX).DefaultCellStyle.Font = RowFontBold
        Else
            DG1.Rows(XX).DefaultCellStyle.Font = RowFontRegular
        End If
    End Sub
    ''' <summary>
    ''' Index 1 sets up DG1 and index 2 sets up DG2; any other value does nothing. Because of On
    ''' Error Resume Next, a missing column or a bad conversion skips that step silently.
    ''' </summary>
    Private Sub DG_Size(ByVal Index As Int32)
        On Error Resume Next
        Dim X1 As Int32
        If Index = 1 Then
            With DG1
                Call CCel_Size(DG1, Width_List)
                ' Serial_List holds a 1-based order, so it is shifted to the 0-based DisplayIndex.
                For X1 = 0 To Caption_List.Items.Count - 1
                    .Columns(X1).HeaderText = Caption_List.Items(X1)
                    .Columns(X1).DisplayIndex = Serial_List.Items(X1) - 1
                Next
                .Columns(13).DefaultCellStyle.Format = Users_Format
                .Columns(14).DefaultCellStyle.Format = Users_Format
                .Columns(15).DefaultCellStyle.Format = Users_Format

                .Columns(20).HeaderText = TInvoices01(69) 'التسلسلي
                .Columns(24).HeaderText = TInvoices01(70) 'رقم الصنف
                ' When Users_Check(11) is false, column 24 is shown directly after column 7, and
                ' column 7 is left-aligned.
                If Not Users_Check(11) Then
                    .Columns(24).Width = 55
                    .Columns(24).Visible = True
                    .Columns(24).DisplayIndex = .Columns(7).DisplayIndex + 1
                    .Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End If
                .Columns(20).Visible = Inv_Rec.Check(10)
                ' Checking TSaleE2 hides columns 12 to 14, but only columns that are already
                ' visible; unchecking it never brings back a hidden column.
                If .Columns(12).Visible Then .Columns(12).Visible = Not TSaleE2.Checked
                If .Columns(13).Visible Then .Columns(13).Visible = Not TSaleE2.Checked
                If .Columns(14).Visible Then .Columns(14).Visible = Not TSaleE2.Checked
                .Columns(20).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With
        ElseIf Index = 2 Then
            With DG2
                ' Headers for DG2 columns 0 to 9 come from LVoucher entries 91 to 100.
                For X1 = 0 To 9
                    .Columns(X1).HeaderText = LVoucher(91 + X1)
                Next
                .Columns(0).DefaultCellStyle.Format = Users_Format
                .Columns(1).DefaultCellStyle.Format = Users_Format
                .Columns(0).Width = 90
                .Columns(1).Width = 90
                .Columns(2).Width = 90
                .Columns(3).Width = 180
                .Columns(4).Width = 90
                .Columns(5).Width = 150
                .Columns(7).Width = 90
                .Columns(8).Width = 60
                .Columns(9).Width = 90
                .Columns(10).Visible = False
                ' Each Users_Check flag hides its own pair of columns, or a single column in the
                ' case of 31.
                If Not Users_Check(30) Then .Columns(4).Visible = False
                If Not Users_Check(30) Then .Columns(5).Visible = False
                If Not Users_Check(13) Then .Columns(7).Visible = False
                If Not Users_Check(13) Then .Columns(8).Visible = False
                If Not Users_Check(31) Then .Columns(9).Visible = False
                .Columns(6).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With
        End If
    End Sub
    ''' <summary>
    ''' The three lists are filled in step, so item J in each one describes grid column J.
    ''' </summary>
    Private Sub Get_Fields()
        Width_List.Items.Clear()
        Serial_List.Items.Clear()
        Caption_List.Items.Clear()
        ' The loop stops at Length - 2, so the last ItemsText entry never becomes a column.
        ' ItemsWidth and ItemsSerial must be at least as long as ItemsText minus one.
        For J As Int32 = 0 To Inv_Rec.ItemsText.Length - 2
            Width_List.Items.Add(Inv_Rec.ItemsWidth(J))
            Caption_List.Items.Add(Inv_Rec.ItemsText(J))
            Serial_List.Items.Add(Inv_Rec.ItemsSerial(J))
        Next
    End Sub
End Class
