''' <summary>
''' Edits one wage card, made of a header record in Emp_B and detail rows in Emp_C shown in DG,
''' together with its payment voucher in ACC_D. Me_Load lays out captions and columns through
''' Auto_Size, then Fill_Card loads the card, resolves its two account codes, picks month, week or
''' day mode from the stored type, and calls Ref and SumNumbers to fill the rows and totals. Cells
''' are edited through Text1 and ACombo1, which pEditGrid and Activation_Item place over the current
''' cell and PSetCellValue writes back. Saving runs S_Save and then SS_Save, which deletes and
''' reinserts the detail rows, rewrites the voucher entries and updates both header tables. UUID,
''' Q_UUID, NumQ, SolM and the shared DS carry state between these steps, and the navigation buttons
''' reload the form on other cards from one search result list.
''' </summary>
Public Class FrmENA5
    ''' <summary>
    ''' If set before loading, Fill_Card finds the card by its NumRec2 value instead of by UUID.
    ''' After the card is loaded it holds the UUID of the card's ACC_D voucher, which SS_Save and
    ''' CmdMaster_Click use.
    ''' </summary>
    Public Q_UUID As String = ""

    ''' <summary>
    ''' True once leaving has been settled, so Me_FormClosing lets the close go through without
    ''' asking about unsaved changes again.
    ''' </summary>
    Dim SExit As Boolean
    ''' <summary>
    ''' Shared by every read in the form; callers clear it after reading so the next query starts
    ''' from empty tables.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Edit permission for the current card. It starts from New_Edit(27) and is replaced by the
    ''' result of Check_For_Edit in Fill_Card; Majed and SDate_ValueChanged only enable saving while
    ''' it is True.
    ''' </summary>
    Dim NewEdit As Boolean
    ''' <summary>
    ''' Rate of the local money, read from ACC_Y in Fill_Card; SumNumbers and SS_Save use it for
    ''' rows in the local money. It starts at 1, so totals can still be computed before a rate is
    ''' read.
    ''' </summary>
    Dim SolM As Double = 1
    ''' <summary>
    ''' Key of the Emp_B card shown; Emp_C detail rows link to it through C_UUID.
    ''' </summary>
    Dim UUID As String = ""
    ''' <summary>
    ''' Set to False by S_Save when saving stops, so Sub_Exit can tell a finished save from a failed
    ''' one. The find routines reuse it as a match flag.
    ''' </summary>
    Private Ok As Boolean = False
    ''' <summary>
    ''' Hidden list holding the UUIDs of the search results, in query order; its selected index is
    ''' the position of the card shown.
    ''' </summary>
    Private Id_Number As New ListBox
    ''' <summary>
    ''' These three lists hold one entry per column of DG: width, 1-based display position and
    ''' header caption, loaded by Get_Fields.
    ''' </summary>
    Private Width_List As New ListBox
    Private Serial_List As New ListBox
    Private Caption_List As New ListBox

    ''' <summary>
    ''' Cell being edited when Text1 or ACombo1 opened. PSetCellValue writes to this cell even if
    ''' the current cell of DG has moved since.
    ''' </summary>
    Private LastCol As Integer
    Private LastRow As Integer
    ''' <summary>
    ''' Set by any edit; Majed enables CmdSave only while it is True.
    ''' </summary>
    Dim IsChanged As Boolean = False
    ''' <summary>
    ''' True while an editor control is open over a cell; DG_CellClick then commits the pending
    ''' value before the click takes effect.
    ''' </summary>
    Dim bDoNotEdit As Boolean = False
    ''' <summary>
    ''' Last text searched for; F11 repeats the search with it.
    ''' </summary>
    Dim SFind As String
    ''' <summary>
    ''' Filter text on ACC_B.Mos and ACC_B.SP, built by Fill_Card from the card's type and the
    ''' database kind.
    ''' </summary>
    Dim SMos As String
    Dim ACC_D_NumRec As String
    Dim NumCode2 As String
    Dim ACC_D_NoInv1 As String
    Dim ACC_D_NoInvE1 As String
    ''' <summary>
    ''' Number of the Emp_B card; 0 means the card has no saved number, which disables CmdImage.
    ''' </summary>
    Dim NumRec As Integer
    Dim NumCode3 As String
    Dim ACC_D_NoInv2 As String
    Dim ACC_D_NoInvE2 As String
    Dim SMonth As Integer
    Dim SWeek As Integer
    Dim SDay As Integer
    ''' <summary>
    ''' Card type read from Emp_B: 0 counts days, 1 counts weeks and 2 counts months, as Fill_Card
    ''' applies it.
    ''' </summary>
    Dim TableType As Integer
    Dim ACC_D_NumCodeD As Integer
    Dim ACC_D_NumB As Integer
    ''' <summary>
    ''' Number of the ACC_D voucher found for the card; 0 means none was found, so SS_Save creates
    ''' one and Majed disables CmdMaster.
    ''' </summary>
    Dim NumQ As Integer
    ''' <summary>
    ''' Shared loop counters. Ref, SS_Save, SumNumbers and the key handlers all reuse them, so a
    ''' call made in the middle of a loop changes them.
    ''' </summary>
    Dim i As Integer
    Dim j As Integer
    ''' <summary>
    ''' Fills every caption and tooltip from the TEmployees05 and LCommand text tables. The last
    ''' step resets NewEdit to the starting permission for this form.
    ''' </summary>
    Private Sub C_Labels()
        Text = TEmployees05(14) & " ..."
        Label1.Text = TEmployees05(3) & " : "
        Label4.Text = TEmployees05(15) & " : "
        Label7.Text = TEmployees05(16) & " : "
        Label2.Text = TEmployees05(6) & " : "
        Label3.Text = TEmployees05(17) & " : "
        Label6.Text = TEmployees05(12) & " : "
        Label5.Text = TEmployees05(4) & " : "

        EditAC.Text = TEmployees05(20)
        MoveAC.Text = TEmployees05(21)

        Audit.Text = TEmployees05(22)
        Send.Text = TEmployees05(23)

        ToolTip1.SetToolTip(CmdFind, LCommand(60))
        ToolTip1.SetToolTip(CmdXls, LCommand(61))

        ToolTip1.SetToolTip(SQty, TEmployees05(18))
        ToolTip1.SetToolTip(SSum, TEmployees05(19))
        ToolTip1.SetToolTip(SPaid, TEmployees05(26))

        Label24.Text = TEmployees05(13) & " : "

        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)
        CmdPrint.Text = LCommand(16)
        CmdImage.Text = LCommand(65)
        CmdMaster.Text = LCommand(64)
        NewEdit = New_Edit(27)
    End Sub
    ''' <summary>
    ''' Sets up the form before any data loads: it runs Read_TEmployees(5), then Get_Fields to load
    ''' the column lists, then C_Labels. It then sizes the form 40 pixels smaller than the main
    ''' window's tool strip width and height.
    ''' </summary>
    Private Sub Auto_Size()
        Read_TEmployees(5)

        Top = 20
        Left = 20

        Get_Fields()
        C_Labels()

        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40
    End Sub
    ''' <summary>
    ''' Keeps the two label and field pairs spread across GroupBox1 as it widens. WW is the width
    ''' beyond 817, and the pairs move by one third and two thirds of it. For example, at width 1117
    ''' WW is 300, so Label3 moves from 310 to 410 and Label2 from 521 to 721.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next

        Dim WW As Integer = GroupBox1.Width - 817

        ' Positions are reset to their base values first, so repeated resizes add WW only once
        ' instead of adding it up.
        Label2.Left = 521 : Month_Week.Left = 408

        Label3.Left = 310 : DaysWork.Left = 197

        Label3.Left = Label3.Left + WW / 3
        DaysWork.Left = DaysWork.Left + WW / 3

        Label2.Left = Label2.Left + WW / 3 * 2
        Month_Week.Left = Month_Week.Left + WW / 3 * 2

    End Sub
    ''' <summary>
    ''' Applies the saved layout from the column lists to DG. Each column gets its caption and a
    ''' display position that is one less than the 1-based serial value, so serial 1 becomes display
    ''' index 0.
    ''' </summary>
    Private Sub DG_Size()
        On Error Resume Next

        Dim i As Integer

        With DG
            Call CCel_Size(DG, Width_List)

            For i = 0 To Caption_List.Items.Count - 1
                .Columns(i).HeaderText = Caption_List.Items(i)
                .Columns(i).DisplayIndex = Serial_List.Items(i) - 1
            Next

            ' Columns 5, 6 and 7 hold the wage, balance and paid amounts that Ref fills, so they
            ' take the user's number format.
            .Columns(5).DefaultCellStyle.Format = Users_Format
            .Columns(6).DefaultCellStyle.Format = Users_Format
            .Columns(7).DefaultCellStyle.Format = Users_Format
        End With
    End Sub
    ''' <summary>
    ''' The lists are cleared before reading so a reload after CmdFields_Click replaces the entries
    ''' instead of adding to them. Layout number 45 is the same one CmdFields_Click passes to the
    ''' layout dialog.
    ''' </summary>
    Private Sub Get_Fields()
        Width_List.Items.Clear()
        Serial_List.Items.Clear()
        Caption_List.Items.Clear()

        Call Read_Flex_Records(Serial_List, Caption_List, Width_List, 45)
    End Sub
    ''' <summary>
    ''' Rebuilds DG from the database. It removes all rows, reapplies the layout, loads the card's
    ''' detail rows and appends 50 blank rows for new entries.
    ''' </summary>
    Private Sub Ref()
        On Error Resume Next

        With DG
            ' The loop always removes row 0, so it deletes as many rows as DG had when the loop
            ' began.
            For i = 0 To .RowCount - 1
                DG.Rows.RemoveAt(0)
            Next

            DG_Size()

            ' There are three sources. A saved card's Emp_C rows come in NumP order; with no UUID
            ' a Stock_V query is read into the table named Emp_C; in history mode all Emp_C rows
            ' are read from the history store. The loop below reads the Emp_C table in every case.
            If OpenHistory = False And UUID <> "" Then
                Call Read_To_DataSet("SELECT * FROM [Emp_C] Where C_UUID = '" & UUID & "' Order By NumP", "Emp_C", DS)
            Else
                If OpenHistory = False And UUID = "" Then
                    Call Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "Emp_C", DS)
                Else
                    Call Read_To_His_DataSet("SELECT * FROM [Emp_C] Order By NumP", "Emp_C", DS)
                End If
            End If

            For i = 0 To DS.Tables("Emp_C").Rows.Count - 1
                .RowCount = .RowCount + 1

                .Item(0, i).Value = DS.Tables("Emp_C").Rows(i).Item("CCode").ToString
                .Item(1, i).Value = DS.Tables("Emp_C").Rows(i).Item("Customer").ToString
                .Item(2, i).Value = DS.Tables("Emp_C").Rows(i).Item("SHour").ToString
                .Item(3, i).Value = DS.Tables("Emp_C").Rows(i).Item("SRate").ToString
                .Item(4, i).Value = DS.Tables("Emp_C").Rows(i).Item("Extra").ToString
                .Item(5, i).Value = Val(DS.Tables("Emp_C").Rows(i).Item("Wages").ToString)

                ' Column 6 shows Rased2 less the amount paid, rounded to the user's digits. For
                ' example, Rased2 500 with SPaid 200 shows 300.
                .Item(6, i).Value = Math.Round(Val(DS.Tables("Emp_C").Rows(i).Item("Rased2").ToString) - Val(DS.Tables("Emp_C").Rows(i).Item("SPaid").ToString), Users_Digits)
                .Item(7, i).Value = Val(DS.Tables("Emp_C").Rows(i).Item("SPaid").ToString)

                .Item(8, i).Value = DS.Tables("Emp_C").Rows(i).Item("Money").ToString
                .Item(9, i).Value = DS.Tables("Emp_C").Rows(i).Item("SolM").ToString
                .Item(10, i).Value = DS.Tables("Emp_C").Rows(i).Item("Note").ToString
                .Item(11, i).Value = DS.Tables("Emp_C").Rows(i).Item("RMoney").ToString
                .Item(12, i).Value = DS.Tables("Emp_C").Rows(i).Item("Rased1").ToString
            Next

            .RowCount = .RowCount + 50

            ' DS is emptied so the next query does not find stale rows in the Emp_C table.
            DS.Clear()
        End With
    End Sub
    ''' <summary>
    ''' Commits the open editor to cell (Col, Row) and hides it. Columns 2 to 7 take the numeric
    ''' value from Val, so "12abc" stores 12 and "" stores 0, and the totals are recomputed; other
    ''' columns store the text as typed.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next

        With DG
            If Text1.Visible = True Then
                If Col >= 2 And Col <= 7 Then
                    .Item(Col, Row).Value = Val(Text1.Text)

                    Call SumNumbers()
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
    ''' Places an editor over the current cell: A = 1 uses ACombo1 and A = 2 uses Text1. It records
    ''' LastCol and LastRow for PSetCellValue and sets bDoNotEdit.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next

        Dim R As Rectangle

        bDoNotEdit = True

        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex

        If A = 1 Then
            With DG.CurrentCell
                R = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)

                ' Column 10 is the note column, so the combo accepts up to 255 characters there.
                If LastCol = 10 Then
                    ACombo1.MaxLength = 255
                End If

                ACombo1.Size = DG.CurrentCell.Size

                ' The left position is measured from the right edge of DG, which mirrors the
                ' cell's offset. For example, DG.Width 800, R.Width 120, R.Left 100 and DG.Left 10
                ' give 590.
                ACombo1.Left = DG.Width - R.Width - R.Left + DG.Left
                ACombo1.Top = R.Top + DG.Top

                ACombo1.BackColor = DG.CurrentCell.Style.BackColor
                ACombo1.ForeColor = DG.CurrentCell.Style.ForeColor

                ACombo1.Visible = True
                ACombo1.Focus()
            End With
        Else
            If A = 2 Then
                With DG.CurrentCell
                    R = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)

                    ' Text1's limit depends on the column: 20 for column 0, 255 for column 1 and
                    ' 12 for every other column.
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

                    Text1.Left = DG.Width - R.Width - R.Left + DG.Left
                    Text1.Top = R.Top + DG.Top

                    Text1.BackColor = DG.CurrentCell.Style.BackColor
                    Text1.ForeColor = DG.CurrentCell.Style.ForeColor

                    Text1.Visible = True
                    Text1.Focus()
                End With
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens an editor for a key typed into DG, but only on columns 7 and 10. Enter and Escape are
    ''' ignored here because DG_KeyDown and the editors' own handlers deal with them.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next

        If Col <> 7 And Col <> 10 Then Exit Sub

        If Asc(KeyCode) = 13 Or Asc(KeyCode) = 27 Then Exit Sub

        ' 0 comes from DG_KeyDown as F2. It opens the editor with the current value and the
        ' cursor at the end.
        If Asc(KeyCode) = 0 Then
            If Col = 10 Then
                Read_Text(ACombo1, "ACC_X", "Note")

                Call Activation_Item(1)

                ACombo1.Text = DG.Item(Col, Row).Value
            Else
                Call Activation_Item(2)

                Text1.Text = DG.Item(Col, Row).Value
            End If

            SendKeys.Send("{End}")
        Else
            ' For a typed character, the editor opens empty and the key is sent again through
            ' SendKeys so it lands in the editor. This way the first keystroke replaces the cell
            ' value instead of being lost.
            If Col = 10 Then
                Read_Text(ACombo1, "ACC_X", "Note")

                Call Activation_Item(1)

                ACombo1.Text = ""

                SendKeys.Send(Key_Text(KeyCode))
            Else
                Call Activation_Item(2)

                Text1.Text = ""

                SendKeys.Send(Key_Text(KeyCode))
                SendKeys.Send("{End}")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Loads the card for UUID, or for Q_UUID when that is set, into every field. It then finds the
    ''' matching ACC_D voucher, sets up the type-dependent fields and fills DG and the totals.
    ''' MoveFirst_Click calls it again for each card.
    ''' </summary>
    Private Sub Fill_Card()
        On Error Resume Next

        ' Counters and account links are reset first, so a card without a voucher does not keep
        ' values from the card shown before.
        NumQ = 0

        NumRec = 0

        Send.Checked = Users_Check(12)

        ACC_D_NoInv1 = OperationType1(34)
        ACC_D_NoInvE1 = OperationType2(34)

        NumCode3 = ""

        Code3.Text = Users_CBox
        Note.Text = ""

        SDate.Value = Now.Date

        NumCode2 = ""
        Code2.Text = Users_CAccWages

        ACC_D_NoInv2 = OperationType1(35)
        ACC_D_NumRec = ""
        ACC_D_NoInvE2 = OperationType2(35)
        ACC_D_NumB = 0

        NoInv.Text = Users_PartName

        Audit.Checked = False

        ' Reads the rate of the local money. SolM is read from the first row, so ACC_Y is expected
        ' to have a row for Users_LMoney.
        Call Read_To_DataSet("SELECT * FROM ACC_Y Where [Money] = '" & Users_LMoney & "'", "ACC_Y", DS)

        SolM = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString

        ' The Emp_B card comes from one of three sources: by UUID when no voucher key is given, by
        ' NumRec2 when Q_UUID was passed in, or from the history store.
        If OpenHistory = False And Q_UUID = "" Then
            Call Read_To_DataSet("SELECT * FROM [Emp_B] Where [UUID] = '" & UUID & "'", "Emp_B", DS)
        Else
            If OpenHistory = False And Q_UUID <> "" Then
                Call Read_To_DataSet("SELECT * FROM [Emp_B] Where NumRec2 = '" & Q_UUID & "'", "Emp_B", DS)
            Else
                Call Read_To_His_DataSet("SELECT * FROM Emp_B", "Emp_B", DS)
            End If
        End If

        UUID = DS.Tables("Emp_B").Rows(0).Item("UUID").ToString
        SWeek = DS.Tables("Emp_B").Rows(0).Item("SWeek").ToString
        NumRec = DS.Tables("Emp_B").Rows(0).Item("Number").ToString
        SMonth = DS.Tables("Emp_B").Rows(0).Item("SMonth").ToString
        SDay = DS.Tables("Emp_B").Rows(0).Item("NumCode1").ToString
        Q_UUID = DS.Tables("Emp_B").Rows(0).Item("NumRec2").ToString
        SYear.Text = DS.Tables("Emp_B").Rows(0).Item("SYear").ToString

        ' A card with nothing paid shows today's date; otherwise it shows its stored date. If a
        ' voucher is found below, its date replaces both.
        If Val(DS.Tables("Emp_B").Rows(0).Item("SPaid").ToString) = 0 Then
            SDate.Value = Now.Date
        Else
            SDate.Value = DS.Tables("Emp_B").Rows(0).Item("Date").ToString
        End If

        Code2.Text = DS.Tables("Emp_B").Rows(0).Item("Code2").ToString

        If DS.Tables("Emp_B").Rows(0).Item("Code3").ToString <> "" Then
            Code3.Text = DS.Tables("Emp_B").Rows(0).Item("Code3").ToString
        End If
        ' The handlers are called directly because assigning the same text again does not raise
        ' TextChanged. This makes sure NumCode2, NumCode3 and the name fields match the loaded
        ' codes.
        Call Code2_TextChanged(Code2, EventArgs.Empty) : Call Code3_TextChanged(Code3, EventArgs.Empty)

        ACC_D_NumRec = DS.Tables("Emp_B").Rows(0).Item("Name1").ToString

        TableType = DS.Tables("Emp_B").Rows(0).Item("NumCode2").ToString

        Note.Text = DS.Tables("Emp_B").Rows(0).Item("Note").ToString

        ' The voucher is found by Q_UUID. If there is none, NumQ stays 0 and the voucher fields
        ' keep the defaults set above.
        If OpenHistory = False Then
            Call Read_To_DataSet("SELECT * FROM ACC_D Where UUID = '" & Q_UUID & "'", "ACC_D", DS)
        Else
            Call Read_To_His_DataSet("SELECT * FROM ACC_D Where UUID = '" & Q_UUID & "'", "ACC_D", DS)
        End If

        If DS.Tables("ACC_D").Rows.Count > 0 Then
            NumQ = DS.Tables("ACC_D").Rows(0).Item("Number").ToString
            ACC_D_NumB = DS.Tables("ACC_D").Rows(0).Item("NumB").ToString

            SDate.Value = DS.Tables("ACC_D").Rows(0).Item("Date").ToString

            ACC_D_NumCodeD = DS.Tables("ACC_D").Rows(0).Item("NumCodeD").ToString

            Send.Checked = DS.Tables("ACC_D").Rows(0).Item("Send").ToString
            Audit.Checked = DS.Tables("ACC_D").Rows(0).Item("Audit").ToString
        End If

        Text = TEmployees05(14) & " / " & DS.Tables("Emp_B").Rows(0).Item("UserName").ToString & " - " & Format(CDate(DS.Tables("Emp_B").Rows(0).Item("LastDate").ToString), R_Date)

        ' The card type decides the period label, the period value shown, the working days and the
        ' ACC_B.Mos filter. Type 0 shows the day and one working day, type 1 shows the week with
        ' the user's default days, and type 2 shows the month with days computed from the
        ' calendar.
        If TableType = 0 Then
            Label2.Text = TEmployees05(7) & " : "
            Month_Week.Text = SDay

            DaysWork.Text = 1

            SMos = " And (ACC_B.Mos = 0 Or ACC_B.Mos = 1)"

        Else
            If TableType = 1 Then
                Label2.Text = TEmployees05(5) & " : "

                SMos = " And (ACC_B.Mos = 0 Or ACC_B.Mos = 2)"

                Month_Week.Text = SWeek

                DaysWork.Text = Users_DaysWork
            Else
                If TableType = 2 Then
                    Label2.Text = TEmployees05(6) & " : "

                    SMos = " And (ACC_B.Mos = 0 Or ACC_B.Mos = 3)"

                    Month_Week.Text = SMonth

                    ' The date is the first of the month. Working days are the month's days less
                    ' its weekend days; for example, 30 less 8 gives 22.
                    CardG_Date1 = DateSerial(Val(SYear.Text), SMonth, 1)

                    DaysWork.Text = Days_In_Month(CardG_Date1) - Sum_WeekEnd(CardG_Date1)
                End If
            End If
        End If

        ' Database kind 1 compares SP with a boolean literal; any other kind compares it with the
        ' text 'False'.
        If DatabaseType = 1 Then
            SMos = SMos & " And ACC_B.SP = False"
        Else
            SMos = SMos & " And ACC_B.SP = 'False'"
        End If

        ' The returned value replaces NewEdit, so editing permission depends on the card's date,
        ' number and send state as well as on the user.
        NewEdit = Check_For_Edit("Emp_B", NumRec, NewEdit, True, SDate.Value, Me.Tag, 15, Send.Checked, NoInv.Text, True)

        DS.Clear()

        Call Ref()
        Call SumNumbers()

        ' IsChanged is reset after every field is filled, because the fills raise the change
        ' handlers that Me_Load attached.
        IsChanged = False
        Call Majed()
    End Sub
    ''' <summary>
    ''' Writes the card back. It removes the old detail rows and the voucher's balances, makes sure
    ''' an ACC_D voucher exists, writes two voucher entries and one Emp_C row for each filled row,
    ''' then updates the ACC_D and Emp_B headers. Finally it reloads DG.
    ''' </summary>
    Private Sub SS_Save()
        On Error Resume Next

        Call History_Check(160, ACC_D_NumRec, ACC_D_NoInv2, SPaid.Text & " " & Users_LMoney)

        Cursor = Cursors.WaitCursor

        Last_UUID_History = UUID

        Call DataDelete("Emp_C", " Where [C_UUID] = '" & UUID & "'", ACC_D_NumRec, ACC_D_NoInv2, 0, False)

        ' Balances from an existing voucher are removed before the entries are written again, so a
        ' save replaces them instead of adding to them.
        If NumQ <> 0 Then
            Call RemoveVouchersAccountsBalance(Q_UUID, ACC_D_NumB, "")
        End If

        ' A new voucher number and an empty ACC_D record are made when there is no voucher yet, or
        ' when NumB is -1. Add_Empty_Rec returns the new NumQ.
        If NumQ = 0 Or ACC_D_NumB = -1 Then
            Call Read_NumB_ACC_D(11, ACC_D_NoInv2, "", "000000", ACC_D_NumB, ACC_D_NumCodeD, "")

            NumQ = Add_Empty_Rec(12, "ACC_D", 11, ACC_D_NumRec, ACC_D_NoInv2, Q_UUID)
        End If

        NumP = 1
        ' j numbers only the rows that are saved. If rows 0 and 2 are filled and row 1 is blank,
        ' they are stored as NumP 1 and 2.
        j = 1

        With DG
            For i = 0 To .RowCount - 1
                If .Item(0, i).Value <> "" Then

                    ' A row with no money takes the local money and SolM, and a row with no
                    ' account takes Code2. The defaults are written into DG, so the entries, the
                    ' insert and the following Ref all see them.
                    If .Item(8, i).Value = "" Then
                        .Item(8, i).Value = Users_LMoney
                        .Item(9, i).Value = SolM
                    End If

                    If .Item(11, i).Value = "" Then
                        .Item(11, i).Value = Code2.Text
                    End If

                    ' Each row gives two entries of the same column 7 amount, placed in swapped
                    ' amount arguments. The first goes to the row's own account with its code and
                    ' name; the second goes to the Code3 account.
                    Call Save_Accounts_To_Vouchers(Val(.Item(7, i).Value), 0, .Item(11, i).Value, "",
                                                   .Item(0, i).Value, .Item(1, i).Value,
                                                   LVoucher(78) & " / " & .Item(1, i).Value,
                                                   .Item(8, i).Value, Val(.Item(9, i).Value),
                                                   "", "", 0, "", "", 0, SDate.Value, Q_UUID, ACC_D_NumRec, ACC_D_NoInv2,
                                                   Users_LMoney, SolM, Send.Checked, "", 0, "", 11)

                    Call Save_Accounts_To_Vouchers(0, Val(.Item(7, i).Value), Code3.Text, "",
                                                   "", "", LVoucher(78) & " / " & .Item(1, i).Value,
                                                   .Item(8, i).Value, Val(.Item(9, i).Value),
                                                   "", "", 0, "", "", 0, SDate.Value, Q_UUID, ACC_D_NumRec, ACC_D_NoInv2,
                                                   Users_LMoney, SolM, Send.Checked, "", 0, "", 11)

                    ' The account's current Rased value is read from ACC_B and stored as Rased2 in
                    ' the inserted row. Ref later shows Rased2 less SPaid in column 6.
                    Call Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(.Item(0, i).Value, "'", "''") & "'", "ACC_B", DS)

                    Call DataInsert("Emp_C", "[C_UUID], [NumP], [Money], [RMoney], [SolM], [NCustomer], [CCode], [Customer], [SRate], [SHour], [SPaid], [Wages], [Extra], [Rased1], [Rased2], [Note]",
                    "'" & UUID & "', " & j & ", '" & Replace(.Item(8, i).Value, "'", "''") & "', '" & Replace(.Item(11, i).Value, "'", "''") & "', " & Val(.Item(9, i).Value) & ", 0, '" & Replace(.Item(0, i).Value, "'", "''") & "', '" & Replace(.Item(1, i).Value, "'", "''") & "', " & Val(.Item(3, i).Value) & ", " & Val(.Item(2, i).Value) & ", " & Val(.Item(7, i).Value) & ", " & Val(.Item(5, i).Value) & ", " & Val(.Item(4, i).Value) & ", " & Val(.Item(12, i).Value) & ", " & DS.Tables("ACC_B").Rows(0).Item("Rased").ToString & ", '" & Replace(.Item(10, i).Value, "'", "''") & "'", ACC_D_NumRec, ACC_D_NoInv2, 0, False)

                    DS.Clear()

                    j += 1
                End If
            Next

            ' Both Maden and Daen take the card total SPaid, and NumInv links the voucher back to
            ' the card number.
            Call DataUpDate("ACC_D", "[NumRec] = '" & ACC_D_NumRec &
                            "', [Date] = '" & Format(SDate.Value, S_Date) &
                            "', [NumB] = " & ACC_D_NumB &
                            ", [Code] = 11" &
                            ", [NoInv] = '" & ACC_D_NoInv2 &
                            "', [SSendE] = '" &
                            "', [NoInvE] = '" & ACC_D_NoInvE2 &
                            "', [Maden] = " & Val(SPaid.Text) &
                            ", [Daen] = " & Val(SPaid.Text) &
                            ", [Money] = '" & Users_LMoney &
                            "', [NumInv] = " & NumRec &
                            ", [SolM] = " & SolM &
                            ", [NameD] = '" & NoInv.Text.Trim().Replace("'", "''") &
                            "', [Note] = '" & Note.Text.Trim().Replace("'", "''") &
                            "', [Send] = " & Change_To_String(Send.Checked) &
                            ", Audit = " & Change_To_String(Audit.Checked) &
                            ", [UserName] = '" & Users_UserName &
                            "', [LastDate] = '" & Format(Now.Date, S_Date) &
                            "'", " Where [UUID] = '" & Q_UUID & "'", ACC_D_NumRec, ACC_D_NoInv2, 0, False)

            ' The Emp_B header keeps the voucher key in NumRec2 and the voucher number in Name1.
            ' Fill_Card reads these to find the voucher next time.
            Call DataUpDate("Emp_B", "[NumCode3] = 0" &
                            ", [SWeek] = " & SWeek &
                            ", [NumCode1] = " & SDay &
                            ", [SMonth] = " & SMonth &
                            ", [NumRec2] = '" & Q_UUID &
                            "', [NoInv] = '" & NoInv.Text.Replace("'", "''") &
                            "', [SYear] = " & Val(SYear.Text) &
                            ", [SSum] = " & Val(SSum.Text) &
                            ", [SPaid] = " & Val(SPaid.Text) &
                            ", [SQty] = " & Val(SQty.Text) &
                            ", [Name1] = '" & ACC_D_NumRec &
                            "', [NumCode2] = " & TableType &
                            ", [Code2] = '" & Code2.Text.Replace("'", "''") &
                            "', [Name2] = '" & ACC_D_NoInv1 &
                            "', [Code3] = '" & Code3.Text.Replace("'", "''") &
                            "', [Name3] = '" & ACC_D_NoInv2 &
                            "', [Note] = '" & Note.Text.Trim().Replace("'", "''") &
                            "', [UserName] = '" & Users_UserName &
                            "', [LastDate] = '" & Format(Now.Date, S_Date) &
                            "'", " Where [UUID] = '" & UUID & "'", ACC_D_NumRec, ACC_D_NoInv2, 0, False)
        End With

        Call Ref()
        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Saves only when Check_Sync returns False, and only when Code3 and then Code2 resolved to
    ''' accounts, that is, when NumCode3 and NumCode2 are not empty. On a failed check Ok becomes
    ''' False and focus goes to the missing field.
    ''' </summary>
    Private Sub S_Save()
        On Error Resume Next

        If Check_Sync(True) = True Then
            Ok = False
        Else
            ' Open_Net and Close_Net bracket the whole save, and Close_Net runs whether the checks
            ' pass or not.
            Call Open_Net()

            Call SumNumbers()

            If NumCode3 = "" Then
                MsgBox(LMessage(121), MsgBoxStyle.Exclamation, STitle)

                Code3.Focus()

                Ok = False
            Else
                If NumCode2 = "" Then
                    MsgBox(LMessage(120), MsgBoxStyle.Exclamation, STitle)

                    Code2.Focus()

                    Ok = False
                Else
                    Call SS_Save()

                    ' On success the form's saved flag is set and the change state is cleared,
                    ' which disables CmdSave through Majed.
                    Is_Save(27) = True
                    DG.Focus()

                    IsChanged = False
                    Call Majed()
                End If
            End If
            Call Close_Net()
        End If
    End Sub
    ''' <summary>
    ''' Sets which buttons and checkboxes are enabled from the change state, the user's permissions,
    ''' history mode and whether the card and voucher exist.
    ''' </summary>
    Private Sub Majed()
        On Error Resume Next

        If IsChanged Then
            CmdSave.Enabled = NewEdit
        Else
            CmdSave.Enabled = False
        End If

        CmdImage.Enabled = (NumRec <> 0)

        NoInv.Enabled = Users_EmpChk(30)
        CmdPrint.Enabled = Users_EmpChk(40) And OpenHistory = False
        CmdMaster.Enabled = Users_CheckL(21) And OpenHistory = False

        If Users_CheckL(0) = False Then
            Send.Enabled = Users_CheckL(27)
            Audit.Enabled = Users_CheckL(26)
        End If

        EditAC.Enabled = Users_EmpChk(2)
        MoveAC.Enabled = Users_EmpChk(11)

        ' CmdMaster opens the voucher, so it stays disabled while no voucher was found, whatever
        ' the permission.
        If NumQ = 0 Then
            CmdMaster.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Recomputes the row count, wage total and paid total from every row that has a code in column
    ''' 0. It also numbers every row's header, blank rows included.
    ''' </summary>
    Private Sub SumNumbers()
        On Error Resume Next

        Dim SSld As Double = 0

        SQty.Text = 0 : SSum.Text = 0 : SPaid.Text = 0

        If DG.RowCount > 0 Then
            With DG
                For i = 0 To .RowCount - 1
                    If .Item(0, i).Value <> "" Then

                        SQty.Text = Val(SQty.Text) + 1

                        ' A row in the local money, or with no money, uses SolM; any other row
                        ' uses its own rate from column 9.
                        If .Item(8, i).Value = "" Or .Item(8, i).Value = Users_LMoney Then
                            SSld = SolM
                        Else
                            SSld = Val(.Item(9, i).Value)
                        End If

                        ' Users_Check(33) picks the direction. When True, each amount is
                        ' multiplied by its rate and the total is divided by SolM; when False,
                        ' each amount is divided by its rate and the total is multiplied by SolM.
                        ' For example, with False and SolM 1, a local row of 200 plus a row of 100
                        ' at rate 4 gives 200 + 25 = 225.
                        If Users_Check(33) Then
                            SSum.Text = Val(SSum.Text) + Val(.Item(5, i).Value) * SSld
                            SPaid.Text = Val(SPaid.Text) + Val(.Item(7, i).Value) * SSld
                        Else
                            SSum.Text = Val(SSum.Text) + Val(.Item(5, i).Value) / SSld
                            SPaid.Text = Val(SPaid.Text) + Val(.Item(7, i).Value) / SSld
                        End If
                    End If

                    .Rows(i).HeaderCell.Value = (i + 1).ToString
                Next

                If Users_Check(33) Then
                    SSum.Text = Math.Round(Val(SSum.Text) / SolM, Users_Digits)
                    SPaid.Text = Math.Round(Val(SPaid.Text) / SolM, Users_Digits)
                Else
                    SSum.Text = Math.Round(Val(SSum.Text) * SolM, Users_Digits)
                    SPaid.Text = Math.Round(Val(SPaid.Text) * SolM, Users_Digits)
                End If
            End With
        End If
    End Sub
    ''' <summary>
    ''' Asks for text and searches forward from the cell to the right of the current one, through
    ''' visible columns only. It continues from column 0 on each later row and stops at the first
    ''' cell whose shown text contains the text. It does not wrap back to the top.
    ''' </summary>
    Private Sub CmdFind_Click(sender As System.Object, e As System.EventArgs) Handles CmdFind.Click
        Dim StartCol As Integer
        Dim StartRow As Integer
        Dim i As Integer
        Dim j As Integer

        If DG.RowCount = 0 Then Exit Sub

        SFind = InputBox(LMessage(21), STitle, SFind)

        If SFind = "" Then Exit Sub

        StartCol = DG.CurrentCell.ColumnIndex + 1
        StartRow = DG.CurrentRow.Index

        For i = StartRow To DG.RowCount - 1
            For j = StartCol To DG.ColumnCount - 1
                If DG.Columns(j).Visible = True Then
                    Ok = 0 <> InStr(DG.Rows(i).Cells(j).FormattedValue, SFind)

                    If Ok = True Then
                        DG.CurrentCell = DG.Rows(i).Cells(j)

                        DG.Focus()

                        Exit Sub
                    End If
                End If
            Next

            StartCol = 0

            Application.DoEvents()
        Next
    End Sub
    Private Sub CmdXls_Click(sender As System.Object, e As System.EventArgs) Handles CmdXls.Click
        ExpExcelA.DG = DG
        ExpExcelA.ViewHide = False
        ExpExcelA.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Opens the layout dialog on the same layout number, 45, that Get_Fields reads. If the dialog
    ''' reports a change, the layout is reloaded and reapplied and the first cell that CCell returns
    ''' for -1 in row 0 becomes current.
    ''' </summary>
    Private Sub CmdFields_Click(sender As System.Object, e As System.EventArgs) Handles CmdFields.Click
        T_NumRec = 45
        FrmFixedA.ShowDialog(Me)

        If PassGo = True Then
            Call Get_Fields()
            Call DG_Size()

            DG.CurrentCell = DG.Rows(0).Cells(CCell(DG, -1))
        End If
    End Sub
    ''' <summary>
    ''' Loads the card header and its detail rows into DS and passes both to report 195.
    ''' </summary>
    Private Sub CmdPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        Call Read_To_DataSet("SELECT * FROM [Emp_B] Where [UUID] = '" & UUID & "'", "Emp_B", DS)

        Call Read_To_DataSet("SELECT * FROM [Emp_C] Where C_UUID = '" & UUID & "'", "Emp_C", DS)

        Call ClassReportA.Print_Crystal(DS, 195, True)

        DS.Clear()
    End Sub
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Call S_Save()
    End Sub
    ''' <summary>
    ''' Passes the voucher key to FrmQNA1 through T_UUID. Users_Check(10) decides whether the form
    ''' opens modeless or as a dialog.
    ''' </summary>
    Private Sub CmdMaster_Click(sender As System.Object, e As System.EventArgs) Handles CmdMaster.Click
        On Error Resume Next

        Dim FrmQNA1A As New FrmQNA1

        T_UUID = Q_UUID
        GSearch(8) = ""

        New_Edit(10) = Users_CheckL(22)

        If Users_Check(10) = True Then
            FrmQNA1A.Show(Me)
        Else
            FrmQNA1A.ShowDialog(Me)
        End If
    End Sub
    ''' <summary>
    ''' Works only on a card that has a number. The voucher number, record number and card UUID go
    ''' to the document form through shared variables.
    ''' </summary>
    Private Sub CmdImage_Click(sender As System.Object, e As System.EventArgs) Handles CmdImage.Click
        If NumRec = 0 Then Exit Sub

        Dim FrmDoc1 As New FrmDocA

        Call History_Check(162, ACC_D_NumRec, ACC_D_NoInv2, SPaid.Text & " " & Users_LMoney)

        tNoInv = ACC_D_NoInv2
        tTPay = ACC_D_NumRec

        T_UUID = UUID

        FrmDoc1.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' When there are unsaved changes and Users_Check(3) is set, asks whether to save. Cancel keeps
    ''' the form open, Yes saves and closes only if the save did not fail, and any other answer
    ''' closes without saving. SExit records the outcome so that Me_FormClosing does not ask a
    ''' second time.
    ''' </summary>
    Private Sub Sub_Exit()
        Dim AA As Integer

        If CmdSave.Enabled = True And Users_Check(3) = True Then
            AA = MsgBox(LMessage(17), MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, STitle)

            If AA = MsgBoxResult.Cancel Then Exit Sub

            ' Ok is set True before saving; S_Save sets it back to False when it stops, so the
            ' form stays open after a failed save.
            Ok = True

            Cursor = Cursors.WaitCursor

            If AA = MsgBoxResult.Yes Then
                Call S_Save()
            End If

            Cursor = Cursors.Default

            SExit = Ok

            If Ok = True Then Me.Close()
        Else
            SExit = True
            Me.Close()
        End If
    End Sub
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        SExit = False

        Call Sub_Exit()
    End Sub
    ''' <summary>
    ''' F10 saves when saving is enabled, F11 repeats the last search forward with the same rules as
    ''' CmdFind_Click, and F12 runs the exit path.
    ''' </summary>
    Private Sub Me_KeyDown(sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim StartCol As Integer
        Dim StartRow As Integer
        Dim i As Integer
        Dim j As Integer

        If e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.PerformClick()
        Else
            If e.KeyCode = Keys.F11 And SFind <> "" Then
                StartCol = DG.CurrentCell.ColumnIndex + 1
                StartRow = DG.CurrentRow.Index

                For i = StartRow To DG.RowCount - 1
                    For j = StartCol To DG.ColumnCount - 1
                        If DG.Columns(j).Visible = True Then
                            Ok = 0 <> InStr(DG.Rows(i).Cells(j).FormattedValue, SFind)

                            If Ok = True Then
                                DG.CurrentCell = DG.Rows(i).Cells(j)

                                DG.Focus()

                                Exit Sub
                            End If
                        End If
                    Next

                    StartCol = 0
                Next
            Else
                If e.KeyCode = Keys.F12 Then
                    CmdExit.PerformClick()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' The order is fixed: layout and captions, then the card, then the navigation list and its
    ''' position. The change handlers are attached last, so filling the form the first time does not
    ''' mark it as changed.
    ''' </summary>
    Private Sub Me_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Call Read_PartName(NoInv, "Emp_B", "NoInv")

        SFind = ""

        Call Auto_Size()

        UUID = T_UUID
        Call Fill_Card()
        FillDataSetAndView()

        ShowPosition()

        ' Reading TextBoxes ...
        For Each Mycontrol As Control In GetAllControls(Me.Controls)
            If TypeOf Mycontrol Is TextBox Then
                AddHandler CType(Mycontrol, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(Mycontrol, TextBox).TextChanged, Sub() SomethingChanged()
            ElseIf TypeOf Mycontrol Is ComboBox Then
                AddHandler CType(Mycontrol, ComboBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(Mycontrol, ComboBox).TextChanged, Sub() SomethingChanged()
                AddHandler CType(Mycontrol, ComboBox).SelectedIndexChanged, Sub() SomethingChanged()
            ElseIf TypeOf Mycontrol Is CheckBox Then
                AddHandler CType(Mycontrol, CheckBox).CheckedChanged, Sub() SomethingChanged()
            ElseIf TypeOf Mycontrol Is DateTimePicker Then
                AddHandler CType(Mycontrol, DateTimePicker).ValueChanged, Sub() SomethingChanged()
            End If

            ' Controls whose AccessibleName is "K" also get Field_KeyDown.
            If Mycontrol.AccessibleName = "K" Then
                AddHandler Mycontrol.KeyDown, AddressOf Field_KeyDown
            End If
        Next
    End Sub
    ''' <summary>
    ''' A close that did not come through Sub_Exit first runs Sub_Exit and is cancelled unless that
    ''' settles the exit. An allowed close makes the same Check_For_Edit call as Fill_Card, but with
    ''' False as the fourth argument.
    ''' </summary>
    Private Sub Me_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If SExit = False Then Call Sub_Exit()

        e.Cancel = (SExit = False)

        If SExit = True Then
            Call Check_For_Edit("Emp_B", NumRec, NewEdit, False, SDate.Value, Me.Tag, 15, True, NoInv.Text, True)
        End If
    End Sub
    ''' <summary>
    ''' Only the first change after a load or save calls Majed; later changes find IsChanged already
    ''' True.
    ''' </summary>
    Private Sub SomethingChanged()
        If IsChanged = False Then
            IsChanged = True

            Call Majed()
        End If
    End Sub
    ''' <summary>
    ''' A date that Check_For_Quarter reports true disables saving even when editing is allowed.
    ''' </summary>
    Private Sub SDate_ValueChanged(sender As Object, e As System.EventArgs) Handles SDate.ValueChanged
        CmdSave.Enabled = (Check_For_Quarter(SDate.Value) = False) And NewEdit

        IsChanged = True
    End Sub
    ''' <summary>
    ''' Resolves Code2 to an ACC_A account whose NoName is false, setting Name2 and NumCode2; an
    ''' empty or unknown code clears both. Only the ACC_A table is cleared afterwards, because
    ''' Fill_Card calls this handler while it still needs the Emp_B rows in DS.
    ''' </summary>
    Private Sub Code2_TextChanged(sender As System.Object, e As System.EventArgs) Handles Code2.TextChanged
        On Error Resume Next

        If Code2.Text <> "" Then
            If DatabaseType = 1 Then
                Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Code2.Text.Replace("'", "''") & "' And [NoName] = False", "ACC_A", DS)
            Else
                Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Code2.Text.Replace("'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            End If

            If DS.Tables("ACC_A").Rows.Count > 0 Then
                Name2.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                NumCode2 = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
            Else
                Name2.Text = ""
                NumCode2 = ""
            End If

            DS.Tables("ACC_A").Clear()
        Else
            Name2.Text = ""
            NumCode2 = ""
        End If
    End Sub
    ''' <summary>
    ''' Same lookup as Code2_TextChanged, filling Name3 and NumCode3, which S_Save requires.
    ''' </summary>
    Private Sub Code3_TextChanged(sender As System.Object, e As System.EventArgs) Handles Code3.TextChanged
        On Error Resume Next

        If Code3.Text <> "" Then
            If DatabaseType = 1 Then
                Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Code3.Text.Replace("'", "''") & "' And [NoName] = False", "ACC_A", DS)
            Else
                Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Code3.Text.Replace("'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            End If

            If DS.Tables("ACC_A").Rows.Count > 0 Then
                Name3.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                NumCode3 = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
            Else
                Name3.Text = ""
                NumCode3 = ""
            End If

            DS.Tables("ACC_A").Clear()
        Else
            Name3.Text = ""
            NumCode3 = ""
        End If
    End Sub
    ''' <summary>
    ''' Enter moves to the next control. F4 opens the account picker with the current code and name,
    ''' unless the user lacks permission or history mode is on. A result of OK or Yes copies column
    ''' 1 of the picked row into Code2, which raises the lookup in Code2_TextChanged.
    ''' </summary>
    Private Sub Code2_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Code2.KeyDown
        On Error Resume Next

        Dim FrmNA01 As FrmALA01

        If e.KeyCode = 13 Then
            SendKeys.Send("{TAB}")
        Else
            If e.KeyCode = 115 And Users_CheckL(1) = True And OpenHistory = False Then
                FrmNA01 = New FrmALA01

                tCode = Code2.Text
                tName = Name2.Text

                i = FrmNA01.ShowDialog(Me)

                If i = 1 Or i = 6 Then
                    Code2.Text = FrmNA01.DG.Item(1, FrmNA01.DG.CurrentRow.Index).Value
                End If

                FrmNA01.Dispose()
            End If
        End If
    End Sub
    Private Sub Code3_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Code3.KeyDown
        On Error Resume Next

        Dim FrmNA01 As FrmALA01

        If e.KeyCode = 13 Then
            SendKeys.Send("{TAB}")
        Else
            If e.KeyCode = 115 And Users_CheckL(1) = True And OpenHistory = False Then
                FrmNA01 = New FrmALA01

                tCode = Code3.Text
                tName = Name3.Text

                i = FrmNA01.ShowDialog(Me)

                If i = 1 Or i = 6 Then
                    Code3.Text = FrmNA01.DG.Item(1, FrmNA01.DG.CurrentRow.Index).Value
                End If

                FrmNA01.Dispose()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Enter commits the value and moves to the column that CCell returns after the current one.
    ''' When CCell returns -1, the cursor goes to the next row's first cell, and that row copies the
    ''' previous row's note into an empty note. Escape discards the value, and Up or Down commit it
    ''' and send the arrow to DG.
    ''' </summary>
    Private Sub Text1_KeyDown(sender As Object, e As KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next

        Select Case e.KeyCode
            Case Keys.Enter
                Call PSetCellValue(LastCol, LastRow)

                DG.Focus()

                i = CCell(DG, DG.CurrentCell.ColumnIndex)

                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))

                    If DG.Item(10, DG.CurrentRow.Index).Value = "" Then
                        DG.Item(10, DG.CurrentRow.Index).Value = DG.Item(10, DG.CurrentRow.Index - 1).Value
                    End If
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False

                Text1.Visible = False

                DG.Focus()
            Case Keys.Up
                Call PSetCellValue(LastCol, LastRow)

                DG.Focus()

                SendKeys.Send("{Up}")
            Case Keys.Down
                Call PSetCellValue(LastCol, LastRow)

                DG.Focus()

                SendKeys.Send("{Down}")
        End Select
    End Sub
    ''' <summary>
    ''' Handles Enter and Escape in the same way as Text1_KeyDown.
    ''' </summary>
    Private Sub ACombo1_KeyDown(sender As Object, e As KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next

        Select Case e.KeyCode
            Case Keys.Enter
                Call PSetCellValue(LastCol, LastRow)

                DG.Focus()

                i = CCell(DG, DG.CurrentCell.ColumnIndex)

                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))

                    If DG.Item(10, DG.CurrentRow.Index).Value = "" Then
                        DG.Item(10, DG.CurrentRow.Index).Value = DG.Item(10, DG.CurrentRow.Index - 1).Value
                    End If
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False

                ACombo1.Visible = False

                DG.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' F2 opens the editor with the current value through pEditGrid, F4 on column 10 opens the note
    ''' combo, and Enter is suppressed so DG does not move down by itself. Enter instead follows the
    ''' same CCell navigation as the editors.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next

        If DG.RowCount > 0 Then
            If e.KeyCode = 113 Then
                Call pEditGrid(Chr(0), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
            Else
                If e.KeyCode = 115 And DG.CurrentCell.ColumnIndex = 10 Then
                    Read_Text(ACombo1, "ACC_X", "Note")

                    Call Activation_Item(1)

                    ACombo1.Text = DG.Item(10, DG.CurrentRow.Index).Value
                Else
                    If e.KeyCode = 13 Then
                        e.SuppressKeyPress = True

                        i = CCell(DG, DG.CurrentCell.ColumnIndex)

                        If i = -1 Then
                            DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))

                            If DG.Item(10, DG.CurrentRow.Index).Value = "" Then
                                DG.Item(10, DG.CurrentRow.Index).Value = DG.Item(10, DG.CurrentRow.Index - 1).Value
                            End If
                        Else
                            DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                        End If

                        Application.DoEvents()
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Double-clicking a note cell opens the note combo with its value.
    ''' </summary>
    Private Sub DG_CellDoubleClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.CurrentCell.ColumnIndex = 10 Then
            Read_Text(ACombo1, "ACC_X", "Note")

            Call Activation_Item(1)

            ACombo1.Text = DG.Item(10, DG.CurrentRow.Index).Value
        End If
    End Sub
    ''' <summary>
    ''' A click while an editor is open commits it to the cell recorded in LastCol and LastRow, not
    ''' to the cell just clicked.
    ''' </summary>
    Private Sub DG_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        If bDoNotEdit = True Then
            Call PSetCellValue(LastCol, LastRow)
        End If
    End Sub
    Private Sub DG_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress
        If DG.RowCount > 0 Then
            Call pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
        End If
    End Sub
    ''' <summary>
    ''' Sets the row colours and the bold colour of column 7 each time a cell is formatted.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightBlue
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White

        DG.Columns(7).DefaultCellStyle.ForeColor = Color.DarkMagenta
        DG.Columns(7).DefaultCellStyle.Font = New Font("Tahoma", 11, FontStyle.Bold)
    End Sub
    ''' <summary>
    ''' A right click on the current row, when that row has a code, shows PopMnu. It sets T_UUID to
    ''' the ACC_B UUID for that code, or to empty when the code is not found, and sets tCode to the
    ''' code. History mode and blank rows are ignored.
    ''' </summary>
    Private Sub DG_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles DG.MouseDown
        On Error Resume Next

        If DG.RowCount = 0 Or OpenHistory = True Then Exit Sub

        If DG.Item(0, DG.CurrentRow.Index).Value = "" Then Exit Sub

        If e.Button = Windows.Forms.MouseButtons.Right Then
            PopMnu.Show(MousePosition.X, MousePosition.Y)

            Call Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(DG.Item(0, DG.CurrentRow.Index).Value, "'", "''") & "'", "ACC_B", DS)

            T_UUID = ""
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                T_UUID = DS.Tables("ACC_B").Rows(0).Item("UUID").ToString
            End If

            DS.Clear()

            tCode = DG.Item(0, DG.CurrentRow.Index).Value
        End If
    End Sub
    Private Sub EditAC_Click(sender As System.Object, e As System.EventArgs) Handles EditAC.Click
        On Error Resume Next

        Dim FrmEA1 As New FrmENA1

        New_Edit(23) = Users_EmpChk(2)
        GSearch(22) = ""
        Is_Save(23) = False

        If Users_Check(10) = True Then
            FrmEA1.Show(Me)
        Else
            FrmEA1.ShowDialog(Me)
        End If
    End Sub
    Private Sub MoveAC_Click(sender As System.Object, e As System.EventArgs) Handles MoveAC.Click
        Dim FrmEA2 As New FrmEAA2

        If Users_Check(10) = True Then
            FrmEA2.Show(Me)
        Else
            FrmEA2.ShowDialog(Me)
        End If
    End Sub
    ''' <summary>
    ''' With a card loaded and a search query in GSearch(25), loads the UUIDs from the query into
    ''' Id_Number and selects the current one. Otherwise it hides the navigation panel and grows DG
    ''' by 23 pixels into the freed space.
    ''' </summary>
    Private Sub FillDataSetAndView()
        On Error Resume Next

        If UUID <> "" And GSearch(25) <> "" Then
            ' Sorting is off so positions follow the query order. FindString selects the first
            ' item that starts with UUID.
            Id_Number.Sorted = False

            Read_To_DataSet(GSearch(25), "Emp_B", DS)
            Id_Number.Items.AddRange(DS.Tables("Emp_B").AsEnumerable().Select(Function(row) row.Field(Of String)("UUID")).ToArray)
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)

            DS.Clear()
        Else
            FlowLayoutPanel1.Visible = False

            DG.Top = 122
            DG.Height = DG.Height + 23
        End If
    End Sub
    ''' <summary>
    ''' Shows the position as, for example, "3  Of  10"; a card not in the list shows "0  Of  N",
    ''' because SelectedIndex is -1.
    ''' </summary>
    Private Sub ShowPosition()
        SFindText.Text = (Id_Number.SelectedIndex + 1).ToString & "  Of  " & Id_Number.Items.Count.ToString
    End Sub
    ''' <summary>
    ''' One handler serves all four buttons, told apart by sender.Name. Previous and Next do nothing
    ''' at the ends of the list, while First and Last always reload.
    ''' </summary>
    Private Sub MoveFirst_Click(sender As System.Object, e As System.EventArgs) Handles MoveFirst.Click, MovePrevious.Click, MoveNext.Click, MoveLast.Click
        Ok = False

        If sender.Name = "MoveFirst" Then
            Id_Number.SelectedIndex = 0

            Ok = True
        ElseIf sender.Name = "MovePrevious" Then
            If Id_Number.SelectedIndex > 0 Then
                Id_Number.SelectedIndex = Id_Number.SelectedIndex - 1

                Ok = True
            End If
        ElseIf sender.Name = "MoveNext" Then
            If Id_Number.SelectedIndex < Id_Number.Items.Count - 1 Then
                Id_Number.SelectedIndex = Id_Number.SelectedIndex + 1

                Ok = True
            End If
        ElseIf sender.Name = "MoveLast" Then
            Id_Number.SelectedIndex = Id_Number.Items.Count - 1

            Ok = True
        End If

        If Ok = True Then
            ' The same closing call as Me_FormClosing is made for the card being left, before the
            ' next card is loaded.
            Call Check_For_Edit("Emp_B", NumRec, NewEdit, False, SDate.Value, Me.Tag, 15, True, NoInv.Text, True)

            ShowPosition()

            ' Fill_Card replaces NewEdit with the result of Check_For_Edit, so the starting
            ' permission is restored before the next card loads.
            NewEdit = New_Edit(27)

            ' Q_UUID is cleared so that Fill_Card looks up the new card by UUID instead of by the
            ' old voucher key.
            Q_UUID = ""
            UUID = Id_Number.Text

            Call Fill_Card()
        End If
    End Sub
End Class
