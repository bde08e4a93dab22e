' Rebuilds cash-receipt and contract definition records from ACC_T, where one definition is a
' group of rows sharing a NumK and marked with T_UUID '0'. Each routine first settles the group
' number, either taken as given or found by matching a shortcut in the Num 101–102 rows,
' optionally together with a type code stored in Amount at a fixed offset. It then loads the whole
' group in Num order and decodes each Num slot into a field of the ByRef structure. Per-column
' settings are packed as "width*serial" in NumDoc and as two '|'-separated texts in Note, with
' xLang choosing which text is primary. Account codes in the group are turned into names through
' ACC_A.
Imports ACCOUNT.MdlMain
Imports ACCOUNT.MdlGeneral
Imports ADODB
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports Microsoft.SqlServer.Management.Common
Imports Microsoft.SqlServer.Management.Smo
Imports System
Imports System.Data.SqlClient
Imports UblLarsen.Ubl2.Aggregates
Imports UblLarsen.Ubl2.Errors
Imports UblLarsen.Ubl2.Elements
Imports UblLarsen.Ubl2.Utils
Imports UblLarsen.Ubl2
Imports Newtonsoft.Json
Imports System.Security.Cryptography
Imports Zatca.EInvoice.SDK.Contracts.Models
Imports Zatca.EInvoice.SDK
Imports Zatca.EInvoice.SDK.Contracts
Imports System.Net.Http
Imports System.Net.Security
Imports System.IO.Compression
Imports RestSharp
Imports Newtonsoft.Json.Linq
Imports Zatca.EInvoice.SDK.Contracts.Interfaces

