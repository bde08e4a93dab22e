' Moves one grid row at a time through shared module-level CardG_ fields so a row can be copied,
' cut and pasted within each grid layout. A copy reads the current row's cells by fixed column
' index into those fields. A cut runs the matching copy and then blanks the same columns. A paste
' writes the fields back into the current row, or into new rows below it. Because the fields are
' shared, the copy that ran last decides what any later paste writes, and each layout keeps its
' own column order, so one field sits at different indices in different layouts.
Imports System.Data.SqlClient
Imports System.Management
Partial Module Module08
    ''' <summary>
    ''' Reads columns 0 to 21 of the current row, 22 in all, into the shared fields; Cmd_Cut_S4
    ''' blanks exactly these 22 columns after calling this.
    ''' </summary>
    Public Function Cmd_Copy_S4(ByRef DG As DataGridView, ByVal SDate As DateTimePicker) As Boolean
#Disable Warning BC42016 ' تحويل ضمني من "Double" إلى "String".
        ' A read that fails stops the copy at CopyFailed and False is returned: the fields may
        ' then hold parts of different rows. An empty grid returns False too.
        On Error GoTo CopyFailed
        ' Leaving here keeps the return value at its default False, and Cmd_Cut_S4 relies on that
        ' to skip blanking.
        If DG.RowCount = 0 Then Exit Function

        ' Columns 0 to 7 are copied as raw cell values, so whatever type the cell holds is kept,
        ' while the quantity, price and count columns further on are forced to numbers.
        CardG_Stock = DG(0, DG.CurrentRow.Index).Value
        CardG_Group = DG(1, DG.CurrentRow.Index).Value
        CardG_Code = DG(2, DG.CurrentRow.Index).Value
        CardG_Name = DG(3, DG.CurrentRow.Index).Value
        CardG_Money = DG(4, DG.CurrentRow.Index).Value
        CardG_Mensure = DG(5, DG.CurrentRow.Index).Value
        CardG_Color = DG(6, DG.CurrentRow.Index).Value
        CardG_RMoney = DG(7, DG.CurrentRow.Index).Value
        ' Val reads digits up to the first character that cannot belong to a number, so "3 box"
        ' gives 3 and an empty cell gives 0.
        CardG_Qty = Val(DG(8, DG.CurrentRow.Index).Value)
        CardG_Type = DG(9, DG.CurrentRow.Index).Value
        CardG_UPrice = Val(DG(10, DG.CurrentRow.Index).Value)
        CardG_Total = Val(DG(11, DG.CurrentRow.Index).Value)
        CardG_Note = DG(12, DG.CurrentRow.Index).Value
        CardG_Status = DG(13, DG.CurrentRow.Index).Value
        ' An empty date cell takes SDate's day instead. A filled one is read as a date, whether it
        ' holds the text the card writes or a date a paste left.
        If CStr(DG(14, DG.CurrentRow.Index).Value) = "" Then
            CardG_Date1 = SDate.Value.Date
        Else
            ' CDate reads text by the current culture's date format, so date text in another
            ' format raises an error and sends control to CopyFailed.
            CardG_Date1 = CDate(DG(14, DG.CurrentRow.Index).Value)
        End If
        If CStr(DG(15, DG.CurrentRow.Index).Value) = "" Then
            CardG_Date2 = SDate.Value.Date
        Else
            CardG_Date2 = CDate(DG(15, DG.CurrentRow.Index).Value)
        End If
        CardG_Stock1 = DG(16, DG.CurrentRow.Index).Value
        CardG_NumNow = Val(DG(17, DG.CurrentRow.Index).Value)
        CardG_Kg = DG(18, DG.CurrentRow.Index).Value
        CardG_TypeE = DG(19, DG.CurrentRow.Index).Value
        CardG_SolM = Val(DG(20, DG.CurrentRow.Index).Value)
        CardG_NumType = Val(DG(21, DG.CurrentRow.Index).Value)
        ' Return True sits above the label, so success is reported only when every column was
        ' read; falling into CopyFailed leaves the default False.
        Return True
CopyFailed:
#Enable Warning BC42016 ' تحويل ضمني من "Double" إلى "String".
    End Function
    ''' <summary>
    ''' Same pattern as Cmd_Copy_S4 for an 11-column layout, columns 0 to 10, with no date columns
    ''' and so no date picker; Cmd_Cut_S6 blanks the same 11 columns.
    ''' </summary>
    Public Function Cmd_Copy_S6(ByRef DG As DataGridView) As Boolean
