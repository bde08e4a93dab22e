' Rebuilds an order layout or a collection layout from the ACC_T rows that share one NumK, where
' each row's Num says which field of the layout it holds. Both readers first resolve NumK from a
' document number (NumDoc), optionally narrowed by a type code (Amount). They then load every row
' of that NumK in Num order and dispatch each row through a Select Case on Num. Per-item flags,
' widths, serials and two-language captions are gathered in local arrays and copied into the
' record only after the loop completes. Any error shows its message box and leaves the arrays
' uncopied.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Math
Imports Microsoft.Win32

Imports System.Security.Cryptography

Imports System.IO.Path

Imports System.IO.Compression
Imports ACCOUNT.ClsStkMove

Partial Module MdlConnection



    ''' <summary>
    ''' Fills Order_Rec for one layout. NumRec is used as given only when NoInv is empty; otherwise
    ''' it becomes the NumK of the first ACC_T row whose NumDoc equals NoInv, narrowed by Amount =
    ''' CodeInv when CodeInv is zero or more. CodeInv comes back holding the Amount read from the
    ''' root row.
    ''' </summary>
    Public Sub Read_Order_Rec(ByVal NumRec As Integer, ByVal NoInv As String, ByRef CodeInv As Integer, ByRef Order_Rec As Order_Recs)
        Dim I As Integer
        Dim DS1 As New DataSet
        ' Arrays dimensioned with upper bound MaxItems or MaxAcc have one slot more than that
        ' constant. Each index, Num - Proc_Item1 or Num - Proc_Acc1, must fall within that bound
        ' or the assignment raises an error that ends the read. Slots with no row keep False, 0 or
        ' Nothing.
        Dim Items(MaxItems) As Boolean, Check(MaxAcc) As Boolean, ItemsText(MaxItems) As String, ItemsSerial(MaxItems) As Byte, OItemsText(MaxItems) As String
        Dim ItemsWidth(MaxItems) As Integer
        On Error GoTo Err_Renamed
        ' VB's And evaluates both sides, and a CodeInv of -1 drops the Amount filter so the first
        ' row matching NoInv alone is taken.
        If NoInv <> "" And CodeInv >= 0 Then
            ' Single quotes in NoInv are doubled so the document number stays one SQL string
            ' literal. If the table holds no row, Rows(0) raises an error and the handler reports
            ' it, so an unknown document number fills nothing.
            Call Read_To_DataSet("SELECT * FROM [ACC_T] Where [Num] >= " & Proc_Root & " And [Num] <= " & Proc_Vl & " And " & "[NumDoc] = '" & NoInv.Replace("'", "''") & "' And [Amount] = " & CodeInv, "ACC_T", DS1)
            NumRec = DS1.Tables("ACC_T").Rows(0).Item("NumK").ToString
        ElseIf NoInv <> "" Then
            Call Read_To_DataSet("SELECT * FROM [ACC_T] Where [Num] >= " & Proc_Root & " And [Num] <= " & Proc_Vl & " And " & "[NumDoc] = '" & NoInv.Replace("'", "''") & "'", "ACC_T", DS1)
            NumRec = DS1.Tables("ACC_T").Rows(0).Item("NumK").ToString
        End If

        ' Num >= Proc_Root keeps the layout rows of this NumK. Ordering by Num means a later row
        ' with the same Num overwrites an earlier one.
        Call Read_To_DataSet("SELECT * FROM [ACC_T] Where [Num] >= " & Proc_Root & " And [NumK] = " & NumRec & " Order By [Num]", "ACC_T", DS1)

        For I = 0 To DS1.Tables("ACC_T").Rows.Count - 1
            ' Select Case runs only the first Case that matches. The single-value cases listed
            ' before a range therefore win for any Num that also lies inside Proc_Item1 To Proc_Vl
            ' or Proc_Acc1 To Proc_Date2.
            Select Case Val(DS1.Tables("ACC_T").Rows(I).Item("Num").ToString)

                Case Proc_Root
                    CodeInv = DS1.Tables("ACC_T").Rows(I).Item("Amount").ToString
                    Order_Rec.InvType = CodeInv
                    Order_Rec.Shortcut1 = DS1.Tables("ACC_T").Rows(I).Item("NumDoc").ToString
                    Order_Rec.Description1 = DS1.Tables("ACC_T").Rows(I).Item("Note").ToString

                Case Proc_Item2
                    Order_Rec.Shortcut2 = DS1.Tables("ACC_T").Rows(I).Item("NumDoc").ToString
                    Order_Rec.Description2 = DS1.Tables("ACC_T").Rows(I).Item("Note").ToString

                Case Proc_Color1
                    Order_Rec.Color1 = DS1.Tables("ACC_T").Rows(I).Item("Note").ToString
                Case Proc_Color2
                    Order_Rec.Color2 = DS1.Tables("ACC_T").Rows(I).Item("Note").ToString
                Case Proc_Stock1
                    Order_Rec.MethodOfPrice1 = Val(DS1.Tables("ACC_T").Rows(I).Item("Note").ToString)
                Case Proc_Stock2
                    Order_Rec.MethodOfPrice2 = Val(DS1.Tables("ACC_T").Rows(I).Item("Note").ToString)
                Case Proc_Code2
                    Order_Rec.Stock = DS1.Tables("ACC_T").Rows(I).Item("Note").ToString
                Case Proc_Code3
                    Order_Rec.SGroup = DS1.Tables("ACC_T").Rows(I).Item("Note").ToString

                Case Proc_Money
                    Order_Rec.Money = DS1.Tables("ACC_T").Rows(I).Item("Note").ToString 'Proc_Money
                Case Proc_NumInv
                    Order_Rec.NumInv = DS1.Tables("ACC_T").Rows(I).Item("Note").ToString ' Proc_NumInv
                Case Proc_NumRep
                    Order_Rec.SInvQty = ""
                    ' SInvQty becomes a string of InvQty zeros: a Note of 3 gives 000, while 0 or
                    ' a non-numeric Note gives an empty string.
                    Order_Rec.InvQty = Val(DS1.Tables("ACC_T").Rows(I).Item("Note").ToString)
                    For I1 As Integer = 1 To Order_Rec.InvQty
                        Order_Rec.SInvQty = Order_Rec.SInvQty & "0"
                    Next
                Case Proc_Vat1
                    Order_Rec.VAT = Val(DS1.Tables("ACC_T").Rows(I).Item("Note").ToString)
                Case Proc_Item1 To Proc_Vl
                    ' Val stops at the first non-numeric character. A NumDoc of 120*3 gives 120
                    ' and sets the Items flag True, while 0*3 gives 0 and sets it False.
                    If Val(DS1.Tables("ACC_T").Rows(I).Item("NumDoc").ToString) = 0 Then
                        Items(Val(DS1.Tables("ACC_T").Rows(I).Item("Num").ToString) - Proc_Item1) = False
                    Else
                        Items(Val(DS1.Tables("ACC_T").Rows(I).Item("Num").ToString) - Proc_Item1) = True
                    End If
                    ' NumDoc is stored as width*serial. IndexOf is zero-based while Mid is
                    ' one-based, so for 120*3 IndexOf gives 3, Mid(s, 1, 3) yields a width of 120
                    ' and Mid(s, 5, 15) yields a serial of 3. A NumDoc without * passes a length
                    ' of -1 to Mid, which raises an error and jumps to the handler.
                    ItemsWidth(Val(DS1.Tables("ACC_T").Rows(I).Item("Num").ToString) - Proc_Item1) = Val(Mid(DS1.Tables("ACC_T").Rows(I).Item("NumDoc").ToString, 1, DS1.Tables("ACC_T").Rows(I).Item("NumDoc").ToString.IndexOf("*")))
                    ' ItemsSerial holds Bytes, so a serial above 255 raises an overflow error and
                    ' ends the read through the handler.
                    ItemsSerial(Val(DS1.Tables("ACC_T").Rows(I).Item("Num").ToString) - Proc_Item1) = Val(Mid(DS1.Tables("ACC_T").Rows(I).Item("NumDoc").ToString, DS1.Tables("ACC_T").Rows(I).Item("NumDoc").ToString.IndexOf("*") + 2, 15))
                    ' Note holds two captions split by |, and xLang decides which half is
                    ' ItemsText and which is OItemsText. For Name|Other, IndexOf gives 4, the
                    ' first half is Name, and Mid from position 6 returns Other, capped at 255
                    ' characters. Note must contain | for the same reason NumDoc must contain *.
                    If xLang = 0 Then
                        ItemsText(Val(DS1.Tables("ACC_T").Rows(I).Item("Num").ToString) - Proc_Item1) = Mid(DS1.Tables("ACC_T").Rows(I).Item("Note").ToString, 1, DS1.Tables("ACC_T").Rows(I).Item("Note").ToString.IndexOf("|"))
                        OItemsText(Val(DS1.Tables("ACC_T").Rows(I).Item("Num").ToString) - Proc_Item1) = Mid(DS1.Tables("ACC_T").Rows(I).Item("Note").ToString, DS1.Tables("ACC_T").Rows(I).Item("Note").ToString.IndexOf("|") + 2, 255)
                    Else
                        OItemsText(Val(DS1.Tables("ACC_T").Rows(I).Item("Num").ToString) - Proc_Item1) = Mid(DS1.Tables("ACC_T").Rows(I).Item("Note").ToString, 1, DS1.Tables("ACC_T").Rows(I).Item("Note").ToString.IndexOf("|"))
                        ItemsText(Val(DS1.Tables("ACC_T").Rows(I).Item("Num").ToString) - Proc_Item1) = Mid(DS1.Tables("ACC_T").Rows(I).Item("Note").ToString, DS1.Tables("ACC_T").Rows(I).Item("Note").ToString.IndexOf("|") + 2, 255)
                    End If
                Case Proc_CCode
                    Order_Rec.CCode = DS1.Tables("ACC_T").Rows(I).Item("Note").ToString
                Case Proc_Acc1 To Proc_Date2

                    ' Check slots keep only whether NumDoc is non-empty; the text itself is
                    ' discarded.
                    If DS1.Tables("ACC_T").Rows(I).Item("NumDoc").ToString = "" Then
                        Check(Val(DS1.Tables("ACC_T").Rows(I).Item("Num").ToString) - Proc_Acc1) = False
                    Else
                        Check(Val(DS1.Tables("ACC_T").Rows(I).Item("Num").ToString) - Proc_Acc1) = True
                    End If
                Case Proc_SStock1
                    Order_Rec.MethodOfPrice3 = Val(DS1.Tables("ACC_T").Rows(I).Item("Note").ToString)
                ' Proc_Loom writes into the same Check array at offset Proc_Loom - Proc_Acc1, so
                ' that offset must also fit within MaxAcc.
                Case Proc_Loom
                    If DS1.Tables("ACC_T").Rows(I).Item("NumDoc").ToString = "" Then
                        Check(Proc_Loom - Proc_Acc1) = False
                    Else
                        Check(Proc_Loom - Proc_Acc1) = True
                    End If
                Case Proc_CTInv
                    Order_Rec.TableType = DS1.Tables("ACC_T").Rows(I).Item("NumDoc").ToString

            End Select
        Next I
        ' This point is reached only when every row was dispatched without error.
        Call DS1.Clear()

        ' Rec_Number gets the resolved NumK. Each array replaces the one the record held, so items
        ' with no row come back with defaults rather than earlier values.
        Order_Rec.Rec_Number = NumRec
        Order_Rec.Check = Check
        Order_Rec.Items = Items
        Order_Rec.ItemsText = ItemsText
        Order_Rec.OItemsText = OItemsText
        Order_Rec.ItemsSerial = ItemsSerial
        Order_Rec.ItemsWidth = ItemsWidth
        Exit Sub
