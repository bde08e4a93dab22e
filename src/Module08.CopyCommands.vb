' Copies the current row of a DataGridView into the shared CardG_ values, with each function
' reading one fixed column layout. Each function returns True only after every cell it reads is
' stored, and False when the grid is empty or any read or conversion fails. Values a function
' doesn't set keep whatever an earlier copy left in them, so a caller that reads the shared values
' after one of these copies may see leftovers from another layout. Numeric cells go through Val,
' and date cells fall back to the picker's day when they are blank.
Partial Module Module08
    Public Function Cmd_Copy_B3(ByRef DG As DataGridView, SDate As DateTimePicker) As Boolean
        ' A failing read, such as a column index past the grid's end or a missing current row,
        ' stops the copy at CopyFailed and False is returned: the shared values may then hold
        ' parts of different rows.
        On Error GoTo CopyFailed
        ' An empty grid leaves before any shared value is touched, and the unset return value
        ' gives False.
        If DG.RowCount = 0 Then Exit Function
        ' Every read takes its row from DG.CurrentRow.Index and its column from a fixed position,
        ' so moving or inserting a grid column shifts which value lands in which field.
        CardG_Stock = DG(0, DG.CurrentRow.Index).Value
        CardG_Group = DG(1, DG.CurrentRow.Index).Value
        CardG_Code = DG(2, DG.CurrentRow.Index).Value
        CardG_Name = DG(3, DG.CurrentRow.Index).Value
        CardG_Money = DG(4, DG.CurrentRow.Index).Value
        CardG_Mensure = DG(5, DG.CurrentRow.Index).Value
        CardG_Color = DG(6, DG.CurrentRow.Index).Value
        CardG_RMoney = DG(7, DG.CurrentRow.Index).Value
        ' Val takes the leading number of the cell's text and never raises on text: "12.5kg" gives
        ' 12.5, and a blank or "abc" gives 0.
        CardG_Qty = Val(DG(8, DG.CurrentRow.Index).Value)
        CardG_Type = DG(9, DG.CurrentRow.Index).Value
        CardG_UPrice = Val(DG(10, DG.CurrentRow.Index).Value)
        CardG_Total = Val(DG(11, DG.CurrentRow.Index).Value)
        CardG_Note = DG(12, DG.CurrentRow.Index).Value
        ' A blank cell takes SDate's day instead. A filled one is read as a date, whether it
        ' holds the text the card writes or a date a paste left.
        If CStr(DG(13, DG.CurrentRow.Index).Value) = "" Then
            ' .Date drops the picker's time of day, so a picker at 14:30 stores that day at
            ' midnight.
            CardG_Date1 = SDate.Value.Date
        Else
            ' CDate raises on text it can't read as a date, which jumps to CopyFailed with the
            ' fields above already overwritten.
            CardG_Date1 = CDate(DG(13, DG.CurrentRow.Index).Value)
        End If
        If CStr(DG(14, DG.CurrentRow.Index).Value) = "" Then
            CardG_Date2 = SDate.Value.Date
        Else
            CardG_Date2 = CDate(DG(14, DG.CurrentRow.Index).Value)
        End If
        CardG_Stock1 = DG(15, DG.CurrentRow.Index).Value
        CardG_Kg = Val(DG(16, DG.CurrentRow.Index).Value)
        CardG_TypeE = DG(17, DG.CurrentRow.Index).Value
        CardG_NumType = Val(DG(18, DG.CurrentRow.Index).Value)
        ' True tells the caller that every cell was copied.
        Return True
