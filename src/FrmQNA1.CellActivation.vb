' Handles the grid and header behaviour of the voucher form: opening detail dialogs for a row,
' in-cell editing, loading the voucher header, and checking receipt-number clashes.
' Activation_FrmSL1 and Activation_FrmQL5 copy the current row of DG into shared variables (gStr,
' tCode, tGroup, tCodeInv and others). They then open a modal dialog. On OK they re-read the
' chosen record by UUID into DS and write it back into the same row with
' Read_From_Invoices_Documents. pEditGrid picks and fills an editor for a cell, and Fill_Card
' loads or initialises the header from ACC_D. All methods share the DS dataset, which is cleared
' after each query so the next read starts empty.
Imports ACCOUNT.MdlConnection
Imports ACCOUNT.Module01
Imports ACCOUNT.Module02
Imports ACCOUNT.Module09

Partial Public Class FrmQNA1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Column 13 of the current row picks the dialog, each behind its own permission check: 1 or 3
    ''' opens FrmSLA11 (right 61), 0 or 2 opens FrmSLA12 (51), 4–6 opens FrmSLA13 (71), 23–26 opens
    ''' FrmSLA61 and 33–37 opens FrmSLA70 (both 121), and 51–52 opens FrmSLA80 (Users_EmpChk 81).
    ''' For example, 24 opens FrmSLA61 only if Users_CheckL(121) is true. Because the ranges do not
    ''' overlap, a denied right or an unlisted value such as 7 opens nothing.
    ''' </summary>
    Private Sub Activation_FrmSL1(ByVal SNumInv As String, ByVal Row As Integer)
        On Error Resume Next
        ' Rows with an empty column 9 and any voucher opened from history are left untouched.
        If DG.Item(9, DG.CurrentRow.Index).Value = "" Or OpenHistory Then Exit Sub
        ' The Row argument is ignored and replaced with the grid's current row.
        Row = DG.CurrentRow.Index

        ' These shared values are all set before any dialog object is constructed and shown.
        gStr = SNumInv
        tCode = DG.Item(2, Row).Value
        tName = DG.Item(3, Row).Value
        tGroup = DG.Item(4, Row).Value
        tCodeR = DG.Item(5, Row).Value
        tNoInv = DG.Item(15, Row).Value
        ' Val turns non-numeric or empty text into 0, so such a row takes the FrmSLA12 branch.
        tCodeInv = Val(Me.DG.Item(13, Row).Value)

        If (Val(Me.DG.Item(13, Row).Value) = 1 Or Val(Me.DG.Item(13, Row).Value) = 3) And Users_CheckL(61) Then
            With New FrmSLA11
                ' Column 17 carries the row's last database name into the dialog through Tag.
                .Tag = DG.Item(17, Row).Value.ToString
                If .ShowDialog(Me) = DialogResult.OK Then
                    SomethingChanged()

                    ' The record is re-read by the UUID in column 0 of the dialog's current grid
                    ' row. Doubling single quotes keeps the value inside the SQL literal, and & ""
                    ' turns a Nothing cell into an empty string.
                    Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(.DG.Item(0, .DG.CurrentRow.Index).Value & "", "'", "''") & "'", "Stock_F", DS)
                    Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 3)
                    ' When the dialog reports a database name, the general connection is reopened
                    ' first and the name is then stored in column 17; an empty name clears the
                    ' column.
                    If .LastDataBase.Text = "" Then
                        DG.Item(17, Row).Value = ""
                    Else
                        GeneralConnection(DataName, False)
                        DG.Item(17, Row).Value = .LastDataBase.Text
                    End If
                End If
                ' A form shown with ShowDialog is not disposed when it closes, so it is released
                ' here.
                .Dispose()
            End With
        ElseIf (Val(Me.DG.Item(13, Row).Value) = 0 Or Val(Me.DG.Item(13, Row).Value) = 2) And Users_CheckL(51) Then
            With New FrmSLA12
                .Tag = DG.Item(17, Row).Value.ToString
                If .ShowDialog(Me) = DialogResult.OK Then
                    SomethingChanged()

                    Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(.DG.Item(0, .DG.CurrentRow.Index).Value & "", "'", "''") & "'", "Stock_F", DS)
                    Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 3)
                    If .LastDataBase.Text = "" Then
                        DG.Item(17, Row).Value = ""
                    Else
                        GeneralConnection(DataName, False)
                        DG.Item(17, Row).Value = .LastDataBase.Text
                    End If
                End If
                .Dispose()
            End With
        ElseIf Val(Me.DG.Item(13, Row).Value) >= 4 And Val(Me.DG.Item(13, Row).Value) <= 6 And Users_CheckL(71) Then
            With New FrmSLA13
                .Tag = DG.Item(17, Row).Value.ToString
                If .ShowDialog(Me) = DialogResult.OK Then
                    SomethingChanged()

                    Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(.DG.Item(0, .DG.CurrentRow.Index).Value & "", "'", "''") & "'", "Stock_F", DS)
                    Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 3)
                    If .LastDataBase.Text = "" Then
                        DG.Item(17, Row).Value = ""
                    Else
                        GeneralConnection(DataName, False)
                        DG.Item(17, Row).Value = .LastDataBase.Text
                    End If
                End If
                .Dispose()
            End With
        ElseIf Val(Me.DG.Item(13, Row).Value) >= 23 And Val(Me.DG.Item(13, Row).Value) <= 26 And Users_CheckL(121) Then
            With New FrmSLA61
                .Tag = DG.Item(17, Row).Value.ToString
                If .ShowDialog(Me) = DialogResult.OK Then
                    SomethingChanged()

                    Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(.DG.Item(0, .DG.CurrentRow.Index).Value & "", "'", "''") & "'", "Stock_F", DS)
                    Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 3)
                    If .LastDataBase.Text = "" Then
                        DG.Item(17, Row).Value = ""
                    Else
                        GeneralConnection(DataName, False)
                        DG.Item(17, Row).Value = .LastDataBase.Text
                    End If
                End If
                .Dispose()
            End With
        ElseIf Val(Me.DG.Item(13, Row).Value) >= 33 And Val(Me.DG.Item(13, Row).Value) <= 37 And Users_CheckL(121) Then
            With New FrmSLA70
                .Tag = DG.Item(17, Row).Value.ToString
                If .ShowDialog(Me) = DialogResult.OK Then
                    SomethingChanged()

                    Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(.DG.Item(0, .DG.CurrentRow.Index).Value & "", "'", "''") & "'", "Stock_F", DS)
                    Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 3)
                    If .LastDataBase.Text = "" Then
                        DG.Item(17, Row).Value = ""
                    Else
                        GeneralConnection(DataName, False)
                        DG.Item(17, Row).Value = .LastDataBase.Text
                    End If
                End If
                .Dispose()
            End With
        ElseIf Val(Me.DG.Item(13, Row).Value) >= 51 And Val(Me.DG.Item(13, Row).Value) <= 52 And Users_EmpChk(81) Then
            With New FrmSLA80
                ' The code is rebased so that 51 becomes 0 and 52 becomes 1; this branch reads
                ' Stock_L instead of Stock_F.
                tCodeInv = Val(Me.DG.Item(13, Row).Value) - 51
                .Tag = DG.Item(17, Row).Value.ToString
                If .ShowDialog(Me) = DialogResult.OK Then
                    SomethingChanged()

                    Read_To_DataSet("SELECT * FROM [Stock_L] Where [UUID] = '" & Replace(.DG.Item(0, .DG.CurrentRow.Index).Value & "", "'", "''") & "'", "Stock_L", DS)
                    Read_From_Invoices_Documents(DG, Row, DS, "Stock_L", Val(SolM.Text), 0, 3)
                    If .LastDataBase.Text = "" Then
                        DG.Item(17, Row).Value = ""
                    Else
                        GeneralConnection(DataName, False)
                        DG.Item(17, Row).Value = .LastDataBase.Text
                    End If
                End If
                .Dispose()
            End With
        End If
        ' Clearing DS after whichever branch ran stops the next Read_To_DataSet from mixing in
        ' these rows.
        DS.Clear()
    End Sub

    ''' <summary>
    ''' Has a single dialog and right (41). Columns 2 and 3 go to tMensure and tColor here, while
    ''' tCode and tName are blanked. The record is then read from ACC_K instead of the stock tables.
    ''' </summary>
    Private Sub Activation_FrmQL5(ByVal SNumDoc As String, ByVal Row As Integer)
        On Error Resume Next
        If DG.Item(9, DG.CurrentRow.Index).Value = "" Or OpenHistory Then Exit Sub
        If Not (Users_CheckL(41)) Then Exit Sub
        With New FrmQLA5
            Row = DG.CurrentRow.Index

            gStr = SNumDoc
            tCode = ""
            tName = ""
            tMensure = DG.Item(2, Row).Value
            tColor = DG.Item(3, Row).Value
            tGroup = DG.Item(4, Row).Value
            tCodeR = DG.Item(5, Row).Value
            tNoInv = DG.Item(15, Row).Value
            ' Column 13 is offset by 44, so a row coded 45 passes 1 and a row coded 46 passes 2.
            tCodeInv = Val(Me.DG.Item(13, Row).Value) - 44
            FoFo = 1
            .Tag = DG.Item(17, Row).Value.ToString
            If .ShowDialog(Me) = DialogResult.OK Then
                SomethingChanged()

                Read_To_DataSet("SELECT * FROM [ACC_K] Where [UUID] = '" & Replace(.DG.Item(0, .DG.CurrentRow.Index).Value & "", "'", "''") & "'", "ACC_K", DS)
                Read_From_Invoices_Documents(DG, Row, DS, "ACC_K", Val(SolM.Text), 0, 3)
                If .LastDataBase.Text = "" Then
                    DG.Item(17, Row).Value = ""
                Else
                    GeneralConnection(DataName, False)
                    DG.Item(17, Row).Value = .LastDataBase.Text
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Columns map to editors as follows: 6 gets a list from ACC_X.Note, 7 a currency list, 11 a
    ''' list from ACC_E.RMoney, and 12 the TDate picker. Column 9 gets a document list only when
    ''' Users_Check(15) is true; otherwise it falls through to the plain Text1 box like every other
    ''' column.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        ' Enter (13) and Escape (27) never open an editor. Code 0 (F2 from DG_KeyDown) opens one holding the cell's
        ' current text. Any other key opens an empty editor and replays that key into it.
        If Not Asc(KeyCode) = 13 And Not Asc(KeyCode) = 27 Then
            If Asc(KeyCode) = 0 Then
                If Col = 6 Then
                    Read_Text(ACombo1, "ACC_X", "Note")
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value
                ElseIf Col = 7 Then
                    Read_SMoney(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value
                ElseIf Col = 9 And Users_Check(15) Then
                    Read_SNoInv(ACombo1, ArNoInv, LCodeInv, 3)
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value
                ElseIf Col = 11 Then
                    Read_Text(ACombo1, "ACC_E", "RMoney")
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value
                ElseIf Col = 12 Then
                    Activation_Item(3)
                    ' An empty date cell starts at the voucher's header date.
                    If DG.Item(Col, Row).Value = "" Then
                        TDate.Value = SDate.Value
                    Else
                        TDate.Value = DG.Item(Col, Row).Value
                    End If
                Else
                    Activation_Item(2)
                    Text1.Text = DG.Item(Col, Row).Value
                End If
                ' {End} moves the caret past the copied text so typing appends to it; the date
                ' picker is left alone.
                If Col <> 12 Then SendKeys.Send("{End}")
            Else
                If Col = 6 Then
                    Read_Text(ACombo1, "ACC_X", "Note")
                    Activation_Item(1)
                    ACombo1.Text = ""
                    ' Sends the key as formatted by Key_Text to the active control, so the
                    ' keystroke that started editing becomes the editor's first input.
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 7 Then
                    Read_SMoney(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 9 And Users_Check(15) Then
                    Read_SNoInv(ACombo1, ArNoInv, LCodeInv, 3)
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 11 Then
                    Read_Text(ACombo1, "ACC_E", "RMoney")
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 12 Then
                    ' When typing starts on the date column, the key is not replayed; the picker
                    ' just opens on the cell's or header's date.
                    Activation_Item(3)
                    If DG.Item(Col, Row).Value = "" Then
                        TDate.Value = SDate.Value
                    Else
                        TDate.Value = DG.Item(Col, Row).Value
                    End If
                Else
                    Activation_Item(2)
                    Text1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                    SendKeys.Send("{End}")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' With MR set, the party name and currency come from the user's defaults first. A found ACC_D
    ''' row then overrides every field. With no row, Read_NumB_ACC_D supplies the next number
    ''' through i. Finally, the BCode loaded decides whether the voucher can be saved here or only
    ''' shown with the CmdMaster button.
    ''' </summary>
    Private Sub Fill_Card(ByVal MR As Boolean)
        On Error Resume Next
        If MR = True Then
            NameD.Text = Users_PartName
            SMoney.Text = Users_LMoney
        End If
        SP.Checked = Users_Check(19)
        Audit.Checked = False
        BCode = 0
        ' These are the defaults for a new voucher; they survive only when no ACC_D row is found.
        NoInv = OperationType1(0)
        NumInv = 0
        Note.Text = ""
        Send.Checked = Users_Check(12)
        SDate.Value = Now().Date
        NumB.Text = ""
        NumRec = 0
        If OpenHistory = False Then
            Read_To_DataSet("SELECT * FROM [ACC_D] Where [UUID] = '" & Replace(UUID & "", "'", "''") & "'", "ACC_D", DS)
        Else
            ' In history mode the whole ACC_D table is read, and only its first row is used below.
            Read_To_His_DataSet("SELECT * FROM ACC_D", "ACC_D", DS)
        End If
        If DS.Tables("ACC_D").Rows.Count > 0 Then
            BCode = DS.Tables("ACC_D").Rows(0).Item("Code").ToString()
            NoInv = DS.Tables("ACC_D").Rows(0).Item("NoInv").ToString()
            ' Each field is converted from its string form; with On Error Resume Next, a field
            ' that fails to convert leaves that variable unchanged and the remaining assignments
            ' still run.
            NumRec = CType(DS.Tables("ACC_D").Rows(0).Item("Number").ToString(), Integer)
            NumInv = CType(DS.Tables("ACC_D").Rows(0).Item("NumInv").ToString(), Integer)
            NumB.Text = DS.Tables("ACC_D").Rows(0).Item("NumB").ToString()
            NumCodeD = CType(DS.Tables("ACC_D").Rows(0).Item("NumCodeD").ToString(), Integer)
            SNumRec.Text = DS.Tables("ACC_D").Rows(0).Item("NumRec").ToString()
            NameD.Text = DS.Tables("ACC_D").Rows(0).Item("NameD").ToString()
            SDate.Value = DS.Tables("ACC_D").Rows(0).Item("Date").ToString()
            SMoney.Text = DS.Tables("ACC_D").Rows(0).Item("Money").ToString()
            SolM.Text = DS.Tables("ACC_D").Rows(0).Item("SolM").ToString()
            ' The loaded currency is written to both SolM and LSolM.
            LSolM.Text = DS.Tables("ACC_D").Rows(0).Item("SolM").ToString()
            Note.Text = DS.Tables("ACC_D").Rows(0).Item("Note").ToString()
            Maden.Text = DS.Tables("ACC_D").Rows(0).Item("Maden").ToString()
            Daen.Text = DS.Tables("ACC_D").Rows(0).Item("Daen").ToString()
            Betwen.Text = DS.Tables("ACC_D").Rows(0).Item("Betwen").ToString()
            SP.Checked = CType(DS.Tables("ACC_D").Rows(0).Item("SP").ToString(), Boolean)
            Audit.Checked = CType(DS.Tables("ACC_D").Rows(0).Item("Audit").ToString(), Boolean)
            Send.Checked = CType(DS.Tables("ACC_D").Rows(0).Item("Send").ToString(), Boolean)
            ' The caption combines the voucher title, the last user and that user's last date
            ' formatted with R_Date.
            Me.Text = TVoucher01(20) & " / " & DS.Tables("ACC_D").Rows(0).Item("UserName").ToString() & " - " & Format(CType(DS.Tables("ACC_D").Rows(0).Item("LastDate").ToString(), Date), R_Date)
        Else
            ' For a new voucher, the next number comes back in i and is shown in NumB.
            Read_NumB_ACC_D(0, NoInv, "", "000000", i, NumCodeD, SNumRec.Text)
            NumB.Text = i
            Me.Text = TVoucher01(20) & " / " & Users_UserName & " - " & LCommand(2)
        End If
        DS.Clear()
        ' Totals are recomputed when MR is set or when user setting 24 is off.
        If MR Or Not Users_Check(24) Then
            Ref()
            SumNumbers(False)
        End If

        ' A zero BCode leaves the voucher editable subject to Check_For_Edit. A non-zero one hides
        ' Save, forces NewEdit to False and labels CmdMaster with NoInv.
        If BCode = 0 Then
            NewEdit = Check_For_Edit("ACC_D", NumRec, NewEdit, True, SDate.Value, Me.Tag, 0, Send.Checked, NameD.Text, True)
            CmdMaster.Visible = False
            CmdSave.Visible = True
        Else
            CmdMaster.Visible = True
            CmdSave.Visible = False
            NewEdit = False
            CmdMaster.Text = NoInv
        End If
        ' The change flag is reset only after every control has been filled, so the loaded voucher
        ' starts as unchanged.
        IsChanged = False
        Majed()
    End Sub

    ''' <summary>
    ''' Ok is True when no voucher with Code 0 uses this receipt number, or when the first such
    ''' voucher is this one. For example, with SNumRec "15" and a found Number of 8, NumRec 8 gives
    ''' True and NumRec 9 gives False.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next
        Read_To_DataSet("Select [Number] From [ACC_D] Where [Code] = 0 And [NumRec] = '" & Replace(SNumRec.Text, "'", "''") & "'", "ACC_D", DS)
        If DS.Tables("ACC_D").Rows.Count = 0 Then
            Ok = True
        ElseIf CType(DS.Tables("ACC_D").Rows(0).Item("Number").ToString(), Double) = NumRec Then
            Ok = True
        ElseIf CType(DS.Tables("ACC_D").Rows(0).Item("Number").ToString(), Double) <> NumRec Then
            Ok = False
        End If
        ' Only the ACC_D table is cleared, leaving other tables in DS as they were.
        DS.Tables("ACC_D").Clear()
    End Sub
End Class
