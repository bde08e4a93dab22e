' Sets up and refreshes an entry form whose grid DG holds one line per entry: captions and
' tooltips, the form's position and size, the columns' headers, widths and order, and how the
' header fields spread out when the form is resized. Auto_Size fixes the setup order:
' Read_TVoucher first, then Get_Fields to fill the width, caption and serial lists, then C_Labels.
' Ref empties DG, applies those lists through DG_Size, reloads the document-type lists and copies
' the loaded rows into columns 0 to 17. Check_Wafa takes one cell's text, column and row and
' resolves it through lookups, pickers or parallel-list indexes. DS is shared by every query and
' cleared after use.
Partial Public Class FrmQNA2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Captions come from TVoucher02 and LCommand by fixed index; field labels get " : " appended
    ''' and the form title gets " ...".
    ''' </summary>
    Private Sub C_Labels()
        Me.Text = TVoucher02(19) & " ..."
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
        ' Read_TVoucher(2) runs before C_Labels, which reads TVoucher02, and Get_Fields fills the
        ' lists that DG_Size reads later; the form sits 20 pixels in from the top-left, 40
        ' narrower than FrmMain's toolstrip and 40 shorter than FrmMain.
        Read_TVoucher(2)
        Top = 20
        Left = 20
        Call Get_Fields()
        Call C_Labels()
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40
    End Sub

    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        On Error Resume Next

        ' x is how far GroupBox1's width is past 817; the right-hand pair of fields moves by two
        ' thirds of it and the middle pair by one third. Example: width 1117 gives x = 300, so
        ' Label5 goes to 504 + 200 = 704 and Label6 to 266 + 100 = 366; a narrower box gives a
        ' negative x and moves them left.
        Dim x As Integer = GroupBox1.Width - 817
        ' Every control is first reset to its base position, so the shifts don't pile up over
        ' repeated SizeChanged events.
        Label5.Left = 504
        SMoney.Left = 391
        Label4.Left = 504
        SolM.Left = 391

        Label6.Left = 266
        SDate.Left = 157
        Label7.Left = 266
        NameD.Left = 157
        ' x / 3 * 2 is floating-point division, and assigning it to Left rounds it to an Integer;
        ' with x = 100 the shift is 66.67, stored as 67.
        Label5.Left = Label5.Left + x / 3 * 2
        SMoney.Left = SMoney.Left + x / 3 * 2
        Label4.Left = Label4.Left + x / 3 * 2
        SolM.Left = SolM.Left + x / 3 * 2

        Label6.Left = Label6.Left + x / 3
        SDate.Left = SDate.Left + x / 3
        Label7.Left = Label7.Left + x / 3
        NameD.Left = NameD.Left + x / 3
    End Sub

    Private Sub DG_Size()
        ' Caption_List, Serial_List and Width_List are parallel, so item i of each describes
        ' column i. Serial values are 1-based, so serial 1 becomes DisplayIndex 0 and shows first.
        ' DG must have at least as many columns as Caption_List has items.
        Call CCel_Size(DG, Width_List)
        For Index As Integer = 0 To Caption_List.Items.Count - 1
            DG.Columns(Index).HeaderText = Caption_List.Items(Index)
            DG.Columns(Index).DisplayIndex = Serial_List.Items(Index) - 1
        Next
    End Sub

    Private Sub Get_Fields()
        Width_List.Items.Clear()
        Serial_List.Items.Clear()
        Caption_List.Items.Clear()
        ' The loop stops at Length - 2, so the last ItemsText entry is never loaded; with 19
        ' texts, indices 0 to 17 give 18 columns. ItemsWidth and ItemsSerial must cover that same
        ' range.
        For Index As Integer = 0 To Cash_Rec.ItemsText.Length - 2
            Width_List.Items.Add(Cash_Rec.ItemsWidth(Index))
            Caption_List.Items.Add(Cash_Rec.ItemsText(Index))
            Serial_List.Items.Add(Cash_Rec.ItemsSerial(Index))
        Next
    End Sub

    Private Sub Ref()
        On Error Resume Next
        ' Removing row 0 RowCount times empties DG; the bound is read once when the loop starts,
        ' so it holds while rows disappear.
        For nrow As Integer = 0 To DG.RowCount - 1
            DG.Rows.RemoveAt(0)
        Next
        Call DG_Size()
        ' ACombo1, ArNoInv and LCodeInv are passed to Read_SNoInv here and are later used as
        ' parallel lists indexed together, both below and in Check_Wafa.
        Call Read_SNoInv(ACombo1, ArNoInv, LCodeInv, 3)
        ' There are three sources. With a UUID, its ACC_E lines are read in Num order. With no
        ' UUID, a Stock_V query on Number = 0 is loaded under the table name ACC_E, so the loop
        ' reads it the same way. In history mode, every ACC_E row is read through
        ' Read_To_His_DataSet. Single quotes in UUID are doubled before it goes into the SQL.
        If OpenHistory = False And UUID <> "" Then
            Call Read_To_DataSet("SELECT * FROM [ACC_E] Where E_UUID = '" & Replace(UUID, "'", "''") & "' Order By Num", "ACC_E", DS)
        ElseIf OpenHistory = False And UUID = "" Then
            Call Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "ACC_E", DS)
        Else
            Call Read_To_His_DataSet("SELECT * FROM [ACC_E] Order By [Num]", "ACC_E", DS)
        End If
        For Index = 0 To DS.Tables("ACC_E").Rows.Count - 1
            DG.RowCount += 1
            DG.Item(0, Index).Value = DS.Tables("ACC_E").Rows(Index).Item("Daen").ToString
            DG.Item(1, Index).Value = DS.Tables("ACC_E").Rows(Index).Item("Maden").ToString
            DG.Item(2, Index).Value = DS.Tables("ACC_E").Rows(Index).Item("Code").ToString
            DG.Item(3, Index).Value = DS.Tables("ACC_E").Rows(Index).Item("Name").ToString
            DG.Item(4, Index).Value = DS.Tables("ACC_E").Rows(Index).Item("CCode").ToString
            DG.Item(5, Index).Value = DS.Tables("ACC_E").Rows(Index).Item("Customer").ToString
            DG.Item(6, Index).Value = DS.Tables("ACC_E").Rows(Index).Item("Note").ToString
            ' Money and SolM appear on a line only when its Money differs from the header's
            ' SMoney; lines in the header's money leave columns 7 and 8 blank.
            If DS.Tables("ACC_E").Rows(Index).Item("Money").ToString <> SMoney.Text Then
                DG.Item(7, Index).Value = DS.Tables("ACC_E").Rows(Index).Item("Money").ToString
                DG.Item(8, Index).Value = DS.Tables("ACC_E").Rows(Index).Item("SolM").ToString
            Else
                DG.Item(7, Index).Value = ""
                DG.Item(8, Index).Value = ""
            End If
            ' A line with a NumDoc is tied to a document: ArNoInv is searched for its SNumInv, and
            ' ACombo1 is moved to the same index so column 9 shows that type's text. Without a
            ' NumDoc the link columns are blanked, with 13 and 16 set to 0.
            If DS.Tables("ACC_E").Rows(Index).Item("NumDoc").ToString <> "" Then
                ArNoInv.SelectedIndex = ArNoInv.FindStringExact(DS.Tables("ACC_E").Rows(Index).Item("SNumInv").ToString)
                ACombo1.SelectedIndex = ArNoInv.SelectedIndex
                DG.Item(9, Index).Value = ACombo1.Text
                DG.Item(10, Index).Value = DS.Tables("ACC_E").Rows(Index).Item("SNumDoc").ToString
                DG.Item(13, Index).Value = DS.Tables("ACC_E").Rows(Index).Item("NumInv").ToString
                DG.Item(14, Index).Value = DS.Tables("ACC_E").Rows(Index).Item("NumDoc").ToString
                DG.Item(15, Index).Value = DS.Tables("ACC_E").Rows(Index).Item("SNumInv").ToString
                DG.Item(16, Index).Value = DS.Tables("ACC_E").Rows(Index).Item("Type").ToString
                DG.Item(17, Index).Value = DS.Tables("ACC_E").Rows(Index).Item("NumCode").ToString
            Else
                DG.Item(9, Index).Value = ""
                DG.Item(10, Index).Value = ""
                DG.Item(13, Index).Value = 0
                DG.Item(14, Index).Value = ""
                DG.Item(15, Index).Value = ""
                DG.Item(16, Index).Value = 0
                DG.Item(17, Index).Value = ""
            End If

            DG.Item(11, Index).Value = DS.Tables("ACC_E").Rows(Index).Item("RMoney").ToString
            ' The date is written only when it differs from SDate, formatted yyyy/MM/dd; otherwise
            ' column 12 stays empty.
            If DS.Tables("ACC_E").Rows(Index).Item("Date").ToString <> SDate.Value Then
                DG.Item(12, Index).Value = Format(CDate(DS.Tables("ACC_E").Rows(Index).Item("Date").ToString), "yyyy/MM/dd")
            End If
        Next
        ' Fifty blank rows are added for new input, and DS is cleared so the next query starts
        ' from an empty set.
        DG.RowCount += 50
        DS.Clear()
    End Sub

    Private Sub Check_Wafa(TextValue As String, Col As Integer, Row As Integer)
        On Error Resume Next
        With DG
            ' Columns 2 and 3 search ACC_A by code or by name with a contains match plus the
            ' SSP(0) filter. Exactly one match fills the row unless its NoName flag is set; zero
            ' matches or several open the FrmAL01 picker with the text in the code or name slot.
            If (Col = 2 Or Col = 3) And TextValue <> "" Then
                If Col = 2 Then
                    Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(0), "ACC_A", DS)
                Else
                    Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(0), "ACC_A", DS)
                End If
                If DS.Tables("ACC_A").Rows.Count = 1 Then
                    ' The If converts NoName's text to Boolean, so a stored "True" shows the
                    ' LMessage(125) warning instead of filling the row.
                    If DS.Tables("ACC_A").Rows(0).Item("NoName").ToString Then
                        MsgBox(LMessage(125), MsgBoxStyle.Exclamation, STitle)
                    Else
                        ' SMoney.Text is passed along, and SumNumbers(False) runs only after the
                        ' row is filled so that it sees the new values.
                        Call Read_From_ACC_A(DG, Row, DS, SMoney.Text, 0, 0)
                        Call SumNumbers(False)
                    End If
                Else
                    If Col = 2 Then
                        DS.Clear()
                        Call Activation_FrmAL01(TextValue, "", Row)
                    Else
                        DS.Clear()
                        Call Activation_FrmAL01("", TextValue, Row)
                    End If
                End If
                DS.Clear()
            ElseIf (Col = 4 Or Col = 5) And TextValue <> "" Then
                If Col = 4 Then
                    Call Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(16), "ACC_B", DS)
                Else
                    Call Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(16), "ACC_B", DS)
                End If
                If DS.Tables("ACC_B").Rows.Count = 1 Then
                    If DS.Tables("ACC_B").Rows(0).Item("NoName").ToString Then
                        MsgBox(LMessage(126), MsgBoxStyle.Exclamation, STitle)
                    Else
                        Call Read_From_ACC_B(DG, Row, DS, 0, 0)
                    End If
                Else
                    If Col = 4 Then
                        DS.Clear()
                        Call Activation_FrmAL04(TextValue, "", Row)
                    Else
                        DS.Clear()
                        Call Activation_FrmAL04("", TextValue, Row)
                    End If
                End If
                DS.Clear()
            ElseIf Col = 7 And TextValue <> "" Then
                ' LIKE with no wildcards here acts as an equality match on Money; the first hit
                ' copies Money and SolM into columns 7 and 8.
                Call Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] like '" & Replace(TextValue, "'", "''") & "'", "ACC_Y", DS)
                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                    .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                    .Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                    Call SumNumbers(False)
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
                ' Choosing a different type clears the document number in columns 10 and 14, since
                ' it belonged to the old type.
                If .Item(9, Row).Value <> TextValue Then
                    .Item(10, Row).Value = ""
                    .Item(14, Row).Value = ""
                End If
                .Item(9, Row).Value = TextValue
                ACombo1.SelectedIndex = k
                ' ArNoInv and LCodeInv share ACombo1's positions, so columns 15 and 13 come from
                ' the chosen type's entry.
                .Item(15, Row).Value = ArNoInv.Items(ACombo1.SelectedIndex)
                .Item(13, Row).Value = LCodeInv.Items(ACombo1.SelectedIndex)
                ' Column 16 selects the table searched for column 10: codes 51 or 52 give 2
                ' (Stock_L), 44 or 45 give 1 (ACC_K), and any other code gives 0 (Stock_F).
                ' Example: code 45 sets column 16 to 1.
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
                ' When column 17 names a database other than DataName, Check_DatabaseName is
                ' called with it before the lookup and GeneralConnection(DataName, False) after
                ' it, so the pair brackets the search; an empty column 17 skips both calls.
                If .Item(17, Row).Value <> DataName And .Item(17, Row).Value <> "" Then
                    Call Check_DatabaseName(.Item(17, Row).Value, True)
                End If
                Select Case Val(.Item(16, Row).Value)
                    Case 0
                        ' Each case searches its table with a contains match on the number,
                        ' limited to the type's NoInv from column 15. One hit fills the row
                        ' through Read_From_Invoices_Documents using SolM; zero hits or several
                        ' open the matching picker.
                        Call Read_To_DataSet("SELECT * FROM [Stock_F] Where [NumInv] like '%" & Replace(TextValue, "'", "''") & "%' And [NoInv] = '" & .Item(15, Row).Value & "'", "Stock_F", DS)
                        If DS.Tables("Stock_F").Rows.Count = 1 Then
                            Call Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 3)
                        Else
                            DS.Clear()
                            Call Activation_FrmSL1(TextValue, Row)
                        End If
                        DS.Clear()
                    Case 1
                        Call Read_To_DataSet("SELECT * FROM [ACC_K] Where [NumDoc] like '%" & Replace(TextValue, "'", "''") & "%' And [NoInv] = '" & .Item(15, Row).Value & "'", "ACC_K", DS)
                        If DS.Tables("ACC_K").Rows.Count = 1 Then
                            Call Read_From_Invoices_Documents(DG, Row, DS, "ACC_K", Val(SolM.Text), 0, 3)
                        Else
                            DS.Clear()
                            Call Activation_FrmQL5(TextValue, Row)
                        End If
                        DS.Clear()
                    Case 2
                        Call Read_To_DataSet("SELECT * FROM [Stock_L] Where [NumInv] like '%" & Replace(TextValue, "'", "''") & "%' And [NoInv] = '" & .Item(15, Row).Value & "'", "Stock_L", DS)
                        If DS.Tables("Stock_L").Rows.Count = 1 Then
                            Call Read_From_Invoices_Documents(DG, Row, DS, "Stock_L", Val(SolM.Text), 0, 3)
                        Else
                            DS.Clear()
                            Call Activation_FrmSL1(TextValue, Row)
                        End If
                        DS.Clear()
                End Select
                If .Item(17, Row).Value <> DataName And .Item(17, Row).Value <> "" Then
                    Call GeneralConnection(DataName, False)
                End If
            Else
                ' Any column not handled above, or one whose conditions weren't met, just stores
                ' the trimmed text.
                .Item(Col, Row).Value = TextValue.Trim
            End If
        End With
    End Sub
End Class
