' Fills the form's captions and tooltips from the TInvoices08 and LCommand text arrays, sizes the
' form against FrmMain and lays out two grids. Auto_Size sets the startup order:
' Read_TInvoices(8), then Get_Fields copies Sum_Rec's column widths, captions and serials into
' three parallel list boxes, then C_Labels sets the texts. DG_Size later reads those lists to
' title and order DG1's columns, while DG2 gets fixed widths and hides columns according to user
' checks. The SizeChanged handler re-centres the payment controls against GroupBox2's 606-pixel
' baseline.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports Newtonsoft.Json
Imports System.Data.SQLite
Partial Public Class FrmSNA61
    Inherits System.Windows.Forms.Form

    Private Sub C_Labels()
        Label22.Text = TInvoices08(33)
        Label3.Text = TInvoices08(7) & " : " : Label2.Text = TInvoices08(21) & " : "
        ' Label11's caption follows Sum_Rec.TableType, and any value other than 0, 1 or 2 leaves
        ' its designer text.
        If Sum_Rec.TableType = 0 Then
            Label11.Text = TInvoices08(22) & " : "
        ElseIf Sum_Rec.TableType = 1 Then
            Label11.Text = TInvoices08(3) & " : "
        ElseIf Sum_Rec.TableType = 2 Then
            Label11.Text = TInvoices08(23) & " : "
        End If
        Label9.Text = TInvoices08(4) & " : "
        Label6.Text = TInvoices08(24) & " : "
        Label5.Text = TInvoices08(6) & " : "
        Label8.Text = TInvoices08(25) & " : "
        Label16.Text = TInvoices08(26) & " : "
        Label40.Text = TInvoices08(27) & " : "
        Label39.Text = TInvoices08(29) & " : "
        Label7.Text = TInvoices08(30) & " : "
        Label12.Text = TInvoices08(31) & " : "
        Label14.Text = TInvoices08(32)
        SP.Text = TInvoices08(34)
        Audit.Text = TInvoices08(35)
        RMoney10.Text = TInvoices08(36)
        TSaleE1.Text = TInvoices08(64)
        TSaleE2.Text = TInvoices08(65)
        EditAC.Text = TInvoices08(41)
        MoveAC.Text = TInvoices08(42)
        TabPage1.Text = " " & TInvoices08(56) & " "
        TabPage2.Text = " " & TInvoices08(57) & " "

        ' Control ToolTip
        ToolTip1.SetToolTip(CmdInsert, LCommand(55))
        ToolTip1.SetToolTip(CmdCopy, LCommand(56))
        ToolTip1.SetToolTip(CmdCut, LCommand(57))
        ToolTip1.SetToolTip(CmdPast, LCommand(58))
        ToolTip1.SetToolTip(CmdDel, LCommand(59))
        ToolTip1.SetToolTip(CmdFind, LCommand(60))
        ToolTip1.SetToolTip(CmdCMoney, LCommand(110))
        ToolTip1.SetToolTip(CmdQty, LCommand(89))
        ToolTip1.SetToolTip(CmdCDiscount, LCommand(109))
        ToolTip1.SetToolTip(CmdXls, LCommand(61))
        ToolTip1.SetToolTip(CmdXls1, LCommand(62))
        ToolTip1.SetToolTip(CmdFields, LCommand(63))
        ToolTip1.SetToolTip(CmdRef, LCommand(108))
        ToolTip1.SetToolTip(Label40, TInvoices08(28))
        ToolTip1.SetToolTip(Label21, TInvoices08(55))
        ToolTip1.SetToolTip(SolNet, TInvoices08(20)) : ToolTip1.SetToolTip(Total, TInvoices08(37))
        ToolTip1.SetToolTip(SumNum, TInvoices08(38))
        ToolTip1.SetToolTip(SumLines, TInvoices08(39))
        ToolTip1.SetToolTip(MVAT, TInvoices08(40))
        ToolTip1.SetToolTip(Maden, TInvoices08(58))
        ToolTip1.SetToolTip(Daen, TInvoices08(59))
        ToolTip1.SetToolTip(Betwen, TInvoices08(60))
        Label10.Text = TInvoices08(49) & " : "
        Label20.Text = TInvoices08(50) & " : "
        Label24.Text = TInvoices08(51) & " : "
        Label19.Text = TInvoices08(52) & " : "
        Label21.Text = TInvoices08(53) & " : "
        Label15.Text = TInvoices08(54) & " : "
        ' Label18.Tag records which TInvoices08 index supplied the caption (8 or 63). For a
        ' CodeInv outside 23 to 26, both Tag and text stay unchanged.
        If CodeInv = 24 Or CodeInv = 26 Then
            Label18.Tag = 8
            Label18.Text = TInvoices08(8) & " : "
        ElseIf CodeInv = 23 Or CodeInv = 25 Then
            Label18.Tag = 63
            Label18.Text = TInvoices08(63) & " : "
        End If

        Label17.Text = TInvoices08(5) & " : "

        EditLabel.Text = LCommand(26)
        CmdNew.Text = LCommand(2) : CmdSave.Text = LCommand(3) : CmdExit.Text = LCommand(1)
        CmdPrint.Text = LCommand(16) : CmdImage.Text = LCommand(65) : CmdMaster.Text = LCommand(64)
        CmdExp.Text = LCommand(92) : CmdExp1.Text = LCommand(93) : CmdPart.Text = LCommand(95)

        NewEdit = New_Edit(13)
    End Sub
    Private Sub Auto_Size()
        ' TInvoices text set 8 is read before C_Labels uses TInvoices08. Get_Fields also runs
        ' here, so the column lists are filled before DG_Size needs them.
        Read_TInvoices(8)
        Top = 20 : Left = 20
        Get_Fields() : C_Labels()
        ' Leaves a 20-pixel margin: with a 1000-pixel toolstrip the form is 960 wide at Left 20,
        ' so it ends at 980.
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40
    End Sub

    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        ' Positions are reset to fixed bases before shifting, so repeated resizes don't
        ' accumulate. For example, GroupBox2 at 806 gives a Dif_W of 200, which moves TPay to 248,
        ' PayTime to 275, and Label7 and Label12 to 385. A narrower box gives a negative shift.
        ' Dif_W / 2 is a Double rounded into Left, so an odd difference of 3 shifts by 2.
        Dim Dif_W As Integer = GroupBox2.Width - 606
        '---
        PayTime.Left = 175 : TPay.Left = 148 : Label14.Left = 150
        Label7.Left = 285 : Label12.Left = 285
        TPay.Left += Dif_W / 2 : Label7.Left += Dif_W / 2 : Label12.Left += Dif_W / 2
        PayTime.Left += Dif_W / 2 : Label14.Left += Dif_W / 2
    End Sub
    Private Sub DG_Size(ByVal Index As Integer)
        On Error Resume Next
        If Index = 1 Then
            With DG1
                ' Caption_List and Serial_List match DG1's columns by index. Serials are 1-based,
                ' hence the minus one. Under On Error Resume Next, any out-of-range column is
                ' skipped silently.
                CCel_Size(DG1, Width_List)
                For I = 0 To Caption_List.Items.Count - 1
                    .Columns(I).HeaderText = Caption_List.Items(I)
                    .Columns(I).DisplayIndex = Serial_List.Items(I) - 1
                Next
                .Columns(7).DefaultCellStyle.Format = Users_Format
                .Columns(8).DefaultCellStyle.Format = Users_Format
                .Columns(9).DefaultCellStyle.Format = Users_Format
                ' Columns 6 to 8 can only be hidden here when TSaleE2 is checked and are never
                ' re-shown, because each assignment runs only while its column is visible.
                If .Columns(6).Visible = True Then .Columns(6).Visible = Not TSaleE2.Checked
                If .Columns(7).Visible = True Then .Columns(7).Visible = Not TSaleE2.Checked
                If .Columns(8).Visible = True Then .Columns(8).Visible = Not TSaleE2.Checked
            End With
        ElseIf Index = 2 Then
            With DG2
                ' Headers come from LVoucher(91) to LVoucher(100). Column 10 stays hidden and
                ' column 6 absorbs the leftover width.
                For I = 0 To 9
                    .Columns(I).HeaderText = LVoucher(91 + I)
                Next I
                .Columns(0).DefaultCellStyle.Format = Users_Format
                .Columns(1).DefaultCellStyle.Format = Users_Format
                .Columns(0).Width = 90
                .Columns(1).Width = 90 : .Columns(2).Width = 90
                .Columns(3).Width = 180 : .Columns(4).Width = 90
                .Columns(5).Width = 150 : .Columns(7).Width = 90
                .Columns(8).Width = 60 : .Columns(9).Width = 90
                .Columns(10).Visible = False
                ' When Users_Check(30), (13) or (31) is false, its pair or single column is
                ' hidden.
                If Users_Check(30) = False Then .Columns(4).Visible = False
                If Users_Check(30) = False Then .Columns(5).Visible = False
                If Users_Check(13) = False Then .Columns(7).Visible = False
                If Users_Check(13) = False Then .Columns(8).Visible = False
                If Users_Check(31) = False Then .Columns(9).Visible = False
                .Columns(6).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With
        End If
    End Sub
    Private Sub Get_Fields()
        Width_List.Items.Clear()
        Serial_List.Items.Clear() : Caption_List.Items.Clear()
        ' The upper bound Length - 2 drops the last ItemsText entry, so 12 entries give 11 rows
        ' and an empty array adds none. ItemsWidth and ItemsSerial must be at least that long.
        ' Clearing first keeps repeated calls from duplicating rows.
        For I = 0 To Sum_Rec.ItemsText.Length - 2
            Width_List.Items.Add(Sum_Rec.ItemsWidth(I))
            Caption_List.Items.Add(Sum_Rec.ItemsText(I))
            Serial_List.Items.Add(Sum_Rec.ItemsSerial(I))
        Next
    End Sub


End Class
