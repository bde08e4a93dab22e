' Sets the captions, tooltips and layout of the FrmSNA12 invoice form. Auto_Size places and sizes
' the form against the main window, after running Read_TInvoices(2) and Get_Fields, then calls
' C_Labels. C_Labels fills button and label text from the TInvoices02 and LCommand arrays. The
' SizeChanged handler moves two columns of controls so they share the extra width of GroupBox2.
' DG_Size sets the headers, widths, formats and visibility of the DG1 or DG2 grid, depending on
' the index it is given.
Imports ACCOUNT.MdlConnection
Imports System.Drawing.Text
Imports System.Drawing.Printing
Imports ACCOUNT.Report_Template
Imports System.Security.Cryptography
Imports System.Math
Imports Microsoft.SqlServer.Management.Smo
Imports ACCOUNT.Server_Class
Imports ACCOUNT.FrmSNA

Partial Public Class FrmSNA12
    Inherits System.Windows.Forms.Form

    Private Sub C_Labels()
        Label22.Text = TInvoices02(35)
        Label3.Text = TInvoices02(8) + " : "
        Label2.Text = TInvoices02(22) + " : "
        ' Label11's caption depends on Inv_Rec.TableType; any value other than 0, 1 or 2 leaves
        ' its current text unchanged.
        If Inv_Rec.TableType = 0 Then
            Label11.Text = TInvoices02(23) + " : "
        ElseIf Inv_Rec.TableType = 1 Then
            Label11.Text = TInvoices02(4) + " : "
        ElseIf Inv_Rec.TableType = 2 Then
            Label11.Text = TInvoices02(24) + " : "
        End If
        Label9.Text = TInvoices02(5) + " : "
        Label6.Text = TInvoices02(25) + " : "
        Label5.Text = TInvoices02(7) + " : "
        Label8.Text = TInvoices02(26) + " : "
        Label16.Text = TInvoices02(27) + " : "
        Label40.Text = TInvoices02(28) + " : "
        Label39.Text = TInvoices02(30) + " : "
        Label1.Text = TInvoices02(32) + " : "
        Label7.Text = TInvoices02(31) + " : "
        Label4.Text = TInvoices02(3) + " : "
        Label12.Text = TInvoices02(33) + " : "
        Label14.Text = TInvoices02(34)
        SP.Text = TInvoices02(36)
        Audit.Text = TInvoices02(37)
        Send.Text = TInvoices02(38)
        RMoney10.Text = TInvoices02(39)
        TSaleE1.Text = TInvoices02(72)
        TSaleE2.Text = TInvoices02(73)
        EditAC.Text = TInvoices02(46)
        MoveAC.Text = TInvoices02(47)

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
        EditLabel.Text = LCommand(26)
        CmdNew.Text = LCommand(2)
        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)
        CmdPrint.Text = LCommand(16)
        CmdImage.Text = LCommand(65)
        CmdMaster.Text = LCommand(64)
        CmdExp.Text = LCommand(92)
        CmdExp1.Text = LCommand(93)

        ' NewEdit is set last, after every caption has been filled.
        NewEdit = New_Edit(8)
    End Sub
    Private Sub Auto_Size()
        Dim A As Integer
        Read_TInvoices(2)
        ' Top and Left of 20, with Width and Height 40 less than the main window, leave a 20-pixel
        ' margin on each side (for example, a 1000-pixel toolstrip gives a form from 20 to 980).
        Top = 20
        Left = 20
        Get_Fields()
        C_Labels()

        Width = My.Forms.FrmMain.ToolStrip1.Width - 40
        Height = My.Forms.FrmMain.Height - 40
    End Sub
    Private Sub Me_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' Any statement that raises an error is skipped, and the handler goes on to the next one.
        On Error Resume Next
        Dim A As Integer
        ' A is the width GroupBox2 has beyond 713 pixels; it is negative when the box is narrower,
        ' which moves the controls left of their base positions.
        A = GroupBox2.Width - 713
        ' Each control is reset to a fixed base position before the offset is added, so repeated
        ' SizeChanged events do not build up shifts.
        Label39.Left = 417
        SolM.Left = 280
        Label7.Left = 417
        TPay.Left = 280

        Label4.Left = 198
        SSend.Left = 117
        Label12.Left = 198
        PayTime.Left = 145
        Label14.Left = 117

        ' The right-hand group moves by two thirds of A and the middle group by one third. With a
        ' width of 1013, A is 300, so Label39 goes to 417+200=617 and Label4 to 198+100=298. "/"
        ' gives a fractional result, which is rounded when stored in Left.
        Label39.Left = Label39.Left + A / 3 * 2
        SolM.Left = SolM.Left + A / 3 * 2
        Label7.Left = Label7.Left + A / 3 * 2
        TPay.Left = TPay.Left + A / 3 * 2

        Label4.Left = Label4.Left + A / 3
        SSend.Left = SSend.Left + A / 3
        Label12.Left = Label12.Left + A / 3
        PayTime.Left = PayTime.Left + A / 3
        Label14.Left = Label14.Left + A / 3
    End Sub
    Private Sub DG_Size(ByVal Index As Integer)
        ' A column index the grid lacks makes only that statement fail; configuration goes on with
        ' the next one.
        On Error Resume Next
        Dim A As Integer
        If Index = 1 Then
            With DG1
                CCel_Size(DG1, Width_List)
                For A = 0 To Caption_List.Items.Count - 1
                    .Columns(A).HeaderText = Caption_List.Items(A)
                    ' Serial_List stores 1-based positions, while DisplayIndex is 0-based, hence
                    ' the subtraction; entry A of each list applies to column A.
                    .Columns(A).DisplayIndex = Serial_List.Items(A) - 1
                Next
                .Columns(13).DefaultCellStyle.Format = Users_Format
                .Columns(14).DefaultCellStyle.Format = Users_Format
                .Columns(15).DefaultCellStyle.Format = Users_Format
                .Columns(20).HeaderText = TInvoices02(69)
                .Columns(24).HeaderText = TInvoices02(70)

                ' When Users_Check(11) is False, column 24 is shown at 55 pixels directly after
                ' column 7, and column 7's text is aligned to the left.
                If Not Users_Check(11) Then
                    .Columns(24).Width = 55
                    .Columns(24).Visible = True
                    .Columns(24).DisplayIndex = .Columns(7).DisplayIndex + 1
                    .Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End If
                .Columns(20).Visible = Inv_Rec.Check(10)
                ' These checks can only hide columns 12 to 14 while TSaleE2 is checked; a column
                ' that is already hidden is never made visible here.
                If .Columns(12).Visible Then .Columns(12).Visible = Not TSaleE2.Checked
                If .Columns(13).Visible Then .Columns(13).Visible = Not TSaleE2.Checked
                If .Columns(14).Visible Then .Columns(14).Visible = Not TSaleE2.Checked
                ' Column 20 takes whatever width the other columns leave.
                .Columns(20).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With
        ElseIf Index = 2 Then
            With DG2
                ' Headers for columns 0 to 9 come from LVoucher entries 91 to 100 in order.
                For A = 0 To 9
                    .Columns(A).HeaderText = LVoucher(91 + A)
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
                ' Column 10 is always hidden. Columns 4 and 5 depend on Users_Check(30), columns 7
                ' and 8 on Users_Check(13), and column 9 on Users_Check(31).
                .Columns(10).Visible = False
                If Users_Check(30) = False Then .Columns(4).Visible = False
                If Users_Check(30) = False Then .Columns(5).Visible = False

                If Users_Check(13) = False Then .Columns(7).Visible = False
                If Users_Check(13) = False Then .Columns(8).Visible = False
                If Users_Check(31) = False Then .Columns(9).Visible = False

                ' Column 6 fills the remaining width; any Index other than 1 or 2 leaves both
                ' grids untouched.
                .Columns(6).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With
        End If
    End Sub
End Class
