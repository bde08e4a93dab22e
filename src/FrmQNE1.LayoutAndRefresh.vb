' Fills the voucher form's captions, sizes its window and header fields, and loads voucher lines
' into the grid DG. Auto_Size runs first: it calls Read_TVoucher, fills the three parallel column
' lists through Get_Fields and then sets captions with C_Labels. Ref rebuilds the grid. It empties
' DG and applies widths, headers, order and permission-based hiding through DG_Size, which relies
' on the lists Get_Fields filled. It then loads header and line rows into DS and copies them into
' cells. Me_SizeChanged repositions the header fields on every resize, and DS is cleared at the
' end of Ref, so its tables serve one refresh only.
Partial Public Class FrmQNE1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Takes every caption and tooltip from the TVoucher01 and LCommand arrays by fixed index, so
    ''' reordering those arrays changes the text each control shows. Auto_Size calls it only after
    ''' Read_TVoucher(1).
    ''' </summary>
    Private Sub C_Labels()
        Me.Text = TVoucher01(20) + " ..."
        Label1.Text = TVoucher01(3) + " : "
        Label2.Text = TVoucher01(16) + " : "
        Label5.Text = TVoucher01(6) + " : "
        Label4.Text = TVoucher01(23) + " : "
        Label6.Text = TVoucher01(22) + " : "
        Label3.Text = TVoucher01(4) + " : "
        SP.Text = TVoucher01(24)
        Me.Audit.Text = TVoucher01(25)
        Me.Send.Text = TVoucher01(26)
        EditAC.Text = TVoucher01(29)
        MoveAC.Text = TVoucher01(30)
        ToolTip1.SetToolTip(Me.CmdInsert, LCommand(55))
        ToolTip1.SetToolTip(Me.CmdCopy, LCommand(56))
        ToolTip1.SetToolTip(Me.CmdCut, LCommand(57))
        ToolTip1.SetToolTip(Me.CmdPast, LCommand(58))
        ToolTip1.SetToolTip(Me.CmdDel, LCommand(59))
        ToolTip1.SetToolTip(Me.CmdFind, LCommand(60))
        ToolTip1.SetToolTip(Me.CmdXls, LCommand(61))
        ToolTip1.SetToolTip(Me.CmdXls1, LCommand(62))
        ToolTip1.SetToolTip(Me.CmdFields, LCommand(63))
        ToolTip1.SetToolTip(Me.Maden, TVoucher01(14))
        ToolTip1.SetToolTip(Me.Daen, TVoucher01(15))
        ToolTip1.SetToolTip(Me.Betwen, TVoucher01(27))
        ToolTip1.SetToolTip(Me.Label5, TVoucher01(21))
        Label24.Text = TVoucher01(28) + " : "
        Me.EditLabel.Text = LCommand(26)
        Me.CmdNew.Text = LCommand(2)
        Me.CmdSave.Text = LCommand(3)
        Me.CmdExit.Text = LCommand(1)
        Me.CmdPrint.Text = LCommand(16)
        Me.CmdImage.Text = LCommand(65)
        Me.CmdRef.Text = LCommand(23)
        Me.CmdMaster.Text = LCommand(77)
        NewEdit = New_Edit(10)
    End Sub

    ''' <summary>
    ''' Order matters: Read_TVoucher(1) runs before C_Labels reads TVoucher01, and Get_Fields fills
    ''' the column lists that a later DG_Size needs. The form is then placed 20 pixels in and sized
    ''' to FrmMain less 40 pixels.
    ''' </summary>
    Private Sub Auto_Size()
        Read_TVoucher(1)
        Me.Top = 20
        Me.Left = 20
        Get_Fields()
        C_Labels()
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
    End Sub

    Private Sub Me_SizeChanged(sender As Object, e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        Dim AZ01 As Integer
        ' AZ01 is how much wider GroupBox1 is than 817 pixels, and it may be negative. Each
        ' control is reset to its base Left first, so the shifts never pile up across repeated
        ' resize events.
        AZ01 = GroupBox1.Width - 817
        Label5.Left = 229
        SMoney.Left = 333
        Label4.Left = 229
        SolM.Left = 333
        Label6.Left = 471
        SDate.Left = 558
        Label3.Left = 471
        NameD.Left = 558
        ' The first pair moves by one third of the extra width and the second by two thirds.
        ' Example: width 1117 gives AZ01 = 300, so SMoney goes from 333 to 433 and SDate from 558
        ' to 758. The Double result is rounded into the Integer Left, so AZ01 = 100 adds 33 and
        ' 67.
        Label5.Left += AZ01 / 3
        SMoney.Left += AZ01 / 3
        Label4.Left += AZ01 / 3
        SolM.Left += AZ01 / 3
        Label6.Left += AZ01 / 3 * 2
        SDate.Left += AZ01 / 3 * 2
        Label3.Left += AZ01 / 3 * 2
        NameD.Left += AZ01 / 3 * 2
    End Sub

    Private Sub DG_Size()
        On Error Resume Next
        Dim I As Integer
        Dim DGC As DataGridView
        DGC = DG
        ' Caption_List, Serial_List and Width_List are parallel by index. Serial_List holds
        ' 1-based positions, hence the minus one for DisplayIndex. Under On Error Resume Next, a
        ' list longer than the column set just skips the failing lines.
        CCel_Size(DG, Width_List)
        For I = 0 To Caption_List.Items.Count - 1
            DGC.Columns.Item(I).HeaderText = Caption_List.Items(I)
            DGC.Columns.Item(I).DisplayIndex = Serial_List.Items(I) - 1
        Next
        DGC.Columns.Item(0).DefaultCellStyle.Format = Users_Format
        DGC.Columns.Item(1).DefaultCellStyle.Format = Users_Format
        ' Each permission flag only hides its columns, and nothing here sets a column visible
        ' again. Columns 9 and 10 are hidden only when flag 15 is set and flag 14 is not.
        If Users_Check(30) = False Then
            DGC.Columns.Item(4).Visible = False
        End If
        If Users_Check(30) = False Then
            DGC.Columns.Item(5).Visible = False
        End If
        If Users_Check(13) = False Then
            DGC.Columns.Item(7).Visible = False
        End If
        If Users_Check(13) = False Then
            DGC.Columns.Item(8).Visible = False
        End If
        If Users_Check(15) = True Then
            If Users_Check(14) = False Then
                DGC.Columns.Item(9).Visible = False
            End If
            If Users_Check(14) = False Then
                DGC.Columns.Item(10).Visible = False
            End If
        End If
        If Users_Check(5) = False Then
            DGC.Columns.Item(11).Visible = False
        End If
        If Users_Check(31) = False Then
            DGC.Columns.Item(12).Visible = False
        End If

        DGC = Nothing
    End Sub

    Private Sub Get_Fields()
        ' All three lists are cleared before Read_Flex_Records refills them, so repeated calls do
        ' not append duplicate entries.
        Width_List.Items.Clear()
        Serial_List.Items.Clear()
        Caption_List.Items.Clear()
        Read_Flex_Records(Serial_List, Caption_List, Width_List, 107)
    End Sub

    Private Sub Ref()
        On Error Resume Next
        Dim I As Integer
        Dim J As Integer
        Dim IDRow As Integer
        Dim DGC As DataGridView
        IDRow = -1
        DGC = DG
        ' Removing row 0 RowCount times empties the grid. IDRow starts at -1, so each
        ' pre-increment below writes into the row just added.
        For J = 0 To DGC.RowCount - 1
            DGC.Rows.RemoveAt(0)
        Next J
        DG_Size()
        Read_SNoInv(ACombo1, ArNoInv, LCodeInv, 3)
        ' There are three load paths. A saved voucher is read by UUID, with the header going into
        ' ACC_D and the lines into ACC_E. A new voucher fills ACC_E from Stock_V and leaves ACC_D
        ' unread. History mode reads whole ACC_D and ACC_E tables. Quotes are doubled so each
        ' value stays a single SQL string literal.
        If OpenHistory = False And UUID <> "" Then
            Read_To_DataSet("SELECT * FROM [ACC_D] Where [UUID] = '" & Replace(UUID, "'", "''") & "'", "ACC_D", DS)
            Read_To_DataSet("SELECT * FROM [ACC_E] Where E_UUID = '" & Replace(UUID, "'", "''") & "' Order By Num", "ACC_E", DS)
        ElseIf OpenHistory = False And UUID = "" Then
            Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "ACC_E", DS)
        Else
            Read_To_His_DataSet("SELECT * FROM [ACC_D]", "ACC_D", DS)
            Read_To_His_DataSet("SELECT * FROM [ACC_E] Order By [Num]", "ACC_E", DS)
        End If
        ' A header account whose debit exceeds its credit becomes the first grid row, with the
        ' absolute Betwen in the debit column. A credit-heavy header becomes the last row instead,
        ' and equal totals add no header row. The account name comes from ACC_A by code.
        If UUID <> "" Then
            If DS.Tables("ACC_D").Rows(0).Item("CodeD").ToString <> "" And _
                    Val(DS.Tables("ACC_D").Rows(0).Item("Maden").ToString) > Val(DS.Tables("ACC_D").Rows(0).Item("Daen").ToString) Then
                DGC.RowCount = DGC.RowCount + 1
                IDRow += 1
                DGC.Item(1, IDRow).Value = 0
                DGC.Item(0, IDRow).Value = Math.Abs(Val(DS.Tables("ACC_D").Rows(0).Item("Betwen").ToString))
                DGC.Item(2, IDRow).Value = DS.Tables("ACC_D").Rows(0).Item("CodeD").ToString
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(CStr(DGC.Item(2, IDRow).Value), "'", "''") & "'", "ACC_A", DS)
                DGC.Item(3, IDRow).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                DGC.Item(6, IDRow).Value = DS.Tables("ACC_D").Rows(0).Item("Note").ToString
            End If
        End If
        For I = 0 To DS.Tables("ACC_E").Rows.Count - 1
            DGC.RowCount = DGC.RowCount + 1
            IDRow += 1
            DGC.Item(0, IDRow).Value = Val(DS.Tables("ACC_E").Rows(I).Item("Maden").ToString)
            DGC.Item(1, IDRow).Value = Val(DS.Tables("ACC_E").Rows(I).Item("Daen").ToString)
            DGC.Item(2, IDRow).Value = DS.Tables("ACC_E").Rows(I).Item("Code").ToString
            DGC.Item(3, IDRow).Value = DS.Tables("ACC_E").Rows(I).Item("Name").ToString
            DGC.Item(4, IDRow).Value = DS.Tables("ACC_E").Rows(I).Item("CCode").ToString
            DGC.Item(5, IDRow).Value = DS.Tables("ACC_E").Rows(I).Item("Customer").ToString
            DGC.Item(6, IDRow).Value = DS.Tables("ACC_E").Rows(I).Item("Note").ToString
            ' Currency and rate are shown only when a line's currency differs from SMoney.Text;
            ' otherwise both cells stay blank.
            If DS.Tables("ACC_E").Rows(I).Item("Money").ToString <> SMoney.Text Then
                DGC.Item(7, IDRow).Value = DS.Tables("ACC_E").Rows(I).Item("Money").ToString
                DGC.Item(8, IDRow).Value = DS.Tables("ACC_E").Rows(I).Item("SolM").ToString
            Else
                DGC.Item(7, IDRow).Value = ""
                DGC.Item(8, IDRow).Value = ""
            End If
            ' Lines with a NumDoc keep their document keys in columns 13 to 17, and column 9 shows
            ' the ACombo1 text. Lines without one show SNumInv as stored, with zero or blank keys.
            If DS.Tables("ACC_E").Rows(I).Item("NumDoc").ToString <> "" Then
                ArNoInv.SelectedIndex = ArNoInv.FindStringExact(DS.Tables("ACC_E").Rows(I).Item("SNumInv").ToString)
                ' ArNoInv and ACombo1 are read as parallel lists. The index matched in one selects
                ' the display text in the other. If FindStringExact finds nothing, the index is -1.
                ACombo1.SelectedIndex = ArNoInv.SelectedIndex
                DGC.Item(9, IDRow).Value = ACombo1.Text
                DGC.Item(10, IDRow).Value = DS.Tables("ACC_E").Rows(I).Item("SNumDoc").ToString
                DGC.Item(13, IDRow).Value = DS.Tables("ACC_E").Rows(I).Item("NumInv").ToString
                DGC.Item(14, IDRow).Value = DS.Tables("ACC_E").Rows(I).Item("NumDoc").ToString
                DGC.Item(15, IDRow).Value = DS.Tables("ACC_E").Rows(I).Item("SNumInv").ToString
                DGC.Item(16, IDRow).Value = DS.Tables("ACC_E").Rows(I).Item("Type").ToString
                DGC.Item(17, IDRow).Value = DS.Tables("ACC_E").Rows(I).Item("NumCode").ToString
            Else
                DGC.Item(9, IDRow).Value = DS.Tables("ACC_E").Rows(I).Item("SNumInv").ToString
                DGC.Item(10, IDRow).Value = DS.Tables("ACC_E").Rows(I).Item("SNumDoc").ToString
                DGC.Item(15, IDRow).Value = DS.Tables("ACC_E").Rows(I).Item("SNumInv").ToString
                DGC.Item(13, IDRow).Value = 0
                DGC.Item(14, IDRow).Value = ""
                DGC.Item(16, IDRow).Value = 0
                DGC.Item(17, IDRow).Value = ""
            End If
            DGC.Item(11, IDRow).Value = DS.Tables("ACC_E").Rows(I).Item("RMoney").ToString
            ' The date cell is filled only when it differs from the voucher date, so a blank cell
            ' means the header date.
            If CDate(DS.Tables("ACC_E").Rows(I).Item("Date").ToString) <> SDate.Value Then
                DGC.Item(12, IDRow).Value = Format(CDate(DS.Tables("ACC_E").Rows(I).Item("Date").ToString), "dd/MM/yyyy")
            End If
        Next
        If UUID <> "" Then
            If DS.Tables("ACC_D").Rows(0).Item("CodeD").ToString <> "" And _
                    Val(DS.Tables("ACC_D").Rows(0).Item("Daen").ToString) > Val(DS.Tables("ACC_D").Rows(0).Item("Maden").ToString) Then
                DGC.RowCount = DGC.RowCount + 1
                IDRow += 1
                DGC.Item(0, IDRow).Value = 0
                DGC.Item(1, IDRow).Value = Math.Abs(Val(DS.Tables("ACC_D").Rows(0).Item("Betwen").ToString))
                DGC.Item(2, IDRow).Value = DS.Tables("ACC_D").Rows(0).Item("CodeD").ToString
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(CStr(DGC.Item(2, IDRow).Value), "'", "''") & "'", "ACC_A", DS)
                DGC.Item(3, IDRow).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                DGC.Item(6, IDRow).Value = DS.Tables("ACC_D").Rows(0).Item("Note").ToString
            End If
        End If
        ' Fifty blank rows are appended for entry. DS.Clear empties every table's rows so the next
        ' Ref does not reuse stale data.
        DGC.RowCount = DGC.RowCount + 50
        DS.Clear()
        DGC = Nothing
    End Sub
End Class
