' Writes the value from whichever in-place editor is visible (text box, combo or date picker) back
' into the grid cell at Col and Row, then hides that editor. Grid 0 uses its own controls. Other
' grids find their controls by name with Index as the suffix. Edits to amount and quantity columns
' trigger SumNumbers or Sum_Qty. Every path ends by clearing bDoNotEdit.
Imports System.Data.SqlClient
Imports Microsoft.SqlServer

Partial Public Class FrmVELLANO30
    Inherits System.Windows.Forms.Form

    Private Sub PSetCellValue(ByVal Index As Integer, ByVal Col As Integer, ByVal Row As Integer)
        ' Any runtime error below moves on to the next statement, so the editor is still hidden
        ' and bDoNotEdit is still cleared.
        On Error Resume Next
        If Index = 0 Then
            With DG0
                If Text0.Visible = True Then
                    If Col < 2 Then
                        ' Both columns 0 and 1 are zeroed first, so only the edited one keeps a
                        ' value and the SumNumbers call below sees this row as zero.
                        .Item(0, Row).Value = 0
                        .Item(1, Row).Value = 0
                        If Text0.Text = "=" Then
                            Call SumNumbers(0)
                            ' With no value in column 7 or 2, or column 7 equal to SMoney.Text,
                            ' Betwen is used as it stands. Otherwise it is scaled between SolM and
                            ' column 8.
                            If .Item(7, Row).Value = "" Or .Item(2, Row).Value = "" Or .Item(7, Row).Value = SMoney.Text Then
                                Text0.Text = Math.Round(Val(Betwen.Text), Users_Digits)
                            Else
                                ' For example, Betwen 100, SolM 1 and column 8 at 4 give 100*1/4 =
                                ' 25 when flag 33 is set, and 100*4/1 = 400 when it is not, each
                                ' rounded to Users_Digits.
                                If Users_Check(33) = True Then
                                    Text0.Text = Math.Round(Val(Betwen.Text) * Val(SolM.Text) / Val(.Item(8, Row).Value), Users_Digits)
                                Else
                                    Text0.Text = Math.Round(Val(Betwen.Text) * Val(.Item(8, Row).Value) / Val(SolM.Text), Users_Digits)
                                End If
                            End If
                        End If
                        .Item(Col, Row).Value = Val(Text0.Text)
                        Call SumNumbers(0)
                    Else
                        If Col = 8 Then
                            ' Column 8 is written only when column 7 has a value and the typed
                            ' number is not zero. Otherwise the cell keeps its old value.
                            If .Item(7, Row).Value <> "" And Val(Text0.Text) <> 0 Then
                                .Item(Col, Row).Value = Val(Text0.Text)
                                Call SumNumbers(0)
                            End If
                        Else
                            Call Check_Wafa(0, Text0.Text, Col, Row)
                        End If
                    End If
                    Text0.Visible = False
                Else
                    If ACombo0.Visible = True Then
                        Call Check_Wafa(0, ACombo0.Text, Col, Row)
                        ACombo0.Visible = False
                    Else
                        If TDate0.Visible = True Then
                            ' A date that Check_For_Quarter accepts is replaced with today before
                            ' it is stored as dd/MM/yyyy text.
                            If Check_For_Quarter(TDate0.Value) = True Then TDate0.Value = Now.Date
                            .Item(Col, Row).Value = Format(TDate0.Value, "dd/MM/yyyy")
                            TDate0.Visible = False
                        End If
                    End If
                End If

                bDoNotEdit = False
            End With
        Else
            ' Find searches nested containers too. The results are late-bound Objects, so the
            ' members used below are resolved at run time.
            Dim DG As Object = Controls.Find("DG" & Index, True).FirstOrDefault
            Dim tTxt As Object = Controls.Find("Text" & Index, True).FirstOrDefault
            Dim tTDate As Object = Controls.Find("TDate" & Index, True).FirstOrDefault
            Dim tACombo As Object = Controls.Find("ACombo" & Index, True).FirstOrDefault

            With DG
                If tTxt.Visible = True Then
                    ' With flag 11 set, only column 8 counts as a quantity edit. With it clear,
                    ' columns 7, 8 and 22 do.
                    If (Col = 8 And Users_Check(11) = True) Or ((Col = 7 Or Col = 8 Or Col = 22) And Users_Check(11) = False) Then
                        Dim Q0 As Double
                        Q0 = Val(.Item(Col, Row).Value)
                        Call Add_Remove_Gather(Index, DG, Col, Row, True)
                        .Item(Col, Row).Value = Val(tTxt.Text)
                        Call Sum_Qty(Index, Col, Row)
                        ' For grid 2, if column 8 ends up above column 16 (say 12 against 10), the
                        ' user is warned and the saved old value is put back and re-summed.
                        If Not Coll_Rec.Check(1) And Index = 2 And .Item(20, Row).Value <> "X" And Val(.Item(8, Row).Value) > Val(.Item(16, Row).Value) And Users_CheckL(0) = False Then
                            MsgBox(LMessage(147), vbExclamation, STitle)
                            Call Add_Remove_Gather(Index, DG, Col, Row, True)
                            .Item(Col, Row).Value = Q0
                            Call Sum_Qty(Index, Col, Row)
                        End If
                    Else
                        If Col = 10 Or Col = 11 Then
                            .Item(Col, Row).Value = Val(tTxt.Text)
                            Call Sum_Qty(Index, Col, Row)
                        Else
                            Call Check_Wafa(Index, tTxt.Text, Col, Row)
                        End If
                    End If
                    tTxt.Visible = False
                Else
                    If tACombo.Visible = True Then
                        Call Check_Wafa(Index, tACombo.Text, Col, Row)
                        tACombo.Visible = False
                    Else
                        If tTDate.Visible = True Then
                            .Item(Col, Row).Value = Format(tTDate.Value, "dd/MM/yyyy")
                            tTDate.Visible = False
                        End If
                    End If

                End If
                bDoNotEdit = False
            End With
        End If
    End Sub
End Class