' On failure the message is shown and the sub returns. Scalar fields set before the error stay in
' Order_Rec, but Rec_Number and the arrays are not assigned.
Err_Renamed:
        MsgBox(Err.Description)

    End Sub
    ''' <summary>
    ''' Follows the same lookup and dispatch as Read_Order_Rec, but for a collection layout. Item
    ''' arrays are bounded by NumSpareItems and filled for Num from Proc_Item1 to Proc_Note1. Three
    ''' code rows also fetch account names from ACC_A, and there are no VAT, loom or table-type
    ''' rows.
    ''' </summary>
    Public Sub Read_Coll_Rec(ByVal NumRec As Integer, ByVal NoInv As String, ByRef CodeInv As Integer, ByRef Coll_Rec As Coll_Recs)
        Dim I As Integer
        Dim DS1 As New DataSet
        Dim Items(NumSpareItems) As Boolean, Check(MaxAcc) As Boolean, ItemsText(NumSpareItems) As String, ItemsSerial(NumSpareItems) As Byte, OItemsText(NumSpareItems) As String
        Dim ItemsWidth(NumSpareItems) As Integer
        On Error GoTo Err_Renamed
        If NoInv <> "" And CodeInv >= 0 Then
            Call Read_To_DataSet("SELECT * FROM [ACC_T] Where [Num] >= " & Proc_Root & " And [Num] <= " & Proc_Vl & " And " & "[NumDoc] = '" & NoInv.Replace("'", "''") & "' And [Amount] = " & CodeInv, "ACC_T", DS1)
            NumRec = DS1.Tables("ACC_T").Rows(0).Item("NumK").ToString
        ElseIf NoInv <> "" Then
            Call Read_To_DataSet("SELECT * FROM [ACC_T] Where [Num] >= " & Proc_Root & " And [Num] <= " & Proc_Vl & " And " & "[NumDoc] = '" & NoInv.Replace("'", "''") & "'", "ACC_T", DS1)
            NumRec = DS1.Tables("ACC_T").Rows(0).Item("NumK").ToString
        End If


        Call Read_To_DataSet("SELECT * FROM [ACC_T] Where [Num] >= " & Proc_Root & " And [NumK] = " & NumRec & " Order By [Num]", "ACC_T", DS1)
        For I = 0 To DS1.Tables("ACC_T").Rows.Count - 1
            Select Case Val(DS1.Tables("ACC_T").Rows(I).Item("Num").ToString)
                Case Proc_Root
                    CodeInv = DS1.Tables("ACC_T").Rows(I).Item("Amount").ToString
                    Coll_Rec.InvType = DS1.Tables("ACC_T").Rows(I).Item("Amount").ToString
                    Coll_Rec.Shortcut1 = DS1.Tables("ACC_T").Rows(I).Item("NumDoc").ToString
                    Coll_Rec.Description1 = DS1.Tables("ACC_T").Rows(I).Item("Note").ToString
                Case Proc_Item2
                    Coll_Rec.Shortcut2 = DS1.Tables("ACC_T").Rows(I).Item("NumDoc").ToString
                    Coll_Rec.Description2 = DS1.Tables("ACC_T").Rows(I).Item("Note").ToString
                Case Proc_Color1
                    Coll_Rec.Color1 = DS1.Tables("ACC_T").Rows(I).Item("Note").ToString
                Case Proc_Color2
                    Coll_Rec.Color2 = DS1.Tables("ACC_T").Rows(I).Item("Note").ToString
                Case Proc_CurCode
                    Coll_Rec.Code1 = DS1.Tables("ACC_T").Rows(I).Item("Note").ToString
                    ' The name lookup loads ACC_A into the same DS1 that holds the ACC_T rows
                    ' being looped. Name1 is set only when the code is found; otherwise it keeps
                    ' its previous value.
                    Read_To_DataSet("SELECT [Name] FROM [ACC_A] Where [Code] = '" & Coll_Rec.Code1.Replace("'", "''") & "'", "ACC_A", DS1)
                    If DS1.Tables("ACC_A").Rows.Count > 0 Then Coll_Rec.Name1 = DS1.Tables("ACC_A").Rows(0).Item("Name").ToString 'лапов пеияц
                Case Proc_findcode
                    Coll_Rec.Code2 = DS1.Tables("ACC_T").Rows(I).Item("Note").ToString
                    ' The same name lookup is applied to Code2; a code with no ACC_A row leaves
                    ' Name2 untouched.
                    Read_To_DataSet("SELECT [Name] FROM [ACC_A] Where [Code] = '" & Coll_Rec.Code2.Replace("'", "''") & "'", "ACC_A", DS1)
                    If DS1.Tables("ACC_A").Rows.Count > 0 Then Coll_Rec.Name2 = DS1.Tables("ACC_A").Rows(0).Item("Name").ToString 'лапов тля
                Case Proc_Code1
                    Coll_Rec.Code3 = DS1.Tables("ACC_T").Rows(I).Item("Note").ToString
                    ' The same name lookup is applied to Code3; a code with no ACC_A row leaves
                    ' Name3 untouched.
                    Read_To_DataSet("SELECT [Name] FROM [ACC_A] Where [Code] = '" & Coll_Rec.Code3.Replace("'", "''") & "'", "ACC_A", DS1)
                    If DS1.Tables("ACC_A").Rows.Count > 0 Then Coll_Rec.Name3 = DS1.Tables("ACC_A").Rows(0).Item("Name").ToString 'лапов пеияц
                Case Proc_Stock1
                    Coll_Rec.MethodOfPrice1 = Val(DS1.Tables("ACC_T").Rows(I).Item("Note").ToString)
                Case Proc_Stock2
                    Coll_Rec.MethodOfPrice2 = Val(DS1.Tables("ACC_T").Rows(I).Item("Note").ToString)
                Case Proc_Code2
                    ' Proc_Code2 and Proc_Code3 fill Stock1 and Stock2 here, whereas
                    ' Read_Order_Rec maps them to Stock and SGroup.
                    Coll_Rec.Stock1 = DS1.Tables("ACC_T").Rows(I).Item("Note").ToString
                Case Proc_Code3
                    Coll_Rec.Stock2 = DS1.Tables("ACC_T").Rows(I).Item("Note").ToString
                Case Proc_TGroup1
                    Coll_Rec.Group1 = DS1.Tables("ACC_T").Rows(I).Item("Note").ToString
                Case Proc_TGroup2
                    Coll_Rec.Group2 = DS1.Tables("ACC_T").Rows(I).Item("Note").ToString
                Case Proc_Money
                    Coll_Rec.Money = DS1.Tables("ACC_T").Rows(I).Item("Note").ToString 'Proc_Money
                Case Proc_NumInv
                    Coll_Rec.NumInv = DS1.Tables("ACC_T").Rows(I).Item("Note").ToString ' Proc_NumInv
                Case Proc_NumRep
                    Coll_Rec.SInvQty = ""
                    ' As in Read_Order_Rec, SInvQty becomes InvQty zeros, so a Note of 2 gives 00.
                    Coll_Rec.InvQty = Val(DS1.Tables("ACC_T").Rows(I).Item("Note").ToString)
                    For I1 As Integer = 1 To Coll_Rec.InvQty
                        Coll_Rec.SInvQty = Coll_Rec.SInvQty & "0"
                    Next
                ' The item range ends at Proc_Note1 rather than Proc_Vl, and Num - Proc_Item1 must
                ' stay within NumSpareItems. Width, serial and caption parsing follow the same *
                ' and | rules, so 80*2 gives a width of 80 and a serial of 2.
                Case Proc_Item1 To Proc_Note1
                    If Val(DS1.Tables("ACC_T").Rows(I).Item("NumDoc").ToString) = 0 Then
                        Items(Val(DS1.Tables("ACC_T").Rows(I).Item("Num").ToString) - Proc_Item1) = False
                    Else
                        Items(Val(DS1.Tables("ACC_T").Rows(I).Item("Num").ToString) - Proc_Item1) = True
                    End If
                    ItemsWidth(Val(DS1.Tables("ACC_T").Rows(I).Item("Num").ToString) - Proc_Item1) = Val(Mid(DS1.Tables("ACC_T").Rows(I).Item("NumDoc").ToString, 1, DS1.Tables("ACC_T").Rows(I).Item("NumDoc").ToString.IndexOf("*")))
                    ItemsSerial(Val(DS1.Tables("ACC_T").Rows(I).Item("Num").ToString) - Proc_Item1) = Val(Mid(DS1.Tables("ACC_T").Rows(I).Item("NumDoc").ToString, DS1.Tables("ACC_T").Rows(I).Item("NumDoc").ToString.IndexOf("*") + 2, 15))
                    If xLang = 0 Then
                        ItemsText(Val(DS1.Tables("ACC_T").Rows(I).Item("Num").ToString) - Proc_Item1) = Mid(DS1.Tables("ACC_T").Rows(I).Item("Note").ToString, 1, DS1.Tables("ACC_T").Rows(I).Item("Note").ToString.IndexOf("|"))
                        OItemsText(Val(DS1.Tables("ACC_T").Rows(I).Item("Num").ToString) - Proc_Item1) = Mid(DS1.Tables("ACC_T").Rows(I).Item("Note").ToString, DS1.Tables("ACC_T").Rows(I).Item("Note").ToString.IndexOf("|") + 2, 255)
                    Else
                        OItemsText(Val(DS1.Tables("ACC_T").Rows(I).Item("Num").ToString) - Proc_Item1) = Mid(DS1.Tables("ACC_T").Rows(I).Item("Note").ToString, 1, DS1.Tables("ACC_T").Rows(I).Item("Note").ToString.IndexOf("|"))
                        ItemsText(Val(DS1.Tables("ACC_T").Rows(I).Item("Num").ToString) - Proc_Item1) = Mid(DS1.Tables("ACC_T").Rows(I).Item("Note").ToString, DS1.Tables("ACC_T").Rows(I).Item("Note").ToString.IndexOf("|") + 2, 255)
                    End If
                Case Proc_CCode
                    Coll_Rec.CCode = DS1.Tables("ACC_T").Rows(I).Item("Note").ToString
                ' A Check flag is True only when NumDoc holds any text, indexed from Proc_Acc1
                ' within MaxAcc.
                Case Proc_Acc1 To Proc_Date2

                    If DS1.Tables("ACC_T").Rows(I).Item("NumDoc").ToString = "" Then
                        Check(Val(DS1.Tables("ACC_T").Rows(I).Item("Num").ToString) - Proc_Acc1) = False
                    Else
                        Check(Val(DS1.Tables("ACC_T").Rows(I).Item("Num").ToString) - Proc_Acc1) = True
                    End If
            End Select
        Next I
        Call DS1.Clear()

        ' The resolved NumK and the local arrays are stored only after a full pass over the rows.
        Coll_Rec.Rec_Number = NumRec
        Coll_Rec.Check = Check
        Coll_Rec.Items = Items
        Coll_Rec.ItemsText = ItemsText
        Coll_Rec.OItemsText = OItemsText
        Coll_Rec.ItemsSerial = ItemsSerial
        Coll_Rec.ItemsWidth = ItemsWidth
        Exit Sub
' Any failure, including an empty first lookup or a malformed item row, shows the message and
' returns, leaving the arrays and Rec_Number unassigned.
Err_Renamed:
        MsgBox(Err.Description)

    End Sub


End Module
