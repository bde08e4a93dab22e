''' <summary>
''' Edits one card: a header row from Emp_B and its detail lines from Emp_C, shown in the grid DG,
''' together with the ACC_D voucher linked through Q_UUID. Loading runs Auto_Size and then
''' Fill_Card, which reads the header and the voucher, sets the period fields, and calls Ref to fill
''' the grid and SumNumbers to total it. Grid cells are edited through the floating Text1 and
''' ACombo1 controls. Activation_Item places them over a cell, and PSetCellValue writes their value
''' back to the remembered LastCol and LastRow. Saving runs S_Save and then SS_Save, which rewrite
''' the detail rows, post two voucher entries for each filled line, and update ACC_D and Emp_B. All
''' queries share the one DataSet DS and clear it after use, and the navigation buttons walk a list
''' of header UUIDs and call Fill_Card again for each one.
''' </summary>
Public Class FrmENE5
    ''' <summary>
    ''' Holds the UUID of the linked ACC_D voucher, which is also stored in Emp_B.NumRec2. If it is
    ''' set before loading, Fill_Card finds the header through NumRec2 instead of UUID. Navigation
    ''' clears it, so each newly selected header is found by its own UUID.
    ''' </summary>
    Public Q_UUID As String = ""
    ''' <summary>
    ''' FormClosing cancels the close while this is False. Sub_Exit sets it True only when the form
    ''' may really close.
    ''' </summary>
    Dim SExit As Boolean
    ''' <summary>
    ''' One DataSet shared by every query in the form. Each reader clears it or its table after use,
    ''' so no method can rely on data left behind by another.
    ''' </summary>
    Dim DS As New DataSet
    Dim NewEdit As Boolean
    ''' <summary>
    ''' Currency factor of the user's local money, read from ACC_Y in Fill_Card. It stays 1 until
    ''' then, and SumNumbers divides and multiplies by it, so it must never be zero.
    ''' </summary>
    Dim SolM As Double = 1
    ''' <summary>
    ''' UUID of the Emp_B header being shown. It is also the C_UUID that ties the Emp_C detail rows
    ''' to the header.
    ''' </summary>
    Dim UUID As String = ""
    ''' <summary>
    ''' Result flag for Sub_Exit, where it stays True only if S_Save passes its checks. The search
    ''' loops and the navigation handler also overwrite it.
    ''' </summary>
    Dim Ok As Boolean = False
    ''' <summary>
    ''' Id_Number holds the header UUIDs the navigation buttons step through. Width_List, together
    ''' with the lists below, holds the grid layout read for layout number 145.
    ''' </summary>
    Dim Id_Number As ListBox = New ListBox, Width_List As ListBox = New ListBox
    Dim Serial_List As ListBox = New ListBox, Caption_List As ListBox = New ListBox
    ''' <summary>
    ''' Cell that the open overlay belongs to, saved when editing starts, so the value goes back to
    ''' that cell even after the current cell has moved.
    ''' </summary>
    Dim LastCol As Integer, LastRow As Integer
    ''' <summary>
    ''' IsChanged drives the Save button through Majed. bDoNotEdit is True while Text1 or ACombo1 is
    ''' open over a cell, so a click on the grid commits the pending value.
    ''' </summary>
    Dim IsChanged As Boolean = False, bDoNotEdit As Boolean = False
    ''' <summary>
    ''' SFind keeps the last search text so F11 can repeat the search. SMos is the ACC_B filter text
    ''' that Fill_Card builds for the current TableType.
    ''' </summary>
    Dim SFind As String, SMos As String
    ''' <summary>
    ''' NumCode2 and NumCode3 hold the UUIDs of the accounts resolved from Code2 and Code3. An empty
    ''' value means the code did not resolve, and S_Save then refuses to save.
    ''' </summary>
    Dim ACC_D_NumRec, NumCode2, ACC_D_NoInv1, ACC_D_NoInvE1, NumCode3, ACC_D_NoInv2, ACC_D_NoInvE2 As String
    ''' <summary>
    ''' NumRec is the header's Number and NumQ the voucher's Number, where 0 means no voucher exists
    ''' yet. TableType 0, 1 or 2 picks the day, week or month layout in Fill_Card. i and j are
    ''' counters shared across several methods.
    ''' </summary>
    Dim NumRec, SMonth, SWeek, SDay, TableType, j, i, ACC_D_NumCodeD, ACC_D_NumB, NumQ As Integer
    ''' <summary>
    ''' Fills captions and tooltips from the TEmployees05 and LCommand text tables, then reads the
    ''' edit permission into NewEdit.
    ''' </summary>
    Private Sub C_Labels()
        Me.Text = TEmployees05(14) & " ..."
        Label1.Text = TEmployees05(3) + " : "
        Label4.Text = TEmployees05(15) + " : "
        Label7.Text = TEmployees05(16) + " : "
        Label2.Text = TEmployees05(6) + " : "
        Label3.Text = TEmployees05(17) + " : "
        Label6.Text = TEmployees05(12) + " : "
        Label5.Text = TEmployees05(4) + " : "

        EditAC.Text = TEmployees05(20)
        MoveAC.Text = TEmployees05(21)
        Audit.Text = TEmployees05(22)
        Send.Text = TEmployees05(23)

        ToolTip1.SetToolTip(CmdFind, LCommand(60))
        ToolTip1.SetToolTip(CmdXls, LCommand(61))
        ToolTip1.SetToolTip(SQty, TEmployees05(18))
        ToolTip1.SetToolTip(SSum, TEmployees05(19))
        ToolTip1.SetToolTip(SPaid, TEmployees05(26))
        Label24.Text = TEmployees05(13) + " : "
        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)
        CmdPrint.Text = LCommand(16)
        CmdImage.Text = LCommand(65)
        CmdMaster.Text = LCommand(64)
        NewEdit = New_Edit(27)
    End Sub
    ''' <summary>
    ''' Loads text table 5 before C_Labels reads the TEmployees05 captions, then sizes the form to
    ''' fit inside the main window with a 20-pixel margin.
    ''' </summary>
    Private Sub Auto_Size()
        Read_TEmployees(5)
        Me.Top = 20 : Me.Left = 20
        Get_Fields() : C_Labels()

        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
    End Sub

    ''' <summary>
    ''' Spreads the extra width of GroupBox1 beyond 817 pixels across two field pairs. For example,
    ''' a width of 1117 gives RW = 300, which moves Label2 to 342, Month_Week to 413, Label3 to 630
    ''' and DaysWork to 725. The base positions are reset first, so repeated resizes do not add up.
    ''' </summary>
    Private Sub Me_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        Dim RW As Integer
        RW = GroupBox1.Width - 817
        Label2.Left = 242 : Month_Week.Left = 313
        Label3.Left = 430 : DaysWork.Left = 525
        Label2.Left = Label2.Left + (RW / 3)
        Month_Week.Left = Month_Week.Left + (RW / 3)
        Label3.Left = Label3.Left + (RW / 3) * 2
        DaysWork.Left = DaysWork.Left + (RW / 3) * 2

    End Sub
    ''' <summary>
    ''' Applies the saved layout to DG, where each entry in Caption_List names a column and its
    ''' matching Serial_List entry (counted from 1) gives the display position. Columns 5 to 7 hold
    ''' money and use the user's number format.
    ''' </summary>
    Private Sub DG_Size()
        On Error Resume Next
        Dim ix As Integer
        Call CCel_Size(DG, Width_List)

        For ix = 0 To Caption_List.Items.Count - 1
            DG.Columns(ix).HeaderText = Caption_List.Items(ix)
            DG.Columns(ix).DisplayIndex = Serial_List.Items(ix) - 1
        Next ix
        DG.Columns(5).DefaultCellStyle.Format = Users_Format
        DG.Columns(6).DefaultCellStyle.Format = Users_Format
        DG.Columns(7).DefaultCellStyle.Format = Users_Format

    End Sub
    ''' <summary>
    ''' Reloads the three layout lists for layout 145. The lists are cleared first, so the read does
    ''' not append to an older layout.
    ''' </summary>
    Private Sub Get_Fields()

        Width_List.Items.Clear() : Serial_List.Items.Clear() : Caption_List.Items.Clear()
        Call Read_Flex_Records(Serial_List, Caption_List, Width_List, 145)

    End Sub
    ''' <summary>
    ''' Doubles each single quote so a value can sit inside a quoted SQL literal. For example, it's
    ''' becomes it''s. A Nothing value becomes an empty string.
    ''' </summary>
    Private Shared Function SqlText(ByVal Value As Object) As String
        Return Convert.ToString(Value).Replace("'", "''")
    End Function
    ''' <summary>
    ''' Rebuilds the grid from the database. It removes row 0 once for every existing row, then
    ''' picks the source: the saved lines of this card, a Stock_V query when there is no UUID, or
    ''' the history store. Column 6 shows Rased2 minus SPaid, so 500 and 120 give 380. Fifty blank
    ''' rows are added afterwards so new lines can be typed.
    ''' </summary>
    Private Sub Ref()
        On Error Resume Next
        Dim ix As Integer
        With DG
            For ix = 0 To .RowCount - 1
                DG.Rows.RemoveAt(0)
            Next ix

            Call DG_Size()

            If OpenHistory = False And UUID <> "" Then
                ' Lines come back in NumP order, which SS_Save writes as 1, 2, 3 and so on without
                ' gaps.
                Call Read_To_DataSet("SELECT * FROM [Emp_C] Where C_UUID = '" & SqlText(UUID) & "' Order By NumP", "Emp_C", DS)
            ElseIf OpenHistory = False And UUID = "" Then
                Call Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "Emp_C", DS)
            Else
                Call Read_To_His_DataSet("SELECT * FROM [Emp_C] Order By NumP", "Emp_C", DS)
            End If

            For ix = 0 To DS.Tables("Emp_C").Rows.Count - 1
                .RowCount = .RowCount + 1
                .Item(0, ix).Value = DS.Tables("Emp_C").Rows(ix).Item("CCode").ToString
                .Item(1, ix).Value = DS.Tables("Emp_C").Rows(ix).Item("Customer").ToString
                .Item(2, ix).Value = DS.Tables("Emp_C").Rows(ix).Item("SHour").ToString
                .Item(3, ix).Value = DS.Tables("Emp_C").Rows(ix).Item("SRate").ToString
                .Item(4, ix).Value = DS.Tables("Emp_C").Rows(ix).Item("Extra").ToString
                .Item(5, ix).Value = Val(DS.Tables("Emp_C").Rows(ix).Item("Wages").ToString)

                .Item(6, ix).Value = Math.Round(Val(DS.Tables("Emp_C").Rows(ix).Item("Rased2").ToString) - Val(DS.Tables("Emp_C").Rows(ix).Item("SPaid").ToString), Users_Digits)
                .Item(7, ix).Value = Val(DS.Tables("Emp_C").Rows(ix).Item("SPaid").ToString)

                .Item(8, ix).Value = DS.Tables("Emp_C").Rows(ix).Item("Money").ToString
                .Item(9, ix).Value = DS.Tables("Emp_C").Rows(ix).Item("SolM").ToString
                .Item(10, ix).Value = DS.Tables("Emp_C").Rows(ix).Item("Note").ToString
                .Item(11, ix).Value = DS.Tables("Emp_C").Rows(ix).Item("RMoney").ToString
                .Item(12, ix).Value = DS.Tables("Emp_C").Rows(ix).Item("Rased1").ToString

            Next ix
            ' Blank rows are skipped by SumNumbers and SS_Save, because those only handle rows
            ' that have a code in column 0.
            .RowCount = .RowCount + 50
            DS.Clear()
        End With
    End Sub
    ''' <summary>
    ''' Writes the open overlay's value into the cell (Col, Row) and hides the overlay. Columns 2 to
    ''' 7 are numeric, so Val turns text such as 12abc into 12, and the totals are recomputed. Other
    ''' columns take the text as typed.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Text1.Visible = True Then
                If Col >= 2 And Col <= 7 Then
                    .Item(Col, Row).Value = Val(Text1.Text)
                    SumNumbers()
                Else
                    .Item(Col, Row).Value = Text1.Text
                End If
                Text1.Visible = False
            Else
                If ACombo1.Visible = True Then
                    .Item(Col, Row).Value = ACombo1.Text
                    ACombo1.Visible = False
                End If
            End If
            bDoNotEdit = False
        End With
    End Sub
    ''' <summary>
    ''' Opens ACombo1 (A = 1) or Text1 (A = 2) exactly over the current cell, sized and colored like
    ''' it. It first records LastRow and LastCol and sets bDoNotEdit, which PSetCellValue later
    ''' relies on.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        bDoNotEdit = True : LastRow = DG.CurrentCell.RowIndex : LastCol = DG.CurrentCell.ColumnIndex
        If A = 1 Then
            With DG.CurrentCell
                Dim oRectangle As Rectangle = Me.DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                If LastCol = 10 Then ACombo1.MaxLength = 255

                ACombo1.Size = DG.CurrentCell.Size
                ACombo1.Left = oRectangle.Left + DG.Left
                ACombo1.Top = oRectangle.Top + DG.Top
                ACombo1.BackColor = DG.CurrentCell.Style.BackColor
                ACombo1.ForeColor = DG.CurrentCell.Style.ForeColor
                ACombo1.Visible = True
                ACombo1.Focus()
            End With
        ElseIf A = 2 Then
            With DG.CurrentCell
                Dim oRectangle As Rectangle = Me.DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                ' Text1 limits: 20 characters for column 0, 255 for column 1, and 12 for every
                ' other column, which covers the numeric ones.
                If LastCol = 0 Then
                    Text1.MaxLength = 20
                Else
                    If LastCol = 1 Then
                        Text1.MaxLength = 255
                    Else
                        Text1.MaxLength = 12
                    End If
                End If
                Text1.Size = DG.CurrentCell.Size
                Text1.Left = oRectangle.Left + DG.Left
                Text1.Top = oRectangle.Top + DG.Top
                Text1.BackColor = DG.CurrentCell.Style.BackColor
                Text1.ForeColor = DG.CurrentCell.Style.ForeColor
                Text1.Visible = True
                Text1.Focus()
            End With
        End If
    End Sub
    ''' <summary>
    ''' Starts editing only in column 7 (paid amount, via Text1) and column 10 (note, via ACombo1).
    ''' Enter and Escape are ignored here, because DG_KeyDown handles them.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Col = 7 Or Col = 10 Then
            If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
                ' 0 is the code that DG_KeyDown passes for Keys.F2. F2 edits the existing
                ' value, while any other key starts empty.
                If Asc(KeyCode) = 0 Then
                    If Col = 10 Then
                        Read_Text(ACombo1, "ACC_X", "Note")
                        Activation_Item(1) : ACombo1.Text = DG.Item(Col, Row).Value
                    Else
                        Activation_Item(2) : Text1.Text = DG.Item(Col, Row).Value
                    End If
                    SendKeys.Send("{End}")
                Else
                    ' The typed key is replayed into the new empty overlay with SendKeys, so the
                    ' first character is not lost.
                    If Col = 10 Then
                        Read_Text(ACombo1, "ACC_X", "Note")
                        Activation_Item(1) : ACombo1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    Else
                        Activation_Item(2) : Text1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode)) : SendKeys.Send("{End}")
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Loads one card. It resets the defaults, reads SolM, then reads the Emp_B header chosen by
    ''' UUID, by Q_UUID through NumRec2, or from history, and copies its fields. It then reads the
    ''' ACC_D voucher, whose date, Send and Audit values take precedence, sets the period fields for
    ''' TableType, checks edit rights, and finally rebuilds and totals the grid. IsChanged is
    ''' cleared at the very end, so values set while loading do not count as edits.
    ''' </summary>
    Private Sub Fill_Card()
        On Error Resume Next
        NumQ = 0 : NumRec = 0
        Send.Checked = Users_Check(12)

        ACC_D_NoInv1 = OperationType1(34) : ACC_D_NoInvE1 = OperationType2(34)
        NumCode3 = "" : Code3.Text = Users_CBox
        Note.Text = "" : SDate.Value = Now.Date
        NumCode2 = "" : Code2.Text = Users_CAccWages
        ACC_D_NoInv2 = OperationType1(35) : ACC_D_NumRec = "" : ACC_D_NoInvE2 = OperationType2(35)
        ACC_D_NumB = 0
        NoInv.Text = Users_PartName : Audit.Checked = False

        Read_To_DataSet("SELECT * FROM ACC_Y Where [Money] = '" & SqlText(Users_LMoney) & "'", "ACC_Y", DS)
        ' Only the first ACC_Y row for the local money is used.
        SolM = CDbl(DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString)

        If OpenHistory = False And Q_UUID = "" Then
            Read_To_DataSet("SELECT * FROM [Emp_B] Where [UUID] = '" & SqlText(UUID) & "'", "Emp_B", DS)
        ElseIf OpenHistory = False And Q_UUID <> "" Then
            Read_To_DataSet("SELECT * FROM [Emp_B] Where NumRec2 = '" & SqlText(Q_UUID) & "'", "Emp_B", DS)
        Else
            Read_To_His_DataSet("SELECT * FROM Emp_B", "Emp_B", DS)
        End If
        UUID = DS.Tables("Emp_B").Rows(0).Item("UUID").ToString
        SWeek = CInt(DS.Tables("Emp_B").Rows(0).Item("SWeek").ToString)
        NumRec = CInt(DS.Tables("Emp_B").Rows(0).Item("Number").ToString)
        SMonth = CInt(DS.Tables("Emp_B").Rows(0).Item("SMonth").ToString)
        SDay = CInt(DS.Tables("Emp_B").Rows(0).Item("NumCode1").ToString)
        Q_UUID = DS.Tables("Emp_B").Rows(0).Item("NumRec2").ToString
        SYear.Text = DS.Tables("Emp_B").Rows(0).Item("SYear").ToString

        ' The date is today while nothing has been paid, and the stored date once SPaid is
        ' non-zero. A voucher date read below overrides both.
        If Val(DS.Tables("Emp_B").Rows(0).Item("SPaid").ToString) = 0 Then
            SDate.Value = Now.Date
        Else
            SDate.Value = DS.Tables("Emp_B").Rows(0).Item("Date").ToString
        End If

        Code2.Text = DS.Tables("Emp_B").Rows(0).Item("Code2").ToString
        ' An empty stored Code3 keeps the Users_CBox default set above.
        If DS.Tables("Emp_B").Rows(0).Item("Code3").ToString <> "" Then Code3.Text = DS.Tables("Emp_B").Rows(0).Item("Code3").ToString
        ' Called directly because TextChanged does not fire when the text is unchanged. This still
        ' resolves NumCode2 and NumCode3 and fills Name2 and Name3.
        Call Code2_TextChanged(Code2, EventArgs.Empty) : Call Code3_TextChanged(Code3, EventArgs.Empty)

        ACC_D_NumRec = DS.Tables("Emp_B").Rows(0).Item("Name1").ToString
        TableType = CInt(DS.Tables("Emp_B").Rows(0).Item("NumCode2").ToString)

        Note.Text = DS.Tables("Emp_B").Rows(0).Item("Note").ToString

        If OpenHistory = False Then
            Read_To_DataSet("SELECT * FROM ACC_D Where UUID = '" & SqlText(Q_UUID) & "'", "ACC_D", DS)
        Else
            Read_To_His_DataSet("SELECT * FROM ACC_D Where UUID = '" & SqlText(Q_UUID) & "'", "ACC_D", DS)
        End If
        ' With no voucher row, NumQ and ACC_D_NumB stay 0, so SS_Save creates the voucher on the
        ' first save.
        If DS.Tables("ACC_D").Rows.Count > 0 Then
            NumQ = CInt(DS.Tables("ACC_D").Rows(0).Item("Number").ToString)
            ACC_D_NumB = CInt(DS.Tables("ACC_D").Rows(0).Item("NumB").ToString)
            SDate.Value = DS.Tables("ACC_D").Rows(0).Item("Date").ToString

            ACC_D_NumCodeD = CInt(DS.Tables("ACC_D").Rows(0).Item("NumCodeD").ToString)
            Send.Checked = DS.Tables("ACC_D").Rows(0).Item("Send").ToString
            Audit.Checked = DS.Tables("ACC_D").Rows(0).Item("Audit").ToString
        End If
        Me.Text = TEmployees05(14) + " / " & DS.Tables("Emp_B").Rows(0).Item("UserName").ToString & " - " & Format(CDate(DS.Tables("Emp_B").Rows(0).Item("LastDate").ToString), R_Date)

        ' TableType 0 shows the day number with 1 working day, TableType 1 shows the week with the
        ' user's default working days, and TableType 2 shows the month. Each one adds its own Mos
        ' value (1, 2 or 3) to the ACC_B filter next to 0.
        If TableType = 0 Then
            Label2.Text = TEmployees05(7) + " : "
            Month_Week.Text = SDay : DaysWork.Text = 1
            SMos = " And (ACC_B.Mos = 0 Or ACC_B.Mos = 1)"
        ElseIf TableType = 1 Then
            Label2.Text = TEmployees05(5) & " : "
            SMos = " And (ACC_B.Mos = 0 Or ACC_B.Mos = 2)"
            Month_Week.Text = SWeek
            DaysWork.Text = Users_DaysWork
        ElseIf TableType = 2 Then
            Label2.Text = TEmployees05(6) & " : "
            SMos = " And (ACC_B.Mos = 0 Or ACC_B.Mos = 3)"
            Month_Week.Text = SMonth
            ' The date is the first of the month, and working days are the month's days minus its
            ' weekend days.
            CardG_Date1 = DateSerial(Val(SYear.Text), SMonth, 1)
            ' For example, if Days_In_Month returns 30 and Sum_WeekEnd returns 8, DaysWork shows
            ' 22.
            DaysWork.Text = Days_In_Month(CardG_Date1) - Sum_WeekEnd(CardG_Date1)
        End If
        ' Database type 1 takes a bare boolean literal, while the other type compares against the
        ' text 'False'.
        If DatabaseType = 1 Then
            SMos = SMos & " And ACC_B.SP = False"
        Else
            SMos = SMos & " And ACC_B.SP = 'False'"
        End If

        NewEdit = Check_For_Edit("Emp_B", NumRec, NewEdit, True, SDate.Value, Me.Tag, 15, Send.Checked, NoInv.Text, True)

        ' The DataSet is cleared before Ref so that Ref's Emp_C table starts empty.
        DS.Clear() : Call Ref() : Call SumNumbers() : IsChanged = False : Call Majed()
    End Sub

    ''' <summary>
    ''' Rewrites the whole card. The order matters: the old Emp_C lines are deleted, and the
    ''' voucher's balances are removed before new entries are posted, so nothing is counted twice. A
    ''' voucher record is created when none exists or NumB is -1. Each filled grid row then gets two
    ''' voucher entries and a fresh Emp_C row, and ACC_D and Emp_B are updated last with the totals.
    ''' </summary>
    Private Sub SS_Save()
        On Error Resume Next
        Call History_Check(160, ACC_D_NumRec, ACC_D_NoInvE2, SPaid.Text & " " & Users_LMoney)

        Cursor = Cursors.WaitCursor : Last_UUID_History = UUID
        Call DataDelete("Emp_C", " Where [C_UUID] = '" & SqlText(UUID) & "'", ACC_D_NumRec, ACC_D_NoInv2, 0, False)
        If NumQ <> 0 Then RemoveVouchersAccountsBalance(Q_UUID, ACC_D_NumB, "")
        If NumQ = 0 Or ACC_D_NumB = -1 Then
            ' A new voucher gets a fresh NumB, and Add_Empty_Rec returns its Number, which is kept
            ' in NumQ so later saves update the same record.
            Call Read_NumB_ACC_D(11, ACC_D_NoInv2, "", "000000", ACC_D_NumB, ACC_D_NumCodeD, "")
            NumQ = Add_Empty_Rec(12, "ACC_D", 11, ACC_D_NumRec, ACC_D_NoInv2, Q_UUID)
        End If
        ' j numbers the saved lines from 1 and only counts filled rows, so a grid with blanks
        ' between rows still saves NumP as 1, 2, 3.
        NumP = 1 : j = 1
        With DG
            For i As Integer = 0 To .RowCount - 1
                If .Item(0, i).Value <> "" Then
                    ' Rows without a money code default to the local money and SolM. Rows without
                    ' their own account default to Code2.
                    If .Item(8, i).Value = "" Then .Item(8, i).Value = Users_LMoney : .Item(9, i).Value = SolM
                    If .Item(11, i).Value = "" Then .Item(11, i).Value = Code2.Text
                    ' The first entry puts the row's paid amount in the first amount argument
                    ' against the row's account (column 11) with the row's code and name. The
                    ' second entry, below, puts the same amount in the second argument against
                    ' Code3. Each line therefore posts a balanced pair.
                    Save_Accounts_To_Vouchers(Val(.Item(7, i).Value), 0, .Item(11, i).Value, "",
                                              .Item(0, i).Value, .Item(1, i).Value, LVoucher(78) & " / " & .Item(1, i).Value, .Item(8, i).Value,
                                              Val(.Item(9, i).Value), "", "", Nothing, "", "", Nothing, SDate.Value, Q_UUID, ACC_D_NumRec,
                                              ACC_D_NoInv2, Users_LMoney, SolM, Send.Checked, "", Nothing, "", 11)

                    Save_Accounts_To_Vouchers(0, Val(.Item(7, i).Value), Code3.Text, Name3.Text, "", "", LVoucher(78) & " / " & .Item(1, i).Value, .Item(8, i).Value,
                                              Val(.Item(9, i).Value), "", "", Nothing, "", "", Nothing, SDate.Value, Q_UUID, ACC_D_NumRec,
                                              ACC_D_NoInv2, Users_LMoney, SolM, Send.Checked, "", Nothing, "", 11)

                    ' ACC_B is read for the row's code because its Rased value is stored as Rased2
                    ' on the line, which Ref later uses for column 6.
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SqlText(.Item(0, i).Value) & "'", "ACC_B", DS)
                    Call DataInsert("Emp_C", "[C_UUID], [NumP], [Money], [RMoney], [SolM], [NCustomer], [CCode], [Customer], [SRate], [SHour], [SPaid], [Wages], [Extra], [Rased1], [Rased2], [Note]", "'" & SqlText(UUID) & "', " & j & ", '" & SqlText(.Item(8, i).Value) & "', '" & SqlText(.Item(11, i).Value) & "', " & Val(.Item(9, i).Value) & ", 0, '" & SqlText(.Item(0, i).Value) & "', '" & SqlText(.Item(1, i).Value) & "', " & Val(.Item(3, i).Value) & ", " & Val(.Item(2, i).Value) & ", " & Val(.Item(7, i).Value) & ", " & Val(.Item(5, i).Value) & ", " & Val(.Item(4, i).Value) & ", " & Val(.Item(12, i).Value) & ", " & DS.Tables("ACC_B").Rows(0).Item("Rased").ToString & ", '" & SqlText(.Item(10, i).Value) & "'", ACC_D_NumRec, ACC_D_NoInv2, 0, False)
                    DS.Clear() : j += 1
                End If
            Next i
        End With
        ' Maden and Daen both take the SPaid total, matching the paired entries posted above.
        Call DataUpDate("ACC_D", "[NumRec] = '" & SqlText(ACC_D_NumRec) & "', [Date] = '" & Format(SDate.Value, S_Date) & "', [NumB] = " & ACC_D_NumB & ", [Code] = 11, [NoInv] = '" & SqlText(ACC_D_NoInv2) & "', [SSendE] = '', [NoInvE] = '" & SqlText(ACC_D_NoInvE2) & "', [Maden] = " & Val(SPaid.Text) & ", [Daen] = " & Val(SPaid.Text) & ", [Money] = '" & SqlText(Users_LMoney) & "', [NumInv] = " & NumRec & ", [SolM] = " & SolM & ", [NameD] = '" & SqlText(NoInv.Text.Trim) & "', [Note] = '" & SqlText(Note.Text.Trim) & "', [Send] = " & Change_To_String(Send.Checked) & ", Audit = " & Change_To_String(Audit.Checked) & ", [UserName] = '" & SqlText(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & SqlText(Q_UUID) & "'", ACC_D_NumRec, ACC_D_NoInv2, 0, False)
        Call DataUpDate("Emp_B", "[NumCode3] = 0, [SWeek] = " & SWeek & ", [NumCode1] = " & SDay & ", [SMonth] = " & SMonth & ", [NumRec2] = '" & SqlText(Q_UUID) & "', [NoInv] = '" & SqlText(NoInv.Text) & "', [SYear] = " & Val(SYear.Text) & ", [SSum] = " & Val(SSum.Text) & ", [SPaid] = " & Val(SPaid.Text) & ", [SQty] = " & Val(SQty.Text) & ", [Name1] = '" & SqlText(ACC_D_NumRec) & "', [NumCode2] = " & TableType & ", [Code2] = '" & SqlText(Code2.Text) & "', [Name2] = '" & SqlText(ACC_D_NoInv1) & "', [Code3] = '" & SqlText(Code3.Text) & "', [Name3] = '" & SqlText(ACC_D_NoInv2) & "', [Note] = '" & SqlText(Note.Text.Trim) & "', [UserName] = '" & SqlText(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & SqlText(UUID) & "'", ACC_D_NumRec, ACC_D_NoInv2, 0, False)
        ' The grid is reloaded from the saved rows, which renumbers them and drops the blank rows
        ' typed in between.
        Call Ref()
        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Guards the save. A sync conflict stops it. Totals are refreshed first because SS_Save writes
    ''' SPaid, SSum and SQty. Both account codes must have resolved to a UUID. Ok is set False on
    ''' every refusal, so Sub_Exit does not close the form.
    ''' </summary>
    Private Sub S_Save()
        On Error Resume Next
        If Check_Sync(True) Then Ok = False : Exit Sub
        Call Open_Net()
        SumNumbers()
        If NumCode3 = "" Then
            MsgBox(LMessage(121), vbExclamation, STitle) : Code3.Focus() : Ok = False
        ElseIf NumCode2 = "" Then
            MsgBox(LMessage(120), vbExclamation, STitle) : Code2.Focus() : Ok = False
        Else
            Call SS_Save()
            Is_Save(27) = True : DG.Focus() : IsChanged = False : Call Majed()
        End If
        Call Close_Net()
    End Sub
    ''' <summary>
    ''' The Save button is enabled only when something changed and editing is allowed. The other
    ''' buttons follow user permissions, and history mode or a missing voucher (NumQ = 0) disables
    ''' the actions that need live data.
    ''' </summary>
    Private Sub Majed()
        On Error Resume Next
        If IsChanged = True Then
            CmdSave.Enabled = NewEdit
        Else
            CmdSave.Enabled = False
        End If

        CmdImage.Enabled = Not OpenHistory : NoInv.Enabled = Users_EmpChk(30)
        CmdPrint.Enabled = Users_EmpChk(40) And Not OpenHistory : CmdMaster.Enabled = Users_CheckL(21) And Not OpenHistory
        If Users_CheckL(0) = False Then Send.Enabled = Users_CheckL(27) : Audit.Enabled = Users_CheckL(26)
        EditAC.Enabled = Users_EmpChk(2) : MoveAC.Enabled = Users_EmpChk(11)
        If NumQ = 0 Then CmdMaster.Enabled = False
    End Sub
    ''' <summary>
    ''' Counts the filled rows and totals Wages (column 5) and SPaid (column 7) through each row's
    ''' factor, then converts back with SolM. For example, with Users_Check(33) on and SolM 2, a
    ''' local-money row with wages 100 adds 200, and 200 / 2 gives 100. Row headers are renumbered
    ''' from 1 along the way.
    ''' </summary>
    Private Sub SumNumbers()
        On Error Resume Next
        Dim TSolM As Double = 0
        SQty.Text = 0 : SSum.Text = 0 : SPaid.Text = 0 : With DG
            If .RowCount > 0 Then
                For i As Integer = 0 To .RowCount - 1
                    If .Item(0, i).Value <> "" Then
                        SQty.Text = Val(SQty.Text) + 1

                        ' Rows in the local money, or with no money set, use the current SolM
                        ' instead of their stored factor.
                        If .Item(8, i).Value = "" Or .Item(8, i).Value = Users_LMoney Then
                            TSolM = SolM
                        Else
                            TSolM = Val(.Item(9, i).Value)
                        End If
                        If Users_Check(33) = True Then
                            SSum.Text = Val(SSum.Text) + (Val(.Item(5, i).Value) * TSolM)
                            SPaid.Text = Val(SPaid.Text) + (Val(.Item(7, i).Value) * TSolM)
                        Else
                            SSum.Text = Val(SSum.Text) + (Val(.Item(5, i).Value) / TSolM)
                            SPaid.Text = Val(SPaid.Text) + (Val(.Item(7, i).Value) / TSolM)
                        End If
                    End If
                    .Rows(i).HeaderCell.Value = (i + 1).ToString
                Next
                If Users_Check(33) = True Then
                    SSum.Text = Math.Round(Val(SSum.Text) / SolM, Users_Digits)
                    SPaid.Text = Math.Round(Val(SPaid.Text) / SolM, Users_Digits)
                Else
                    SSum.Text = Math.Round(Val(SSum.Text) * SolM, Users_Digits)
                    SPaid.Text = Math.Round(Val(SPaid.Text) * SolM, Users_Digits)
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Searches forward from the cell right of the current one, continuing from column 0 on later
    ''' rows and skipping hidden columns. It stops at the first cell whose displayed text contains
    ''' SFind and does not wrap around to the top. InStr returns a position, so any non-zero result
    ''' counts as a match.
    ''' </summary>
    Private Sub CmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFind.Click
        Dim ColNo, RWNo, ix As Integer
        If DG.RowCount = 0 Then Exit Sub
        SFind = InputBox(LMessage(21), STitle, SFind)
        If SFind = "" Then Exit Sub
        ColNo = DG.CurrentCell.ColumnIndex + 1
        RWNo = DG.CurrentRow.Index
        For i As Integer = RWNo To DG.RowCount - 1
            With DG.Rows(i)
                For ix = ColNo To DG.ColumnCount - 1
                    If DG.Columns(ix).Visible = False Then Continue For
                    Ok = InStr(.Cells(ix).FormattedValue, SFind)
                    If Ok Then
                        DG.CurrentCell = .Cells(ix) : DG.Focus() : Exit Sub
                    End If
                Next ix
                ColNo = 0 : Application.DoEvents()
            End With
        Next
    End Sub
    ''' <summary>
    ''' Hands the grid itself to the export dialog.
    ''' </summary>
    Private Sub CmdXls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls.Click
        ExpExcelE.DG = DG : ExpExcelE.ViewHide = False : ExpExcelE.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Opens the layout editor for layout 145, the same number Get_Fields reads. If PassGo is set,
    ''' it reapplies the layout and moves to the column CCell returns for -1 in the first row.
    ''' </summary>
    Private Sub CmdFields_Click(sender As Object, e As EventArgs) Handles CmdFields.Click
        T_NumRec = 145 : FrmFixedE.ShowDialog(Me)
        If PassGo = False Then Exit Sub
        Call Get_Fields() : Call DG_Size()
        DG.CurrentCell = DG.Rows(0).Cells(CCell(DG, -1))
    End Sub

    ''' <summary>
    ''' Loads the header and its lines into DS for report 395, then clears DS.
    ''' </summary>
    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        Call Read_To_DataSet("SELECT * FROM [Emp_B] Where [UUID] = '" & SqlText(UUID) & "'", "Emp_B", DS)
        Call Read_To_DataSet("SELECT * FROM [Emp_C] Where C_UUID = '" & SqlText(UUID) & "'", "Emp_C", DS)
        Call ClassReportE.Print_Crystal(DS, 395, True)
        DS.Clear()
    End Sub
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub
    ''' <summary>
    ''' Opens the voucher form for Q_UUID, as a modeless window when Users_Check(10) is on and as a
    ''' dialog otherwise.
    ''' </summary>
    Private Sub CmdMaster_Click(sender As Object, e As EventArgs) Handles CmdMaster.Click
        On Error Resume Next
        Dim FrmV As FrmQNE1 = New FrmQNE1
        T_UUID = Q_UUID : GSearch(8) = ""
        New_Edit(10) = Users_CheckL(22)
        If Users_Check(10) = True Then
            FrmV.Show(Me)
        Else
            FrmV.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Opens the document window for this card. A card with NumRec 0 has no record to attach
    ''' documents to.
    ''' </summary>
    Private Sub CmdImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdImage.Click
        If NumRec = 0 Then Exit Sub
        Dim FrmD As FrmDocE = New FrmDocE
        Call History_Check(162, ACC_D_NumRec, ACC_D_NoInvE2, SPaid.Text & " " & Users_LMoney)
        tNoInv = ACC_D_NoInv2 : tTPay = ACC_D_NumRec : T_UUID = UUID
        FrmD.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Asks before closing when there are unsaved changes and Users_Check(3) is on. The two button
    ''' flags add up to the Yes/No/Cancel set. Cancel keeps the form open, Yes (result 6) saves and
    ''' closes only if the save passed its checks, and No closes without saving. Setting SExit
    ''' before Close lets FormClosing pass.
    ''' </summary>
    Private Sub Sub_Exit()
        With Me
            If CmdSave.Enabled = True And Users_Check(3) = True Then
                Dim MsgBox_Value As MsgBoxResult = MsgBox(LMessage(17), vbOKCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, STitle)
                If MsgBox_Value = MsgBoxResult.Cancel Then Exit Sub
                Ok = True : .Cursor = Cursors.WaitCursor
                If MsgBox_Value = 6 Then Call S_Save()
                .Cursor = Cursors.Default : SExit = Ok
                If Ok = True Then .Close()
            Else
                SExit = True : .Close()
            End If
        End With
    End Sub
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        SExit = False : Call Sub_Exit()
    End Sub
    ''' <summary>
    ''' F10 saves, F11 repeats the last search from the next cell, and F12 exits.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.F11 And SFind <> "" Then
            Dim ColNo, RWNo, ix As Integer
            ColNo = DG.CurrentCell.ColumnIndex + 1
            RWNo = DG.CurrentRow.Index
            For i As Integer = RWNo To DG.RowCount - 1
                With DG.Rows(i)
                    For ix = ColNo To DG.ColumnCount - 1
                        If DG.Columns(ix).Visible = False Then Continue For
                        Ok = InStr(.Cells(ix).FormattedValue, SFind)
                        If Ok Then
                            DG.CurrentCell = .Cells(ix) : DG.Focus() : Exit Sub
                        End If
                    Next ix
                    ColNo = 0
                End With
            Next i
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.PerformClick()
        End If
    End Sub
    ''' <summary>
    ''' Order: captions and layout first, then the card for T_UUID, then the navigation list. Change
    ''' and key handlers are attached only after the first load, so filling the fields does not mark
    ''' the card as changed.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Read_PartName(NoInv, "Emp_B", "NoInv") : SFind = ""
        Call Auto_Size() : UUID = T_UUID : Call Fill_Card()

        Call FillDataSetAndView()
        Call ShowPosition()

        For Each ctrl As Control In GetAllControls(Controls)
            If TypeOf ctrl Is TextBox Then
                AddHandler CType(ctrl, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(ctrl, TextBox).TextChanged, AddressOf SomethingChanged
            ElseIf TypeOf ctrl Is ComboBox Then
                AddHandler CType(ctrl, ComboBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(ctrl, ComboBox).TextChanged, AddressOf SomethingChanged
                AddHandler CType(ctrl, ComboBox).SelectedIndexChanged, AddressOf SomethingChanged
            ElseIf TypeOf ctrl Is CheckBox Then
                AddHandler CType(ctrl, CheckBox).CheckedChanged, AddressOf SomethingChanged
            ElseIf TypeOf ctrl Is DateTimePicker Then
                AddHandler CType(ctrl, DateTimePicker).ValueChanged, AddressOf SomethingChanged
            End If

            ' Only controls marked with the accessible name K get the shared KeyDown handler.
            If ctrl.AccessibleName = "K" Then
                AddHandler CType(ctrl, Control).KeyDown, AddressOf Field_KeyDown
            End If
        Next
    End Sub
    ''' <summary>
    ''' Closing from the title bar goes through Sub_Exit as well. Once the close is allowed,
    ''' Check_For_Edit is called again with False, where loading called it with True.
    ''' </summary>
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If SExit = False Then Sub_Exit()
        e.Cancel = Not SExit
        If SExit = True Then Call Check_For_Edit("Emp_B", NumRec, NewEdit, False, SDate.Value, Me.Tag, 15, True, NoInv.Text, True)
    End Sub
    ''' <summary>
    ''' Only the first change calls Majed, since later changes would not change the button state.
    ''' </summary>
    Private Sub SomethingChanged()
        If IsChanged = False Then IsChanged = True : Call Majed()
    End Sub
    ''' <summary>
    ''' The Save button follows Check_For_Quarter for the new date as well as NewEdit.
    ''' </summary>
    Private Sub SDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SDate.ValueChanged
        CmdSave.Enabled = Check_For_Quarter(SDate.Value) = False And NewEdit = True
        IsChanged = True
    End Sub
    ''' <summary>
    ''' Resolves Code2 to an account whose NoName is False. Name2 and NumCode2 get that account's
    ''' name and UUID, and both become empty when the code is blank or not found, which blocks
    ''' saving.
    ''' </summary>
    Private Sub Code2_TextChanged(sender As Object, e As EventArgs) Handles Code2.TextChanged
        On Error Resume Next
        If Code2.Text <> "" Then
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(Code2.Text) & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(Code2.Text) & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                Name2.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                NumCode2 = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
            Else
                Name2.Text = "" : NumCode2 = ""
            End If
            DS.Tables("ACC_A").Clear()
        Else
            Name2.Text = "" : NumCode2 = ""
        End If
    End Sub

    ''' <summary>
    ''' Same lookup as for Code2, filling Name3 and NumCode3, which S_Save checks first.
    ''' </summary>
    Private Sub Code3_TextChanged(sender As Object, e As EventArgs) Handles Code3.TextChanged
        On Error Resume Next
        If Code3.Text <> "" Then
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(Code3.Text) & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(Code3.Text) & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                Name3.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                NumCode3 = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
            Else
                Name3.Text = "" : NumCode3 = ""
            End If
            DS.Tables("ACC_A").Clear()
        Else
            Name3.Text = "" : NumCode3 = ""
        End If
    End Sub

    ''' <summary>
    ''' Enter moves to the next field. F4 opens the account picker when allowed outside history
    ''' mode. Result 1 or 6 copies column 1 of the picker's current row into Code2, which triggers
    ''' the lookup.
    ''' </summary>
    Private Sub Code2_KeyDown(sender As Object, e As KeyEventArgs) Handles Code2.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) = True And OpenHistory = False Then
            Dim FrmA As FrmALE01 = New FrmALE01
            tCode = Code2.Text : tName = Name2.Text : i = FrmA.ShowDialog(Me)
            If i = 1 Or i = 6 Then Code2.Text = FrmA.DG.Item(1, FrmA.DG.CurrentRow.Index).Value
            FrmA.Dispose()
        End If
    End Sub
    Private Sub Code3_KeyDown(sender As Object, e As KeyEventArgs) Handles Code3.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) = True And OpenHistory = False Then
            Dim FrmA As FrmALE01 = New FrmALE01
            tCode = Code3.Text : tName = Name3.Text : i = FrmA.ShowDialog(Me)
            If i = 1 Or i = 6 Then Code3.Text = FrmA.DG.Item(1, FrmA.DG.CurrentRow.Index).Value
            FrmA.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Enter commits and moves to the column CCell gives next. -1 means the row is finished, so it
    ''' goes to the next row and copies the note from the row above when the new row's note is
    ''' empty. Escape drops the typed value, and Up and Down commit before moving.
    ''' </summary>
    Private Sub Text1_KeyDown(sender As Object, e As KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus() : i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(10, DG.CurrentRow.Index).Value = "" Then DG.Item(10, DG.CurrentRow.Index).Value = DG.Item(10, DG.CurrentRow.Index - 1).Value
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False : Text1.Visible = False : DG.Focus()
            Case Keys.Up
                Call PSetCellValue(LastCol, LastRow) : DG.Focus() : SendKeys.Send("{Up}")
            Case Keys.Down
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus() : SendKeys.Send("{Down}")
        End Select
    End Sub
    ''' <summary>
    ''' Same Enter and Escape handling as Text1, for the note combo.
    ''' </summary>
    Private Sub ACombo1_KeyDown(sender As Object, e As KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus() : i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(10, DG.CurrentRow.Index).Value = "" Then DG.Item(10, DG.CurrentRow.Index).Value = DG.Item(10, DG.CurrentRow.Index - 1).Value
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False : ACombo1.Visible = False : DG.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' F2 edits the current value, and F4 in the note column opens the combo with its text. Enter
    ''' is suppressed so the grid's own row move does not happen, and the same next-cell rule as the
    ''' overlays is applied instead.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If DG.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                Call pEditGrid(Chr(0), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 10 Then
                Read_Text(ACombo1, "ACC_X", "Note") : Activation_Item(1) : ACombo1.Text = DG.Item(10, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.Enter Then
                e.SuppressKeyPress = True
                i = CCell(DG, DG.CurrentCell.ColumnIndex) : If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(10, DG.CurrentRow.Index).Value = "" Then DG.Item(10, DG.CurrentRow.Index).Value = DG.Item(10, DG.CurrentRow.Index - 1).Value
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
                Application.DoEvents()
            End If
        End If
    End Sub
    Private Sub DG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.CurrentCell.ColumnIndex = 10 Then
            Read_Text(ACombo1, "ACC_X", "Note") : Activation_Item(1) : ACombo1.Text = DG.Item(10, DG.CurrentRow.Index).Value
        End If
    End Sub

    ''' <summary>
    ''' A click elsewhere in the grid while an overlay is open commits the pending value to the cell
    ''' it was opened on.
    ''' </summary>
    Private Sub DG_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        If bDoNotEdit = True Then Call PSetCellValue(LastCol, LastRow)
    End Sub

    ''' <summary>
    ''' Typed characters start editing through pEditGrid, which ignores every column except 7 and
    ''' 10.
    ''' </summary>
    Private Sub DG_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DG.KeyPress
        If DG.RowCount > 0 Then Call pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub
    ''' <summary>
    ''' Colors alternate between light blue and white rows, and the paid column stands out in bold.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightBlue : DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
        Me.DG.Columns(7).DefaultCellStyle.ForeColor = Color.DarkMagenta
        Me.DG.Columns(7).DefaultCellStyle.Font = New Font("Tahoma", 11, FontStyle.Bold)
    End Sub

    ''' <summary>
    ''' A right click on a filled row, outside history mode, shows the context menu. It also stores
    ''' that row's ACC_B UUID (empty if the code is unknown) in T_UUID and its code in tCode.
    ''' </summary>
    Private Sub DG_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG.MouseDown
        On Error Resume Next
        If DG.RowCount = 0 Or OpenHistory = True Then Exit Sub
        If DG.Item(0, DG.CurrentRow.Index).Value = "" Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SqlText(DG.Item(0, DG.CurrentRow.Index).Value) & "'", "ACC_B", DS)
            T_UUID = ""
            If DS.Tables("ACC_B").Rows.Count > 0 Then T_UUID = DS.Tables("ACC_B").Rows(0).Item("UUID").ToString
            DS.Clear()
            tCode = DG.Item(0, DG.CurrentRow.Index).Value
        End If
    End Sub

    ''' <summary>
    ''' Opens FrmENE1 with the edit right from Users_EmpChk(2) and a cleared search, as a modeless
    ''' window or a dialog depending on Users_Check(10).
    ''' </summary>
    Private Sub EditAC_Click(sender As Object, e As EventArgs) Handles EditAC.Click
        On Error Resume Next
        Dim FrmA As FrmENE1 = New FrmENE1
        New_Edit(23) = Users_EmpChk(2) : GSearch(22) = "" : Is_Save(23) = False
        If Users_Check(10) = True Then
            FrmA.Show(Me)
        Else
            FrmA.ShowDialog(Me)
        End If
    End Sub
    Private Sub MoveAC_Click(sender As Object, e As EventArgs) Handles MoveAC.Click
        Dim FrmH As FrmEAE2 = New FrmEAE2
        If Users_Check(10) = True Then FrmH.Show(Me) Else FrmH.ShowDialog(Me)
    End Sub
    Private Sub FillDataSetAndView()
        On Error Resume Next
        ' When there is a card and GSearch(25) holds a query, its UUIDs fill Id_Number in query
        ' order, and the current UUID is selected by a prefix match. Otherwise the navigation bar
        ' is hidden, and the grid moves up and grows by 23 pixels.
        If UUID <> "" And GSearch(25) <> "" Then Id_Number.Sorted = False : Read_To_DataSet(GSearch(25), "Emp_B", DS) : Id_Number.Items.AddRange(DS.Tables("Emp_B").AsEnumerable().[Select](Function(row) row.Field(Of String)("UUID")).ToArray()) : Id_Number.SelectedIndex = Id_Number.FindString(UUID) : DS.Clear() Else FlowLayoutPanel1.Visible = False : DG.Top = 122 : DG.Height = DG.Height + 23

    End Sub
    ''' <summary>
    ''' Shows the position counted from 1. For example, index 2 of 10 shows "3  Of  10", and a UUID
    ''' that was not found shows 0.
    ''' </summary>
    Private Sub ShowPosition()
        SFindText.Text = (Id_Number.SelectedIndex + 1) & "  Of  " & Id_Number.Items.Count
    End Sub
    ''' <summary>
    ''' One handler serves all four buttons, told apart by the sender's Name. Previous and Next do
    ''' nothing at the ends of the list. On a move, Check_For_Edit is called for the card being
    ''' left, and NewEdit is reset. Q_UUID is cleared so Fill_Card finds the new header by its UUID.
    ''' </summary>
    Private Sub MoveFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveFirst.Click, MoveNext.Click, MoveLast.Click, MovePrevious.Click
        Ok = False
        If sender.Name = "MoveFirst" Then
            Id_Number.SelectedIndex = 0 : Ok = True
        ElseIf sender.Name = "MovePrevious" Then
            If Id_Number.SelectedIndex > 0 Then Id_Number.SelectedIndex = Id_Number.SelectedIndex - 1 : Ok = True
        ElseIf sender.Name = "MoveNext" Then
            If Id_Number.SelectedIndex < Id_Number.Items.Count - 1 Then Id_Number.SelectedIndex = Id_Number.SelectedIndex + 1 : Ok = True
        ElseIf sender.Name = "MoveLast" Then
            Id_Number.SelectedIndex = Id_Number.Items.Count - 1 : Ok = True
        End If
        If Ok Then
            Call Check_For_Edit("Emp_B", NumRec, NewEdit, False, SDate.Value, Me.Tag, 15, True, NoInv.Text, True)
            Call ShowPosition() : NewEdit = New_Edit(27) : Q_UUID = "" : UUID = Id_Number.Text : Call Fill_Card()
        End If
    End Sub

End Class
