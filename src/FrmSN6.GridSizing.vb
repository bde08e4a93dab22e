' Fits the form to the main window and sizes its two grids. Auto_Size first fills the field,
' caption and width lists through Get_Fields. It then stretches the form and shifts or widens each
' control by the change in form size. DG_Size applies column widths: grid 1 takes them from
' Width_List, filled earlier by Get_Fields, and grid 2 uses fixed values. Every routine uses On
' Error Resume Next, so a failing line is skipped and the next one still runs.
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports System
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class FrmSN6
    Inherits System.Windows.Forms.Form

    Private Sub Auto_Size()
        On Error Resume Next
        Call Get_Fields()
        Me.Top = 20
        Me.Left = 20
        Dim Wid, Hei As Integer
        ' The old size is saved so that, after resizing, Wid and Hei hold only the growth. For
        ' example, a form 800 wide beside a 1240 wide tool strip becomes 1200, so Wid is 400.
        Wid = Me.Width : Hei = Me.Height
        Me.Width = FrmMain.ToolStrip1.Width - 40 : Me.Height = FrmMain.Height - 40
        Hei = Me.Height - Hei : Wid = Me.Width - Wid
        ' Controls anchored to the right are moved by Wid, and stretchable ones are widened by it.
        ' Lower controls are moved or enlarged by Hei.
        GroupBox2.Width = GroupBox2.Width + Wid
        GroupBox3.Width = GroupBox3.Width + Wid
        '================================================
        GroupBox3.Top = GroupBox3.Top + Hei
        '================================================

        Label11.Left = Label11.Left + Wid
        SCode.Left = SCode.Left + Wid
        Label5.Left = Label5.Left + Wid
        SName.Width = SName.Width + Wid
        Label9.Left = Label9.Left + Wid
        CCode.Left = CCode.Left + Wid
        Label8.Left = Label8.Left + Wid
        Customer.Width = Customer.Width + Wid
        'tab
        TabControl1.Width = TabControl1.Width + Wid
        TabControl1.Height = TabControl1.Height + Hei

        DG1.Width = DG1.Width + Wid
        DG1.Height = DG1.Height + Hei

        CmdFields.Top = CmdFields.Top + Hei
        CmdXls.Top = CmdXls.Top + Hei
        CmdXls1.Top = CmdXls1.Top + Hei
        CmdQty.Top = CmdQty.Top + Hei
        CmdFind.Top = CmdFind.Top + Hei
        CmdCMoney.Top = CmdCMoney.Top + Hei
        CmdDel.Top = CmdDel.Top + Hei
        CmdPast.Top = CmdPast.Top + Hei
        CmdCut.Top = CmdCut.Top + Hei
        CmdCopy.Top = CmdCopy.Top + Hei
        CmdInsert.Top = CmdInsert.Top + Hei
        CmdCDiscount.Top = CmdCDiscount.Top + Hei
        Total.Top = Total.Top + Hei
        SumNum.Top = SumNum.Top + Hei
        Total.Left = Total.Left + Wid
        SumNum.Left = SumNum.Left + Wid
        DG2.Width = DG2.Width + Wid
        DG2.Height = DG2.Height + Hei

        Betwen.Top = Betwen.Top + Hei
        Maden.Top = Maden.Top + Hei
        Daen.Top = Daen.Top + Hei
        Betwen.Left = Betwen.Left + Wid
        Maden.Left = Maden.Left + Wid
        Daen.Left = Daen.Left + Wid
        Label20.Left = Label20.Left + Wid
        SolH.Left = SolH.Left + Wid
        Label24.Left = Label24.Left + Wid
        SolD.Left = SolD.Left + Wid
        Label18.Left = Label18.Left + Wid
        SalesMan.Width = SalesMan.Width + Wid
        Label17.Left = Label17.Left + Wid
        Note.Width = Note.Width + Wid
        '====================================
        CmdPrint.Top = CmdPrint.Top + Hei
        CmdNew.Top = CmdNew.Top + Hei
        CmdSave.Top = CmdSave.Top + Hei
        CmdMaster.Top = CmdMaster.Top + Hei
        CmdExit.Top = CmdExit.Top + Hei

        CmdPrint.Left = CmdPrint.Left + Wid
        CmdSave.Left = CmdSave.Left + Wid
        CmdMaster.Left = CmdMaster.Left + Wid
        CmdNew.Left = CmdNew.Left + Wid
    End Sub
    Private Sub DG_Size(ByVal Index As Integer)
        On Error Resume Next
        ' Index 1 needs Width_List to be filled first. It reads items 0 to 4 by position, so their
        ' order must match DG1's columns.
        If Index = 1 Then
            With DG1
                .Columns(0).Width = Width_List.Items(0)
                ' A stored width of 1 for column 1 means it should fill the remaining space
                ' instead of taking a fixed width.
                If Width_List.Items.Count > 1 AndAlso Width_List.Items(1) = 1 Then
                    .Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                Else
                    .Columns(1).Width = Width_List.Items(1)
                End If
                .Columns(2).Width = Width_List.Items(2)
                .Columns(3).Width = Width_List.Items(3)
                .Columns(4).Width = Width_List.Items(4)
            End With
        ElseIf Index = 2 Then
            With DG2
                .Columns(0).Width = 100
                .Columns(1).Width = 100
                .Columns(2).Width = 90
                .Columns(3).Width = 180
                .Columns(6).Width = 100
                .Columns(7).Width = 55
                .Columns(7).Width = 60
                '==================================
                .Columns(5).Visible = False
                .Columns(8).Visible = False
                .Columns(9).Visible = False
                '===================================
                .Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With
        End If
    End Sub
    Private Sub Get_Fields()
        On Error Resume Next
        ' The four lists are cleared before they are loaded, so repeated calls don't add duplicate
        ' entries. Without this, the indexes used in DG_Size would point at stale widths.
        Field_List.Items.Clear() : Width_List.Items.Clear()
        Caption1_List.Items.Clear() : Caption2_List.Items.Clear()
        Read_Records("", Field_List, Caption1_List, Caption2_List, Width_List, 11)
    End Sub
End Class
