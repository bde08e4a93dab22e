Partial Public Class FrmQNE6
    Inherits System.Windows.Forms.Form

    Private Sub Activation_Item(Index As Integer, A As Byte)
        On Error Resume Next

        bDoNotEdit = True

        If Index = 1 Then
            LastRow = DG1.CurrentCell.RowIndex
            LastCol = DG1.CurrentCell.ColumnIndex

            If A = 1 Then

                With DG1.CurrentCell
                    Dim r As Rectangle = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    If LastCol = 0 Then ACombo1.MaxLength = 15

                    ACombo1.Size = DG1.CurrentCell.Size
                    ACombo1.Left = r.Left + DG1.Left
                    ACombo1.Top = r.Top + DG1.Top

                    ACombo1.BackColor = DG1.CurrentCell.Style.BackColor
                    ACombo1.ForeColor = DG1.CurrentCell.Style.ForeColor
                    ACombo1.Visible = True

                    ACombo1.Focus()
                End With

            ElseIf A = 2 Then

                With DG1.CurrentCell
                    Dim r As Rectangle = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)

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
                    Text1.Left = r.Left + DG1.Left
                    Text1.Top = r.Top + DG1.Top

                    Text1.BackColor = DG1.CurrentCell.Style.BackColor
                    Text1.ForeColor = DG1.CurrentCell.Style.ForeColor
                    Text1.Visible = True
                    Text1.Focus()
                End With


            End If

        ElseIf Index = 2 Then
            LastRow = DG2.CurrentCell.RowIndex
            LastCol = DG2.CurrentCell.ColumnIndex

            If A = 1 Then

                With DG2.CurrentCell
                    Dim r As Rectangle = DG2.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)

                    If LastCol = 6 Then
                        ACombo2.MaxLength = 255

                    ElseIf LastCol = 7 Then
                        ACombo2.MaxLength = 25

                    End If

                    ACombo2.Size = DG2.CurrentCell.Size
                    ACombo2.Left = r.Left + DG2.Left
                    ACombo2.Top = r.Top + DG2.Top

                    ACombo2.BackColor = DG2.CurrentCell.Style.BackColor
                    ACombo2.ForeColor = DG2.CurrentCell.Style.ForeColor
                    ACombo2.Visible = True
                    ACombo2.Focus()
                End With

            ElseIf A = 2 Then

                With DG2.CurrentCell
                    Dim r As Rectangle = DG2.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)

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
                    Text2.Left = r.Left + DG2.Left
                    Text2.Top = r.Top + DG2.Top
                    Text2.BackColor = DG2.CurrentCell.Style.BackColor
                    Text2.ForeColor = DG2.CurrentCell.Style.ForeColor
                    Text2.Visible = True

                    Text2.Focus()
                End With

            ElseIf A = 3 Then

                With DG2.CurrentCell
                    Dim r As Rectangle = DG2.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)

                    TDate2.Size = DG2.CurrentCell.Size
                    TDate2.Left = r.Left + DG2.Left
                    TDate2.Top = r.Top + DG2.Top
                    TDate2.BackColor = DG2.CurrentCell.Style.BackColor
                    TDate2.ForeColor = DG2.CurrentCell.Style.ForeColor
                    TDate2.Visible = True
                    TDate2.Focus()
                End With

            End If
        End If
    End Sub

    Private Sub Activation_FrmAL01(ttCode As String, ttName As String, Row As Integer)
        On Error Resume Next

        If Users_CheckL(1) = True And OpenHistory = False Then

            Dim G As New FrmALE01
            tCode = ttCode
            tName = ttName
            i = G.ShowDialog(Me)
            If i = 6 Or i = 1 Then
                Row = DG2.CurrentRow.Index
                SomethingChanged()
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [UUID] = '" & G.DG(0, G.DG.CurrentRow.Index).Value & "'", "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    If Not CBool(DS.Tables("ACC_A").Rows(0).Item("NoName").ToString) Then
                        Read_From_ACC_A(DG2, Row, DS, SMoney.Text, 0, 0)
                    End If
                End If
                DS.Clear()
                SumNumbers(2, False)
            End If
            G.Dispose()
        End If
    End Sub


    Private Sub Activation_FrmAL04(ttCode As String, ttName As String, Row As Integer)
        On Error Resume Next

        If Users_EmpChk(71) = True And OpenHistory = False Then

            Dim GKV As New FrmALE04
            tCode = ttCode
            tName = ttName
            i = GKV.ShowDialog(Me)
            If i = 6 Or i = 1 Then
                Row = DG2.CurrentRow.Index
                SomethingChanged()
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [UUID] = '" & GKV.DG(0, GKV.DG.CurrentRow.Index).Value & "'", "ACC_B", DS)
                If DS.Tables("ACC_B").Rows.Count > 0 Then
                    If Not CBool(DS.Tables("ACC_B").Rows(0).Item("NoName").ToString) Then
                        Read_From_ACC_B(DG2, Row, DS, 0, 0)
                    End If
                End If
                DS.Clear()
                SumNumbers(2, False)
            End If
            GKV.Dispose()
        End If
    End Sub


    Private Sub Activation_FrmQL5(tNumDoc As String, tName1 As String, tCustomer As String, tName2 As String, Row As Integer)
        On Error Resume Next

        If DG1.Rows(DG1.CurrentRow.Index).Cells(0).Value = "" Or OpenHistory Then Exit Sub

        If Users_CheckL(41) = True Then
            Dim QL5 As New FrmQLE5
            Row = DG1.CurrentRow.Index

            gStr = tNumDoc
            tCode = ""
            tName = tName1
            tNoInv = CType(DG1.Rows(Row).Cells(0).Value, String)

            CardG_Mensure = Code1.Text
            tCodeInv = 0
            tMensure = ""
            tColor = tName2
            tGroup = ""
            tCodeR = tCustomer
            CardG_Code = Code2.Text

            QL5.ACC_S_CodeInv = CodeInv
            QL5.Tag = DG1.Rows(Row).Cells(14).Value.ToString
            FoFo = 2

            If QL5.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                With QL5.DG
                    i = 0
                    Row = DG1.CurrentRow.Index
                    SomethingChanged()

                    For Each Grow As DataGridViewRow In .SelectedRows

                        Read_To_DataSet("SELECT * FROM [ACC_K] Where [UUID] = '" & QL5.DG(0, Grow.Index).Value & "'", "ACC_K", DS)
                        i += 1
                        If DS.Tables("ACC_K").Rows.Count > 0 Then

                            DG1.Rows(Row).Cells(0).Tag = DS.Tables("ACC_K").Rows(0).Item("NoInv").ToString
                            DG1.Rows(Row).Cells(0).Value = DS.Tables("ACC_K").Rows(0).Item("NoInvE").ToString
                            DG1.Rows(Row).Cells(1).Value = DS.Tables("ACC_K").Rows(0).Item("NumDoc").ToString
                            DG1.Rows(Row).Cells(2).Value = DS.Tables("ACC_K").Rows(0).Item("Name1").ToString
                            DG1.Rows(Row).Cells(3).Value = DS.Tables("ACC_K").Rows(0).Item("Customer").ToString
                            DG1.Rows(Row).Cells(4).Value = DS.Tables("ACC_K").Rows(0).Item("Name2").ToString

                            If Users_Check(33) Then
                                DG1.Rows(Row).Cells(5).Value = Math.Round(Val(DS.Tables("ACC_K").Rows(0).Item("Amount").ToString) * (Val(DS.Tables("ACC_K").Rows(0).Item("SolM").ToString) / Val(SolM.Text)), Users_Digits)
                            Else
                                DG1.Rows(Row).Cells(5).Value = Math.Round(Val(DS.Tables("ACC_K").Rows(0).Item("Amount").ToString) * (Val(SolM.Text) / Val(DS.Tables("ACC_K").Rows(0).Item("SolM").ToString)), Users_Digits)
                            End If

                            DG1.Rows(Row).Cells(6).Value = Format(CDate(DS.Tables("ACC_K").Rows(0).Item("FDate").ToString), "dd/MM/yyyy")
                            DG1.Rows(Row).Cells(7).Value = Format(CDate(DS.Tables("ACC_K").Rows(0).Item("TDate").ToString), "dd/MM/yyyy")

                            If Users_Check(33) Then
                                DG1.Rows(Row).Cells(8).Value = Math.Round((Val(DS.Tables("ACC_K").Rows(0).Item("Amount").ToString) - Val(DS.Tables("ACC_K").Rows(0).Item("SolPay").ToString)) * (Val(DS.Tables("ACC_K").Rows(0).Item("SolM").ToString) / Val(SolM.Text)), Users_Digits)
                            Else
                                DG1.Rows(Row).Cells(8).Value = Math.Round((Val(DS.Tables("ACC_K").Rows(0).Item("Amount").ToString) - Val(DS.Tables("ACC_K").Rows(0).Item("SolPay").ToString)) * (Val(SolM.Text) / Val(DS.Tables("ACC_K").Rows(0).Item("SolM").ToString)), Users_Digits)
                            End If

                            DG1.Rows(Row).Cells(9).Value = DocumentStatus2(Val(DS.Tables("ACC_K").Rows(0).Item("NumCode3").ToString))
                            DG1.Rows(Row).Cells(10).Value = DS.Tables("ACC_K").Rows(0).Item("Note").ToString
                            DG1.Rows(Row).Cells(11).Value = DS.Tables("ACC_K").Rows(0).Item("Number").ToString
                            DG1.Rows(Row).Cells(12).Value = DS.Tables("ACC_K").Rows(0).Item("UUID").ToString
                            DG1.Rows(Row).Cells(13).Value = DS.Tables("ACC_K").Rows(0).Item("CCode").ToString
                            DG1.Rows(Row).Cells(15).Value = DS.Tables("ACC_K").Rows(0).Item("Code1").ToString
                            If QL5.LastDataBase.Text = "" Then
                                DG1.Rows(Row).Cells(14).Value = ""
                            Else
                                DG1.Rows(Row).Cells(14).Value = QL5.LastDataBase.Text
                            End If

                            If i < QL5.DG.SelectedRows.Count Then
                                Row += 1
                                DG1.Rows.Insert(Row)
                                DG1.CurrentCell = DG1.Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)
                            End If
                            Application.DoEvents()
                        End If
                        DS.Clear()
                    Next
                End With

                If QL5.LastDataBase.Text <> "" Then
                    GeneralConnection(DataName, False)
                End If

                SumNumbers(1, False)
                SumNumbers(2, False)
            End If
            QL5.Dispose()
        End If
    End Sub

    Private Sub pEditGrid(Index As Integer, KeyCode As Char, Col As Integer, Row As Integer)
        On Error Resume Next

        If Index = 1 Then
            If Col = 5 Or Col = 6 Or Col = 7 Or Col = 9 Then Exit Sub
            If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then

                If Asc(KeyCode) = 0 Then

                    If Col = 0 Then
                        Read_SNoInv()
                        Activation_Item(1, 1)
                        ACombo1.Text = DG1(Col, Row).Value
                    Else
                        Activation_Item(1, 2)
                        Text1.Text = DG1(Col, Row).Value
                    End If
                    SendKeys.Send("{End}")
                Else

                    If Col = 0 Then
                        Read_SNoInv()
                        Activation_Item(1, 1)
                        ACombo1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    Else
                        Activation_Item(1, 2)
                        Text1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                        SendKeys.Send("{End}")
                    End If

                End If
            End If

        ElseIf Index = 2 Then
            If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then

                If Asc(KeyCode) = 0 Then

                    If Col = 6 Then
                        Read_Text(ACombo2, "ACC_X", "Note")
                        Activation_Item(2, 1)
                        ACombo2.Text = DG2(Col, Row).Value
                    ElseIf Col = 7 Then
                        Read_SMoney(ACombo2)
                        Activation_Item(2, 1)
                        ACombo2.Text = DG2(Col, Row).Value
                    ElseIf Col = 9 Then
                        Activation_Item(2, 3)
                        If DG2(Col, Row).Value = "" Then
                            TDate2.Value = SDate.Value
                        Else
                            TDate2.Value = CDate(DG2(Col, Row).Value)
                        End If
                    Else
                        Activation_Item(2, 2)
                        Text2.Text = DG2(Col, Row).Value
                    End If
                    If Col <> 9 Then SendKeys.Send("{End}")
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
        End If
    End Sub

    Private Sub Ins_To_Flex2()


        Ins_To_Doc_Flex(DG1, DG2, Doc_Rec, CodeInv, Val(Total.Text), Code1.Text, SName1.Text, Code2.Text, SName2.Text, SMoney.Text, Val(SolM.Text), SDate.Value)

    End Sub

    Private Sub Fill_Card(MR As Boolean)
        On Error Resume Next

        NoInv = Doc_Rec.Shortcut1
        NumQ = 0
        NumRec = 0
        dano = False
        NumInv.Text = ""
        Note.Text = ""
        SDate.Value = Now.Date
        Audit.Checked = False
        Send.Checked = Doc_Rec.Check(0)
        NumB = 0
        SP.Checked = Users_Check(19)

        If MR = True Then
            NumCode1 = ""
            SName1.Text = ""
            Code1.Text = ""
            NumCode2 = ""
            SName2.Text = ""
            Code2.Text = ""
            Code1.Text = Doc_Rec.Code1
            Code2.Text = Doc_Rec.Code2
            SMoney.Text = Doc_Rec.Money
            Name1.Text = Users_PartName
        End If

        If OpenHistory = False Then
            Read_To_DataSet("SELECT * FROM ACC_S Where UUID = '" & UUID & "'", "ACC_S", DS)
        Else
            Read_To_His_DataSet("SELECT * FROM ACC_S", "ACC_S", DS)
        End If

        If DS.Tables("ACC_S").Rows.Count > 0 Then
            NumB = DS.Tables("ACC_S").Rows(0).Item("NumB").ToString
            NoInv = DS.Tables("ACC_S").Rows(0).Item("NoInv").ToString
            NumQ = DS.Tables("ACC_S").Rows(0).Item("NumRec").ToString
            NumRec = DS.Tables("ACC_S").Rows(0).Item("Number").ToString
            CodeInv = DS.Tables("ACC_S").Rows(0).Item("CodeInv").ToString
            NumInv.Text = DS.Tables("ACC_S").Rows(0).Item("NumInv").ToString
            Name1.Text = DS.Tables("ACC_S").Rows(0).Item("Name1").ToString
            SDate.Value = CDate(DS.Tables("ACC_S").Rows(0).Item("Date").ToString)
            Code1.Text = DS.Tables("ACC_S").Rows(0).Item("Code1").ToString
            Code2.Text = DS.Tables("ACC_S").Rows(0).Item("Code2").ToString
            SMoney.Text = DS.Tables("ACC_S").Rows(0).Item("Money").ToString
            SolM.Text = DS.Tables("ACC_S").Rows(0).Item("SolM").ToString
            LSolM.Text = DS.Tables("ACC_S").Rows(0).Item("SolM").ToString
            Note.Text = DS.Tables("ACC_S").Rows(0).Item("Note").ToString
            SP.Checked = CType(DS.Tables("ACC_S").Rows(0).Item("SP").ToString, Boolean)
            Audit.Checked = CType(DS.Tables("ACC_S").Rows(0).Item("Audit").ToString, Boolean)
            Send.Checked = CType(DS.Tables("ACC_S").Rows(0).Item("Send").ToString, Boolean)
            Me.Text = Doc_Rec.Shortcut2 & " / " & DS.Tables("ACC_S").Rows(0).Item("UserName").ToString & " - " & DS.Tables("ACC_S").Rows(0).Item("NumB").ToString
        Else
            Read_NumB_ACCS(CodeInv, NoInv, Doc_Rec.NumInv, Doc_Rec.SInvQty, NumB, NumInv.Text)
            Me.Text = Doc_Rec.Shortcut2 & " / " & Users_UserName & " - " & LCommand(2) & " - " & NumB
        End If
        DS.Clear()

        dano = True
        If MR = True Or Doc_Rec.Check(1) = False Then
            Ref(1)
            SumNumbers(1, False)
            Ref(2)
            SumNumbers(2, False)
        End If

        NewEdit = Check_For_Edit("ACC_S", NumRec, NewEdit, True, SDate.Value, Me.Tag, 2, Send.Checked, Name1.Text, True)
        IsChanged = False
        Majed()
    End Sub

    Private Sub Is_Older()
        On Error Resume Next
        If Doc_Rec.NumInv = "" Then
            Read_To_DataSet("Select [Number] From [ACC_S] Where [CodeInv] = " & CodeInv & " And [NumInv] = '" & SqlText(NumInv.Text) & "'", "ACC_S", DS)
        Else
            Read_To_DataSet("Select [Number] From [ACC_S] Where NoInv = '" & SqlText(NoInv) & "' And [NumInv] = '" & SqlText(NumInv.Text) & "'", "ACC_S", DS)
        End If
        If DS.Tables("ACC_S").Rows.Count = 0 Then
            Ok = True
        Else
            If CType(DS.Tables("ACC_S").Rows(0).Item("Number").ToString, Double) = NumRec Then
                Ok = True
            ElseIf CType(DS.Tables("ACC_S").Rows(0).Item("Number").ToString, Double) <> NumRec Then
                Ok = False
            End If
        End If
        DS.Tables("ACC_S").Clear()
    End Sub

    Private Function SqlText(Value As String) As String
        If Value Is Nothing Then Return ""
        Return Value.Replace("'", "''")
    End Function

End Class
