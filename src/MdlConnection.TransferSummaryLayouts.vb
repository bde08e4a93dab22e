' Both routines rebuild a settings record from the ACC_T rows that share one NumK and have Num
' above 100, where each Num code decides which field a row fills. The NumK comes either from the
' caller's NumRec or, when NoInv is given, from the 101/102 row whose NumDoc matches it. Every
' later row is sorted into the record by a Select Case on Num. Item rows pack a width and serial
' into NumDoc as "width*serial" and two texts into Note as "text|text". The shared xLang value
' decides which half of a Note goes where. On Error Resume Next in both routines means a failing
' line is skipped and the field keeps its default.
Imports System.Security.Cryptography
Imports System.IO.Compression
Imports System.Drawing.Printing
Imports SDKNETFrameWorkLib
Imports System.Text.Json
Imports RestSharp
Partial Module MdlConnection

    ''' <summary>
    ''' Loads the record for NumRec into Transfer_Rec and writes the 101 row's Amount back through
    ''' CodeInv, so the caller learns the type code of the record it asked for by shortcut.
    ''' </summary>
    Public Sub Read_Transfer_Rec(NumRec As Integer, NoInv As String, ByRef CodeInv As Integer, ByRef Transfer_Rec As Transfer_Recs)
        ' Any failing line is skipped, not raised. For example, when no row matches NoInv, Rows(0)
        ' fails, NumRec keeps the passed value, and the fields with no rows stay at their
        ' defaults.
        On Error Resume Next
        Dim adoDataSet As New Data.DataSet
        ' Item arrays have 19 slots but only indices 0 to 17 (Num 112 to 129) are written; ErrorR
        ' indices 0 to 10 come from Num 130 to 140.
        Dim TItems(18) As Boolean
        Dim ErrorR(11) As Boolean
        Dim ITextO(18) As String
        Dim FItemSerial(18) As Byte
        Dim ITextF(18) As String
        Dim Width(18) As Integer
        ' Matching by shortcut and type code takes priority. A negative CodeInv falls back to
        ' matching the shortcut alone, and an empty NoInv uses NumRec as given.
        If NoInv <> "" And CodeInv >= 0 Then
            Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And [Num] >= 101 And [Num] <= 102 And [NumDoc] = '" & NoInv.Replace("'", "''") & "' And [Amount] = " & CodeInv, "ACC_T", adoDataSet)
            ' NumRec is ByVal, so the resolved number reaches the caller only through Rec_Number.
            NumRec = adoDataSet.Tables("ACC_T").Rows(0).Item("NumK").ToString
        ElseIf NoInv <> "" Then
            Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And [Num] >= 101 And [Num] <= 102 And [NumDoc] = '" & NoInv.Replace("'", "''") & "'", "ACC_T", adoDataSet)
            NumRec = adoDataSet.Tables("ACC_T").Rows(0).Item("NumK").ToString
        End If
        ' Ordering by Num is not needed for the dispatch, since each code writes its own field or
        ' slot.
        Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And [Num] > 100 And [NumK] = " & NumRec & " Order By [Num]", "ACC_T", adoDataSet)
        For I = 0 To adoDataSet.Tables("ACC_T").Rows.Count - 1
            Select Case Val(adoDataSet.Tables("ACC_T").Rows(I).Item("Num").ToString)
                Case 101
                    ' This ByRef assignment is how a caller that passed only NoInv gets the
                    ' matching type code back.
                    CodeInv = adoDataSet.Tables("ACC_T").Rows(I).Item("Amount").ToString
                    Transfer_Rec.InvType = adoDataSet.Tables("ACC_T").Rows(I).Item("Amount").ToString
                    Transfer_Rec.Shortcut1 = adoDataSet.Tables("ACC_T").Rows(I).Item("NumDoc").ToString
                    Transfer_Rec.Description1 = adoDataSet.Tables("ACC_T").Rows(I).Item("Note").ToString
                Case 102
                    Transfer_Rec.Shortcut2 = adoDataSet.Tables("ACC_T").Rows(I).Item("NumDoc").ToString
                    Transfer_Rec.Description2 = adoDataSet.Tables("ACC_T").Rows(I).Item("Note").ToString
                Case 103
                    Transfer_Rec.Color1 = adoDataSet.Tables("ACC_T").Rows(I).Item("Note").ToString
                Case 104
                    Transfer_Rec.Color2 = adoDataSet.Tables("ACC_T").Rows(I).Item("Note").ToString
                Case 105
                    Transfer_Rec.MethodOfPrice = Val(adoDataSet.Tables("ACC_T").Rows(I).Item("Note").ToString)
                Case 106
                    Transfer_Rec.FStock = adoDataSet.Tables("ACC_T").Rows(I).Item("Note").ToString
                Case 107
                    Transfer_Rec.SGroup = adoDataSet.Tables("ACC_T").Rows(I).Item("Note").ToString
                Case 108
                    Transfer_Rec.TStock = adoDataSet.Tables("ACC_T").Rows(I).Item("Note").ToString
                Case 109
                    Transfer_Rec.Money = adoDataSet.Tables("ACC_T").Rows(I).Item("Note").ToString
                Case 110
                    Transfer_Rec.NumInv = adoDataSet.Tables("ACC_T").Rows(I).Item("Note").ToString
                Case 111
                    Transfer_Rec.SInvQty = ""
                    ' The count becomes a string of that many zeros; a Note of "3" gives "000",
                    ' and 0 or less leaves it empty.
                    Transfer_Rec.InvQty = Val(adoDataSet.Tables("ACC_T").Rows(I).Item("Note").ToString)
                    For J = 1 To Transfer_Rec.InvQty
                        Transfer_Rec.SInvQty += "0"
                    Next J
                Case 112 To 129
                    ' Val reads only the leading number, so the item is on exactly when its width
                    ' part is non-zero: "120*3" gives 120 (on), "0*3" gives 0 (off).
                    If Val(adoDataSet.Tables("ACC_T").Rows(I).Item("NumDoc").ToString) = 0 Then
                        TItems(Val(adoDataSet.Tables("ACC_T").Rows(I).Item("Num").ToString) - 112) = False
                    Else
                        TItems(Val(adoDataSet.Tables("ACC_T").Rows(I).Item("Num").ToString) - 112) = True
                    End If
                    ' IndexOf is zero-based and Mid is one-based, so for "120*3" the width is
                    ' Mid(s,1,3) = "120" and the serial is Mid(s,5,15) = "3". Without a "*", the
                    ' length of -1 makes Mid fail, so the width stays 0 while the serial reads the
                    ' whole string.
                    Width(Val(adoDataSet.Tables("ACC_T").Rows(I).Item("Num").ToString) - 112) = Val(Mid(adoDataSet.Tables("ACC_T").Rows(I).Item("NumDoc").ToString, 1, adoDataSet.Tables("ACC_T").Rows(I).Item("NumDoc").ToString.IndexOf("*")))
                    ' The serial slot is a Byte, so a value above 255 fails to convert and the
                    ' slot stays 0.
                    FItemSerial(Val(adoDataSet.Tables("ACC_T").Rows(I).Item("Num").ToString) - 112) = Val(Mid(adoDataSet.Tables("ACC_T").Rows(I).Item("NumDoc").ToString, adoDataSet.Tables("ACC_T").Rows(I).Item("NumDoc").ToString.IndexOf("*") + 2, 15))
                    ' With xLang 0, the part before "|" goes to ITextF and the part after goes to
                    ' ITextO; any other xLang swaps them. For "A|B", Mid(s,1,1) gives "A" and
                    ' Mid(s,3,255) gives "B".
                    If xLang = 0 Then
                        ITextF(Val(adoDataSet.Tables("ACC_T").Rows(I).Item("Num").ToString) - 112) = Mid(adoDataSet.Tables("ACC_T").Rows(I).Item("Note").ToString, 1, adoDataSet.Tables("ACC_T").Rows(I).Item("Note").ToString.IndexOf("|"))
                        ITextO(Val(adoDataSet.Tables("ACC_T").Rows(I).Item("Num").ToString) - 112) = Mid(adoDataSet.Tables("ACC_T").Rows(I).Item("Note").ToString, adoDataSet.Tables("ACC_T").Rows(I).Item("Note").ToString.IndexOf("|") + 2, 255)
                    Else
                        ITextO(Val(adoDataSet.Tables("ACC_T").Rows(I).Item("Num").ToString) - 112) = Mid(adoDataSet.Tables("ACC_T").Rows(I).Item("Note").ToString, 1, adoDataSet.Tables("ACC_T").Rows(I).Item("Note").ToString.IndexOf("|"))
                        ITextF(Val(adoDataSet.Tables("ACC_T").Rows(I).Item("Num").ToString) - 112) = Mid(adoDataSet.Tables("ACC_T").Rows(I).Item("Note").ToString, adoDataSet.Tables("ACC_T").Rows(I).Item("Note").ToString.IndexOf("|") + 2, 255)
                    End If
                Case 130 To 140
                    ' Only an empty NumDoc counts as unset here; any text, even "0", sets the
                    ' flag.
                    If adoDataSet.Tables("ACC_T").Rows(I).Item("NumDoc").ToString = "" Then
                        ErrorR(Val(adoDataSet.Tables("ACC_T").Rows(I).Item("Num").ToString) - 130) = False
                    Else
                        ErrorR(Val(adoDataSet.Tables("ACC_T").Rows(I).Item("Num").ToString) - 130) = True
                    End If
            End Select
        Next I
        adoDataSet.Clear()
        Transfer_Rec.Rec_Number = NumRec
        ' New arrays are built on every call and handed over whole, so slots with no row are
        ' False, Nothing or 0, never left over from an earlier record.
        Transfer_Rec.Check = ErrorR
        Transfer_Rec.Items = TItems
        Transfer_Rec.ItemsText = ITextF
        Transfer_Rec.OItemsText = ITextO
        Transfer_Rec.ItemsSerial = FItemSerial
        Transfer_Rec.ItemsWidth = Width
    End Sub
    ''' <summary>
    ''' Same lookup and parsing as Read_Transfer_Rec with a different code map: five account codes
    ''' with looked-up names, VAT, a CCode, a TableType, eleven item slots and a language-split
    ''' DocNoInv.
    ''' </summary>
    Public Sub Read_Sum_Rec(NumRec As Integer, NoInv As String, ByRef CodeInv As Integer, ByRef Sum_Rec As Sum_Recs)
        On Error Resume Next
        Dim adoDataSet As New Data.DataSet
        ' Item arrays use indices 0 to 10 (Num 114 to 124). ErrorR takes Num 126 to 147 as indices
        ' 0 to 21, except index 8, because Num 134 is claimed by an earlier Case.
        Dim TItems(11) As Boolean
        Dim ErrorR(22) As Boolean
        Dim ITextO(11) As String
        Dim FItemSerial(11) As Byte
        Dim ITextF(11) As String
        Dim Width(11) As Integer
        ' Resolves NumK exactly as Read_Transfer_Rec does, with the same fallbacks.
        If NoInv <> "" And CodeInv >= 0 Then
            Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And [Num] >= 101 And [Num] <= 102 And [NumDoc] = '" & NoInv.Replace("'", "''") & "' And [Amount] = " & CodeInv, "ACC_T", adoDataSet)
            NumRec = adoDataSet.Tables("ACC_T").Rows(0).Item("NumK").ToString
        ElseIf NoInv <> "" Then
            Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And [Num] >= 101 And [Num] <= 102 And [NumDoc] = '" & NoInv.Replace("'", "''") & "'", "ACC_T", adoDataSet)
            NumRec = adoDataSet.Tables("ACC_T").Rows(0).Item("NumK").ToString
        End If
        Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And [Num] > 100 And [NumK] = " & NumRec & " Order By [Num]", "ACC_T", adoDataSet)
        For I = 0 To adoDataSet.Tables("ACC_T").Rows.Count - 1
            Select Case Val(adoDataSet.Tables("ACC_T").Rows(I).Item("Num").ToString)
                Case 101
                    CodeInv = adoDataSet.Tables("ACC_T").Rows(I).Item("Amount").ToString
                    Sum_Rec.InvType = adoDataSet.Tables("ACC_T").Rows(I).Item("Amount").ToString
                    Sum_Rec.Shortcut1 = adoDataSet.Tables("ACC_T").Rows(I).Item("NumDoc").ToString
                    Sum_Rec.Description1 = adoDataSet.Tables("ACC_T").Rows(I).Item("Note").ToString
                Case 102
                    Sum_Rec.Shortcut2 = adoDataSet.Tables("ACC_T").Rows(I).Item("NumDoc").ToString
                    Sum_Rec.Description2 = adoDataSet.Tables("ACC_T").Rows(I).Item("Note").ToString
                Case 103
                    Sum_Rec.Color1 = adoDataSet.Tables("ACC_T").Rows(I).Item("Note").ToString
                Case 104
                    Sum_Rec.Color2 = adoDataSet.Tables("ACC_T").Rows(I).Item("Note").ToString
                Case 105
                    ' The code is stored even when the ACC_A lookup finds nothing; Name1 is then
                    ' left as it was in the passed record.
                    Sum_Rec.Code1 = adoDataSet.Tables("ACC_T").Rows(I).Item("Note").ToString
                    ' ACC_A is read into the same DataSet under its own table name, so the ACC_T
                    ' rows the loop walks stay under "ACC_T".
                    Read_To_DataSet("SELECT [Name] FROM [ACC_A] Where [Code] = '" & Sum_Rec.Code1.Replace("'", "''") & "'", "ACC_A", adoDataSet)
                    If adoDataSet.Tables("ACC_A").Rows.Count > 0 Then Sum_Rec.Name1 = adoDataSet.Tables("ACC_A").Rows(0).Item("Name").ToString
                Case 106
                    Sum_Rec.Code2 = adoDataSet.Tables("ACC_T").Rows(I).Item("Note").ToString
                    Read_To_DataSet("SELECT [Name] FROM [ACC_A] Where [Code] = '" & Sum_Rec.Code2.Replace("'", "''") & "'", "ACC_A", adoDataSet)
                    If adoDataSet.Tables("ACC_A").Rows.Count > 0 Then Sum_Rec.Name2 = adoDataSet.Tables("ACC_A").Rows(0).Item("Name").ToString
                Case 107
                    Sum_Rec.Code3 = adoDataSet.Tables("ACC_T").Rows(I).Item("Note").ToString
                    Read_To_DataSet("SELECT [Name] FROM [ACC_A] Where [Code] = '" & Sum_Rec.Code3.Replace("'", "''") & "'", "ACC_A", adoDataSet)
                    If adoDataSet.Tables("ACC_A").Rows.Count > 0 Then Sum_Rec.Name3 = adoDataSet.Tables("ACC_A").Rows(0).Item("Name").ToString
                Case 108
                    Sum_Rec.Code4 = adoDataSet.Tables("ACC_T").Rows(I).Item("Note").ToString
                    Read_To_DataSet("SELECT [Name] FROM [ACC_A] Where [Code] = '" & Sum_Rec.Code4.Replace("'", "''") & "'", "ACC_A", adoDataSet)
                    If adoDataSet.Tables("ACC_A").Rows.Count > 0 Then Sum_Rec.Name4 = adoDataSet.Tables("ACC_A").Rows(0).Item("Name").ToString
                Case 109
                    Sum_Rec.Code5 = adoDataSet.Tables("ACC_T").Rows(I).Item("Note").ToString
                    Read_To_DataSet("SELECT [Name] FROM [ACC_A] Where [Code] = '" & Sum_Rec.Code5.Replace("'", "''") & "'", "ACC_A", adoDataSet)
                    If adoDataSet.Tables("ACC_A").Rows.Count > 0 Then Sum_Rec.Name5 = adoDataSet.Tables("ACC_A").Rows(0).Item("Name").ToString
                Case 110
                    Sum_Rec.Money = adoDataSet.Tables("ACC_T").Rows(I).Item("Note").ToString
                Case 111
                    Sum_Rec.NumInv = adoDataSet.Tables("ACC_T").Rows(I).Item("Note").ToString
                Case 112
                    Sum_Rec.SInvQty = ""
                    ' Builds a zero string with one "0" per unit of the count, as in
                    ' Read_Transfer_Rec.
                    Sum_Rec.InvQty = Val(adoDataSet.Tables("ACC_T").Rows(I).Item("Note").ToString)
                    For J = 1 To Sum_Rec.InvQty
                        Sum_Rec.SInvQty += "0"
                    Next J
                Case 113
                    Sum_Rec.VAT = Val(adoDataSet.Tables("ACC_T").Rows(I).Item("Note").ToString)
                ' The offset 114 maps Num 114 to slot 0 and Num 124 to slot 10; NumDoc and Note
                ' use the same "width*serial" and "text|text" layouts as the transfer items.
                Case 114 To 124
                    If Val(adoDataSet.Tables("ACC_T").Rows(I).Item("NumDoc").ToString) = 0 Then
                        TItems(Val(adoDataSet.Tables("ACC_T").Rows(I).Item("Num").ToString) - 114) = False
                    Else
                        TItems(Val(adoDataSet.Tables("ACC_T").Rows(I).Item("Num").ToString) - 114) = True
                    End If
                    Width(Val(adoDataSet.Tables("ACC_T").Rows(I).Item("Num").ToString) - 114) = Val(Mid(adoDataSet.Tables("ACC_T").Rows(I).Item("NumDoc").ToString, 1, adoDataSet.Tables("ACC_T").Rows(I).Item("NumDoc").ToString.IndexOf("*")))
                    FItemSerial(Val(adoDataSet.Tables("ACC_T").Rows(I).Item("Num").ToString) - 114) = Val(Mid(adoDataSet.Tables("ACC_T").Rows(I).Item("NumDoc").ToString, adoDataSet.Tables("ACC_T").Rows(I).Item("NumDoc").ToString.IndexOf("*") + 2, 15))
                    If xLang = 0 Then
                        ITextF(Val(adoDataSet.Tables("ACC_T").Rows(I).Item("Num").ToString) - 114) = Mid(adoDataSet.Tables("ACC_T").Rows(I).Item("Note").ToString, 1, adoDataSet.Tables("ACC_T").Rows(I).Item("Note").ToString.IndexOf("|"))
                        ITextO(Val(adoDataSet.Tables("ACC_T").Rows(I).Item("Num").ToString) - 114) = Mid(adoDataSet.Tables("ACC_T").Rows(I).Item("Note").ToString, adoDataSet.Tables("ACC_T").Rows(I).Item("Note").ToString.IndexOf("|") + 2, 255)
                    Else
                        ITextO(Val(adoDataSet.Tables("ACC_T").Rows(I).Item("Num").ToString) - 114) = Mid(adoDataSet.Tables("ACC_T").Rows(I).Item("Note").ToString, 1, adoDataSet.Tables("ACC_T").Rows(I).Item("Note").ToString.IndexOf("|"))
                        ITextF(Val(adoDataSet.Tables("ACC_T").Rows(I).Item("Num").ToString) - 114) = Mid(adoDataSet.Tables("ACC_T").Rows(I).Item("Note").ToString, adoDataSet.Tables("ACC_T").Rows(I).Item("Note").ToString.IndexOf("|") + 2, 255)
                    End If
                Case 125
                    Sum_Rec.CCode = adoDataSet.Tables("ACC_T").Rows(I).Item("Note").ToString
                ' This Case must stay above "126 To 147": Select Case takes the first match, so
                ' Num 134 sets TableType and never sets ErrorR(8).
                Case 134
                    Sum_Rec.TableType = adoDataSet.Tables("ACC_T").Rows(I).Item("NumDoc").ToString
                ' The earlier Case 125 also keeps Num 125 out of this range, so the first flag
                ' comes from 126.
                Case 126 To 147
                    If adoDataSet.Tables("ACC_T").Rows(I).Item("NumDoc").ToString = "" Then
                        ErrorR(Val(adoDataSet.Tables("ACC_T").Rows(I).Item("Num").ToString) - 126) = False
                    Else
                        ErrorR(Val(adoDataSet.Tables("ACC_T").Rows(I).Item("Num").ToString) - 126) = True
                    End If
                Case 148
                    ' Picks the same half of the Note that ITextF gets for items: the part before
                    ' "|" with xLang 0, the part after it otherwise.
                    If xLang = 0 Then
                        Sum_Rec.DocNoInv = Mid(adoDataSet.Tables("ACC_T").Rows(I).Item("Note").ToString, 1, adoDataSet.Tables("ACC_T").Rows(I).Item("Note").ToString.IndexOf("|"))
                    Else
                        Sum_Rec.DocNoInv = Mid(adoDataSet.Tables("ACC_T").Rows(I).Item("Note").ToString, adoDataSet.Tables("ACC_T").Rows(I).Item("Note").ToString.IndexOf("|") + 2, 255)
                    End If

            End Select
        Next I
        adoDataSet.Clear()
        ' Rec_Number gets the NumK the rows were read for, which may differ from the caller's
        ' NumRec when NoInv was used.
        Sum_Rec.Rec_Number = NumRec
        Sum_Rec.Check = ErrorR
        Sum_Rec.Items = TItems
        Sum_Rec.ItemsText = ITextF
        Sum_Rec.OItemsText = ITextO
        Sum_Rec.ItemsSerial = FItemSerial
        Sum_Rec.ItemsWidth = Width
    End Sub
End Module
