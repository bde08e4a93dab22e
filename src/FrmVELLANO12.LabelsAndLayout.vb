' Fills the invoice form's captions, tooltips and button texts from the TInvoices02, LCommand and
' LVoucher text tables, and lays out the form and its two grids. Auto_Size places the form at
' 20,20. It calls Read_TInvoices(2), Get_Fields and then C_Labels, and finally sizes the form
' against FrmMain. Me_SizeChanged spreads two pairs of columns of header controls across any width
' GroupBox2 has beyond 783 pixels. DG_Size sets headers, order, formats and visibility for DG1 or
' DG2, depending on the index passed.
Imports ACCOUNT.MdlConnection

Partial Public Class FrmVELLANO12
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Applies the text tables to the form's controls. The date caption on Label11 depends on
    ''' Inv_Rec.TableType: 0, 1 and 2 each pick a different entry, and any other value leaves
    ''' Label11's text as it was.
    ''' </summary>
    Private Sub C_Labels()
        ' ============== Arabic Lan
        Label22.Text = TInvoices02(35) ' رقم الفاتوره
        Label3.Text = TInvoices02(8) + " : " ' Invoices
        Label2.Text = TInvoices02(22) + " : " ' رقم
        If Inv_Rec.TableType = 0 Then
            Label11.Text = TInvoices02(23) + " : " ' تاريخ
        ElseIf Inv_Rec.TableType = 1 Then
            Label11.Text = TInvoices02(4) + " : " ' تاريخ
        ElseIf Inv_Rec.TableType = 2 Then
            Label11.Text = TInvoices02(24) + " : " ' تاريخ
        End If
        Label9.Text = TInvoices02(5) + " : " ' اسم المستفيد 
        Label6.Text = TInvoices02(25) + " : "
        Label5.Text = TInvoices02(7) + " : "
        Label8.Text = TInvoices02(26) + " : " 'ملاحظات
        Label16.Text = TInvoices02(27) + " : " 'ملاحظات
        Label40.Text = TInvoices02(28) + " : " ' نوع الفاتورة
        Label39.Text = TInvoices02(30) + " : " ' العملة
        Label1.Text = TInvoices02(32) + " : "  ' سعر الصرف
        Label7.Text = TInvoices02(31) + " : "
        Label4.Text = TInvoices02(3) + " : "
        Label12.Text = TInvoices02(33) + " : "
        Label14.Text = TInvoices02(34) ' وقت

        '======================
        SP.Text = TInvoices02(36) ' أصناف
        Audit.Text = TInvoices02(37) ' مشتقات
        Send.Text = TInvoices02(38)
        RMoney10.Text = TInvoices02(39)
        TSaleE1.Text = TInvoices02(72)
        TSaleE2.Text = TInvoices02(73)
        EditAC.Text = TInvoices02(46)
        MoveAC.Text = TInvoices02(47)
        ' The tab captions are padded with a space on each side of the table text.
        TabPage1.Text = " " + TInvoices02(63) + " "
        TabPage2.Text = " " + TInvoices02(64) + " "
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


        ToolTip1.SetToolTip(Label3, TInvoices02(71))
        ToolTip1.SetToolTip(Label40, TInvoices02(29))
        ToolTip1.SetToolTip(Label21, TInvoices02(62))
        ToolTip1.SetToolTip(SolNet, TInvoices02(21))
        ToolTip1.SetToolTip(Total, TInvoices02(40))
        ToolTip1.SetToolTip(SumNum, TInvoices02(41))
        ToolTip1.SetToolTip(SumLines, TInvoices02(42))
        ToolTip1.SetToolTip(SumKg, TInvoices02(43))
        ToolTip1.SetToolTip(MVAT, TInvoices02(44))

        ToolTip1.SetToolTip(Maden, TInvoices02(65))
        ToolTip1.SetToolTip(Daen, TInvoices02(66))
        ToolTip1.SetToolTip(Betwen, TInvoices02(67))

        Label10.Text = TInvoices02(56) + " : "
        Label20.Text = TInvoices02(57) + " : "
        Label24.Text = TInvoices02(58) + " : "
        Label19.Text = TInvoices02(59) + " : "
        Label21.Text = TInvoices02(60) + " : "
        Label15.Text = TInvoices02(61) + " : "
        Label18.Text = TInvoices02(9) + " : "
        Label17.Text = TInvoices02(6) + " : "

        '====== LCommand
        EditLabel.Text = LCommand(26)
        CmdNew.Text = LCommand(2)
        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)
        CmdPrint.Text = LCommand(16)
        CmdImage.Text = LCommand(65)
        CmdMaster.Text = LCommand(64)
        CmdExp.Text = LCommand(92)
        CmdExp1.Text = LCommand(93)

        '================= New_Edit==========
        NewEdit = New_Edit(8)

    End Sub
    ''' <summary>
    ''' Runs Read_TInvoices(2), Get_Fields and C_Labels in that order before the form is sized.
    ''' </summary>
    Private Sub Auto_Size()

        Read_TInvoices(2)
        Me.Top = 20
        Me.Left = 20

        Get_Fields()
        C_Labels()

        ' The form ends up 40 pixels narrower than the main form's ToolStrip1 and 40 pixels
        ' shorter than the main form.
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
    End Sub
    ''' <summary>
    ''' Each time the size changes, every control is first reset to its fixed base Left, so the
    ''' shifts never build up across resizes. Errors are skipped by On Error Resume Next.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        On Error Resume Next

        ' RSize is the extra width beyond 783. For example, a width of 1083 gives 300: the first
        ' pair moves right by 100 (233 to 333, 332 to 432) and the second by 200 (468 to 668). A
        ' narrower box gives a negative RSize and moves the controls left.
        Dim RSize As Integer = GroupBox2.Width - 783
        Label39.Left = 233
        SolM.Left = 332

        Label7.Left = 233
        TPay.Left = 332

        Label4.Left = 468
        SSend.Left = 573

        Label12.Left = 468
        PayTime.Left = 573
        Label14.Left = 627

        ' The "/" operator yields a Double, which is converted to an Integer when assigned to
        ' Left.
        Label39.Left = Label39.Left + (RSize / 3)
        SolM.Left = SolM.Left + (RSize / 3)

        Label7.Left = Label7.Left + (RSize / 3)
        TPay.Left = TPay.Left + RSize / 3

        ' This is evaluated as (RSize / 3) * 2, which is two thirds of the extra width.
        Label4.Left = Label4.Left + RSize / 3 * 2
        SSend.Left = SSend.Left + RSize / 3 * 2

        Label12.Left = Label12.Left + RSize / 3 * 2
        PayTime.Left = PayTime.Left + RSize / 3 * 2
        Label14.Left = Label14.Left + RSize / 3 * 2

    End Sub

    ''' <summary>
    ''' Index 1 configures DG1 and index 2 configures DG2; any other value does nothing. With On
    ''' Error Resume Next, a missing column or a list that is too short skips the failing statement
    ''' and continues.
    ''' </summary>
    Private Sub DG_Size(Index As Integer)
        On Error Resume Next
        If Index = 1 Then
            With DG1
                CCel_Size(DG1, Width_List)

                ' Caption_List and Serial_List are read in step by item position. Serial_List
                ' holds 1-based positions, so subtracting 1 gives the 0-based DisplayIndex.
                For I = 0 To Caption_List.Items.Count - 1
                    .Columns(I).HeaderText = Caption_List.Items(I)
                    .Columns(I).DisplayIndex = Serial_List.Items(I) - 1
                Next I

                .Columns(13).DefaultCellStyle.Format = Users_Format
                .Columns(14).DefaultCellStyle.Format = Users_Format
                .Columns(15).DefaultCellStyle.Format = Users_Format

                .Columns(20).HeaderText = TInvoices02(69)
                .Columns(24).HeaderText = TInvoices02(70)


                ' When Users_Check(11) is False, column 24 is shown at width 55 right after column
                ' 7, and column 7 is aligned left.
                If Users_Check(11) = False Then
                    .Columns(24).Width = 55
                    .Columns(24).Visible = True
                    .Columns(24).DisplayIndex = .Columns(7).DisplayIndex + 1
                    .Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End If

                .Columns(20).Visible = Inv_Rec.Check(10)

                ' These lines can only hide columns 12 to 14 when TSaleE2 is checked; a column
                ' that is already hidden is never made visible here.
                If .Columns(12).Visible Then .Columns(12).Visible = Not TSaleE2.Checked
                If .Columns(13).Visible Then .Columns(13).Visible = Not TSaleE2.Checked
                If .Columns(14).Visible Then .Columns(14).Visible = Not TSaleE2.Checked

                ' Column 20 takes whatever width the other columns leave.
                .Columns(20).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

            End With

        ElseIf Index = 2 Then
            With DG2

                ' Headers for columns 0 to 9 come from LVoucher entries 91 to 100.
                For I = 0 To 9
                    .Columns(I).HeaderText = LVoucher(I + 91)
                Next I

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

                ' Column 10 is always hidden. Columns 4 and 5, 7 and 8, and 9 are also hidden when
                ' Users_Check(30), Users_Check(13) and Users_Check(31) respectively are False.
                .Columns(10).Visible = False
                If Users_Check(30) = False Then .Columns(4).Visible = False
                If Users_Check(30) = False Then .Columns(5).Visible = False
                If Users_Check(13) = False Then .Columns(7).Visible = False
                If Users_Check(13) = False Then .Columns(8).Visible = False
                If Users_Check(31) = False Then .Columns(9).Visible = False
                .Columns(6).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With

        End If
    End Sub
End Class
