' Fills Windows Forms combo boxes and a list box with lookup values for invoice and document
' screens. Each database-backed sub clears its target controls, runs one or more SELECT statements
' through Read_To_DataSet into the shared DataSet DS, and copies one column per row into the
' controls. Each of those subs then ends with DS.Clear, which removes the rows from every table in
' DS but keeps the tables. Several subs fill two controls from the same rows, so equal indexes
' refer to the same record. Read_OperationType does not query the database; it builds its list
' from indexed entries of OperationType1 or OperationType2, chosen by the shared xLang value.
Imports ACCOUNT.MdlConnection
Imports ACCOUNT.Module01
Partial Module Module02

    Public Sub Read_FSalesMan(ByRef SalesMan As ComboBox, ByVal CodeInv As Integer)
        ' Group By on SalesMan returns each salesman name once for the given CodeInv. The integer
        ' is concatenated straight into the SQL, so it needs no quoting.
        Read_To_DataSet("SELECT [SalesMan] FROM [Stock_F] Where [CodeInv] = " & CodeInv & " Group By [SalesMan]", "Stock_F", DS)
        SalesMan.Items.Clear()
        For I = 0 To DS.Tables("Stock_F").Rows.Count - 1
            SalesMan.Items.Add(DS.Tables("Stock_F").Rows(I).Item("SalesMan").ToString)
        Next
        ' Empties the rows of the shared DS so that the next sub using it starts from nothing,
        ' while the table definitions stay in place.
        DS.Clear()
    End Sub

    Public Sub Read_Money(ByRef SMoney As ComboBox, ByRef SolM As ListBox)
        ' Loads ACC_Y ordered by Number and fills both controls in step, so item i of SMoney and
        ' item i of SolM come from the same row.
        Read_To_DataSet("SELECT * FROM [ACC_Y] Order By [Number]", "ACC_Y", DS)
        SMoney.Items.Clear()
        SolM.Items.Clear()
        For I = 0 To DS.Tables("ACC_Y").Rows.Count - 1
            SMoney.Items.Add(DS.Tables("ACC_Y").Rows(I).Item("Money").ToString)
            SolM.Items.Add(DS.Tables("ACC_Y").Rows(I).Item("SolM").ToString)
        Next
        DS.Clear()
    End Sub

    Public Sub Read_Type(ByRef SType As ComboBox, ByVal SCode As String)
        ' Any error from the query or from a missing table is skipped and execution moves to the
        ' next statement, so a failed lookup never raises to the caller.
        On Error Resume Next
        ' Single quotes in SCode are doubled so the code can sit inside the SQL string literal;
        ' for example A'1 becomes A''1.
        Read_To_DataSet("SELECT [Type1], [Type2], [GCode] FROM [Stock_A] Where [Code] = '" & Replace(SCode, "'", "''") & "'", "Stock_A", DS)
        SType.Items.Clear()
        ' Only the first matching row is used. Up to three non-empty values are added in the order
        ' Type1, Type2, GCode, and a code with no row leaves the combo empty.
        If DS.Tables("Stock_A").Rows.Count > 0 Then
            If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString <> "" Then
                SType.Items.Add(DS.Tables("Stock_A").Rows(0).Item("Type1").ToString)
            End If
            If DS.Tables("Stock_A").Rows(0).Item("Type2").ToString <> "" Then
                SType.Items.Add(DS.Tables("Stock_A").Rows(0).Item("Type2").ToString)
            End If
            If DS.Tables("Stock_A").Rows(0).Item("GCode").ToString <> "" Then
                SType.Items.Add(DS.Tables("Stock_A").Rows(0).Item("GCode").ToString)
            End If
        End If
        DS.Clear()
    End Sub

    Public Sub Read_SType(ByRef SType As ComboBox)
        On Error Resume Next
        ' Builds one list of distinct values drawn from the Type1, Type2 and GCode columns across
        ' the whole table. Type1 values are added as returned, and values from the later columns
        ' are merged in afterwards.
        Read_To_DataSet("SELECT [Type1] FROM [Stock_A] Group By [Type1]", "Stock_A", DS)
        SType.Items.Clear()
        For I = 0 To DS.Tables("Stock_A").Rows.Count - 1
            SType.Items.Add(DS.Tables("Stock_A").Rows(I).Item("Type1").ToString)
        Next
        Read_To_DataSet("SELECT [Type2] FROM [Stock_A] Group By [Type2]", "Stock_A", DS)
        For I = 0 To DS.Tables("Stock_A").Rows.Count - 1
            ' PassGo marks a value as new. The inner loop scans every item already in the combo
            ' and clears the flag on the first equal one. Example: if Type1 gives A and B and the
            ' Type2 query returns B and C, only C is added, giving A, B, C.
            PassGo = True
            For X = 0 To SType.Items.Count - 1
                If SType.Items.Item(X) = DS.Tables("Stock_A").Rows(I).Item("Type2").ToString Then
                    PassGo = False
                    Exit For
                End If
            Next
            If PassGo = True Then
                SType.Items.Add(DS.Tables("Stock_A").Rows(I).Item("Type2").ToString)
            End If
        Next
        ' This repeats the same linear duplicate check for GCode, so a value already taken from
        ' Type1 or Type2 is not added again.
        Read_To_DataSet("SELECT [GCode] FROM [Stock_A] Group By [GCode]", "Stock_A", DS)
        For I = 0 To DS.Tables("Stock_A").Rows.Count - 1
            PassGo = True
            For X = 0 To SType.Items.Count - 1
                If SType.Items.Item(X) = DS.Tables("Stock_A").Rows(I).Item("GCode").ToString Then
                    PassGo = False
                    Exit For
                End If
            Next
            If PassGo = True Then
                SType.Items.Add(DS.Tables("Stock_A").Rows(I).Item("GCode").ToString)
            End If
        Next
        DS.Clear()
    End Sub

    Public Sub Read_ContNoInv(ByRef ArNoInv As ComboBox, ByRef EnNoInv As ComboBox, ByRef CodeInv As ComboBox)
        On Error Resume Next
        ArNoInv.Items.Clear()
        ' Sorted is switched off so that items keep the NumK order of the query. Each of the three
        ' lists starts with a blank entry at index 0.
        ArNoInv.Sorted = False
        ArNoInv.Items.Add("")
        EnNoInv.Items.Clear()
        EnNoInv.Sorted = False
        EnNoInv.Items.Add("")
        CodeInv.Items.Clear()
        CodeInv.Sorted = False
        CodeInv.Items.Add("")
        ' Rows with Num 101 and an Amount between 51 and 52 inclusive feed ArNoInv.
        Read_To_DataSet("SELECT [NumDoc] FROM [ACC_T] Where [T_UUID] = '0' And [Amount] >= 51 And [Amount] <= 52 And [Num] = 101 Order By [NumK]", "ACC_T", DS)
        For Xr = 0 To DS.Tables("ACC_T").Rows.Count - 1
            ArNoInv.Items.Add(DS.Tables("ACC_T").Rows(Xr).Item("NumDoc").ToString)
        Next
        ' Rows with Num 102 feed EnNoInv and CodeInv together, so item i of each holds the NumDoc
        ' and Amount of the same row. The shared leading blank keeps this alignment.
        Read_To_DataSet("SELECT [NumDoc], [Amount] FROM [ACC_T] Where [T_UUID] = '0' And [Amount] >= 51 And [Amount] <= 52 And [Num] = 102 Order By [NumK]", "ACC_T", DS)
        For Xr = 0 To DS.Tables("ACC_T").Rows.Count - 1
            EnNoInv.Items.Add(DS.Tables("ACC_T").Rows(Xr).Item("NumDoc").ToString)
            CodeInv.Items.Add(DS.Tables("ACC_T").Rows(Xr).Item("Amount").ToString)
        Next
        DS.Clear()
    End Sub

    Public Sub Read_NoInv(ByRef ArNoInv As ComboBox, ByRef EnNoInv As ComboBox, ByVal CodeInv As Integer)
        On Error Resume Next
        ArNoInv.Items.Clear()
        ArNoInv.Sorted = False
        EnNoInv.Items.Clear()
        EnNoInv.Sorted = False
        ' Unlike Read_ContNoInv, no blank first entry is added, and Amount must equal CodeInv
        ' exactly. Num 101 rows go to ArNoInv and Num 102 rows go to EnNoInv, both in NumK order.
        Read_To_DataSet("SELECT [NumDoc] FROM [ACC_T] Where T_UUID = '0' And [Amount] = " & CodeInv & " And [Num] = 101 Order By [NumK]", "ACC_T", DS)
        For Xr = 0 To DS.Tables("ACC_T").Rows.Count - 1
            ArNoInv.Items.Add(DS.Tables("ACC_T").Rows(Xr).Item("NumDoc").ToString)
        Next
        Read_To_DataSet("SELECT [NumDoc] FROM [ACC_T] Where T_UUID = '0' And [Amount] = " & CodeInv & " And [Num] = 102 Order By [NumK]", "ACC_T", DS)
        For Xr = 0 To DS.Tables("ACC_T").Rows.Count - 1
            EnNoInv.Items.Add(DS.Tables("ACC_T").Rows(Xr).Item("NumDoc").ToString)
        Next
        DS.Clear()
    End Sub

    Public Sub Read_SNoInv(ByRef ACombo1 As ComboBox, ByRef ArNoInv As ComboBox, ByRef CodeInv As ComboBox, ByVal IsACCK As Byte)
        On Error Resume Next
        Dim SACCK As String = ""
        ACombo1.Items.Clear()
        ACombo1.Sorted = False
        ArNoInv.Items.Clear()
        ArNoInv.Sorted = False
        CodeInv.Items.Clear()
        CodeInv.Sorted = False
        ' IsACCK widens the Amount filter: 1 adds 44 to 45, 2 adds 51 to 52, and 3 adds both. Any
        ' other value keeps only the base ranges 0 to 6, 23 to 26 and 33 to 37. Example: with
        ' IsACCK = 2, Amount 52 passes but 44 does not.
        If IsACCK = 1 Then
            SACCK = " Or ([Amount] >= 44 And [Amount] <= 45)"
        ElseIf IsACCK = 2 Then
            SACCK = " Or ([Amount] >= 51 And [Amount] <= 52)"
        ElseIf IsACCK = 3 Then
            SACCK = " Or ([Amount] >= 44 And [Amount] <= 45) Or ([Amount] >= 51 And [Amount] <= 52)"
        End If
        ' Grouping on all three selected columns drops exact duplicate rows. Ordering by Amount
        ' and then NumK keeps the documents of one Amount together.
        Read_To_DataSet("SELECT [NumDoc], [Amount], [NumK] FROM [ACC_T] Where T_UUID = '0' And (([Amount] >= 0 And [Amount] <= 6) Or ([Amount] >= 23 And [Amount] <= 26) Or ([Amount] >= 33 And [Amount] <= 37)" & SACCK & ") And [Num] = 101 Group By [NumDoc], [Amount], [NumK] Order By [Amount], [NumK]", "ACC_T", DS)
        For Xr = 0 To DS.Tables("ACC_T").Rows.Count - 1
            ArNoInv.Items.Add(DS.Tables("ACC_T").Rows(Xr).Item("NumDoc").ToString)
        Next
        ' When xLang is 0, the Num 102 query is skipped. The loop below then reads the Num 101
        ' rows still held in DS, so ACombo1 receives the same NumDoc values as ArNoInv.
        If xLang <> 0 Then
            Read_To_DataSet("SELECT [NumDoc], [Amount], [NumK] FROM [ACC_T] Where T_UUID = '0' And (([Amount] >= 0 And [Amount] <= 6) Or ([Amount] >= 23 And [Amount] <= 26) Or ([Amount] >= 33 And [Amount] <= 37)" & SACCK & ") And [Num] = 102 Group By [NumDoc], [Amount], [NumK] Order By [Amount], [NumK]", "ACC_T", DS)
        End If
        ' ACombo1 and CodeInv are filled in step, so item i of CodeInv is the Amount of the
        ' document at item i of ACombo1.
        For Xr = 0 To DS.Tables("ACC_T").Rows.Count - 1
            ACombo1.Items.Add(DS.Tables("ACC_T").Rows(Xr).Item("NumDoc").ToString)
            CodeInv.Items.Add(DS.Tables("ACC_T").Rows(Xr).Item("Amount").ToString)
        Next
        DS.Clear()
    End Sub

    Public Sub Read_OperationType(ByRef Combo1 As ComboBox, ByVal SType As Integer)
        ' Each SType from 1 to 10 adds a fixed set of entries by index. Entries come from
        ' OperationType1 when xLang is 0 and from OperationType2 when xLang is 1. Any other SType
        ' or xLang leaves the combo empty after this Clear.
        Combo1.Items.Clear()
        'قيود اليومية
        If SType = 1 And xLang = 0 Then
            Combo1.Items.Add(OperationType1(14))
            Combo1.Items.Add(OperationType1(15))
            Combo1.Items.Add(OperationType1(16))
            Combo1.Items.Add(OperationType1(17))
            Combo1.Items.Add(OperationType1(18))
            Combo1.Items.Add(OperationType1(19))
            Combo1.Items.Add(OperationType1(20))
        ElseIf SType = 1 And xLang = 1 Then
            Combo1.Items.Add(OperationType2(14))
            Combo1.Items.Add(OperationType2(15))
            Combo1.Items.Add(OperationType2(16))
            Combo1.Items.Add(OperationType2(17))
            Combo1.Items.Add(OperationType2(18))
            Combo1.Items.Add(OperationType2(19))
            Combo1.Items.Add(OperationType2(20))
            'المخازن
        ElseIf SType = 2 And xLang = 0 Then
            Combo1.Items.Add(OperationType1(15))
            Combo1.Items.Add(OperationType1(17))
        ElseIf SType = 2 And xLang = 1 Then
            Combo1.Items.Add(OperationType2(15))
            Combo1.Items.Add(OperationType2(17))
            'الحسابات
        ElseIf SType = 3 And xLang = 0 Then
            Combo1.Items.Add(OperationType1(21))
            Combo1.Items.Add(OperationType1(22))
            Combo1.Items.Add(OperationType1(23))
            Combo1.Items.Add(OperationType1(24))
            Combo1.Items.Add(OperationType1(25))
        ElseIf SType = 3 And xLang = 1 Then
            Combo1.Items.Add(OperationType2(21))
            Combo1.Items.Add(OperationType2(22))
            Combo1.Items.Add(OperationType2(23))
            Combo1.Items.Add(OperationType2(24))
            Combo1.Items.Add(OperationType2(25))
            'الصناديق
        ElseIf SType = 4 And xLang = 0 Then
            Combo1.Items.Add(OperationType1(26))
            Combo1.Items.Add(OperationType1(27))
            Combo1.Items.Add(OperationType1(28))
            Combo1.Items.Add(OperationType1(29))
        ElseIf SType = 4 And xLang = 1 Then
            Combo1.Items.Add(OperationType2(26))
            Combo1.Items.Add(OperationType2(27))
            Combo1.Items.Add(OperationType2(28))
            Combo1.Items.Add(OperationType2(29))
            'العملات
        ElseIf SType = 5 And xLang = 0 Then
            Combo1.Items.Add(OperationType1(30))
            Combo1.Items.Add(OperationType1(31))
            Combo1.Items.Add(OperationType1(32))
        ElseIf SType = 5 And xLang = 1 Then
            Combo1.Items.Add(OperationType2(30))
            Combo1.Items.Add(OperationType2(31))
            Combo1.Items.Add(OperationType2(32))
            'الشراء
        ElseIf SType = 6 And xLang = 0 Then
            ' Entries 14 to 17 are followed by 21 to 25; the last five match the SType 3 set.
            Combo1.Items.Add(OperationType1(14))
            Combo1.Items.Add(OperationType1(15))
            Combo1.Items.Add(OperationType1(16))
            Combo1.Items.Add(OperationType1(17))
            Combo1.Items.Add(OperationType1(21))
            Combo1.Items.Add(OperationType1(22))
            Combo1.Items.Add(OperationType1(23))
            Combo1.Items.Add(OperationType1(24))
            Combo1.Items.Add(OperationType1(25))
        ElseIf SType = 6 And xLang = 1 Then
            Combo1.Items.Add(OperationType2(14))
            Combo1.Items.Add(OperationType2(15))
            Combo1.Items.Add(OperationType2(16))
            Combo1.Items.Add(OperationType2(17))
            Combo1.Items.Add(OperationType2(21))
            Combo1.Items.Add(OperationType2(22))
            Combo1.Items.Add(OperationType2(23))
            Combo1.Items.Add(OperationType2(24))
            Combo1.Items.Add(OperationType2(25))
            'البيع
        ElseIf SType = 7 And xLang = 0 Then
            ' Entry 33 is placed second, between 14 and 15. As a result, entries 15 to 17 sit one
            ' index higher in the combo than in the SType 1 list; for example, 15 is at index 2
            ' instead of 1.
            Combo1.Items.Add(OperationType1(14))
            Combo1.Items.Add(OperationType1(33))
            Combo1.Items.Add(OperationType1(15))
            Combo1.Items.Add(OperationType1(16))
            Combo1.Items.Add(OperationType1(17))
        ElseIf SType = 7 And xLang = 1 Then
            Combo1.Items.Add(OperationType2(14))
            Combo1.Items.Add(OperationType2(33))
            Combo1.Items.Add(OperationType2(15))
            Combo1.Items.Add(OperationType2(16))
            Combo1.Items.Add(OperationType2(17))
            'عروض الاسعار
        ElseIf SType = 8 And xLang = 0 Then
            ' Indexes 6 to 12 appear only in this case, and index 13 is used by no case.
            Combo1.Items.Add(OperationType1(6))
            Combo1.Items.Add(OperationType1(7))
            Combo1.Items.Add(OperationType1(8))
            Combo1.Items.Add(OperationType1(9))
            Combo1.Items.Add(OperationType1(10))
            Combo1.Items.Add(OperationType1(11))
            Combo1.Items.Add(OperationType1(12))
        ElseIf SType = 8 And xLang = 1 Then
            Combo1.Items.Add(OperationType2(6))
            Combo1.Items.Add(OperationType2(7))
            Combo1.Items.Add(OperationType2(8))
            Combo1.Items.Add(OperationType2(9))
            Combo1.Items.Add(OperationType2(10))
            Combo1.Items.Add(OperationType2(11))
            Combo1.Items.Add(OperationType2(12))
            'التسوية
        ElseIf SType = 9 And xLang = 0 Then
            Combo1.Items.Add(OperationType1(1))
            Combo1.Items.Add(OperationType1(2))
            Combo1.Items.Add(OperationType1(3))
            Combo1.Items.Add(OperationType1(4))
            Combo1.Items.Add(OperationType1(5))
        ElseIf SType = 9 And xLang = 1 Then
            Combo1.Items.Add(OperationType2(1))
            Combo1.Items.Add(OperationType2(2))
            Combo1.Items.Add(OperationType2(3))
            Combo1.Items.Add(OperationType2(4))
            Combo1.Items.Add(OperationType2(5))
            'تحويل
        ElseIf SType = 10 And xLang = 0 Then
            ' The last case offers only entries 14 and 15, so a selection here can only be at
            ' index 0 or 1.
            Combo1.Items.Add(OperationType1(14))
            Combo1.Items.Add(OperationType1(15))
        ElseIf SType = 10 And xLang = 1 Then
            Combo1.Items.Add(OperationType2(14))
            Combo1.Items.Add(OperationType2(15))
        End If
    End Sub

End Module
