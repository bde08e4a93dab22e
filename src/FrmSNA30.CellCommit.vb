' Writes the value from whichever floating editor (text box, combo box or date picker) is visible
' over a grid cell back into that cell, then hides that editor and clears bDoNotEdit. Grid 0 uses
' its own named controls. Other indices find their DG, Text, TDate and ACombo controls by name
' plus Index. Numeric entries trigger a totals refresh through SumNumbers or Sum_Qty, and other
' text and combo entries go to Check_Wafa.
Partial Public Class FrmSNA30
    Inherits System.Windows.Forms.Form

    Private Sub PSetCellValue(ByVal Index As Integer, ByVal Col As Integer, ByVal Row As Integer)
        ' A failing statement is skipped and execution continues, so the editor is still hidden
        ' and bDoNotEdit still reset.
        On Error Resume Next
        If Index = 0 Then
            With DG0
                If Text0.Visible = True Then
                    If Col < 2 Then '---ÇÐÇ ßÇä ÇáÚãæÏ ÔÝÇÝ Þíãå ÓæÇÁ ãÏíä Ãæ ÏÇÆä
                        ' Both columns 0 and 1 are zeroed before the write, so the row keeps a
                        ' value in only the edited one.
                        .Item(0, Row).Value = 0
                        .Item(1, Row).Value = 0
                        ' Entering "=" fills in the balancing amount from Betwen after totals are
                        ' recomputed. For example, with Betwen 100, SolM 1 and a rate of 4 in
                        ' column 8, the amount is 100*4/1 = 400, or 100*1/4 = 25 when
                        ' Users_Check(33) is True.
                        If Text0.Text = "=" Then
                            SumNumbers(0)
                            ' A blank column 7 or column 2, or a column 7 equal to SMoney, takes
                            ' Betwen unconverted.
                            If .Item(7, Row).Value = "" Or .Item(2, Row).Value = "" Or .Item(7, Row).Value = SMoney.Text Then
                                Text0.Text = Math.Round(Val(Betwen.Text), Users_Digits)
                            Else
                                If Users_Check(33) = True Then '----стелÉ ߢМáÉ æÚßÓ ÇáÓÚÑ
                                    Text0.Text = Math.Round(Val(Betwen.Text) * Val(Me.SolM.Text) / Val(.Item(8, Row).Value), Users_Digits)
                                Else
                                    Text0.Text = Math.Round(Val(Betwen.Text) * Val(.Item(8, Row).Value) / Val(Me.SolM.Text), Users_Digits)
                                End If
                            End If
                        End If
                        .Item(Col, Row).Value = Val(Text0.Text) '---ãÏíä Ãæ ÏÇÆä Ãæ ÚãáÉ
                        SumNumbers(0)
                    Else
                        If Col = 8 Then '--ÇáÓÚÑ ÇáÇÌäÈí
                            ' A rate is accepted only on a row with column 7 filled and a nonzero
                            ' entry. Otherwise the old rate stays.
                            If .Item(7, Row).Value <> "" And Val(Text0.Text) <> 0 Then
                                .Item(Col, Row).Value = Val(Text0.Text) '---ãÏíä Ãæ ÏÇÆä Ãæ ÚãáÉ
                                SumNumbers(0)
                            End If
                        Else
                            Check_Wafa(0, Text0.Text, Col, Row) '---ÊÓæíÉ
                        End If
                    End If
                    Text0.Visible = False
                ElseIf ACombo0.Visible = True Then
                    Check_Wafa(0, ACombo0.Text, Col, Row) '---ÊÓæíÉ
                    ACombo0.Visible = False
                ElseIf TDate0.Visible = True Then
                    ' Dates for which Check_For_Quarter returns True are replaced with today's
                    ' date before storing.
                    If Check_For_Quarter(TDate0.Value) = True Then TDate0.Value = Now.Date
                    .Item(Col, Row).Value = Format(TDate0.Value, "yyyy/MM/dd")
                    TDate0.Visible = False
                End If
                bDoNotEdit = False
            End With
        Else
            ' Controls.Find searches nested containers, and FirstOrDefault yields Nothing when no
            ' control matches.
            Dim gb As Object = Me.Controls.Find("DG" & Index, True).FirstOrDefault()
            Dim gm As Object = Me.Controls.Find("Text" & Index, True).FirstOrDefault()
            Dim ga As Object = Me.Controls.Find("TDate" & Index, True).FirstOrDefault()
            Dim gg As Object = Me.Controls.Find("ACombo" & Index, True).FirstOrDefault()
            With gb
                If gm.Visible = True Then
                    ' And binds tighter than Or, so with Users_Check(11) True only column 8 takes
                    ' this path, and with it False columns 7, 8 and 22 do.
                    If Col = 8 And Users_Check(11) = True Or _
                        ((Col = 7 Or Col = 8 Or Col = 22) And Users_Check(11) = False) Then
                        ' Keeps the old value so a rejected entry can be restored.
                        Dim id As Double = Val(.Item(Col, Row).Value)
                        Add_Remove_Gather(Index, gb, Col, Row, True)
                        .Item(Col, Row).Value = Val(gm.Text) '---ãÏíä Ãæ ÏÇÆä Ãæ ÚãáÉ
                        Sum_Qty(Index, Col, Row)
                        ' On grid 2, with both flags False and column 20 not "X", a column 8 value
                        ' above column 16 is rejected. For example, 7 against 5 reverts to the old
                        ' value and recomputes totals.
                        If Coll_Rec.Check(1) = False And Index = 2 And .Item(20, Row).Value <> "X" And _
                            Val(.Item(8, Row).Value) > Val(.Item(16, Row).Value) And Users_CheckL(0) = False Then
                            MsgBox(LMessage(147), vbExclamation, STitle)
                            Add_Remove_Gather(Index, gb, Col, Row, True)
                            .Item(Col, Row).Value = id
                            Sum_Qty(Index, Col, Row)
                        End If
                    Else
                        If Col = 10 Or Col = 11 Then
                            .Item(Col, Row).Value = Val(gm.Text) '---ãÏíä Ãæ ÏÇÆä Ãæ ÚãáÉ
                            Sum_Qty(Index, Col, Row)
                        Else
                            Check_Wafa(Index, gm.Text, Col, Row) '---ÊÓæíÉ
                        End If
                    End If
                    gm.Visible = False
                ElseIf gg.Visible = True Then
                    Check_Wafa(Index, gg.Text, Col, Row) '---ÊÓæíÉ
                    gg.Visible = False
                ElseIf ga.Visible = True Then
                    ' Unlike grid 0, this path stores the date without the Check_For_Quarter test.
                    .Item(Col, Row).Value = Format(ga.Value, "yyyy/MM/dd")
                    ga.Visible = False
                End If
                bDoNotEdit = False
            End With
        End If
    End Sub
End Class
