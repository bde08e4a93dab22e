' Sets up a voucher entry form: it fills captions, tooltips and button text from the TVoucher05
' and LCommand text arrays, and sizes the form from the main window. It lays out two grids. DG1
' takes its captions, widths and display order from three list boxes that Get_Fields fills. DG2
' uses fixed widths and hides columns by user permission. Read_SNoInv fills two combo lists with
' document numbers taken from ACC_T. Auto_Size calls Read_TVoucher(5) and Get_Fields before
' C_Labels, so those calls run before any text or field list is read.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Partial Public Class FrmQNE6
    Inherits System.Windows.Forms.Form

    Private Sub C_Labels()
        Me.Text = TVoucher05(14) + " ..."
        Label3.Text = TVoucher05(3) + " : " 'رقم المستند
        Label6.Text = TVoucher05(15) + " : " 'كود
        Label11.Text = TVoucher05(16) + " : " 'تاريخ المستند
        Label5.Text = TVoucher05(17) + " : " 'اسـم 1
        Label40.Text = TVoucher05(18) + " : " 'اسـم 2
        Label39.Text = TVoucher05(20) + " : " 'تنفيذي
        Label7.Text = TVoucher05(4) + " : " ' عملة
        Label19.Text = TVoucher05(5) + " : " '  مرجع
        SP.Text = TVoucher05(21) ' بدون تكلفة
        Audit.Text = TVoucher05(22) ' ليس للاستيراد
        Send.Text = TVoucher05(23) ' تم الترحيل
        EditAC.Text = TVoucher05(24) ' تعديل حسابات
        MoveAC.Text = TVoucher05(25) ' ترحيل حسابات

        TabPage1.Text = " " + TVoucher05(30) + " "
        TabPage2.Text = " " + TVoucher05(31) + " "

        ToolTip1.SetToolTip(CmdInsert, LCommand(55))
        ToolTip1.SetToolTip(CmdCopy, LCommand(56))
        ToolTip1.SetToolTip(CmdCut, LCommand(57))
        ToolTip1.SetToolTip(CmdPast, LCommand(58))
        ToolTip1.SetToolTip(CmdDel, LCommand(59))
        ToolTip1.SetToolTip(CmdFind, LCommand(60))
        ToolTip1.SetToolTip(CmdFields, LCommand(63))

        ToolTip1.SetToolTip(Total, TVoucher05(26))
        ToolTip1.SetToolTip(SumNum, TVoucher05(13))
        ToolTip1.SetToolTip(Maden, TVoucher05(27))
        ToolTip1.SetToolTip(Daen, TVoucher05(28))
        ToolTip1.SetToolTip(Betwen, TVoucher05(29))
        ToolTip1.SetToolTip(Label40, TVoucher05(19))

        CmdNew.Text = LCommand(2)
        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)
        CmdPrint.Text = LCommand(16)
        CmdImage.Text = LCommand(65)
        CmdMaster.Text = LCommand(64)
        NewEdit = New_Edit(21)
    End Sub
    ''' <summary>
    ''' Left and top are fixed at 20 pixels. Width is the main toolbar width minus 40 and height is
    ''' the main window height minus 40, which keeps the form inside the main window.
    ''' </summary>
    Private Sub Auto_Size()
        Read_TVoucher(5)
        Me.Top = 20
        Me.Left = 20
        Call Get_Fields()
        C_Labels()
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
    End Sub
    ''' <summary>
    ''' Index 1 lays out DG1 and index 2 lays out DG2; any other value does nothing. On Error Resume
    ''' Next skips a failing column assignment, such as a list holding more items than the grid has
    ''' columns, and the loop goes on.
    ''' </summary>
    Private Sub DG_Size(ByVal Index As Integer)
        On Error Resume Next
        If Index = 1 Then
            CCel_Size(DG1, Width_List)
            For I = 0 To Caption_List.Items.Count - 1
                DG1.Columns(I).HeaderText = Caption_List.Items.Item(I)
                ' The list stores 1-based positions, so a serial of 1 gives display index 0.
                DG1.Columns(I).DisplayIndex = Serial_List.Items.Item(I) - 1
            Next I
        Else
            If Index = 2 Then
                With DG2
                    ' Headers for columns 0 to 9 come from LVoucher(91) to LVoucher(100).
                    For I = 0 To 9
                        .Columns(I).HeaderText = LVoucher(91 + I)
                    Next I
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
                    ' Permission 30 controls columns 4 and 5, permission 13 controls columns 7 and
                    ' 8, and permission 31 controls column 9.
                    If Not Users_Check(30) Then .Columns(4).Visible = False
                    If Not Users_Check(30) Then .Columns(5).Visible = False
                    If Not Users_Check(13) Then .Columns(7).Visible = False
                    If Not Users_Check(13) Then .Columns(8).Visible = False
                    If Not Users_Check(31) Then .Columns(9).Visible = False
                    ' Column 6 takes whatever width the fixed columns leave.
                    .Columns(6).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                End With
            End If
        End If
    End Sub
    Private Sub Get_Fields()
        ' The lists are cleared first so that a second call does not add a second set of entries.
        Width_List.Items.Clear()
        Serial_List.Items.Clear()
        Caption_List.Items.Clear()
        Read_Flex_Records(Serial_List, Caption_List, Width_List, 123)
    End Sub
    Private Sub Read_SNoInv()
        On Error Resume Next
        ACombo1.Items.Clear()
        ' Sorted is off so the items keep the query's order by Amount and then NumK.
        ACombo1.Sorted = False
        ArNoInv.Items.Clear()
        ArNoInv.Sorted = False

        Read_To_DataSet("SELECT [NumDoc], [Amount], [NumK] FROM [ACC_T] Where T_UUID = '0' And [Amount] = 44 And [Num] = 101 Group By [NumDoc], [Amount], [NumK] Order By [Amount], [NumK]", "ACC_T", DS)
        For I = 0 To DS.Tables("ACC_T").Rows.Count - 1
            ArNoInv.Items.Add(DS.Tables("ACC_T").Rows(I).Item("NumDoc").ToString)
        Next I
        ' When xLang is 0 there is no second query, so ACombo1 gets the same Num 101 rows as
        ' ArNoInv. Otherwise it gets the Num 102 rows.
        If xLang <> 0 Then
            Read_To_DataSet("SELECT [NumDoc], [Amount], [NumK] FROM [ACC_T] Where T_UUID = '0' And [Amount] = 44 And [Num] = 102 Group By [NumDoc], [Amount], [NumK] Order By [Amount], [NumK]", "ACC_T", DS)
        End If
        For I = 0 To DS.Tables("ACC_T").Rows.Count - 1
            ACombo1.Items.Add(DS.Tables("ACC_T").Rows(I).Item("NumDoc").ToString)
        Next I
        ' The shared ACC_T table is emptied after both lists are filled.
        DS.Tables("ACC_T").Clear()
    End Sub
End Class
