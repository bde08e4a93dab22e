' Copies a set of shared CardG_ values into the rows of a DataGridView, and routes an account code
' and name into the matching numbered slot of a record. The four Cmd_Past_ functions differ only
' in which CardG_ value goes to which column. When Ok is False, each one overwrites the current
' row. When Ok is True, each one asks for a count and inserts that many filled rows beneath the
' current row, moving the current cell down as it goes. In the S3 and S4 layouts, column 7 also
' writes back into CardG_RMoney, so that value carries into later rows and later calls; the Find_
' subs pick a slot by matching a note against groups of LVoucher entries.
Imports ACCOUNT.MdlConnection

Partial Module Module08
    ''' <summary>
    ''' S3 layout: 23 columns, 0 to 22. The grid's column order must match these indexes, because
    ''' each value is written by position, not by column name.
    ''' </summary>
    Public Function Cmd_Past_S3(ByRef DG As DataGridView, ByVal Ok As Boolean) As Boolean
        ' Any failing statement is skipped and the next one runs, so the function reaches Return
        ' True even when some cells were not written.
        On Error Resume Next
        '**************************************
        Dim I As Integer = 1
        Dim II As Integer
        If Ok = True Then
            ' Val turns the typed text into a number, so Cancel or non-numeric text gives 0 and
            ' the loop runs zero times, pasting nothing. "3" gives three rows, and "2.6" becomes 3
            ' when stored in the Integer.
            I = Val(InputBox(LMessage(20), STitle, "1"))
        Else
            ' With Ok False there is exactly one pass and no row is inserted, so the cells of the
            ' current row are overwritten in place.
            I = 1
        End If
        For II = 1 To I
            '=======================================
            If Ok = True Then
                If DG.RowCount = 0 Then
                    ' On an empty grid, the first row goes at index 0 and the current cell is
                    ' placed on it, so CurrentRow has a row for the writes below. Later passes
                    ' take the Else branch.
                    DG.Rows.Insert(0)
                    DG.CurrentCell = DG.Rows(0).Cells(0)
                Else
                    ' The new row goes just below the current one, and the current cell then moves
                    ' onto it in the same column, so each pass chains downward. Example: current
                    ' row 4 and a count of 3 fill rows 5, 6 and 7, leaving the cursor on row 7.
                    DG.Rows.Insert(DG.CurrentRow.Index + 1)
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(DG.CurrentCell.ColumnIndex)
                End If
            End If
            '========================================
            DG.Item(0, DG.CurrentRow.Index).Value = CardG_Stock
            DG.Item(1, DG.CurrentRow.Index).Value = CardG_Group
            DG.Item(2, DG.CurrentRow.Index).Value = CardG_Code 'الرقم
            DG.Item(3, DG.CurrentRow.Index).Value = CardG_Name
            DG.Item(4, DG.CurrentRow.Index).Value = CardG_Money 'القيمة
            DG.Item(5, DG.CurrentRow.Index).Value = CardG_Mensure
            DG.Item(6, DG.CurrentRow.Index).Value = CardG_Color
            '*************************************************************
            If Ok = True Then
                ' Ins_Num is given the current CardG_RMoney. An empty result falls back to that
                ' previous value, and whatever ends up in the cell is stored back, so the next
                ' pass or call starts from it.
                DG.Item(7, DG.CurrentRow.Index).Value = Ins_Num(CardG_RMoney)
                If DG.Item(7, DG.CurrentRow.Index).Value = "" Then
                    DG.Item(7, DG.CurrentRow.Index).Value = CardG_RMoney
                End If
                CardG_RMoney = DG.Item(7, DG.CurrentRow.Index).Value
            Else
                ' Without Ok the stored value is written as is, and CardG_RMoney is left
                ' unchanged.
                DG.Item(7, DG.CurrentRow.Index).Value = CardG_RMoney
            End If
            DG.Item(8, DG.CurrentRow.Index).Value = CardG_Qty
            DG.Item(9, DG.CurrentRow.Index).Value = CardG_Type
            DG.Item(10, DG.CurrentRow.Index).Value = CardG_UPrice
            DG.Item(11, DG.CurrentRow.Index).Value = CardG_Total
            DG.Item(12, DG.CurrentRow.Index).Value = CardG_Note
            DG.Item(13, DG.CurrentRow.Index).Value = CardG_Status
            DG.Item(14, DG.CurrentRow.Index).Value = CardG_Date1
            DG.Item(15, DG.CurrentRow.Index).Value = CardG_Date2
            ' In S3, NumNow sits at 16 and Stock1 at 17. S4 swaps these two.
            DG.Item(16, DG.CurrentRow.Index).Value = CardG_NumNow
            DG.Item(17, DG.CurrentRow.Index).Value = CardG_Stock1
            DG.Item(18, DG.CurrentRow.Index).Value = CardG_Kg
            ' CardG_Cost is written only by the S3 layout, which shifts TypeE, SolM and NumType
            ' one column to the right compared with S4.
            DG.Item(19, DG.CurrentRow.Index).Value = CardG_Cost
            DG.Item(20, DG.CurrentRow.Index).Value = CardG_TypeE
            DG.Item(21, DG.CurrentRow.Index).Value = CardG_SolM
            DG.Item(22, DG.CurrentRow.Index).Value = CardG_NumType
        Next 'II
        Return True
    End Function
    '***********************************************************************************
    Public Function Cmd_Past_S4(ByRef DG As DataGridView, ByVal Ok As Boolean) As Boolean
        ' S4 layout: 22 columns, 0 to 21. It follows S3 except that Stock1 and NumNow are swapped
        ' and Cost is absent. Row insertion and the column 7 handling work as in Cmd_Past_S3.
        On Error Resume Next
        '**************************************
        Dim I As Integer = 1
        Dim II As Integer
        If Ok = True Then
            I = Val(InputBox(LMessage(20), STitle, "1"))
        Else
            I = 1
        End If
        For II = 1 To I
            '=======================================
            If Ok = True Then
                If DG.RowCount = 0 Then
                    DG.Rows.Insert(0)
                    DG.CurrentCell = DG.Rows(0).Cells(0)
                Else
                    DG.Rows.Insert(DG.CurrentRow.Index + 1)
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(DG.CurrentCell.ColumnIndex)
                End If
            End If
            '========================================
            DG.Item(0, DG.CurrentRow.Index).Value = CardG_Stock
            DG.Item(1, DG.CurrentRow.Index).Value = CardG_Group
            DG.Item(2, DG.CurrentRow.Index).Value = CardG_Code 'الرقم
            DG.Item(3, DG.CurrentRow.Index).Value = CardG_Name
            DG.Item(4, DG.CurrentRow.Index).Value = CardG_Money 'القيمة
            DG.Item(5, DG.CurrentRow.Index).Value = CardG_Mensure
            DG.Item(6, DG.CurrentRow.Index).Value = CardG_Color
            '*************************************************************
            If Ok = True Then
                DG.Item(7, DG.CurrentRow.Index).Value = Ins_Num(CardG_RMoney)
                If DG.Item(7, DG.CurrentRow.Index).Value = "" Then
                    DG.Item(7, DG.CurrentRow.Index).Value = CardG_RMoney
                End If
                CardG_RMoney = DG.Item(7, DG.CurrentRow.Index).Value
            Else
                DG.Item(7, DG.CurrentRow.Index).Value = CardG_RMoney
            End If
            DG.Item(8, DG.CurrentRow.Index).Value = CardG_Qty
            DG.Item(9, DG.CurrentRow.Index).Value = CardG_Type
            DG.Item(10, DG.CurrentRow.Index).Value = CardG_UPrice
            DG.Item(11, DG.CurrentRow.Index).Value = CardG_Total
            DG.Item(12, DG.CurrentRow.Index).Value = CardG_Note
            DG.Item(13, DG.CurrentRow.Index).Value = CardG_Status
            DG.Item(14, DG.CurrentRow.Index).Value = CardG_Date1
            DG.Item(15, DG.CurrentRow.Index).Value = CardG_Date2
            ' Stock1 comes before NumNow here, the reverse of S3.
            DG.Item(16, DG.CurrentRow.Index).Value = CardG_Stock1
            DG.Item(17, DG.CurrentRow.Index).Value = CardG_NumNow
            DG.Item(18, DG.CurrentRow.Index).Value = CardG_Kg
            ' With no Cost column, TypeE lands at 19, where S3 puts Cost.
            DG.Item(19, DG.CurrentRow.Index).Value = CardG_TypeE
            DG.Item(20, DG.CurrentRow.Index).Value = CardG_SolM
            DG.Item(21, DG.CurrentRow.Index).Value = CardG_NumType
        Next 'II

        Return True
    End Function
    '***********************************************************************************
    Public Function Cmd_Past_S6(ByRef DG As DataGridView, ByVal Ok As Boolean) As Boolean
        ' S6 layout: 11 columns, 0 to 10, starting with the name. It has no column 7 write-back,
        ' so CardG_RMoney is neither read nor changed.
        On Error Resume Next
        '**************************************
        Dim I As Integer = 1
        Dim II As Integer
        If Ok = True Then
            I = Val(InputBox(LMessage(20), STitle, "1"))
        Else
            I = 1
        End If
        For II = 1 To I
            '=======================================
            If Ok = True Then
                If DG.RowCount = 0 Then
                    DG.Rows.Insert(0)
                    DG.CurrentCell = DG.Rows(0).Cells(0)
                Else
                    DG.Rows.Insert(DG.CurrentRow.Index + 1)
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(DG.CurrentCell.ColumnIndex)
                End If
            End If
            '========================================
            DG.Item(0, DG.CurrentRow.Index).Value = CardG_Name 'الإسم
            DG.Item(1, DG.CurrentRow.Index).Value = CardG_Mensure
            DG.Item(2, DG.CurrentRow.Index).Value = CardG_Color
            DG.Item(3, DG.CurrentRow.Index).Value = CardG_Qty
            DG.Item(4, DG.CurrentRow.Index).Value = CardG_Type
            DG.Item(5, DG.CurrentRow.Index).Value = CardG_UPrice
            ' Maden at 6 and Without at 8 appear only in this layout.
            DG.Item(6, DG.CurrentRow.Index).Value = CardG_Maden
            DG.Item(7, DG.CurrentRow.Index).Value = CardG_SolM
            DG.Item(8, DG.CurrentRow.Index).Value = CardG_Without
            DG.Item(9, DG.CurrentRow.Index).Value = CardG_Total
            DG.Item(10, DG.CurrentRow.Index).Value = CardG_Note
        Next 'II

        Return True
    End Function
    '***********************************************************************************
    Public Function Cmd_Past_S8( _
           ByRef DG As DataGridView, _
           ByVal Ok As Boolean _
          ) As Boolean
        ' S8 layout: 5 columns, 0 to 4, using name, quantity, unit price, total and note. It uses
        ' the same count prompt and insert-below logic.
        On Error Resume Next
        '**************************************
        Dim I As Integer = 1
        Dim II As Integer
        If Ok = True Then
            I = Val(InputBox(LMessage(20), STitle, "1"))
        Else
            I = 1
        End If
        For II = 1 To I
            '=======================================
            If Ok = True Then
                If DG.RowCount = 0 Then
                    DG.Rows.Insert(0)
                    DG.CurrentCell = DG.Rows(0).Cells(0)
                Else
                    DG.Rows.Insert(DG.CurrentRow.Index + 1)
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(DG.CurrentCell.ColumnIndex)
                End If
            End If
            '========================================
            DG.Item(0, DG.CurrentRow.Index).Value = CardG_Name 'الإسم
            DG.Item(1, DG.CurrentRow.Index).Value = CardG_Qty
            DG.Item(2, DG.CurrentRow.Index).Value = CardG_UPrice
            DG.Item(3, DG.CurrentRow.Index).Value = CardG_Total 'القيمة
            DG.Item(4, DG.CurrentRow.Index).Value = CardG_Note
        Next 'II
        Return True
    End Function
    '*************************************************************************
    Public Sub Find_Inv_Account( _
           ByRef Inv_Rec As Inv_Recs, _
           ByVal SCode As String, _
           ByVal SName As String, _
           ByVal Note As String _
          )
        ' Select Case tries the groups in written order and takes only the first match. If the
        ' same text appears in two LVoucher groups, the earlier Case wins. A note that matches
        ' none of the entries leaves the record unchanged.
        Select Case Note
            ' Entries 1 to 8 go to slot 1. The other groups are not in numeric order: 23 to 29 go
            ' to slot 2, 16 to 22 to slot 3, 30 to 36 to slot 4 and 9 to 15 to slot 5.
            Case LVoucher(1), LVoucher(2), LVoucher(3), LVoucher(4), LVoucher(5), LVoucher(6), LVoucher(7), LVoucher(8)
                Inv_Rec.Code1 = SCode
                Inv_Rec.Name1 = SName
            Case LVoucher(23), LVoucher(24), LVoucher(25), LVoucher(26), LVoucher(27), LVoucher(28), LVoucher(29)
                Inv_Rec.Code2 = SCode
                Inv_Rec.Name2 = SName
            Case LVoucher(16), LVoucher(17), LVoucher(18), LVoucher(19), LVoucher(20), LVoucher(21), LVoucher(22)
                Inv_Rec.Code3 = SCode
                Inv_Rec.Name3 = SName
            Case LVoucher(30), LVoucher(31), LVoucher(32), LVoucher(33), LVoucher(34), LVoucher(35), LVoucher(36)
                Inv_Rec.Code4 = SCode
                Inv_Rec.Name4 = SName

            Case LVoucher(9), LVoucher(10), LVoucher(11), LVoucher(12), LVoucher(13), LVoucher(14), LVoucher(15)
                Inv_Rec.Code5 = SCode
                Inv_Rec.Name5 = SName

            ' Slots 6 and 7, fed by entries 37 to 40, exist only in this sub. Find_Sum_Account
            ' ignores those notes.
            Case LVoucher(37), LVoucher(38)
                Inv_Rec.Code6 = SCode
                Inv_Rec.Name6 = SName
            Case LVoucher(39), LVoucher(40)
                Inv_Rec.Code7 = SCode
                Inv_Rec.Name7 = SName
        End Select
    End Sub
    '*************************************************************************
    Public Sub Find_Sum_Account( _
           ByRef Sum_Rec As Sum_Recs, _
           ByVal SCode As String, _
           ByVal SName As String, _
           ByVal Note As String _
          )
        ' Uses the same five groups as Find_Inv_Account, so a note matching LVoucher 37 to 40
        ' changes nothing in Sum_Rec.
        Select Case Note
            Case LVoucher(1), LVoucher(2), LVoucher(3), LVoucher(4), LVoucher(5), LVoucher(6), LVoucher(7), LVoucher(8)
                Sum_Rec.Code1 = SCode
                Sum_Rec.Name1 = SName
            Case LVoucher(23), LVoucher(24), LVoucher(25), LVoucher(26), LVoucher(27), LVoucher(28), LVoucher(29)
                Sum_Rec.Code2 = SCode
                Sum_Rec.Name2 = SName
            Case LVoucher(16), LVoucher(17), LVoucher(18), LVoucher(19), LVoucher(20), LVoucher(21), LVoucher(22)
                Sum_Rec.Code3 = SCode
                Sum_Rec.Name3 = SName
            Case LVoucher(30), LVoucher(31), LVoucher(32), LVoucher(33), LVoucher(34), LVoucher(35), LVoucher(36)
                Sum_Rec.Code4 = SCode
                Sum_Rec.Name4 = SName
            Case LVoucher(9), LVoucher(10), LVoucher(11), LVoucher(12), LVoucher(13), LVoucher(14), LVoucher(15)
                Sum_Rec.Code5 = SCode
                Sum_Rec.Name5 = SName
        End Select
    End Sub
    '*************************************************************************
    Public Sub Find_Hor_Account( _
           ByRef Hor_Rec As Hor_Recs, _
           ByVal SCode As String, _
           ByVal SName As String, _
           ByVal Note As String _
          )
        ' Each group here also accepts one extra entry: 62 for slot 1, 65 for slot 2, 64 for slot
        ' 3, 66 for slot 4 and 63 for slot 5.
        Select Case Note
            Case LVoucher(1), LVoucher(2), LVoucher(3), LVoucher(4), LVoucher(5), LVoucher(6), LVoucher(7), LVoucher(8), LVoucher(62)
                Hor_Rec.Code1 = SCode
                Hor_Rec.Name1 = SName
            Case LVoucher(23), LVoucher(24), LVoucher(25), LVoucher(26), LVoucher(27), LVoucher(28), LVoucher(29), LVoucher(65)
                Hor_Rec.Code2 = SCode
                Hor_Rec.Name2 = SName
            Case LVoucher(16), LVoucher(17), LVoucher(18), LVoucher(19), LVoucher(20), LVoucher(21), LVoucher(22), LVoucher(64)
                Hor_Rec.Code3 = SCode
                Hor_Rec.Name3 = SName
            Case LVoucher(30), LVoucher(31), LVoucher(32), LVoucher(33), LVoucher(34), LVoucher(35), LVoucher(36), LVoucher(66)
                Hor_Rec.Code4 = SCode
                Hor_Rec.Name4 = SName
            Case LVoucher(9), LVoucher(10), LVoucher(11), LVoucher(12), LVoucher(13), LVoucher(14), LVoucher(15), LVoucher(63)
                Hor_Rec.Code5 = SCode
                Hor_Rec.Name5 = SName
        End Select
    End Sub
    '*************************************************************************
    Private Sub Chk_Line(ByRef DG As DataGridView, ByRef X As Integer)
        ' If row X or column 13 does not exist, the check fails silently and no row is inserted.
        On Error Resume Next
        ' Or evaluates both comparisons. A cell that is either Nothing or an empty string counts
        ' as blank, and in the S3 and S4 layouts column 13 receives CardG_Status.
        If DG.Item(13, X).Value = Nothing Or DG.Item(13, X).Value = "" Then
            ' Inserting at X pushes the blank row and everything below it down by one. X itself is
            ' not changed, so it now points at the new row.
            DG.Rows.Insert(X)
        End If
    End Sub
    '*************************************************************************
End Module
