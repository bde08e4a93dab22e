' Keeps a totals row and checks stock identifiers for duplicates. SumNumbers runs only while
' Gather is checked. It adds up column 8 of DG2 into one column of row 13 of DG5, chosen by the
' checked DefType option, and derives the other two columns through the NumType and NoPecE
' factors. Is_Older queries StockAB for the code and then each serial in turn. It sets the Ok and
' Oky1 to Oky3 flags to say whether each value is unused or belongs to record NumRec, reusing the
' shared DS table between queries.
Partial Public Class FrmBNE1
    Inherits System.Windows.Forms.Form

    Private Sub SumNumbers()
        ' Any failing cell read or conversion skips just that statement, so the totals are still
        ' filled as far as possible.
        On Error Resume Next
        If Gather.Checked Then
            ' All three totals are reset because only one column accumulates and the other two are
            ' recomputed from it.
            DG5.Item(1, 13).Value = 0 : DG5.Item(2, 13).Value = 0 : DG5.Item(3, 13).Value = 0
            ' A zero factor would divide by zero or wipe the derived totals, so an empty or zero
            ' box is written back as 1.
            If Val(NoPecE.Text) = 0 Then NoPecE.Text = 1
            If Val(NumType.Text) = 0 Then NumType.Text = 1
            If DG2.RowCount > 0 Then
                For r As Integer = 0 To DG2.RowCount - 1
                    ' Only the first checked DefType option receives each row's value.
                    If DefType1.Checked Then
                        DG5.Item(1, 13).Value = Val(DG5.Item(1, 13).Value) + Val(DG2.Item(8, r).Value)
                    Else
                        If DefType2.Checked Then
                            DG5.Item(2, 13).Value = Val(DG5.Item(2, 13).Value) + Val(DG2.Item(8, r).Value)
                        Else
                            If DefType3.Checked Then
                                DG5.Item(3, 13).Value = Val(DG5.Item(3, 13).Value) + Val(DG2.Item(8, r).Value)
                            End If
                        End If
                    End If
                    DG2.Rows(r).HeaderCell.Value = (r + 1).ToString
                Next
                ' With DefType1, a sum of 120, NumType 4 and NoPecE 3 gives column 2 = 30 and
                ' column 3 = 10. A derived column whose Type or GCode box is empty stays at 0.
                If DefType1.Checked Then
                    If Type2.Text <> "" Then DG5.Item(2, 13).Value = Math.Round(Val(DG5.Item(1, 13).Value) / Val(NumType.Text), Users_Digits)
                    If GCode.Text <> "" Then DG5.Item(3, 13).Value = Math.Round(Val(DG5.Item(2, 13).Value) / Val(NoPecE.Text), Users_Digits)
                Else
                    If DefType2.Checked Then
                        If Type1.Text <> "" Then DG5.Item(1, 13).Value = Math.Round(Val(DG5.Item(2, 13).Value) * Val(NumType.Text), Users_Digits)
                        If GCode.Text <> "" Then DG5.Item(3, 13).Value = Math.Round(Val(DG5.Item(2, 13).Value) / Val(NoPecE.Text), Users_Digits)
                    Else
                        If DefType3.Checked Then
                            If Type2.Text <> "" Then DG5.Item(2, 13).Value = Math.Round(Val(DG5.Item(3, 13).Value) * Val(NoPecE.Text), Users_Digits)
                            If Type1.Text <> "" Then DG5.Item(1, 13).Value = Math.Round(Val(DG5.Item(2, 13).Value) * Val(NumType.Text), Users_Digits)
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub Is_Older()
        On Error GoTo QueryFailed
        ' The flags start true so a check that is skipped counts as passed.
        Ok = True : Oky1 = True : Oky2 = True : Oky3 = True
        ' Apostrophes are doubled so the typed value cannot break the SQL string literal.
        Read_To_DataSet("Select [Number] From [StockAB] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "'", "StockAB", DS)
        If DS.Tables("StockAB").Rows.Count = 0 Then
            Ok = True
        Else
            ' Only the first row is compared. A match with NumRec means the record being edited
            ' already owns this code, so it is not a duplicate.
            If DS.Tables("StockAB").Rows(0).Item("Number").ToString = NumRec Then
                Ok = True
            ElseIf DS.Tables("StockAB").Rows(0).Item("Number").ToString <> NumRec Then
                Ok = False
            End If
        End If : DS.Tables("StockAB").Clear()
        If Ok And Serial1.Text <> "" Then
            Dim S1 As String = Replace(Serial1.Text, "'", "''")
            ' The serial is matched against all three identifier columns, so it may not repeat
            ' another record's Serial1, Serial2 or NoTKE.
            Read_To_DataSet("Select [Number] From [StockAB] Where [Serial1] = '" & S1 & "' OR [Serial2] = '" & S1 & "' OR [NoTKE] = '" & S1 & "'", "StockAB", DS)
            If DS.Tables("StockAB").Rows.Count = 0 Then
                Oky1 = True
            Else
                If DS.Tables("StockAB").Rows(0).Item("Number").ToString = NumRec Then
                    Oky1 = True
                ElseIf DS.Tables("StockAB").Rows(0).Item("Number").ToString <> NumRec Then
                    Oky1 = False
                End If
            End If : DS.Tables("StockAB").Clear()
        End If
        ' Each check runs only if every earlier one passed, so after the first conflict the later
        ' flags stay true.
        If Ok And Oky1 And Serial2.Text <> "" Then
            Dim S2 As String = Replace(Serial2.Text, "'", "''")
            Read_To_DataSet("Select [Number] From [StockAB] Where [Serial1] = '" & S2 & "' OR [Serial2] = '" & S2 & "' OR [NoTKE] = '" & S2 & "'", "StockAB", DS)
            If DS.Tables("StockAB").Rows.Count = 0 Then
                Oky2 = True
            Else
                If DS.Tables("StockAB").Rows(0).Item("Number").ToString = NumRec Then
                    Oky2 = True
                ElseIf DS.Tables("StockAB").Rows(0).Item("Number").ToString <> NumRec Then
                    Oky2 = False
                End If
            End If : DS.Tables("StockAB").Clear()
        End If
        If Ok And Oky1 And Oky2 And NoTKE.Text <> "" Then
            Dim S3 As String = Replace(NoTKE.Text, "'", "''")
            Read_To_DataSet("Select [Number] From [StockAB] Where [Serial1] = '" & S3 & "' OR [Serial2] = '" & S3 & "' OR [NoTKE] = '" & S3 & "'", "StockAB", DS)
            If DS.Tables("StockAB").Rows.Count = 0 Then
                Oky3 = True
            Else
                If DS.Tables("StockAB").Rows(0).Item("Number").ToString = NumRec Then
                    Oky3 = True
                ElseIf DS.Tables("StockAB").Rows(0).Item("Number").ToString <> NumRec Then
                    Oky3 = False
                End If
            End If : DS.Tables("StockAB").Clear()
        End If
        Exit Sub
QueryFailed:
        ' A failed check cannot confirm the values are unique, so none of them is accepted.
        Ok = False : Oky1 = False : Oky2 = False : Oky3 = False
        ' The failure may happen before the table exists, hence the Contains check.
        If DS.Tables.Contains("StockAB") Then DS.Tables("StockAB").Clear()
    End Sub
End Class