#Disable Warning BC42016 ' تحويل ضمني من "Double" إلى "String".
        On Error GoTo CopyFailed
        If DG.RowCount = 0 Then Exit Function

        CardG_Name = DG(0, DG.CurrentRow.Index).Value
        CardG_Mensure = DG(1, DG.CurrentRow.Index).Value
        CardG_Color = DG(2, DG.CurrentRow.Index).Value
        CardG_Qty = Val(DG(3, DG.CurrentRow.Index).Value)
        CardG_Type = DG(4, DG.CurrentRow.Index).Value
        CardG_UPrice = Val(DG(5, DG.CurrentRow.Index).Value)
        ' Maden, SolM, Without and Total all pass through Val, so a blank cell copies as 0 rather
        ' than as empty text.
        CardG_Maden = Val(DG(6, DG.CurrentRow.Index).Value)
        CardG_SolM = Val(DG(7, DG.CurrentRow.Index).Value)
        CardG_Without = Val(DG(8, DG.CurrentRow.Index).Value)
        CardG_Total = Val(DG(9, DG.CurrentRow.Index).Value)

        CardG_Note = DG(10, DG.CurrentRow.Index).Value

        Return True
' Reached only through On Error; the function ends with False, and any fields read before the
' failure have already been overwritten.
CopyFailed:
#Enable Warning BC42016 ' تحويل ضمني من "Double" إلى "String".
    End Function
    ''' <summary>
    ''' Five-column layout: CardG_Name, then CardG_Qty, CardG_UPrice and CardG_Total as numbers,
    ''' then CardG_Note; Cmd_Cut_S8 blanks the same columns 0 to 4.
    ''' </summary>
    Public Function Cmd_Copy_S8(ByRef DG As DataGridView) As Boolean
#Disable Warning BC42016 ' تحويل ضمني من "Double" إلى "String".
        On Error GoTo CopyFailed
        If DG.RowCount = 0 Then Exit Function

        CardG_Name = DG(0, DG.CurrentRow.Index).Value
        CardG_Qty = Val(DG(1, DG.CurrentRow.Index).Value)
        CardG_UPrice = Val(DG(2, DG.CurrentRow.Index).Value)
        CardG_Total = Val(DG(3, DG.CurrentRow.Index).Value)
        CardG_Note = DG(4, DG.CurrentRow.Index).Value

        Return True
CopyFailed:
#Enable Warning BC42016 ' تحويل ضمني من "Double" إلى "String".
    End Function
    ''' <summary>
    ''' A cut is a copy followed by blanking the row's cells. The row itself is never removed.
    ''' A copy that fails ends the cut with False, and the row keeps its cells.
    ''' </summary>
    Public Function Cmd_Cut_B3(ByRef DG As DataGridView, ByVal SDate As DateTimePicker) As Boolean
#Disable Warning BC42016 ' تحويل ضمني من "Double" إلى "String".
        ' Under Resume Next a cell that rejects the empty string is skipped and the cut still
        ' returns True; only an empty grid or a failed copy returns False.
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Function
        ' The copy must run first so the shared fields hold the row before its cells are blanked;
        ' blanking first would copy empty strings.
        If Not Cmd_Copy_B3(DG, SDate) Then Exit Function
        ' Columns 0 to 18 are the 19 columns Cmd_Past_B3 writes.
        For i = 0 To 18
            ' Cells get the empty string, which Val reads as 0 if the row is copied again.
            DG(i, DG.CurrentRow.Index).Value = ""
        Next
        Return True
#Enable Warning BC42016 ' تحويل ضمني من "Double" إلى "String".
    End Function
    Public Function Cmd_Cut_E4(ByRef DG As DataGridView) As Boolean
#Disable Warning BC42016 ' تحويل ضمني من "Double" إلى "String".
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Function
        ' Blanks columns 0 to 10, the same 11 columns Cmd_Past_E4 fills.
        If Not Cmd_Copy_E4(DG) Then Exit Function
        For i = 0 To 10
            DG(i, DG.CurrentRow.Index).Value = ""
        Next
        Return True
