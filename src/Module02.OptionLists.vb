' Fills two checked list boxes and a combo box with operation names, choosing which names appear
' from the Index argument, the current user's permission flags in Users_CheckL and Users_EmpChk,
' and the language switch xLang. Names come either from the OperationType1 and OperationType2
' arrays or from the NumDoc column of ACC_T rows that Read_To_DataSet loads into the shared DS
' data set, read as pairs of consecutive rows with Num 101 and 102. For every operation shown,
' List2 and NoInv each get one entry, while List1 gets it only when the matching permission flag
' is set, so List1 holds the permitted subset. xLang decides which text of a pair goes to List1
' and NoInv and which goes to List2. The routine ends by clearing DS and selecting the first entry
' of both list boxes.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports CrystalDecisions.Shared
Imports System.Drawing.Printing
Imports CrystalDecisions.CrystalReports.Engine

Partial Module Module02
    ''-----------LIST1 Function اضافة الخيارات ------------------
    Public Sub Add_List1(ByRef List1 As System.Windows.Forms.CheckedListBox, ByRef List2 As System.Windows.Forms.CheckedListBox, ByRef NoInv As System.Windows.Forms.ComboBox, ByVal Index As Integer)
        ' Any failing statement is skipped and execution carries on with the next one, so a
        ' partial fill never raises to the caller. Examples are reading Rows(I + 1) past the last
        ' row, or selecting index 0 in an empty list.
        On Error Resume Next
        Dim U As Integer = 0

        ' Clearing first makes each call rebuild the three controls from scratch, so calling again
        ' with another Index replaces the entries rather than appending to them.
        List1.Items.Clear()
        List2.Items.Clear()
        NoInv.Items.Clear()
        ' Sorting is turned off so items stay in the order added. This keeps List2 and NoInv
        ' position for position on the same operation, which an alphabetical sort of either
        ' control would break.
        NoInv.Sorted = False
        List1.Sorted = False
        List2.Sorted = False
        '-------------تسجيل الايرادات والتحصيل
        If Index = 1 Then
            ' Fixed entry 0 appears only for Index 1. With the permission set, both texts go into
            ' the lists checked; without it, List1 gets nothing and List2 gets the item unchecked.
            ' NoInv gets the entry in both cases, in the same language List1 would use.
            If Users_CheckL(21) And xLang = 0 Then
                List1.Items.Add(OperationType1(0), True)
                List2.Items.Add(OperationType2(0), True)
                NoInv.Items.Add(OperationType1(0))
            ElseIf Users_CheckL(21) And xLang = 1 Then

                List1.Items.Add(OperationType2(0), True)
                List2.Items.Add(OperationType1(0), True)
                NoInv.Items.Add(OperationType2(0))
            ElseIf Users_CheckL(21) = False And xLang = 0 Then
                ' When the flag is off List1 receives nothing, so a List1 position matches a List2
                ' or NoInv position only while every earlier entry was permitted.
                List2.Items.Add(OperationType2(0), False)
                NoInv.Items.Add(OperationType1(0))
            ElseIf Users_CheckL(21) = False And xLang = 1 Then
                List2.Items.Add(OperationType1(0), False)
                NoInv.Items.Add(OperationType2(0))
            End If
            ' Rows are filtered to T_UUID '0', Num 101 to 102 and this group's Amount range.
            ' Ordering by Amount, NumK and Num keeps the two rows of one operation next to each
            ' other with Num 101 first, provided every Amount and NumK has one row of each.
            Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And [Amount] >= 39 And [Amount] <= 43 And [Num] >= 101 And [Num] <= 102 Order By [Amount], [NumK], [Num]", "ACC_T", DS)
            For I = 0 To DS.Tables("ACC_T").Rows.Count - 1 Step 1
                ' xLang 0 puts the Num 101 text (row I) in List1 and NoInv and the Num 102 text
                ' (row I + 1) in List2; xLang 1 swaps the two rows. Any other xLang value matches
                ' no branch and adds nothing for the pair.
                If Users_CheckL(31) And xLang = 0 Then
                    List1.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString, True)
                    List2.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString, True)
                    NoInv.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString)
                ElseIf Users_CheckL(31) And xLang = 1 Then
                    List1.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString, True)
                    List2.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString, True)
                    NoInv.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString)
                ElseIf Users_CheckL(31) = False And xLang = 0 Then
                    ' In this group, List2 items are added checked even when the permission flag
                    ' is off, whereas the fixed entries above add the unpermitted item unchecked.
                    List2.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString, True)
                    NoInv.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString)
                ElseIf Users_CheckL(31) = False And xLang = 1 Then
                    List2.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString, True)
                    NoInv.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString)
                End If
                ' Steps past the pair's second row. Without it, the next pass would pair row I + 1
                ' with the first row of the following operation.
                I += 1
            Next
            ' Uses the same pair layout as the previous group, for Amount 44 to 50, controlled by
            ' Users_CheckL(41).
            Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And [Amount] >= 44 And [Amount] <= 50 And [Num] >= 101 And [Num] <= 102 Order By [Amount], [NumK], [Num]", "ACC_T", DS)
            For I = 0 To DS.Tables("ACC_T").Rows.Count - 1 Step 1
                If Users_CheckL(41) And xLang = 0 Then
                    List1.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString, True)
                    List2.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString, True)
                    NoInv.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString)
                ElseIf Users_CheckL(41) And xLang = 1 Then
                    List1.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString, True)
                    List2.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString, True)
                    NoInv.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString)
                ElseIf Users_CheckL(41) = False And xLang = 0 Then
                    List2.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString, True)
                    NoInv.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString)
                ElseIf Users_CheckL(41) = False And xLang = 1 Then
                    List2.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString, True)
                    NoInv.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString)
                End If
                I += 1
            Next
        End If
        '-------------مرتجع وبيع المنتجات التامة
        '------------------------ تسجيل المدخرات
        '-------------------------المردود
        If Index = 1 Or Index = 2 Or Index = 3 Or Index = 4 Then
            ' This group runs for Index 1 to 4 and covers Amount 0 to 8. Each pair's branch is
            ' chosen by its Amount and then by a permission flag and xLang, and some Amounts are
            ' further limited by Index.
            Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And [Amount] >= 0 And [Amount] <= 8 And [Num] >= 101 And [Num] <= 102 Order By [Amount], [NumK], [Num]", "ACC_T", DS)
            For I = 0 To DS.Tables("ACC_T").Rows.Count - 1 Step 1
                ' Val reads the leading number of the Amount text. Text that does not start with a
                ' number gives 0, which lands in the U = 0 branches.
                U = Val(DS.Tables("ACC_T").Rows(I)("Amount").ToString)
                ' Amount 0 and 2 follow Users_CheckL(51) and show only for Index 1, 2 and 4.
                ' Because the ElseIf chain has already picked this branch, Index 3 adds nothing
                ' for the pair rather than falling through to a later branch.
                If Users_CheckL(51) And xLang = 0 And (U = 0 Or U = 2) Then
                    If Index = 1 Or Index = 2 Or Index = 4 Then
                        List1.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString, True)
                        List2.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString, True)
                        NoInv.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString)
                    End If
                ElseIf Users_CheckL(51) And xLang = 1 And (U = 0 Or U = 2) Then
                    If Index = 1 Or Index = 2 Or Index = 4 Then
                        List1.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString, True)
                        List2.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString, True)
                        NoInv.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString)
                    End If
                ElseIf Users_CheckL(51) = False And xLang = 0 And (U = 0 Or U = 2) Then
                    If Index = 1 Or Index = 2 Or Index = 4 Then
                        ' An unpermitted Amount 0 or 2 pair goes into List2 unchecked, so it is
                        ' listed but starts unticked.
                        List2.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString, False)
                        NoInv.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString)
                    End If
                ElseIf Users_CheckL(51) = False And xLang = 1 And (U = 0 Or U = 2) Then
                    If Index = 1 Or Index = 2 Or Index = 4 Then
                        List2.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString, False)
                        NoInv.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString)
                    End If

                ElseIf Users_CheckL(61) And xLang = 0 And (U = 1 Or U = 3) Then
                    ' Amount 1 and 3 follow Users_CheckL(61) and show for every Index that reaches
                    ' this loop, with no inner Index test.
                    List1.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString, True)
                    List2.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString, True)
                    NoInv.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString)
                ElseIf Users_CheckL(61) And xLang = 1 And (U = 1 Or U = 3) Then
                    List1.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString, True)
                    List2.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString, True)
                    NoInv.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString)
                ElseIf Users_CheckL(61) = False And xLang = 0 And (U = 1 Or U = 3) Then
                    List2.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString, False)
                    NoInv.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString)
                ElseIf Users_CheckL(61) = False And xLang = 1 And (U = 1 Or U = 3) Then
                    List2.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString, False)
                    NoInv.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString)

                ElseIf Users_CheckL(71) And xLang = 0 And U = 4 Then
                    ' Amount 4 shows only for Index 1 and 2. Example: with Index 3 and Amount 4, U
                    ' is 4, one of the four Users_CheckL(71) branches is taken, the inner test
                    ' fails, and the pair is left out of all three controls.
                    If Index = 1 Or Index = 2 Then
                        List1.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString, True)
                        List2.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString, True)
                        NoInv.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString)
                    End If
                ElseIf Users_CheckL(71) And xLang = 1 And U = 4 Then
                    If Index = 1 Or Index = 2 Then
                        List1.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString, True)
                        List2.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString, True)
                        NoInv.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString)
                    End If
                ElseIf Users_CheckL(71) = False And xLang = 0 And U = 4 Then
                    If Index = 1 Or Index = 2 Then
                        List2.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString, False)
                        NoInv.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString)
                    End If
                ElseIf Users_CheckL(71) = False And xLang = 1 And U = 4 Then
                    If Index = 1 Or Index = 2 Then
                        List2.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString, False)
                        NoInv.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString)
                    End If
                ElseIf Users_CheckL(71) And xLang = 0 And (U = 5 Or U = 6) Then
                    ' Amount 5 and 6 also follow Users_CheckL(71) but are shown for every Index
                    ' except 4, so Index 3 keeps them while dropping Amount 4.
                    If Index <> 4 Then
                        List1.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString, True)
                        List2.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString, True)
                        NoInv.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString)
                    End If
                ElseIf Users_CheckL(71) And xLang = 1 And (U = 5 Or U = 6) Then
                    If Index <> 4 Then
                        List1.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString, True)
                        List2.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString, True)
                        NoInv.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString)
                    End If
                ElseIf Users_CheckL(71) = False And xLang = 0 And (U = 5 Or U = 6) Then
                    If Index <> 4 Then
                        List2.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString, False)
                        NoInv.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString)
                    End If
                ElseIf Users_CheckL(71) = False And xLang = 1 And (U = 5 Or U = 6) Then
                    If Index <> 4 Then
                        List2.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString, False)
                        NoInv.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString)
                    End If

                ElseIf Users_CheckL(101) And xLang = 0 And (U = 7 Or U = 8) Then
                    ' Amount 7 and 8 follow Users_CheckL(101) and are shown for every Index from 1
                    ' to 4.
                    List1.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString, True)
                    List2.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString, True)
                    NoInv.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString)
                ElseIf Users_CheckL(101) And xLang = 1 And (U = 7 Or U = 8) Then
                    List1.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString, True)
                    List2.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString, True)
                    NoInv.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString)
                ElseIf Users_CheckL(101) = False And xLang = 0 And (U = 7 Or U = 8) Then
                    List2.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString, False)
                    NoInv.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString)
                ElseIf Users_CheckL(101) = False And xLang = 1 And (U = 7 Or U = 8) Then
                    List2.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString, False)
                    NoInv.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString)

                End If
                ' Advances past the pair's second row as in the earlier loops; U is never read
                ' from that row.
                I += 1
            Next
        End If
        '----------------------------------تسجيل المشتريات------------
        ''    '------------------تسجيل مخزون المواد الاولية
        If Index = 1 Or Index = 2 Then
            ' Fixed entry 13 is added for Index 1 and 2 under Users_CheckL(51), the flag that also
            ' governs Amount 0 and 2 above. It uses the same checked and unchecked rules as entry
            ' 0.
            If Users_CheckL(51) And xLang = 0 Then
                List1.Items.Add(OperationType1(13), True)
                List2.Items.Add(OperationType2(13), True)
                NoInv.Items.Add(OperationType1(13))
            ElseIf Users_CheckL(51) And xLang = 1 Then
                List1.Items.Add(OperationType2(13), True)
                List2.Items.Add(OperationType1(13), True)
                NoInv.Items.Add(OperationType2(13))
            ElseIf Users_CheckL(51) = False And xLang = 0 Then
                List2.Items.Add(OperationType2(13), False)
                NoInv.Items.Add(OperationType1(13))
            ElseIf Users_CheckL(51) = False And xLang = 1 Then
                List2.Items.Add(OperationType1(13), False)
                NoInv.Items.Add(OperationType2(13))
            End If

            '----------------مرتجع مبيعات المواد
            Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And [Amount] >= 16 And [Amount] <= 17 And [Num] >= 101 And [Num] <= 102 Order By [Amount], [NumK], [Num]", "ACC_T", DS)
            For I = 0 To DS.Tables("ACC_T").Rows.Count - 1 Step 1
                If Users_CheckL(81) And xLang = 0 Then
                    List1.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString, True)
                    List2.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString, True)
                    NoInv.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString)
                ElseIf Users_CheckL(81) And xLang = 1 Then
                    List1.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString, True)
                    List2.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString, True)
                    NoInv.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString)
                ElseIf Users_CheckL(81) = False And xLang = 0 Then
                    List2.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString, True)
                    NoInv.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString)
                ElseIf Users_CheckL(81) = False And xLang = 1 Then
                    List2.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString, True)
                    NoInv.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString)
                End If
                I += 1
            Next
        End If
        If Index = 2 Then
            ' Index 2 alone also gets Amount 18 under Users_CheckL(81), and Amount 20 to 22 under
            ' Users_CheckL(91), both in the same pair layout.
            Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And [Amount] = 18 And [Num] >= 101 And [Num] <= 102 Order By [Amount], [NumK], [Num]", "ACC_T", DS)
            For I = 0 To DS.Tables("ACC_T").Rows.Count - 1 Step 1
                If Users_CheckL(81) And xLang = 0 Then
                    List1.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString, True)
                    List2.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString, True)
                    NoInv.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString)
                ElseIf Users_CheckL(81) And xLang = 1 Then
                    List1.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString, True)
                    List2.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString, True)
                    NoInv.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString)
                ElseIf Users_CheckL(81) = False And xLang = 0 Then
                    List2.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString, True)
                    NoInv.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString)
                ElseIf Users_CheckL(81) = False And xLang = 1 Then
                    List2.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString, True)
                    NoInv.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString)
                End If
                I += 1
            Next
            Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And [Amount] >= 20 And [Amount] <= 22 And [Num] >= 101 And [Num] <= 102 Order By [Amount], [NumK], [Num]", "ACC_T", DS)
            For I = 0 To DS.Tables("ACC_T").Rows.Count - 1 Step 1
                If Users_CheckL(91) And xLang = 0 Then
                    List1.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString, True)
                    List2.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString, True)
                    NoInv.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString)
                ElseIf Users_CheckL(91) And xLang = 1 Then
                    List1.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString, True)
                    List2.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString, True)
                    NoInv.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString)
                ElseIf Users_CheckL(91) = False And xLang = 0 Then
                    List2.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString, True)
                    NoInv.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString)
                ElseIf Users_CheckL(91) = False And xLang = 1 Then
                    List2.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString, True)
                    NoInv.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString)
                End If
                I += 1
            Next
        End If
        ''------------------تسجيل مخزون المواد الاولية
        If Index = 1 Or Index = 3 Or Index = 4 Then
            ' Index 1, 3 and 4 read two Amount ranges in one query, 23 to 26 and 33 to 37, all
            ' under Users_CheckL(121). The two ranges are bracketed together so the T_UUID and Num
            ' filters apply to both.
            Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And (([Amount] >= 23 And [Amount] <= 26) Or ([Amount] >= 33 And [Amount] <= 37)) And [Num] >= 101 And [Num] <= 102 Order By [Amount], [NumK], [Num]", "ACC_T", DS)
            For I = 0 To DS.Tables("ACC_T").Rows.Count - 1 Step 1
                U = Val(DS.Tables("ACC_T").Rows(I)("Amount").ToString)
                ' Amount 24, 26, 35 and 37 are shown for every Index that reaches here, with List2
                ' checked regardless of the flag.
                If Users_CheckL(121) And xLang = 0 And (U = 24 Or U = 26 Or U = 35 Or U = 37) Then
                    List1.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString, True)
                    List2.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString, True)
                    NoInv.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString)
                ElseIf Users_CheckL(121) And xLang = 1 And (U = 24 Or U = 26 Or U = 35 Or U = 37) Then
                    List1.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString, True)
                    List2.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString, True)
                    NoInv.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString)
                ElseIf Users_CheckL(121) = False And xLang = 0 And (U = 24 Or U = 26 Or U = 35 Or U = 37) Then
                    List2.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString, True)
                    NoInv.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString)
                ElseIf Users_CheckL(121) = False And xLang = 1 And (U = 24 Or U = 26 Or U = 35 Or U = 37) Then
                    List2.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString, True)
                    NoInv.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString)
                ElseIf Users_CheckL(121) And xLang = 0 And (U = 23 Or U = 25 Or U = 33 Or U = 34 Or U = 36) Then
                    If Index = 1 Or Index = 4 Then
                        List1.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString, True)
                        List2.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString, True)
                        NoInv.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString)
                    End If
                ElseIf Users_CheckL(121) And xLang = 1 And (U = 23 Or U = 25 Or U = 33 Or U = 34 Or U = 36) Then
                    If Index = 1 Or Index = 4 Then
                        List1.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString, True)
                        List2.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString, True)
                        NoInv.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString)
                    End If
                ElseIf Users_CheckL(121) = False And xLang = 0 And (U = 23 Or U = 25 Or U = 33 Or U = 34 Or U = 36) Then
                    If Index = 1 Or Index = 4 Then
                        List2.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString, False)
                        NoInv.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString)
                    End If
                ElseIf Users_CheckL(121) = False And xLang = 1 And (U = 23 Or U = 25 Or U = 33 Or U = 34 Or U = 36) Then
                    If Index = 1 Or Index = 4 Then
                        List2.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString, False)
                        NoInv.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString)
                    End If
                End If
                I += 1
            Next
        End If

        '-----------------الانتاج
        If Index = 1 Or Index = 2 Or Index = 3 Or Index = 4 Then
            ' Amount 51 and 52 pairs follow Users_EmpChk(81) rather than Users_CheckL. Amount 51
            ' is left out for Index 3, Amount 52 shows for all of Index 1 to 4, and List2 entries
            ' are checked whether or not the flag is set.
            Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And [Amount] >= 51 And [Amount] <= 52 And [Num] >= 101 And [Num] <= 102 Order By [Amount], [NumK], [Num]", "ACC_T", DS)
            For I = 0 To DS.Tables("ACC_T").Rows.Count - 1 Step 1
                ' U is refreshed from each pair's first row, so every pair is routed by its own
                ' Amount.
                U = Val(DS.Tables("ACC_T").Rows(I)("Amount").ToString)
                If Users_EmpChk(81) And xLang = 0 And U = 51 Then
                    If Index = 1 Or Index = 2 Or Index = 4 Then
                        List1.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString, True)
                        List2.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString, True)
                        NoInv.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString)
                    End If
                ElseIf Users_EmpChk(81) And xLang = 1 And U = 51 Then
                    If Index = 1 Or Index = 2 Or Index = 4 Then
                        List1.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString, True)
                        List2.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString, True)
                        NoInv.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString)
                    End If
                ElseIf Users_EmpChk(81) = False And xLang = 0 And U = 51 Then
                    If Index = 1 Or Index = 2 Or Index = 4 Then
                        List2.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString, True)
                        NoInv.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString)
                    End If
                ElseIf Users_EmpChk(81) = False And xLang = 1 And U = 51 Then
                    If Index = 1 Or Index = 2 Or Index = 4 Then
                        List2.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString, True)
                        NoInv.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString)
                    End If
                ElseIf Users_EmpChk(81) And xLang = 0 And U = 52 Then
                    List1.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString, True)
                    List2.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString, True)
                    NoInv.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString)
                ElseIf Users_EmpChk(81) And xLang = 1 And U = 52 Then
                    List1.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString, True)
                    List2.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString, True)
                    NoInv.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString)
                ElseIf Users_EmpChk(81) = False And xLang = 0 And U = 52 Then
                    List2.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString, True)
                    NoInv.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString)
                ElseIf Users_EmpChk(81) = False And xLang = 1 And U = 52 Then
                    List2.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString, True)
                    NoInv.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString)
                End If
                I += 1
            Next
        End If
        '-----------------------تكاليف التشغيل
        '------------------السحب
        If Index = 1 Or Index = 5 Then
            '----------------------قيود المرتبات
            If Users_EmpChk(31) And xLang = 0 Then
                ' Index 1 and 5 get fixed entries 34, 35 and 36, each under its own Users_EmpChk
                ' flag (31, 36 and 41). For Index 5 these three are the only entries, so List1
                ' ends up empty if none of them is permitted.
                List1.Items.Add(OperationType1(34), True)
                List2.Items.Add(OperationType2(34), True)
                NoInv.Items.Add(OperationType1(34))
            ElseIf Users_EmpChk(31) And xLang = 1 Then
                List1.Items.Add(OperationType2(34), True)
                List2.Items.Add(OperationType1(34), True)
                NoInv.Items.Add(OperationType2(34))
            ElseIf Users_EmpChk(31) = False And xLang = 0 Then
                List2.Items.Add(OperationType2(34), False)
                NoInv.Items.Add(OperationType1(34))
            ElseIf Users_EmpChk(31) = False And xLang = 1 Then
                List2.Items.Add(OperationType1(34), False)
                NoInv.Items.Add(OperationType2(34))
            End If
            ' Each of these three blocks stands alone, so one entry's permission does not affect
            ' whether the next one is added. With every flag off, entries 34 to 36 still reach
            ' List2 unchecked, and NoInv.
            If Users_EmpChk(36) And xLang = 0 Then
                List1.Items.Add(OperationType1(35), True)
                List2.Items.Add(OperationType2(35), True)
                NoInv.Items.Add(OperationType1(35))
            ElseIf Users_EmpChk(36) And xLang = 1 Then
                List1.Items.Add(OperationType2(35), True)
                List2.Items.Add(OperationType1(35), True)
                NoInv.Items.Add(OperationType2(35))
            ElseIf Users_EmpChk(36) = False And xLang = 0 Then
                List2.Items.Add(OperationType2(35), False)
                NoInv.Items.Add(OperationType1(35))
            ElseIf Users_EmpChk(36) = False And xLang = 1 Then
                List2.Items.Add(OperationType1(35), False)
                NoInv.Items.Add(OperationType2(35))
            End If
            If Users_EmpChk(41) And xLang = 0 Then
                List1.Items.Add(OperationType1(36), True)
                List2.Items.Add(OperationType2(36), True)
                NoInv.Items.Add(OperationType1(36))
            ElseIf Users_EmpChk(41) And xLang = 1 Then
                List1.Items.Add(OperationType2(36), True)
                List2.Items.Add(OperationType1(36), True)
                NoInv.Items.Add(OperationType2(36))
            ElseIf Users_EmpChk(41) = False And xLang = 0 Then
                List2.Items.Add(OperationType2(36), False)
                NoInv.Items.Add(OperationType1(36))
            ElseIf Users_EmpChk(41) = False And xLang = 1 Then
                List2.Items.Add(OperationType1(36), False)
                NoInv.Items.Add(OperationType2(36))
            End If

        End If
        If Index = 2 Then
            ' For Index 2, Amount 11 to 15 pairs follow Users_CheckL(111). Here permitted entries
            ' enter List1 unchecked, while List2 entries are checked in every case.
            Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And [Amount] >= 11 And [Amount] <= 15 And [Num] >= 101 And [Num] <= 102 Order By [Amount], [NumK], [Num]", "ACC_T", DS)
            For I = 0 To DS.Tables("ACC_T").Rows.Count - 1 Step 1
                If Users_CheckL(111) And xLang = 0 Then
                    List1.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString, False)
                    List2.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString, True)
                    NoInv.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString)
                ElseIf Users_CheckL(111) And xLang = 1 Then
                    List1.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString, False)
                    List2.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString, True)
                    NoInv.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString)
                ElseIf Users_CheckL(111) = False And xLang = 0 Then
                    List2.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString, True)
                    NoInv.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString)
                ElseIf Users_CheckL(111) = False And xLang = 1 Then
                    List2.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString, True)
                    NoInv.Items.Add(DS.Tables("ACC_T").Rows(I + 1)("NumDoc").ToString)
                End If
                I += 1
            Next
        End If
        ' Empties the rows of every table in the shared data set, so later code cannot read this
        ' routine's ACC_T rows from DS.
        DS.Clear()
        ' Selecting index 0 in an empty list raises an error, which On Error Resume Next skips
        ' before still running the List2 assignment after the colon. Any Index outside 1 to 5
        ' reaches here with all three controls empty.
        List1.SelectedIndex = 0 : List2.SelectedIndex = 0
    End Sub
End Module
