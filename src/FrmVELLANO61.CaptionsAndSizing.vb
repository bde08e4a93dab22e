' Sets the captions, tooltips and layout of an invoice-style form and its two grids. Auto_Size
' loads the text table with Read_TInvoices(8). It then copies column definitions from Sum_Rec into
' three list controls with Get_Fields, applies captions with C_Labels, and sizes the form against
' FrmMain. DG_Size(1) later reads those same three lists to set DG1's widths, headers and column
' order, so Get_Fields has to run before it. The resize handler keeps the payment controls centred
' inside GroupBox2.
Imports ACCOUNT.MdlConnection
Imports ACCOUNT.MdlPayment
Imports ACCOUNT.MdlGeneral
Imports ACCOUNT.My.Resources
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports ACCOUNT.Module08
Imports System.Drawing.Printing
Imports Newtonsoft.Json
Imports System.Net.Http
Imports System.Text.Json
Imports System.Text.Json.Serialization
Imports RestSharp
Imports ZXing
Imports System.Drawing.Imaging

Partial Public Class FrmVELLANO61
    Inherits System.Windows.Forms.Form

#Region "Labels"

    ''' <summary>
    ''' Every caption is an index into TInvoices08 or LCommand, so those tables must be filled
    ''' before this runs. Label11 takes one of three texts depending on Sum_Rec.TableType 0, 1 or 2;
    ''' any other value leaves its text unchanged.
    ''' </summary>
    Private Sub C_Labels()
        Label22.Text = TInvoices08(33)
        Label3.Text = TInvoices08(7) & " : "
        Label2.Text = TInvoices08(21) & " : "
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
        ToolTip1.SetToolTip(SolNet, TInvoices08(20))
        ToolTip1.SetToolTip(Total, TInvoices08(37))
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
        ' Label18.Tag records which text index was applied, 8 or 63. For CodeInv values outside 23
        ' to 26, neither its Tag nor its Text is set here.
        If CodeInv = 24 Or CodeInv = 26 Then
            Label18.Tag = 8
            Label18.Text = TInvoices08(8) & " : "
        ElseIf CodeInv = 23 Or CodeInv = 25 Then
            Label18.Tag = 63
            Label18.Text = TInvoices08(63) & " : "
        End If
        Label17.Text = TInvoices08(5) & " : "
        EditLabel.Text = LCommand(26)
        CmdNew.Text = LCommand(2)
        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)
        CmdPrint.Text = LCommand(16)
        CmdImage.Text = LCommand(65)
        CmdMaster.Text = LCommand(64)
        CmdExp.Text = LCommand(92)
        CmdExp1.Text = LCommand(93)
        CmdPart.Text = LCommand(95)
        NewEdit = New_Edit(13)
    End Sub

#End Region

#Region "Size"


    ''' <summary>
    ''' Read_TInvoices(8) must come before C_Labels, because the captions read the table it fills.
    ''' Width and Height are set last, so the SizeChanged handler sees the final size.
    ''' </summary>
    Private Sub Auto_Size()
        Read_TInvoices(8)
        Me.Top = 20
        Me.Left = 20
        Get_Fields()
        C_Labels()
        ' Together with the 20-pixel Top and Left above, this leaves about a 20-pixel margin
        ' between this form and the edges of the main form.
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
    End Sub

    ''' <summary>
    ''' Any error is skipped and execution continues at the next statement, so a failing step leaves
    ''' the remaining positions applied.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        Dim W1 As Integer
        ' W1 is how far GroupBox2 is wider than 783 pixels. The controls are reset to fixed
        ' positions first and then shifted by W1/2, so repeated resizes do not add up. For a width
        ' of 983, W1 is 200 and TPay.Left becomes 398 + 100 = 498.
        W1 = GroupBox2.Width - 783
        PayTime.Left = 398
        TPay.Left = 398
        Label14.Left = 508
        Label7.Left = 284
        Label12.Left = 284
        TPay.Left += W1 / 2
        Label7.Left += W1 / 2
        Label12.Left += W1 / 2
        PayTime.Left += W1 / 2
        Label14.Left += W1 / 2
    End Sub

    ''' <summary>
    ''' Index 1 configures DG1 and index 2 configures DG2; any other value does nothing.
    ''' </summary>
    Private Sub DG_Size(Index As Integer)
        On Error Resume Next
        If Index = 1 Then
            With DG1
                CCel_Size(DG1, Width_List)
                ' Serial_List holds 1-based positions, so a serial of 3 places the column at
                ' DisplayIndex 2. The three lists are expected to line up index by index with
                ' DG1's columns.
                For I As Integer = 0 To Caption_List.Items.Count - 1
                    .Columns(I).HeaderText = Caption_List.Items.Item(I)
                    .Columns(I).DisplayIndex = Serial_List.Items.Item(I) - 1
                Next
                .Columns(7).DefaultCellStyle.Format = Users_Format
                .Columns(8).DefaultCellStyle.Format = Users_Format
                .Columns(9).DefaultCellStyle.Format = Users_Format

                ' Columns 6 to 8 are hidden while TSaleE2 is checked. A column that is already
                ' hidden is never made visible here.
                If .Columns(6).Visible = True Then .Columns(6).Visible = Not TSaleE2.Checked

                If .Columns(7).Visible = True Then .Columns(7).Visible = Not TSaleE2.Checked

                If .Columns(8).Visible = True Then .Columns(8).Visible = Not TSaleE2.Checked

            End With
        ElseIf Index = 2 Then
            With DG2
                ' Headers come from LVoucher(91) to LVoucher(100). Column 10 is hidden, and column
                ' 6 fills whatever width the fixed columns leave.
                For I As Integer = 0 To 9
                    .Columns(I).HeaderText = LVoucher(91 + I)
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

                ' Columns are hidden by the user's rights: right 30 governs columns 4 and 5, right
                ' 13 governs columns 7 and 8, and right 31 governs column 9.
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
        ' The lists are cleared first, so repeated calls do not duplicate entries.
        Width_List.Items.Clear()
        Serial_List.Items.Clear()
        Caption_List.Items.Clear()
        ' The loop stops at Length - 2, so the last entry of ItemsText is not copied, and a
        ' one-element array copies nothing. ItemsWidth and ItemsSerial need at least as many
        ' entries as the loop reads.
        For I As Integer = 0 To Sum_Rec.ItemsText.Length - 2
            Width_List.Items.Add(Sum_Rec.ItemsWidth(I))
            Caption_List.Items.Add(Sum_Rec.ItemsText(I))
            Serial_List.Items.Add(Sum_Rec.ItemsSerial(I))
        Next
    End Sub
#End Region


End Class