CopyFailed:
    End Function
    ''' <summary>
    ''' Reads an eleven-column layout that has no date cells, so CardG_Date1 and CardG_Date2 keep
    ''' their earlier values after this copy.
    ''' </summary>
    Public Function Cmd_Copy_E4(ByRef DG As DataGridView) As Boolean
        ' Any failing read jumps past Return True, so the function returns False.
        On Error GoTo CopyFailed
        If DG.RowCount = 0 Then Exit Function
        CardG_Code = DG(0, DG.CurrentRow.Index).Value
        CardG_Name = DG(1, DG.CurrentRow.Index).Value
        CardG_Maden = Val(DG(2, DG.CurrentRow.Index).Value)
        CardG_Daen = Val(DG(3, DG.CurrentRow.Index).Value)
        CardG_Qty = Val(DG(4, DG.CurrentRow.Index).Value)
        CardG_UPrice = Val(DG(5, DG.CurrentRow.Index).Value)
        CardG_Total = Val(DG(6, DG.CurrentRow.Index).Value)
        CardG_Money = DG(7, DG.CurrentRow.Index).Value
        CardG_SolM = Val(DG(8, DG.CurrentRow.Index).Value)
        CardG_Note = DG(9, DG.CurrentRow.Index).Value
        CardG_RMoney = DG(10, DG.CurrentRow.Index).Value
        Return True
CopyFailed:
    End Function

    ''' <summary>
    ''' This layout has a single date cell, at column 12, so only CardG_Date1 falls back to the
    ''' picker's day; CardG_Date2 keeps its earlier value.
    ''' </summary>
    Public Function Cmd_Copy_Q1(ByRef DG As DataGridView, SDate As DateTimePicker) As Boolean
        On Error GoTo CopyFailed
        If DG.RowCount = 0 Then Exit Function
        CardG_Maden = Val(DG(0, DG.CurrentRow.Index).Value)
        CardG_Daen = Val(DG(1, DG.CurrentRow.Index).Value)
        CardG_Code = DG(2, DG.CurrentRow.Index).Value
        CardG_Name = DG(3, DG.CurrentRow.Index).Value
        CardG_Group = DG(4, DG.CurrentRow.Index).Value
        CardG_Stock = DG(5, DG.CurrentRow.Index).Value
        CardG_Note = DG(6, DG.CurrentRow.Index).Value
        CardG_Money = DG(7, DG.CurrentRow.Index).Value
        CardG_SolM = Val(DG(8, DG.CurrentRow.Index).Value)
        CardG_Color = DG(9, DG.CurrentRow.Index).Value
        CardG_Mensure = DG(10, DG.CurrentRow.Index).Value
        CardG_RMoney = DG(11, DG.CurrentRow.Index).Value
        If CStr(DG(12, DG.CurrentRow.Index).Value) = "" Then
            CardG_Date1 = SDate.Value.Date
        Else
            CardG_Date1 = CDate(DG(12, DG.CurrentRow.Index).Value)
        End If
        CardG_UPrice = Val(DG(13, DG.CurrentRow.Index).Value)
        CardG_TypeE = DG(14, DG.CurrentRow.Index).Value
        CardG_Stock1 = DG(15, DG.CurrentRow.Index).Value
        CardG_Cost = Val(DG(16, DG.CurrentRow.Index).Value)
        CardG_Status = DG(17, DG.CurrentRow.Index).Value
        Return True
CopyFailed:
    End Function
    ''' <summary>
    ''' Copies ten cells, none of them dates, so both shared dates keep the values an earlier copy
    ''' left.
    ''' </summary>
    Public Function Cmd_Copy_Q3(ByRef DG As DataGridView, SDate As DateTimePicker) As Boolean
        On Error GoTo CopyFailed
        If DG.RowCount = 0 Then Exit Function
        ' Column 0 here holds the value stored as CardG_Mensure, while other layouts keep Stock or
        ' Maden in that position.
        CardG_Mensure = DG(0, DG.CurrentRow.Index).Value
        CardG_RMoney = DG(1, DG.CurrentRow.Index).Value
        CardG_Maden = Val(DG(2, DG.CurrentRow.Index).Value)
        CardG_Daen = Val(DG(3, DG.CurrentRow.Index).Value)
        CardG_Note = DG(4, DG.CurrentRow.Index).Value
        CardG_UPrice = Val(DG(5, DG.CurrentRow.Index).Value)
        CardG_TypeE = DG(6, DG.CurrentRow.Index).Value
        CardG_Stock1 = DG(7, DG.CurrentRow.Index).Value
        CardG_Cost = Val(DG(8, DG.CurrentRow.Index).Value)
        CardG_Status = DG(9, DG.CurrentRow.Index).Value
        Return True