Partial Module MdlConnection
#Region "CashRec"
    ''' <summary>
    ''' Fills Cash_Rec from the group whose NumK is NumRec, or from the group found through NoInv,
    ''' and returns the group's type code in CodeInv. Scalar fields whose slot row is absent keep
    ''' whatever Cash_Rec already held.
    ''' </summary>
    Public Sub Read_Cash_Rec(ByVal NumRec As Integer, ByVal NoInv As String, ByRef CodeInv As Integer, ByRef Cash_Rec As Cash_Recs)
        ' Any failing statement is skipped and execution continues, so malformed rows or failed
        ' lookups leave individual fields unset instead of aborting the read.
        On Error Resume Next
        Dim xDataSet As New DataSet
        Dim Check() As Boolean = New Boolean(9) {}
        Dim Items() As Boolean = New Boolean(13) {}
        Dim ItItm() As Byte = New Byte(13) {}
        Dim ItText() As String = New String(13) {}
        Dim OItText() As String = New String(13) {}
        Dim ItemsWidth() As Integer = New Integer(13) {}
        ' With a non-negative CodeInv, the shortcut must sit on a Num 101 or 102 row whose Amount
        ' is CodeInv + 38, so CodeInv 2 looks for Amount 40. A negative CodeInv drops that filter,
        ' and the first row returned is used.
        If NoInv <> "" And CodeInv >= 0 Then
            Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And [Num] >= 101 And [Num] <= 102 And [NumDoc] = '" & Replace(NoInv, "'", "''") & "' And [Amount] = " & CodeInv + 38, "ACC_T", xDataSet)

            ' When nothing matches, Rows(0) raises an error that is skipped, so NumRec stays as
            ' the caller passed it and that group is loaded instead.
            NumRec = xDataSet.Tables("ACC_T").Rows(0)("NumK").ToString
        ElseIf NoInv <> "" Then
            Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And [Num] >= 101 And [Num] <= 102 And [NumDoc] = '" & Replace(NoInv, "'", "''") & "'", "ACC_T", xDataSet)
            NumRec = xDataSet.Tables("ACC_T").Rows(0)("NumK").ToString
        End If

        ' Num > 100 keeps the load to definition rows, and ordering by Num makes the slots arrive
        ' in ascending order.
        Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And [Num] > 100 And [NumK] = " & NumRec & " Order By [Num]", "ACC_T", xDataSet)
        Dim I As Integer = 0
        For I = 0 To xDataSet.Tables("ACC_T").Rows.Count - 1
            ' Cases are tested top to bottom, so a range case only receives Num values not claimed
            ' by an earlier exact case: Is <= 121 gets 109–121, and Is <= 131 gets 123–127 and
            ' 129–131.
            Select Case Val(xDataSet.Tables("ACC_T").Rows(I)("Num").ToString)
                Case 101
                    ' Amount stores the type code plus 38, so an Amount of 40 gives CodeInv 2.
                    ' This overwrites the value the caller passed in.
                    CodeInv = xDataSet.Tables("ACC_T").Rows(I)("Amount").ToString - 38
                    Cash_Rec.InvType = xDataSet.Tables("ACC_T").Rows(I)("Amount").ToString - 38
                    Cash_Rec.Shortcut1 = xDataSet.Tables("ACC_T").Rows(I)("NumDoc").ToString
                    Cash_Rec.Description1 = xDataSet.Tables("ACC_T").Rows(I)("Note").ToString

                Case 102
                    Cash_Rec.Shortcut2 = xDataSet.Tables("ACC_T").Rows(I)("NumDoc").ToString
                    Cash_Rec.Description2 = xDataSet.Tables("ACC_T").Rows(I)("Note").ToString
                Case 103
                    Cash_Rec.Color1 = xDataSet.Tables("ACC_T").Rows(I)("Note").ToString
                Case 104
                    Cash_Rec.Color2 = xDataSet.Tables("ACC_T").Rows(I)("Note").ToString
                Case 105
                    Cash_Rec.Code1 = xDataSet.Tables("ACC_T").Rows(I)("Note").ToString
                    ' If ACC_A has no row for the code, Name1 keeps its previous value.
                    Read_To_DataSet("SELECT [Name] FROM [ACC_A] Where [Code] = '" & Replace(Cash_Rec.Code1, "'", "''") & "'", "ACC_A", xDataSet)
                    If xDataSet.Tables("ACC_A").Rows.Count > 0 Then
                        Cash_Rec.Name1 = xDataSet.Tables("ACC_A").Rows(0)("Name").ToString
                    End If
                Case 106
                    Cash_Rec.Money = xDataSet.Tables("ACC_T").Rows(I)("Note").ToString
                Case 107
                    Cash_Rec.NumInv = xDataSet.Tables("ACC_T").Rows(I)("Note").ToString
                Case 108
                    ' SInvQty becomes a run of InvQty zeros, so a Note of 4 gives "0000". A Note
                    ' of 0 or non-numeric text leaves SInvQty empty.
                    Cash_Rec.SInvQty = ""
                    Cash_Rec.InvQty = Val(xDataSet.Tables("ACC_T").Rows(I)("Note").ToString)
                    For K = 1 To Cash_Rec.InvQty
                        Cash_Rec.SInvQty = Cash_Rec.SInvQty & "0"
                    Next K
                Case Is <= 121
                    ' Num 109–121 map to column slots 0–12. Val stops at '*', so a column is on
                    ' when its width is nonzero, and a width of 0 turns it off.
                    If Val(xDataSet.Tables("ACC_T").Rows(I)("NumDoc").ToString) = 0 Then
                        Items(Val(xDataSet.Tables("ACC_T").Rows(I)("Num").ToString) - 109) = False
                    Else
                        Items(Val(xDataSet.Tables("ACC_T").Rows(I)("Num").ToString) - 109) = True
                    End If
                    ' NumDoc holds "width*serial". IndexOf is zero-based while Mid is one-based,
                    ' so for "120*3" IndexOf gives 3, Mid(s, 1, 3) yields the width "120", and
                    ' Mid(s, 5, 15) yields the serial "3".
                    ItemsWidth(Val(xDataSet.Tables("ACC_T").Rows(I)("Num").ToString) - 109) = Val(Mid(xDataSet.Tables("ACC_T").Rows(I)("NumDoc").ToString, 1, xDataSet.Tables("ACC_T").Rows(I)("NumDoc").ToString.IndexOf("*")))
                    ' The serial is stored as a Byte, so a value outside 0–255 makes the
                    ' assignment fail, and the error is skipped, leaving the slot at 0.
                    ItItm(Val(xDataSet.Tables("ACC_T").Rows(I)("Num").ToString) - 109) = Val(Mid(xDataSet.Tables("ACC_T").Rows(I)("NumDoc").ToString, xDataSet.Tables("ACC_T").Rows(I)("NumDoc").ToString.IndexOf("*") + 2, 15))
                    ' Note holds two texts split at '|', such as "Qty|Quantity". When xLang is 0
                    ' the first text goes to ItText and the second to OItText; otherwise the two
                    ' swap. Without a '|', Mid gets length -1 and errors, so the first part stays
                    ' unset while the second part takes the whole Note, up to 255 characters.
                    If xLang = 0 Then
                        ItText(Val(xDataSet.Tables("ACC_T").Rows(I)("Num").ToString) - 109) = Mid(xDataSet.Tables("ACC_T").Rows(I)("Note").ToString, 1, xDataSet.Tables("ACC_T").Rows(I)("Note").ToString.IndexOf("|"))
                        OItText(Val(xDataSet.Tables("ACC_T").Rows(I)("Num").ToString) - 109) = Mid(xDataSet.Tables("ACC_T").Rows(I)("Note").ToString, xDataSet.Tables("ACC_T").Rows(I)("Note").ToString.IndexOf("|") + 2, 255)
                    Else
                        OItText(Val(xDataSet.Tables("ACC_T").Rows(I)("Num").ToString) - 109) = Mid(xDataSet.Tables("ACC_T").Rows(I)("Note").ToString, 1, xDataSet.Tables("ACC_T").Rows(I)("Note").ToString.IndexOf("|"))
                        ItText(Val(xDataSet.Tables("ACC_T").Rows(I)("Num").ToString) - 109) = Mid(xDataSet.Tables("ACC_T").Rows(I)("Note").ToString, xDataSet.Tables("ACC_T").Rows(I)("Note").ToString.IndexOf("|") + 2, 255)
                    End If
                Case 122
                    Cash_Rec.CCode = xDataSet.Tables("ACC_T").Rows(I)("Note").ToString
                Case 128
                    Cash_Rec.TableType = xDataSet.Tables("ACC_T").Rows(I)("NumDoc").ToString
                ' Num 123–131, other than 128, map to option flags 0–8. A flag is True whenever
                ' NumDoc is non-empty, whatever its value.
                Case Is <= 131
                    If xDataSet.Tables("ACC_T").Rows(I)("NumDoc").ToString = "" Then
                        Check(Val(xDataSet.Tables("ACC_T").Rows(I)("Num").ToString) - 123) = False
                    Else
                        Check(Val(xDataSet.Tables("ACC_T").Rows(I)("Num").ToString) - 123) = True
                    End If
                Case 132
                    Cash_Rec.Code2 = xDataSet.Tables("ACC_T").Rows(I)("Note").ToString
                    ' The name lookup works the same way as for Code1; an unknown code leaves
                    ' Name2 unchanged.
                    Read_To_DataSet("SELECT [Name] FROM [ACC_A] Where [Code] = '" & Replace(Cash_Rec.Code2, "'", "''") & "'", "ACC_A", xDataSet)
                    If xDataSet.Tables("ACC_A").Rows.Count > 0 Then
                        Cash_Rec.Name2 = xDataSet.Tables("ACC_A").Rows(0)("Name").ToString
                    End If
                Case 133
                    Cash_Rec.Code3 = xDataSet.Tables("ACC_T").Rows(I)("Note").ToString
                    Read_To_DataSet("SELECT [Name] FROM [ACC_A] Where [Code] = '" & Replace(Cash_Rec.Code3, "'", "''") & "'", "ACC_A", xDataSet)
                    If xDataSet.Tables("ACC_A").Rows.Count > 0 Then
                        Cash_Rec.Name3 = xDataSet.Tables("ACC_A").Rows(0)("Name").ToString
                    End If
                Case 134
                    Cash_Rec.Code4 = xDataSet.Tables("ACC_T").Rows(I)("Note").ToString
                    Read_To_DataSet("SELECT [Name] FROM [ACC_A] Where [Code] = '" & Replace(Cash_Rec.Code4, "'", "''") & "'", "ACC_A", xDataSet)
                    If xDataSet.Tables("ACC_A").Rows.Count > 0 Then
                        Cash_Rec.Name4 = xDataSet.Tables("ACC_A").Rows(0)("Name").ToString
                    End If
            End Select
        Next I
        ' The arrays are built fresh on every call and assigned only after the loop. Slots with no
        ' row therefore come out False, 0 or Nothing, rather than keeping earlier contents of
        ' Cash_Rec.
        xDataSet.Clear()
        Cash_Rec.Rec_Number = NumRec
        Cash_Rec.Check = Check
        Cash_Rec.Items = Items
        Cash_Rec.ItemsText = ItText
        Cash_Rec.OItemsText = OItText
        Cash_Rec.ItemsSerial = ItItm
        Cash_Rec.ItemsWidth = ItemsWidth
    End Sub
#End Region

#Region "Contract"
    ''' <summary>
    ''' Decodes contract definitions the same way Read_Cash_Rec decodes cash receipts. The type-code
    ''' offset is 51 instead, and the slots differ: account codes sit at 105–109, columns at
    ''' 113–117, option flags at 119–133, and a language-dependent text at 134.
    ''' </summary>
    Public Sub Read_Con_Rec(ByVal NumRec As Integer, ByVal NoInv As String, ByRef CodeInv As Integer, ByRef Con_Rec As Con_Recs)
        On Error Resume Next
        Dim xDataSet As New DataSet
        Dim Check() As Boolean = New Boolean(5) {}
        Dim Items() As Boolean = New Boolean(15) {}
        Dim ItItm() As Byte = New Byte(5) {}
        Dim ItText() As String = New String(5) {}
        Dim OItText() As String = New String(5) {}
        Dim ItemsWidth() As Integer = New Integer(5) {}
        ' Type-code matching uses Amount = CodeInv + 51, so CodeInv 0 looks for Amount 51. A
        ' negative CodeInv matches on the shortcut alone.
        If NoInv <> "" And CodeInv >= 0 Then
            Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And [Num] >= 101 And [Num] <= 102 And [NumDoc] = '" & Replace(NoInv, "'", "''") & "' And [Amount] = " & CodeInv + 51, "ACC_T", xDataSet)
            ' If no row matches, the skipped error leaves NumRec at the caller's value.
            NumRec = xDataSet.Tables("ACC_T").Rows(0)("NumK").ToString
        ElseIf NoInv <> "" Then
            Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And [Num] >= 101 And [Num] <= 102 And [NumDoc] = '" & Replace(NoInv, "'", "''") & "'", "ACC_T", xDataSet)
            NumRec = xDataSet.Tables("ACC_T").Rows(0)("NumK").ToString
        End If

        ' Loads every definition row of the resolved group in ascending Num order.
        Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And [Num] > 100 And [NumK] = " & NumRec & " Order By [Num]", "ACC_T", xDataSet)
        Dim I As Integer = 0
        For I = 0 To xDataSet.Tables("ACC_T").Rows.Count - 1
            Select Case Val(xDataSet.Tables("ACC_T").Rows(I)("Num").ToString)
                Case 101
                    ' InvType and CodeInv both receive Amount minus 51, replacing the CodeInv the
                    ' caller passed.
                    CodeInv = xDataSet.Tables("ACC_T").Rows(I)("Amount").ToString - 51
                    Con_Rec.InvType = xDataSet.Tables("ACC_T").Rows(I)("Amount").ToString - 51
                    Con_Rec.Shortcut1 = xDataSet.Tables("ACC_T").Rows(I)("NumDoc").ToString
                    Con_Rec.Description1 = xDataSet.Tables("ACC_T").Rows(I)("Note").ToString
                Case 102
                    Con_Rec.Shortcut2 = xDataSet.Tables("ACC_T").Rows(I)("NumDoc").ToString
                    Con_Rec.Description2 = xDataSet.Tables("ACC_T").Rows(I)("Note").ToString
                Case 103
                    Con_Rec.Color1 = xDataSet.Tables("ACC_T").Rows(I)("Note").ToString
                Case 104
                    Con_Rec.Color2 = xDataSet.Tables("ACC_T").Rows(I)("Note").ToString
                Case 105
                    Con_Rec.Code1 = xDataSet.Tables("ACC_T").Rows(I)("Note").ToString
                    Read_To_DataSet("SELECT [Name] FROM [ACC_A] Where [Code] = '" & Replace(Con_Rec.Code1, "'", "''") & "'", "ACC_A", xDataSet)
                    If xDataSet.Tables("ACC_A").Rows.Count > 0 Then
                        Con_Rec.Name1 = xDataSet.Tables("ACC_A").Rows(0)("Name").ToString
                    End If
                Case 106
                    ' Each of the five account slots resolves its name separately; a code absent
                    ' from ACC_A leaves the matching Name field untouched.
                    Con_Rec.Code2 = xDataSet.Tables("ACC_T").Rows(I)("Note").ToString
                    Read_To_DataSet("SELECT [Name] FROM [ACC_A] Where [Code] = '" & Replace(Con_Rec.Code2, "'", "''") & "'", "ACC_A", xDataSet)
                    If xDataSet.Tables("ACC_A").Rows.Count > 0 Then
                        Con_Rec.Name2 = xDataSet.Tables("ACC_A").Rows(0)("Name").ToString
                    End If
                Case 107
                    Con_Rec.Code3 = xDataSet.Tables("ACC_T").Rows(I)("Note").ToString
                    Read_To_DataSet("SELECT [Name] FROM [ACC_A] Where [Code] = '" & Replace(Con_Rec.Code3, "'", "''") & "'", "ACC_A", xDataSet)
                    If xDataSet.Tables("ACC_A").Rows.Count > 0 Then
                        Con_Rec.Name3 = xDataSet.Tables("ACC_A").Rows(0)("Name").ToString
                    End If
                Case 108
                    Con_Rec.Code4 = xDataSet.Tables("ACC_T").Rows(I)("Note").ToString
                    Read_To_DataSet("SELECT [Name] FROM [ACC_A] Where [Code] = '" & Replace(Con_Rec.Code4, "'", "''") & "'", "ACC_A", xDataSet)
                    If xDataSet.Tables("ACC_A").Rows.Count > 0 Then
                        Con_Rec.Name4 = xDataSet.Tables("ACC_A").Rows(0)("Name").ToString
                    End If
                Case 109
                    Con_Rec.Code5 = xDataSet.Tables("ACC_T").Rows(I)("Note").ToString
                    Read_To_DataSet("SELECT [Name] FROM [ACC_A] Where [Code] = '" & Replace(Con_Rec.Code5, "'", "''") & "'", "ACC_A", xDataSet)
                    If xDataSet.Tables("ACC_A").Rows.Count > 0 Then
                        Con_Rec.Name5 = xDataSet.Tables("ACC_A").Rows(0)("Name").ToString
                    End If
                Case 110
                    Con_Rec.Money = xDataSet.Tables("ACC_T").Rows(I)("Note").ToString
                Case 111
                    Con_Rec.NumInv = xDataSet.Tables("ACC_T").Rows(I)("Note").ToString
                Case 112
                    Con_Rec.SInvQty = ""
                    Con_Rec.InvQty = Val(xDataSet.Tables("ACC_T").Rows(I)("Note").ToString)
                    ' As in the cash record, SInvQty ends up as InvQty zeros, so 3 gives "000".
                    For K = 1 To Con_Rec.InvQty
                        Con_Rec.SInvQty = Con_Rec.SInvQty & "0"
                    Next K
                ' Num 113–117 map to column slots 0–4. Here the on/off flags go into the local
                ' Check array, the reverse of Read_Cash_Rec, and they are swapped back when copied
                ' out.
                Case Is <= 117
                    If Val(xDataSet.Tables("ACC_T").Rows(I)("NumDoc").ToString) = 0 Then
                        Check(Val(xDataSet.Tables("ACC_T").Rows(I)("Num").ToString) - 113) = False
                    Else
                        Check(Val(xDataSet.Tables("ACC_T").Rows(I)("Num").ToString) - 113) = True
                    End If
                    ' The same "width*serial" split as the cash record: "80*2" gives width 80 and
                    ' serial 2. The serial must fit in a Byte.
                    ItemsWidth(Val(xDataSet.Tables("ACC_T").Rows(I)("Num").ToString) - 113) = Val(Mid(xDataSet.Tables("ACC_T").Rows(I)("NumDoc").ToString, 1, xDataSet.Tables("ACC_T").Rows(I)("NumDoc").ToString.IndexOf("*")))
                    ItItm(Val(xDataSet.Tables("ACC_T").Rows(I)("Num").ToString) - 113) = Val(Mid(xDataSet.Tables("ACC_T").Rows(I)("NumDoc").ToString, xDataSet.Tables("ACC_T").Rows(I)("NumDoc").ToString.IndexOf("*") + 2, 15))
                    ' The same '|' split as the cash columns: xLang 0 puts the first text in
                    ' ItText, and any other value puts it in OItText.
                    If xLang = 0 Then
                        ItText(Val(xDataSet.Tables("ACC_T").Rows(I)("Num").ToString) - 113) = Mid(xDataSet.Tables("ACC_T").Rows(I)("Note").ToString, 1, xDataSet.Tables("ACC_T").Rows(I)("Note").ToString.IndexOf("|"))
                        OItText(Val(xDataSet.Tables("ACC_T").Rows(I)("Num").ToString) - 113) = Mid(xDataSet.Tables("ACC_T").Rows(I)("Note").ToString, xDataSet.Tables("ACC_T").Rows(I)("Note").ToString.IndexOf("|") + 2, 255)
                    Else
                        OItText(Val(xDataSet.Tables("ACC_T").Rows(I)("Num").ToString) - 113) = Mid(xDataSet.Tables("ACC_T").Rows(I)("Note").ToString, 1, xDataSet.Tables("ACC_T").Rows(I)("Note").ToString.IndexOf("|"))
                        ItText(Val(xDataSet.Tables("ACC_T").Rows(I)("Num").ToString) - 113) = Mid(xDataSet.Tables("ACC_T").Rows(I)("Note").ToString, xDataSet.Tables("ACC_T").Rows(I)("Note").ToString.IndexOf("|") + 2, 255)
                    End If
                Case 118
                    Con_Rec.CCode = xDataSet.Tables("ACC_T").Rows(I)("Note").ToString
                Case 122
                    Con_Rec.TableType = xDataSet.Tables("ACC_T").Rows(I)("NumDoc").ToString
                ' Catches Num 119–121 and 123–133, setting option flags at Items indexes 0–2 and
                ' 4–14. Num 122 is claimed by TableType, so index 3 is never set here.
                Case Is <= 133
                    If xDataSet.Tables("ACC_T").Rows(I)("NumDoc").ToString = "" Then
                        Items(Val(xDataSet.Tables("ACC_T").Rows(I)("Num").ToString) - 119) = False
                    Else
                        Items(Val(xDataSet.Tables("ACC_T").Rows(I)("Num").ToString) - 119) = True
                    End If
                Case 134
                    ' ConNoInv keeps only one half of the '|'-separated Note: the first half when
                    ' xLang is 0, otherwise the second half, up to 255 characters.
                    If xLang = 0 Then
                        Con_Rec.ConNoInv = Mid(xDataSet.Tables("ACC_T").Rows(I)("Note").ToString, 1, xDataSet.Tables("ACC_T").Rows(I)("Note").ToString.IndexOf("|"))
                    Else
                        Con_Rec.ConNoInv = Mid(xDataSet.Tables("ACC_T").Rows(I)("Note").ToString, xDataSet.Tables("ACC_T").Rows(I)("Note").ToString.IndexOf("|") + 2, 255)
                    End If
            End Select
        Next I
        xDataSet.Clear()
        Con_Rec.Rec_Number = NumRec
        ' The locals are crossed on output so that, as in Read_Cash_Rec, Con_Rec.Items carries the
        ' column on/off flags and Con_Rec.Check carries the option flags.
        Con_Rec.Check = Items
        Con_Rec.Items = Check
        Con_Rec.ItemsText = ItText
        Con_Rec.OItemsText = OItText
        Con_Rec.ItemsSerial = ItItm
        Con_Rec.ItemsWidth = ItemsWidth
    End Sub
#End Region
End Module
