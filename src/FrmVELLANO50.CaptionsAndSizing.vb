' Fills the form's captions and tooltips from the TInvoices07 and LCommand text arrays, places and
' sizes the form against the main window, and re-spreads a row of labels and fields across
' GroupBox2 whenever the form resizes. Auto_Size calls Read_TInvoices(7) ahead of C_Labels, which
' takes its captions from TInvoices07. Colors_DG styles one DG1 row at a time by its index and
' changes nothing unless CodeInv is 13 or less.
Partial Public Class FrmVELLANO50
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The two fonts are shared, so each call to Colors_DG reuses them instead of creating a new
    ''' Font for every row.
    ''' </summary>
    Private Shared ReadOnly RowFontBold As New Font("Tahoma", 9, FontStyle.Bold)
    Private Shared ReadOnly RowFontRegular As New Font("Tahoma", 9, FontStyle.Regular)

    Private Sub C_Labels()
        Label22.Text = TInvoices07(28)
        GroupBox1.Text = " " & TInvoices07(8) & " "
        ' Label11's caption depends on TableType. A TableType other than 0, 1 or 2 leaves the
        ' caption it already had.
        If Order_Rec.TableType = 0 Then
            Label11.Text = TInvoices07(29) & " : "
        ElseIf Order_Rec.TableType = 1 Then
            Label11.Text = TInvoices07(4) & " : "
        ElseIf Order_Rec.TableType = 2 Then
            Label11.Text = TInvoices07(15) & " : "
        End If

        Label9.Text = TInvoices07(5) & " : "
        Label6.Text = TInvoices07(18) & " : "
        Label5.Text = TInvoices07(7) & " : "
        Label8.Text = TInvoices07(19) & " : "
        Label16.Text = TInvoices07(20) & " : "
        Label40.Text = TInvoices07(21) & " : "
        Label39.Text = TInvoices07(23) & " : "
        Label1.Text = TInvoices07(25) & " : "
        Label7.Text = TInvoices07(24) & " : "
        Label4.Text = TInvoices07(3) & " : "
        Label12.Text = TInvoices07(26) & " : "
        Label14.Text = TInvoices07(27)

        SP.Text = TInvoices07(31)
        Audit.Text = TInvoices07(32)

        TSaleE2.Text = TInvoices07(57)


        EditAC.Text = TInvoices07(33)
        MoveAC.Text = TInvoices07(34)

        TabPage1.Text = " " & TInvoices07(43) & " "
        ToolTip1.SetToolTip(GroupBox1, TInvoices07(55))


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
        ToolTip1.SetToolTip(Label40, TInvoices07(22))

        ToolTip1.SetToolTip(SolNet, TInvoices07(17))

        ToolTip1.SetToolTip(Total, TInvoices07(44))
        ToolTip1.SetToolTip(SumNum, TInvoices07(45))
        ToolTip1.SetToolTip(SumLines, TInvoices07(46))
        ToolTip1.SetToolTip(SumKg, TInvoices07(47))
        ToolTip1.SetToolTip(MVAT, TInvoices07(48))
        ToolTip1.SetToolTip(TotalCost, TInvoices07(49))
        Label10.Text = TInvoices07(50) & " : "
        Label20.Text = TInvoices07(51) & " : "
        Label19.Text = TInvoices07(52) & " : "
        Label18.Text = TInvoices07(9) & " : "
        Label17.Text = TInvoices07(6) & " : "
        EditLabel.Text = LCommand(26)

        CmdNew.Text = LCommand(2)
        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)
        CmdPrint.Text = LCommand(16)
        CmdImage.Text = LCommand(65)
        CmdExp.Text = LCommand(92)
        CmdBillPrint.Text = LCommand(107)
        CmdChange.Text = LCommand(101)
        NewEdit = New_Edit(17)
    End Sub

    Private Sub Auto_Size()
        Read_TInvoices(7)
        Me.Top = 20
        Me.Left = 20
        Get_Fields()
        C_Labels()
        ' Together with the 20-pixel top and left offsets, this leaves a 20-pixel margin inside
        ' the main window's toolstrip width and height.
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40

    End Sub

    Private Sub Me_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' Any error while repositioning is skipped, and execution continues with the next
        ' statement.
        On Error Resume Next
        Dim XOO As Integer
        ' XOO is the width GroupBox2 has beyond 783 pixels. It is negative when the box is
        ' narrower, which shifts the controls left. For example, a width of 1083 gives an XOO of
        ' 300, so the middle column moves 100 pixels and the right column moves 200.
        XOO = GroupBox2.Width - 783
        ' The base positions are reset on every resize so that the offsets below do not pile up
        ' across events.
        Label39.Left = 233
        SolM.Left = 332
        Label7.Left = 233
        TPay.Left = 332
        Label4.Left = 468
        SSend.Left = 573
        Label12.Left = 468
        PayTime.Left = 573
        Label14.Left = 627

        Label39.Left = Label39.Left + XOO / 3
        SolM.Left = SolM.Left + XOO / 3
        Label7.Left = Label7.Left + XOO / 3
        TPay.Left = TPay.Left + XOO / 3
        ' The right column gets two thirds of the extra width. Because XOO / 3 is floating-point
        ' division, the result is rounded only when it is assigned to Left.
        Label4.Left = Label4.Left + XOO / 3 * 2
        SSend.Left = SSend.Left + XOO / 3 * 2
        Label12.Left = Label12.Left + XOO / 3 * 2
        PayTime.Left = PayTime.Left + XOO / 3 * 2
        Label14.Left = Label14.Left + XOO / 3 * 2
    End Sub

    Private Sub Colors_DG(ByVal XX As Integer)
        If CodeInv <= 13 Then
            ' A row turns red when column 22 is at least column 11 and column 23 is not "G", or
            ' when column 8 is zero. Val returns 0 for empty or non-numeric text, so a blank
            ' column 8 also turns the row red. For example, 5 and 3 with an empty column 23 give
            ' red.
            If ((Val(DG1.Item(22, XX).Value) >= Val(DG1.Item(11, XX).Value) And DG1.Item(23, XX).Value <> "G") Or Val(DG1.Item(8, XX).Value) = 0) Then
                DG1.Rows(XX).DefaultCellStyle.BackColor = Color.Red
            Else
                ' Rows that are not red alternate colours: even indexes use Color1 and odd indexes
                ' use Color2.
                If XX Mod 2 = 0 Then
                    ' The colour string is read as three 3-digit fields at offsets 0, 5 and 10.
                    ' For example, "255, 128, 064" gives (255, 128, 64). FromArgb throws if a
                    ' field is outside 0 to 255.
                    DG1.Rows(XX).DefaultCellStyle.BackColor = Color.FromArgb(CInt(Order_Rec.Color1.Substring(0, 3)), _
                        CInt(Order_Rec.Color1.Substring(5, 3)), CInt(Order_Rec.Color1.Substring(10, 3)))
                Else
                    DG1.Rows(XX).DefaultCellStyle.BackColor = Color.FromArgb(CInt(Order_Rec.Color2.Substring(0, 3)), _
                        CInt(Order_Rec.Color2.Substring(5, 3)), CInt(Order_Rec.Color2.Substring(10, 3)))
                End If
            End If
            ' Rows marked "G" are shown in bold whatever their background colour.
            If DG1.Item(23, XX).Value = "G" Then
                DG1.Rows(XX).DefaultCellStyle.Font = RowFontBold
            Else
                DG1.Rows(XX).DefaultCellStyle.Font = RowFontRegular
            End If
        End If

    End Sub
End Class