CopyFailed:
    End Function

    ''' <summary>
    ''' Reads sixteen columns, with its two dates at columns 6 and 7.
    ''' </summary>
    Public Function Cmd_Copy_Q6(ByRef DG As DataGridView, SDate As DateTimePicker) As Boolean
        On Error GoTo CopyFailed
        If DG.RowCount = 0 Then Exit Function
        ' Column 0 is read twice: its Tag becomes CardG_Status and its displayed Value becomes
        ' CardG_Mensure. Whatever fills the grid must therefore set the Tag of that cell, as well
        ' as its Value, for Status to carry over.
        CardG_Status = DG(0, DG.CurrentRow.Index).Tag
        CardG_Mensure = DG(0, DG.CurrentRow.Index).Value
        CardG_Stock = DG(1, DG.CurrentRow.Index).Value
        CardG_Group = DG(2, DG.CurrentRow.Index).Value
        CardG_Code = DG(3, DG.CurrentRow.Index).Value
        CardG_Name = DG(4, DG.CurrentRow.Index).Value
        CardG_SolM = Val(DG(5, DG.CurrentRow.Index).Value)
        If CStr(DG(6, DG.CurrentRow.Index).Value) = "" Then
            CardG_Date1 = SDate.Value.Date
        Else
            CardG_Date1 = CDate(DG(6, DG.CurrentRow.Index).Value)
        End If
        If CStr(DG(7, DG.CurrentRow.Index).Value) = "" Then
            CardG_Date2 = SDate.Value.Date
        Else
            CardG_Date2 = CDate(DG(7, DG.CurrentRow.Index).Value)
        End If
        CardG_UPrice = Val(DG(8, DG.CurrentRow.Index).Value)
        CardG_Money = DG(9, DG.CurrentRow.Index).Value
        CardG_Note = DG(10, DG.CurrentRow.Index).Value
        CardG_Total = Val(DG(11, DG.CurrentRow.Index).Value)
        CardG_RMoney = DG(12, DG.CurrentRow.Index).Value
        CardG_Stock1 = DG(13, DG.CurrentRow.Index).Value
        CardG_TypeE = DG(14, DG.CurrentRow.Index).Value
        CardG_Color = DG(15, DG.CurrentRow.Index).Value
        Return True
CopyFailed:
    End Function
    ''' <summary>
    ''' This is the widest layout, reading columns 0 to 24, so a grid with fewer columns fails at
    ''' its first missing index and returns False with the earlier fields already written.
    ''' </summary>
    Public Function Cmd_Copy_S1(ByRef DG As DataGridView, SDate As DateTimePicker) As Boolean
        On Error GoTo CopyFailed
        If DG.RowCount = 0 Then Exit Function
        CardG_Stock = DG(0, DG.CurrentRow.Index).Value
        CardG_Group = DG(1, DG.CurrentRow.Index).Value
        CardG_Code = DG(2, DG.CurrentRow.Index).Value
        CardG_Name = DG(3, DG.CurrentRow.Index).Value
        CardG_Money = DG(4, DG.CurrentRow.Index).Value
        CardG_Mensure = DG(5, DG.CurrentRow.Index).Value
        CardG_Color = DG(6, DG.CurrentRow.Index).Value
        CardG_RMoney = DG(7, DG.CurrentRow.Index).Value
        CardG_Qty = Val(DG(8, DG.CurrentRow.Index).Value)
        CardG_Type = DG(9, DG.CurrentRow.Index).Value
        ' Unlike B3, columns 10 to 15 here hold Daen, UPrice, Maden, SolM, Without and Total, so
        ' UPrice and Total sit one and five places later than in B3.
        CardG_Daen = Val(DG(10, DG.CurrentRow.Index).Value)
        CardG_UPrice = Val(DG(11, DG.CurrentRow.Index).Value)
        CardG_Maden = Val(DG(12, DG.CurrentRow.Index).Value)
        CardG_SolM = Val(DG(13, DG.CurrentRow.Index).Value)
        CardG_Without = Val(DG(14, DG.CurrentRow.Index).Value)
        CardG_Total = Val(DG(15, DG.CurrentRow.Index).Value)
        CardG_Note = DG(16, DG.CurrentRow.Index).Value
        If CStr(DG(17, DG.CurrentRow.Index).Value) = "" Then
            CardG_Date1 = SDate.Value.Date
        Else
            CardG_Date1 = CDate(DG(17, DG.CurrentRow.Index).Value)
        End If
        If CStr(DG(18, DG.CurrentRow.Index).Value) = "" Then
            CardG_Date2 = SDate.Value.Date
        Else
            CardG_Date2 = CDate(DG(18, DG.CurrentRow.Index).Value)
        End If
        ' NumNow sits between the dates and Stock1, which pushes Stock1 to column 20 rather than
        ' B3's 15.
        CardG_NumNow = Val(DG(19, DG.CurrentRow.Index).Value)
        CardG_Stock1 = DG(20, DG.CurrentRow.Index).Value
        ' Kg takes the cell as it is, with no Val, so it is left to the assignment to convert
        ' whatever the cell holds.
        CardG_Kg = DG(21, DG.CurrentRow.Index).Value
        CardG_Cost = Val(DG(22, DG.CurrentRow.Index).Value)
        CardG_TypeE = DG(23, DG.CurrentRow.Index).Value
        CardG_NumType = Val(DG(24, DG.CurrentRow.Index).Value)
        Return True
CopyFailed:
    End Function
    ''' <summary>
    ''' Columns 0 to 12 match B3, but Status is inserted at 13, so every later cell sits at least
    ''' one column further on than in B3: the dates are at 14 and 15 rather than 13 and 14.
    ''' </summary>
    Public Function Cmd_Copy_S3(ByRef DG As DataGridView, SDate As DateTimePicker) As Boolean
        On Error GoTo CopyFailed
        If DG.RowCount = 0 Then Exit Function
        CardG_Stock = DG(0, DG.CurrentRow.Index).Value
        CardG_Group = DG(1, DG.CurrentRow.Index).Value
        CardG_Code = DG(2, DG.CurrentRow.Index).Value
        CardG_Name = DG(3, DG.CurrentRow.Index).Value
        CardG_Money = DG(4, DG.CurrentRow.Index).Value
        CardG_Mensure = DG(5, DG.CurrentRow.Index).Value
        CardG_Color = DG(6, DG.CurrentRow.Index).Value
        CardG_RMoney = DG(7, DG.CurrentRow.Index).Value
        CardG_Qty = Val(DG(8, DG.CurrentRow.Index).Value)
        CardG_Type = DG(9, DG.CurrentRow.Index).Value
        CardG_UPrice = Val(DG(10, DG.CurrentRow.Index).Value)
        CardG_Total = Val(DG(11, DG.CurrentRow.Index).Value)
        CardG_Note = DG(12, DG.CurrentRow.Index).Value
        ' Status comes from the cell's Value here, whereas Q6 takes it from a cell's Tag.
        CardG_Status = DG(13, DG.CurrentRow.Index).Value
        If CStr(DG(14, DG.CurrentRow.Index).Value) = "" Then
            CardG_Date1 = SDate.Value.Date
        Else
            CardG_Date1 = CDate(DG(14, DG.CurrentRow.Index).Value)
        End If
        If CStr(DG(15, DG.CurrentRow.Index).Value) = "" Then
            CardG_Date2 = SDate.Value.Date
        Else
            CardG_Date2 = CDate(DG(15, DG.CurrentRow.Index).Value)
        End If
        CardG_NumNow = Val(DG(16, DG.CurrentRow.Index).Value)
        CardG_Stock1 = DG(17, DG.CurrentRow.Index).Value
        CardG_Kg = DG(18, DG.CurrentRow.Index).Value
        CardG_Cost = Val(DG(19, DG.CurrentRow.Index).Value)
        CardG_TypeE = DG(20, DG.CurrentRow.Index).Value
        ' SolM is read near the end, at column 21, after TypeE, while S1 reads it before the
        ' dates.
        CardG_SolM = Val(DG(21, DG.CurrentRow.Index).Value)
        CardG_NumType = Val(DG(22, DG.CurrentRow.Index).Value)
        Return True
CopyFailed:
    End Function



End Module