#Enable Warning BC42016 ' تحويل ضمني من "Double" إلى "String".
    End Function
    Public Function Cmd_Cut_Q1(ByRef DG As DataGridView, ByVal SDate As DateTimePicker) As Boolean
#Disable Warning BC42016 ' تحويل ضمني من "Double" إلى "String".
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Function
        If Not Cmd_Copy_Q1(DG, SDate) Then Exit Function
        ' Blanks columns 0 to 17, the 18 columns Cmd_Past_Q1 fills.
        For i = 0 To 17
            DG(i, DG.CurrentRow.Index).Value = ""
        Next
        Return True
#Enable Warning BC42016 ' تحويل ضمني من "Double" إلى "String".
    End Function
    Public Function Cmd_Cut_Q3(ByRef DG As DataGridView, ByVal SDate As DateTimePicker) As Boolean
#Disable Warning BC42016 ' تحويل ضمني من "Double" إلى "String".
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Function
        If Not Cmd_Copy_Q3(DG, SDate) Then Exit Function
        ' Blanks columns 0 to 9, the 10 columns Cmd_Past_Q3 fills.
        For i = 0 To 9
            DG(i, DG.CurrentRow.Index).Value = ""
        Next
        Return True
#Enable Warning BC42016 ' تحويل ضمني من "Double" إلى "String".
    End Function
    Public Function Cmd_Cut_Q6(ByRef DG As DataGridView, ByVal SDate As DateTimePicker) As Boolean
#Disable Warning BC42016 ' تحويل ضمني من "Double" إلى "String".
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Function
        If Not Cmd_Copy_Q6(DG, SDate) Then Exit Function
        For i = 0 To 15
            DG(i, DG.CurrentRow.Index).Value = ""
        Next
        ' Cmd_Past_Q6 keeps CardG_Status in the Tag of column 0, so this cut clears that Tag as
        ' well as the 16 visible columns; without it the blanked row would still carry the status.
        DG(0, DG.CurrentRow.Index).Tag = ""
        Return True
#Enable Warning BC42016 ' تحويل ضمني من "Double" إلى "String".
    End Function
    Public Function Cmd_Cut_S1(ByRef DG As DataGridView, ByVal SDate As DateTimePicker) As Boolean
#Disable Warning BC42016 ' تحويل ضمني من "Double" إلى "String".
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Function
        If Not Cmd_Copy_S1(DG, SDate) Then Exit Function
        ' Blanks columns 0 to 24, the 25 columns Cmd_Past_S1 fills.
        For i = 0 To 24
            DG(i, DG.CurrentRow.Index).Value = ""
        Next
        Return True
#Enable Warning BC42016 ' تحويل ضمني من "Double" إلى "String".
    End Function
    Public Function Cmd_Cut_S3(ByRef DG As DataGridView, ByVal SDate As DateTimePicker) As Boolean
#Disable Warning BC42016 ' تحويل ضمني من "Double" إلى "String".
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Function
        If Not Cmd_Copy_S3(DG, SDate) Then Exit Function
        ' Blanks columns 0 to 22, 23 columns in all.
        For i = 0 To 22
            DG(i, DG.CurrentRow.Index).Value = ""
        Next
        Return True
#Enable Warning BC42016 ' تحويل ضمني من "Double" إلى "String".
    End Function
    Public Function Cmd_Cut_S4(ByRef DG As DataGridView, ByVal SDate As DateTimePicker) As Boolean
#Disable Warning BC42016 ' تحويل ضمني من "Double" إلى "String".
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Function
        If Not Cmd_Copy_S4(DG, SDate) Then Exit Function
        ' Blanks columns 0 to 21, the 22 columns Cmd_Copy_S4 reads.
        For i = 0 To 21
            DG(i, DG.CurrentRow.Index).Value = ""
        Next
        Return True
#Enable Warning BC42016 ' تحويل ضمني من "Double" إلى "String".
    End Function
    Public Function Cmd_Cut_S6(ByRef DG As DataGridView) As Boolean
#Disable Warning BC42016 ' تحويل ضمني من "Double" إلى "String".
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Function
        If Not Cmd_Copy_S6(DG) Then Exit Function

        ' Blanks columns 0 to 10, the 11 columns Cmd_Copy_S6 reads.
        For i = 0 To 10
            DG(i, DG.CurrentRow.Index).Value = ""
        Next
        Return True
