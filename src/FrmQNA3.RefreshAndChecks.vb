' Fills DG with the payment lines of one entry and commits what the user types into its cells,
' using ACombo1 and Text1 as floating editors. Ref reloads every line from ACC_E, fetches each
' line's source document from Stock_F, ACC_K or Stock_L by its type, and switches database
' connections when a line carries a NumCode. Activation_Item places an editor over the current
' cell and sets bDoNotEdit. PSetCellValue later reads that editor back, hides it and clears the
' flag, passing non-amount values to Check_Wafa. Check_Wafa resolves the series and looks up the
' document number. ACombo1, ArNoInv and LCodeInv are read at matching indexes.
Partial Public Class FrmQNA3
    Inherits System.Windows.Forms.Form

    Private Sub Ref()
        ' Any failing statement is skipped and the next one runs, so a failed query or cell access
        ' does not stop the reload.
        On Error Resume Next
        With DG
            Dim DataName As String = MdlConnection.DataName
            Dim bTemp As Boolean = False

            ' Removing index 0 once per original row empties DG, because each removal shifts the
            ' remaining rows up.
            For I As Integer = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next I

            DG_Size()
            Read_SNoInv(ACombo1, ArNoInv, LCodeInv, 3)

            ' Saved entries are read by E_UUID, and history mode reads through
            ' Read_To_His_DataSet. Only rows with this SCode and a non-empty SNumDoc are taken,
            ' ordered by Num. An entry with no UUID reads Stock_V rows with Number 0 into the same
            ' ACC_E table instead.
            If OpenHistory = False And UUID <> "" Then
                Read_To_DataSet("SELECT * FROM [ACC_E] Where E_UUID = '" & Replace(UUID, "'", "''") & "' And [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [SNumDoc] <> '' Order By [Num]", "ACC_E", DS)
            ElseIf OpenHistory = False And UUID = "" Then
                Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "ACC_E", DS)
            Else
                Read_To_His_DataSet("SELECT * FROM [ACC_E] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [SNumDoc] <> '' Order By [Num]", "ACC_E", DS)
            End If

            For I As Integer = 0 To DS.Tables("ACC_E").Rows.Count - 1
                .RowCount += 1
                Application.DoEvents()
                ' Finds the row's SNumInv in ArNoInv and selects the same index in ACombo1, so
                ' column 0 shows the ACombo1 item at the index where that series sits.
                ArNoInv.SelectedIndex = ArNoInv.FindStringExact(DS.Tables("ACC_E").Rows(I).Item("SNumInv").ToString)
                ACombo1.SelectedIndex = ArNoInv.SelectedIndex
                .Item(0, I).Value = ACombo1.Text
                .Item(2, I).Value = 0
                .Item(1, I).Value = DS.Tables("ACC_E").Rows(I).Item("SNumDoc").ToString
                ' The amount is Maden plus Daen, and Val turns empty text into 0. Maden "150" with
                ' Daen "" gives 150.
                .Item(3, I).Value = Val(DS.Tables("ACC_E").Rows(I).Item("Maden").ToString) + Val(DS.Tables("ACC_E").Rows(I).Item("Daen").ToString)
                .Item(4, I).Value = DS.Tables("ACC_E").Rows(I).Item("Note").ToString
                .Item(5, I).Value = DS.Tables("ACC_E").Rows(I).Item("NumInv").ToString
                .Item(6, I).Value = DS.Tables("ACC_E").Rows(I).Item("NumDoc").ToString
                .Item(7, I).Value = DS.Tables("ACC_E").Rows(I).Item("SNumInv").ToString
                .Item(8, I).Value = DS.Tables("ACC_E").Rows(I).Item("Type").ToString
                .Item(9, I).Value = DS.Tables("ACC_E").Rows(I).Item("NumCode").ToString

                ' Switches database when the row's NumCode is set and differs from the one in
                ' use, and back to the main database when NumCode is empty. Updating DataName
                ' stops later rows with the same NumCode from switching again. bTemp records the
                ' switch so it can be undone after the loop.
                If DataName <> .Item(9, I).Value And .Item(9, I).Value <> "" Then
                    DataName = CStr(.Item(9, I).Value)
                    bTemp = True
                    Check_DatabaseName(DataName, True)
                ElseIf .Item(9, I).Value = "" And DataName <> MdlConnection.DataName Then
                    DataName = MdlConnection.DataName
                    GeneralConnection(MdlConnection.DataName, False)
                End If

                ' Column 8 picks the source table: 0 reads Stock_F, 1 reads ACC_K, 2 reads
                ' Stock_L, each by the UUID held in column 6. Any other value leaves the row
                ' without a lookup. Each table is cleared right after use so the next row's query
                ' starts empty.
                Select Case Val(.Item(8, I).Value)
                    Case 0
                        Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(CStr(.Item(6, I).Value), "'", "''") & "'", "Stock_F", DS)
                        Read_From_Invoices_Documents(DG, I, DS, "Stock_F", Val(SolM.Text), 0, 0)
                        DS.Tables("Stock_F").Clear()
                    Case 1
                        Read_To_DataSet("SELECT * FROM [ACC_K] Where [UUID] = '" & Replace(CStr(.Item(6, I).Value), "'", "''") & "'", "ACC_K", DS)
                        Read_From_Invoices_Documents(DG, I, DS, "ACC_K", Val(SolM.Text), 0, 0)
                        DS.Tables("ACC_K").Clear()
                    Case 2
                        Read_To_DataSet("SELECT * FROM [Stock_L] Where [UUID] = '" & Replace(CStr(.Item(6, I).Value), "'", "''") & "'", "Stock_L", DS)
                        Read_From_Invoices_Documents(DG, I, DS, "Stock_L", Val(SolM.Text), 0, 0)
                        DS.Tables("Stock_L").Clear()
                End Select
            Next I

            ' The loop can end on a row whose NumCode left another database open, so the main
            ' connection is restored once here rather than after every row.
            If bTemp = True And DataName <> MdlConnection.DataName Then
                GeneralConnection(MdlConnection.DataName, False)
            End If


            ' The second query picks this entry's other-side line, one with a different Code, an
            ' empty SNumDoc and Num above 1. Only its first row is used: its Maden plus Daen goes
            ' to Discount and its Code to CodeH.
            If OpenHistory = False And UUID <> "" Then
                Read_To_DataSet("SELECT * FROM [ACC_E] Where E_UUID = '" & Replace(UUID, "'", "''") & "' And [Code] <> '" & Replace(SCode.Text, "'", "''") & "' And [SNumDoc] = '' And [Num] > 1", "ACC_E", DS)
            ElseIf OpenHistory = False And UUID = "" Then
                Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "ACC_E", DS)
            Else
                Read_To_His_DataSet("SELECT * FROM [ACC_E] Where [Code] <> '" & Replace(SCode.Text, "'", "''") & "' And [SNumDoc] = '' And [Num] > 1", "ACC_E", DS)
            End If

            If DS.Tables("ACC_E").Rows.Count > 0 Then
                Discount.Text = Val(DS.Tables("ACC_E").Rows(0).Item("Maden").ToString) + Val(DS.Tables("ACC_E").Rows(0).Item("Daen").ToString)
                CodeH.Text = DS.Tables("ACC_E").Rows(0).Item("Code").ToString
            End If
            ' Emptying ACC_E here means the next Ref call does not see this call's rows.
            DS.Tables("ACC_E").Clear()

            ' Totals are recomputed only after every row and the discount are filled in.
            SumNumbers()
        End With
    End Sub


    Private Sub Check_Wafa(ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            ' A series not found in the list clears columns 0 to 10 of the row.
            If Col = 0 And ACombo1.FindString(TextValue) = -1 Then
                .Item(0, Row).Value = ""
                .Item(1, Row).Value = ""
                .Item(2, Row).Value = ""
                .Item(3, Row).Value = ""
                .Item(4, Row).Value = ""
                .Item(5, Row).Value = ""
                .Item(6, Row).Value = ""
                .Item(7, Row).Value = ""
                .Item(8, Row).Value = ""
                .Item(9, Row).Value = ""
                .Item(10, Row).Value = ""
            ElseIf Col = 0 And ACombo1.FindString(TextValue) > -1 Then
                ' A typed prefix takes the first type it starts; a whole type name takes that type.
                Dim k As Integer = ACombo1.FindStringExact(TextValue)
                If k = -1 Then k = ACombo1.FindString(TextValue)
                If TextValue <> "" Then TextValue = ACombo1.GetItemText(ACombo1.Items(k))
                ' Choosing a different series clears the document number in column 1 and the UUID
                ' in column 6, so a document of the old series cannot stay on the row.
                If .Item(0, Row).Value <> TextValue Then
                    .Item(1, Row).Value = ""
                    .Item(6, Row).Value = ""
                End If
                .Item(0, Row).Value = TextValue
                ACombo1.SelectedIndex = k
                ' ArNoInv and LCodeInv are read at the index chosen in ACombo1, so the three lists
                ' must keep their items in the same order.
                .Item(7, Row).Value = ArNoInv.Items(ACombo1.SelectedIndex)
                .Item(5, Row).Value = LCodeInv.Items(ACombo1.SelectedIndex)
                ' The invoice code sets the row type used by every later lookup. For example, code
                ' 44 or 45 gives type 1 (ACC_K searched by NumDoc), code 51 or 52 gives 2
                ' (Stock_L), and any other code gives 0 (Stock_F).
                If Val(.Item(5, Row).Value) = 51 Or Val(.Item(5, Row).Value) = 52 Then
                    .Item(8, Row).Value = 2
                ElseIf Val(.Item(5, Row).Value) = 44 Or Val(.Item(5, Row).Value) = 45 Then
                    .Item(8, Row).Value = 1
                Else
                    .Item(8, Row).Value = 0
                End If
            ElseIf Col = 1 And .Item(0, Row).Value = "" Then
                .Item(1, Row).Value = ""
                .Item(2, Row).Value = ""
                .Item(3, Row).Value = ""
                .Item(4, Row).Value = ""
                .Item(5, Row).Value = ""
                .Item(6, Row).Value = ""
                .Item(7, Row).Value = ""
                .Item(8, Row).Value = ""
                .Item(9, Row).Value = ""
                .Item(10, Row).Value = ""
            ElseIf Col = 1 And .Item(0, Row).Value <> "" And TextValue <> "" Then
                ' The row's NumCode is kept before switching so that the same value decides
                ' whether the main connection is restored after the lookup.
                Dim RowData As String = Convert.ToString(.Item(9, Row).Value)
                If .Item(9, Row).Value <> DataName And .Item(9, Row).Value <> "" Then
                    Check_DatabaseName(CStr(.Item(9, Row).Value), True)
                End If
                Select Case Val(.Item(8, Row).Value)
                    Case 0
                        ' The typed text matches anywhere in NumInv, limited to the row's series
                        ' in column 7 and to SCode. Exactly one match fills the row and updates
                        ' the totals. No match, or several, clears DS and hands the text and row
                        ' to Activation_FrmSL1.
                        Read_To_DataSet("SELECT * FROM [Stock_F] Where [NumInv] like '%" & Replace(TextValue, "'", "''") & "%' And [NoInv] = '" & Replace(CStr(.Item(7, Row).Value), "'", "''") & "' And [Co" & "de] = '" & Replace(SCode.Text, "'", "''") & "'", "Stock_F", DS)
                        If DS.Tables("Stock_F").Rows.Count = 1 Then
                            Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 1)
                            SumNumbers()
                        Else
                            DS.Clear()
                            Activation_FrmSL1(TextValue, Row)
                        End If
                        DS.Clear()
                    Case 1
                        ' Type 1 searches NumDoc in ACC_K against Code2 instead of Code. A result
                        ' other than one match opens Activation_FrmQL5.
                        Read_To_DataSet("SELECT * FROM [ACC_K] Where [NumDoc] like '%" & Replace(TextValue, "'", "''") & "%' And [NoInv] = '" & Replace(CStr(.Item(7, Row).Value), "'", "''") & "' And [" & "Code2] = '" & Replace(SCode.Text, "'", "''") & "'", "ACC_K", DS)
                        If DS.Tables("ACC_K").Rows.Count = 1 Then
                            Read_From_Invoices_Documents(DG, Row, DS, "ACC_K", Val(SolM.Text), 0, 1)
                            SumNumbers()
                        Else
                            DS.Clear()
                            Activation_FrmQL5(TextValue, Row)
                        End If
                        DS.Clear()
                    Case 2
                        Read_To_DataSet("SELECT * FROM [Stock_L] Where [NumInv] like '%" & Replace(TextValue, "'", "''") & "%' And [NoInv] = '" & Replace(CStr(.Item(7, Row).Value), "'", "''") & "' And [Co" & "de] = '" & Replace(SCode.Text, "'", "''") & "'", "Stock_L", DS)
                        If DS.Tables("Stock_L").Rows.Count = 1 Then
                            Read_From_Invoices_Documents(DG, Row, DS, "Stock_L", Val(SolM.Text), 0, 1)
                            SumNumbers()
                        Else
                            DS.Clear()
                            Activation_FrmSL1(TextValue, Row)
                        End If
                        DS.Clear()
                End Select
                If RowData <> DataName And RowData <> "" Then
                    GeneralConnection(MdlConnection.DataName, False)
                End If
            Else
                ' Cells in columns other than 0 and 1 just take the trimmed text.
                .Item(Col, Row).Value = TextValue.Trim
            End If
        End With
    End Sub

    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            If Text1.Visible = True Then
                If Col = 3 Then
                    ' A typed amount may not exceed the limit held in column 10. With a limit of
                    ' 500, typing 650 shows message 131 and stores 500, while typing 300 stores
                    ' 300.
                    If Val(Text1.Text) <= Val(.Item(10, Row).Value) Then
                        .Item(Col, Row).Value = Val(Text1.Text)
                    Else
                        MsgBox(LMessage(131), MsgBoxStyle.Exclamation, STitle)
                        .Item(Col, Row).Value = Val(.Item(10, Row).Value)
                    End If
                    SumNumbers()
                Else
                    Check_Wafa(Text1.Text, Col, Row)
                End If
                Text1.Visible = False
            ElseIf ACombo1.Visible = True Then
                Check_Wafa(ACombo1.Text, Col, Row)
                ACombo1.Visible = False
            End If
            ' Clearing bDoNotEdit here ends the edit that Activation_Item began when it set the
            ' flag.
            bDoNotEdit = False
        End With
    End Sub

    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        bDoNotEdit = True
        ' The cell being edited is recorded before any editor is shown.
        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex
        If A = 1 Then
            With DG.CurrentCell
                ' GetCellDisplayRectangle is relative to DG. Adding DG.Left and DG.Top places the
                ' editor in the coordinates of DG's container.
                Dim Rect As Rectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                ' Column 0 limits the combo to 15 characters and column 4 to 255. Any other column
                ' keeps the limit set by the previous edit.
                If LastCol = 0 Then
                    ACombo1.MaxLength = 15
                ElseIf LastCol = 4 Then
                    ACombo1.MaxLength = 255
                End If
                ACombo1.Size = DG.CurrentCell.Size
                ACombo1.Left = Rect.Left + DG.Left
                ACombo1.Top = Rect.Top + DG.Top
                ACombo1.BackColor = DG.CurrentCell.Style.BackColor
                ACombo1.ForeColor = DG.CurrentCell.Style.ForeColor
                ACombo1.Visible = True
                ACombo1.Focus()
            End With

        ElseIf A = 2 Then
            With DG.CurrentCell
                Dim Rect As Rectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                ' Column 1 allows 15 characters in the text box and every other column 12.
                If LastCol = 1 Then
                    Text1.MaxLength = 15
                Else
                    Text1.MaxLength = 12
                End If
                Text1.Size = DG.CurrentCell.Size
                Text1.Left = Rect.Left + DG.Left
                Text1.Top = Rect.Top + DG.Top
                Text1.BackColor = DG.CurrentCell.Style.BackColor
                Text1.ForeColor = DG.CurrentCell.Style.ForeColor
                Text1.Visible = True
                Text1.Focus()
            End With
        End If
    End Sub

End Class
