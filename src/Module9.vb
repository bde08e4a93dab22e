''' <summary>
''' Clipboard-style copy, cut and paste of single grid rows, filling of grid rows from stock-table
''' data, and reversal of stored invoices, transfers and vouchers before their rows are deleted.
''' Copy reads the current row into the shared CardG_* globals, cut copies and then blanks the
''' cells, and paste writes those globals back into one or more rows. Each variant is tied to a
''' fixed column layout: 21 columns for the plain version, 16 for BN3 and SN4, and 19 for SN2. The
''' fill routines read a Stock_A or Stock_G row into fixed grid columns and call Read_Discount,
''' Get_UPrice, Read_Balance and Read_KG. The removal routines load rows into the module-level DS,
''' reverse their stock or account postings, delete the database rows, and then clear DS.
''' </summary>
Module Module9
    ''' <summary>
    ''' Module-wide DataSet used as scratch space by Read_Discount, Type_Update_From_Stock_A and
    ''' every Remove* routine; each of them empties the tables it used before returning, so no
    ''' caller should expect its contents to persist.
    ''' </summary>
    Dim DS As New DataSet

    ''' <summary>
    ''' Finds the first visible column to the right of column XX by scanning upward from XX + 1, or
    ''' returns -1 when none is visible. Example: with six columns, XX = 2, column 3 hidden and
    ''' column 4 visible, the result is 4. When XX is the last column the loop never runs and the
    ''' result is -1.
    ''' </summary>
    Public Function CCell(ByVal DG As DataGridView, ByVal XX As Integer) As Integer
        For i As Integer = XX + 1 To DG.ColumnCount - 1
            If DG.Columns(i).Visible = True Then Return i
        Next i
        Return -1
    End Function
    ''' <summary>
    ''' Applies one stored width code per column, position by position from the list. A code of 0
    ''' hides the column, a code of 1 shows it and makes it fill the spare width, and any other
    ''' value shows it at that pixel width. Columns past the end of the list are left as they are.
    ''' </summary>
    Public Sub CCel_Size(ByRef DG As DataGridView, ByVal Width_List As ListBox)
        ' With this handler, a list entry that has no matching column, or that cannot be turned
        ' into a number, only skips its own statement, and the loop goes on to the next entry.
        On Error Resume Next
        For i As Integer = 0 To Width_List.Items.Count - 1
            ' Example: list items 0, 80 and 1 hide column 0, set column 1 to 80 pixels wide, and
            ' switch column 2 to Fill auto-size mode.
            If Width_List.Items(i) = 0 Then
                DG.Columns(i).Visible = False
            Else
                If Width_List.Items(i) <> 1 Then
                    DG.Columns(i).Visible = True
                    DG.Columns(i).Width = Width_List.Items(i)
                Else
                    DG.Columns(i).Visible = True
                    DG.Columns(i).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                End If
            End If
        Next i
    End Sub
    ''' <summary>
    ''' Copies the current row of a 21-column grid into the CardG_* globals so that Cmd_Past can
    ''' write it back later. It returns False only when the grid has no rows; any cell that fails to
    ''' read is skipped, and its global keeps whatever it held before.
    ''' </summary>
    Public Function Cmd_Copy(ByRef DG As DataGridView, ByVal SDate As DateTimePicker) As Boolean
        On Error Resume Next
        ' This test must come before any use of CurrentRow; on an empty grid the globals stay
        ' unchanged.
        If DG.RowCount = 0 Then Return False
        CardG_Stock = DG.Item(0, DG.CurrentRow.Index).Value
        CardG_Group = DG.Item(1, DG.CurrentRow.Index).Value
        CardG_Code = DG.Item(2, DG.CurrentRow.Index).Value
        CardG_Name = DG.Item(3, DG.CurrentRow.Index).Value
        CardG_Money = DG.Item(4, DG.CurrentRow.Index).Value
        CardG_RMoney = DG.Item(5, DG.CurrentRow.Index).Value
        CardG_Mensure = DG.Item(6, DG.CurrentRow.Index).Value
        CardG_Color = DG.Item(7, DG.CurrentRow.Index).Value
        ' Quantity and money-like columns pass through Val, so a blank or non-numeric cell is
        ' stored as 0 and never as text.
        CardG_Qty = Val(DG.Item(8, DG.CurrentRow.Index).Value)
        CardG_Type = DG.Item(9, DG.CurrentRow.Index).Value
        CardG_Daen = Val(DG.Item(10, DG.CurrentRow.Index).Value)
        CardG_Maden = Val(DG.Item(11, DG.CurrentRow.Index).Value)
        CardG_UPrice = Val(DG.Item(12, DG.CurrentRow.Index).Value)
        CardG_Total = Val(DG.Item(13, DG.CurrentRow.Index).Value)
        CardG_SolM = Val(DG.Item(14, DG.CurrentRow.Index).Value)
        CardG_Note = DG.Item(15, DG.CurrentRow.Index).Value
        ' An empty date cell takes the picker's date instead, so both date globals always hold
        ' text formatted with R_Date.
        If DG.Item(16, DG.CurrentRow.Index).Value = "" Then
            CardG_Date1 = Format(SDate.Value, R_Date)
        Else
            CardG_Date1 = Format(DG.Item(16, DG.CurrentRow.Index).Value, R_Date)
        End If
        If DG.Item(17, DG.CurrentRow.Index).Value = "" Then
            CardG_Date2 = Format(SDate.Value, R_Date)
        Else
            CardG_Date2 = Format(DG.Item(17, DG.CurrentRow.Index).Value, R_Date)
        End If
        CardG_NumNow = Val(DG.Item(18, DG.CurrentRow.Index).Value)
        CardG_Stock1 = DG.Item(19, DG.CurrentRow.Index).Value
        CardG_Kg = DG.Item(20, DG.CurrentRow.Index).Value
        Return True
    End Function
    ''' <summary>
    ''' The same copy for the 16-column BN3 layout. It has no Daen, Maden, SolM, NumNow or Stock1
    ''' columns, so unit price and total move up to columns 10 and 11, the dates to 13 and 14, and
    ''' Kg to 15. Globals that this layout does not read keep their earlier values.
    ''' </summary>
    Public Function Cmd_Copy_BN3(ByRef DG1 As DataGridView, ByVal SDate As DateTimePicker) As Boolean
        On Error Resume Next
        If DG1.RowCount = 0 Then Return False
        CardG_Stock = DG1.Item(0, DG1.CurrentRow.Index).Value
        CardG_Group = DG1.Item(1, DG1.CurrentRow.Index).Value
        CardG_Code = DG1.Item(2, DG1.CurrentRow.Index).Value
        CardG_Name = DG1.Item(3, DG1.CurrentRow.Index).Value
        CardG_Money = DG1.Item(4, DG1.CurrentRow.Index).Value
        CardG_RMoney = DG1.Item(5, DG1.CurrentRow.Index).Value
        CardG_Mensure = DG1.Item(6, DG1.CurrentRow.Index).Value
        CardG_Color = DG1.Item(7, DG1.CurrentRow.Index).Value
        CardG_Qty = Val(DG1.Item(8, DG1.CurrentRow.Index).Value)
        CardG_Type = DG1.Item(9, DG1.CurrentRow.Index).Value
        CardG_UPrice = Val(DG1.Item(10, DG1.CurrentRow.Index).Value)
        CardG_Total = Val(DG1.Item(11, DG1.CurrentRow.Index).Value)
        CardG_Note = DG1.Item(12, DG1.CurrentRow.Index).Value
        If DG1.Item(13, DG1.CurrentRow.Index).Value = "" Then
            CardG_Date1 = Format(SDate.Value, R_Date)
        Else
            CardG_Date1 = Format(DG1.Item(13, DG1.CurrentRow.Index).Value, R_Date)
        End If
        If DG1.Item(14, DG1.CurrentRow.Index).Value = "" Then
            CardG_Date2 = Format(SDate.Value, R_Date)
        Else
            CardG_Date2 = Format(DG1.Item(14, DG1.CurrentRow.Index).Value, R_Date)
        End If
        ' In this layout Kg passes through Val, unlike the 21-column copy, so a blank cell becomes
        ' 0.
        CardG_Kg = Val(DG1.Item(15, DG1.CurrentRow.Index).Value)
        Return True
    End Function
    ''' <summary>
    ''' Copy for the 19-column SN2 layout. It has no date columns, so it takes no date picker;
    ''' Stock1, NumNow and Kg sit in columns 16 to 18.
    ''' </summary>
    Public Function Cmd_Copy_SN2(ByRef DG1 As DataGridView) As Boolean
        On Error Resume Next
        If DG1.RowCount = 0 Then Return False
        CardG_Stock = DG1.Item(0, DG1.CurrentRow.Index).Value
        CardG_Group = DG1.Item(1, DG1.CurrentRow.Index).Value
        CardG_Code = DG1.Item(2, DG1.CurrentRow.Index).Value
        CardG_Name = DG1.Item(3, DG1.CurrentRow.Index).Value
        CardG_Money = DG1.Item(4, DG1.CurrentRow.Index).Value
        CardG_RMoney = DG1.Item(5, DG1.CurrentRow.Index).Value
        CardG_Mensure = DG1.Item(6, DG1.CurrentRow.Index).Value
        CardG_Color = DG1.Item(7, DG1.CurrentRow.Index).Value
        CardG_Qty = Val(DG1.Item(8, DG1.CurrentRow.Index).Value)
        CardG_Type = DG1.Item(9, DG1.CurrentRow.Index).Value
        CardG_Daen = Val(DG1.Item(10, DG1.CurrentRow.Index).Value)
        CardG_Maden = Val(DG1.Item(11, DG1.CurrentRow.Index).Value)
        CardG_UPrice = Val(DG1.Item(12, DG1.CurrentRow.Index).Value)
        CardG_Total = Val(DG1.Item(13, DG1.CurrentRow.Index).Value)
        CardG_SolM = Val(DG1.Item(14, DG1.CurrentRow.Index).Value)
        CardG_Note = DG1.Item(15, DG1.CurrentRow.Index).Value
        CardG_Stock1 = DG1.Item(16, DG1.CurrentRow.Index).Value
        CardG_NumNow = Val(DG1.Item(17, DG1.CurrentRow.Index).Value)
        CardG_Kg = DG1.Item(18, DG1.CurrentRow.Index).Value
        Return True
    End Function
    ''' <summary>
    ''' Copy for the 16-column SN4 layout. Stock1 and Note come before the two dates here (columns
    ''' 10 to 13), and unit price and total close the row at columns 14 and 15.
    ''' </summary>
    Public Function Cmd_Copy_SN4(ByRef DG As DataGridView, ByVal SDate As DateTimePicker) As Boolean
        On Error Resume Next
        If DG.RowCount = 0 Then Return False
        CardG_Stock = DG.Item(0, DG.CurrentRow.Index).Value
        CardG_Group = DG.Item(1, DG.CurrentRow.Index).Value
        CardG_Code = DG.Item(2, DG.CurrentRow.Index).Value
        CardG_Name = DG.Item(3, DG.CurrentRow.Index).Value
        CardG_Money = DG.Item(4, DG.CurrentRow.Index).Value
        CardG_RMoney = DG.Item(5, DG.CurrentRow.Index).Value
        CardG_Mensure = DG.Item(6, DG.CurrentRow.Index).Value
        CardG_Color = DG.Item(7, DG.CurrentRow.Index).Value
        CardG_Qty = Val(DG.Item(8, DG.CurrentRow.Index).Value)
        CardG_Type = DG.Item(9, DG.CurrentRow.Index).Value
        CardG_Stock1 = DG.Item(10, DG.CurrentRow.Index).Value
        CardG_Note = DG.Item(11, DG.CurrentRow.Index).Value
        If DG.Item(12, DG.CurrentRow.Index).Value = "" Then
            CardG_Date1 = Format(SDate.Value, R_Date)
        Else
            CardG_Date1 = Format(DG.Item(12, DG.CurrentRow.Index).Value, R_Date)
        End If
        If DG.Item(13, DG.CurrentRow.Index).Value = "" Then
            CardG_Date2 = Format(SDate.Value, R_Date)
        Else
            CardG_Date2 = Format(DG.Item(13, DG.CurrentRow.Index).Value, R_Date)
        End If
        CardG_UPrice = Val(DG.Item(14, DG.CurrentRow.Index).Value)
        CardG_Total = Val(DG.Item(15, DG.CurrentRow.Index).Value)
        Return True
    End Function

    ''' <summary>
    ''' Cut means copy and then blank all 21 cells of the current row; the row itself stays in the
    ''' grid. It reports True whenever the grid has rows, whatever the copy returned.
    ''' </summary>
    Public Function Cmd_Cut(ByRef DG As DataGridView, ByVal SDate As DateTimePicker) As Boolean
        On Error Resume Next
        If DG.RowCount = 0 Then Return False
        Cmd_Copy(DG, SDate)
        ' The range 0 to 20 must match the 21-column layout that Cmd_Copy reads. The other Cut
        ' variants stop at 15 or 18 for their own layouts.
        For i As Integer = 0 To 20
            DG.Item(i, DG.CurrentRow.Index).Value = ""
        Next i
        Return True
    End Function
    ''' <summary>
    ''' Cut for the BN3 layout: copies through Cmd_Copy_BN3, then blanks columns 0 to 15.
    ''' </summary>
    Public Function Cmd_Cut_BN3(ByRef DG1 As DataGridView, ByVal SDate As DateTimePicker) As Boolean
        On Error Resume Next
        If DG1.RowCount = 0 Then Return False
        Cmd_Copy_BN3(DG1, SDate)
        For i As Integer = 0 To 15
            DG1.Item(i, DG1.CurrentRow.Index).Value = ""
        Next i
        Return True
    End Function
    ''' <summary>
    ''' Cut for the SN2 layout: copies through Cmd_Copy_SN2, then blanks columns 0 to 18.
    ''' </summary>
    Public Function Cmd_Cut_SN2(ByRef DG1 As DataGridView) As Boolean
        On Error Resume Next
        If DG1.RowCount = 0 Then Return False
        Cmd_Copy_SN2(DG1)
        For i As Integer = 0 To 18
            DG1.Item(i, DG1.CurrentRow.Index).Value = ""
        Next i
        Return True
    End Function
    ''' <summary>
    ''' Cut for the SN4 layout: copies through Cmd_Copy_SN4, then blanks columns 0 to 15.
    ''' </summary>
    Public Function Cmd_Cut_SN4(ByRef DG As DataGridView, ByVal SDate As DateTimePicker) As Boolean
        On Error Resume Next
        If DG.RowCount = 0 Then Return False
        Cmd_Copy_SN4(DG, SDate)
        For i As Integer = 0 To 15
            DG.Item(i, DG.CurrentRow.Index).Value = ""
        Next i
        Return True
    End Function

    ''' <summary>
    ''' Writes the CardG_* globals into the 21-column grid. When Ok is False it overwrites the
    ''' current row once. When Ok is True it asks for a count and inserts that many new rows below
    ''' the current one, moving the current cell down to each new row before filling it. The column
    ''' order mirrors Cmd_Copy exactly, so changing one requires changing the other.
    ''' </summary>
    Public Function Cmd_Past(ByRef DG As DataGridView, ByVal Ok As Boolean) As Boolean
        On Error Resume Next
        Dim NumG As Integer = 1
        ' Val turns the typed answer into the repeat count. Example: "3" gives three pasted rows,
        ' while an empty answer or a cancel gives 0, so the loop never runs and nothing is
        ' inserted.
        If Ok Then NumG = Val(InputBox(LMessage(20), STitle, "1"))
        For i As Integer = 1 To NumG
            If Ok Then
                ' On an empty grid the first row is inserted at index 0 and cell (0,0) becomes
                ' current, so the CurrentRow reads below have a target.
                If DG.RowCount = 0 Then
                    DG.Rows.Insert(0)
                    DG.CurrentCell = DG.Rows(0).Cells(0)
                Else
                    ' The new row goes directly under the current row, and the current cell then
                    ' moves to it in the same column. Each later pass of the loop therefore
                    ' inserts below the row pasted just before it.
                    DG.Rows.Insert(DG.CurrentRow.Index + 1)
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(DG.CurrentCell.ColumnIndex)
                End If
            End If
            DG.Item(0, DG.CurrentRow.Index).Value = CardG_Stock
            DG.Item(1, DG.CurrentRow.Index).Value = CardG_Group
            DG.Item(2, DG.CurrentRow.Index).Value = CardG_Code
            DG.Item(3, DG.CurrentRow.Index).Value = CardG_Name
            DG.Item(4, DG.CurrentRow.Index).Value = CardG_Money
            ' Only in insert mode is column 5 run through Ins_Num on the stored value. If that
            ' yields an empty cell, the stored value is written unchanged.
            If Ok Then
                DG.Item(5, DG.CurrentRow.Index).Value = Ins_Num(CardG_RMoney)
                If DG.Item(5, DG.CurrentRow.Index).Value = "" Then DG.Item(5, DG.CurrentRow.Index).Value = CardG_RMoney
                ' The value just written is fed back into CardG_RMoney, so the next row of a
                ' multi-row paste starts from this row's column 5 and not from the originally
                ' copied one.
                CardG_RMoney = DG.Item(5, DG.CurrentRow.Index).Value
            Else
                DG.Item(5, DG.CurrentRow.Index).Value = CardG_RMoney
            End If
            DG.Item(6, DG.CurrentRow.Index).Value = CardG_Mensure
            DG.Item(7, DG.CurrentRow.Index).Value = CardG_Color
            DG.Item(8, DG.CurrentRow.Index).Value = CardG_Qty
            DG.Item(9, DG.CurrentRow.Index).Value = CardG_Type
            DG.Item(10, DG.CurrentRow.Index).Value = CardG_Daen
            DG.Item(11, DG.CurrentRow.Index).Value = CardG_Maden
            DG.Item(12, DG.CurrentRow.Index).Value = CardG_UPrice
            DG.Item(13, DG.CurrentRow.Index).Value = CardG_Total
            DG.Item(14, DG.CurrentRow.Index).Value = CardG_SolM
            DG.Item(15, DG.CurrentRow.Index).Value = CardG_Note
            DG.Item(16, DG.CurrentRow.Index).Value = CardG_Date1
            DG.Item(17, DG.CurrentRow.Index).Value = CardG_Date2
            DG.Item(18, DG.CurrentRow.Index).Value = CardG_NumNow
            DG.Item(19, DG.CurrentRow.Index).Value = CardG_Stock1
            DG.Item(20, DG.CurrentRow.Index).Value = CardG_Kg
        Next i
        Return True
    End Function
    ''' <summary>
    ''' Paste for the BN3 layout. The count prompt, row insertion and column-5 handling are the same
    ''' as in Cmd_Past; the fields are written in the column order that Cmd_Copy_BN3 reads.
    ''' </summary>
    Public Function Cmd_Past_BN3(ByRef DG1 As DataGridView, ByVal Ok As Boolean) As Boolean
        On Error Resume Next
        Dim NumG As Integer = 1
        If Ok Then NumG = Val(InputBox(LMessage(20), STitle, "1"))
        For i As Integer = 1 To NumG
            If Ok Then
                If DG1.RowCount = 0 Then
                    DG1.Rows.Insert(0)
                    DG1.CurrentCell = DG1.Rows(0).Cells(0)
                Else
                    DG1.Rows.Insert(DG1.CurrentRow.Index + 1)
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(DG1.CurrentCell.ColumnIndex)
                End If
            End If
            DG1.Item(0, DG1.CurrentRow.Index).Value = CardG_Stock
            DG1.Item(1, DG1.CurrentRow.Index).Value = CardG_Group
            DG1.Item(2, DG1.CurrentRow.Index).Value = CardG_Code
            DG1.Item(3, DG1.CurrentRow.Index).Value = CardG_Name
            DG1.Item(4, DG1.CurrentRow.Index).Value = CardG_Money
            If Ok Then
                DG1.Item(5, DG1.CurrentRow.Index).Value = Ins_Num(CardG_RMoney)
                If DG1.Item(5, DG1.CurrentRow.Index).Value = "" Then DG1.Item(5, DG1.CurrentRow.Index).Value = CardG_RMoney
                CardG_RMoney = DG1.Item(5, DG1.CurrentRow.Index).Value
            Else
                DG1.Item(5, DG1.CurrentRow.Index).Value = CardG_RMoney
            End If
            DG1.Item(6, DG1.CurrentRow.Index).Value = CardG_Mensure
            DG1.Item(7, DG1.CurrentRow.Index).Value = CardG_Color
            DG1.Item(8, DG1.CurrentRow.Index).Value = CardG_Qty
            DG1.Item(9, DG1.CurrentRow.Index).Value = CardG_Type
            DG1.Item(10, DG1.CurrentRow.Index).Value = CardG_UPrice
            DG1.Item(11, DG1.CurrentRow.Index).Value = CardG_Total
            DG1.Item(12, DG1.CurrentRow.Index).Value = CardG_Note
            DG1.Item(13, DG1.CurrentRow.Index).Value = CardG_Date1
            DG1.Item(14, DG1.CurrentRow.Index).Value = CardG_Date2
            DG1.Item(15, DG1.CurrentRow.Index).Value = CardG_Kg
        Next i
        Return True
    End Function
    ''' <summary>
    ''' Paste for the SN2 layout. It follows the same row insertion and column-5 rules as Cmd_Past,
    ''' with the column order of Cmd_Copy_SN2 and no date columns.
    ''' </summary>
    Public Function Cmd_Past_SN2(ByRef DG1 As DataGridView, ByVal Ok As Boolean) As Boolean
        On Error Resume Next
        Dim NumG As Integer = 1
        If Ok Then NumG = Val(InputBox(LMessage(20), STitle, "1"))
        For i As Integer = 1 To NumG
            If Ok Then
                If DG1.RowCount = 0 Then
                    DG1.Rows.Insert(0)
                    DG1.CurrentCell = DG1.Rows(0).Cells(0)
                Else
                    DG1.Rows.Insert(DG1.CurrentRow.Index + 1)
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(DG1.CurrentCell.ColumnIndex)
                End If
            End If
            DG1.Item(0, DG1.CurrentRow.Index).Value = CardG_Stock
            DG1.Item(1, DG1.CurrentRow.Index).Value = CardG_Group
            DG1.Item(2, DG1.CurrentRow.Index).Value = CardG_Code
            DG1.Item(3, DG1.CurrentRow.Index).Value = CardG_Name
            DG1.Item(4, DG1.CurrentRow.Index).Value = CardG_Money
            If Ok Then
                DG1.Item(5, DG1.CurrentRow.Index).Value = Ins_Num(CardG_RMoney)
                If DG1.Item(5, DG1.CurrentRow.Index).Value = "" Then DG1.Item(5, DG1.CurrentRow.Index).Value = CardG_RMoney
                CardG_RMoney = DG1.Item(5, DG1.CurrentRow.Index).Value
            Else
                DG1.Item(5, DG1.CurrentRow.Index).Value = CardG_RMoney
            End If
            DG1.Item(6, DG1.CurrentRow.Index).Value = CardG_Mensure
            DG1.Item(7, DG1.CurrentRow.Index).Value = CardG_Color
            DG1.Item(8, DG1.CurrentRow.Index).Value = CardG_Qty
            DG1.Item(9, DG1.CurrentRow.Index).Value = CardG_Type
            DG1.Item(10, DG1.CurrentRow.Index).Value = CardG_Daen
            DG1.Item(11, DG1.CurrentRow.Index).Value = CardG_Maden
            DG1.Item(12, DG1.CurrentRow.Index).Value = CardG_UPrice
            DG1.Item(13, DG1.CurrentRow.Index).Value = CardG_Total
            DG1.Item(14, DG1.CurrentRow.Index).Value = CardG_SolM
            DG1.Item(15, DG1.CurrentRow.Index).Value = CardG_Note
            DG1.Item(16, DG1.CurrentRow.Index).Value = CardG_Stock1
            DG1.Item(17, DG1.CurrentRow.Index).Value = CardG_NumNow
            DG1.Item(18, DG1.CurrentRow.Index).Value = CardG_Kg
        Next i
        Return True
    End Function
    ''' <summary>
    ''' Paste for the SN4 layout. It follows the same insertion and column-5 rules, and its field
    ''' order matches Cmd_Copy_SN4.
    ''' </summary>
    Public Function Cmd_Past_SN4(ByRef DG As DataGridView, ByVal Ok As Boolean) As Boolean
        On Error Resume Next
        Dim NumG As Integer = 1
        If Ok Then NumG = Val(InputBox(LMessage(20), STitle, "1"))
        For i As Integer = 1 To NumG
            If Ok Then
                If DG.RowCount = 0 Then
                    DG.Rows.Insert(0)
                    DG.CurrentCell = DG.Rows(0).Cells(0)
                Else
                    DG.Rows.Insert(DG.CurrentRow.Index + 1)
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(DG.CurrentCell.ColumnIndex)
                End If
            End If
            DG.Item(0, DG.CurrentRow.Index).Value = CardG_Stock
            DG.Item(1, DG.CurrentRow.Index).Value = CardG_Group
            DG.Item(2, DG.CurrentRow.Index).Value = CardG_Code
            DG.Item(3, DG.CurrentRow.Index).Value = CardG_Name
            DG.Item(4, DG.CurrentRow.Index).Value = CardG_Money
            If Ok Then
                DG.Item(5, DG.CurrentRow.Index).Value = Ins_Num(CardG_RMoney)
                If DG.Item(5, DG.CurrentRow.Index).Value = "" Then DG.Item(5, DG.CurrentRow.Index).Value = CardG_RMoney
                CardG_RMoney = DG.Item(5, DG.CurrentRow.Index).Value
            Else
                DG.Item(5, DG.CurrentRow.Index).Value = CardG_RMoney
            End If
            DG.Item(6, DG.CurrentRow.Index).Value = CardG_Mensure
            DG.Item(7, DG.CurrentRow.Index).Value = CardG_Color
            DG.Item(8, DG.CurrentRow.Index).Value = CardG_Qty
            DG.Item(9, DG.CurrentRow.Index).Value = CardG_Type
            DG.Item(10, DG.CurrentRow.Index).Value = CardG_Stock1
            DG.Item(11, DG.CurrentRow.Index).Value = CardG_Note
            DG.Item(12, DG.CurrentRow.Index).Value = CardG_Date1
            DG.Item(13, DG.CurrentRow.Index).Value = CardG_Date2
            DG.Item(14, DG.CurrentRow.Index).Value = CardG_UPrice
            DG.Item(15, DG.CurrentRow.Index).Value = CardG_Total
        Next i
        Return True
    End Function

    ''' <summary>
    ''' Fills grid row Row from row X of tDS's Stock_A table, adapting to the grid's column count
    ''' (21, 19 or 16) and to whether Users_Check(11) is set. The item code written to column 2 is
    ''' the key for the later discount, price and balance lookups, so it must be filled first.
    ''' Errors skip single statements, so a missing column or field leaves that cell unchanged.
    ''' </summary>
    Public Sub Read_From_Stock_A(ByRef DG As DataGridView, ByVal Row As Integer, ByVal tDS As DataSet, ByVal Stock As String, ByVal SCode As String, ByVal SolM As Double, ByVal SMoney As String, ByVal TSale As String, ByVal VAT As Double, ByVal BarCode As String, ByVal SDate As Date, ByVal X As Integer)
        On Error Resume Next
        With DG
            ' The stock column is filled from the argument only when it is blank, so a stock
            ' already chosen on the row is kept.
            If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Stock
            .Item(1, Row).Value = tDS.Tables("Stock_A").Rows(X).Item("SGroup").ToString
            .Item(2, Row).Value = tDS.Tables("Stock_A").Rows(X).Item("Code").ToString
            .Item(3, Row).Value = tDS.Tables("Stock_A").Rows(X).Item("NameA").ToString

            ' The discount column is filled only in the 19-column layout, or in the 21-column
            ' layout while column 10 is visible.
            If (.Columns(10).Visible = True And DG.ColumnCount = 21) Or DG.ColumnCount = 19 Then '------------ NHJJ
                .Item(10, Row).Value = tDS.Tables("Stock_A").Rows(X).Item("NH").ToString
                ' The item's NH value is passed to Read_Discount, which searches dated discount
                ' rows only when that value is 0.
                .Item(10, Row).Value = Read_Discount(.Item(0, Row).Value, .Item(2, Row).Value, SDate, Val(.Item(10, Row).Value))
            End If
            ' When Users_Check(11) is set, column 9 holds the unit type and column 8 the quantity.
            ' Otherwise column 7 is the quantity, column 8 the per-type factor and column 9 their
            ' product.
            If Users_Check(11) Then
                ' A grid whose Tag is 3 always takes the first type and serial, whatever barcode
                ' was scanned.
                If DG.Tag = 3 Then
                    .Item(9, Row).Value = tDS.Tables("Stock_A").Rows(X).Item("Type1").ToString
                    .Item(4, Row).Value = tDS.Tables("Stock_A").Rows(X).Item("Serial1").ToString
                Else
                    ' Type and serial are chosen by barcode. With no barcode, DefType decides
                    ' between Type1/Serial1 and Type2/Serial2. A barcode equal to Serial1 or
                    ' Serial2 selects that pair. Any other barcode is written as is, with the type
                    ' again taken from DefType.
                    If (tDS.Tables("Stock_A").Rows(X).Item("DefType").ToString = True And BarCode = "") Or (tDS.Tables("Stock_A").Rows(X).Item("Serial1").ToString = BarCode And BarCode <> "") Then
                        .Item(9, Row).Value = tDS.Tables("Stock_A").Rows(X).Item("Type1").ToString
                        .Item(4, Row).Value = tDS.Tables("Stock_A").Rows(X).Item("Serial1").ToString
                    Else
                        If (tDS.Tables("Stock_A").Rows(X).Item("DefType").ToString = False And BarCode = "") Or (tDS.Tables("Stock_A").Rows(X).Item("Serial2").ToString = BarCode And BarCode <> "") Then
                            .Item(9, Row).Value = tDS.Tables("Stock_A").Rows(X).Item("Type2").ToString
                            .Item(4, Row).Value = tDS.Tables("Stock_A").Rows(X).Item("Serial2").ToString
                        Else
                            .Item(4, Row).Value = BarCode
                            If tDS.Tables("Stock_A").Rows(X).Item("DefType").ToString = True Then
                                .Item(9, Row).Value = tDS.Tables("Stock_A").Rows(X).Item("Type1").ToString
                            Else
                                .Item(9, Row).Value = tDS.Tables("Stock_A").Rows(X).Item("Type2").ToString
                            End If
                        End If
                    End If
                End If

                ' A zero or blank quantity becomes 1, so a freshly added line always counts one
                ' unit.
                If Val(.Item(8, Row).Value) = 0 Then .Item(8, Row).Value = 1
                ' The price lands in column 12 in the 21- and 19-column layouts, and in column 10
                ' in the 16-column layout, where an empty SCode is passed.
                If DG.ColumnCount = 21 Or DG.ColumnCount = 19 Then
                    .Item(12, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode, .Item(9, Row).Value, TSale, SolM, SMoney, True)
                Else
                    If DG.ColumnCount = 16 Then .Item(10, Row).Value = Get_UPrice(.Item(2, Row).Value, "", .Item(9, Row).Value, TSale, SolM, SMoney, True)
                End If
                ' The on-hand balance goes to column 18 in the 21-column layout and to column 17
                ' in the 19-column layout. It uses the code, stock, columns 6 and 7 and the chosen
                ' type.
                If DG.ColumnCount = 21 Then
                    .Item(18, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(6, Row).Value, .Item(7, Row).Value, .Item(9, Row).Value)
                Else
                    If DG.ColumnCount = 19 Then .Item(17, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(6, Row).Value, .Item(7, Row).Value, .Item(9, Row).Value)
                End If
            Else
                ' This branch writes only the serial. The unit information is the NumType factor
                ' read into column 8 below.
                If DG.Tag = 3 Then
                    .Item(4, Row).Value = tDS.Tables("Stock_A").Rows(X).Item("Serial1").ToString
                Else
                    If (tDS.Tables("Stock_A").Rows(X).Item("DefType").ToString = True And BarCode = "") Or (tDS.Tables("Stock_A").Rows(X).Item("Serial1").ToString = BarCode And BarCode <> "") Then
                        .Item(4, Row).Value = tDS.Tables("Stock_A").Rows(X).Item("Serial1").ToString
                    Else
                        If (tDS.Tables("Stock_A").Rows(X).Item("DefType").ToString = False And BarCode = "") Or (tDS.Tables("Stock_A").Rows(X).Item("Serial2").ToString = BarCode And BarCode <> "") Then
                            .Item(4, Row).Value = tDS.Tables("Stock_A").Rows(X).Item("Serial2").ToString
                        Else
                            .Item(4, Row).Value = BarCode
                        End If
                    End If
                End If

                ' In this layout column 7 is the quantity and gets the same default of 1.
                If Val(.Item(7, Row).Value) = 0 Then .Item(7, Row).Value = 1
                .Item(8, Row).Value = tDS.Tables("Stock_A").Rows(X).Item("NumType").ToString
                ' Column 9 is quantity times factor, rounded to Users_Digits. Example: a quantity
                ' of 2 and a NumType of 12 give 24.
                .Item(9, Row).Value = Math.Round(Val(.Item(7, Row).Value) * Val(.Item(8, Row).Value), Users_Digits)
                If DG.ColumnCount = 21 Or DG.ColumnCount = 19 Then
                    .Item(12, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode, "", TSale, SolM, SMoney, True)
                Else
                    If DG.ColumnCount = 16 Then
                        .Item(10, Row).Value = Get_UPrice(.Item(2, Row).Value, "", "", TSale, SolM, SMoney, True)
                    End If
                End If
                ' In this layout the balance uses columns 5 and 6 and an empty type, because
                ' column 9 holds the computed product here.
                If DG.ColumnCount = 21 Then
                    .Item(18, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(5, Row).Value, .Item(6, Row).Value, "")
                Else
                    If DG.ColumnCount = 19 Then .Item(17, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(5, Row).Value, .Item(6, Row).Value, "")
                End If
            End If
            ' A VAT argument other than zero overrides the item's own VAT value.
            If DG.ColumnCount = 21 Or DG.ColumnCount = 19 Then
                If VAT <> 0 Then .Item(11, Row).Value = VAT Else .Item(11, Row).Value = tDS.Tables("Stock_A").Rows(X).Item("VAT").ToString
            End If
            ' The second name and the Kg value go to columns 19 and 20 in the 21-column layout,
            ' and to columns 16 and 18 in the 19-column layout. Read_KG is given row 0 and the
            ' chosen type.
            If DG.ColumnCount = 21 Then
                .Item(19, Row).Value = tDS.Tables("Stock_A").Rows(X).Item("NameE").ToString
                .Item(20, Row).Value = Read_KG(tDS, 0, .Item(9, Row).Value)
            Else
                If DG.ColumnCount = 19 Then
                    .Item(16, Row).Value = tDS.Tables("Stock_A").Rows(X).Item("NameE").ToString
                    .Item(18, Row).Value = Read_KG(tDS, 0, .Item(9, Row).Value)
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Fills grid row Row from row X of tDS's Stock_G table, whose item rows already carry barcode,
    ''' mensure, colour, type and note. It then reloads the matching Stock_A item by code to get the
    ''' discount, VAT, second name and Kg.
    ''' </summary>
    Public Sub Read_From_Stock_G(ByRef DG As DataGridView, ByVal Row As Integer, ByVal tDS As DataSet, ByVal Stock As String, ByVal SCode As String, ByVal SolM As Double, ByVal SMoney As String, ByVal TSale As String, ByVal VAT As Double, ByVal SDate As Date, ByVal X As Integer)
        On Error Resume Next
        With DG
            ' As in the Stock_A fill, an existing stock value on the row is kept.
            If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Stock
            .Item(1, Row).Value = tDS.Tables("Stock_G").Rows(X).Item("SGroup").ToString
            .Item(2, Row).Value = tDS.Tables("Stock_G").Rows(X).Item("Code").ToString
            .Item(3, Row).Value = tDS.Tables("Stock_G").Rows(X).Item("Name").ToString
            .Item(4, Row).Value = tDS.Tables("Stock_G").Rows(X).Item("BarCode").ToString
            .Item(6, Row).Value = tDS.Tables("Stock_G").Rows(X).Item("Mensure").ToString
            .Item(7, Row).Value = tDS.Tables("Stock_G").Rows(X).Item("Color").ToString
            ' A missing quantity defaults to 1, but an existing quantity is left as it is.
            If Val(.Item(8, Row).Value) = 0 Then .Item(8, Row).Value = 1
            .Item(9, Row).Value = tDS.Tables("Stock_G").Rows(X).Item("Type").ToString
            .Item(15, Row).Value = tDS.Tables("Stock_G").Rows(X).Item("Note").ToString
            ' Only the 21-column layout has date columns. xLang 0 writes year-first dates and any
            ' other value writes day-first, so the same dates display as 2024/05/31 or 31/05/2024.
            If DG.ColumnCount = 21 Then
                If xLang = 0 Then
                    .Item(16, Row).Value = Format(CDate(tDS.Tables("Stock_G").Rows(X).Item("Date1").ToString), "yyyy/MM/dd")
                    .Item(17, Row).Value = Format(CDate(tDS.Tables("Stock_G").Rows(X).Item("Date2").ToString), "yyyy/MM/dd")
                Else
                    .Item(16, Row).Value = Format(CDate(tDS.Tables("Stock_G").Rows(X).Item("Date1").ToString), "dd/MM/yyyy")
                    .Item(17, Row).Value = Format(CDate(tDS.Tables("Stock_G").Rows(X).Item("Date2").ToString), "dd/MM/yyyy")
                End If
            End If
            ' Single quotes in the code are doubled so that the value stays inside the SQL string
            ' literal. Stock_A is then read from tDS.Tables("Stock_A").Rows(0) after this query.
            Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(Convert.ToString(.Item(2, Row).Value), "'", "''") & "'", "Stock_A", tDS)
            ' When the item code has no Stock_A row, discount, VAT, second name and Kg are all
            ' left unfilled, but price and balance below are still looked up.
            If tDS.Tables("Stock_A").Rows.Count > 0 Then
                If .Columns(10).Visible Then
                    .Item(10, Row).Value = tDS.Tables("Stock_A").Rows(0).Item("NH").ToString '------------ NHJJ
                    .Item(10, Row).Value = Read_Discount(.Item(0, Row).Value, .Item(2, Row).Value, SDate, Val(.Item(10, Row).Value))
                End If
                If VAT <> 0 Then .Item(11, Row).Value = VAT Else .Item(11, Row).Value = tDS.Tables("Stock_A").Rows(0).Item("VAT").ToString
                If DG.ColumnCount = 21 Then
                    .Item(19, Row).Value = tDS.Tables("Stock_A").Rows(0).Item("NameE").ToString
                    .Item(20, Row).Value = Read_KG(tDS, 0, .Item(9, Row).Value)
                Else
                    If DG.ColumnCount = 19 Then
                        .Item(16, Row).Value = tDS.Tables("Stock_A").Rows(0).Item("NameE").ToString
                        .Item(18, Row).Value = Read_KG(tDS, 0, .Item(9, Row).Value)
                    End If
                End If
            End If
            ' The price is always written to column 12 here, with no check of the column count.
            .Item(12, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode, .Item(9, Row).Value, TSale, SolM, SMoney, True)
            If DG.ColumnCount = 21 Then
                .Item(18, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(6, Row).Value, .Item(7, Row).Value, .Item(9, Row).Value)
            Else
                If DG.ColumnCount = 19 Then .Item(17, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(6, Row).Value, .Item(7, Row).Value, .Item(9, Row).Value)
            End If
        End With
    End Sub
    ''' <summary>
    ''' Adds a scanned or looked-up item to the grid. It returns the index of the row it touched, or
    ''' -1 after a beep when tDS.Tables(STable) is empty. Ok is set True when an existing row was
    ''' merged and False when a row was filled. Check1 makes the quantity change negative. Def picks
    ''' the barcode rule: -1 matches by serial or code, 0 forces the first type and 1 forces the
    ''' second.
    ''' </summary>
    Public Function Add_Items_To_DG1(ByRef DG As DataGridView, ByVal tDS As DataSet, ByVal Stock As String, ByVal SCode As String, ByVal SolM As Double, ByVal SMoney As String, ByVal TSale As String, ByVal VAT As Double, ByVal SDate As Date, ByVal STable As String, ByVal BBarCode As String, ByVal Check1 As Boolean, ByRef Ok As Boolean, ByVal Def As Integer) As Integer
        On Error Resume Next
        Dim i As Integer, X As Integer
        With DG
            ' At least one row must exist so that CurrentRow and the row index i are valid below.
            If .RowCount = 0 Then .Rows.Insert(0)
            If tDS.Tables(STable).Rows.Count > 0 Then
                .Focus()
                i = .CurrentRow.Index
                Ok = False
                ' Merging into an existing row is tried only for Stock_A lookups and only when the
                ' scale flag is off. Otherwise a new row is always written.
                If STable = "Stock_A" And Not (Is_Scale) Then
                    For x1 As Integer = 0 To .RowCount - 1
                        ' During the scan, i moves to the last row with a code seen before the
                        ' loop stops, so a new item will be placed after the filled rows rather
                        ' than after the selected one.
                        If .Item(2, x1).Value <> "" Then i = x1
                        ' With Def = -1, a barcode equal to Serial1 or Serial2 merges only with a
                        ' row that shows that same serial in column 4. A row with the same code
                        ' but the other serial is not merged.
                        If BBarCode = tDS.Tables(STable).Rows(0).Item("Serial1").ToString And BBarCode <> "" And Def = -1 Then
                            If .Item(4, x1).Value = tDS.Tables(STable).Rows(0).Item("Serial1").ToString Then X = x1 : Ok = True : Exit For
                        Else
                            If BBarCode = tDS.Tables(STable).Rows(0).Item("Serial2").ToString And BBarCode <> "" And Def = -1 Then
                                If .Item(4, x1).Value = tDS.Tables(STable).Rows(0).Item("Serial2").ToString Then X = x1 : Ok = True : Exit For
                            Else
                                ' With Def not -1, the scanned barcode itself must equal column 4.
                                ' With Def = -1 and a barcode that matches neither serial, or no
                                ' barcode, rows are matched by item code.
                                If BBarCode = .Item(4, x1).Value And BBarCode <> "" And Def <> -1 Then X = x1 : Ok = True : Exit For
                                If Def = -1 Then
                                    If .Item(2, x1).Value = tDS.Tables(STable).Rows(0).Item("Code").ToString Then X = x1 : Ok = True : Exit For
                                End If
                            End If
                        End If
                    Next
                End If
                ' On a match, the row's quantity moves by one (down when Check1 is set, up
                ' otherwise). Example: a row holding 3 becomes 4, or 2 with Check1.
                If Ok Then
                    If Users_Check(11) Then
                        If Check1 Then
                            .Item(8, X).Value = Val(.Item(8, X).Value) - 1
                        Else
                            .Item(8, X).Value = Val(.Item(8, X).Value) + 1
                        End If
                    Else
                        If Check1 Then
                            .Item(7, X).Value = Val(.Item(7, X).Value) - 1
                        Else
                            .Item(7, X).Value = Val(.Item(7, X).Value) + 1
                        End If
                        ' Without Users_Check(11), the product in column 9 is recomputed after the
                        ' change so that it stays equal to quantity times factor.
                        .Item(9, X).Value = Math.Round(Val(.Item(7, X).Value) * Val(.Item(8, X).Value), Users_Digits)
                    End If
                    ' The cursor lands on the code cell of the matched row when that cell is
                    ' visible, and otherwise on its quantity cell (column 8 or 7, depending on the
                    ' layout).
                    If .Item(2, i).Visible Then
                        .CurrentCell = .Rows(X).Cells(2)
                    Else
                        If Users_Check(11) Then
                            .CurrentCell = .Rows(X).Cells(8)
                        Else
                            .CurrentCell = .Rows(X).Cells(7)
                        End If
                    End If
                    ' i is switched to the merged row so that the return value points at it.
                    i = X
                Else
                    ' A row that already has a code gets a new row inserted after it; a blank row
                    ' is reused in place. Example: items in rows 0 to 2 and a blank row 3 give i =
                    ' 2 after the scan, and a new row is inserted at index 3.
                    If .Item(2, i).Value <> "" Then
                        i = i + 1
                        .Rows.Insert(i)
                    End If
                    If .Item(2, i).Visible Then
                        .CurrentCell = .Rows(i).Cells(2)
                    Else
                        If Users_Check(11) Then
                            .CurrentCell = .Rows(i).Cells(8)
                        Else
                            .CurrentCell = .Rows(i).Cells(7)
                        End If
                    End If
                    ' Only a blank stock cell takes the Stock argument.
                    If .Item(0, i).Value = "" Then .Item(0, i).Value = Stock
                    .Item(1, i).Value = tDS.Tables(STable).Rows(0).Item("SGroup").ToString
                    .Item(2, i).Value = tDS.Tables(STable).Rows(0).Item("Code").ToString
                    If STable = "Stock_A" Then
                        .Item(3, i).Value = tDS.Tables(STable).Rows(0).Item("NameA").ToString
                        ' In the Users_Check(11) layout both the type and the serial are chosen. A
                        ' barcode matching a serial with Def = -1 takes that pair. A barcode with
                        ' Def 0 or 1 is stored as is, with Type1 or Type2. Otherwise DefType picks
                        ' the default pair.
                        If Users_Check(11) Then
                            If BBarCode = tDS.Tables(STable).Rows(0).Item("Serial1").ToString And BBarCode <> "" And Def = -1 Then
                                .Item(9, i).Value = tDS.Tables(STable).Rows(0).Item("Type1").ToString
                                .Item(4, i).Value = tDS.Tables(STable).Rows(0).Item("Serial1").ToString
                            Else
                                If BBarCode = tDS.Tables(STable).Rows(0).Item("Serial2").ToString And BBarCode <> "" And Def = -1 Then
                                    .Item(9, i).Value = tDS.Tables(STable).Rows(0).Item("Type2").ToString
                                    .Item(4, i).Value = tDS.Tables(STable).Rows(0).Item("Serial2").ToString
                                Else
                                    If BBarCode <> "" And Def = 0 Then
                                        .Item(4, i).Value = BBarCode
                                        .Item(9, i).Value = tDS.Tables(STable).Rows(0).Item("Type1").ToString
                                    Else
                                        If BBarCode <> "" And Def = 1 Then
                                            .Item(4, i).Value = BBarCode
                                            .Item(9, i).Value = tDS.Tables(STable).Rows(0).Item("Type2").ToString
                                        Else
                                            If tDS.Tables(STable).Rows(0).Item("DefType").ToString = True Then
                                                .Item(9, i).Value = tDS.Tables(STable).Rows(0).Item("Type1").ToString
                                                .Item(4, i).Value = tDS.Tables(STable).Rows(0).Item("Serial1").ToString
                                            Else
                                                .Item(9, i).Value = tDS.Tables(STable).Rows(0).Item("Type2").ToString
                                                .Item(4, i).Value = tDS.Tables(STable).Rows(0).Item("Serial2").ToString
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Else
                            If BBarCode = tDS.Tables(STable).Rows(0).Item("Serial1").ToString And BBarCode <> "" And Def = -1 Then
                                .Item(4, i).Value = tDS.Tables(STable).Rows(0).Item("Serial1").ToString
                            Else
                                If BBarCode = tDS.Tables(STable).Rows(0).Item("Serial2").ToString And BBarCode <> "" And Def = -1 Then
                                    .Item(4, i).Value = tDS.Tables(STable).Rows(0).Item("Serial2").ToString
                                Else
                                    ' Without Users_Check(11) only the serial is chosen, by the
                                    ' same barcode rules; then column 8 takes the NumType factor.
                                    If BBarCode <> "" And Def <> -1 Then
                                        .Item(4, i).Value = BBarCode
                                    Else
                                        If tDS.Tables(STable).Rows(0).Item("DefType").ToString = True Then
                                            .Item(4, i).Value = tDS.Tables(STable).Rows(0).Item("Serial1").ToString
                                        Else
                                            .Item(4, i).Value = tDS.Tables(STable).Rows(0).Item("Serial2").ToString
                                        End If
                                    End If
                                End If
                            End If
                            .Item(8, i).Value = tDS.Tables("Stock_A").Rows(0).Item("NumType").ToString
                        End If
                    Else
                        ' A Stock_G row supplies name, barcode, mensure and colour directly.
                        ' Mensure and colour sit in columns 6/7 or 5/6 depending on the layout.
                        .Item(3, i).Value = tDS.Tables(STable).Rows(0).Item("Name").ToString
                        .Item(4, i).Value = tDS.Tables(STable).Rows(0).Item("BarCode").ToString
                        If Users_Check(11) Then
                            .Item(6, i).Value = tDS.Tables(STable).Rows(0).Item("Mensure").ToString
                            .Item(7, i).Value = tDS.Tables(STable).Rows(0).Item("Color").ToString
                        Else
                            .Item(5, i).Value = tDS.Tables(STable).Rows(0).Item("Mensure").ToString
                            .Item(6, i).Value = tDS.Tables(STable).Rows(0).Item("Color").ToString
                        End If
                        If Users_Check(11) Then .Item(9, i).Value = tDS.Tables(STable).Rows(0).Item("Type").ToString
                        ' Stock_A is reloaded for this code so that the discount, VAT, price and
                        ' name lookups below can read Rows(0) of Stock_A whichever table the item
                        ' came from.
                        Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(Convert.ToString(.Item(2, i).Value), "'", "''") & "'", "Stock_A", tDS)
                    End If
                    ' The discount column is filled only when Users_Check(20) is set.
                    ' Read_Discount searches dated discount rows when NH is 0.
                    If Users_Check(20) Then
                        .Item(10, i).Value = tDS.Tables("Stock_A").Rows(0).Item("NH").ToString
                        .Item(10, i).Value = Read_Discount(.Item(0, i).Value, .Item(2, i).Value, SDate, Val(.Item(10, i).Value))
                    End If
                    ' A non-zero VAT argument again overrides the item's stored VAT.
                    If VAT <> 0 Then .Item(11, i).Value = VAT Else .Item(11, i).Value = tDS.Tables("Stock_A").Rows(0).Item("VAT").ToString
                    ' Price and balance go to columns 12 and 17 in both branches. Without
                    ' Users_Check(11), the price is looked up for the item's Type1 and the balance
                    ' for an empty type.
                    If Users_Check(11) Then
                        .Item(12, i).Value = Get_UPrice(.Item(2, i).Value, SCode, .Item(9, i).Value, TSale, SolM, SMoney, True)
                        .Item(17, i).Value = Read_Balance(.Item(2, i).Value, .Item(0, i).Value, .Item(6, i).Value, .Item(7, i).Value, .Item(9, i).Value)
                    Else
                        .Item(12, i).Value = Get_UPrice(.Item(2, i).Value, SCode, tDS.Tables("Stock_A").Rows(0).Item("Type1").ToString, TSale, SolM, SMoney, True)
                        .Item(17, i).Value = Read_Balance(.Item(2, i).Value, .Item(0, i).Value, .Item(5, i).Value, .Item(6, i).Value, "")
                    End If
                    ' Second name and GCode go to columns 16 and 18, beside the balance in column
                    ' 17.
                    .Item(16, i).Value = tDS.Tables("Stock_A").Rows(0).Item("NameE").ToString
                    .Item(18, i).Value = tDS.Tables("Stock_A").Rows(0).Item("GCode").ToString
                    ' A new row starts at -1 when Check1 is set and at 1 otherwise, and the
                    ' product is recomputed without Users_Check(11).
                    If Users_Check(11) Then
                        If Check1 Then
                            .Item(8, i).Value = -1
                        Else
                            .Item(8, i).Value = 1
                        End If
                    Else
                        If Check1 Then
                            .Item(7, i).Value = -1
                        Else
                            .Item(7, i).Value = 1
                        End If
                        .Item(9, i).Value = Math.Round(Val(.Item(7, i).Value) * Val(.Item(8, i).Value), Users_Digits)
                    End If
                    ' For scale barcodes, the weight or price held in BarCode_Kg and BarCode_Price
                    ' replaces the single-unit quantity.
                    If Is_Scale Then '------------------ميزان
                        ' With no price in the barcode, the weight becomes the quantity. In the
                        ' Users_Check(11) layout it multiplies the ±1 already there; otherwise it
                        ' sets the factor and the product. Example: Check1 off and 1.25 kg give
                        ' 1.25.
                        If Val(BarCode_Price) = 0 Then
                            If Users_Check(11) Then
                                .Item(8, i).Value = Val(.Item(8, i).Value) * Val(BarCode_Kg)
                            Else
                                .Item(8, i).Value = Val(BarCode_Kg)
                                .Item(9, i).Value = Math.Round(Val(.Item(7, i).Value) * Val(.Item(8, i).Value), Users_Digits)
                            End If
                        Else
                            ' With a price but no unit price on record, the barcode price becomes
                            ' both the unit price and the total, and the quantity and product are
                            ' set to 1.
                            If Val(.Item(12, i).Value) = 0 Then
                                .Item(12, i).Value = Val(BarCode_Price)
                                .Item(13, i).Value = Val(BarCode_Price)
                                If Users_Check(11) = False Then
                                    .Item(8, i).Value = 1
                                    .Item(9, i).Value = 1
                                End If
                            Else
                                ' Otherwise the quantity is the barcode price divided by the unit
                                ' price, rounded to Users_Digits. Example: a price of 15, a unit
                                ' price of 6 and 2 digits give 2.5; with Users_Check(11) it
                                ' multiplies the existing ±1.
                                If Users_Check(11) Then
                                    .Item(8, i).Value = Val(.Item(8, i).Value) * Math.Round(Val(BarCode_Price) / Val(.Item(12, i).Value), Users_Digits)
                                Else
                                    .Item(8, i).Value = Math.Round(Val(BarCode_Price) / Val(.Item(12, i).Value), Users_Digits)
                                    .Item(9, i).Value = Math.Round(Val(.Item(7, i).Value) * Val(.Item(8, i).Value), Users_Digits)
                                End If
                            End If
                        End If
                    End If
                End If
                Return i
            Else
                ' An empty lookup plays Beep.Wav from the application folder without waiting, and
                ' the -1 result tells the caller that nothing was added.
                My.Computer.Audio.Play(Application.StartupPath & "\Beep.Wav", AudioPlayMode.Background)
                Return -1
            End If
        End With
    End Function
    ''' <summary>
    ''' Changes the unit type on an existing row and refreshes the price, balance and Kg that depend
    ''' on it. Row X of tDS's Stock_A table supplies the two allowed types; Read_KG is given the
    ''' module DS.
    ''' </summary>
    Public Sub Type_Update_From_Stock_A(ByRef DG As DataGridView, ByVal Row As Integer, ByVal tDS As DataSet, ByVal Stock As String, ByVal SCode As String, ByVal SolM As Double, ByVal SMoney As String, ByVal TSale As String, ByVal SType As String, ByVal X As Integer)
        On Error Resume Next
        With DG
            ' A requested type is accepted only if it equals Type1 or Type2. Any other value falls
            ' back to the default type chosen by DefType.
            If SType = tDS.Tables("Stock_A").Rows(X).Item("Type1").ToString Or SType = tDS.Tables("Stock_A").Rows(X).Item("Type2").ToString Then
                .Item(9, Row).Value = SType
            Else
                If tDS.Tables("Stock_A").Rows(X).Item("DefType").ToString = True Then
                    .Item(9, Row).Value = tDS.Tables("Stock_A").Rows(X).Item("Type1").ToString
                Else
                    .Item(9, Row).Value = tDS.Tables("Stock_A").Rows(X).Item("Type2").ToString
                End If
            End If
            ' The price column follows the same layout rule as the fill routines: column 12 for 21
            ' or 19 columns, column 10 for 16.
            If DG.ColumnCount = 21 Or DG.ColumnCount = 19 Then
                .Item(12, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode, .Item(9, Row).Value, TSale, SolM, SMoney, True)
            Else
                If DG.ColumnCount = 16 Then
                    .Item(10, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode, .Item(9, Row).Value, TSale, SolM, SMoney, True)
                End If
            End If
            If DG.ColumnCount = 21 Then
                .Item(18, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(6, Row).Value, .Item(7, Row).Value, .Item(9, Row).Value)
                .Item(20, Row).Value = Read_KG(DS, 0, .Item(9, Row).Value)
            Else
                If DG.ColumnCount = 19 Then
                    .Item(17, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(6, Row).Value, .Item(7, Row).Value, .Item(9, Row).Value)
                    .Item(18, Row).Value = Read_KG(DS, 0, .Item(9, Row).Value)
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Returns NH unchanged when it is non-zero. For 0, it searches the discount rows stored for
    ''' this item and stock, which are marked by NumInv 0, UPrice 0 and CodeA 'BB', and returns the
    ''' SolM of the first row dated on or after SDate.
    ''' </summary>
    Public Function Read_Discount(ByVal Stock As String, ByVal SCode As String, ByVal SDate As Date, ByVal NH As Double) As Double
        On Error Resume Next
        If NH = 0 Then
            ' Rows are sorted by date, so the loop below meets the earliest date that qualifies
            ' first.
            Read_To_DataSet("SELECT * FROM [Stock_D] Where [NumInv] = 0 And [UPrice] = 0 And [CodeA] = 'BB' And [CodeB] = '" & Replace(SCode, "'", "''") & "' And [Money] = '" & Replace(Stock, "'", "''") & "' Order By [Date]", "Stock_D", DS)
            For i As Integer = 0 To DS.Tables("Stock_D").Rows.Count - 1
                ' The comparison is between two strings formatted with R_Date, so it follows the
                ' text order of that pattern. Example: rows dated the 5th and the 20th with SDate
                ' on the 10th yield the 20th's SolM.
                If Format(CDate(DS.Tables("Stock_D").Rows(i).Item("Date").ToString()), R_Date) >= Format(SDate, R_Date) Then
                    NH = CDbl(DS.Tables("Stock_D").Rows(i).Item("SolM").ToString)
                    Exit For
                End If
            Next i
            ' The table is emptied so that a later call reads only its own rows. If no row
            ' qualifies, the result stays 0.
            DS.Tables("Stock_D").Clear()
        End If
        Return NH
    End Function
    ''' <summary>
    ''' Reverses the stock movements of the transfer numbered NumRec and then deletes its lines. A
    ''' NumRec of zero or below does nothing.
    ''' </summary>
    Public Sub RemoveTransferItemsBalance(ByVal NumRec As Integer)
        On Error Resume Next
        If NumRec > 0 Then
            ' Stock_F supplies the header's Send value; Stock_G supplies the lines in Num order.
            Read_To_DataSet("SELECT * FROM [Stock_F] Where [Number] = " & NumRec, "Stock_F", DS)
            Read_To_DataSet("SELECT * FROM [Stock_G] Where [Number] = " & NumRec & " Order By [Num]", "Stock_G", DS)
            ' Lines are taken two at a time. Row i gives the item and one stock, and row i + 1
            ' gives the other stock. Together with the increment at the end of the body, this
            ' makes i step by 2. Example: four rows are handled as the pairs 0/1 and 2/3.
            For i As Integer = 0 To DS.Tables("Stock_G").Rows.Count - 1
                If Users_Check(11) Then
                    ' The Users_Check(11) layout passes the line's Type; the other routine gets
                    ' its Serial in that place.
                    Remove_Moving_Items(DS.Tables("Stock_F").Rows(0).Item("Send").ToString, DS.Tables("Stock_G").Rows(i).Item("Code").ToString, DS.Tables("Stock_G").Rows(i).Item("Stock").ToString, DS.Tables("Stock_G").Rows(i + 1).Item("Stock").ToString, DS.Tables("Stock_G").Rows(i).Item("Mensure").ToString, DS.Tables("Stock_G").Rows(i).Item("Color").ToString, DS.Tables("Stock_G").Rows(i).Item("Type").ToString, DS.Tables("Stock_G").Rows(i).Item("Qty").ToString)
                Else
                    Remove_Moving_Items11(DS.Tables("Stock_F").Rows(0).Item("Send").ToString, DS.Tables("Stock_G").Rows(i).Item("Code").ToString, DS.Tables("Stock_G").Rows(i).Item("Stock").ToString, DS.Tables("Stock_G").Rows(i + 1).Item("Stock").ToString, DS.Tables("Stock_G").Rows(i).Item("Mensure").ToString, DS.Tables("Stock_G").Rows(i).Item("Color").ToString, DS.Tables("Stock_G").Rows(i).Item("Serial").ToString, DS.Tables("Stock_G").Rows(i).Item("Qty").ToString)
                End If
                i = i + 1
            Next i
            ' The lines are deleted only after every pair has been reversed. The matching Stock_D
            ' rows with a CodeB and this NumInv go too.
            Data_Delete("Stock_G", " Where [Number] = " & NumRec)
            Data_Delete("Stock_D", " Where [CodeB] <> '' And [NumInv] <> 0 And [NumInv] = " & NumRec)
            ' DS.Clear empties every table in DS, including the Stock_F and Stock_G copies used
            ' above.
            DS.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Undoes each voucher linked to document NumRec. Those are the ACC_E rows with this NumDoc and
    ''' Type 0. For each one it reverses the balances of a voucher that was already posted, then
    ''' deletes its ACC_D and ACC_E rows and the Stock_D rows keyed to its number.
    ''' </summary>
    Public Sub RemoveVouchersBalance(ByVal NumRec As Integer)
        On Error Resume Next
        If NumRec > 0 Then
            Read_To_DataSet("SELECT * FROM [ACC_E] Where [NumDoc] = " & NumRec & " And [Type] = 0", "ACC_E", DS)
            For i As Integer = 0 To DS.Tables("ACC_E").Rows.Count - 1
                ' The voucher number is held in the shared tNumInv, and the three deletes below
                ' use it.
                tNumInv = DS.Tables("ACC_E").Rows(i).Item("Number").ToString
                Read_To_DataSet("SELECT * FROM [ACC_D] Where [Number] = " & tNumInv, "ACC_D", DS)
                If DS.Tables("ACC_D").Rows.Count > 0 Then
                    ' Balances are reversed only when SSend equals the fixed marker text. Unmarked
                    ' vouchers are deleted without any reversal.
                    If DS.Tables("ACC_D").Rows(0).Item("SSend").ToString = "مرحل" Then
                        ' A Maden amount is reversed by negating it in three postings: flag True
                        ' on the line's Code, flag True through Make_HR_A on its CCode, and flag
                        ' False on the header's CodeD. A Daen amount gets the same three calls
                        ' with the flags swapped.
                        If Val(DS.Tables("ACC_E").Rows(i).Item("Maden").ToString) <> 0 Then
                            Make_HR(-Val(DS.Tables("ACC_E").Rows(i).Item("Maden").ToString), Val(DS.Tables("ACC_E").Rows(i).Item("SolM").ToString), DS.Tables("ACC_E").Rows(i).Item("Money").ToString, True, DS.Tables("ACC_E").Rows(i).Item("Code").ToString, DS.Tables("ACC_E").Rows(i).Item("Number").ToString, CDate(DS.Tables("ACC_E").Rows(i).Item("Date").ToString))
                            Make_HR_A(-Val(DS.Tables("ACC_E").Rows(i).Item("Maden").ToString), Val(DS.Tables("ACC_E").Rows(i).Item("SolM").ToString), DS.Tables("ACC_E").Rows(i).Item("Money").ToString, True, DS.Tables("ACC_E").Rows(i).Item("CCode").ToString, DS.Tables("ACC_E").Rows(i).Item("Number").ToString, CDate(DS.Tables("ACC_E").Rows(i).Item("Date").ToString))
                            Make_HR(-Val(DS.Tables("ACC_E").Rows(i).Item("Maden").ToString), Val(DS.Tables("ACC_E").Rows(i).Item("SolM").ToString), DS.Tables("ACC_E").Rows(i).Item("Money").ToString, False, DS.Tables("ACC_D").Rows(0).Item("CodeD").ToString, DS.Tables("ACC_E").Rows(i).Item("Number").ToString, CDate(DS.Tables("ACC_E").Rows(i).Item("Date").ToString))
                        Else
                            Make_HR(-Val(DS.Tables("ACC_E").Rows(i).Item("Daen").ToString), Val(DS.Tables("ACC_E").Rows(i).Item("SolM").ToString), DS.Tables("ACC_E").Rows(i).Item("Money").ToString, False, DS.Tables("ACC_E").Rows(i).Item("Code").ToString, DS.Tables("ACC_E").Rows(i).Item("Number").ToString, CDate(DS.Tables("ACC_E").Rows(i).Item("Date").ToString))
                            Make_HR_A(-Val(DS.Tables("ACC_E").Rows(i).Item("Daen").ToString), Val(DS.Tables("ACC_E").Rows(i).Item("SolM").ToString), DS.Tables("ACC_E").Rows(i).Item("Money").ToString, False, DS.Tables("ACC_E").Rows(i).Item("CCode").ToString, DS.Tables("ACC_E").Rows(i).Item("Number").ToString, CDate(DS.Tables("ACC_E").Rows(i).Item("Date").ToString))
                            Make_HR(-Val(DS.Tables("ACC_E").Rows(i).Item("Daen").ToString), Val(DS.Tables("ACC_E").Rows(i).Item("SolM").ToString), DS.Tables("ACC_E").Rows(i).Item("Money").ToString, True, DS.Tables("ACC_D").Rows(0).Item("CodeD").ToString, DS.Tables("ACC_E").Rows(i).Item("Number").ToString, CDate(DS.Tables("ACC_E").Rows(i).Item("Date").ToString))
                        End If
                    End If
                    ' Deletion happens only when the ACC_D header exists; a voucher without a
                    ' header is skipped entirely.
                    Data_Delete("ACC_D", " Where [Number] = " & tNumInv)
                    Data_Delete("ACC_E", " Where [Number] = " & tNumInv)
                    Data_Delete("Stock_D", " Where [NumInv] = 0 And [CodeA] = '' And [UPrice] = " & tNumInv)
                End If
                ' ACC_D is emptied each pass so that the next voucher's Rows(0) cannot be a
                ' leftover row.
                DS.Tables("ACC_D").Clear()
            Next i
            DS.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Undoes an invoice: it reverses the stock balance of every line of invoice NumRec, deletes
    ''' the lines, and, when the invoice was sent, reverses the account postings of entry NumQ. It
    ''' returns SolPay less the invoice's SolD. Example: 500 less 120 gives 380. NumQ and ACC_D_NumB
    ''' come back through ByRef.
    ''' </summary>
    Public Function RemoveItemsAndAccountsBalance(ByVal NumRec As Integer, ByRef NumQ As Integer, ByRef ACC_D_NumB As Integer, ByVal SolPay As Double) As Double
        On Error Resume Next
        If NumRec > 0 Then
            ' All three tables must be read before anything is deleted, because the header values
            ' are passed to every line's reversal.
            Read_To_DataSet("SELECT * FROM [ACC_D] Where [Number] = " & NumQ, "ACC_D", DS)
            Read_To_DataSet("SELECT * FROM [Stock_F] Where [Number] = " & NumRec, "Stock_F", DS)
            Read_To_DataSet("SELECT * FROM [Stock_G] Where [Number] = " & NumRec & " Order By [Num]", "Stock_G", DS)
            Dim j As Integer
            For i As Integer = 0 To DS.Tables("Stock_G").Rows.Count - 1
                ' Lines with an empty TypeE go through the balance removal and the others through
                ' the gather removal. Each routine has a Type variant (Users_Check(11)) and a
                ' Serial variant.
                If DS.Tables("Stock_G").Rows(i).Item("TypeE").ToString = "" Then
                    If Users_Check(11) Then
                        Remove_Items_Balance(DS.Tables("Stock_F").Rows(0).Item("NoInv").ToString, DS.Tables("Stock_F").Rows(0).Item("Money").ToString, DS.Tables("Stock_F").Rows(0).Item("SolM").ToString, DS.Tables("Stock_F").Rows(0).Item("Total").ToString, DS.Tables("Stock_F").Rows(0).Item("SolOther").ToString, DS.Tables("Stock_F").Rows(0).Item("SolH").ToString, DS.Tables("Stock_F").Rows(0).Item("Send").ToString, DS.Tables("Stock_G").Rows(i).Item("Code").ToString, DS.Tables("Stock_G").Rows(i).Item("Stock").ToString, DS.Tables("Stock_G").Rows(i).Item("Mensure").ToString, DS.Tables("Stock_G").Rows(i).Item("Color").ToString, DS.Tables("Stock_G").Rows(i).Item("Type").ToString, DS.Tables("Stock_G").Rows(i).Item("Qty").ToString, DS.Tables("Stock_G").Rows(i).Item("Total").ToString, DS.Tables("Stock_G").Rows(i).Item("SolRet").ToString, DS.Tables("Stock_F").Rows(0).Item("Number").ToString)
                    Else
                        Remove_Items_Balance11(DS.Tables("Stock_F").Rows(0).Item("NoInv").ToString, DS.Tables("Stock_F").Rows(0).Item("Money").ToString, DS.Tables("Stock_F").Rows(0).Item("SolM").ToString, DS.Tables("Stock_F").Rows(0).Item("Total").ToString, DS.Tables("Stock_F").Rows(0).Item("SolOther").ToString, DS.Tables("Stock_F").Rows(0).Item("SolH").ToString, DS.Tables("Stock_F").Rows(0).Item("Send").ToString, DS.Tables("Stock_G").Rows(i).Item("Code").ToString, DS.Tables("Stock_G").Rows(i).Item("Stock").ToString, DS.Tables("Stock_G").Rows(i).Item("Mensure").ToString, DS.Tables("Stock_G").Rows(i).Item("Color").ToString, DS.Tables("Stock_G").Rows(i).Item("Serial").ToString, DS.Tables("Stock_G").Rows(i).Item("Qty").ToString, DS.Tables("Stock_G").Rows(i).Item("Total").ToString, DS.Tables("Stock_G").Rows(i).Item("SolRet").ToString, DS.Tables("Stock_F").Rows(0).Item("Number").ToString)
                    End If
                Else
                    If Users_Check(11) Then
                        Remove_Items_Gather(DS.Tables("Stock_F").Rows(0).Item("NoInv").ToString, DS.Tables("Stock_F").Rows(0).Item("Money").ToString, DS.Tables("Stock_F").Rows(0).Item("SolM").ToString, DS.Tables("Stock_F").Rows(0).Item("Send").ToString, DS.Tables("Stock_G").Rows(i).Item("Code").ToString, DS.Tables("Stock_G").Rows(i).Item("Stock").ToString, DS.Tables("Stock_G").Rows(i).Item("Mensure").ToString, DS.Tables("Stock_G").Rows(i).Item("Color").ToString, DS.Tables("Stock_G").Rows(i).Item("Type").ToString, DS.Tables("Stock_G").Rows(i).Item("Qty").ToString, DS.Tables("Stock_G").Rows(i).Item("Total").ToString, DS.Tables("Stock_G").Rows(i).Item("Gather").ToString, DS.Tables("Stock_F").Rows(0).Item("Number").ToString)
                    Else
                        Remove_Items_Gather11(DS.Tables("Stock_F").Rows(0).Item("NoInv").ToString, DS.Tables("Stock_F").Rows(0).Item("Money").ToString, DS.Tables("Stock_F").Rows(0).Item("SolM").ToString, DS.Tables("Stock_F").Rows(0).Item("Send").ToString, DS.Tables("Stock_G").Rows(i).Item("Code").ToString, DS.Tables("Stock_G").Rows(i).Item("Stock").ToString, DS.Tables("Stock_G").Rows(i).Item("Mensure").ToString, DS.Tables("Stock_G").Rows(i).Item("Color").ToString, DS.Tables("Stock_G").Rows(i).Item("Serial").ToString, DS.Tables("Stock_G").Rows(i).Item("Qty").ToString, DS.Tables("Stock_G").Rows(i).Item("Total").ToString, DS.Tables("Stock_G").Rows(i).Item("Gather").ToString, DS.Tables("Stock_F").Rows(0).Item("Number").ToString)
                    End If
                End If
            Next i
            ' The in-memory lines are emptied before the database rows are deleted; the header
            ' stays loaded for the Send and SolD reads below.
            DS.Tables("Stock_G").Clear()
            Data_Delete("Stock_G", " Where [Number] = " & NumRec)
            Data_Delete("Stock_D", " Where [CodeB] <> '' And [NumInv] <> 0 And [NumInv] = " & NumRec)
            ' Account postings are reversed only when the header's Send value reads as true. Each
            ' entry is negated through Make_HR and Make_HR_A on its Code and CCode, with the flag
            ' chosen by whether Maden is non-zero.
            If DS.Tables("Stock_F").Rows(0).Item("Send").ToString = True Then
                Read_To_DataSet("SELECT * FROM [ACC_E] Where [Number] = " & NumQ & " Order By [Num]", "ACC_E", DS)
                For j = 0 To DS.Tables("ACC_E").Rows.Count - 1
                    If Val(DS.Tables("ACC_E").Rows(j).Item("Maden").ToString) <> 0 Then
                        Make_HR(-Val(DS.Tables("ACC_E").Rows(j).Item("Maden").ToString), Val(DS.Tables("ACC_E").Rows(j).Item("SolM").ToString), DS.Tables("ACC_E").Rows(j).Item("Money").ToString, True, DS.Tables("ACC_E").Rows(j).Item("Code").ToString, DS.Tables("ACC_E").Rows(j).Item("Number").ToString, CDate(DS.Tables("ACC_E").Rows(j).Item("Date").ToString))
                        Make_HR_A(-Val(DS.Tables("ACC_E").Rows(j).Item("Maden").ToString), Val(DS.Tables("ACC_E").Rows(j).Item("SolM").ToString), DS.Tables("ACC_E").Rows(j).Item("Money").ToString, True, DS.Tables("ACC_E").Rows(j).Item("CCode").ToString, DS.Tables("ACC_E").Rows(j).Item("Number").ToString, CDate(DS.Tables("ACC_E").Rows(j).Item("Date").ToString))
                    Else
                        Make_HR(-Val(DS.Tables("ACC_E").Rows(j).Item("Daen").ToString), Val(DS.Tables("ACC_E").Rows(j).Item("SolM").ToString), DS.Tables("ACC_E").Rows(j).Item("Money").ToString, False, DS.Tables("ACC_E").Rows(j).Item("Code").ToString, DS.Tables("ACC_E").Rows(j).Item("Number").ToString, CDate(DS.Tables("ACC_E").Rows(j).Item("Date").ToString))
                        Make_HR_A(-Val(DS.Tables("ACC_E").Rows(j).Item("Daen").ToString), Val(DS.Tables("ACC_E").Rows(j).Item("SolM").ToString), DS.Tables("ACC_E").Rows(j).Item("Money").ToString, False, DS.Tables("ACC_E").Rows(j).Item("CCode").ToString, DS.Tables("ACC_E").Rows(j).Item("Number").ToString, CDate(DS.Tables("ACC_E").Rows(j).Item("Date").ToString))
                    End If
                Next j
                DS.Tables("ACC_E").Clear()
            End If
            ' With no ACC_D header, the caller's NumQ is reset to 0. Otherwise its NumB is passed
            ' back through ACC_D_NumB.
            If DS.Tables("ACC_D").Rows.Count = 0 Then
                NumQ = 0
            Else
                ACC_D_NumB = CInt(DS.Tables("ACC_D").Rows(0).Item("NumB").ToString)
            End If
            ' SolPay is taken by value, so only the returned result carries the reduced amount
            ' back to the caller.
            SolPay = SolPay - Val(DS.Tables("Stock_F").Rows(0).Item("SolD").ToString)
            DS.Tables("ACC_D").Clear()
            DS.Tables("Stock_F").Clear()
            ' The entry rows are deleted using NumQ as it stands after the reset step above.
            Data_Delete("ACC_E", " Where [Number] = " & NumQ)
        End If
        Return SolPay
    End Function
    ''' <summary>
    ''' Undoes a Stock_L document. It deletes its Stock_M lines, reverses the ACC_E postings of
    ''' entry NumQ when the document was sent, and returns SolD less the document's Discount. NumQ
    ''' and ACC_D_NumB follow the same rules as in RemoveItemsAndAccountsBalance.
    ''' </summary>
    Public Function RemoveAccountsBalance(ByVal NumRec As Integer, ByRef NumQ As Integer, ByRef ACC_D_NumB As Integer, ByVal SolD As Double) As Double
        On Error Resume Next
        If NumRec > 0 Then
            Read_To_DataSet("SELECT * FROM [ACC_D] Where [Number] = " & NumQ, "ACC_D", DS)
            Read_To_DataSet("SELECT * FROM [Stock_L] Where [Number] = " & NumRec, "Stock_L", DS)
            ' The lines are deleted at once, with no per-line stock reversal, unlike the invoice
            ' routine.
            Data_Delete("Stock_M", " Where [Number] = " & NumRec)
            If DS.Tables("Stock_L").Rows(0).Item("Send").ToString = True Then
                Read_To_DataSet("SELECT * FROM [ACC_E] Where [Number] = " & NumQ & " Order By [Num]", "ACC_E", DS)
                For i As Integer = 0 To DS.Tables("ACC_E").Rows.Count - 1
                    If Val(DS.Tables("ACC_E").Rows(i).Item("Maden").ToString) <> 0 Then
                        Make_HR(-Val(DS.Tables("ACC_E").Rows(i).Item("Maden").ToString), Val(DS.Tables("ACC_E").Rows(i).Item("SolM").ToString), DS.Tables("ACC_E").Rows(i).Item("Money").ToString, True, DS.Tables("ACC_E").Rows(i).Item("Code").ToString, DS.Tables("ACC_E").Rows(i).Item("Number").ToString, CDate(DS.Tables("ACC_E").Rows(i).Item("Date").ToString))
                        Make_HR_A(-Val(DS.Tables("ACC_E").Rows(i).Item("Maden").ToString), Val(DS.Tables("ACC_E").Rows(i).Item("SolM").ToString), DS.Tables("ACC_E").Rows(i).Item("Money").ToString, True, DS.Tables("ACC_E").Rows(i).Item("CCode").ToString, DS.Tables("ACC_E").Rows(i).Item("Number").ToString, CDate(DS.Tables("ACC_E").Rows(i).Item("Date").ToString))
                    Else
                        Make_HR(-Val(DS.Tables("ACC_E").Rows(i).Item("Daen").ToString), Val(DS.Tables("ACC_E").Rows(i).Item("SolM").ToString), DS.Tables("ACC_E").Rows(i).Item("Money").ToString, False, DS.Tables("ACC_E").Rows(i).Item("Code").ToString, DS.Tables("ACC_E").Rows(i).Item("Number").ToString, CDate(DS.Tables("ACC_E").Rows(i).Item("Date").ToString))
                        Make_HR_A(-Val(DS.Tables("ACC_E").Rows(i).Item("Daen").ToString), Val(DS.Tables("ACC_E").Rows(i).Item("SolM").ToString), DS.Tables("ACC_E").Rows(i).Item("Money").ToString, False, DS.Tables("ACC_E").Rows(i).Item("CCode").ToString, DS.Tables("ACC_E").Rows(i).Item("Number").ToString, CDate(DS.Tables("ACC_E").Rows(i).Item("Date").ToString))
                    End If
                Next i
                DS.Tables("ACC_E").Clear()
            End If
            If DS.Tables("ACC_D").Rows.Count = 0 Then
                NumQ = 0
            Else
                ACC_D_NumB = CInt(DS.Tables("ACC_D").Rows(0).Item("NumB").ToString)
            End If
            ' Example: a SolD of 300 and a stored Discount of 45 return 255. A blank Discount
            ' counts as 0 through Val.
            SolD = SolD - Val(DS.Tables("Stock_L").Rows(0).Item("Discount").ToString)
            DS.Tables("ACC_D").Clear()
            DS.Tables("Stock_L").Clear()
            ' As in the invoice routine, this delete uses NumQ after the possible reset to 0.
            Data_Delete("ACC_E", " Where [Number] = " & NumQ)
        End If
        Return SolD
    End Function

End Module
