' Opens in-place editors over the cells of two document grids, runs dialogs that fill grid rows
' from database records, and loads or checks the document's ACC_S header record. pEditGrid picks
' an editor from the key and column, and Activation_Item places that editor over the current cell,
' limits its length and focuses it. The Activation_Frm routines set shared fields and show a
' dialog. When it is accepted, they read the chosen record by UUID into DS, copy it into a grid
' row, clear DS and re-total with SumNumbers. Fill_Card resets and loads the header, and Is_Older
' tests whether the invoice number is already held by another ACC_S record.
Imports Microsoft.VisualBasic.ApplicationServices
Imports MySql.Data.MySqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Resources
Partial Public Class FrmQNA6
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Index 1 works on DG1 and 2 on DG2. A picks the editor: 1 a combo box, 2 a text box, 3 the
    ''' TDate2 date picker (DG2 only). Any other A still records LastRow and LastCol but shows
    ''' nothing.
    ''' </summary>
    Private Sub Activation_Item(ByVal Index As Integer, ByVal A As Byte)
        ' A failing statement, such as reading CurrentCell when none is set, is skipped and
        ' execution continues with the next line.
        On Error Resume Next
        ' bDoNotEdit is set True here and is not reset anywhere in this routine.
        bDoNotEdit = True
        If Index = 1 Then
            LastRow = DG1.CurrentCell.RowIndex
            LastCol = DG1.CurrentCell.ColumnIndex
            If A = 1 Then
                Dim r As DataGridViewCell = DG1.CurrentCell
                ' The rectangle is relative to the grid and clipped to the cell's visible part.
                ' Adding DG1.Left and Top moves it into the coordinates of the grid's container.
                Dim rect As Rectangle = DG1.GetCellDisplayRectangle(r.ColumnIndex, r.RowIndex, True)
                ' ACombo1 gets a limit only for column 0. On any other column it keeps whatever
                ' MaxLength it last had.
                If LastCol = 0 Then
                    ACombo1.MaxLength = 15
                End If
                ACombo1.Size = DG1.CurrentCell.Size
                ACombo1.Left = rect.Left + DG1.Left
                ACombo1.Top = rect.Top + DG1.Top
                ACombo1.BackColor = DG1.CurrentCell.Style.BackColor
                ACombo1.ForeColor = DG1.CurrentCell.Style.ForeColor
                ACombo1.Visible = True
                ' The editor must hold focus before pEditGrid calls SendKeys, or the replayed key
                ' would go to another control.
                ACombo1.Focus()
            ElseIf A = 2 Then
                Dim r As DataGridViewCell = DG1.CurrentCell
                Dim rect As Rectangle = DG1.GetCellDisplayRectangle(r.ColumnIndex, r.RowIndex, True)
                ' Text1 limits by column: 1 gives 15, 2 or 4 give 50, 3 or 10 give 255, and
                ' anything else, for example column 8, gives 12.
                If LastCol = 1 Then
                    Text1.MaxLength = 15
                ElseIf LastCol = 2 Or LastCol = 4 Then
                    Text1.MaxLength = 50
                ElseIf LastCol = 10 Or LastCol = 3 Then
                    Text1.MaxLength = 255
                Else
                    Text1.MaxLength = 12
                End If
                Text1.Size = DG1.CurrentCell.Size
                Text1.Left = rect.Left + DG1.Left
                Text1.Top = rect.Top + DG1.Top
                Text1.BackColor = DG1.CurrentCell.Style.BackColor
                Text1.ForeColor = DG1.CurrentCell.Style.ForeColor
                Text1.Visible = True
                Text1.Focus()
            End If
        ElseIf Index = 2 Then
            LastRow = DG2.CurrentCell.RowIndex
            LastCol = DG2.CurrentCell.ColumnIndex
            If A = 1 Then
                Dim r As DataGridViewCell = DG2.CurrentCell
                Dim rect As Rectangle = DG2.GetCellDisplayRectangle(r.ColumnIndex, r.RowIndex, True)
                ' Only columns 6 and 7 set a limit on ACombo2. Other columns leave its previous
                ' MaxLength in place.
                If LastCol = 6 Then
                    ACombo2.MaxLength = 255
                ElseIf LastCol = 7 Then
                    ACombo2.MaxLength = 25
                End If
                ACombo2.Size = DG2.CurrentCell.Size
                ACombo2.Left = rect.Left + DG2.Left
                ACombo2.Top = rect.Top + DG2.Top
                ACombo2.BackColor = DG2.CurrentCell.Style.BackColor
                ACombo2.ForeColor = DG2.CurrentCell.Style.ForeColor
                ACombo2.Visible = True
                ACombo2.Focus()
            ElseIf A = 2 Then
                Dim r As DataGridViewCell = DG2.CurrentCell
                Dim rect As Rectangle = DG2.GetCellDisplayRectangle(r.ColumnIndex, r.RowIndex, True)
                ' Text2 limits by column: 2 gives 9, 3 gives 50, 4 gives 20, 5 gives 255, and any
                ' other column, for example 8, gives 12.
                If LastCol = 2 Then
                    Text2.MaxLength = 9
                ElseIf LastCol = 3 Then
                    Text2.MaxLength = 50
                ElseIf LastCol = 4 Then
                    Text2.MaxLength = 20
                ElseIf LastCol = 5 Then
                    Text2.MaxLength = 255
                Else
                    Text2.MaxLength = 12
                End If
                Text2.Size = DG2.CurrentCell.Size
                Text2.Left = rect.Left + DG2.Left
                Text2.Top = rect.Top + DG2.Top
                Text2.BackColor = DG2.CurrentCell.Style.BackColor
                Text2.ForeColor = DG2.CurrentCell.Style.ForeColor
                Text2.Visible = True
                Text2.Focus()
            ElseIf A = 3 Then
                Dim r As DataGridViewCell = DG2.CurrentCell
                Dim rect As Rectangle = DG2.GetCellDisplayRectangle(r.ColumnIndex, r.RowIndex, True)
                ' The date picker gets no length limit. It is only sized, coloured and shown like
                ' the other editors.
                TDate2.Size = DG2.CurrentCell.Size
                TDate2.Left = rect.Left + DG2.Left
                TDate2.Top = rect.Top + DG2.Top
                TDate2.BackColor = DG2.CurrentCell.Style.BackColor
                TDate2.ForeColor = DG2.CurrentCell.Style.ForeColor
                TDate2.Visible = True
                TDate2.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' The routine runs only with permission Users_CheckL(1) and when OpenHistory is off. It fills
    ''' the current DG2 row from the ACC_A record picked in FrmALA01, then re-totals DG2.
    ''' </summary>
    Private Sub Activation_FrmAL01(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_CheckL(1) And Not OpenHistory Then
            Dim frmA5 As New FrmALA01
            ' tCode and tName are shared fields and are assigned before ShowDialog opens the
            ' dialog.
            tCode = ttCode
            tName = ttName
            i = frmA5.ShowDialog(Me)
            ' 6 and 1 are the values of DialogResult.Yes and DialogResult.OK, so either answer
            ' accepts the choice.
            If i = 6 Or i = 1 Then
                ' The Row argument is overwritten, so the grid's current row always decides where
                ' the record is written.
                Row = DG2.CurrentRow.Index
                SomethingChanged()
                ' The UUID comes from column 0 of the dialog's current row. Doubling single quotes
                ' keeps it inside the SQL string literal.
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [UUID] = '" & Replace(Convert.ToString(frmA5.DG(0, frmA5.DG.CurrentRow.Index).Value), "'", "''") & "'", "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    ' When NoName is true the row is left unchanged, but DS is still cleared and
                    ' DG2 is still re-totalled.
                    If Not CBool(DS.Tables("ACC_A").Rows(0).Item("NoName").ToString) Then
                        Read_From_ACC_A(DG2, Row, DS, SMoney.Text, 0, 0)
                    End If
                End If
                ' Clearing DS empties every table in it, so the next Read_To_DataSet call does not
                ' find rows left over from this lookup.
                DS.Clear()
                SumNumbers(2, False)
            End If
            ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
            frmA5.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' This follows the Activation_FrmAL01 pattern with three differences: permission
    ''' Users_EmpChk(71), table ACC_B, and Read_From_ACC_B, which is not passed SMoney.
    ''' </summary>
    Private Sub Activation_FrmAL04(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_EmpChk(71) And Not OpenHistory Then
            Dim frmA5 As New FrmALA04
            tCode = ttCode
            tName = ttName
            i = frmA5.ShowDialog(Me)
            If i = 6 Or i = 1 Then
                Row = DG2.CurrentRow.Index
                SomethingChanged()
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [UUID] = '" & Replace(Convert.ToString(frmA5.DG(0, frmA5.DG.CurrentRow.Index).Value), "'", "''") & "'", "ACC_B", DS)
                If DS.Tables("ACC_B").Rows.Count > 0 Then
                    If Not CBool(DS.Tables("ACC_B").Rows(0).Item("NoName").ToString) Then
                        Read_From_ACC_B(DG2, Row, DS, 0, 0)
                    End If
                End If
                DS.Clear()
                SumNumbers(2, False)
            End If
            frmA5.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' This fills one or more DG1 rows from the ACC_K records selected in FrmQLA5. It inserts a new
    ''' row for each extra selection, then re-totals both grids.
    ''' </summary>
    Private Sub Activation_FrmQL5(ByVal tNumDoc As String, ByVal tName1 As String,
                                 ByVal tCustomer As String, ByVal tName2 As String, ByVal Row As Integer)
        On Error Resume Next
        ' Nothing happens when column 0 of the current DG1 row is empty or OpenHistory is set.
        If DG1(0, DG1.CurrentRow.Index).Value = "" Or OpenHistory Then Exit Sub
        If Users_CheckL(41) Then
            Dim frmA5 As New FrmQLA5
            Row = DG1.CurrentRow.Index
            ' These shared fields are set for the dialog. tCode, tMensure and tGroup are blanked,
            ' and tCodeInv is zeroed.
            gStr = tNumDoc
            tCode = ""
            tName = tName1
            tNoInv = DG1(0, Row).Value
            CardG_Mensure = Code1.Text
            tCodeInv = 0
            tMensure = ""
            tColor = tName2
            tGroup = ""
            tCodeR = tCustomer
            CardG_Code = Code2.Text
            frmA5.ACC_S_CodeInv = CodeInv
            ' The current row's column 14 is handed to the dialog as its Tag. Column 14 is later
            ' overwritten with the dialog's LastDataBase text.
            frmA5.Tag = DG1(14, Row).Value.ToString
            FoFo = 2
            ' Unlike the two routines above, only DialogResult.OK is accepted here, not Yes.
            If frmA5.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                i = 0
                Row = DG1.CurrentRow.Index
                SomethingChanged()
                For Each RRow As DataGridViewRow In frmA5.DG.SelectedRows
                    Read_To_DataSet("SELECT * FROM [ACC_K] Where [UUID] = '" & Replace(Convert.ToString(frmA5.DG(0, RRow.Index).Value), "'", "''") & "'", "ACC_K", DS)
                    ' i counts every selected row, including those whose UUID finds no ACC_K
                    ' record.
                    i += 1
                    If DS.Tables("ACC_K").Rows.Count > 0 Then
                        DG1(0, Row).Tag = DS.Tables("ACC_K").Rows(0).Item("NoInv").ToString()
                        DG1(0, Row).Value = DS.Tables("ACC_K").Rows(0).Item("NoInv").ToString()
                        DG1(1, Row).Value = DS.Tables("ACC_K").Rows(0).Item("NumDoc").ToString()
                        DG1(2, Row).Value = DS.Tables("ACC_K").Rows(0).Item("Name1").ToString()
                        DG1(3, Row).Value = DS.Tables("ACC_K").Rows(0).Item("Customer").ToString()
                        DG1(4, Row).Value = DS.Tables("ACC_K").Rows(0).Item("Name2").ToString()
                        ' Users_Check(33) picks the direction of the SolM ratio. For Amount 100,
                        ' record SolM 2 and form SolM 4, the result is 100*(2/4)=50 when the check
                        ' is on and 100*(4/2)=200 when it is off. Either result is rounded to
                        ' Users_Digits places.
                        If Users_Check(33) Then
                            DG1(5, Row).Value = Math.Round(Val(DS.Tables("ACC_K").Rows(0).Item("Amount").ToString()) * (Val(DS.Tables("ACC_K").Rows(0).Item("SolM").ToString()) / Val(SolM.Text)), Users_Digits)
                        Else
                            DG1(5, Row).Value = Math.Round(Val(DS.Tables("ACC_K").Rows(0).Item("Amount").ToString()) * (Val(SolM.Text) / Val(DS.Tables("ACC_K").Rows(0).Item("SolM").ToString())), Users_Digits)
                        End If
                        ' The stored dates are parsed with CDate and shown as yyyy/MM/dd.
                        DG1(6, Row).Value = Format(CDate(DS.Tables("ACC_K").Rows(0).Item("FDate").ToString), "yyyy/MM/dd")
                        DG1(7, Row).Value = Format(CDate(DS.Tables("ACC_K").Rows(0).Item("TDate").ToString), "yyyy/MM/dd")
                        If Users_Check(33) Then
                            ' Column 8 is the unpaid part, Amount minus SolPay, converted with the
                            ' same ratio. For example, Amount 100, SolPay 30 and ratio 2/4 give
                            ' 35.
                            DG1(8, Row).Value = Math.Round((Val(DS.Tables("ACC_K").Rows(0).Item("Amount").ToString()) - Val(DS.Tables("ACC_K").Rows(0).Item("SolPay").ToString())) * (Val(DS.Tables("ACC_K").Rows(0).Item("SolM").ToString()) / Val(SolM.Text)), Users_Digits)
                        Else
                            DG1(8, Row).Value = Math.Round((Val(DS.Tables("ACC_K").Rows(0).Item("Amount").ToString()) - Val(DS.Tables("ACC_K").Rows(0).Item("SolPay").ToString())) * (Val(SolM.Text) / Val(DS.Tables("ACC_K").Rows(0).Item("SolM").ToString())), Users_Digits)
                        End If
                        DG1(9, Row).Value = DocumentStatus1(Val(DS.Tables("ACC_K").Rows(0).Item("NumCode3").ToString()))
                        DG1(10, Row).Value = DS.Tables("ACC_K").Rows(0).Item("Note").ToString()
                        DG1(11, Row).Value = DS.Tables("ACC_K").Rows(0).Item("Number").ToString()
                        DG1(12, Row).Value = DS.Tables("ACC_K").Rows(0).Item("UUID").ToString()
                        DG1(13, Row).Value = DS.Tables("ACC_K").Rows(0).Item("CCode").ToString()
                        DG1(15, Row).Value = DS.Tables("ACC_K").Rows(0).Item("Code1").ToString()
                        If frmA5.LastDataBase.Text = "" Then
                            DG1(14, Row).Value = ""
                        Else
                            DG1(14, Row).Value = frmA5.LastDataBase.Text
                        End If
                        ' After every record except the one for the last selection, a blank row is
                        ' inserted below and made current. With three selections, rows are
                        ' inserted after the first and second, giving three filled rows.
                        If i < frmA5.DG.SelectedRows.Count Then
                            Row += 1
                            DG1.Rows.Insert(Row)
                            DG1.CurrentCell = DG1.Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)
                        End If
                        ' DoEvents lets the grid repaint between records.
                        Application.DoEvents()
                    End If
                    DS.Clear()
                Next
                ' When the dialog reports a LastDataBase value, GeneralConnection is called with
                ' DataName.
                If frmA5.LastDataBase.Text <> "" Then
                    GeneralConnection(DataName, False)
                End If
                SumNumbers(1, False)
                SumNumbers(2, False)
            End If
            frmA5.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Opens the editor for a cell from a key press. Code 0 (F2 from DG_KeyDown) opens the editor holding
    ''' the cell's current text. Any other key opens it empty and replays that key into it.
    ''' </summary>
    Private Sub pEditGrid(ByVal Index As Integer, ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        ' Statements that fail are skipped, so a bad cell value does not stop the routine.
        On Error Resume Next
        If Index = 1 Then
            ' DG1 columns 5, 6, 7 and 9 never open an editor.
            If Col = 5 Or Col = 6 Or Col = 7 Or Col = 9 Then Exit Sub
            ' Enter (13) and Escape (27) open no editor.
            If Asc(KeyCode) = 13 Or Asc(KeyCode) = 27 Then Exit Sub
            If Asc(KeyCode) = 0 Then
                If Col = 0 Then
                    ' Read_SNoInv runs before the combo is shown and its text is set.
                    Read_SNoInv()
                    Activation_Item(1, 1)
                    ACombo1.Text = DG1(Col, Row).Value
                Else
                    Activation_Item(1, 2)
                    Text1.Text = DG1(Col, Row).Value
                End If
                ' {End} puts the caret after the loaded text, so typing continues at the end.
                SendKeys.Send("{End}")
            Else

                If Col = 0 Then
                    Read_SNoInv()
                    Activation_Item(1, 1)
                    ACombo1.Text = ""
                    ' Activation_Item runs first so the empty editor has focus when SendKeys
                    ' replays the key. The combo branch sends no {End}.
                    SendKeys.Send(Key_Text(KeyCode))
                Else
                    Activation_Item(1, 2)
                    Text1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                    SendKeys.Send("{End}")
                End If
            End If
        ElseIf Index = 2 Then
            If Asc(KeyCode) = 13 Or Asc(KeyCode) = 27 Then Exit Sub
            If Asc(KeyCode) = 0 Then
                If Col = 6 Then
                    ' Column 6 loads the combo through Read_Text from the Note field of ACC_X.
                    ' Column 7 loads it through Read_SMoney.
                    Read_Text(ACombo2, "ACC_X", "Note")
                    Activation_Item(2, 1)
                    ACombo2.Text = DG2(Col, Row).Value
                ElseIf Col = 7 Then
                    Read_SMoney(ACombo2)
                    Activation_Item(2, 1)
                    ACombo2.Text = DG2(Col, Row).Value
                ElseIf Col = 9 Then
                    Activation_Item(2, 3)
                    ' An empty date cell starts the picker at the document date SDate. Otherwise
                    ' the cell text is parsed with CDate.
                    If DG2(Col, Row).Value = "" Then
                        TDate2.Value = SDate.Value
                    Else
                        TDate2.Value = CDate(DG2(Col, Row).Value)
                    End If
                Else
                    Activation_Item(2, 2)
                    Text2.Text = DG2(Col, Row).Value
                End If
                ' The date picker skips {End}.
                If Col <> 9 Then
                    SendKeys.Send("{End}")
                End If
            Else
                If Col = 6 Then
                    Read_Text(ACombo2, "ACC_X", "Note")
                    Activation_Item(2, 1)
                    ACombo2.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 7 Then
                    Read_SMoney(ACombo2)
                    Activation_Item(2, 1)
                    ACombo2.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 9 Then
                    ' A typed key on the date column opens the picker, but that key is not
                    ' replayed into it.
                    Activation_Item(2, 3)
                    If DG2(Col, Row).Value = "" Then
                        TDate2.Value = SDate.Value
                    Else
                        TDate2.Value = CDate(DG2(Col, Row).Value)
                    End If
                Else
                    Activation_Item(2, 2)
                    Text2.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                    SendKeys.Send("{End}")
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Passes both grids, Doc_Rec, CodeInv and the header fields to Ins_To_Doc_Flex. Total and SolM
    ''' are converted with Val, so non-numeric text becomes 0.
    ''' </summary>
    Private Sub Ins_To_Flex2()
        Ins_To_Doc_Flex(DG1, DG2, Doc_Rec, CodeInv, Val(Total.Text), Code1.Text, SName1.Text,
                        Code2.Text, SName2.Text, SMoney.Text, Val(SolM.Text), SDate.Value)
    End Sub
    ''' <summary>
    ''' Resets the header to defaults and then overwrites them from the ACC_S record matching UUID,
    ''' if one exists. When MR is True, the codes, money and Name1 also reset to the Doc_Rec and
    ''' user defaults.
    ''' </summary>
    Private Sub Fill_Card(ByVal MR As Boolean)
        On Error Resume Next
        NoInv = Doc_Rec.Shortcut1
        NumQ = 0
        NumRec = 0
        ' dano stays False while the fields are being assigned and becomes True only after the
        ' record is loaded.
        dano = False
        NumInv.Text = ""
        Note.Text = ""
        SDate.Value = Now.Date
        Audit.Checked = False
        ' Send defaults to Doc_Rec.Check(0) and SP defaults to Users_Check(19). A loaded record
        ' replaces both.
        Send.Checked = Doc_Rec.Check(0)
        NumB = 0
        SP.Checked = Users_Check(19)
        If MR Then
            NumCode1 = ""
            SName1.Text = ""
            Code1.Text = ""
            NumCode2 = ""
            SName2.Text = ""
            Code2.Text = ""
            ' Code1 and Code2 are blanked just above and then set from Doc_Rec, so the Doc_Rec
            ' values are the final defaults.
            Code1.Text = Doc_Rec.Code1
            Code2.Text = Doc_Rec.Code2
            SMoney.Text = Doc_Rec.Money
            Name1.Text = Users_PartName
        End If
        If Not OpenHistory Then
            ' The normal query filters by UUID. The OpenHistory query has no filter, and only its
            ' first row is read.
            Read_To_DataSet("SELECT * FROM ACC_S Where UUID = '" & Replace(UUID, "'", "''") & "'", "ACC_S", DS)
        Else
            Read_To_His_DataSet("SELECT * FROM ACC_S", "ACC_S", DS)
        End If
        If DS.Tables("ACC_S").Rows.Count > 0 Then
            NumB = CInt(DS.Tables("ACC_S").Rows(0).Item("NumB").ToString())
            NoInv = DS.Tables("ACC_S").Rows(0).Item("NoInv").ToString
            ' NumQ takes the NumRec column, while NumRec takes the Number column.
            NumQ = CInt(DS.Tables("ACC_S").Rows(0).Item("NumRec").ToString)
            NumRec = CInt(DS.Tables("ACC_S").Rows(0).Item("Number").ToString)
            CodeInv = CInt(DS.Tables("ACC_S").Rows(0).Item("CodeInv").ToString)
            NumInv.Text = DS.Tables("ACC_S").Rows(0).Item("NumInv").ToString
            Name1.Text = DS.Tables("ACC_S").Rows(0).Item("Name1").ToString
            SDate.Value = CDate(DS.Tables("ACC_S").Rows(0).Item("Date").ToString)
            Code1.Text = DS.Tables("ACC_S").Rows(0).Item("Code1").ToString
            Code2.Text = DS.Tables("ACC_S").Rows(0).Item("Code2").ToString
            SMoney.Text = DS.Tables("ACC_S").Rows(0).Item("Money").ToString
            SolM.Text = DS.Tables("ACC_S").Rows(0).Item("SolM").ToString
            ' LSolM keeps the loaded SolM value next to the editable SolM text.
            LSolM.Text = DS.Tables("ACC_S").Rows(0).Item("SolM").ToString
            Note.Text = DS.Tables("ACC_S").Rows(0).Item("Note").ToString
            SP.Checked = CBool(DS.Tables("ACC_S").Rows(0).Item("SP").ToString)
            Audit.Checked = CBool(DS.Tables("ACC_S").Rows(0).Item("Audit").ToString)
            Send.Checked = CBool(DS.Tables("ACC_S").Rows(0).Item("Send").ToString)
            ' The title is built as "Shortcut1 / UserName - NumB".
            Text = Doc_Rec.Shortcut1 & " / " & DS.Tables("ACC_S").Rows(0).Item("UserName").ToString() & " - " & DS.Tables("ACC_S").Rows(0).Item("NumB").ToString()
        Else
            ' With no stored record, Read_NumB_ACCS is given CodeInv, NoInv, the Doc_Rec numbering
            ' settings, NumB and NumInv.Text.
            Read_NumB_ACCS(CodeInv, NoInv, Doc_Rec.NumInv, Doc_Rec.SInvQty, NumB, NumInv.Text)
            Text = Doc_Rec.Shortcut1 & " / " & Users_UserName & " - " & LCommand(2) & " - " & NumB
        End If
        DS.Clear()
        dano = True
        ' The grids are reloaded and totalled when MR is True or Doc_Rec.Check(1) is False.
        If MR Or Not Doc_Rec.Check(1) Then
            Ref(1)
            SumNumbers(1, False)
            Ref(2)
            SumNumbers(2, False)
        End If
        NewEdit = Check_For_Edit("ACC_S", NumRec, NewEdit, True, SDate.Value, Me.Tag, 2, Send.Checked, Name1.Text, True)
        ' IsChanged is cleared after loading, so the values just loaded do not count as a change.
        IsChanged = False
        Majed()
    End Sub
    ''' <summary>
    ''' Sets Ok to False only when another ACC_S record already uses this NumInv. The match is
    ''' within the same CodeInv when Doc_Rec.NumInv is empty, and within the same NoInv otherwise.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next
        If Doc_Rec.NumInv = "" Then
            Read_To_DataSet("Select [Number] From [ACC_S] Where [CodeInv] = " & CodeInv & " And [NumInv] = '" & Replace(NumInv.Text, "'", "''") & "'", "ACC_S", DS)
        Else
            Read_To_DataSet("Select [Number] From [ACC_S] Where NoInv = '" & Replace(NoInv, "'", "''") & "' And [NumInv] = '" & Replace(NumInv.Text, "'", "''") & "'", "ACC_S", DS)
        End If
        If DS.Tables("ACC_S").Rows.Count = 0 Then
            Ok = True
        Else
            ' Only the first matching row is compared. If record 57 is open and the match is 57
            ' itself, Ok is True; if the match is record 60, Ok is False.
            If DS.Tables("ACC_S").Rows(0).Item("Number").ToString = NumRec Then
                Ok = True
            ElseIf DS.Tables("ACC_S").Rows(0).Item("Number").ToString <> NumRec Then
                Ok = False
            End If
        End If
        ' Only the ACC_S table is cleared, not the whole DS.
        DS.Tables("ACC_S").Clear()
    End Sub
End Class
