' Loads and edits the grid of documents settled against one account code. Ref rebuilds every row
' from ACC_E entries, reads each linked document and a separate discount entry into the form, and
' recomputes totals. Editing works through overlay controls: Activation_Item places ACombo1 or
' Text1 over the current cell and records LastRow/LastCol, and PSetCellValue later commits the
' overlay's text through Check_Wafa or the amount cap. Check_Wafa turns a typed document type into
' columns 5, 7 and 8, then looks up a typed number in Stock_F, ACC_K or Stock_L. Rows whose column
' 9 names another database switch the connection for their read, and the code switches back to
' DataName afterwards; ACombo1, ArNoInv and LCodeInv act as parallel lists sharing one index.
Partial Public Class FrmQNE3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds every row from the stored voucher, then reads the discount line and totals. The
    ''' grid is emptied and the parallel lists refilled first, because the row loop maps each
    ''' entry's SNumInv through ArNoInv to an ACombo1 index.
    ''' </summary>
    Private Sub Ref()
        On Error Resume Next
        Dim RowI As Integer
        Dim ShopI As String
        Dim X As Boolean
        Dim SafeCode As String = Replace(SCode.Text, "'", "''")
        With DG
            ShopI = DataName
            X = False
            For RowI = 0 To .RowCount - 1
                ' RowCount is read once when the loop starts, and each pass removes the current
                ' first row, so the grid ends empty whatever its size.
                .Rows.RemoveAt(0)
            Next
            DG_Size()
            Read_SNoInv(ACombo1, ArNoInv, LCodeInv, 3)

            ' Only document lines are wanted here, marked by a non-empty SNumDoc. A new voucher
            ' (UUID empty) runs a Stock_V query for Number 0 into the ACC_E table so the loop has
            ' a table to read; history mode uses Read_To_His_DataSet and filters by code alone.
            If OpenHistory = False And UUID <> "" Then
                Read_To_DataSet("SELECT * FROM [ACC_E] Where E_UUID = '" & Replace(UUID, "'", "''") & "' And [Code] = '" & SafeCode & "' And [SNumDoc] <> '' Order By [Num]", "ACC_E", DS)
            ElseIf OpenHistory = False And UUID = "" Then
                Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "ACC_E", DS)
            Else : Read_To_His_DataSet("SELECT * FROM [ACC_E] Where [Code] = '" & SafeCode & "' And [SNumDoc] <> '' Order By [Num]", "ACC_E", DS)
            End If
            For RowI = 0 To DS.Tables("ACC_E").Rows.Count - 1
                .RowCount += 1
                Application.DoEvents()
                ' The stored SNumInv gives an index in ArNoInv, and the same index selects the
                ' matching ACombo1 text shown in column 0.
                ArNoInv.SelectedIndex = ArNoInv.FindStringExact(DS.Tables("ACC_E").Rows(RowI).Item("SNumInv").ToString)
                ACombo1.SelectedIndex = ArNoInv.SelectedIndex
                .Item(0, RowI).Value = ACombo1.Text
                .Item(2, RowI).Value = 0
                .Item(1, RowI).Value = DS.Tables("ACC_E").Rows(RowI).Item("SNumDoc").ToString
                ' Maden and Daen are added so the amount shows whichever side holds it; for
                ' example Maden 0 and Daen 250 give 250.
                .Item(3, RowI).Value = Val(DS.Tables("ACC_E").Rows(RowI).Item("Maden").ToString) + Val(DS.Tables("ACC_E").Rows(RowI).Item("Daen").ToString)
                .Item(4, RowI).Value = DS.Tables("ACC_E").Rows(RowI).Item("Note").ToString
                .Item(5, RowI).Value = DS.Tables("ACC_E").Rows(RowI).Item("NumInv").ToString
                .Item(6, RowI).Value = DS.Tables("ACC_E").Rows(RowI).Item("NumDoc").ToString
                .Item(7, RowI).Value = DS.Tables("ACC_E").Rows(RowI).Item("SNumInv").ToString
                .Item(8, RowI).Value = DS.Tables("ACC_E").Rows(RowI).Item("Type").ToString
                .Item(9, RowI).Value = DS.Tables("ACC_E").Rows(RowI).Item("NumCode").ToString
                ' A row whose NumCode names another database switches the connection before its
                ' document is read, and a row with no NumCode switches back to DataName. X records
                ' that a switch happened, so the original connection can be restored once after
                ' the loop.
                If ShopI <> .Item(9, RowI).Value And .Item(9, RowI).Value <> "" Then
                    ShopI = .Item(9, RowI).Value
                    X = True
                    Check_DatabaseName(ShopI, True)
                ElseIf .Item(9, RowI).Value = "" And ShopI <> DataName Then
                    ShopI = DataName
                    GeneralConnection(DataName, False)
                End If
                ' Column 6 holds the UUID of the linked document; quotes are doubled before it
                ' goes into the SQL text.
                Dim DocUUID As String = Replace(.Item(6, RowI).Value & "", "'", "''")
                ' Column 8 picks the source table: 0 reads Stock_F, 1 reads ACC_K, 2 reads
                ' Stock_L. Each table is cleared after its row is filled, so one row's read is not
                ' left behind for the next.
                Select Case Val(.Item(8, RowI).Value)
                    Case 0
                        Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & DocUUID & "'", "Stock_F", DS)
                        Read_From_Invoices_Documents(DG, RowI, DS, "Stock_F", Val(SolM.Text), 0, 0)
                        DS.Tables("Stock_F").Clear()
                    Case 1
                        Read_To_DataSet("SELECT * FROM [ACC_K] Where [UUID] = '" & DocUUID & "'", "ACC_K", DS)
                        Read_From_Invoices_Documents(DG, RowI, DS, "ACC_K", Val(SolM.Text), 0, 0)
                        DS.Tables("ACC_K").Clear()
                    Case 2
                        Read_To_DataSet("SELECT * FROM [Stock_L] Where [UUID] = '" & DocUUID & "'", "Stock_L", DS)
                        Read_From_Invoices_Documents(DG, RowI, DS, "Stock_L", Val(SolM.Text), 0, 0)
                        DS.Tables("Stock_L").Clear()
                End Select

            Next RowI
            ' Needed only when a switch was made and the last row left the connection on another
            ' database; a row without NumCode has already switched back.
            If X = True And ShopI <> DataName Then GeneralConnection(DataName, False)

            ' The second query finds the discount line: an entry on another code, with no SNumDoc
            ' and Num above 1. Its first row, if any, fills Discount with Maden + Daen and CodeH
            ' with that code.
            If OpenHistory = False And UUID <> "" Then
                Read_To_DataSet("SELECT * FROM [ACC_E] Where E_UUID = '" & Replace(UUID, "'", "''") & "' And [Code] <> '" & SafeCode & "' And [SNumDoc] = '' And [Num] > 1", "ACC_E", DS)
            ElseIf OpenHistory = False And UUID = "" Then
                Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "ACC_E", DS)
            Else : Read_To_His_DataSet("SELECT * FROM [ACC_E] Where [Code] <> '" & SafeCode & "' And [SNumDoc] = '' And [Num] > 1", "ACC_E", DS)
            End If
            If DS.Tables("ACC_E").Rows.Count > 0 Then
                Discount.Text = Val(DS.Tables("ACC_E").Rows(0).Item("Maden").ToString) + Val(DS.Tables("ACC_E").Rows(0).Item("Daen").ToString)
                CodeH.Text = DS.Tables("ACC_E").Rows(0).Item("Code").ToString
            End If
            DS.Tables("ACC_E").Clear()
            ' Totals are recomputed last, once all rows and the discount are in place.
            SumNumbers()
        End With
    End Sub

    ''' <summary>
    ''' Applies a value typed into column Col of row Row. Column 0 takes a document type and fills
    ''' the type's hidden columns; column 1 takes a document number and looks it up; any other
    ''' column stores the trimmed text.
    ''' </summary>
    Private Sub Check_Wafa(ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            ' A type that no ACombo1 item starts with blanks the whole row, columns 0 through 10.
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
                ' Changing the type drops the document number (column 1) and document UUID (column
                ' 6); both statements belong to the single-line If.
                If .Item(0, Row).Value <> TextValue Then .Item(1, Row).Value = "" : .Item(6, Row).Value = ""
                .Item(0, Row).Value = TextValue
                ACombo1.SelectedIndex = k
                ' Column 7 (the NoInv key used in the lookups below) and column 5 come from
                ' ArNoInv and LCodeInv at the combo's index.
                .Item(7, Row).Value = ArNoInv.Items(ACombo1.SelectedIndex)
                .Item(5, Row).Value = LCodeInv.Items(ACombo1.SelectedIndex)
                ' Column 5 decides the source table in column 8: 51 or 52 give 2 (Stock_L), 44 or
                ' 45 give 1 (ACC_K), anything else 0 (Stock_F); for example 44 gives 1.
                If Val(.Item(5, Row).Value) = 51 Or Val(.Item(5, Row).Value) = 52 Then .Item(8, Row).Value = 2
                If Val(.Item(5, Row).Value) = 44 Or Val(.Item(5, Row).Value) = 45 Then .Item(8, Row).Value = 1
                If Val(.Item(5, Row).Value) <> 44 And Val(.Item(5, Row).Value) <> 45 And Val(.Item(5, Row).Value) <> 51 And Val(.Item(5, Row).Value) <> 52 Then .Item(8, Row).Value = 0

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
                Dim SafeText As String = Replace(TextValue, "'", "''")
                Dim SafeCode As String = Replace(SCode.Text, "'", "''")
                Dim NoInvText As String = Replace(.Item(7, Row).Value & "", "'", "''")
                Dim RowData As String = Convert.ToString(.Item(9, Row).Value)
                ' Reads run against the database named in column 9 when it differs from DataName.
                If .Item(9, Row).Value <> DataName And .Item(9, Row).Value <> "" Then Check_DatabaseName(.Item(9, Row).Value, True)
                Select Case Val(.Item(8, Row).Value)
                    Case 0
                        Read_To_DataSet("SELECT * FROM [Stock_F] Where [NumInv] like '%" & SafeText & "%' And [NoInv] = '" & NoInvText & "' And [Code] = '" & SafeCode & "'", "Stock_F", DS)
                        ' Exactly one match fills the row directly (mode 1) and updates totals;
                        ' none or several clear DS and open a picker seeded with the typed text
                        ' and the row.
                        If DS.Tables("Stock_F").Rows.Count = 1 Then
                            Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 1)
                            SumNumbers()
                        Else
                            DS.Clear()
                            Call Activation_FrmSL1(TextValue, Row)
                        End If
                        DS.Clear()
                    Case 1
                        Read_To_DataSet("SELECT * FROM [ACC_K] Where [NumDoc] like '%" & SafeText & "%' And [NoInv] = '" & NoInvText & "' And [Code2] = '" & SafeCode & "'", "ACC_K", DS)
                        If DS.Tables("ACC_K").Rows.Count = 1 Then
                            Read_From_Invoices_Documents(DG, Row, DS, "ACC_K", Val(SolM.Text), 0, 1)
                            SumNumbers()
                        Else
                            DS.Clear()
                            Call Activation_FrmQL5(TextValue, Row)
                        End If
                        DS.Clear()
                    Case 2
                        Read_To_DataSet("SELECT * FROM [Stock_L] Where [NumInv] like '%" & SafeText & "%' And [NoInv] = '" & NoInvText & "' And [Code] = '" & SafeCode & "'", "Stock_L", DS)
                        If DS.Tables("Stock_L").Rows.Count = 1 Then
                            Read_From_Invoices_Documents(DG, Row, DS, "Stock_L", Val(SolM.Text), 0, 1)
                            SumNumbers()
                        Else
                            DS.Clear()
                            Call Activation_FrmSL1(TextValue, Row)
                        End If
                        DS.Clear()
                End Select
                ' Undoes the switch made before the lookup, using the same test on the database
                ' read before it (a picker may clear column 9), so the form returns to DataName.
                If RowData <> DataName And RowData <> "" Then GeneralConnection(DataName, False)
            Else
                ' Other columns, and column 1 when its text is empty, store the text trimmed.
                .Item(Col, Row).Value = TextValue.Trim
            End If
        End With
    End Sub

    ''' <summary>
    ''' Commits whichever overlay is visible to cell (Col, Row), hides it, then clears the
    ''' bDoNotEdit flag that Activation_Item set.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            'Mode Edit text...
            If Text1.Visible = True Then
                ' An amount in column 3 may not exceed the limit held in column 10: with a limit
                ' of 500, typing 600 shows message 131 and stores 500, while 400 is stored as
                ' typed.
                If Col = 3 Then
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
            bDoNotEdit = False
        End With
    End Sub

    ''' <summary>
    ''' Opens an overlay editor on the current cell: A = 1 shows ACombo1, A = 2 shows Text1, other
    ''' values only record the cell. bDoNotEdit is set and LastRow/LastCol remembered for the later
    ''' commit.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        bDoNotEdit = True
        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex
        If A = 1 Then
            Dim Cell As DataGridViewCell = DG.CurrentCell
            Dim ContentRectangle As Rectangle = DG.GetCellDisplayRectangle(Cell.ColumnIndex, Cell.RowIndex, True)
            ' Column 0 type names allow 15 characters and column 4 notes 255; on other columns the
            ' combo keeps its previous limit.
            If LastCol = 0 Then
                ACombo1.MaxLength = 15
            ElseIf LastCol = 4 Then
                ACombo1.MaxLength = 255
            End If
            ACombo1.Size = DG.CurrentCell.Size
            ' The display rectangle is relative to the grid, so the grid's own offset is added to
            ' place the overlay over the cell in the grid's container.
            ACombo1.Left = ContentRectangle.Left + DG.Left
            ACombo1.Top = ContentRectangle.Top + DG.Top
            ACombo1.BackColor = DG.CurrentCell.Style.BackColor
            ACombo1.ForeColor = DG.CurrentCell.Style.ForeColor
            ACombo1.Visible = True
            ACombo1.Focus()
        ElseIf A = 2 Then
            Dim Cell As DataGridViewCell = DG.CurrentCell
            Dim ContentRectangle As Rectangle = DG.GetCellDisplayRectangle(Cell.ColumnIndex, Cell.RowIndex, True)
            ' Document numbers in column 1 allow 15 characters, other text cells 12.
            If LastCol = 1 Then
                Text1.MaxLength = 15
            Else
                Text1.MaxLength = 12
            End If
            Text1.Size = DG.CurrentCell.Size
            Text1.Left = ContentRectangle.Left + DG.Left
            Text1.Top = ContentRectangle.Top + DG.Top
            Text1.BackColor = DG.CurrentCell.Style.BackColor
            Text1.ForeColor = DG.CurrentCell.Style.ForeColor
            Text1.Visible = True
            Text1.Focus()
        End If

    End Sub

End Class
