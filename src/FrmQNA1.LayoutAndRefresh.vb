' Sets up and fills the voucher entry form. Captions and tooltips are taken by fixed index from
' the TVoucher01 and LCommand arrays. The grid's captions, display order and widths come from
' three lists that Get_Fields reloads. A resize handler slides the header fields right in
' proportion to the group box's extra width. Ref rebuilds the grid from the header (ACC_D) and
' line (ACC_E) tables in DS, adding a balancing row for the header account, then empties DS.
Imports System
Imports System.Data
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports System.Management
Imports System.Data.Common
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Runtime.InteropServices.Marshal
Partial Public Class FrmQNA1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each caption depends only on its array index, so changing an index changes which stored text
    ''' a control shows, not the control.
    ''' </summary>
    Private Sub C_Labels()
        Me.Text = TVoucher01(20) & " ..."
        Label1.Text = TVoucher01(3) & " : " 'رقم السند
        Label2.Text = TVoucher01(16) & " : " 'نوع السند
        Label5.Text = TVoucher01(6) & " : " 'قااعدة
        Label4.Text = TVoucher01(23) & " : " 'مبلغ
        Label6.Text = TVoucher01(22) & " : " 'تاريخ
        Label3.Text = TVoucher01(4) & " : " 'إسم المستخدم
        SP.Text = TVoucher01(24) 'متعددة العملات
        Audit.Text = TVoucher01(25) 'إعتمدت 
        Send.Text = TVoucher01(26) 'مرسلة إلى 
        EditAC.Text = TVoucher01(29) 'تصحيح وعرض الحساب
        MoveAC.Text = TVoucher01(30) 'نقل من بند الى اخر
        ToolTip1.SetToolTip(CmdInsert, LCommand(55))
        ToolTip1.SetToolTip(CmdCopy, LCommand(56))
        ToolTip1.SetToolTip(CmdCut, LCommand(57))
        ToolTip1.SetToolTip(CmdPast, LCommand(58))
        ToolTip1.SetToolTip(CmdDel, LCommand(59))
        ToolTip1.SetToolTip(CmdFind, LCommand(60))
        ToolTip1.SetToolTip(CmdXls, LCommand(61))
        ToolTip1.SetToolTip(CmdXls1, LCommand(62))
        ToolTip1.SetToolTip(CmdFields, LCommand(63))
        ToolTip1.SetToolTip(Maden, TVoucher01(14))
        ToolTip1.SetToolTip(Daen, TVoucher01(15))
        ToolTip1.SetToolTip(Betwen, TVoucher01(27))
        ToolTip1.SetToolTip(Label5, TVoucher01(21))

        Label24.Text = TVoucher01(28) & " : "
        EditLabel.Text = LCommand(26) 
        Me.CmdNew.Text = LCommand(2)
        Me.CmdSave.Text = LCommand(3)
        Me.CmdExit.Text = LCommand(1)
        Me.CmdPrint.Text = LCommand(16)
        Me.CmdImage.Text = LCommand(65)
        Me.CmdRef.Text = LCommand(23)
        Me.CmdMaster.Text = LCommand(77)
        Me.NewEdit = New_Edit(10)
    End Sub
    ''' <summary>
    ''' Read_TVoucher(1) runs ahead of C_Labels' reads of TVoucher01, and Get_Fields reloads the
    ''' column lists before any later DG_Size uses them.
    ''' </summary>
    Private Sub Auto_Size()
        Read_TVoucher(1)
        Me.Top = 20
        Me.Left = 20
        Get_Fields()
        C_Labels()
        ' Top and Left are 20, so subtracting 40 leaves a 20-pixel margin on each side of the main
        ' form's tool strip width and height.
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
    End Sub
    ''' <summary>
    ''' The fixed base positions are restored on every resize so that offsets never pile up across
    ''' events. i is GroupBox1's width beyond 817: the amount/currency pair moves by two thirds of i
    ''' and the date/user pair by one third. For a width of 1117, i = 300, so Label5 goes to 504 +
    ''' 200 = 704 and Label6 to 266 + 100 = 366. A narrower box gives a negative i and moves them
    ''' left.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged
        On Error Resume Next
        Dim i As Integer = Me.GroupBox1.Width - 817
        Me.Label5.Left = 504
        Me.SMoney.Left = 391
        Me.Label4.Left = 504
        Me.SolM.Left = 391
        Me.Label6.Left = 266
        Me.SDate.Left = 157
        Me.Label3.Left = 266
        Me.NameD.Left = 157
        ' i / 3 is a Double, and assigning it to Left rounds it. For i = 100, (100 / 3) * 2 =
        ' 66.67, which becomes 67.
        Me.Label5.Left = Me.Label5.Left + (i / 3) * 2
        Me.SMoney.Left = Me.SMoney.Left + (i / 3) * 2
        Me.Label4.Left = Me.Label4.Left + (i / 3) * 2
        Me.SolM.Left = Me.SolM.Left + (i / 3) * 2
        Me.Label6.Left = Me.Label6.Left + (i / 3)
        Me.SDate.Left = Me.SDate.Left + (i / 3)
        Me.Label3.Left = Me.Label3.Left + (i / 3)
        Me.NameD.Left = Me.NameD.Left + (i / 3)
    End Sub
    ''' <summary>
    ''' Under On Error Resume Next, any failing step, such as a list longer than the grid's column
    ''' count, is skipped and the next one runs.
    ''' </summary>
    Private Sub DG_Size()
        On Error Resume Next
        With Me.DG
            CCel_Size(Me.DG, Width_List)
            ' Caption_List and Serial_List are indexed in step with the grid columns, and
            ' Serial_List holds 1-based positions, hence the - 1 for DisplayIndex.
            For i As Integer = 0 To Me.Caption_List.Items.Count - 1
                .Columns(i).HeaderText = Me.Caption_List.Items(i)
                .Columns(i).DisplayIndex = Me.Serial_List.Items(i) - 1
            Next
            .Columns(0).DefaultCellStyle.Format = Users_Format
            .Columns(1).DefaultCellStyle.Format = Users_Format
            ' Each Users_Check flag hides a pair of columns. Columns 9 and 10 are hidden by flag
            ' 14 only when flag 15 is set.
            If Users_Check(30) = False Then .Columns(4).Visible = False
            If Users_Check(30) = False Then .Columns(5).Visible = False
            If Users_Check(13) = False Then .Columns(7).Visible = False
            If Users_Check(13) = False Then .Columns(8).Visible = False
            If Users_Check(15) = True Then
                If Users_Check(14) = False Then .Columns(9).Visible = False
                If Users_Check(14) = False Then .Columns(10).Visible = False
            End If
            If Users_Check(5) = False Then .Columns(11).Visible = False
            If Users_Check(31) = False Then .Columns(12).Visible = False

        End With
    End Sub
    ''' <summary>
    ''' The lists are cleared first so that a repeated call does not append a second set after the
    ''' first.
    ''' </summary>
    Private Sub Get_Fields()
        Width_List.Items.Clear()
        Serial_List.Items.Clear()
        Caption_List.Items.Clear()
        Read_Flex_Records(Serial_List, Caption_List, Width_List, 7)
    End Sub
    ''' <summary>
    ''' R holds the index of the last grid row written; starting at -1 makes the first increment
    ''' address row 0.
    ''' </summary>
    Private Sub Ref()
        On Error Resume Next
        Dim R As Integer = -1
        With Me.DG
            ' The row count is taken once when the loop starts, and index 0 is removed each pass
            ' because the remaining rows shift up.
            For i As Integer = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next
            DG_Size()
            Read_SNoInv(ACombo1, ArNoInv, LCodeInv, 3)
            ' Three sources feed DS. With no history and a UUID, the voucher's header and its
            ' lines, ordered by Num, are read. With no history and a blank UUID, the Stock_V query
            ' fills the ACC_E table that the loop below reads. Otherwise all ACC_D and ACC_E rows
            ' are read through Read_To_His_DataSet. Single quotes in UUID are doubled inside the
            ' SQL literal.
            If OpenHistory = False And UUID <> "" Then
                Read_To_DataSet("SELECT * FROM [ACC_D] Where [UUID] = '" & Replace(UUID, "'", "''") & "'", "ACC_D", DS)
                Read_To_DataSet("SELECT * FROM [ACC_E] Where E_UUID = '" & Replace(UUID, "'", "''") & "' Order By Num", "ACC_E", DS)
            Else
                If OpenHistory = False And UUID = "" Then
                    Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "ACC_E", DS)
                Else
                    Read_To_His_DataSet("SELECT * FROM [ACC_D]", "ACC_D", DS)
                    Read_To_His_DataSet("SELECT * FROM [ACC_E] Order By [Num]", "ACC_E", DS)
                End If
            End If
            If UUID <> "" Then
                ' When the header has an account and Maden exceeds Daen, the header account goes
                ' first as a debit row showing the absolute value of Betwen: for example, Betwen
                ' -200 shows 200 in column 0 and 0 in column 1. Its name is looked up in ACC_A.
                If DS.Tables("ACC_D").Rows(0).Item("CodeD").ToString <> "" And Val(DS.Tables("ACC_D").Rows(0).Item("Maden").ToString) > Val(DS.Tables("ACC_D").Rows(0).Item("Daen").ToString) Then
                    .RowCount += 1
                    R += 1
                    .Item(1, R).Value = 0
                    .Item(0, R).Value = Math.Abs(Val(DS.Tables("ACC_D").Rows(0).Item("Betwen").ToString))
                    .Item(2, R).Value = DS.Tables("ACC_D").Rows(0).Item("CodeD").ToString
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(CStr(.Item(2, R).Value), "'", "''") & "'", "ACC_A", DS)
                    .Item(3, R).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                    .Item(6, R).Value = DS.Tables("ACC_D").Rows(0).Item("Note").ToString
                End If
            End If
            ' One grid row is written per ACC_E row, after any debit balancing row.
            For i As Integer = 0 To DS.Tables("ACC_E").Rows.Count - 1
                .RowCount += 1
                R += 1
                .Item(0, R).Value = Val(DS.Tables("ACC_E").Rows(i).Item("Maden").ToString)
                .Item(1, R).Value = Val(DS.Tables("ACC_E").Rows(i).Item("Daen").ToString)
                .Item(2, R).Value = DS.Tables("ACC_E").Rows(i).Item("Code").ToString
                .Item(3, R).Value = DS.Tables("ACC_E").Rows(i).Item("Name").ToString
                .Item(4, R).Value = DS.Tables("ACC_E").Rows(i).Item("CCode").ToString
                .Item(5, R).Value = DS.Tables("ACC_E").Rows(i).Item("Customer").ToString
                .Item(6, R).Value = DS.Tables("ACC_E").Rows(i).Item("Note").ToString
                ' Money and SolM are shown only when the line's currency text differs from the
                ' form's SMoney; matching lines leave columns 7 and 8 blank.
                If DS.Tables("ACC_E").Rows(i).Item("Money").ToString <> SMoney.Text Then
                    .Item(7, R).Value = DS.Tables("ACC_E").Rows(i).Item("Money").ToString
                    .Item(8, R).Value = DS.Tables("ACC_E").Rows(i).Item("SolM").ToString
                Else
                    .Item(7, R).Value = ""
                    .Item(8, R).Value = ""
                End If
                ' Lines with a NumDoc fill the linked-document columns 13 to 17 from the record.
                ' Others get 0 or blank there, and column 9 shows SNumInv directly.
                If DS.Tables("ACC_E").Rows(i).Item("NumDoc").ToString <> "" Then
                    ' ArNoInv and ACombo1 are used as parallel lists, so the index found by
                    ' SNumInv selects the display text in ACombo1. If FindStringExact finds nothing it
                    ' returns -1, which clears both selections.
                    ArNoInv.SelectedIndex = ArNoInv.FindStringExact(DS.Tables("ACC_E").Rows(i).Item("SNumInv").ToString)
                    ACombo1.SelectedIndex = ArNoInv.SelectedIndex
                    .Item(9, R).Value = ACombo1.Text
                    .Item(10, R).Value = DS.Tables("ACC_E").Rows(i).Item("SNumDoc").ToString
                    .Item(13, R).Value = DS.Tables("ACC_E").Rows(i).Item("NumInv").ToString
                    .Item(14, R).Value = DS.Tables("ACC_E").Rows(i).Item("NumDoc").ToString
                    .Item(15, R).Value = DS.Tables("ACC_E").Rows(i).Item("SNumInv").ToString
                    .Item(16, R).Value = DS.Tables("ACC_E").Rows(i).Item("Type").ToString
                    .Item(17, R).Value = DS.Tables("ACC_E").Rows(i).Item("NumCode").ToString
                Else
                    .Item(9, R).Value = DS.Tables("ACC_E").Rows(i).Item("SNumInv").ToString
                    .Item(10, R).Value = DS.Tables("ACC_E").Rows(i).Item("SNumDoc").ToString
                    .Item(15, R).Value = DS.Tables("ACC_E").Rows(i).Item("SNumInv").ToString
                    .Item(13, R).Value = 0
                    .Item(14, R).Value = ""
                    .Item(16, R).Value = 0
                    .Item(17, R).Value = ""
                End If
                .Item(11, R).Value = DS.Tables("ACC_E").Rows(i).Item("RMoney").ToString
                ' Column 12 gets a date only when the line's date differs from the form date,
                ' formatted yyyy/MM/dd; equal dates leave it empty.
                If CDate(DS.Tables("ACC_E").Rows(i).Item("Date").ToString) <> SDate.Value Then .Item(12, R).Value = Format(CDate(DS.Tables("ACC_E").Rows(i).Item("Date").ToString), "yyyy/MM/dd")
            Next
            If UUID <> "" Then
                ' The credit case mirrors the debit one but appends the row after all lines. When
                ' Maden equals Daen, no balancing row is added on either side.
                If DS.Tables("ACC_D").Rows(0).Item("CodeD").ToString <> "" And Val(DS.Tables("ACC_D").Rows(0).Item("Daen").ToString) > Val(DS.Tables("ACC_D").Rows(0).Item("Maden").ToString) Then
                    .RowCount += 1
                    R += 1
                    .Item(0, R).Value = 0
                    .Item(1, R).Value = Math.Abs(Val(DS.Tables("ACC_D").Rows(0).Item("Betwen").ToString))
                    .Item(2, R).Value = DS.Tables("ACC_D").Rows(0).Item("CodeD").ToString
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(CStr(.Item(2, R).Value), "'", "''") & "'", "ACC_A", DS)
                    .Item(3, R).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                    .Item(6, R).Value = DS.Tables("ACC_D").Rows(0).Item("Note").ToString
                End If
            End If
            ' Fifty empty rows are left for entry, and DS.Clear empties every table so the next
            ' Ref starts from freshly read data.
            .RowCount += 50
            DS.Clear()
        End With
    End Sub
End Class
