' Sets the form's display text from the TVoucher03 and LCommand arrays: C_Labels fills the
' caption, labels, tab pages, buttons and tooltips, and DG_Size sets the grid's column headers and
' widths.
Imports System.Data.OleDb
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Data.SqlClient
Imports System.Drawing.Printing


Partial Public Class FrmQNE3
    Inherits System.Windows.Forms.Form


    Private Sub C_Labels()
        ' Read_TAdditional(9) runs before any TVoucher03 entry is read below.
        Call Read_TAdditional(9)
        Me.Text = TVoucher03(21) & " ..."
        ' Field labels get a trailing " : " so they read as "name : value"; tab captions further
        ' down get a space on each side instead.
        Label1.Text = TVoucher03(22) & " : "
        Label2.Text = TVoucher03(3) & " : "
        Label5.Text = TVoucher03(9) & " : "
        Label4.Text = TVoucher03(24) & " : "
        Label6.Text = TVoucher03(25) & " : "
        Label16.Text = TVoucher03(7) & " : "
        SP.Text = TVoucher03(26)
        Audit.Text = TVoucher03(27)
        Send.Text = TVoucher03(28)
        EditAC.Text = TVoucher03(36)
        MoveAC.Text = TVoucher03(37)
        TabPage1.Text = " " & TVoucher03(29) & " "
        TabPage3.Text = " " & TVoucher03(30) & " "
        TabPage2.Text = " " & TVoucher03(53) & " "
        Label8.Text = TVoucher03(31) & " : "
        Label3.Text = TVoucher03(8) & " : "
        Label10.Text = TVoucher03(50) & " : "
        Label11.Text = TVoucher03(5) & " : "
        Label7.Text = TVoucher03(32) & " : "
        Label24.Text = TVoucher03(6) & " : "
        Label15.Text = TVoucher03(33) & " : "
        Label17.Text = TVoucher03(34) & " : "
        Label20.Text = TVoucher03(11) & " : "
        Label21.Text = TVoucher03(35) & " : "
        Label18.Text = TVoucher03(12) & " : "
        Label22.Text = TVoucher03(54) & " : "
        Label25.Text = TVoucher03(55) & " : "
        Label28.Text = TVoucher03(56) & " : "


        ' The edit buttons show their names only as tooltips, taken from LCommand entries 55 to
        ' 59.
        ToolTip1.SetToolTip(CmdInsert, LCommand(55))
        ToolTip1.SetToolTip(CmdCopy, LCommand(56))
        ToolTip1.SetToolTip(CmdCut, LCommand(57))
        ToolTip1.SetToolTip(CmdPast, LCommand(58))
        ToolTip1.SetToolTip(CmdDel, LCommand(59))


        ToolTip1.SetToolTip(SPaid, TVoucher03(49))
        ToolTip1.SetToolTip(Label5, TVoucher03(23))

        EditLabel.Text = LCommand(26)
        CmdNew.Text = LCommand(2)
        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)
        CmdPrint.Text = LCommand(16)
        CmdImage.Text = LCommand(65)
        CmdMaster.Text = LCommand(64)

        ' NewEdit is set last, after every caption has been assigned.
        NewEdit = New_Edit(12)
    End Sub

    Private Sub DG_Size()
        ' With Resume Next, a failing statement is skipped and the rest still run, for example a
        ' missing column index when DG has fewer than five columns.
        On Error Resume Next
        With DG

            .Columns(0).HeaderText = TVoucher03(44)
            .Columns(1).HeaderText = TVoucher03(45)



            .Columns(2).HeaderText = TVoucher03(46)
            .Columns(3).HeaderText = TVoucher03(47)
            .Columns(4).HeaderText = TVoucher03(48)


            ' The first four columns are fixed at 90 pixels each, and column 4 takes the remaining
            ' width, so it stretches as the grid resizes.
            .Columns(0).Width = 90
            .Columns(1).Width = 90
            .Columns(2).Width = 90
            .Columns(3).Width = 90
            .Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        End With
    End Sub


End Class
