' Sets up the invoice form's captions, tooltips, layout and grid look. Auto_Size reads invoice
' text, has Get_Fields copy Inv_Rec's column settings into Width_List, Caption_List and
' Serial_List, has C_Labels fill captions, and then sizes the form against FrmMain. DG_Size later
' applies those three lists to DG1 and sets DG2's headers and visibility from user checks.
' Me_SizeChanged spreads the footer controls across GroupBox2, and Colors_DG styles one DG1 row
' per call.
Imports System.Data.SqlClient
Imports Newtonsoft.Json
Imports Analog

Partial Public Class FrmVELLANO11
    Inherits System.Windows.Forms.Form

    Private Shared ReadOnly RowFontBold As New Font("Tahoma", 9, FontStyle.Bold)
    Private Shared ReadOnly RowFontRegular As New Font("Tahoma", 9, FontStyle.Regular)

    Private Sub C_Labels()
        Label22.Text = TInvoices01(35)
        ' Label11's caption follows Inv_Rec.TableType: 0, 1 and 2 each pick a different
        ' TInvoices01 entry, and any other value leaves the label as it was.
        Label3.Text = TInvoices01(8) & " : " : Label2.Text = TInvoices01(22) & " : " : If Inv_Rec.TableType = 0 Then Label11.Text = TInvoices01(23) & " : " Else If Inv_Rec.TableType = 1 Then Label11.Text = TInvoices01(4) & " : " Else If Inv_Rec.TableType = 2 Then Label11.Text = TInvoices01(24) & " : "
        Label9.Text = TInvoices01(5) & " : " : Label6.Text = TInvoices01(25) & " : " : Label5.Text = TInvoices01(7) & " : " : Label8.Text = TInvoices01(26) & " : " : Label16.Text = TInvoices01(27) & " : "
        Label40.Text = TInvoices01(28) & " : " : Label39.Text = TInvoices01(30) & " : " : Label1.Text = TInvoices01(32) & " : " : Label7.Text = TInvoices01(31) & " : " : Label4.Text = TInvoices01(3) & " : " : Label12.Text = TInvoices01(33) & " : " : Label14.Text = TInvoices01(34)
        SP.Text = TInvoices01(36) : Audit.Text = TInvoices01(37) : Send.Text = TInvoices01(38) : RMoney10.Text = TInvoices01(39) : TSaleE1.Text = TInvoices01(74) : TSaleE2.Text = TInvoices01(75)
        EditAC.Text = TInvoices01(46) : MoveAC.Text = TInvoices01(47) : TabPage1.Text = " " & TInvoices01(63) & " " : TabPage2.Text = " " & TInvoices01(64) & " "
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

        Label10.Text = TInvoices01(56) & " : " : Label20.Text = TInvoices01(57) & " : " : Label24.Text = TInvoices01(58) & " : " : Label19.Text = TInvoices01(59) & " : "
        Label21.Text = TInvoices01(60) & " : " : Label15.Text = TInvoices01(61) & " : "
        Label18.Text = TInvoices01(9) & " : " : Label17.Text = TInvoices01(6) & " : "
        EditLabel.Text = LCommand(26)
        CmdNew.Text = LCommand(2) : CmdSave.Text = LCommand(3) : CmdExit.Text = LCommand(1) : CmdPrint.Text = LCommand(16) : CmdImage.Text = LCommand(65) : CmdMaster.Text = LCommand(64) : CmdExp.Text = LCommand(92) : CmdExp1.Text = LCommand(93) : CmdBillPrint.Text = LCommand(94) : CmdPart.Text = LCommand(95)

        NewEdit = New_Edit(9)
    End Sub
    Private Sub Auto_Size()
        ' Read_TInvoices(1) runs before C_Labels reads TInvoices01 entries. Get_Fields fills the
        ' lists that DG_Size uses later. The form ends up 40 pixels narrower than FrmMain's tool
        ' strip and 40 pixels shorter than FrmMain.
        Read_TInvoices(1)
        Me.Top = 20 : Me.Left = 20
        Get_Fields()
        C_Labels()
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
    End Sub

    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' A statement that fails is skipped, and the remaining positions are still set.
        On Error Resume Next
        ' XX is how much wider than 783 GroupBox2 is. Each control is reset to its base position
        ' before it is shifted, so repeated resizes don't pile up. The first group moves by a
        ' third of XX and the second by two thirds. For a width of 1083, XX is 300, so SolM goes
        ' from 332 to 432 and SSend from 573 to 773. A narrower box moves them left.
        Dim XX As Integer = GroupBox2.Width - 783
        Label39.Left = 420 - 187 : SolM.Left = 332
        Label7.Left = 420 - 187 : TPay.Left = 332
        Label4.Left = 468 : SSend.Left = 573 : Label12.Left = 468 : PayTime.Left = 573 : Label14.Left = 420 + 207
        Label39.Left += XX / 3
        SolM.Left += XX / 3
        Label7.Left += XX / 3
        TPay.Left += XX / 3
        Label4.Left += XX / 3 * 2
        SSend.Left += XX / 3 * 2
        Label12.Left += XX / 3 * 2
        PayTime.Left += XX / 3 * 2
        Label14.Left += XX / 3 * 2
    End Sub

    Private Sub Colors_DG(XX As Integer)
        ' And binds tighter than Or. So the row turns red when cell 8 is zero, or when cell 22 is
        ' at least cell 11 and cell 23 isn't "G". Val reads blank text as 0.
        If Val(DG1.Rows(XX).Cells(22).Value) >= Val(DG1.Rows(XX).Cells(11).Value) And DG1.Rows(XX).Cells(23).Value <> "G" Or Val(DG1.Rows(XX).Cells(8).Value) = 0 Then
            DG1.Rows(XX).DefaultCellStyle.BackColor = Color.Red
        Else
            ' Even rows use Color1 and odd rows use Color2. Each string holds red, green and blue
            ' as three digits at characters 0-2, 5-7 and 10-12, so 255, 128 and 000 there give
            ' RGB(255, 128, 0).
            If XX Mod 2 = 0 Then DG1.Rows(XX).DefaultCellStyle.BackColor = Color.FromArgb(CInt(Inv_Rec.Color1.Substring(0, 3)), CInt(Inv_Rec.Color1.Substring(5, 3)), CInt(Inv_Rec.Color1.Substring(10, 3))) Else DG1.Rows(XX).DefaultCellStyle.BackColor = Color.FromArgb(CInt(Inv_Rec.Color2.Substring(0, 3)), CInt(Inv_Rec.Color2.Substring(5, 3)), CInt(Inv_Rec.Color2.Substring(10, 3)))
        End If
        ' Rows marked "G" in cell 23 are drawn bold and all others regular. The two fonts are
        ' created once and shared by every call.
        If DG1.Item(23, XX).Value = "G" Then DG1.Rows(XX).DefaultCellStyle.Font = RowFontBold Else DG1.Rows(XX).DefaultCellStyle.Font = RowFontRegular
    End Sub

    Private Sub DG_Size(Index As Integer)
        On Error Resume Next
        If Index = 1 Then
            With DG1
                ' Serial_List holds 1-based positions, so a serial of 3 becomes display index 2.
                CCel_Size(DG1, Width_List)
                For I As Integer = 0 To Caption_List.Items.Count - 1
                    .Columns(I).HeaderText = Caption_List.Items(I)
                    .Columns(I).DisplayIndex = CInt(Serial_List.Items(I)) - 1
                Next
                .Columns(13).DefaultCellStyle.Format = Users_Format
                .Columns(14).DefaultCellStyle.Format = Users_Format
                .Columns(15).DefaultCellStyle.Format = Users_Format
                .Columns(20).HeaderText = TInvoices01(69)
                .Columns(24).HeaderText = TInvoices01(70)
                ' Without user check 11, column 24 appears 55 pixels wide right after column 7,
                ' and column 7 aligns left.
                If Not Users_Check(11) Then
                    .Columns(24).Width = 55 : .Columns(24).Visible = True : .Columns(24).DisplayIndex = .Columns(7).DisplayIndex + 1 : .Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End If
                .Columns(20).Visible = Inv_Rec.Check(10)
                ' A checked TSaleE2 hides columns 12 to 14. Only visible columns are tested, so
                ' this never shows a hidden one.
                If .Columns(12).Visible Then .Columns(12).Visible = Not TSaleE2.Checked
                If .Columns(13).Visible Then .Columns(13).Visible = Not TSaleE2.Checked
                If .Columns(14).Visible Then .Columns(14).Visible = Not TSaleE2.Checked
                .Columns(20).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With
        ElseIf Index = 2 Then
            With DG2
                ' DG2's first ten headers take LVoucher entries 91 to 100. An Index other than 1
                ' or 2 changes nothing.
                For I As Integer = 0 To 9
                    .Columns(I).HeaderText = LVoucher(91 + I)
                Next
                .Columns(0).DefaultCellStyle.Format = Users_Format
                .Columns(1).DefaultCellStyle.Format = Users_Format
                .Columns(0).Width = 90 : .Columns(1).Width = 90 : .Columns(2).Width = 90 : .Columns(3).Width = 180 : .Columns(4).Width = 90 : .Columns(5).Width = 150 : .Columns(7).Width = 90 : .Columns(8).Width = 60 : .Columns(9).Width = 90
                .Columns(10).Visible = False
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
        Dim XX As Integer
        Width_List.Items.Clear() : Serial_List.Items.Clear() : Caption_List.Items.Clear()
        ' The loop stops one short of ItemsText's last element, so 26 texts give 25 columns, and
        ' an empty array adds none. ItemsWidth and ItemsSerial must have at least that many
        ' entries.
        For XX = 0 To Inv_Rec.ItemsText.Length - 2
            Width_List.Items.Add(Inv_Rec.ItemsWidth(XX))
            Caption_List.Items.Add(Inv_Rec.ItemsText(XX))
            Serial_List.Items.Add(Inv_Rec.ItemsSerial(XX))
        Next

    End Sub

End Class
