' Opens in-place editors for three data grids and loads and checks a stock assembly/disassembly
' card held in the Stock_F table. Three grids, indexed 1 to 3, each pair a DataGridView (DG1–DG3)
' with a combo box, a text box and a date picker. pEditGrid picks which of these to show for a
' cell and seeds it with the cell value or the typed key, using EscKey so SendKeys sends the key
' literally. Fill_Card reads one Stock_F row (Number = NumRec) into the header controls through
' the shared DS dataset and then refreshes the three grids. Is_Older checks whether the
' NoInv/NumInv pair already belongs to a different record.
Partial Public Class FrmSN3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Index picks the grid and its editors (1 → DG1/ACombo1/Text1/TDate1, and so on); KeyCode is
    ''' the key that started the edit. With On Error Resume Next, a statement that fails is skipped
    ''' and the next one runs, so a bad cell value simply leaves the editor as it was.
    ''' </summary>
    Private Sub pEditGrid(ByVal Index As Integer, ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Index = 1 Then
            ' Enter (13) and Escape (27) never open an editor.
            If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
                ' Code 0 (F2 from the KeyDown handlers) opens the editor holding the cell's current
                ' value; any other key opens it empty and forwards that key.
                If Asc(KeyCode) = 0 Then
                    ' Columns 0, 1, 5, 6, 7 and 9 use the combo editor (Activation_Item(n, 1)), 13
                    ' and 14 the date editor (n, 3), and every other column the text box (n, 2).
                    ' The combo's list is filled before the editor is activated and its text is
                    ' set.
                    If Col = 0 Then
                        Read_Stock(ACombo1) : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf Col = 1 Then
                        Read_SGroup(ACombo1) : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf Col = 5 Then
                        ' The serial list depends on column 2 of the same row, so that cell must
                        ' be filled before column 5 gives useful choices.
                        Read_Serial(ACombo1, DG1.Item(2, Row).Value) : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf Col = 6 Then
                        Read_Text(ACombo1, "Stock_B", "Mensure") : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf Col = 7 Then
                        Read_Text(ACombo1, "Stock_B", "Color") : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf Col = 9 Then
                        Read_Type(ACombo1, DG1.Item(2, Row).Value) : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf Col = 13 Or Col = 14 Then
                        Activation_Item(1, 3)
                        ' An empty date cell starts from the card's date SDate, not from today.
                        ' For example, a blank column 13 with SDate set to the card date opens
                        ' showing that card date.
                        If DG1.Item(Col, Row).Value = "" Then TDate1.Value = SDate.Value Else TDate1.Value = DG1.Item(Col, Row).Value
                    Else
                        Activation_Item(1, 2)
                        Text1.Text = DG1.Item(Col, Row).Value
                    End If
                    ' {End} moves the caret past the preloaded text so typing appends rather than
                    ' replaces; date pickers are left out.
                    If Col <> 13 And Col <> 14 Then SendKeys.Send("{End}")
                Else
                    If Col = 0 Then
                        ' The typed key is queued through SendKeys after the combo is emptied, so
                        ' it becomes the first character of the new entry. EscKey keeps characters
                        ' such as "+" from being read as SendKeys modifiers.
                        Read_Stock(ACombo1) : Activation_Item(1, 1) : ACombo1.Text = "" : SendKeys.Send(EscKey(KeyCode))
                    ElseIf Col = 1 Then
                        Read_SGroup(ACombo1) : Activation_Item(1, 1) : ACombo1.Text = "" : SendKeys.Send(EscKey(KeyCode))
                    ElseIf Col = 5 Then
                        Read_Serial(ACombo1, DG1.Item(2, Row).Value) : Activation_Item(1, 1) : ACombo1.Text = "" : SendKeys.Send(EscKey(KeyCode))
                    ElseIf Col = 6 Then
                        Read_Text(ACombo1, "Stock_B", "Mensure") : Activation_Item(1, 1) : ACombo1.Text = "" : SendKeys.Send(EscKey(KeyCode))
                    ElseIf Col = 7 Then
                        Read_Text(ACombo1, "Stock_B", "Color") : Activation_Item(1, 1) : ACombo1.Text = "" : SendKeys.Send(EscKey(KeyCode))
                    ElseIf Col = 9 Then
                        Read_Type(ACombo1, DG1.Item(2, Row).Value) : Activation_Item(1, 1) : ACombo1.Text = "" : SendKeys.Send(EscKey(KeyCode))
                    ElseIf Col = 13 Or Col = 14 Then
                        ' In this branch the date columns open without forwarding the typed key.
                        Activation_Item(1, 3)
                        If DG1.Item(Col, Row).Value = "" Then TDate1.Value = SDate.Value Else TDate1.Value = DG1.Item(Col, Row).Value
                    Else
                        Activation_Item(1, 2)
                        Text1.Text = ""
                        SendKeys.Send(EscKey(KeyCode))
                        SendKeys.Send("{End}")
                    End If
                End If
            End If
        ElseIf Index = 2 Then
            ' Grid 2 follows the same column rules as grid 1, using DG2, ACombo2, Text2 and
            ' TDate2.
            If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
                If Asc(KeyCode) = 0 Then
                    If Col = 0 Then
                        Read_Stock(ACombo2) : Activation_Item(2, 1) : ACombo2.Text = DG2.Item(Col, Row).Value
                    ElseIf Col = 1 Then
                        Read_SGroup(ACombo2) : Activation_Item(2, 1) : ACombo2.Text = DG2.Item(Col, Row).Value
                    ElseIf Col = 5 Then
                        Read_Serial(ACombo2, DG2.Item(2, Row).Value) : Activation_Item(2, 1) : ACombo2.Text = DG2.Item(Col, Row).Value
                    ElseIf Col = 6 Then
                        Read_Text(ACombo2, "Stock_B", "Mensure") : Activation_Item(2, 1) : ACombo2.Text = DG2.Item(Col, Row).Value
                    ElseIf Col = 7 Then
                        Read_Text(ACombo2, "Stock_B", "Color") : Activation_Item(2, 1) : ACombo2.Text = DG2.Item(Col, Row).Value
                    ElseIf Col = 9 Then
                        Read_Type(ACombo2, DG2.Item(2, Row).Value) : Activation_Item(2, 1) : ACombo2.Text = DG2.Item(Col, Row).Value
                    ElseIf Col = 13 Or Col = 14 Then
                        Activation_Item(2, 3)
                        If DG2.Item(Col, Row).Value = "" Then TDate2.Value = SDate.Value Else TDate2.Value = DG2.Item(Col, Row).Value
                    Else
                        Activation_Item(2, 2)
                        Text2.Text = DG2.Item(Col, Row).Value
                    End If
                    If Col <> 13 And Col <> 14 Then SendKeys.Send("{End}")
                Else
                    If Col = 0 Then
                        Read_Stock(ACombo2) : Activation_Item(2, 1) : ACombo2.Text = "" : SendKeys.Send(EscKey(KeyCode))
                    ElseIf Col = 1 Then
                        Read_SGroup(ACombo2) : Activation_Item(2, 1) : ACombo2.Text = "" : SendKeys.Send(EscKey(KeyCode))
                    ElseIf Col = 5 Then
                        Read_Serial(ACombo2, DG2.Item(2, Row).Value) : Activation_Item(2, 1) : ACombo2.Text = "" : SendKeys.Send(EscKey(KeyCode))
                    ElseIf Col = 6 Then
                        Read_Text(ACombo2, "Stock_B", "Mensure") : Activation_Item(2, 1) : ACombo2.Text = "" : SendKeys.Send(EscKey(KeyCode))
                    ElseIf Col = 7 Then
                        Read_Text(ACombo2, "Stock_B", "Color") : Activation_Item(2, 1) : ACombo2.Text = "" : SendKeys.Send(EscKey(KeyCode))
                    ElseIf Col = 9 Then
                        Read_Type(ACombo2, DG2.Item(2, Row).Value) : Activation_Item(2, 1) : ACombo2.Text = "" : SendKeys.Send(EscKey(KeyCode))
                    ElseIf Col = 13 Or Col = 14 Then
                        Activation_Item(2, 3)
                        If DG2.Item(Col, Row).Value = "" Then TDate2.Value = SDate.Value Else TDate2.Value = DG2.Item(Col, Row).Value
                    Else
                        Activation_Item(2, 2)
                        Text2.Text = ""
                        SendKeys.Send(EscKey(KeyCode))
                        SendKeys.Send("{End}")
                    End If
                End If
            End If
        ElseIf Index = 3 Then
            ' In grid 3, column 9 opens no editor at all, so this grid has no Read_Type branch.
            If Col = 9 Then Exit Sub
            If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
                If Asc(KeyCode) = 0 Then
                    If Col = 0 Then
                        Read_Stock(ACombo3) : Activation_Item(3, 1) : ACombo3.Text = DG3.Item(Col, Row).Value
                    ElseIf Col = 1 Then
                        Read_SGroup(ACombo3) : Activation_Item(3, 1) : ACombo3.Text = DG3.Item(Col, Row).Value
                    ElseIf Col = 5 Then
                        Read_Serial(ACombo3, DG3.Item(2, Row).Value) : Activation_Item(3, 1) : ACombo3.Text = DG3.Item(Col, Row).Value
                    ElseIf Col = 6 Then
                        Read_Text(ACombo3, "Stock_B", "Mensure") : Activation_Item(3, 1) : ACombo3.Text = DG3.Item(Col, Row).Value
                    ElseIf Col = 7 Then
                        Read_Text(ACombo3, "Stock_B", "Color") : Activation_Item(3, 1) : ACombo3.Text = DG3.Item(Col, Row).Value
                    ElseIf Col = 13 Or Col = 14 Then
                        Activation_Item(3, 3)
                        If DG3.Item(Col, Row).Value = "" Then TDate3.Value = SDate.Value Else TDate3.Value = DG3.Item(Col, Row).Value
                    Else
                        Activation_Item(3, 2)
                        Text3.Text = DG3.Item(Col, Row).Value
                    End If
                    If Col <> 13 And Col <> 14 Then SendKeys.Send("{End}")
                Else
                    If Col = 0 Then
                        Read_Stock(ACombo3) : Activation_Item(3, 1) : ACombo3.Text = "" : SendKeys.Send(EscKey(KeyCode))
                    ElseIf Col = 1 Then
                        Read_SGroup(ACombo3) : Activation_Item(3, 1) : ACombo3.Text = "" : SendKeys.Send(EscKey(KeyCode))
                    ElseIf Col = 5 Then
                        Read_Serial(ACombo3, DG3.Item(2, Row).Value) : Activation_Item(3, 1) : ACombo3.Text = "" : SendKeys.Send(EscKey(KeyCode))
                    ElseIf Col = 6 Then
                        Read_Text(ACombo3, "Stock_B", "Mensure") : Activation_Item(3, 1) : ACombo3.Text = "" : SendKeys.Send(EscKey(KeyCode))
                    ElseIf Col = 7 Then
                        Read_Text(ACombo3, "Stock_B", "Color") : Activation_Item(3, 1) : ACombo3.Text = "" : SendKeys.Send(EscKey(KeyCode))
                    ElseIf Col = 13 Or Col = 14 Then
                        Activation_Item(3, 3)
                        If DG3.Item(Col, Row).Value = "" Then TDate3.Value = SDate.Value Else TDate3.Value = DG3.Item(Col, Row).Value
                    Else
                        Activation_Item(3, 2)
                        Text3.Text = ""
                        SendKeys.Send(EscKey(KeyCode))
                        SendKeys.Send("{End}")
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' MR True starts the card from the values in tNoInv and Users_PurPrice. After loading the
    ''' header, both MR True and Users_Check(24) False lead to the grids being rebuilt and totalled.
    ''' </summary>
    Private Sub Fill_Card(ByVal MR As Boolean)
        On Error Resume Next
        ' dano stays False for the whole load and is set True only after Garsarex has run.
        dano = False
        ' Every header field is reset first, so a record with no Stock_F row starts from defaults:
        ' today's date, empty numbers and unchecked boxes.
        NumB = 0 : NumInv.Text = "" : SDate.Value = Now.Date : Send = False : SolOther.Text = 0 : SP.Checked = False : Note.Text = "" : Audit.Checked = False
        ' These presets only last when no row is found; a loaded row overwrites NoInv and TSale.
        If MR = True Then NoInv.Text = tNoInv : TSale.Text = Users_PurPrice
        If DatabaseType = True Then
            ' DatabaseType chooses SQL Server or OleDb, and both fill the same "Stock_F" table
            ' inside DS, so the code after this point does not depend on the provider.
            Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_F] Where [Number] = " & NumRec & "", GSQLConnection)
            Adapt.Fill(DS, "Stock_F")
            Adapt.Dispose()
        Else
            AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_F] Where [Number] = " & NumRec & "", AccessConnection)
            AAdapt.Fill(DS, "Stock_F")
            AAdapt.Dispose()
        End If
        ' A row found means an existing card, and its values are copied from row 0. Otherwise the
        ' card is new and gets the next NumB for its NoInv.
        If DS.Tables("Stock_F").Rows.Count > 0 Then
            NumB = DS.Tables("Stock_F").Rows(0)("NumB").ToString
            NumInv.Text = DS.Tables("Stock_F").Rows(0)("NumInv").ToString
            NoInv.Text = DS.Tables("Stock_F").Rows(0)("NoInv").ToString
            ' If CDate or CBool fails here, the statement is skipped, so that field keeps the
            ' default set above.
            SDate.Value = CDate(DS.Tables("Stock_F").Rows(0)("Date").ToString)
            TSale.Text = DS.Tables("Stock_F").Rows(0)("TSale").ToString
            SolOther.Text = DS.Tables("Stock_F").Rows(0)("SolOther").ToString
            Note.Text = DS.Tables("Stock_F").Rows(0)("Note").ToString
            SP.Checked = CBool(DS.Tables("Stock_F").Rows(0)("SP").ToString)
            Audit.Checked = CBool(DS.Tables("Stock_F").Rows(0)("Audit").ToString)
            Send = CBool(DS.Tables("Stock_F").Rows(0)("Send").ToString)
            Me.Text = "تجميع وتفكيك المواد / " & DS.Tables("Stock_F").Rows(0)("UserName").ToString & " - " & DS.Tables("Stock_F").Rows(0)("NumB").ToString
        Else
            Read_NumB_Stock_F(NoInv.Text, NumB)
            ' With Users_Check(4) True, the displayed number NumInv of a new card follows NumB.
            If Users_Check(4) = True Then NumInv.Text = NumB
            Me.Text = "تجميع وتفكيك المواد / " & Users_UserName & " - جديد - " & NumB
        End If
        ' DataAdapter.Fill adds rows to an existing table, so the table must be emptied here.
        ' Otherwise the next Fill_Card would read row 0 left over from an earlier card.
        DS.Clear()
        Garsarex()
        dano = True
        ' The grids are refreshed and totalled only after dano is True, so any logic that tests
        ' dano runs in its loaded state.
        If MR = True Then
            Ref(1) : Ref(2) : Ref(3)
            SumNumbers(1) : SumNumbers(2) : SumNumbers(3)
        Else
            If Users_Check(24) = False Then
                Ref(1) : Ref(2) : Ref(3)
                SumNumbers(1) : SumNumbers(2) : SumNumbers(3)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Sets Ok to True when no Stock_F row has this NoInv and NumInv, or when the first matching
    ''' row is the current record NumRec. Ok is False when that pair belongs to a different record.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next
        Ok = False
        If DatabaseType = True Then
            ' The shared GSQLCmd is reused, so its parameters are cleared before being added and
            ' again after the read, leaving nothing behind for its next user.
            GSQLCmd.CommandText = "Select [Number] from [Stock_F] Where [NoInv] = @NoInv And [NumInv] = @NumInv"
            GSQLCmd.Parameters.Clear()
            GSQLCmd.Parameters.AddWithValue("@NoInv", NoInv.Text)
            GSQLCmd.Parameters.AddWithValue("@NumInv", NumInv.Text)
            GDR = GSQLCmd.ExecuteReader : GDR.Read()
            If GDR.HasRows = False Then
                Ok = True
            Else
                ' Only the first matching row is read. Example: the current record is 12 and the
                ' first match is 12, so Ok is True; if the first match is 15, Ok is False.
                If GDR("Number") = NumRec Then
                    Ok = True
                ElseIf GDR("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            GDR.Close()
            GSQLCmd.Parameters.Clear()
        Else
            ' OleDb binds "?" placeholders by position, so NoInv must be added before NumInv; the
            ' names given to AddWithValue do not matter here.
            AccessCmd.CommandText = "Select [Number] from [Stock_F] Where [NoInv] = ? And [NumInv] = ?"
            AccessCmd.Parameters.Clear()
            AccessCmd.Parameters.AddWithValue("@NoInv", NoInv.Text)
            AccessCmd.Parameters.AddWithValue("@NumInv", NumInv.Text)
            AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()
            If AccessDR.HasRows = False Then
                Ok = True
            Else
                If AccessDR("Number") = NumRec Then
                    Ok = True
                ElseIf AccessDR("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            AccessDR.Close()
            AccessCmd.Parameters.Clear()
        End If
    End Sub
    ''' <summary>
    ''' SendKeys treats + ^ % ~ ( ) { } [ ] as special, so these are wrapped in braces to send them
    ''' literally. For example, "+" becomes "{+}" and "{" becomes "{{}", while "a" stays "a".
    ''' </summary>
    Private Function EscKey(ByVal K As Char) As String
        If "+^%~(){}[]".IndexOf(K) >= 0 Then Return "{" & K & "}"
        Return K.ToString()
    End Function
End Class
