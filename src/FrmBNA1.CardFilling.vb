' Builds the stock item card form: it fills the card controls from one StockAB record, adds items
' chosen in a picker dialog to the lines grid DG2, and opens in-place editors over the DG2, DG4
' and DG5 grids. Fill_Card loads the record into the shared DataSet DS, copies it into the
' controls and side fields (LCode, NumRec, Style and others), then clears DS and calls Majed.
' Majed enables buttons from NumRec, IsChanged, NewEdit, OpenHistory and the user permission
' checks, so it must run after those values are set. The DS table is cleared after each use, so
' every read starts from an empty table.
Imports ACCOUNT.MdlConnection
Partial Public Class FrmBNA1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens the FrmBLA1 picker and writes the chosen items into DG2, starting at the current row
    ''' and inserting rows below it. The shared fields tCode, tName and tGroup are set before
    ''' ShowDialog. Nothing happens without permission 11 or when OpenHistory is set. Because of On
    ''' Error Resume Next, a failing statement is skipped and the next one runs.
    ''' </summary>
    Private Sub Activation_FrmBL1(ttCode As String, ttName As String, Row As Integer)
        On Error Resume Next

        If Users_CheckL(11) = False Or OpenHistory = True Then
            Exit Sub
        End If

        Dim MyFrmBL1 As New FrmBLA1
        tCode = ttCode
        tName = ttName
        tGroup = ""
        ' vbYes fills DG2 with every StockAB item whose SSelect flag is 'X'. vbOK fills it with
        ' only the rows selected in the dialog's grid.
        Dim Res As Integer = MyFrmBL1.ShowDialog(Me)
        If Res = vbYes Then

            ' Row is taken again from DG2's current row, so the value passed in as Row is not
            ' used.
            Row = DG2.CurrentRow.Index
            Dim StockDS As New DataSet
            Call Read_To_DataSet("SELECT * FROM [StockAB] Where [SSelect] = 'X' Order By [Code]", "StockAB", StockDS)
            For i As Integer = 0 To StockDS.Tables("StockAB").Rows.Count - 1
                ' VB converts the string to Boolean for this comparison, so only items whose
                ' Gather value reads as false are written to the grid.
                If StockDS.Tables("StockAB").Rows(i).Item("Gather").ToString = False Then
                    DG2.Item(0, Row).Value = StockDS.Tables("StockAB").Rows(i).Item("Code").ToString
                    DG2.Item(1, Row).Value = StockDS.Tables("StockAB").Rows(i).Item("NameA").ToString
                    ' RMoney holds a number that is used as an index into the RMoney combo box's
                    ' items, and the item at that index is stored in column 4.
                    DG2.Item(4, Row).Value = RMoney.Items(Val(StockDS.Tables("StockAB").Rows(i).Item("RMoney").ToString))
                    ' NumG picks which unit name goes into column 6: 0 takes Type1, 1 takes Type2
                    ' and 2 takes GCode. Any other value leaves the column unchanged.
                    If StockDS.Tables("StockAB").Rows(i).Item("NumG").ToString = 0 Then
                        DG2.Item(6, Row).Value = StockDS.Tables("StockAB").Rows(i).Item("Type1").ToString
                    ElseIf StockDS.Tables("StockAB").Rows(i).Item("NumG").ToString = 1 Then
                        DG2.Item(6, Row).Value = StockDS.Tables("StockAB").Rows(i).Item("Type2").ToString
                    ElseIf StockDS.Tables("StockAB").Rows(i).Item("NumG").ToString = 2 Then
                        DG2.Item(6, Row).Value = StockDS.Tables("StockAB").Rows(i).Item("GCode").ToString
                    End If
                    ' Column 7 gets the unit price that Get_UPrice returns for the item code, unit
                    ' and price list, together with the form's LSolM and SMoney values.
                    DG2.Item(7, Row).Value = Get_UPrice(DG2.Item(0, Row).Value, "", DG2.Item(6, Row).Value, DG2.Item(4, Row).Value, LSolM.Text, SMoney.Text, True, "")
                    ' Column 8 is quantity (column 5) times unit price (column 7), rounded to
                    ' Users_Digits places. For example, 3 × 2.125 with 2 digits gives 6.38.
                    DG2.Item(8, Row).Value = Math.Round(Val(DG2.Item(5, Row).Value) * Val(DG2.Item(7, Row).Value), Users_Digits)
                    ' A row is inserted only when more StockAB rows without Gather follow, which
                    ' avoids adding a blank row after the last item.
                    If Has_Next_Item(i, StockDS) Then
                        Row = Row + 1
                        DG2.Rows.Insert(Row)
                        DG2.CurrentCell = DG2.Rows(Row).Cells(DG2.CurrentCell.ColumnIndex)
                    End If
                End If
                ' Lets the form repaint and handle input while a long list is being written.
                Application.DoEvents()
            Next
            DS.Clear()

            SumNumbers()
            SomethingChanged()

        ElseIf Res = vbOK Then

            ' Res is reused here to count the selected dialog rows that have been processed.
            Res = 0
            Dim Filled As Boolean = False
            Row = DG2.CurrentRow.Index
            ' Each selected dialog row holds a UUID in column 0, and that UUID is used to fetch
            ' its StockAB record.
            For Each row1 As DataGridViewRow In MyFrmBL1.DG.SelectedRows()
                ' Single quotes are doubled so the UUID stays inside the SQL string literal. The
                ' "& """ part turns a Nothing cell value into an empty string.
                Read_To_DataSet("SELECT * FROM [StockAB] Where [UUID] = '" & Replace(MyFrmBL1.DG.Item(0, row1.Index).Value & "", "'", "''") & "'", "StockAB", DS)
                Res += 1
                If DS.Tables("StockAB").Rows.Count > 0 Then
                    If DS.Tables("StockAB").Rows(0).Item("Gather").ToString = False Then
                        ' A row is inserted only when an item is actually added after another, so
                        ' skipped selections leave no blank row.
                        If Filled Then Row = Row + 1 : DG2.Rows.Insert(Row) : DG2.CurrentCell = DG2.Rows(Row).Cells(DG2.CurrentCell.ColumnIndex)
                        Filled = True
                        DG2.Item(0, Row).Value = DS.Tables("StockAB").Rows(0).Item("Code").ToString
                        DG2.Item(1, Row).Value = DS.Tables("StockAB").Rows(0).Item("NameA").ToString
                        DG2.Item(4, Row).Value = RMoney.Items(Val(DS.Tables("StockAB").Rows(0).Item("RMoney").ToString))
                        If DS.Tables("StockAB").Rows(0).Item("NumG").ToString = 0 Then
                            DG2.Item(6, Row).Value = DS.Tables("StockAB").Rows(0).Item("Type1").ToString
                        ElseIf DS.Tables("StockAB").Rows(0).Item("NumG").ToString = 1 Then
                            DG2.Item(6, Row).Value = DS.Tables("StockAB").Rows(0).Item("Type2").ToString
                        ElseIf DS.Tables("StockAB").Rows(0).Item("NumG").ToString = 2 Then
                            DG2.Item(6, Row).Value = DS.Tables("StockAB").Rows(0).Item("GCode").ToString
                        End If
                        DG2.Item(7, Row).Value = Get_UPrice(DG2.Item(0, Row).Value, "", DG2.Item(6, Row).Value, DG2.Item(4, Row).Value, LSolM.Text, SMoney.Text, True, "")
                        DG2.Item(8, Row).Value = Math.Round(Val(DG2.Item(5, Row).Value) * Val(DG2.Item(7, Row).Value), Users_Digits)
                    End If
                    Application.DoEvents()
                End If
                ' DS is cleared after each selected row, so the next query finds StockAB empty and
                ' Rows(0) is always the current item.
                DS.Clear()
            Next

            ' The grid totals are recalculated once and the change is flagged once, after all
            ' items have been added.
            SumNumbers()
            SomethingChanged()

        End If

        ' A form opened with ShowDialog is not disposed when it closes, so it is disposed here
        ' explicitly.
        MyFrmBL1.Dispose()
    End Sub

    ''' <summary>
    ''' Opens the editor for a grid cell. Index picks the grid: 2 is DG2 (editors ACombo2/Text2), 4
    ''' is DG4 (ACombo4/Text4) and 5 is DG5 (Text5). Col and Row locate the cell. Enter (13) and
    ''' Escape (27) never open an editor. Any other Index does nothing.
    ''' </summary>
    Private Sub pEditGrid(Index As Integer, KeyCode As Char, Col As Integer, Row As Integer)
        On Error Resume Next

        If Index = 2 Then
            If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
                ' Code 0 (F2 from DG_KeyDown) opens the editor holding the cell's current value. Any other key opens
                ' an empty editor and replays that key as its first character.
                If Asc(KeyCode) = 0 Then
                    ' DG2 columns 2, 3, 4 and 6 are edited with the combo box (mode 1), and every
                    ' other column uses the text box (mode 2). The combo list is reloaded before
                    ' each use.
                    If Col = 2 Then
                        ' Unit names come from Stock_C, limited to rows with NumCode above zero.
                        ' The colour list in column 3 uses the same filter.
                        Read_Text_Where(ACombo2, "Stock_C", "Mensure", " Where [NumCode] > 0")
                        Activation_Item(Index, 1)
                        ACombo2.Text = DG2.Item(Col, Row).Value
                    ElseIf Col = 3 Then
                        Read_Text_Where(ACombo2, "Stock_C", "Color", " Where [NumCode] > 0")
                        Activation_Item(Index, 1)
                        ACombo2.Text = DG2.Item(Col, Row).Value
                    ElseIf Col = 4 Then
                        Read_TSale(ACombo2, False)
                        Activation_Item(Index, 1)
                        ACombo2.Text = DG2.Item(Col, Row).Value
                    ElseIf Col = 6 Then
                        ' The unit list in column 6 depends on the item code in column 0 of the
                        ' same row.
                        Call Read_Type(ACombo2, DG2.Item(0, Row).Value)
                        Activation_Item(Index, 1)
                        ACombo2.Text = DG2.Item(Col, Row).Value
                    Else
                        Activation_Item(Index, 2)
                        Text2.Text = DG2.Item(Col, Row).Value
                    End If
                    ' Moves the caret to the end of the preloaded text so typing adds to it.
                    SendKeys.Send("{End}")
                Else
                    If Col = 2 Then
                        Read_Text_Where(ACombo2, "Stock_C", "Mensure", " Where [NumCode] > 0")
                        Activation_Item(Index, 1)
                        ACombo2.Text = ""
                        ' Replays the typed key into the now-empty combo box. No {End} is sent
                        ' here, unlike the text box branch.
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 3 Then
                        Read_Text_Where(ACombo2, "Stock_C", "Color", " Where [NumCode] > 0")
                        Activation_Item(Index, 1)
                        ACombo2.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 4 Then
                        Read_TSale(ACombo2, False)
                        Activation_Item(Index, 1)
                        ACombo2.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 6 Then
                        Call Read_Type(ACombo2, DG2.Item(0, Row).Value)
                        Activation_Item(Index, 1)
                        ACombo2.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    Else
                        Activation_Item(Index, 2)
                        Text2.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                        SendKeys.Send("{End}")
                    End If
                End If
            End If
            Exit Sub
        End If

        If Index = 4 Then
            If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
                If Asc(KeyCode) = 0 Then
                    ' Only DG4 column 3 uses a combo box, and its list is the card's current three
                    ' unit names.
                    If Col = 3 Then
                        Call Read_TypeG2(ACombo4)
                        Activation_Item(Index, 1)
                        ACombo4.Text = DG4.Item(Col, Row).Value
                    Else
                        Activation_Item(Index, 2)
                        Text4.Text = DG4.Item(Col, Row).Value
                    End If
                    SendKeys.Send("{End}")
                Else
                    If Col = 3 Then
                        Call Read_TypeG2(ACombo4)
                        Activation_Item(Index, 1)
                        ACombo4.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    Else
                        Activation_Item(Index, 2)
                        Text4.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                        SendKeys.Send("{End}")
                    End If
                End If
            End If
            Exit Sub
        End If

        If Index = 5 Then
            ' DG5 column 0 is never editable.
            If Col = 0 Then Exit Sub
            ' A DG5 row can be edited only when its column 4 value is true.
            If Not DG5.Item(4, Row).Value Then Exit Sub
            If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
                If Asc(KeyCode) = 0 Then
                    Activation_Item(Index, 2)
                    Text5.Text = DG5.Item(Col, Row).Value
                    SendKeys.Send("{End}")
                Else
                    Activation_Item(Index, 2)
                    Text5.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                    SendKeys.Send("{End}")
                End If
            End If
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Returns True if any StockAB row after index i has Gather false. For Gather values [False,
    ''' True, False], i = 0 returns True (row 2), and i = 2 returns False. Because each call scans
    ''' the rest of the table, the fill loop does quadratic work.
    ''' </summary>
    Private Function Has_Next_Item(i As Integer, StockDS As DataSet) As Boolean
        For j As Integer = i + 1 To StockDS.Tables("StockAB").Rows.Count - 1
            If StockDS.Tables("StockAB").Rows(j).Item("Gather").ToString = False Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Loads TypeG1 with the three unit names from the first Stock_A row in DS, in the order Type1,
    ''' Type2, GCode, so that each position matches NumG 0, 1 and 2. DS must already hold a Stock_A
    ''' row.
    ''' </summary>
    Private Sub Read_TypeG1()
        TypeG1.Items.Clear()
        TypeG1.Items.Add(DS.Tables("Stock_A").Rows(0).Item("Type1").ToString)
        TypeG1.Items.Add(DS.Tables("Stock_A").Rows(0).Item("Type2").ToString)
        TypeG1.Items.Add(DS.Tables("Stock_A").Rows(0).Item("GCode").ToString)
        ' The selection is the record's NumG, so a NumG of 2 selects the GCode name.
        TypeG1.SelectedIndex = DS.Tables("Stock_A").Rows(0).Item("NumG").ToString
    End Sub

    ''' <summary>
    ''' Uses the same Type1, Type2, GCode order as Read_TypeG1, but takes the names from the card's
    ''' text boxes as they stand now.
    ''' </summary>
    Private Sub Read_TypeG2(TType As System.Windows.Forms.ComboBox)
        TType.Items.Clear()
        TType.Items.Add(Type1.Text)
        TType.Items.Add(Type2.Text)
        TType.Items.Add(GCode.Text)
    End Sub

    ''' <summary>
    ''' Resets the card and loads the StockAB record identified by UUID. When MR is True, the main
    ''' fields also go back to their defaults from the user settings and the group in tGroup. When
    ''' MR is False, those fields keep their values unless a record is found.
    ''' </summary>
    Private Sub Fill_Card(MR As Boolean)
        On Error Resume Next

        If MR Then
            SMoney.Text = Users_Money
            NumLow.Text = 0
            DefType3.Checked = False
            NumType.Text = 1
            NumHigh.Text = 0
            VAT.Text = 0
            NoPecE.Text = 1
            RMoney.SelectedIndex = Users_CItPrice
            Style = ""
            SCode.Text = ""
            NameA.Text = ""
            NameE.Text = ""
            Quality.Text = ""
            SGroup.Text = tGroup
            NH.Text = 0
            Mensure.Text = ""
            Source.Text = ""
            Place.Text = ""
            Maker.Text = ""
            SColor.Text = ""
            Origin.Text = ""
            NoTK.Text = Users_PartName
            NoPec.SelectedIndex = 0
            DefType1.Checked = True
            DefType2.Checked = False
            B_SColor.Text = ""
            B_Color.Text = Users_CFPeriod
            Type1.Text = TWarehouses01(93)
            B_SMensure.Text = ""
            GCode.Text = ""
            B_Mensure.Text = ""
            Type2.Text = ""

        End If
        ' The L* fields keep the loaded code, name, group and unit names apart from the editable
        ' controls.
        LCode = ""
        LNameA = ""
        LType1 = ""
        LType2 = ""
        LType3 = ""
        SP.Checked = Users_Check(19)
        DefType.Checked = False
        Gather.Checked = False

        CodeG.Text = ""
        TypeG1.Text = ""
        NameG.Text = ""
        TypeG2.Text = ""

        Serial1.Text = ""
        Serial2.Text = ""
        NoTKE.Text = ""

        Note.Text = ""

        NumG = 0
        Gift.Text = 0
        NumT.Text = 0

        FNum1.Text = 0
        FNum2.Text = 0
        B_FNum1.Text = 0

        NumIn1.Text = 0
        NumIn2.Text = 0
        B_NumIn1.Text = 0

        NumOut1.Text = 0
        NumOut2.Text = 0
        B_NumOut1.Text = 0

        NumNow1.Text = 0
        NumNow2.Text = 0
        B_NumNow1.Text = 0

        Rased1.Text = 0
        Rased2.Text = 0
        SolRet.Text = "0"

        Stock.Text = ""
        Option1.Checked = True

        ' NumRec stays 0 when no record is found, and Majed then disables all record-dependent
        ' buttons.
        NumRec = 0
        LGroup = ""

        ' Clearing ImageLocation ensures no picture from a previous card remains if the new image
        ' cannot be loaded.
        Picx1.ImageLocation = ""
        Picx1.Refresh()

        If OpenHistory = False Then
            Read_To_DataSet("SELECT * FROM StockAB Where [UUID] = '" & Replace(UUID, "'", "''") & "'", "StockAB", DS)
        Else
            ' In history mode the whole StockAB table from the history source is read, and only
            ' its first row is shown.
            Read_To_His_DataSet("SELECT * FROM StockAB", "StockAB", DS)
        End If
        If DS.Tables("StockAB").Rows.Count > 0 Then

            LCode = DS.Tables("StockAB").Rows(0).Item("Code").ToString
            Style = DS.Tables("StockAB").Rows(0).Item("Style").ToString
            LNameA = DS.Tables("StockAB").Rows(0).Item("NameA").ToString
            LGroup = DS.Tables("StockAB").Rows(0).Item("SGroup").ToString
            LType1 = DS.Tables("StockAB").Rows(0).Item("Type1").ToString
            LType2 = DS.Tables("StockAB").Rows(0).Item("Type2").ToString
            LType3 = DS.Tables("StockAB").Rows(0).Item("GCode").ToString

            ' Number becomes NumRec, which is passed to Check_For_Edit and used by Majed.
            NumRec = DS.Tables("StockAB").Rows(0).Item("Number").ToString
            FileName = DS.Tables("StockAB").Rows(0).Item("FileName").ToString

            SCode.Text = DS.Tables("StockAB").Rows(0).Item("Code").ToString
            NameA.Text = DS.Tables("StockAB").Rows(0).Item("NameA").ToString
            NameE.Text = DS.Tables("StockAB").Rows(0).Item("NameE").ToString
            Quality.Text = DS.Tables("StockAB").Rows(0).Item("Quality").ToString
            SGroup.Text = DS.Tables("StockAB").Rows(0).Item("SGroup").ToString
            RMoney.SelectedIndex = Val(DS.Tables("StockAB").Rows(0).Item("RMoney").ToString)
            Mensure.Text = DS.Tables("StockAB").Rows(0).Item("Mensure").ToString
            Source.Text = DS.Tables("StockAB").Rows(0).Item("Source").ToString
            Place.Text = DS.Tables("StockAB").Rows(0).Item("Place").ToString
            Maker.Text = DS.Tables("StockAB").Rows(0).Item("Maker").ToString
            SColor.Text = DS.Tables("StockAB").Rows(0).Item("Color").ToString
            Origin.Text = DS.Tables("StockAB").Rows(0).Item("Origin").ToString
            NoTK.Text = DS.Tables("StockAB").Rows(0).Item("NoTK").ToString
            NoPec.SelectedIndex = Val(DS.Tables("StockAB").Rows(0).Item("NoPec").ToString)
            SMoney.Text = DS.Tables("StockAB").Rows(0).Item("Money").ToString
            NumLow.Text = DS.Tables("StockAB").Rows(0).Item("NumLow").ToString
            NumHigh.Text = DS.Tables("StockAB").Rows(0).Item("NumHigh").ToString
            NH.Text = DS.Tables("StockAB").Rows(0).Item("NH").ToString
            VAT.Text = DS.Tables("StockAB").Rows(0).Item("VAT").ToString
            ' SP, DefType and Gather are set from the string values through VB's string-to-Boolean
            ' conversion.
            SP.Checked = DS.Tables("StockAB").Rows(0).Item("SP").ToString
            DefType.Checked = DS.Tables("StockAB").Rows(0).Item("DefType").ToString

            B_Color.Text = DS.Tables("StockAB").Rows(0).Item("B_Color").ToString

            Note.Text = DS.Tables("StockAB").Rows(0).Item("Note").ToString

            Type1.Text = DS.Tables("StockAB").Rows(0).Item("Type1").ToString
            Serial1.Text = DS.Tables("StockAB").Rows(0).Item("Serial1").ToString

            Type2.Text = DS.Tables("StockAB").Rows(0).Item("Type2").ToString
            Serial2.Text = DS.Tables("StockAB").Rows(0).Item("Serial2").ToString

            GCode.Text = DS.Tables("StockAB").Rows(0).Item("GCode").ToString
            NoTKE.Text = DS.Tables("StockAB").Rows(0).Item("NoTKE").ToString

            NumType.Text = DS.Tables("StockAB").Rows(0).Item("NumType").ToString
            NoPecE.Text = Val(DS.Tables("StockAB").Rows(0).Item("NoPecE").ToString)

            ' NumG chooses which of the three default-unit options is checked (0, 1 or 2).
            If DS.Tables("StockAB").Rows(0).Item("NumG").ToString = 0 Then
                DefType1.Checked = True
            ElseIf DS.Tables("StockAB").Rows(0).Item("NumG").ToString = 1 Then
                DefType2.Checked = True
            ElseIf DS.Tables("StockAB").Rows(0).Item("NumG").ToString = 2 Then
                DefType3.Checked = True
            End If

            NumG = DS.Tables("StockAB").Rows(0).Item("NumG").ToString
            Gift.Text = DS.Tables("StockAB").Rows(0).Item("Gift").ToString
            NumT.Text = DS.Tables("StockAB").Rows(0).Item("NumT").ToString

            CodeG.Text = DS.Tables("StockAB").Rows(0).Item("CodeG").ToString
            TypeG1.Text = DS.Tables("StockAB").Rows(0).Item("TypeG1").ToString
            TypeG2.Text = DS.Tables("StockAB").Rows(0).Item("TypeG2").ToString
            B_Mensure.Text = DS.Tables("StockAB").Rows(0).Item("B_Mensure").ToString
            Gather.Checked = DS.Tables("StockAB").Rows(0).Item("Gather").ToString

            Rased1.Text = DS.Tables("StockAB").Rows(0).Item("Rased1").ToString
            Rased2.Text = DS.Tables("StockAB").Rows(0).Item("Rased2").ToString
            SolRet.Text = DS.Tables("StockAB").Rows(0).Item("SolRet").ToString

            ' The title shows the record's user and its last date formatted with R_Date.
            Me.Text = TWarehouses01(0) & " /  " & DS.Tables("StockAB").Rows(0).Item("UserName").ToString & " - " & Format(CDate(DS.Tables("StockAB").Rows(0).Item("LastDate").ToString), R_Date)
            Picx1.Load(Users_ImageFolder & FileName)

        Else
            ' When no record is found, the title uses the current user, and a new code is
            ' requested from Read_SCode for the current group.
            Me.Text = TWarehouses01(0) & " /  " & Users_UserName & " - " & LCommand(2)
            SCode.Text = Read_SCode(SGroup.Text, "", "", "", True, "Stock_A")
        End If

        ' Style holds a 13-character colour, such as "255; 128; 000": red at 0–2, a ';' at 3,
        ' green at 5–7, a ';' at 8 and blue at 10–12. That example gives FromArgb(255, 128, 0). If
        ' a 13-character value lacks the separators, the colour is left as it was.
        If Style.Length = 13 Then
            If Style.Substring(3, 1) = ";" And Style.Substring(8, 1) = ";" Then
                LColor.BackColor = Color.FromArgb(Style.Substring(0, 3), Style.Substring(5, 3), Style.Substring(10, 3))
            End If
        Else
            LColor.BackColor = Color.White
        End If

        ' NewEdit is replaced by the result of Check_For_Edit for this record number and the NoTK
        ' value.
        NewEdit = MdlConnection.Check_For_Edit("StockAB", NumRec, NewEdit, True, Now.Date, "", 0, False, NoTK.Text, True)
        ' Ref(5) runs while DS still holds the loaded StockAB rows. Ref(1) to Ref(4) run after DS
        ' has been cleared.
        Call Ref(5)

        DS.Clear()

        Call Ref(1)
        Call Ref(2)
        Call Ref(3)
        Call Ref(4)

        ' IsChanged is reset only after every control has been filled, so the card begins in the
        ' unchanged state and Save starts disabled.
        IsChanged = False

        Call Majed()
    End Sub

    ''' <summary>
    ''' Sets which buttons are enabled and which controls are visible from the card state and the
    ''' user permissions. It is called at the end of Fill_Card.
    ''' </summary>
    Private Sub Majed()
        If IsChanged = True Then
            ' Save requires a change and also requires NewEdit.
            CmdSave.Enabled = NewEdit
        Else
            CmdSave.Enabled = False
        End If

        CmdNew.Enabled = Users_CheckL(13) And OpenHistory = False

        If NumRec > 0 Then
            ' In "1 And OpenHistory = False", 1 And True (-1) gives 1 and 1 And False gives 0, so
            ' these buttons are enabled exactly when not in history mode.
            CmdBar1.Enabled = 1 And OpenHistory = False
            CmdBar2.Enabled = 1 And OpenHistory = False
            CmdBar3.Enabled = 1 And OpenHistory = False
            CmdPrint.Enabled = Users_CheckL(15) And OpenHistory = False
            CmdPrice.Enabled = Users_CheckL(0) And OpenHistory = False
            CmdMove.Enabled = Users_CheckL(161) And OpenHistory = False
            CmdBarCode.Enabled = Users_CheckL(15) And OpenHistory = False
        Else
            CmdBar1.Enabled = False
            CmdBar2.Enabled = False
            CmdBar3.Enabled = False
            CmdPrint.Enabled = False
            CmdPrice.Enabled = False
            CmdMove.Enabled = False
            CmdBarCode.Enabled = False
        End If

        SP.Visible = Users_CheckL(19)
        NoTK.Enabled = Users_EmpChk(20)
        SolRet.Visible = Users_CheckL(17)
        Rased1.Visible = Users_CheckL(17)
        Rased2.Visible = Users_CheckL(17)

        DefType.Visible = Users_EmpChk(19)
        ' Without permission 16 the two tab pages are removed from the control, and nothing in
        ' this routine adds them back.
        If Users_CheckL(16) = False Then
            Me.TabControl1.TabPages.RemoveByKey("TabPage4")
            Me.TabControl1.TabPages.RemoveByKey("TabPage5")
        End If
        ' Delete is disabled when the card has no image file name, and this routine never enables
        ' it again.
        If FileName = "" Then Cmd_Del.Enabled = False
    End Sub

End Class
