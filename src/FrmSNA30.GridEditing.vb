' Opens an in-place editor over a grid cell in response to a key. It chooses between a drop-down
' list, a plain text box or a date picker based on the grid number, the column, and a few
' Users_Check and CodeInv tests. Grid 0 uses fixed controls, while any other grid number finds its
' grid and editors by name. List editors are filled by a loader before Activation_Item is called,
' and then the cell's value or the pressed key goes into the editor. A zero key code edits the
' existing value; any other key starts an empty editor and replays that keystroke through
' SendKeys.
Partial Public Class FrmSNA30
    Inherits Form

    ''' <summary>
    ''' Index selects the grid and its editor set, and Col and Row locate the cell. The second
    ''' argument to Activation_Item is paired with the combo for 1, the text box for 2 and the date
    ''' picker for 3.
    ''' </summary>
    Private Sub pEditGrid(ByVal Index As Integer, ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        ' A runtime error, such as a failed late-bound call on a control that was not found, is
        ' skipped and execution continues with the next line, so a failing step leaves the editor
        ' partly set up instead of raising.
        On Error Resume Next
        If Index = 0 Then
            ' Enter (13) and Escape (27) open no editor. Code 0 (F2 from DG_KeyDown) opens the editor holding the
            ' cell's current value. Any other key opens it empty and replays that key.
            If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
                If Asc(KeyCode) = 0 Then
                    ' In grid 0, columns 6 and 7 edit through the combo, each filled by its own
                    ' loader before the cell value is written in; column 9 uses the date picker,
                    ' and every other column uses the text box.
                    If Col = 6 Then
                        Read_Text(ACombo0, "ACC_X", "Note")
                        Activation_Item(0, 1)
                        ACombo0.Text = DG0.Item(Col, Row).Value
                    ElseIf Col = 7 Then
                        Read_SMoney(ACombo0)
                        Activation_Item(0, 1)
                        ACombo0.Text = DG0.Item(Col, Row).Value
                    ElseIf Col = 9 Then
                        Activation_Item(0, 3)
                        ' An empty cell starts the picker at the value of SDate; otherwise the
                        ' cell value is assigned as it stands.
                        If DG0.Item(Col, Row).Value = "" Then
                            TDate0.Value = SDate.Value
                        Else
                            TDate0.Value = DG0.Item(Col, Row).Value
                        End If
                    Else
                        Activation_Item(0, 2)
                        Text0.Text = DG0.Item(Col, Row).Value
                    End If
                    ' The date column is excluded here, so only the combo and text editors get the
                    ' caret moved to the end of the existing value.
                    If Col <> 9 Then
                        SendKeys.Send("{End}")
                    End If
                Else
                    ' For a typed key the editor is cleared first, so its text starts from the
                    ' replayed character; SendKeys delivers to whichever control has focus when
                    ' the keys are processed.
                    If Col = 6 Then
                        Read_Text(ACombo0, "ACC_X", "Note")
                        Activation_Item(0, 1)
                        ACombo0.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 7 Then
                        Read_SMoney(ACombo0)
                        Activation_Item(0, 1)
                        ACombo0.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 9 Then
                        ' Typing on the date column opens the picker with the cell's date but does
                        ' not replay the typed key.
                        Activation_Item(0, 3)
                        If DG0.Item(Col, Row).Value = "" Then
                            TDate0.Value = SDate.Value
                        Else
                            TDate0.Value = DG0.Item(Col, Row).Value
                        End If
                    Else
                        Activation_Item(0, 2)
                        Text0.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                        SendKeys.Send("{End}")
                    End If
                End If
            End If
        Else
            ' Columns 16 through 21 of the other grids never get an editor; for example Col 18
            ' returns here, while Col 15 and Col 22 continue.
            If (Col >= 16 And Col < 22) Then
                Exit Sub
            End If
            ' Each lookup searches child controls by name, so Index 2 resolves DG2, Text2, TDate2
            ' and ACombo2; they are typed as Object, so their members bind at run time.
            Dim DG As Object = Me.Controls.Find("DG" & Index, True).FirstOrDefault()
            Dim Text As Object = Me.Controls.Find("Text" & Index, True).FirstOrDefault()
            Dim TDate As Object = Me.Controls.Find("TDate" & Index, True).FirstOrDefault()
            Dim ACombo As Object = Me.Controls.Find("ACombo" & Index, True).FirstOrDefault()
            If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
                If Asc(KeyCode) = 0 Then
                    ' The column tests run in order and the first match wins, so columns 5, 6, 7,
                    ' 14 and 15 fall through to the text box when their Users_Check conditions are
                    ' false.
                    If Col = 0 Then
                        Read_Stock(ACombo)
                        Activation_Item(Index, 1)
                        ACombo.Text = DG.Item(Col, Row).Value
                    ElseIf Col = 1 Then
                        Read_SGroup(ACombo)
                        Activation_Item(Index, 1)
                        ACombo.Text = DG.Item(Col, Row).Value
                    ElseIf Col = 5 And Users_Check(35) = True Then 'أظهار الوحدة
                        Read_Text(ACombo, "Stock_G", "Mensure")
                        Activation_Item(Index, 1)
                        ACombo.Text = DG.Item(Col, Row).Value
                    ElseIf Col = 6 And Users_Check(35) = True Then 'أظهار الالوان
                        Read_Text(ACombo, "Stock_G", "Color")
                        Activation_Item(Index, 1)
                        ACombo.Text = DG.Item(Col, Row).Value
                    ElseIf Col = 7 And Users_Check(11) = True And Users_Check(35) = True Then 'اظهار الموديل
                        ' This list, like the lists for columns 9, 14 and 15, is loaded using the
                        ' value in column 2 of the same row, so its contents follow that cell.
                        Read_Special(ACombo, DG.Item(2, Row).Value, "Serial")
                        Activation_Item(Index, 1)
                        ACombo.Text = DG.Item(Col, Row).Value
                    ElseIf Col = 9 Then
                        Read_Type(ACombo, DG.Item(2, Row).Value)
                        Activation_Item(Index, 1)
                        ACombo.Text = DG.Item(Col, Row).Value
                    ElseIf Col = 13 Then 'اختيار الحالة من قائمة
                        Read_ProductStatus(ACombo, False)
                        Activation_Item(Index, 1)
                        ACombo.Text = DG.Item(Col, Row).Value
                    ElseIf (Col = 14 Or Col = 15) And ((Index = 1 And CodeInv = 16) Or (Index = 2 And CodeInv = 17)) Then
                        Activation_Item(Index, 3)
                        ' Empty or non-date text starts the picker at SDate; otherwise the text is
                        ' converted with CDate, which reads it in the current culture's date
                        ' format.
                        If DG.Item(Col, Row).Value = "" Or Not IsDate(DG.Item(Col, Row).Value) Then
                            TDate.Value = SDate.Value
                        Else
                            TDate.Value = CDate(DG.Item(Col, Row).Value)
                        End If
                    ElseIf Col = 14 And Users_Check(35) = True Then
                        Read_Special(ACombo, DG.Item(2, Row).Value, "Date1")
                        Activation_Item(Index, 1)
                        ACombo.Text = DG.Item(Col, Row).Value
                    ElseIf Col = 15 And Users_Check(35) = True Then
                        Read_Special(ACombo, DG.Item(2, Row).Value, "Date2")
                        Activation_Item(Index, 1)
                        ACombo.Text = DG.Item(Col, Row).Value
                    Else
                        Activation_Item(Index, 2)
                        Text.Text = DG.Item(Col, Row).Value
                    End If
                    ' Grid 1 skips the End key on columns 14 and 15, whichever editor opened
                    ' there, while every other grid always sends it, even after opening a date
                    ' picker.
                    If Col <> 14 And Col <> 15 And Index = 1 Then
                        SendKeys.Send("{End}")
                    ElseIf Index <> 1 Then
                        SendKeys.Send("{End}")
                    End If
                Else
                    If Col = 0 Then
                        Read_Stock(ACombo)
                        Activation_Item(Index, 1)
                        ACombo.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 1 Then
                        Read_SGroup(ACombo)
                        Activation_Item(Index, 1)
                        ACombo.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 4 And Asc(KeyCode) = 22 Then
                        Activation_Item(Index, 2)
                        Text.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                        SendKeys.Send("{End}")
                    ElseIf Col = 4 And Asc(KeyCode) <> 22 Then
                        Activation_Item(Index, 2)
                        ' The character is assigned directly instead of being replayed, and
                        ' setting SelectionStart to the length puts the caret after it; a Length
                        ' of 1 gives position 1, so further typing appends.
                        Text.Text = KeyCode
                        Text.SelectionStart = Text.Text.Length
                    ElseIf Col = 5 And Users_Check(35) = True Then 'أظهار الوحدة
                        Read_Text(ACombo, "Stock_G", "Mensure")
                        Activation_Item(Index, 1)
                        ACombo.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 6 And Users_Check(35) = True Then 'أظهار الالوان
                        Read_Text(ACombo, "Stock_G", "Color")
                        Activation_Item(Index, 1)
                        ACombo.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 7 And Users_Check(11) = True And Users_Check(35) = True Then 'اظهار الموديل
                        Read_Special(ACombo, DG.Item(2, Row).Value, "Serial")
                        Activation_Item(Index, 1)
                        ACombo.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 9 Then
                        Read_Type(ACombo, DG.Item(2, Row).Value)
                        Activation_Item(Index, 1)
                        ACombo.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 13 Then 'اختيار الحالة من قائمة
                        Read_ProductStatus(ACombo, False)
                        Activation_Item(Index, 1)
                        ACombo.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf (Col = 14 Or Col = 15) And ((Index = 1 And CodeInv = 16) Or (Index = 2 And CodeInv = 17)) Then
                        Activation_Item(Index, 3)
                        If DG.Item(Col, Row).Value = "" Or Not IsDate(DG.Item(Col, Row).Value) Then
                            TDate.Value = SDate.Value
                        Else
                            TDate.Value = CDate(DG.Item(Col, Row).Value)
                        End If
                    ElseIf Col = 14 And Users_Check(35) = True Then
                        Read_Special(ACombo, DG.Item(2, Row).Value, "Date1")
                        Activation_Item(Index, 1)
                        ACombo.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 15 And Users_Check(35) = True Then
                        Read_Special(ACombo, DG.Item(2, Row).Value, "Date2")
                        Activation_Item(Index, 1)
                        ACombo.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    Else
                        Activation_Item(Index, 2)
                        Text.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                        SendKeys.Send("{End}")
                    End If
                End If
            End If
        End If
    End Sub

End Class
