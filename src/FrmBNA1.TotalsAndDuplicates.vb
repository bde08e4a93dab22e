' Two helpers for the stock form. SumNumbers adds column 8 of DG2 into one of three quantity cells
' in row 13 of DG5, picked by the checked DefType option. It then derives the other two cells by
' multiplying or dividing by NumType and NoPecE, and numbers DG2's row headers. Is_Older checks
' whether SCode, Serial1, Serial2 or NoTKE already belongs to a StockAB record other than NumRec,
' and sets Ok, Oky1, Oky2 and Oky3. Its queries share the DS table "StockAB", which is cleared
' after each one.
Partial Public Class FrmBNA1
    Inherits System.Windows.Forms.Form

    Private Sub SumNumbers()
        On Error Resume Next
        If Gather.Checked Then
            DG5.Item(1, 13).Value = 0
            DG5.Item(2, 13).Value = 0
            DG5.Item(3, 13).Value = 0
            ' Zero or empty divisors become 1 so the divisions below cannot divide by zero. For
            ' example, an empty NoPecE makes the third cell equal to the second.
            If Val(NoPecE.Text) = 0 Then NoPecE.Text = 1
            If Val(NumType.Text) = 0 Then NumType.Text = 1
            If DG2.RowCount > 0 Then
                For I As Integer = 0 To DG2.RowCount - 1
                    If DefType1.Checked Then
                        ' Only the cell for the checked unit accumulates. The other two were
                        ' zeroed above and are recomputed after the loop.
                        DG5.Item(1, 13).Value = Val(DG5.Item(1, 13).Value) + Val(DG2.Item(8, I).Value)
                    ElseIf DefType2.Checked Then
                        DG5.Item(2, 13).Value = Val(DG5.Item(2, 13).Value) + Val(DG2.Item(8, I).Value)
                    ElseIf DefType3.Checked Then
                        DG5.Item(3, 13).Value = Val(DG5.Item(3, 13).Value) + Val(DG2.Item(8, I).Value)
                    End If
                    DG2.Rows(I).HeaderCell.Value = (I + 1).ToString
                Next
                If DefType1.Checked Then
                    ' Example: a total of 120 with NumType 12 gives 10 here. With NoPecE 5, the
                    ' next line turns that into 2. Both are rounded to Users_Digits.
                    If Type2.Text <> "" Then DG5.Item(2, 13).Value = Math.Round(Val(DG5.Item(1, 13).Value) / Val(NumType.Text), Users_Digits)
                    If GCode.Text <> "" Then DG5.Item(3, 13).Value = Math.Round(Val(DG5.Item(2, 13).Value) / Val(NoPecE.Text), Users_Digits)
                ElseIf DefType2.Checked Then
                    If Type1.Text <> "" Then DG5.Item(1, 13).Value = Math.Round(Val(DG5.Item(2, 13).Value) * Val(NumType.Text), Users_Digits)
                    If GCode.Text <> "" Then DG5.Item(3, 13).Value = Math.Round(Val(DG5.Item(2, 13).Value) / Val(NoPecE.Text), Users_Digits)
                ElseIf DefType3.Checked Then
                    ' This derives upward, and the order matters because the next line reads the
                    ' value written here.
                    If Type2.Text <> "" Then DG5.Item(2, 13).Value = Math.Round(Val(DG5.Item(3, 13).Value) * Val(NoPecE.Text), Users_Digits)
                    If Type1.Text <> "" Then DG5.Item(1, 13).Value = Math.Round(Val(DG5.Item(2, 13).Value) * Val(NumType.Text), Users_Digits)
                End If
            End If
        End If
    End Sub
    Private Sub Is_Older()
        On Error GoTo QueryFailed
        ' Every flag starts true, so a check that is skipped counts as passed.
        Ok = True
        Oky1 = True
        Oky2 = True
        Oky3 = True
        ' Single quotes are doubled so the typed text stays inside the SQL string literal.
        Read_To_DataSet("Select [Number] From [StockAB] Where [Code] = '" & SCode.Text.Replace("'", "''") & "'", "StockAB", DS)
        If DS.Tables("StockAB").Rows.Count = 0 Then
            Ok = True
        ElseIf DS.Tables("StockAB").Rows(0).Item("Number").ToString = NumRec Then
            Ok = True
        ElseIf DS.Tables("StockAB").Rows(0).Item("Number").ToString <> NumRec Then
            Ok = False
        End If
        ' Clearing stops the next query into the same table from mixing old rows with new ones.
        DS.Tables("StockAB").Clear()
        If Ok And Serial1.Text <> "" Then
            ' The value is searched in all three serial columns, so it clashes with the same text
            ' stored in any of them.
            Read_To_DataSet("Select [Number] From [StockAB] Where [Serial1] = '" & Serial1.Text.Replace("'", "''") & "' OR [Serial2] = '" & Serial1.Text.Replace("'", "''") & "' OR [NoTKE] = '" & Serial1.Text.Replace("'", "''") & "'", "StockAB", DS)
            If DS.Tables("StockAB").Rows.Count = 0 Then
                Oky1 = True
            ElseIf DS.Tables("StockAB").Rows(0).Item("Number").ToString = NumRec Then
                Oky1 = True
            ElseIf DS.Tables("StockAB").Rows(0).Item("Number").ToString <> NumRec Then
                Oky1 = False
            End If
            DS.Tables("StockAB").Clear()
        End If
        ' Each check runs only while the earlier ones passed, so on a normal run at most one flag
        ' ends false.
        If Ok And Oky1 And Serial2.Text <> "" Then
            Read_To_DataSet("Select [Number] From [StockAB] Where [Serial1] = '" & Serial2.Text.Replace("'", "''") & "' OR [Serial2] = '" & Serial2.Text.Replace("'", "''") & "' OR [NoTKE] = '" & Serial2.Text.Replace("'", "''") & "'", "StockAB", DS)
            If DS.Tables("StockAB").Rows.Count = 0 Then
                Oky2 = True
            ElseIf DS.Tables("StockAB").Rows(0).Item("Number").ToString = NumRec Then
                Oky2 = True
            ElseIf DS.Tables("StockAB").Rows(0).Item("Number").ToString <> NumRec Then
                Oky2 = False
            End If
            DS.Tables("StockAB").Clear()
        End If
        If Ok And Oky1 And Oky2 And NoTKE.Text <> "" Then
            Read_To_DataSet("Select [Number] From [StockAB] Where [Serial1] = '" & NoTKE.Text.Replace("'", "''") & "' OR [Serial2] = '" & NoTKE.Text.Replace("'", "''") & "' OR [NoTKE] = '" & NoTKE.Text.Replace("'", "''") & "'", "StockAB", DS)
            If DS.Tables("StockAB").Rows.Count = 0 Then
                Oky3 = True
            ElseIf DS.Tables("StockAB").Rows(0).Item("Number").ToString = NumRec Then
                Oky3 = True
            ElseIf DS.Tables("StockAB").Rows(0).Item("Number").ToString <> NumRec Then
                Oky3 = False
            End If
            DS.Tables("StockAB").Clear()
        End If
        Exit Sub
QueryFailed:
        ' A failed check cannot confirm the values are unique, so none of them is accepted.
        Ok = False
        Oky1 = False
        Oky2 = False
        Oky3 = False
        ' The failure may happen before the table exists, hence the Contains test.
        If DS.Tables.Contains("StockAB") Then DS.Tables("StockAB").Clear()
    End Sub

End Class
