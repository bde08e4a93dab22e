' Loads a stored document layout from the ACC_T table into a structure the caller passes in. Each
' routine can first find the record key NumK from a document shortcut and an optional type code.
' It then reads every row of that record with Num above 100, in Num order, and chooses a field to
' fill from each row's Num. Some of those rows also look up a name in ACC_A. Read_Hor_Rec fills
' Hor_Recs with per-item arrays, while Read_Doc_Rec fills Doc_Recs with a smaller check array and
' keeps its type code in Amount offset by 44.
Imports ACCOUNT.MdlGeneral
Imports System.Data.OleDb
Imports CrystalDecisions.Windows.Forms
Imports System.Data.SqlClient
Imports System.Management
Imports System.Security.Cryptography

Partial Module MdlConnection

    ''' <summary>
    ''' NumRec is passed ByVal, so a key found from NoInv reaches the caller only through
    ''' Hor_Rec.Rec_Number, while CodeInv is ByRef and receives the type code read from row 101.
    ''' </summary>
    Public Sub Read_Hor_Rec(NumRec As Integer, NoInv As String, ByRef CodeInv As Integer, ByRef Hor_Rec As Hor_Recs)
        ' Under On Error Resume Next, a step that raises just moves on to the next statement: an
        ' empty lookup leaves NumRec at its passed value, and a malformed row skips only the
        ' assignment that failed.
        On Error Resume Next
        Dim i As Integer, ii As Integer
        ' Each array has 21 slots (0 to 20): rows 114-130 fill item slots 0-16, rows 151-153 fill
        ' slots 17-19, and rows 132-150 fill Check slots 0-18.
        Dim Items(20), Check(20) As Boolean, ItemsWidth(20) As Integer
        Dim ItemsText(20), OItemsText(20) As String, ItemsSerial(20) As Byte
        Dim MyDataSet As New DataSet

        ' A shortcut plus a type code of 0 or more must match both NumDoc and Amount on row 101 or
        ' 102; a negative CodeInv matches on the shortcut alone. Quotes are doubled so the
        ' shortcut can be placed inside the SQL literal.
        If NoInv <> "" And CodeInv >= 0 Then
            Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And [Num] >= 101 And [Num] <= 102 And [NumDoc] = '" & Replace(NoInv, "'", "''") & "' And [Amount] = " & CodeInv, "ACC_T", MyDataSet)
            ' Takes the first returned row's NumK; the query has no ordering, so if several
            ' records share the shortcut, which one wins depends on the database.
            NumRec = MyDataSet.Tables("ACC_T").Rows.Item(0).Item("NumK").ToString
        ElseIf NoInv <> "" Then
            Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And [Num] >= 101 And [Num] <= 102 And [NumDoc] = '" & Replace(NoInv, "'", "''") & "'", "ACC_T", MyDataSet)
            NumRec = MyDataSet.Tables("ACC_T").Rows.Item(0).Item("NumK").ToString
        End If

        ' Reads every row of the resolved record in Num order; rows whose Num matches no case
        ' below are ignored.
        Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And [Num] > 100 And [NumK] = " & NumRec & " Order By [Num]", "ACC_T", MyDataSet)

        For i = 0 To MyDataSet.Tables("ACC_T").Rows.Count - 1
            Select Case Val(MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Num").ToString)
                Case 101
                    ' Returns the stored type code, so a caller that searched by shortcut alone
                    ' learns which type it found.
                    CodeInv = MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Amount").ToString
                    Hor_Rec.InvType = MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Amount").ToString
                    Hor_Rec.Shortcut1 = MyDataSet.Tables("ACC_T").Rows.Item(i).Item("NumDoc").ToString
                    Hor_Rec.Description1 = MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Note").ToString
                Case 102
                    Hor_Rec.Shortcut2 = MyDataSet.Tables("ACC_T").Rows.Item(i).Item("NumDoc").ToString
                    Hor_Rec.Description2 = MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Note").ToString
                Case 103
                    Hor_Rec.Color1 = MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Note").ToString
                Case 104
                    Hor_Rec.Color2 = MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Note").ToString
                Case 105
                    Hor_Rec.Code1 = MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Note").ToString
                    ' The code read from Note is looked up in ACC_A; when no account has that
                    ' code, Name1 keeps whatever value it had before.
                    Read_To_DataSet("SELECT [Name] FROM [ACC_A] Where [Code] = '" & Replace(Hor_Rec.Code1, "'", "''") & "'", "ACC_A", MyDataSet)
                    If MyDataSet.Tables("ACC_A").Rows.Count > 0 Then Hor_Rec.Name1 = MyDataSet.Tables("ACC_A").Rows.Item(0).Item("Name").ToString
                Case 106
                    Hor_Rec.Code2 = MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Note").ToString
                    Read_To_DataSet("SELECT [Name] FROM [ACC_A] Where [Code] = '" & Replace(Hor_Rec.Code2, "'", "''") & "'", "ACC_A", MyDataSet)
                    If MyDataSet.Tables("ACC_A").Rows.Count > 0 Then Hor_Rec.Name2 = MyDataSet.Tables("ACC_A").Rows.Item(0).Item("Name").ToString
                Case 107
                    Hor_Rec.Code3 = MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Note").ToString
                    Read_To_DataSet("SELECT [Name] FROM [ACC_A] Where [Code] = '" & Replace(Hor_Rec.Code3, "'", "''") & "'", "ACC_A", MyDataSet)
                    If MyDataSet.Tables("ACC_A").Rows.Count > 0 Then Hor_Rec.Name3 = MyDataSet.Tables("ACC_A").Rows.Item(0).Item("Name").ToString
                Case 108
                    Hor_Rec.Code4 = MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Note").ToString
                    Read_To_DataSet("SELECT [Name] FROM [ACC_A] Where [Code] = '" & Replace(Hor_Rec.Code4, "'", "''") & "'", "ACC_A", MyDataSet)
                    If MyDataSet.Tables("ACC_A").Rows.Count > 0 Then Hor_Rec.Name4 = MyDataSet.Tables("ACC_A").Rows.Item(0).Item("Name").ToString
                Case 109
                    Hor_Rec.Code5 = MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Note").ToString
                    Read_To_DataSet("SELECT [Name] FROM [ACC_A] Where [Code] = '" & Replace(Hor_Rec.Code5, "'", "''") & "'", "ACC_A", MyDataSet)
                    If MyDataSet.Tables("ACC_A").Rows.Count > 0 Then Hor_Rec.Name5 = MyDataSet.Tables("ACC_A").Rows.Item(0).Item("Name").ToString
                Case 110
                    Hor_Rec.Money = MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Note").ToString
                Case 111
                    Hor_Rec.NumInv = MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Note").ToString
                Case 112
                    ' Builds a string of InvQty zeros, e.g. Note "3" gives InvQty 3 and SInvQty
                    ' "000"; zero, a negative value or text that is not numeric leaves it empty.
                    Hor_Rec.SInvQty = ""
                    Hor_Rec.InvQty = Val(MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Note").ToString)
                    For ii = 1 To Hor_Rec.InvQty
                        Hor_Rec.SInvQty = Hor_Rec.SInvQty & "0"
                    Next ii
                Case 113
                    Hor_Rec.VAT = Val(MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Note").ToString)
                ' Num 114 to 130 maps to slot Num - 114, e.g. 116 to slot 2.
                Case 114 To 130
                    ' NumDoc holds "width*serial". Val stops at the first character that is not
                    ' numeric, so "120*3" gives 120 and the item is visible; "0*3" or an empty
                    ' value marks it hidden.
                    If (Val(MyDataSet.Tables("ACC_T").Rows.Item(i).Item("NumDoc").ToString) = 0) Then
                        Items(Val(MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Num").ToString) - 114) = False
                    Else
                        Items(Val(MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Num").ToString) - 114) = True
                    End If
                    ' IndexOf is 0-based and Mid is 1-based: for "120*3", IndexOf("*") is 3, so
                    ' Mid(s, 1, 3) gives the width "120" and Mid(s, 5, 15) gives the serial "3".
                    ' Without a "*" the length is -1, Mid raises, and the width is skipped.
                    ItemsWidth(Val(MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Num").ToString) - 114) = Val(Mid$(MyDataSet.Tables("ACC_T").Rows.Item(i).Item("NumDoc").ToString, 1, MyDataSet.Tables("ACC_T").Rows.Item(i).Item("NumDoc").ToString.IndexOf("*")))
                    ' ItemsSerial is Byte, so a serial above 255 fails to convert and is skipped
                    ' under On Error Resume Next.
                    ItemsSerial(Val(MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Num").ToString) - 114) = Val(Mid$(MyDataSet.Tables("ACC_T").Rows.Item(i).Item("NumDoc").ToString, MyDataSet.Tables("ACC_T").Rows.Item(i).Item("NumDoc").ToString.IndexOf("*") + 2, 15))
                    ' Note holds two texts split by "|". With xLang 0 the part before the bar goes
                    ' to ItemsText and the rest to OItemsText, and any other xLang swaps them;
                    ' e.g. "Qty|Amount" splits at index 3 into "Qty" and "Amount".
                    If xLang = 0 Then
                        ItemsText(Val(MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Num").ToString) - 114) = Mid$(MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Note").ToString, 1, MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Note").ToString.IndexOf("|"))
                        OItemsText(Val(MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Num").ToString) - 114) = Mid$(MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Note").ToString, MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Note").ToString.IndexOf("|") + 2, 255)
                    Else
                        OItemsText(Val(MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Num").ToString) - 114) = Mid$(MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Note").ToString, 1, MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Note").ToString.IndexOf("|"))
                        ItemsText(Val(MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Num").ToString) - 114) = Mid$(MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Note").ToString, MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Note").ToString.IndexOf("|") + 2, 255)
                    End If
                Case 131
                    Hor_Rec.CCode = MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Note").ToString
                ' Select Case takes the first matching case, so this case must stay above 132 To
                ' 150: row 137 sets TableType, and Check slot 5 is never set.
                Case 137
                    Hor_Rec.TableType = MyDataSet.Tables("ACC_T").Rows.Item(i).Item("NumDoc").ToString
                Case 132 To 150
                    ' A Check slot is true for any non-empty NumDoc, unlike Items, which needs a
                    ' nonzero leading number.
                    If (MyDataSet.Tables("ACC_T").Rows.Item(i).Item("NumDoc").ToString = "") Then
                        Check(Val(MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Num").ToString) - 132) = False
                    Else
                        Check(Val(MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Num").ToString) - 132) = True
                    End If
                ' Rows 151-153 continue the item arrays after slot 16, e.g. 152 - 151 + 17 gives
                ' slot 18, and they parse NumDoc and Note the same way as rows 114-130.
                Case 151, 152, 153
                    If (Val(MyDataSet.Tables("ACC_T").Rows.Item(i).Item("NumDoc").ToString) = 0) Then
                        Items(Val(MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Num").ToString) - 151 + 17) = False
                    Else
                        Items(Val(MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Num").ToString) - 151 + 17) = True
                    End If
                    ItemsWidth(Val(MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Num").ToString) - 151 + 17) = Val(Mid$(MyDataSet.Tables("ACC_T").Rows.Item(i).Item("NumDoc").ToString, 1, MyDataSet.Tables("ACC_T").Rows.Item(i).Item("NumDoc").ToString.IndexOf("*")))
                    ItemsSerial(Val(MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Num").ToString) - 151 + 17) = Val(Mid$(MyDataSet.Tables("ACC_T").Rows.Item(i).Item("NumDoc").ToString, MyDataSet.Tables("ACC_T").Rows.Item(i).Item("NumDoc").ToString.IndexOf("*") + 2, 15))
                    If xLang = 0 Then
                        ItemsText(Val(MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Num").ToString) - 151 + 17) = Mid$(MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Note").ToString, 1, MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Note").ToString.IndexOf("|"))
                        OItemsText(Val(MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Num").ToString) - 151 + 17) = Mid$(MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Note").ToString, MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Note").ToString.IndexOf("|") + 2, 255)
                    Else
                        OItemsText(Val(MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Num").ToString) - 151 + 17) = Mid$(MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Note").ToString, 1, MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Note").ToString.IndexOf("|"))
                        ItemsText(Val(MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Num").ToString) - 151 + 17) = Mid$(MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Note").ToString, MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Note").ToString.IndexOf("|") + 2, 255)
                    End If
            End Select
        Next i
        ' Clears the rows held by the local DataSet once all values have been copied out.
        MyDataSet.Clear()

        ' The arrays are assigned even when no rows were read, so slots never filled keep their
        ' defaults (False, 0 or Nothing), and Hor_Rec then refers to these local arrays.
        Hor_Rec.Rec_Number = NumRec
        Hor_Rec.Check = Check
        Hor_Rec.Items = Items
        Hor_Rec.ItemsText = ItemsText
        Hor_Rec.OItemsText = OItemsText
        Hor_Rec.ItemsSerial = ItemsSerial
        Hor_Rec.ItemsWidth = ItemsWidth
    End Sub

    ''' <summary>
    ''' Follows the same steps as Read_Hor_Rec, but with its own Num layout and with type codes
    ''' stored in Amount as CodeInv + 44.
    ''' </summary>
    Public Sub Read_Doc_Rec(NumRec As Integer, NoInv As String, ByRef CodeInv As Integer, ByRef Doc_Rec As Doc_Recs)
        On Error Resume Next
        Dim i As Integer, ii As Integer
        Dim Items(10) As Boolean
        Dim MyDataSet As New DataSet

        ' The type code is matched against Amount shifted by 44, e.g. CodeInv 2 looks for Amount
        ' 46.
        If NoInv <> "" And CodeInv >= 0 Then
            Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And [Num] >= 101 And [Num] <= 102 And [NumDoc] = '" & Replace(NoInv, "'", "''") & "' And [Amount] = " & CodeInv + 44, "ACC_T", MyDataSet)
            ' If nothing matches, Rows.Item(0) raises and NumRec keeps its passed value.
            NumRec = MyDataSet.Tables("ACC_T").Rows.Item(0).Item("NumK").ToString
        ElseIf NoInv <> "" Then
            Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And [Num] >= 101 And [Num] <= 102 And [NumDoc] = '" & Replace(NoInv, "'", "''") & "'", "ACC_T", MyDataSet)
            NumRec = MyDataSet.Tables("ACC_T").Rows.Item(0).Item("NumK").ToString
        End If
        Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And [Num] > 100 And [NumK] = " & NumRec & " Order By [Num]", "ACC_T", MyDataSet)

        For i = 0 To MyDataSet.Tables("ACC_T").Rows.Count - 1
            Select Case Val(MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Num").ToString)
                Case 101
                    ' Reverses the stored offset: Amount "46" converts to 46, and subtracting 44
                    ' gives 2 for CodeInv and InvType.
                    CodeInv = MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Amount").ToString - 44
                    Doc_Rec.InvType = MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Amount").ToString - 44
                    Doc_Rec.Shortcut1 = MyDataSet.Tables("ACC_T").Rows.Item(i).Item("NumDoc").ToString
                    Doc_Rec.Description1 = MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Note").ToString
                Case 102
                    Doc_Rec.Shortcut2 = MyDataSet.Tables("ACC_T").Rows.Item(i).Item("NumDoc").ToString
                    Doc_Rec.Description2 = MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Note").ToString
                Case 103
                    Doc_Rec.Color1 = MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Note").ToString
                Case 104
                    Doc_Rec.Color2 = MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Note").ToString
                Case 105
                    Doc_Rec.Code1 = MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Note").ToString
                    Read_To_DataSet("SELECT [Name] FROM [ACC_A] Where [Code] = '" & Replace(Doc_Rec.Code1, "'", "''") & "'", "ACC_A", MyDataSet)
                    If MyDataSet.Tables("ACC_A").Rows.Count > 0 Then Doc_Rec.Name1 = MyDataSet.Tables("ACC_A").Rows.Item(0).Item("Name").ToString
                Case 106
                    Doc_Rec.Code2 = MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Note").ToString
                    Read_To_DataSet("SELECT [Name] FROM [ACC_A] Where [Code] = '" & Replace(Doc_Rec.Code2, "'", "''") & "'", "ACC_A", MyDataSet)
                    If MyDataSet.Tables("ACC_A").Rows.Count > 0 Then Doc_Rec.Name2 = MyDataSet.Tables("ACC_A").Rows.Item(0).Item("Name").ToString
                ' Money, NumInv, the quantity and CCode sit at rows 107 to 110 here, not 110 to
                ' 113 as in Read_Hor_Rec.
                Case 107
                    Doc_Rec.Money = MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Note").ToString
                Case 108
                    Doc_Rec.NumInv = MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Note").ToString
                Case 109
                    ' Same zero-string rule as the horizontal layout: quantity 4 gives "0000".
                    Doc_Rec.SInvQty = ""
                    Doc_Rec.InvQty = Val(MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Note").ToString)
                    For ii = 1 To Doc_Rec.InvQty
                        Doc_Rec.SInvQty = Doc_Rec.SInvQty & "0"
                    Next ii
                Case 110
                    Doc_Rec.CCode = MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Note").ToString
                ' Must stay above 111 To 120, because Select Case picks the first match; row 117
                ' sets TableType and leaves Items slot 6 unset.
                Case 117
                    Doc_Rec.TableType = MyDataSet.Tables("ACC_T").Rows.Item(i).Item("NumDoc").ToString
                ' Rows 111-120 map to slots 0-9, and a slot is true when NumDoc is non-empty; slot
                ' 10 is never filled.
                Case 111 To 120
                    If (MyDataSet.Tables("ACC_T").Rows.Item(i).Item("NumDoc").ToString = "") Then
                        Items(Val(MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Num").ToString) - 111) = False
                    Else
                        Items(Val(MyDataSet.Tables("ACC_T").Rows.Item(i).Item("Num").ToString) - 111) = True
                    End If
            End Select
        Next i
        ' Only these booleans are kept in Doc_Rec.Check; this layout reads no widths, serials or
        ' texts.
        Doc_Rec.Check = Items

        MyDataSet.Clear()
        Doc_Rec.Rec_Number = NumRec
    End Sub

End Module