#Enable Warning BC42016 ' تحويل ضمني من "Double" إلى "String".
    End Function
    Public Function Cmd_Cut_S8(ByRef DG As DataGridView) As Boolean
#Disable Warning BC42016 ' تحويل ضمني من "Double" إلى "String".
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Function
        If Not Cmd_Copy_S8(DG) Then Exit Function

        ' Blanks columns 0 to 4, the five columns Cmd_Copy_S8 reads.
        For i = 0 To 4
            DG(i, DG.CurrentRow.Index).Value = ""
        Next
        Return True
#Enable Warning BC42016 ' تحويل ضمني من "Double" إلى "String".
    End Function
    ''' <summary>
    ''' Ok picks the mode: False overwrites the current row once with the shared fields, and True
    ''' asks for a count and inserts that many new rows under the current one. The result is always
    ''' True, since no path leaves early and Resume Next passes over errors.
    ''' </summary>
    Public Function Cmd_Past_B3(ByRef DG As DataGridView, ByVal Ok As Boolean) As Boolean
#Disable Warning BC42016 ' تحويل ضمني من "Double" إلى "String".
        On Error Resume Next
        Dim Num = 1
        ' Val turns the reply into a number: a cancelled or non-numeric reply gives 0, so the loop
        ' runs zero times and nothing is pasted, while "3" gives three new rows.
        If Ok Then Num = Val(InputBox(LMessage(20), STitle, "1"))
        For I = 1 To Num
            If Ok Then
                ' An empty grid has no current row to insert after, so the first new row goes at
                ' index 0 and is made current, which gives the writes below a row to land in.
                If DG.RowCount = 0 Then
                    DG.Rows.Insert(0)
                    DG.CurrentCell = DG.Rows(0).Cells(0)
                Else
                    ' CurrentRow.Index is read before CurrentCell moves, so the new row lands
                    ' directly below. For example, from current row 4 a row is inserted at 5 and
                    ' becomes current, and the next pass inserts at 6. The copies stay in order
                    ' and the selected column is kept.
                    DG.Rows.Insert(DG.CurrentRow.Index + 1)
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(DG.CurrentCell.ColumnIndex)
                End If
            End If
            ' Columns 0 to 6 take the shared fields as they are, and the dates in columns 13 and
            ' 14 are written as Date values, not text.
            DG(0, DG.CurrentRow.Index).Value = CardG_Stock
            DG(1, DG.CurrentRow.Index).Value = CardG_Group
            DG(2, DG.CurrentRow.Index).Value = CardG_Code
            DG(3, DG.CurrentRow.Index).Value = CardG_Name
            DG(4, DG.CurrentRow.Index).Value = CardG_Money
            DG(5, DG.CurrentRow.Index).Value = CardG_Mensure
            DG(6, DG.CurrentRow.Index).Value = CardG_Color
            ' When new rows are made, column 7 takes Ins_Num's result for the held value, falls
            ' back to the held value if that result is empty, and the held value is then replaced
            ' by what was written. With a held value X, row one gets Ins_Num(X) = Y and row two
            ' gets Ins_Num(Y), so each row builds on the one before.
            If Ok = True Then
                DG(7, DG.CurrentRow.Index).Value = Ins_Num(CardG_RMoney)
                If DG(7, DG.CurrentRow.Index).Value = "" Then DG(7, DG.CurrentRow.Index).Value = CardG_RMoney
                CardG_RMoney = DG(7, DG.CurrentRow.Index).Value
            Else
                ' A plain paste over the current row writes column 7 exactly as held.
                DG(7, DG.CurrentRow.Index).Value = CardG_RMoney
            End If

            DG(8, DG.CurrentRow.Index).Value = CardG_Qty
            DG(9, DG.CurrentRow.Index).Value = CardG_Type
            DG(10, DG.CurrentRow.Index).Value = CardG_UPrice
            DG(11, DG.CurrentRow.Index).Value = CardG_Total
            DG(12, DG.CurrentRow.Index).Value = CardG_Note
            DG(13, DG.CurrentRow.Index).Value = CardG_Date1
            DG(14, DG.CurrentRow.Index).Value = CardG_Date2
            DG(15, DG.CurrentRow.Index).Value = CardG_Stock1
            DG(16, DG.CurrentRow.Index).Value = CardG_Kg
            DG(17, DG.CurrentRow.Index).Value = CardG_TypeE
            DG(18, DG.CurrentRow.Index).Value = CardG_NumType
        Next
        Return True
#Enable Warning BC42016 ' تحويل ضمني من "Double" إلى "String".
    End Function
    ''' <summary>
    ''' Same insert-and-fill flow as Cmd_Past_B3 for an 11-column layout, columns 0 to 10, with no
    ''' column given special handling.
    ''' </summary>
    Public Function Cmd_Past_E4(ByRef DG As DataGridView, ByVal Ok As Boolean) As Boolean
#Disable Warning BC42016 ' تحويل ضمني من "Double" إلى "String".
        On Error Resume Next
        Dim Num = 1
        If Ok Then Num = Val(InputBox(LMessage(20), STitle, "1"))
        For I = 1 To Num
            If Ok Then
                If DG.RowCount = 0 Then
                    DG.Rows.Insert(0)
                    DG.CurrentCell = DG.Rows(0).Cells(0)
                Else
                    DG.Rows.Insert(DG.CurrentRow.Index + 1)
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(DG.CurrentCell.ColumnIndex)
                End If
            End If

            ' Code and name lead in this layout, then Maden, Daen and Qty; the order differs from
            ' B3, which is why each layout has its own paste.
            DG(0, DG.CurrentRow.Index).Value = CardG_Code
            DG(1, DG.CurrentRow.Index).Value = CardG_Name
            DG(2, DG.CurrentRow.Index).Value = CardG_Maden
            DG(3, DG.CurrentRow.Index).Value = CardG_Daen
            DG(4, DG.CurrentRow.Index).Value = CardG_Qty


            DG(5, DG.CurrentRow.Index).Value = CardG_UPrice
            DG(6, DG.CurrentRow.Index).Value = CardG_Total

            DG(7, DG.CurrentRow.Index).Value = CardG_Money
            DG(8, DG.CurrentRow.Index).Value = CardG_SolM
            DG(9, DG.CurrentRow.Index).Value = CardG_Note
            DG(10, DG.CurrentRow.Index).Value = CardG_RMoney

        Next
        Return True
#Enable Warning BC42016 ' تحويل ضمني من "Double" إلى "String".
    End Function
    ''' <summary>
    ''' Fills 18 columns, 0 to 17, by the same flow as Cmd_Past_B3 but without the column 7 step.
    ''' The shared fields keep their values between calls, so repeated pastes write the same values
    ''' until another copy replaces them.
    ''' </summary>
    Public Function Cmd_Past_Q1(ByRef DG As DataGridView, ByVal Ok As Boolean) As Boolean
