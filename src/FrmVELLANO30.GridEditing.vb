' Opens an in-cell editor over a grid cell, choosing the editor from the grid index, the column
' and the key that started the edit. Grid 0 always uses the controls DG0, ACombo0, Text0 and
' TDate0; every other index finds its grid and editors by name. Each branch follows the same
' order: fill the combo's list if one is needed, call Activation_Item with kind 1 for the combo, 2
' for the text box or 3 for the date picker, then load the editor. After that, the key or an {End}
' is sent to it.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Partial Public Class FrmVELLANO30
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Index chooses the grid; Col and Row give the cell. KeyCode code 0 carries the cell value
    ''' into the editor, codes 13 (Enter) and 27 (Escape) open nothing, and any other key starts a
    ''' typed edit.
    ''' </summary>
    Private Sub pEditGrid(ByVal Index As Integer, ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        ' Any failing step is skipped and the next one runs. For example, a missing control
        ' leaves the editor open without its list or value.
        On Error Resume Next
        If Index = 0 Then
            If Not Asc(KeyCode) = 13 And Not Asc(KeyCode) = 27 Then
                ' Code 0 (F2 from DG_KeyDown) carries the cell's current value into the editor; any other key opens
                ' it empty and replays the key into it.
                If Asc(KeyCode) = 0 Then
                    ' On grid 0, column 6 gets a combo filled by Read_Text from "ACC_X", "Note".
                    ' Column 7 gets a combo filled by Read_SMoney, column 9 gets the date picker,
                    ' and all other columns get the plain text box.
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
                        ' A blank date cell shows SDate's value. For example, an empty cell in
                        ' column 9 opens the picker on whatever date SDate holds.
                        If DG0.Item(Col, Row).Value = "" Then
                            TDate0.Value = SDate.Value
                        Else
                            TDate0.Value = DG0.Item(Col, Row).Value
                        End If
                    Else
                        Activation_Item(0, 2)
                        Text0.Text = DG0.Item(Col, Row).Value
                    End If
                    ' {End} moves the caret after the carried value in the combo or text box; the
                    ' date picker is left as it is.
                    If Col <> 9 Then
                        SendKeys.Send("{End}") : End If
                Else
                    If Col = 6 Then
                        Read_Text(ACombo0, "ACC_X", "Note")
                        Activation_Item(0, 1) : ACombo0.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 7 Then
                        Read_SMoney(ACombo0)
                        Activation_Item(0, 1) : ACombo0.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 9 Then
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
            ' Columns 16 to 21 open no editor on grids other than 0. For example, Col 18 returns
            ' before any control lookup.
            If (Col >= 16) And (Col < 22) Then Exit Sub
            ' Names are built from the index, so Index 2 looks for DG2, Text2, TDate2 and ACombo2
            ' anywhere in the form's control tree. A name that isn't found gives Nothing, and each
            ' later step that uses it is skipped under On Error Resume Next.
            Dim DG As Object = Controls.Find("DG" & Index, True).FirstOrDefault
            Dim Tx As Object = Controls.Find("Text" & Index, True).FirstOrDefault
            Dim TTDate As Object = Controls.Find("TDate" & Index, True).FirstOrDefault
            Dim TCombo As Object = Controls.Find("ACombo" & Index, True).FirstOrDefault
            If Not Asc(KeyCode) = 13 And Not Asc(KeyCode) = 27 Then
                If Asc(KeyCode) = 0 Then
                    If Col = 0 Then
                        Read_Stock(TCombo)
                        Activation_Item(Index, 1)
                        TCombo.Text = DG.Item(Col, Row).Value
                    ElseIf Col = 1 Then
                        Read_SGroup(TCombo)
                        Activation_Item(Index, 1)
                        TCombo.Text = DG.Item(Col, Row).Value
                    ElseIf Col = 5 And Users_Check(35) Then
                        Read_Text(TCombo, "Stock_G", "Mensure")
                        Activation_Item(Index, 1)
                        TCombo.Text = DG.Item(Col, Row).Value
                    ElseIf Col = 6 And Users_Check(35) Then
                        Read_Text(TCombo, "Stock_G", "Color")
                        Activation_Item(Index, 1)
                        TCombo.Text = DG.Item(Col, Row).Value
                    ElseIf Col = 7 And Users_Check(11) And Users_Check(35) Then
                        ' Read_Special and Read_Type are given the value in column 2 of the same
                        ' row, so the list depends on that row's column 2.
                        Read_Special(TCombo, DG.Item(2, Row).Value, "Serial")
                        Activation_Item(Index, 1)
                        TCombo.Text = DG.Item(Col, Row).Value
                    ElseIf Col = 9 Then
                        Read_Type(TCombo, DG.Item(2, Row).Value)
                        Activation_Item(Index, 1)
                        TCombo.Text = DG.Item(Col, Row).Value
                    ElseIf Col = 13 Then
                        Read_ProductStatus(TCombo, False)
                        Activation_Item(Index, 1)
                        TCombo.Text = DG.Item(Col, Row).Value
                    ElseIf (Col = 14 Or Col = 15) And ((Index = 1 And CodeInv = 16) Or (Index = 2 And CodeInv = 17)) Then
                        Activation_Item(Index, 3)
                        If DG.Item(Col, Row).Value = "" Or Not IsDate(DG.Item(Col, Row).Value) Then
                            TTDate.Value = SDate.Value
                        Else
                            TTDate.Value = CDate(DG.Item(Col, Row).Value)
                        End If
                    ElseIf Col = 14 And Users_Check(35) Then
                        Read_Special(TCombo, DG.Item(2, Row).Value, "Date1")
                        Activation_Item(Index, 1)
                        TCombo.Text = DG.Item(Col, Row).Value
                    ElseIf Col = 15 And Users_Check(35) Then
                        Read_Special(TCombo, DG.Item(2, Row).Value, "Date2")
                        Activation_Item(Index, 1)
                        TCombo.Text = DG.Item(Col, Row).Value
                    Else
                        Activation_Item(Index, 2)
                        Tx.Text = DG.Item(Col, Row).Value
                    End If
                    ' Grid 1 skips {End} on columns 14 and 15, whichever editor opened there.
                    ' Every other grid always sends it, including after the date picker.
                    If (Not Col = 14 And Not Col = 15) And Index = 1 Then
                        SendKeys.Send("{End}")
                    ElseIf Not Index = 1 Then
                        SendKeys.Send("{End}")
                    End If
                Else
                    ' Typed-key branch: the list is filled, the editor is cleared, and the key is
                    ' replayed through Key_Text so it becomes the first character.
                    If Col = 0 Then
                        Read_Stock(TCombo)
                        Activation_Item(Index, 1)
                        TCombo.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 1 Then
                        Read_SGroup(TCombo)
                        Activation_Item(Index, 1)
                        TCombo.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 4 And Asc(KeyCode) = 22 Then
                        Activation_Item(Index, 2)
                        Tx.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                        SendKeys.Send("{End}")
                    ElseIf Col = 4 And Not Asc(KeyCode) = 22 Then
                        Activation_Item(Index, 2)
                        Tx.Text = KeyCode
                        Tx.SelectionStart = Tx.Text.Length
                    ElseIf Col = 5 And Users_Check(35) Then
                        Read_Text(TCombo, "Stock_G", "Mensure")
                        Activation_Item(Index, 1)
                        TCombo.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 6 And Users_Check(35) Then
                        Read_Text(TCombo, "Stock_G", "Color")
                        Activation_Item(Index, 1)
                        TCombo.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 7 And Users_Check(11) And Users_Check(35) Then
                        Read_Special(TCombo, DG.Item(2, Row).Value, "Serial")
                        Activation_Item(Index, 1)
                        TCombo.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 9 Then
                        Read_Type(TCombo, DG.Item(2, Row).Value)
                        Activation_Item(Index, 1)
                        TCombo.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 13 Then
                        Read_ProductStatus(TCombo, False)
                        Activation_Item(Index, 1)
                        TCombo.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf (Col = 14 Or Col = 15) And ((Index = 1 And CodeInv = 16) Or (Index = 2 And CodeInv = 17)) Then
                        Activation_Item(Index, 3)
                        If DG.Item(Col, Row).Value = "" Or Not IsDate(DG.Item(Col, Row).Value) Then
                            TTDate.Value = SDate.Value
                        Else
                            TTDate.Value = CDate(DG.Item(Col, Row).Value)
                        End If
                    ElseIf Col = 14 And Users_Check(35) Then
                        Read_Special(TCombo, DG.Item(2, Row).Value, "Date1")
                        Activation_Item(Index, 1)
                        TCombo.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 15 And Users_Check(35) Then
                        Read_Special(TCombo, DG.Item(2, Row).Value, "Date2")
                        Activation_Item(Index, 1)
                        TCombo.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    Else
                        Activation_Item(Index, 2)
                        Tx.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                        SendKeys.Send("{End}")
                    End If
                End If
            End If
        End If
    End Sub


End Class
