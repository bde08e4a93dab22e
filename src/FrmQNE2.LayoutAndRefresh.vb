' Builds the captions and tooltips of the voucher form and lays out its line grid and header
' fields. Get_Fields copies column widths, captions and serials into three parallel lists, and
' DG_Size applies them to the grid, so Get_Fields must run first. Ref empties the grid, loads the
' lines into the shared dataset DS, copies them cell by cell and then adds blank rows. Check_Wafa
' checks an edited cell by its column, looking up accounts, customers, money codes and documents,
' and it opens a picker window when a lookup returns other than one row. Each step clears DS after
' use, so no table is carried over between lookups.
Partial Public Class FrmQNE2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the form caption, labels, check boxes, tooltips and button texts from the TVoucher02
    ''' and LCommand text tables by fixed index, so changing an index changes which text a control
    ''' shows.
    ''' </summary>
    Private Sub C_Labels()
        Text = TVoucher02(19) & " ..."
        Label1.Text = TVoucher02(3) & " : "
        Label2.Text = TVoucher02(15) & " : "
        Label3.Text = TVoucher02(5) & " : "
        Label5.Text = TVoucher02(6) & " : "
        Label4.Text = TVoucher02(20) & " : "
        Label6.Text = TVoucher02(21) & " : "
        Label7.Text = TVoucher02(4) & " : "
        SP.Text = TVoucher02(22)
        Audit.Text = TVoucher02(23)
        Send.Text = TVoucher02(24)
        EditAC.Text = TVoucher02(28)
        MoveAC.Text = TVoucher02(29)
        Balance.Text = TVoucher02(25) & " : "
        ToolTip1.SetToolTip(CmdInsert, LCommand(55))
        ToolTip1.SetToolTip(CmdCopy, LCommand(56))
        ToolTip1.SetToolTip(CmdCut, LCommand(57))
        ToolTip1.SetToolTip(CmdPast, LCommand(58))
        ToolTip1.SetToolTip(CmdDel, LCommand(59))
        ToolTip1.SetToolTip(CmdFind, LCommand(60))
        ToolTip1.SetToolTip(CmdXls, LCommand(61))
        ToolTip1.SetToolTip(CmdXls1, LCommand(62))
        ToolTip1.SetToolTip(CmdFields, LCommand(63))
        ToolTip1.SetToolTip(Maden, TVoucher02(13))
        ToolTip1.SetToolTip(Daen, TVoucher02(14))
        ToolTip1.SetToolTip(Betwen, TVoucher02(26))
        ToolTip1.SetToolTip(Label5, TVoucher02(30))
        Label24.Text = TVoucher02(27) & " : "
        EditLabel.Text = LCommand(26)
        CmdNew.Text = LCommand(2)
        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)
        CmdPrint.Text = LCommand(16)
        CmdImage.Text = LCommand(65)
        CmdMaster.Text = LCommand(64)
        NewEdit = New_Edit(11)
    End Sub

    Private Sub Auto_Size()
        ' Read_TVoucher(2) runs before C_Labels, which reads its captions from TVoucher02, and
        ' Get_Fields runs before any DG_Size call needs the width, caption and serial lists.
        Read_TVoucher(2)
        Top = 20
        Left = 20
        Get_Fields()
        C_Labels()
        ' The form is 40 pixels narrower than the main tool strip and 40 pixels shorter than the
        ' main form, which matches the 20-pixel offset set above.
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40
    End Sub

    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        ' W is the group box's width beyond 817 pixels. The middle pair of fields moves right by a
        ' third of it, and the right pair moves by two thirds.
        Dim W As Integer = GroupBox1.Width - 817
        ' Each control is reset to its base position before the shift, so repeated resizes set the
        ' position again instead of adding to it.
        Label5.Left = 229
        SMoney.Left = 333
        Label4.Left = 229
        SolM.Left = 333
        Label6.Left = 471
        SDate.Left = 558
        Label7.Left = 471
        NameD.Left = 558

        ' The shift uses floating division and is rounded back to Integer. For example, a group
        ' box width of 1117 gives W = 300, which puts Label5 at 329 and Label6 at 671. A narrower
        ' box gives a negative W and moves the fields left.
        Label5.Left = Label5.Left + W / 3
        SMoney.Left = SMoney.Left + W / 3
        Label4.Left = Label4.Left + W / 3
        SolM.Left = SolM.Left + W / 3
        Label6.Left = Label6.Left + W / 3 * 2
        SDate.Left = SDate.Left + W / 3 * 2
        Label7.Left = Label7.Left + W / 3 * 2
        NameD.Left = NameD.Left + W / 3 * 2
    End Sub

    ''' <summary>
    ''' CCel_Size gets the width list. Each column then takes its header from Caption_List and its
    ''' display position from Serial_List. Serials are 1-based, so a serial of 1 shows the column
    ''' first.
    ''' </summary>
    Private Sub DG_Size()
        CCel_Size(DG, Width_List)
        For I As Integer = 0 To Caption_List.Items.Count - 1
            DG.Columns(I).HeaderText = Caption_List.Items(I)
            ' The loop runs over Caption_List, so DG needs at least that many columns. Any error
            ' here is not trapped.
            DG.Columns(I).DisplayIndex = Serial_List.Items(I) - 1
        Next
    End Sub

    Private Sub Get_Fields()
        Width_List.Items.Clear()
        Serial_List.Items.Clear()
        Caption_List.Items.Clear()
        ' The loop stops at Length - 2, so the last entry of Cash_Rec.ItemsText is not used. The
        ' three lists stay aligned index by index.
        For I As Integer = 0 To Cash_Rec.ItemsText.Length - 2
            Width_List.Items.Add(Cash_Rec.ItemsWidth(I))
            Caption_List.Items.Add(Cash_Rec.ItemsText(I))
            Serial_List.Items.Add(Cash_Rec.ItemsSerial(I))
        Next
    End Sub

    ''' <summary>
    ''' Reloads the grid from the database. Read_SNoInv fills ACombo1, ArNoInv and LCodeInv, which
    ''' Check_Wafa later indexes in step.
    ''' </summary>
    Private Sub Ref()
        On Error Resume Next
        With DG
            ' Removing index 0 once for each counted row empties the grid from the top down.
            For k As Integer = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next
        End With

        DG_Size()
        Read_SNoInv(ACombo1, ArNoInv, LCodeInv, 3)

        ' A current voucher loads its ACC_E lines by UUID in Num order. With no UUID, the Stock_V
        ' query fills the table named ACC_E, and when OpenHistory is set every ACC_E row is read
        ' from the history source.
        If OpenHistory = False And UUID <> "" Then
            Read_To_DataSet("SELECT * FROM [ACC_E] Where E_UUID = '" & Replace(UUID, "'", "''") & "' Order By Num", "ACC_E", DS)
        ElseIf OpenHistory = False And UUID = "" Then
            Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "ACC_E", DS)
        Else
            Read_To_His_DataSet("SELECT * FROM [ACC_E] Order By [Num]", "ACC_E", DS)
        End If

        For I As Integer = 0 To DS.Tables("ACC_E").Rows.Count - 1
            With DG
                .RowCount = .RowCount + 1
                .Item(0, I).Value = DS.Tables("ACC_E").Rows(I).Item("Daen").ToString
                .Item(1, I).Value = DS.Tables("ACC_E").Rows(I).Item("Maden").ToString
                .Item(2, I).Value = DS.Tables("ACC_E").Rows(I).Item("Code").ToString
                .Item(3, I).Value = DS.Tables("ACC_E").Rows(I).Item("Name").ToString
                .Item(4, I).Value = DS.Tables("ACC_E").Rows(I).Item("CCode").ToString
                .Item(5, I).Value = DS.Tables("ACC_E").Rows(I).Item("Customer").ToString
                .Item(6, I).Value = DS.Tables("ACC_E").Rows(I).Item("Note").ToString
                ' Money and SolM are shown only when the line's money differs from the header's
                ' SMoney text, so lines in the header's money keep those cells empty.
                If DS.Tables("ACC_E").Rows(I).Item("Money").ToString <> SMoney.Text Then
                    .Item(7, I).Value = DS.Tables("ACC_E").Rows(I).Item("Money").ToString
                    .Item(8, I).Value = DS.Tables("ACC_E").Rows(I).Item("SolM").ToString
                Else
                    .Item(7, I).Value = ""
                    .Item(8, I).Value = ""
                End If
                ' A line with a document number gets its type name by finding SNumInv in ArNoInv
                ' and showing the ACombo1 item at the same index. Lines without one get empty
                ' strings, with 0 in columns 13 and 16.
                If DS.Tables("ACC_E").Rows(I).Item("NumDoc").ToString <> "" Then
                    ArNoInv.SelectedIndex = ArNoInv.FindStringExact(DS.Tables("ACC_E").Rows(I).Item("SNumInv").ToString)
                    ACombo1.SelectedIndex = ArNoInv.SelectedIndex
                    .Item(9, I).Value = ACombo1.Text
                    .Item(10, I).Value = DS.Tables("ACC_E").Rows(I).Item("SNumDoc").ToString
                    .Item(13, I).Value = DS.Tables("ACC_E").Rows(I).Item("NumInv").ToString
                    .Item(14, I).Value = DS.Tables("ACC_E").Rows(I).Item("NumDoc").ToString
                    .Item(15, I).Value = DS.Tables("ACC_E").Rows(I).Item("SNumInv").ToString
                    .Item(16, I).Value = DS.Tables("ACC_E").Rows(I).Item("Type").ToString
                    .Item(17, I).Value = DS.Tables("ACC_E").Rows(I).Item("NumCode").ToString
                Else
                    .Item(9, I).Value = ""
                    .Item(10, I).Value = ""
                    .Item(13, I).Value = 0
                    .Item(14, I).Value = ""
                    .Item(15, I).Value = ""
                    .Item(16, I).Value = 0
                    .Item(17, I).Value = ""
                End If
                .Item(11, I).Value = DS.Tables("ACC_E").Rows(I).Item("RMoney").ToString
                ' The date cell is filled only when the line's date differs from the header date
                ' SDate.
                If CDate(DS.Tables("ACC_E").Rows(I).Item("Date").ToString) <> SDate.Value Then .Item(12, I).Value = Format(CDate(DS.Tables("ACC_E").Rows(I).Item("Date").ToString), "dd/MM/yyyy")
            End With
        Next I

        With DG
            ' Fifty blank rows are added after the loaded lines, and DS is cleared so the next
            ' lookup starts empty.
            .RowCount = .RowCount + 50
            DS.Clear()
        End With
    End Sub

    ''' <summary>
    ''' Called with the edited cell's text, column and row. Columns 2 and 3 search accounts by code
    ''' or name, 4 and 5 search customers, 7 searches money codes, and 9 and 10 take a document type
    ''' and number. Any other column, or empty text in a lookup column, just stores the trimmed
    ''' text.
    ''' </summary>
    Private Sub Check_Wafa(TextValue As String, Col As Integer, Row As Integer)
        On Error Resume Next
        With DG
            ' The LIKE pattern wraps the text in % on both sides, so "12" also matches code
            ' "3120". SSP(0) is appended as an extra condition.
            If (Col = 2 Or Col = 3) And TextValue <> "" Then
                If Col = 2 Then
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(0), "ACC_A", DS)
                Else
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(0), "ACC_A", DS)
                End If
                If DS.Tables("ACC_A").Rows.Count = 1 Then
                    ' A flagged match gives the warning and leaves the row unchanged. An unflagged
                    ' match fills the row through Read_From_ACC_A, and SumNumbers then recomputes
                    ' the totals.
                    If DS.Tables("ACC_A").Rows(0).Item("NoName").ToString Then
                        MsgBox(LMessage(125), MsgBoxStyle.Exclamation, STitle)
                    Else
                        Read_From_ACC_A(DG, Row, DS, SMoney.Text, 0, 0)
                        SumNumbers(False)
                    End If
                Else
                    ' Zero or several matches open the picker, passing the text as a code filter
                    ' or as a name filter depending on the column.
                    If Col = 2 Then
                        DS.Clear()
                        Activation_FrmAL01(TextValue, "", Row)
                    Else
                        DS.Clear()
                        Activation_FrmAL01("", TextValue, Row)
                    End If
                End If
                DS.Clear()
            ElseIf (Col = 4 Or Col = 5) And TextValue <> "" Then
                If Col = 4 Then
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(16), "ACC_B", DS)
                Else
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(16), "ACC_B", DS)
                End If
                If DS.Tables("ACC_B").Rows.Count = 1 Then
                    If DS.Tables("ACC_B").Rows(0).Item("NoName").ToString Then
                        MsgBox(LMessage(126), MsgBoxStyle.Exclamation, STitle)
                    Else
                        Read_From_ACC_B(DG, Row, DS, 0, 0)
                    End If
                Else
                    If Col = 4 Then
                        DS.Clear()
                        Activation_FrmAL04(TextValue, "", Row)
                    Else
                        DS.Clear()
                        Activation_FrmAL04("", TextValue, Row)
                    End If
                End If
                DS.Clear()
            ElseIf Col = 7 And TextValue <> "" Then
                ' This pattern has no wildcards. When rows match, the first one's Money and SolM
                ' are written to the row, and with no match the cell keeps the typed text.
                Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] like '" & Replace(TextValue, "'", "''") & "'", "ACC_Y", DS)
                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                    .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                    .Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                    SumNumbers(False)
                End If
                DS.Clear()
            ElseIf Col = 9 And ACombo1.FindString(TextValue) = -1 Then
                .Item(9, Row).Value = ""
                .Item(10, Row).Value = ""
                .Item(13, Row).Value = ""
                .Item(14, Row).Value = ""
                .Item(15, Row).Value = ""
                .Item(16, Row).Value = ""
                .Item(17, Row).Value = ""
            ElseIf Col = 9 And ACombo1.FindString(TextValue) > -1 Then
                ' A typed prefix takes the first type it starts; a whole type name takes that type.
                Dim k As Integer = ACombo1.FindStringExact(TextValue)
                If k = -1 Then k = ACombo1.FindString(TextValue)
                If TextValue <> "" Then TextValue = ACombo1.GetItemText(ACombo1.Items(k))
                ' Changing the type clears the document number in columns 10 and 14, because a
                ' number belongs to a particular type.
                If .Item(9, Row).Value <> TextValue Then
                    .Item(10, Row).Value = ""
                    .Item(14, Row).Value = ""
                End If
                .Item(9, Row).Value = TextValue
                ACombo1.SelectedIndex = k
                ' ArNoInv and LCodeInv are read at ACombo1's index, so all three lists must have
                ' the same order and length.
                .Item(15, Row).Value = ArNoInv.Items(ACombo1.SelectedIndex)
                .Item(13, Row).Value = LCodeInv.Items(ACombo1.SelectedIndex)
                ' Column 16 picks the source table for the number lookup: 51 or 52 gives 2
                ' (Stock_L), 44 or 45 gives 1 (ACC_K), and any other code gives 0 (Stock_F).
                If Val(.Item(13, Row).Value) = 51 Or Val(.Item(13, Row).Value) = 52 Then
                    .Item(16, Row).Value = 2
                ElseIf Val(.Item(13, Row).Value) = 44 Or Val(.Item(13, Row).Value) = 45 Then
                    .Item(16, Row).Value = 1
                Else
                    .Item(16, Row).Value = 0
                End If
            ElseIf Col = 10 And .Item(9, Row).Value = "" Then
                .Item(10, Row).Value = ""
                .Item(13, Row).Value = ""
                .Item(14, Row).Value = ""
                .Item(15, Row).Value = ""
                .Item(16, Row).Value = ""
                .Item(17, Row).Value = ""
            ElseIf Col = 10 And .Item(9, Row).Value <> "" And TextValue <> "" Then
                If (.Item(17, Row).Value <> DataName) And (.Item(17, Row).Value <> "") Then
                    Check_DatabaseName(.Item(17, Row).Value, True)
                End If
                Select Case Val(.Item(16, Row).Value)
                    Case 0
                        Read_To_DataSet("SELECT * FROM [Stock_F] Where [NumInv] like '%" & Replace(TextValue, "'", "''") & "%' And [NoInv] = '" & .Item(15, Row).Value & "'", "Stock_F", DS)
                        ' Exactly one matching document fills the row through
                        ' Read_From_Invoices_Documents with the header's SolM value. Otherwise the
                        ' number picker opens.
                        If DS.Tables("Stock_F").Rows.Count = 1 Then
                            Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 3)
                        Else
                            DS.Clear()
                            Activation_FrmSL1(TextValue, Row)
                        End If
                        DS.Clear()
                    Case 1
                        Read_To_DataSet("SELECT * FROM [ACC_K] Where [NumDoc] like '%" & Replace(TextValue, "'", "''") & "%' And [NoInv] = '" & .Item(15, Row).Value & "'", "ACC_K", DS)
                        If DS.Tables("ACC_K").Rows.Count = 1 Then
                            Read_From_Invoices_Documents(DG, Row, DS, "ACC_K", Val(SolM.Text), 0, 3)
                        Else
                            DS.Clear()
                            Activation_FrmQL5(TextValue, Row)
                        End If
                        DS.Clear()
                    ' Type 2 searches Stock_L but uses the same FrmSL1 picker as type 0.
                    Case 2
                        Read_To_DataSet("SELECT * FROM [Stock_L] Where [NumInv] like '%" & Replace(TextValue, "'", "''") & "%' And [NoInv] = '" & .Item(15, Row).Value & "'", "Stock_L", DS)
                        If DS.Tables("Stock_L").Rows.Count = 1 Then
                            Read_From_Invoices_Documents(DG, Row, DS, "Stock_L", Val(SolM.Text), 0, 3)
                        Else
                            DS.Clear()
                            Activation_FrmSL1(TextValue, Row)
                        End If
                        DS.Clear()
                End Select
                If (.Item(17, Row).Value <> DataName) And (.Item(17, Row).Value <> "") Then
                    GeneralConnection(DataName, False)
                End If
            Else
                ' The fallback also catches a number cell left empty when a type is set, which
                ' stores the empty trimmed text.
                .Item(Col, Row).Value = TextValue.Trim
            End If
        End With
    End Sub

End Class
