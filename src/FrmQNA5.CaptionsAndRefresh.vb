' Fills the captions, tooltips and column headers of the form from the Tvoucher04 and LCommand
' arrays, then rebuilds the DG grid from the linked entry rows. C_Labels and DG_Size only set text
' and layout, and Ref calls DG_Size each time it clears the grid. Ref picks the rows from the
' current database or from history, depending on OpenHistory and UUID. For each row it may switch
' the database connection, fills the row from the source invoice or entry, and restores the
' DataName connection at the end. SumNumbers then runs over the rebuilt grid.
Partial Class FrmQNA5
    Inherits System.Windows.Forms.Form

    Private Sub C_Labels()
        Me.Text = Tvoucher04(27) & " ..."
        Label1.Text = Tvoucher04(28) & " : "
        Label2.Text = Tvoucher04(3) & " : "
        Label5.Text = Tvoucher04(29) & " : "
        Label4.Text = Tvoucher04(31) & " : "
        Label6.Text = Tvoucher04(32) & " : "
        Label18.Text = Tvoucher04(33) & " : "
        ' Check boxes and buttons are captioned without the " : " suffix used on the labels.
        SP.Text = Tvoucher04(34)
        Audit.Text = Tvoucher04(35)
        Send.Text = Tvoucher04(36)
        EditAC.Text = Tvoucher04(44)
        MoveAC.Text = Tvoucher04(45)
        TabPage1.Text = " " & Tvoucher04(37) & " "
        TabPage2.Text = " " & Tvoucher04(39) & " "
        TabPage3.Text = " " & Tvoucher04(38) & " "
        Label8.Text = Tvoucher04(40) & " : "
        Label3.Text = Tvoucher04(6) & " : "
        Label10.Text = Tvoucher04(7) & " : "
        Label22.Text = Tvoucher04(9) & " : "
        Label20.Text = Tvoucher04(8) & " : "
        Label24.Text = Tvoucher04(10) & " : "
        Label7.Text = Tvoucher04(5) & " : "
        Label19.Text = Tvoucher04(4) & " : "
        Label13.Text = Tvoucher04(41) & " : "
        Label14.Text = Tvoucher04(42) & " : "
        Label25.Text = Tvoucher04(43) & " : "
        Label12.Text = Tvoucher04(58) & " : "
        Label11.Text = Tvoucher04(59) & " : "
        Label9.Text = Tvoucher04(60) & " : "
        Label16.Text = Tvoucher04(61) & " : "

        ToolTip1.SetToolTip(CmdInsert, LCommand(55))
        ToolTip1.SetToolTip(CmdCopy, LCommand(56))
        ToolTip1.SetToolTip(CmdCut, LCommand(57))
        ToolTip1.SetToolTip(CmdPast, LCommand(58))
        ToolTip1.SetToolTip(CmdDel, LCommand(59))
        ToolTip1.SetToolTip(SPaid, Tvoucher04(57))
        ToolTip1.SetToolTip(Label5, Tvoucher04(30))

        EditLabel.Text = LCommand(26)
        CmdNew.Text = LCommand(2)
        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)
        CmdPrint.Text = LCommand(16)
        CmdImage.Text = LCommand(65)
        CmdMaster.Text = LCommand(64)
        ' Cmd2 through Cmd5 share the CmdMaster caption.
        Cmd2.Text = LCommand(64)
        Cmd3.Text = LCommand(64)
        Cmd4.Text = LCommand(64)
        Cmd5.Text = LCommand(64)
        NewEdit = New_Edit(14)
    End Sub

    Private Sub DG_Size()
        ' If DG has fewer than five columns, the failing lines are skipped rather than raising.
        On Error Resume Next
        With DG
            .Columns(0).HeaderText = Tvoucher04(52)
            .Columns(1).HeaderText = Tvoucher04(53)
            .Columns(2).HeaderText = Tvoucher04(54)
            .Columns(3).HeaderText = Tvoucher04(55)
            .Columns(4).HeaderText = Tvoucher04(56)
            .Columns(0).Width = 90
            .Columns(1).Width = 90
            .Columns(2).Width = 90
            .Columns(3).Width = 90
            ' The fixed widths total 360 pixels, and column 4 takes whatever width is left.
            .Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End With
    End Sub
    Private Sub Ref()
        ' Any failing step, whether a query, a lookup or a cell write, is skipped, and the rebuild
        ' carries on with the next line.
        On Error Resume Next
        Dim DataName1 As String = DataName
        Dim DChange As Boolean = False
        Dim I As Integer
        With DG
            For I = 0 To .RowCount - 1
                ' Each RemoveAt(0) shifts the remaining rows up, so removing index 0 RowCount
                ' times empties the grid.
                .Rows.RemoveAt(0)
            Next I
            Call DG_Size()


            ' This loads ACombo1 and ArNoInv as parallel lists, so one index matches a value in
            ' ArNoInv with its text in ACombo1.
            Call Read_SNoInv(ACombo1, ArNoInv, LCodeInv, 2)
            If OpenHistory = False And UUID <> "" Then
                ' Single quotes are doubled so UUID and Code1.Text stay inside their SQL string
                ' literals.
                Call Read_To_DataSet("SELECT * FROM [ACC_E] Where E_UUID = '" & Replace(UUID, "'", "''") & "' And [Code] = '" & Replace(Code1.Text, "'", "''") & "' And [SNumDoc] <> '' Order By [Num]", "ACC_E", DS)
            ElseIf OpenHistory = False And UUID = "" Then
                ' With no UUID, the Stock_V result is loaded under the table name "ACC_E", so the
                ' loop below reads it the same way.
                Call Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "ACC_E", DS)
            Else
                Call Read_To_His_DataSet("SELECT * FROM [ACC_E] Where [Code] = '" & Replace(Code1.Text, "'", "''") & "' And [SNumDoc] <> '' Order By [Num]", "ACC_E", DS)
            End If
            For I = 0 To DS.Tables("ACC_E").Rows.Count - 1
                .RowCount += 1
                Application.DoEvents()
                ' If SNumInv is not found, FindStringExact returns -1 and both selections are
                ' cleared.
                ArNoInv.SelectedIndex = ArNoInv.FindStringExact(DS.Tables("ACC_E").Rows(I).Item("SNumInv").ToString)
                ACombo1.SelectedIndex = ArNoInv.SelectedIndex
                .Item(0, I).Value = ACombo1.Text
                .Item(2, I).Value = 0
                .Item(1, I).Value = DS.Tables("ACC_E").Rows(I).Item("SNumDoc").ToString
                ' Maden and Daen are added together, for example 150 and 0 give 150. Val turns an
                ' empty value into 0.
                .Item(3, I).Value = Val(DS.Tables("ACC_E").Rows(I).Item("Maden").ToString) + Val(DS.Tables("ACC_E").Rows(I).Item("Daen").ToString)
                .Item(4, I).Value = DS.Tables("ACC_E").Rows(I).Item("Note").ToString
                .Item(5, I).Value = DS.Tables("ACC_E").Rows(I).Item("NumInv").ToString
                .Item(6, I).Value = DS.Tables("ACC_E").Rows(I).Item("NumDoc").ToString
                .Item(7, I).Value = DS.Tables("ACC_E").Rows(I).Item("SNumInv").ToString
                .Item(8, I).Value = DS.Tables("ACC_E").Rows(I).Item("Type").ToString
                .Item(9, I).Value = DS.Tables("ACC_E").Rows(I).Item("NumCode").ToString
                ' DataName1 tracks the database now connected, so Check_DatabaseName runs only
                ' when a row names a different, non-empty database, and a row with no database
                ' switches back to DataName. Consecutive rows from the same database reuse the
                ' connection.
                If DataName1 <> .Item(9, I).Value And .Item(9, I).Value <> "" Then
                    DataName1 = .Item(9, I).Value
                    DChange = True
                    Call Check_DatabaseName(DataName1, True)
                ElseIf .Item(9, I).Value = "" And DataName1 <> DataName Then
                    DataName1 = DataName
                    Call GeneralConnection(DataName, False)
                End If

                ' Rows with any other Type keep the values set above, with 0 in column 2, and no
                ' document is read for them.
                Select Case Val(.Item(8, I).Value)
                    Case 0 'الفواتير العادية 
                        ' Column 6 holds NumDoc, used here as the UUID of the source document.
                        Call Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(CStr(.Item(6, I).Value), "'", "''") & "'", "Stock_F", DS)
                        Call Read_From_Invoices_Documents(DG, I, DS, "Stock_F", Val(SolM.Text), 0, 0)
                        ' The table is emptied after use, so the next row's lookup starts from an
                        ' empty Stock_F table.
                        DS.Tables("Stock_F").Clear()

                    Case 2 'قيود عامة
                        Call Read_To_DataSet("SELECT * FROM [Stock_L] Where [UUID] = '" & Replace(CStr(.Item(6, I).Value), "'", "''") & "'", "Stock_L", DS)
                        Call Read_From_Invoices_Documents(DG, I, DS, "Stock_L", Val(SolM.Text), 0, 0)
                        DS.Tables("Stock_L").Clear()
                End Select
            Next I
            ' A row may have switched to another database, so the DataName connection is restored
            ' before the totals are computed.
            If DChange = True And DataName1 <> DataName Then
                Call GeneralConnection(DataName, False)
            End If

            ' Clearing ACC_E leaves the grid as the only copy of these rows until Ref runs again.
            DS.Tables("ACC_E").Clear()
            Call SumNumbers()
        End With
    End Sub

End Class