#Disable Warning BC42016 ' تحويل ضمني من "Double" إلى "String".
        On Error Resume Next
        Dim Num = 1
        If Ok Then Num = Val(InputBox(LMessage(20), STitle, "1"))
        For I = 1 To Num
            If Ok Then
                If DG.RowCount = 0 Then
                    DG.Rows.Insert(0)
                    DG.CurrentCell = DG.Rows(0).Cells(0)
                Else
                    DG.Rows.Insert(DG.CurrentRow.Index + 1)
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(DG.CurrentCell.ColumnIndex)
                End If
            End If

            ' This layout opens with Maden and Daen at columns 0 and 1 and ends with Cost and
            ' Status at 16 and 17.
            DG(0, DG.CurrentRow.Index).Value = CardG_Maden
            DG(1, DG.CurrentRow.Index).Value = CardG_Daen
            DG(2, DG.CurrentRow.Index).Value = CardG_Code
            DG(3, DG.CurrentRow.Index).Value = CardG_Name
            DG(4, DG.CurrentRow.Index).Value = CardG_Group
            DG(5, DG.CurrentRow.Index).Value = CardG_Stock
            DG(6, DG.CurrentRow.Index).Value = CardG_Note
            DG(7, DG.CurrentRow.Index).Value = CardG_Money
            DG(8, DG.CurrentRow.Index).Value = CardG_SolM
            DG(9, DG.CurrentRow.Index).Value = CardG_Color
            DG(10, DG.CurrentRow.Index).Value = CardG_Mensure
            DG(11, DG.CurrentRow.Index).Value = CardG_RMoney
            DG(12, DG.CurrentRow.Index).Value = CardG_Date1
            DG(13, DG.CurrentRow.Index).Value = CardG_UPrice
            DG(14, DG.CurrentRow.Index).Value = CardG_TypeE
            DG(15, DG.CurrentRow.Index).Value = CardG_Stock1
            DG(16, DG.CurrentRow.Index).Value = CardG_Cost
            DG(17, DG.CurrentRow.Index).Value = CardG_Status

        Next
        Return True
