' Opens an in-place editor over a cell of grid DG1 or DG2 when editing starts from the keyboard.
' The Index argument picks the grid, and the column picks the editor. The editor is either a combo
' filled from a lookup, a plain text box, or, for DG1 columns 16 and 17, the TDate picker, and
' each is shown through Activation_Item. A key code of 0 loads the cell's value into the editor,
' while any other key except Enter or Escape clears it and replays the key with SendKeys, so the
' first keystroke is not lost.
Partial Public Class FrmSN1
    Inherits System.Windows.Forms.Form

#Region "GĂN Dá»® LIĂU LĂM SAU IME"
    Private Sub pEditGrid(ByVal Index As Integer, ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        ' Every failing statement is skipped and the next one runs, so a cell value that cannot
        ' convert to a date, or a lookup that fails, leaves the editor holding whatever it already
        ' had instead of raising an error.
        On Error Resume Next
        If Index = 1 Then
            ' Codes 13 and 27 fall through the whole procedure, so Enter and Escape never open an
            ' editor on DG1.
            If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
                ' Code 0 (F2 from DG1_KeyDown) starts the editor from the cell's current value. Any
                ' other key starts it empty and types that key into it.
                If Asc(KeyCode) = 0 Then
                    ' Columns 0, 1, 5, 6, 7 and 9 share one pattern: refill ACombo1 with that
                    ' column's choices, show it with Activation_Item(1, 1), then copy the cell
                    ' text in.
                    If Col = 0 Then
                        Call Read_Stock(ACombo1)
                        Call Activation_Item(1, 1)
                        ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf Col = 1 Then
                        Call Read_SGroup(ACombo1)
                        Call Activation_Item(1, 1)
                        ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf Col = 5 Then
                        ' The serial list is read using column 2 of the same row, so the choices
                        ' offered depend on that cell; column 9 does the same with Read_Type.
                        Call Read_Serial(ACombo1, DG1.Item(2, Row).Value)
                        Call Activation_Item(1, 1)
                        ACombo1.Text = DG1.Item(Col, Row).Value

                    ElseIf Col = 6 Then
                        Call Read_Text(ACombo1, "Stock_B", "Mensure")
                        Call Activation_Item(1, 1)
                        ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf Col = 7 Then
                        Call Read_Text(ACombo1, "Stock_B", "Color")
                        Call Activation_Item(1, 1)
                        ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf Col = 9 Then
                        Call Read_Type(ACombo1, DG1.Item(2, Row).Value)
                        Call Activation_Item(1, 1)
                        ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf Col = 16 Or Col = 17 Then
                        ' Kind 3 shows the TDate picker, and an empty cell starts it at SDate's
                        ' value, so the picker never opens on a blank.
                        Call Activation_Item(1, 3)
                        If DG1.Item(Col, Row).Value = "" Then
                            TDate.Value = SDate.Value
                        Else
                            TDate.Value = DG1.Item(Col, Row).Value
                        End If
                    Else
                        ' Every other column uses the plain Text1 box, which is kind 2.
                        Call Activation_Item(1, 2)
                        Text1.Text = DG1.Item(Col, Row).Value
                    End If
                    ' End moves the caret past the copied text so typing appends to it; the date
                    ' columns are skipped because they open on TDate rather than a text editor.
                    If Col <> 16 And Col <> 17 Then SendKeys.Send("{End}")
                Else
                    If Col = 0 Then
                        Call Read_Stock(ACombo1)
                        Call Activation_Item(1, 1)
                        ACombo1.Text = ""
                        ' SendKeys goes to whichever control has focus, so this relies on
                        ' Activation_Item having run first to put the combo in front.
                        SendKeys.Send(Key_Text(KeyCode))

                    ElseIf Col = 1 Then
                        Call Read_SGroup(ACombo1)
                        Call Activation_Item(1, 1)
                        ACombo1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 5 Then
                        Call Read_Serial(ACombo1, DG1.Item(2, Row).Value)
                        Call Activation_Item(1, 1)
                        ACombo1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 6 Then
                        Call Read_Text(ACombo1, "Stock_B", "Mensure")
                        Call Activation_Item(1, 1)
                        ACombo1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 7 Then
                        Call Read_Text(ACombo1, "Stock_B", "Color")
                        Call Activation_Item(1, 1)
                        ACombo1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 9 Then
                        Call Read_Type(ACombo1, DG1.Item(2, Row).Value)
                        Call Activation_Item(1, 1)
                        ACombo1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 16 Or Col = 17 Then
                        ' Date columns take no typed key: the picker opens on the cell's date or
                        ' SDate exactly as for code 0, and the pressed character is dropped.
                        Call Activation_Item(1, 3)
                        If DG1.Item(Col, Row).Value = "" Then
                            TDate.Value = SDate.Value
                        Else
                            TDate.Value = DG1.Item(Col, Row).Value
                        End If
                    Else
                        Call Activation_Item(1, 2)
                        Text1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                        ' Only the text-box path sends End here; the combo paths leave the caret
                        ' where the replayed key put it.
                        SendKeys.Send("{End}")
                    End If
                End If
            End If
        ElseIf Index = 2 Then
            ' DG2 follows the same rules with its own editors: ACombo2 for columns 4 and 6, Text2
            ' for the rest, and no date column.
            If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
                If Asc(KeyCode) = 0 Then
                    If Col = 4 Then
                        Call Read_Text(ACombo2, "ACC_X", "Note")
                        Call Activation_Item(2, 1)
                        ACombo2.Text = DG2.Item(Col, Row).Value
                    ElseIf Col = 6 Then
                        Call Read_SMoney(ACombo2)
                        Call Activation_Item(2, 1)
                        ACombo2.Text = DG2.Item(Col, Row).Value

                    Else
                        Call Activation_Item(2, 2)
                        Text2.Text = DG2.Item(Col, Row).Value
                    End If
                    ' Unlike DG1, End is sent after every column here, the combos included.
                    SendKeys.Send("{End}")
                Else
                    If Col = 4 Then
                        Call Read_Text(ACombo2, "ACC_X", "Note")
                        Call Activation_Item(2, 1)
                        ACombo2.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 6 Then
                        Call Read_SMoney(ACombo2)
                        Call Activation_Item(2, 1)
                        ACombo2.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    Else
                        Call Activation_Item(2, 2)
                        Text2.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                        SendKeys.Send("{End}")
                    End If

                End If
            End If
        End If
    End Sub
#End Region
End Class
