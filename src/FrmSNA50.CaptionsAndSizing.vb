' Fills this form's captions and tooltips from text tables, sizes it against the main window,
' re-spaces the summary fields on resize, and styles grid rows. Auto_Size calls Read_TInvoices(7)
' and Get_Fields before C_Labels, so the table that C_Labels reads from TInvoices07 is loaded
' first. Me_SizeChanged places fields from fixed base positions plus a share of GroupBox2's width
' beyond 713. Colors_DG styles one DG1 row from its cell values and the two color strings in
' Order_Rec.
Partial Public Class FrmSNA50
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared by every row that Colors_DG styles, so no new Font is created on each call.
    ''' </summary>
    Private Shared ReadOnly RowFontBold As New Font("Tahoma", 9, FontStyle.Bold)
    Private Shared ReadOnly RowFontRegular As New Font("Tahoma", 9, FontStyle.Regular)

    Private Sub C_Labels()

        Label22.Text = MdlConnection.TInvoices07(28)
        GroupBox1.Text = " " & MdlConnection.TInvoices07(8) & " "
        ' Label11's caption depends on Order_Rec.TableType; a value other than 0, 1 or 2 leaves
        ' its current text unchanged.
        If Order_Rec.TableType = 0 Then
            Label11.Text = MdlConnection.TInvoices07(29) & " : "
        ElseIf Order_Rec.TableType = 1 Then
            Label11.Text = MdlConnection.TInvoices07(4) & " : "
        ElseIf Order_Rec.TableType = 2 Then
            Label11.Text = MdlConnection.TInvoices07(15) & " : "
        End If
        Label9.Text = MdlConnection.TInvoices07(5) & " : "
        Label6.Text = MdlConnection.TInvoices07(18) & " : "
        Label5.Text = MdlConnection.TInvoices07(7) & " : "
        Label8.Text = MdlConnection.TInvoices07(19) & " : "
        Label16.Text = MdlConnection.TInvoices07(20) & " : "
        Label40.Text = MdlConnection.TInvoices07(21) & " : "
        Label39.Text = MdlConnection.TInvoices07(23) & " : "
        Label1.Text = MdlConnection.TInvoices07(25) & " : "
        Label7.Text = MdlConnection.TInvoices07(24) & " : "
        Label4.Text = MdlConnection.TInvoices07(3) & " : "
        Label12.Text = MdlConnection.TInvoices07(26) & " : "
        Label14.Text = MdlConnection.TInvoices07(27)
        SP.Text = MdlConnection.TInvoices07(31)
        Audit.Text = MdlConnection.TInvoices07(32)
        TSaleE2.Text = MdlConnection.TInvoices07(57)
        EditAC.Text = MdlConnection.TInvoices07(33)
        MoveAC.Text = MdlConnection.TInvoices07(34)
        TabPage1.Text = " " & MdlConnection.TInvoices07(43) & " "
        ToolTip1.SetToolTip(GroupBox1, MdlConnection.TInvoices07(55))
        ToolTip1.SetToolTip(CmdInsert, MdlConnection.LCommand(55))
        ToolTip1.SetToolTip(CmdCopy, MdlConnection.LCommand(56))
        ToolTip1.SetToolTip(CmdCut, MdlConnection.LCommand(57))
        ToolTip1.SetToolTip(CmdPast, MdlConnection.LCommand(58))
        ToolTip1.SetToolTip(CmdDel, MdlConnection.LCommand(59))
        ToolTip1.SetToolTip(CmdFind, MdlConnection.LCommand(60))
        ToolTip1.SetToolTip(CmdCMoney, MdlConnection.LCommand(88))
        ToolTip1.SetToolTip(CmdQty, MdlConnection.LCommand(89))
        ToolTip1.SetToolTip(CmdCDiscount, MdlConnection.LCommand(90))
        ToolTip1.SetToolTip(CmdXls, MdlConnection.LCommand(61))
        ToolTip1.SetToolTip(CmdXls1, MdlConnection.LCommand(62))
        ToolTip1.SetToolTip(CmdFields, MdlConnection.LCommand(63))
        ToolTip1.SetToolTip(CmdRef, MdlConnection.LCommand(91))
        ToolTip1.SetToolTip(Label1, MdlConnection.LCommand(127))
        ToolTip1.SetToolTip(Label40, MdlConnection.TInvoices07(22))
        ToolTip1.SetToolTip(SolNet, MdlConnection.TInvoices07(17))
        ToolTip1.SetToolTip(Total, MdlConnection.TInvoices07(44))
        ToolTip1.SetToolTip(SumNum, MdlConnection.TInvoices07(45))
        ToolTip1.SetToolTip(SumLines, MdlConnection.TInvoices07(46))
        ToolTip1.SetToolTip(SumKg, MdlConnection.TInvoices07(47))
        ToolTip1.SetToolTip(MVAT, MdlConnection.TInvoices07(48))
        ToolTip1.SetToolTip(TotalCost, MdlConnection.TInvoices07(49))
        Label10.Text = MdlConnection.TInvoices07(50) & " : "
        Label20.Text = MdlConnection.TInvoices07(51) & " : "
        Label19.Text = MdlConnection.TInvoices07(52) & " : "
        Label18.Text = MdlConnection.TInvoices07(9) & " : "
        Label17.Text = MdlConnection.TInvoices07(6) & " : "
        EditLabel.Text = MdlConnection.LCommand(26)

        CmdNew.Text = MdlConnection.LCommand(2)
        CmdSave.Text = MdlConnection.LCommand(3)
        CmdExit.Text = MdlConnection.LCommand(1)
        CmdPrint.Text = MdlConnection.LCommand(16)
        CmdImage.Text = MdlConnection.LCommand(65)
        CmdExp.Text = MdlConnection.LCommand(92)
        CmdBillPrint.Text = MdlConnection.LCommand(107)
        CmdChange.Text = MdlConnection.LCommand(101)

        NewEdit = MdlConnection.New_Edit(17)
    End Sub
    Private Sub Auto_Size()

        MdlConnection.Read_TInvoices(7)
        Me.Top = 20
        Me.Left = 20
        Get_Fields()
        C_Labels()
        ' With Top and Left at 20, subtracting 40 leaves a 20-pixel margin on each side of the
        ' main form's tool strip width and height.
        Me.Width = My.Forms.FrmMain.ToolStrip1.Width - 40
        Me.Height = My.Forms.FrmMain.Height - 40

    End Sub
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' If any assignment fails, the handler continues with the next line, so the remaining
        ' fields are still placed.
        On Error Resume Next
        ' p is the width beyond 713. For example, a GroupBox2 width of 1013 gives p = 300, which
        ' moves the right group by 200 and the middle group by 100. A narrower box gives a
        ' negative p and shifts the fields left.
        Dim p As Integer = GroupBox2.Width - 713

        ' Every resize resets the base positions first, so the offsets below do not add up over
        ' repeated events.
        Label39.Left = 417
        SolM.Left = 280
        Label7.Left = 417
        TPay.Left = 280
        Label4.Left = 198
        SSend.Left = 117
        Label12.Left = 198
        PayTime.Left = 145
        Label14.Left = 117

        ' p / 3 is floating-point division, and the sum is rounded back to an Integer. For p =
        ' 100, 417 + 66.67 sets Label39.Left to 484.
        Label39.Left += p / 3 * 2
        SolM.Left += p / 3 * 2
        Label7.Left += p / 3 * 2
        TPay.Left += p / 3 * 2
        Label4.Left += p / 3
        SSend.Left += p / 3
        Label12.Left += p / 3
        PayTime.Left += p / 3
        Label14.Left += p / 3
    End Sub
    Private Sub Colors_DG(ByVal XX As Integer)
        ' A CodeInv above 13 leaves the row's current style untouched.
        If CodeInv > 13 Then Exit Sub
        ' The row turns red when column 22 is at least column 11 and column 23 is not "G", or when
        ' column 8 is zero. Val yields 0 for empty or non-numeric text, so a blank column 8 also
        ' turns the row red.
        If (Val(DG1.Item(22, XX).Value) >= Val(DG1.Item(11, XX).Value) And DG1.Item(23, XX).Value <> "G") Or Val(DG1.Item(8, XX).Value) = 0 Then
            DG1.Rows(XX).DefaultCellStyle.BackColor = Color.Red
        Else
            ' Rows that are not red alternate colors by index: even rows use Color1 and odd rows
            ' use Color2.
            If XX Mod 2 = 0 Then
                ' Each color string holds three 3-digit parts at offsets 0, 5 and 10. For example,
                ' "255, 240, 200" gives RGB(255, 240, 200). A part outside 0–255 makes FromArgb
                ' throw.
                DG1.Rows(XX).DefaultCellStyle.BackColor = Color.FromArgb(CInt(Order_Rec.Color1.Substring(0, 3)), CInt(Order_Rec.Color1.Substring(5, 3)), CInt(Order_Rec.Color1.Substring(10, 3)))
            Else
                DG1.Rows(XX).DefaultCellStyle.BackColor = Color.FromArgb(CInt(Order_Rec.Color2.Substring(0, 3)), CInt(Order_Rec.Color2.Substring(5, 3)), CInt(Order_Rec.Color2.Substring(10, 3)))
            End If
        End If
        ' Bold depends only on column 23 and is applied whatever the background color.
        If DG1.Item(23, XX).Value = "G" Then
            DG1.Rows(XX).DefaultCellStyle.Font = RowFontBold
        Else
            DG1.Rows(XX).DefaultCellStyle.Font = RowFontRegular
        End If
    End Sub
End Class