#Enable Warning BC42016 ' تحويل ضمني من "Double" إلى "String".
    End Function
    ''' <summary>
    ''' Fills ten columns, 0 to 9, starting from CardG_Mensure; CardG_Code and CardG_Name have no
    ''' column in this layout.
    ''' </summary>
    Public Function Cmd_Past_Q3(ByRef DG As DataGridView, ByVal Ok As Boolean) As Boolean
#Disable Warning BC42016 ' تحويل ضمني من "Double" إلى "String".
        On Error Resume Next
        Dim Num = 1
        If Ok Then Num = Val(InputBox(LMessage(20), STitle, "1"))
        For I = 1 To Num
            If Ok Then
                If DG.RowCount = 0 Then
                    DG.Rows.Insert(0)
                    DG.CurrentCell = DG.Rows(0).Cells(0)
                Else
                    DG.Rows.Insert(DG.CurrentRow.Index + 1)
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(DG.CurrentCell.ColumnIndex)
                End If
            End If

            DG(0, DG.CurrentRow.Index).Value = CardG_Mensure
            DG(1, DG.CurrentRow.Index).Value = CardG_RMoney
            DG(2, DG.CurrentRow.Index).Value = CardG_Maden
            DG(3, DG.CurrentRow.Index).Value = CardG_Daen
            DG(4, DG.CurrentRow.Index).Value = CardG_Note
            DG(5, DG.CurrentRow.Index).Value = CardG_UPrice
            DG(6, DG.CurrentRow.Index).Value = CardG_TypeE
            DG(7, DG.CurrentRow.Index).Value = CardG_Stock1
            DG(8, DG.CurrentRow.Index).Value = CardG_Cost
            DG(9, DG.CurrentRow.Index).Value = CardG_Status
        Next

        Return True
