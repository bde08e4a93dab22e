' Loads caption text from five POS database tables (Models, Invoices, Constants, Additionals,
' Voucher) into module-level string arrays, one array for each table and Number value. Each Read_
' method first checks whether its target array already has a non-empty first element and returns
' early if so, so the database is queried only while that array is unset, empty or starts with an
' empty string. Otherwise it fetches the rows for that Number through Read_From_POS_To_DataSet
' into the shared DataPOSSet under the name "Translate". It collects one Note column per row in a
' hidden ListBox, copies them into a new array and clears DataPOSSet before storing the array, so
' every call empties that shared DataSet.
Partial Module MdlConnection

    Public Sub Read_TModels(Index As Integer)
        ' With On Error Resume Next, reading element 0 of an array that is Nothing or has no
        ' elements raises an error that is skipped, so control falls to the next line and the load
        ' goes ahead instead of exiting.
        On Error Resume Next
        ' The ListBox is never shown; it only gathers the strings so their count is known before
        ' the array is sized.
        Dim xTList As New ListBox
        ' Only Index 1 to 10 has a slot here; any other Index matches no branch, still runs the
        ' query below, and the rows are dropped because no assignment branch matches either.
        If Index = 1 Then
            If Not TModels01(0) = "" Then Exit Sub
        ElseIf Index = 2 Then
            If Not TModels02(0) = "" Then Exit Sub
        ElseIf Index = 3 Then
            If Not TModels03(0) = "" Then Exit Sub
        ElseIf Index = 4 Then
            If Not TModels04(0) = "" Then Exit Sub
        ElseIf Index = 5 Then
            If Not TModels05(0) = "" Then Exit Sub
        ElseIf Index = 6 Then
            If Not TModels06(0) = "" Then Exit Sub
        ElseIf Index = 7 Then
            If Not TModels07(0) = "" Then Exit Sub
        ElseIf Index = 8 Then
            If Not TModels08(0) = "" Then Exit Sub
        ElseIf Index = 9 Then
            If Not TModels09(0) = "" Then Exit Sub
        ElseIf Index = 10 Then
            If Not TModels10(0) = "" Then Exit Sub
        End If
        ' Index is concatenated into the SQL, so Index 3 gives "... Where [Number] = 3 Order By
        ' [NumP]"; the NumP ordering decides which caption lands at each array position.
        Read_From_POS_To_DataSet("Select * From [Models] Where [Number] = " & Index & " Order By [NumP]", "Translate", DataPOSSet)
        With DataPOSSet.Tables("Translate")
            For xI = 0 To .Rows.Count - 1
                ' The column read is "Note" followed by the current xLang value, so the value of
                ' xLang at load time decides which column fills the array; ToString turns a DBNull
                ' cell into an empty string.
                xTList.Items.Add(.Rows(xI)("Note" & xLang).ToString)
            Next
        End With
        ' The upper bound is Count - 1, so three rows give A_Text(2) with three slots, while zero
        ' rows give A_Text(-1), an empty array whose element 0 then errors in the check above, so
        ' every later call queries again.
        Dim A_Text(xTList.Items.Count - 1) As String
        ' Clearing empties every table in the shared DataPOSSet before the next fill by any Read_
        ' method; the strings survive because the ListBox still holds them for CopyTo.
        DataPOSSet.Clear()
        xTList.Items.CopyTo(A_Text, 0)
        ' The new array replaces the reference in the slot; code that kept the previous array
        ' still sees its old contents.
        If Index = 1 Then
            TModels01 = A_Text
        ElseIf Index = 2 Then
            TModels02 = A_Text
        ElseIf Index = 3 Then
            TModels03 = A_Text
        ElseIf Index = 4 Then
            TModels04 = A_Text
        ElseIf Index = 5 Then
            TModels05 = A_Text
        ElseIf Index = 6 Then
            TModels06 = A_Text
        ElseIf Index = 7 Then
            TModels07 = A_Text
        ElseIf Index = 8 Then
            TModels08 = A_Text
        ElseIf Index = 9 Then
            TModels09 = A_Text
        ElseIf Index = 10 Then
            TModels10 = A_Text
        End If
    End Sub
    ''' <summary>
    ''' Same load-once pattern as Read_TModels, against the Invoices table with slots for Index 1 to
    ''' 12.
    ''' </summary>
    Public Sub Read_TInvoices(Index As Integer)
        On Error Resume Next
        Dim xTList As New ListBox
        If Index = 1 Then
            If Not TInvoices01(0) = "" Then Exit Sub
        ElseIf Index = 2 Then
            If Not TInvoices02(0) = "" Then Exit Sub
        ElseIf Index = 3 Then
            If Not TInvoices03(0) = "" Then Exit Sub
        ElseIf Index = 4 Then
            If Not TInvoices04(0) = "" Then Exit Sub
        ElseIf Index = 5 Then
            If Not TInvoices05(0) = "" Then Exit Sub
        ElseIf Index = 6 Then
            If Not TInvoices06(0) = "" Then Exit Sub
        ElseIf Index = 7 Then
            If Not TInvoices07(0) = "" Then Exit Sub
        ElseIf Index = 8 Then
            If Not TInvoices08(0) = "" Then Exit Sub
        ElseIf Index = 9 Then
            If Not TInvoices09(0) = "" Then Exit Sub
        ElseIf Index = 10 Then
            If Not TInvoices10(0) = "" Then Exit Sub
        ElseIf Index = 11 Then
            If Not TInvoices11(0) = "" Then Exit Sub
        ElseIf Index = 12 Then
            If Not TInvoices12(0) = "" Then Exit Sub
        End If
        ' An Index outside 1 to 12 still queries Invoices but stores nothing, since neither If
        ' chain has a branch for it.
        Read_From_POS_To_DataSet("Select * From [Invoices] Where [Number] = " & Index & " Order By [NumP]", "Translate", DataPOSSet)
        With DataPOSSet.Tables("Translate")
            For xI = 0 To .Rows.Count - 1
                xTList.Items.Add(.Rows(xI)("Note" & xLang).ToString)
            Next
        End With
        ' Each call builds a new array sized to the current row count, so rows added to the table
        ' later are only picked up if the slot was unset or empty when this runs.
        Dim A_Text(xTList.Items.Count - 1) As String
        DataPOSSet.Clear()
        xTList.Items.CopyTo(A_Text, 0)
        If Index = 1 Then
            TInvoices01 = A_Text
        ElseIf Index = 2 Then
            TInvoices02 = A_Text
        ElseIf Index = 3 Then
            TInvoices03 = A_Text
        ElseIf Index = 4 Then
            TInvoices04 = A_Text
        ElseIf Index = 5 Then
            TInvoices05 = A_Text
        ElseIf Index = 6 Then
            TInvoices06 = A_Text
        ElseIf Index = 7 Then
            TInvoices07 = A_Text
        ElseIf Index = 8 Then
            TInvoices08 = A_Text
        ElseIf Index = 9 Then
            TInvoices09 = A_Text
        ElseIf Index = 10 Then
            TInvoices10 = A_Text
        ElseIf Index = 11 Then
            TInvoices11 = A_Text
        ElseIf Index = 12 Then
            TInvoices12 = A_Text
        End If
    End Sub
    ''' <summary>
    ''' Constants version with seven slots; Index 8 and above fall through both If chains after
    ''' running the query.
    ''' </summary>
    Public Sub Read_TConstants(Index As Integer)
        On Error Resume Next
        Dim xTList As New ListBox
        If Index = 1 Then
            If Not TConstants01(0) = "" Then Exit Sub
        ElseIf Index = 2 Then
            If Not TConstants02(0) = "" Then Exit Sub
        ElseIf Index = 3 Then
            If Not TConstants03(0) = "" Then Exit Sub
        ElseIf Index = 4 Then
            If Not TConstants04(0) = "" Then Exit Sub
        ElseIf Index = 5 Then
            If Not TConstants05(0) = "" Then Exit Sub
        ElseIf Index = 6 Then
            If Not TConstants06(0) = "" Then Exit Sub
        ElseIf Index = 7 Then
            If Not TConstants07(0) = "" Then Exit Sub
        End If
        Read_From_POS_To_DataSet("Select * From [Constants] Where [Number] = " & Index & " Order By [NumP]", "Translate", DataPOSSet)
        With DataPOSSet.Tables("Translate")
            For xI = 0 To .Rows.Count - 1
                xTList.Items.Add(.Rows(xI)("Note" & xLang).ToString)
            Next
        End With
        ' With seven matching rows this is A_Text(6); the size comes from the ListBox count, not
        ' from the slot's previous length.
        Dim A_Text(xTList.Items.Count - 1) As String
        DataPOSSet.Clear()
        xTList.Items.CopyTo(A_Text, 0)
        If Index = 1 Then
            TConstants01 = A_Text
        ElseIf Index = 2 Then
            TConstants02 = A_Text
        ElseIf Index = 3 Then
            TConstants03 = A_Text
        ElseIf Index = 4 Then
            TConstants04 = A_Text
        ElseIf Index = 5 Then
            TConstants05 = A_Text
        ElseIf Index = 6 Then
            TConstants06 = A_Text
        ElseIf Index = 7 Then
            TConstants07 = A_Text
        End If
    End Sub
    ''' <summary>
    ''' Additionals version with eighteen slots, the largest group; it reads the table named
    ''' Additionals into the arrays named TAdditional01 to TAdditional18.
    ''' </summary>
    Public Sub Read_TAdditional(Index As Integer)
        On Error Resume Next
        Dim xTList As New ListBox
        If Index = 1 Then
            If Not TAdditional01(0) = "" Then Exit Sub
        ElseIf Index = 2 Then
            If Not TAdditional02(0) = "" Then Exit Sub
        ElseIf Index = 3 Then
            If Not TAdditional03(0) = "" Then Exit Sub
        ElseIf Index = 4 Then
            If Not TAdditional04(0) = "" Then Exit Sub
        ElseIf Index = 5 Then
            If Not TAdditional05(0) = "" Then Exit Sub
        ElseIf Index = 6 Then
            If Not TAdditional06(0) = "" Then Exit Sub
        ElseIf Index = 7 Then
            If Not TAdditional07(0) = "" Then Exit Sub
        ElseIf Index = 8 Then
            If Not TAdditional08(0) = "" Then Exit Sub
        ElseIf Index = 9 Then
            If Not TAdditional09(0) = "" Then Exit Sub
        ElseIf Index = 10 Then
            If Not TAdditional10(0) = "" Then Exit Sub
        ElseIf Index = 11 Then
            If Not TAdditional11(0) = "" Then Exit Sub
        ElseIf Index = 12 Then
            If Not TAdditional12(0) = "" Then Exit Sub
        ElseIf Index = 13 Then
            If Not TAdditional13(0) = "" Then Exit Sub
        ElseIf Index = 14 Then
            If Not TAdditional14(0) = "" Then Exit Sub
        ElseIf Index = 15 Then
            If Not TAdditional15(0) = "" Then Exit Sub
        ElseIf Index = 16 Then
            If Not TAdditional16(0) = "" Then Exit Sub
        ElseIf Index = 17 Then
            If Not TAdditional17(0) = "" Then Exit Sub
        ElseIf Index = 18 Then
            If Not TAdditional18(0) = "" Then Exit Sub
        End If
        ' Index 18 reads the rows where Number = 18; Index 19 reads its rows too but keeps
        ' nothing.
        Read_From_POS_To_DataSet("Select * From [Additionals] Where [Number] = " & Index & " Order By [NumP]", "Translate", DataPOSSet)
        With DataPOSSet.Tables("Translate")
            For xI = 0 To .Rows.Count - 1
                xTList.Items.Add(.Rows(xI)("Note" & xLang).ToString)
            Next
        End With
        ' An empty table for this Number leaves the slot as an empty array, so the guard above
        ' never exits early and each later call repeats the query.
        Dim A_Text(xTList.Items.Count - 1) As String
        DataPOSSet.Clear()
        xTList.Items.CopyTo(A_Text, 0)
        If Index = 1 Then
            TAdditional01 = A_Text
        ElseIf Index = 2 Then
            TAdditional02 = A_Text
        ElseIf Index = 3 Then
            TAdditional03 = A_Text
        ElseIf Index = 4 Then
            TAdditional04 = A_Text
        ElseIf Index = 5 Then
            TAdditional05 = A_Text
        ElseIf Index = 6 Then
            TAdditional06 = A_Text
        ElseIf Index = 7 Then
            TAdditional07 = A_Text
        ElseIf Index = 8 Then
            TAdditional08 = A_Text
        ElseIf Index = 9 Then
            TAdditional09 = A_Text
        ElseIf Index = 10 Then
            TAdditional10 = A_Text
        ElseIf Index = 11 Then
            TAdditional11 = A_Text
        ElseIf Index = 12 Then
            TAdditional12 = A_Text
        ElseIf Index = 13 Then
            TAdditional13 = A_Text
        ElseIf Index = 14 Then
            TAdditional14 = A_Text
        ElseIf Index = 15 Then
            TAdditional15 = A_Text
        ElseIf Index = 16 Then
            TAdditional16 = A_Text
        ElseIf Index = 17 Then
            TAdditional17 = A_Text
        ElseIf Index = 18 Then
            TAdditional18 = A_Text
        End If
    End Sub
    ''' <summary>
    ''' Voucher version with eight slots, read from the table named Voucher.
    ''' </summary>
    Public Sub Read_TVoucher(Index As Integer)
        On Error Resume Next
        Dim xTList As New ListBox
        If Index = 1 Then
            If Not TVoucher01(0) = "" Then Exit Sub
        ElseIf Index = 2 Then
            If Not TVoucher02(0) = "" Then Exit Sub
        ElseIf Index = 3 Then
            If Not TVoucher03(0) = "" Then Exit Sub
        ElseIf Index = 4 Then
            If Not TVoucher04(0) = "" Then Exit Sub
        ElseIf Index = 5 Then
            If Not TVoucher05(0) = "" Then Exit Sub
        ElseIf Index = 6 Then
            If Not TVoucher06(0) = "" Then Exit Sub
        ElseIf Index = 7 Then
            If Not TVoucher07(0) = "" Then Exit Sub
        ElseIf Index = 8 Then
            If Not TVoucher08(0) = "" Then Exit Sub
        End If
        ' Filling "Translate" again relies on the Clear done by whichever Read_ method ran before.
        Read_From_POS_To_DataSet("Select * From [Voucher] Where [Number] = " & Index & " Order By [NumP]", "Translate", DataPOSSet)
        With DataPOSSet.Tables("Translate")
            For xI = 0 To .Rows.Count - 1
                xTList.Items.Add(.Rows(xI)("Note" & xLang).ToString)
            Next
        End With
        Dim A_Text(xTList.Items.Count - 1) As String
        DataPOSSet.Clear()
        ' If the lowest NumP row has an empty or DBNull Note cell, element 0 is an empty string,
        ' so the guard never exits early and each call reloads this set.
        xTList.Items.CopyTo(A_Text, 0)
        If Index = 1 Then
            TVoucher01 = A_Text
        ElseIf Index = 2 Then
            TVoucher02 = A_Text
        ElseIf Index = 3 Then
            TVoucher03 = A_Text
        ElseIf Index = 4 Then
            TVoucher04 = A_Text
        ElseIf Index = 5 Then
            TVoucher05 = A_Text
        ElseIf Index = 6 Then
            TVoucher06 = A_Text
        ElseIf Index = 7 Then
            TVoucher07 = A_Text
        ElseIf Index = 8 Then
            TVoucher08 = A_Text
        End If
    End Sub
End Module
