' Fills the form's captions and the voucher grid. Captions, tooltips and grid headers come from
' the indexed text tables TVoucher04 and LCommand. Ref rebuilds the grid: it clears every row,
' calls DG_Size, loads entry rows from ACC_E into DS, and adds one grid row per entry. For each
' row it may switch the database connection by NumCode and pull invoice or document detail by
' Type. It then restores the DataName connection and calls SumNumbers once the grid is full.
Partial Public Class FrmQNE5
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Labels get " : " appended and tab captions are padded with a space on each side; CmdMaster
    ''' and Cmd2 to Cmd5 all share the caption LCommand(64).
    ''' </summary>
    Private Sub C_Labels()
        Text = TVoucher04(27) & " ..."
        Label1.Text = TVoucher04(28) & " : "
        Label2.Text = TVoucher04(3) & " : "
        Label5.Text = TVoucher04(29) & " : "
        Label4.Text = TVoucher04(31) & " : "
        Label6.Text = TVoucher04(32) & " : "
        Label18.Text = TVoucher04(33) & " : "
        SP.Text = TVoucher04(34)
        Audit.Text = TVoucher04(35)
        Send.Text = TVoucher04(36)
        EditAC.Text = TVoucher04(44)
        MoveAC.Text = TVoucher04(45)
        TabPage1.Text = " " & TVoucher04(37) & " "
        TabPage2.Text = " " & TVoucher04(39) & " "
        TabPage3.Text = " " & TVoucher04(38) & " "
        Label8.Text = TVoucher04(40) & " : "
        Label3.Text = TVoucher04(6) & " : "
        Label10.Text = TVoucher04(7) & " : "
        Label22.Text = TVoucher04(9) & " : "
        Label20.Text = TVoucher04(8) & " : "
        Label24.Text = TVoucher04(10) & " : "
        Label7.Text = TVoucher04(5) & " : "
        Label19.Text = TVoucher04(4) & " : "
        Label13.Text = TVoucher04(41) & " : "
        Label14.Text = TVoucher04(42) & " : "
        Label25.Text = TVoucher04(43) & " : "
        Label12.Text = TVoucher04(58) & " : "
        Label11.Text = TVoucher04(59) & " : "
        Label9.Text = TVoucher04(60) & " : "
        Label16.Text = TVoucher04(61) & " : "
        ToolTip1.SetToolTip(CmdInsert, LCommand(55))
        ToolTip1.SetToolTip(CmdCopy, LCommand(56))
        ToolTip1.SetToolTip(CmdCut, LCommand(57))
        ToolTip1.SetToolTip(CmdPast, LCommand(58))
        ToolTip1.SetToolTip(CmdDel, LCommand(59))
        ToolTip1.SetToolTip(SPaid, TVoucher04(57))
        ToolTip1.SetToolTip(Label5, TVoucher04(30))
        EditLabel.Text = LCommand(26)
        CmdNew.Text = LCommand(2)
        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)
        CmdPrint.Text = LCommand(16)
        CmdImage.Text = LCommand(65)
        CmdMaster.Text = LCommand(64)
        Cmd2.Text = LCommand(64)
        Cmd3.Text = LCommand(64)
        Cmd4.Text = LCommand(64)
        Cmd5.Text = LCommand(64)
        NewEdit = New_Edit(14)
    End Sub
    Private Sub DG_Size()
        ' With On Error Resume Next, a header or width line for a column the grid lacks is skipped
        ' rather than raised.
        On Error Resume Next
        With DG
            .Columns(0).HeaderText = TVoucher04(52)
            .Columns(1).HeaderText = TVoucher04(53)
            .Columns(2).HeaderText = TVoucher04(54)
            .Columns(3).HeaderText = TVoucher04(55)
            .Columns(4).HeaderText = TVoucher04(56)
            ' Columns 0 to 3 stay fixed at 90 pixels each, and column 4 takes whatever width is
            ' left.
            .Columns(0).Width = 90
            .Columns(1).Width = 90
            .Columns(2).Width = 90
            .Columns(3).Width = 90
            .Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End With
    End Sub
    Private Sub Ref()
        ' Any failing statement in the rebuild is skipped silently, so a bad row or query leaves
        ' the grid partly filled instead of stopping.
        On Error Resume Next
        With DG
            Dim DName = DataName, L = False
            ' The loop bound is taken once, and each pass removes index 0 because the remaining
            ' rows shift up.
            For nRow = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next
            DG_Size()
            Read_SNoInv(ACombo1, ArNoInv, LCodeInv, 2)
            If OpenHistory = False And UUID <> "" Then
                ' Single quotes are doubled so UUID and Code1.Text stay inside the SQL string
                ' literals; only entries with a non-empty SNumDoc are loaded, in Num order.
                Read_To_DataSet("SELECT * FROM [ACC_E] Where E_UUID = '" & Replace(UUID, "'", "''") & "' And [Code] = '" & Replace(Code1.Text, "'", "''") & "' And [SNumDoc] <> '' Order By [Num]", "ACC_E", DS)
            ElseIf OpenHistory = False And UUID = "" Then
                ' Without a UUID, rows of Stock_V with Number 0 are loaded under the table name
                ' ACC_E, so the loop below reads them the same way.
                Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "ACC_E", DS)
            Else
                Read_To_His_DataSet("SELECT * FROM [ACC_E] Where [Code] = '" & Replace(Code1.Text, "'", "''") & "' And [SNumDoc] <> '' Order By [Num]", "ACC_E", DS)
            End If
            For nRow = 0 To DS.Tables("ACC_E").Rows.Count - 1
                .RowCount += 1
                Application.DoEvents()
                ' Column 0 shows the ACombo1 entry at the same index as the exact SNumInv match in
                ' ArNoInv, so it depends on Read_SNoInv keeping both lists in step.
                ArNoInv.SelectedIndex = ArNoInv.FindStringExact(DS.Tables("ACC_E").Rows(nRow)("SNumInv").ToString)
                ACombo1.SelectedIndex = ArNoInv.SelectedIndex
                .Item(0, nRow).Value = ACombo1.Text
                .Item(2, nRow).Value = 0
                .Item(1, nRow).Value = DS.Tables("ACC_E").Rows(nRow)("SNumDoc").ToString
                ' Column 3 is the sum of both amounts; Val turns blank or non-numeric text into 0,
                ' so Maden "150" and Daen "" give 150.
                .Item(3, nRow).Value = Val(DS.Tables("ACC_E").Rows(nRow)("Maden").ToString) + Val(DS.Tables("ACC_E").Rows(nRow)("Daen").ToString)
                .Item(4, nRow).Value = DS.Tables("ACC_E").Rows(nRow)("Note").ToString
                .Item(5, nRow).Value = DS.Tables("ACC_E").Rows(nRow)("NumInv").ToString
                .Item(6, nRow).Value = DS.Tables("ACC_E").Rows(nRow)("NumDoc").ToString
                .Item(7, nRow).Value = DS.Tables("ACC_E").Rows(nRow)("SNumInv").ToString
                .Item(8, nRow).Value = DS.Tables("ACC_E").Rows(nRow)("Type").ToString
                .Item(9, nRow).Value = DS.Tables("ACC_E").Rows(nRow)("NumCode").ToString
                ' The database is switched only when NumCode differs from the one in use, so
                ' consecutive rows from the same company reuse the open connection. A row with an
                ' empty NumCode switches back to DataName.
                If DName <> .Item(9, nRow).Value And .Item(9, nRow).Value <> "" Then
                    DName = .Item(9, nRow).Value
                    ' L records that some row switched databases, so the connection is restored
                    ' after the loop.
                    L = True
                    Check_DatabaseName(DName, True)
                ElseIf .Item(9, nRow).Value = "" And DName <> DataName Then
                    DName = DataName
                    GeneralConnection(DataName, False)
                End If
                ' Type 0 reads Stock_F and Type 2 reads Stock_L, each keyed by the NumDoc value in
                ' column 6; any other Type keeps only the ACC_E fields.
                Select Case Val(.Item(8, nRow).Value)
                    Case 0
                        Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(CStr(.Item(6, nRow).Value), "'", "''") & "'", "Stock_F", DS)
                        Read_From_Invoices_Documents(DG, nRow, DS, "Stock_F", Val(SolM.Text), 0, 0)
                        ' Clearing the table means the next row's read starts from an empty
                        ' Stock_F.
                        DS.Tables("Stock_F").Clear()
                    Case 2
                        Read_To_DataSet("SELECT * FROM [Stock_L] Where [UUID] = '" & Replace(CStr(.Item(6, nRow).Value), "'", "''") & "'", "Stock_L", DS)
                        Read_From_Invoices_Documents(DG, nRow, DS, "Stock_L", Val(SolM.Text), 0, 0)
                        DS.Tables("Stock_L").Clear()
                End Select
            Next
            ' This restores DataName when the last row processed left another database open.
            If L And DName <> DataName Then GeneralConnection(DataName, False)
            ' Clearing ACC_E leaves DS empty for the next call to Ref.
            DS.Tables("ACC_E").Clear()
            Call SumNumbers()
        End With
    End Sub

End Class