#Enable Warning BC42016 ' تحويل ضمني من "Double" إلى "String".
    End Function
    ''' <summary>
    ''' Fills 16 visible columns, 0 to 15, plus the Tag of column 0, all of which Cmd_Cut_Q6 clears.
    ''' </summary>
    Public Function Cmd_Past_Q6(ByRef DG As DataGridView, ByVal Ok As Boolean) As Boolean
#Disable Warning BC42016 ' تحويل ضمني من "Double" إلى "String".
        On Error Resume Next
        Dim Num = 1
        If Ok Then Num = Val(InputBox(LMessage(20), STitle, "1"))
        For I = 1 To Num
            If Ok Then
                If DG.RowCount = 0 Then
                    DG.Rows.Insert(0)
                    DG.CurrentCell = DG.Rows(0).Cells(0)
                Else
                    DG.Rows.Insert(DG.CurrentRow.Index + 1)
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(DG.CurrentCell.ColumnIndex)
                End If
            End If

            ' Status is held in the Tag of column 0 rather than in a column of its own, and it is
            ' set before column 0's value.
            DG(0, DG.CurrentRow.Index).Tag = CardG_Status
            DG(0, DG.CurrentRow.Index).Value = CardG_Mensure
            DG(1, DG.CurrentRow.Index).Value = CardG_Stock
            DG(2, DG.CurrentRow.Index).Value = CardG_Group
            DG(3, DG.CurrentRow.Index).Value = CardG_Code
            DG(4, DG.CurrentRow.Index).Value = CardG_Name
            DG(5, DG.CurrentRow.Index).Value = CardG_SolM
            ' Date1 and Date2 go to columns 6 and 7 here, not to 13 and 14 as in the B3 layout.
            DG(6, DG.CurrentRow.Index).Value = CardG_Date1
            DG(7, DG.CurrentRow.Index).Value = CardG_Date2
            DG(8, DG.CurrentRow.Index).Value = CardG_UPrice
            DG(9, DG.CurrentRow.Index).Value = CardG_Money
            DG(10, DG.CurrentRow.Index).Value = CardG_Note
            DG(11, DG.CurrentRow.Index).Value = CardG_Total
            DG(12, DG.CurrentRow.Index).Value = CardG_RMoney
            DG(13, DG.CurrentRow.Index).Value = CardG_Stock1
            DG(14, DG.CurrentRow.Index).Value = CardG_TypeE
            DG(15, DG.CurrentRow.Index).Value = CardG_Color

        Next

        Return True
#Enable Warning BC42016 ' تحويل ضمني من "Double" إلى "String".
    End Function
    ''' <summary>
    ''' Fills 25 columns, 0 to 24, the widest layout in this module, with the same column 7 step as
    ''' Cmd_Past_B3.
    ''' </summary>
    Public Function Cmd_Past_S1(ByRef DG As DataGridView, ByVal Ok As Boolean) As Boolean
#Disable Warning BC42016 ' تحويل ضمني من "Double" إلى "String".
        On Error Resume Next
        Dim Num = 1
        If Ok Then Num = Val(InputBox(LMessage(20), STitle, "1"))
        For I = 1 To Num
            If Ok Then
                If DG.RowCount = 0 Then
                    DG.Rows.Insert(0)
                    DG.CurrentCell = DG.Rows(0).Cells(0)
                Else
                    DG.Rows.Insert(DG.CurrentRow.Index + 1)
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(DG.CurrentCell.ColumnIndex)
                End If
            End If

            DG(0, DG.CurrentRow.Index).Value = CardG_Stock
            DG(1, DG.CurrentRow.Index).Value = CardG_Group
            DG(2, DG.CurrentRow.Index).Value = CardG_Code
            DG(3, DG.CurrentRow.Index).Value = CardG_Name
            DG(4, DG.CurrentRow.Index).Value = CardG_Money
            DG(5, DG.CurrentRow.Index).Value = CardG_Mensure
            DG(6, DG.CurrentRow.Index).Value = CardG_Color
            ' When rows are inserted, each one's column 7 is chained from the row before through
            ' Ins_Num, and a plain paste keeps the held value unchanged.
            If Ok = True Then
                DG(7, DG.CurrentRow.Index).Value = Ins_Num(CardG_RMoney)
                If DG(7, DG.CurrentRow.Index).Value = "" Then DG(7, DG.CurrentRow.Index).Value = CardG_RMoney
                CardG_RMoney = DG(7, DG.CurrentRow.Index).Value
            Else
                DG(7, DG.CurrentRow.Index).Value = CardG_RMoney
            End If
            ' Daen, Maden, SolM and Without sit between Type and Total here, in columns 10 and 12
            ' to 14, with UPrice between Daen and Maden.
            DG(8, DG.CurrentRow.Index).Value = CardG_Qty
            DG(9, DG.CurrentRow.Index).Value = CardG_Type
            DG(10, DG.CurrentRow.Index).Value = CardG_Daen
            DG(11, DG.CurrentRow.Index).Value = CardG_UPrice
            DG(12, DG.CurrentRow.Index).Value = CardG_Maden
            DG(13, DG.CurrentRow.Index).Value = CardG_SolM
            DG(14, DG.CurrentRow.Index).Value = CardG_Without
            DG(15, DG.CurrentRow.Index).Value = CardG_Total

            DG(16, DG.CurrentRow.Index).Value = CardG_Note
            DG(17, DG.CurrentRow.Index).Value = CardG_Date1
            DG(18, DG.CurrentRow.Index).Value = CardG_Date2
            DG(19, DG.CurrentRow.Index).Value = CardG_NumNow
            DG(20, DG.CurrentRow.Index).Value = CardG_Stock1
            DG(21, DG.CurrentRow.Index).Value = CardG_Kg
            DG(22, DG.CurrentRow.Index).Value = CardG_Cost
            DG(23, DG.CurrentRow.Index).Value = CardG_TypeE
            DG(24, DG.CurrentRow.Index).Value = CardG_NumType
        Next

        ' True comes back even when a zero count pasted nothing, so the result cannot tell a
        ' caller whether rows were added.
        Return True
#Enable Warning BC42016 ' تحويل ضمني من "Double" إلى "String".
    End Function
End Module
