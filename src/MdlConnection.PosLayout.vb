' Loads one point-of-sale layout record from the ACC_T table into a POS_Recs structure.
' Read_POS_Rec first settles which record to read. It uses either the number passed in, or the
' NumK of a header row (Num 101 or 102) that matches an invoice document text, an amount, or both.
' It then walks every row of that record with Num above 100 in Num order. Each Num selects one
' setting, whose NumDoc and Note columns are parsed by that setting's fixed layout, and account
' codes are completed with names from ACC_A. Per-slot settings collect in local arrays that are
' copied into the structure at the end, and xLang decides which side of each "a|b" text pair is
' primary.
Imports System.Data
Imports CrystalDecisions.CrystalReports.Engine
Imports Microsoft.VisualBasic
Imports Newtonsoft.Json
Imports System.Net.Http.Headers
Imports System.Net.Http
Imports System.Dynamic
Imports System.Security.Cryptography
Imports System.Management
Imports UblLarsen.Ubl2
Imports System.Security.Cryptography.X509Certificates

Partial Module MdlConnection

    ''' <summary>
    ''' NumRec is passed by value, so a number resolved here reaches the caller only through
    ''' POS_Rec.Rec_Number. CodeInv is by reference and is overwritten with the Amount of the
    ''' record's 101 row. POS_Rec is by reference too, so any field that is not reset below and has
    ''' no matching row keeps whatever the caller passed in.
    ''' </summary>
    Public Sub Read_POS_Rec(ByVal NumRec As Integer, ByVal NoInv As String, ByRef CodeInv As Integer, ByRef POS_Rec As POS_Recs)
        ' Any failing statement is skipped and execution carries on with the next one. For
        ' example, when a lookup query finds no row, Rows(0) raises an error, and NumRec simply
        ' keeps the value it came in with.
        On Error Resume Next
        Dim DsPOS As New DataSet
        '-----------------------------------------------------------------
        Dim XItems(SPI_SETNLS - 1) As Boolean
        ' Check rows 143 to 192, except 169 and 170, land at index Num - 143, which gives 0 to 25
        ' and 28 to 49. Slots 26, 27 and 50 stay False.
        Dim XCheck(50) As Boolean
        ' Item rows 123 to 142 land at index Num - 123, which gives 0 to 19. Slots without a row
        ' keep their defaults of False, Nothing or 0.
        Dim XItemsText(SPI_SETNLS - 1) As String
        Dim XItemsSerial(SPI_SETNLS - 1) As Byte
        Dim XOItemsText(SPI_SETNLS - 1) As String
        Dim XItemsWidth(SPI_SETNLS - 1) As Integer
        '-----------------------------------------------------------------
        Dim XButtons(23) As Boolean
        ' Button rows 193 to 215 land at index Num - 193, which gives 0 to 22, so slot 23 always
        ' keeps its default.
        Dim XButtonsSort(23) As Byte
        Dim XItemButtonH(23) As Byte
        Dim XButtonsText(23) As String
        Dim XOButtonsText(23) As String
        Dim XButtonsShort(23) As String
        Dim XButtonsFColor(23) As String
        Dim XButtonsBColor(23) As String
        '-----------------------------------------------------------------
        If NoInv <> "" And CodeInv >= 0 Then
            Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And [Num] >= 101 And [Num] <= 102 And [NumDoc] = '" & NoInv.Replace("'", "''") & "' And [Amount] = " & CodeInv, "ACC_T", DsPOS)
            NumRec = DsPOS.Tables("ACC_T").Rows(0).Item("NumK").ToString
        Else
            ' Here CodeInv is negative, so only the document text is matched.
            If NoInv <> "" Then
                Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And [Num] >= 101 And [Num] <= 102 And [NumDoc] = '" & NoInv.Replace("'", "''") & "'", "ACC_T", DsPOS)
                NumRec = DsPOS.Tables("ACC_T").Rows(0).Item("NumK").ToString
            Else
                ' With no text, the amount search runs only when no record number was supplied and
                ' CodeInv is not -1. In every other case NumRec is used exactly as passed.
                If NoInv = "" And CodeInv <> -1 And NumRec = 0 Then
                    Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And [Num] >= 101 And [Num] <= 102 And [Amount] = " & CodeInv, "ACC_T", DsPOS)
                    NumRec = DsPOS.Tables("ACC_T").Rows(0).Item("NumK").ToString
                End If
            End If
        End If
        '-----------------------------------------------------------------
        Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And [Num] > 100 And [NumK] = " & NumRec & " Order By [Num]", "ACC_T", DsPOS)
        ' These account, tax and commission fields are cleared first, so a record lacking their
        ' rows returns empty or zero values rather than the caller's old ones. Code1 to Code10,
        ' Name1 to Name10 and the other fields are not cleared here.
        POS_Rec.Code11 = ""
        POS_Rec.Name11 = ""
        POS_Rec.Code12 = ""
        POS_Rec.Name12 = ""
        POS_Rec.Code13 = ""
        POS_Rec.Name13 = ""
        POS_Rec.Code14 = ""
        POS_Rec.Name14 = ""
        POS_Rec.Code15 = ""
        POS_Rec.Name15 = ""

        POS_Rec.TAX1 = 0
        POS_Rec.OtherTAX1 = ""
        POS_Rec.TAX2 = 0
        POS_Rec.OtherTAX2 = ""
        POS_Rec.TAX3 = 0
        POS_Rec.OtherTAX3 = ""
        POS_Rec.Comm1 = 0
        POS_Rec.LComm1 = 0
        POS_Rec.Comm2 = 0
        POS_Rec.MComm2 = 0
        For i As Integer = 0 To DsPOS.Tables("ACC_T").Rows.Count - 1
            ' Val turns the Num text into a number for the case tests. Cases are tried in order,
            ' so the exact values 169 and 170 are caught before the range test Is <= 192.
            Select Case Val(DsPOS.Tables("ACC_T").Rows(i).Item("Num").ToString)
                Case 101
                    ' The same Amount goes back to the caller through the by-reference CodeInv and
                    ' is also kept as the invoice type.
                    CodeInv = DsPOS.Tables("ACC_T").Rows(i).Item("Amount").ToString
                    POS_Rec.InvType = DsPOS.Tables("ACC_T").Rows(i).Item("Amount").ToString
                    POS_Rec.Shortcut1 = DsPOS.Tables("ACC_T").Rows(i).Item("NumDoc").ToString
                    POS_Rec.Description1 = DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString
                Case 102
                    POS_Rec.Shortcut2 = DsPOS.Tables("ACC_T").Rows(i).Item("NumDoc").ToString
                    POS_Rec.Description2 = DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString
                Case 103
                    POS_Rec.Color1 = DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString
                Case 104
                    POS_Rec.Color2 = DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString
                Case 105
                    ' Rows 105 to 114, 218, 219 and 229 to 231 each hold an account code in Note.
                    ' Its name is fetched from ACC_A, and if no account matches, the name field
                    ' keeps its previous value.
                    POS_Rec.Code1 = DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString
                    Read_To_DataSet("SELECT [Name] FROM [ACC_A] Where [Code] = '" & POS_Rec.Code1 & "'", "ACC_A", DsPOS)
                    If DsPOS.Tables("ACC_A").Rows.Count > 0 Then
                        POS_Rec.Name1 = DsPOS.Tables("ACC_A").Rows(0).Item("Name").ToString
                    End If
                Case 106
                    POS_Rec.Code2 = DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString
                    Read_To_DataSet("SELECT [Name] FROM [ACC_A] Where [Code] = '" & POS_Rec.Code2 & "'", "ACC_A", DsPOS)
                    If DsPOS.Tables("ACC_A").Rows.Count > 0 Then
                        POS_Rec.Name2 = DsPOS.Tables("ACC_A").Rows(0).Item("Name").ToString
                    End If
                Case 107
                    POS_Rec.Code3 = DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString
                    Read_To_DataSet("SELECT [Name] FROM [ACC_A] Where [Code] = '" & POS_Rec.Code3 & "'", "ACC_A", DsPOS)
                    If DsPOS.Tables("ACC_A").Rows.Count > 0 Then
                        POS_Rec.Name3 = DsPOS.Tables("ACC_A").Rows(0).Item("Name").ToString
                    End If
                Case 108
                    POS_Rec.Code4 = DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString
                    Read_To_DataSet("SELECT [Name] FROM [ACC_A] Where [Code] = '" & POS_Rec.Code4 & "'", "ACC_A", DsPOS)
                    If DsPOS.Tables("ACC_A").Rows.Count > 0 Then
                        POS_Rec.Name4 = DsPOS.Tables("ACC_A").Rows(0).Item("Name").ToString
                    End If
                Case 109
                    POS_Rec.Code5 = DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString
                    Read_To_DataSet("SELECT [Name] FROM [ACC_A] Where [Code] = '" & POS_Rec.Code5 & "'", "ACC_A", DsPOS)
                    If DsPOS.Tables("ACC_A").Rows.Count > 0 Then
                        POS_Rec.Name5 = DsPOS.Tables("ACC_A").Rows(0).Item("Name").ToString
                    End If
                Case 110
                    POS_Rec.Code6 = DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString
                    Read_To_DataSet("SELECT [Name] FROM [ACC_A] Where [Code] = '" & POS_Rec.Code6 & "'", "ACC_A", DsPOS)
                    If DsPOS.Tables("ACC_A").Rows.Count > 0 Then
                        POS_Rec.Name6 = DsPOS.Tables("ACC_A").Rows(0).Item("Name").ToString
                    End If
                Case 111
                    POS_Rec.Code7 = DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString
                    Read_To_DataSet("SELECT [Name] FROM [ACC_A] Where [Code] = '" & POS_Rec.Code7 & "'", "ACC_A", DsPOS)
                    If DsPOS.Tables("ACC_A").Rows.Count > 0 Then
                        POS_Rec.Name7 = DsPOS.Tables("ACC_A").Rows(0).Item("Name").ToString
                    End If
                Case 112
                    POS_Rec.Code8 = DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString
                    Read_To_DataSet("SELECT [Name] FROM [ACC_A] Where [Code] = '" & POS_Rec.Code8 & "'", "ACC_A", DsPOS)
                    If DsPOS.Tables("ACC_A").Rows.Count > 0 Then
                        POS_Rec.Name8 = DsPOS.Tables("ACC_A").Rows(0).Item("Name").ToString
                    End If
                Case 113
                    POS_Rec.Code9 = DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString
                    Read_To_DataSet("SELECT [Name] FROM [ACC_A] Where [Code] = '" & POS_Rec.Code9 & "'", "ACC_A", DsPOS)
                    If DsPOS.Tables("ACC_A").Rows.Count > 0 Then
                        POS_Rec.Name9 = DsPOS.Tables("ACC_A").Rows(0).Item("Name").ToString
                    End If
                Case 114
                    POS_Rec.Code10 = DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString
                    Read_To_DataSet("SELECT [Name] FROM [ACC_A] Where [Code] = '" & POS_Rec.Code10 & "'", "ACC_A", DsPOS)
                    If DsPOS.Tables("ACC_A").Rows.Count > 0 Then
                        POS_Rec.Name10 = DsPOS.Tables("ACC_A").Rows(0).Item("Name").ToString
                    End If
                Case 115
                    ' Val reads the leading number of the note and gives 0 when the note is empty
                    ' or not numeric.
                    POS_Rec.MethodOfPrice1 = Val(DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString)
                Case 116
                    POS_Rec.MethodOfPrice2 = Val(DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString)
                Case 117
                    POS_Rec.Stock = DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString
                Case 118
                    POS_Rec.SGroup = DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString
                Case 119
                    POS_Rec.Money = DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString
                Case 120
                    POS_Rec.NumInv = DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString
                Case 121
                    POS_Rec.SInvQty = ""
                    ' SInvQty becomes a run of "0" characters, one per unit of the count. A note
                    ' of "3" gives "000", and 0 or a negative count leaves it empty.
                    POS_Rec.InvQty = Val(DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString)
                    For i1 As Integer = 1 To POS_Rec.InvQty
                        POS_Rec.SInvQty = POS_Rec.SInvQty & "0"
                    Next
                Case 122
                    POS_Rec.VAT = Val(DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString)
                ' Catches Num 123 to 142, because every lower Num above 100 was handled by an
                ' earlier case.
                Case Is <= 142
                    ' The slot is visible unless NumDoc reads as zero. "120*3" gives Val 120, so
                    ' it is visible.
                    If Val(DsPOS.Tables("ACC_T").Rows(i).Item("NumDoc").ToString) = 0 Then XItems(Val(DsPOS.Tables("ACC_T").Rows(i).Item("Num").ToString) - 123) = False Else XItems(Val(DsPOS.Tables("ACC_T").Rows(i).Item("Num").ToString) - 123) = True
                    ' NumDoc has the form "width*serial". For "120*3", IndexOf("*") is 3
                    ' (zero-based), so Mid(s, 1, 3) gives width 120. The serial is read from
                    ' position 3 + 2 = 5, which turns the zero-based index into a one-based
                    ' position past the separator, and yields 3.
                    XItemsWidth(Val(DsPOS.Tables("ACC_T").Rows(i).Item("Num").ToString) - 123) = Val(Mid(DsPOS.Tables("ACC_T").Rows(i).Item("NumDoc").ToString, 1, DsPOS.Tables("ACC_T").Rows(i).Item("NumDoc").ToString.IndexOf("*")))
                    XItemsSerial(Val(DsPOS.Tables("ACC_T").Rows(i).Item("Num").ToString) - 123) = Val(Mid(DsPOS.Tables("ACC_T").Rows(i).Item("NumDoc").ToString, DsPOS.Tables("ACC_T").Rows(i).Item("NumDoc").ToString.IndexOf("*") + 2, 15))
                    ' Note holds two captions as "a|b". When xLang is 0 the left one is the main
                    ' text and the right one the other-language text, and otherwise they swap. For
                    ' "Price|Other", IndexOf("|") is 5, so Mid(s, 1, 5) is "Price" and Mid(s, 7,
                    ' 255) is "Other". With no "|", the first Mid gets length -1 and raises an
                    ' error, which is skipped, while the second starts at 1 and takes the whole
                    ' note.
                    If xLang = 0 Then
                        XItemsText(Val(DsPOS.Tables("ACC_T").Rows(i).Item("Num").ToString) - 123) = Mid(DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString, 1, DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString.IndexOf("|"))
                        XOItemsText(Val(DsPOS.Tables("ACC_T").Rows(i).Item("Num").ToString) - 123) = Mid(DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString, DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString.IndexOf("|") + 2, 255)
                    Else
                        XOItemsText(Val(DsPOS.Tables("ACC_T").Rows(i).Item("Num").ToString) - 123) = Mid(DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString, 1, DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString.IndexOf("|"))
                        XItemsText(Val(DsPOS.Tables("ACC_T").Rows(i).Item("Num").ToString) - 123) = Mid(DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString, DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString.IndexOf("|") + 2, 255)
                    End If
                Case 169
                    ' Row 169 keeps its value in NumDoc, not in Note.
                    POS_Rec.Rounder = DsPOS.Tables("ACC_T").Rows(i).Item("NumDoc").ToString
                Case 170
                    ' Only the half of the "a|b" note that matches xLang is kept: the left part
                    ' for 0, the right part otherwise.
                    If xLang = 0 Then
                        POS_Rec.NewNoInv = Mid(DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString, 1, DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString.IndexOf("|"))
                    Else
                        POS_Rec.NewNoInv = Mid(DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString, DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString.IndexOf("|") + 2, 255)
                    End If

                Case Is <= 192
                    ' Catches 143 to 168 and 171 to 192. A check is on whenever NumDoc is
                    ' non-empty, whatever it contains.
                    If DsPOS.Tables("ACC_T").Rows(i).Item("NumDoc").ToString = "" Then XCheck(Val(DsPOS.Tables("ACC_T").Rows(i).Item("Num").ToString) - 143) = False Else XCheck(Val(DsPOS.Tables("ACC_T").Rows(i).Item("Num").ToString) - 143) = True

                Case Is <= 215
                    ' Button notes are fixed-width and one-based. Character 1 is the enabled flag,
                    ' where "0" turns the button off. Characters 3 to 4 give the sort order, 6 to
                    ' 18 the fore color, 20 to 32 the back color, 34 to 35 a size, and character
                    ' 37 the shortcut. Positions 2, 5, 19, 33 and 36 are never read.
                    If Mid(DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString, 1, 1) = "0" Then XButtons(Val(DsPOS.Tables("ACC_T").Rows(i).Item("Num").ToString) - 193) = False Else XButtons(Val(DsPOS.Tables("ACC_T").Rows(i).Item("Num").ToString) - 193) = True
                    XButtonsSort(Val(DsPOS.Tables("ACC_T").Rows(i).Item("Num").ToString) - 193) = Val(Mid(DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString, 3, 2))
                    XButtonsFColor(Val(DsPOS.Tables("ACC_T").Rows(i).Item("Num").ToString) - 193) = Mid(DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString, 6, 13)
                    XButtonsBColor(Val(DsPOS.Tables("ACC_T").Rows(i).Item("Num").ToString) - 193) = Mid(DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString, 20, 13)
                    XItemButtonH(Val(DsPOS.Tables("ACC_T").Rows(i).Item("Num").ToString) - 193) = Val(Mid(DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString, 34, 2))
                    ' Shortcut code " " means none, and "1" to "4" map to F9 to F12. Any other
                    ' character is stored as the shortcut itself.
                    If Mid(DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString, 37, 1) = " " Then
                        XButtonsShort(Val(DsPOS.Tables("ACC_T").Rows(i).Item("Num").ToString) - 193) = ""
                    ElseIf Mid(DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString, 37, 1) = "1" Then
                        XButtonsShort(Val(DsPOS.Tables("ACC_T").Rows(i).Item("Num").ToString) - 193) = "F9"
                    ElseIf Mid(DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString, 37, 1) = "2" Then
                        XButtonsShort(Val(DsPOS.Tables("ACC_T").Rows(i).Item("Num").ToString) - 193) = "F10"
                    ElseIf Mid(DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString, 37, 1) = "3" Then
                        XButtonsShort(Val(DsPOS.Tables("ACC_T").Rows(i).Item("Num").ToString) - 193) = "F11"
                    ElseIf Mid(DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString, 37, 1) = "4" Then
                        XButtonsShort(Val(DsPOS.Tables("ACC_T").Rows(i).Item("Num").ToString) - 193) = "F12"
                    Else
                        XButtonsShort(Val(DsPOS.Tables("ACC_T").Rows(i).Item("Num").ToString) - 193) = Mid(DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString, 37, 1)
                    End If
                    ' One caption comes from NumDoc and the other from the part of Note after "|".
                    ' xLang decides which of them is the main text.
                    If xLang = 0 Then
                        XButtonsText(Val(DsPOS.Tables("ACC_T").Rows(i).Item("Num").ToString) - 193) = DsPOS.Tables("ACC_T").Rows(i).Item("NumDoc").ToString
                        XOButtonsText(Val(DsPOS.Tables("ACC_T").Rows(i).Item("Num").ToString) - 193) = Mid(DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString, DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString.IndexOf("|") + 2, 255)
                    Else
                        XOButtonsText(Val(DsPOS.Tables("ACC_T").Rows(i).Item("Num").ToString) - 193) = DsPOS.Tables("ACC_T").Rows(i).Item("NumDoc").ToString
                        XButtonsText(Val(DsPOS.Tables("ACC_T").Rows(i).Item("Num").ToString) - 193) = Mid(DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString, DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString.IndexOf("|") + 2, 255)
                    End If
                Case 216
                    ' Note layout for row 216: characters 1 to 2 give the width, 4 to 5 the
                    ' height, 7 to 19 the fore color, 13 characters from position SPI_SETNLS the
                    ' back color, and 35 to 36 the font size.
                    POS_Rec.ItemButtonW = Val(Mid(DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString, 1, 2))
                    POS_Rec.ItemButtonH = Val(Mid(DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString, 4, 2))
                    POS_Rec.ItemButtonFColor = Mid(DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString, 7, 13)
                    POS_Rec.ItemButtonBColor = Mid(DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString, SPI_SETNLS, 13)
                    POS_Rec.ItemButtonFSize = Val(Mid(DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString, 35, 2))
                Case 217
                    POS_Rec.MethodOfPrice3 = Val(DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString)
                Case 218
                    POS_Rec.Code11 = DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString
                    Read_To_DataSet("SELECT [Name] FROM [ACC_A] Where [Code] = '" & POS_Rec.Code11 & "'", "ACC_A", DsPOS)
                    If DsPOS.Tables("ACC_A").Rows.Count > 0 Then
                        POS_Rec.Name11 = DsPOS.Tables("ACC_A").Rows(0).Item("Name").ToString
                    End If
                Case 219
                    POS_Rec.Code12 = DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString
                    Read_To_DataSet("SELECT [Name] FROM [ACC_A] Where [Code] = '" & POS_Rec.Code12 & "'", "ACC_A", DsPOS)
                    If DsPOS.Tables("ACC_A").Rows.Count > 0 Then
                        POS_Rec.Name12 = DsPOS.Tables("ACC_A").Rows(0).Item("Name").ToString
                    End If
                Case 220
                    ' Note holds "value|limit". For "2.5|100", IndexOf("|") is 3, so Comm1 is
                    ' Val("2.5") = 2.5 and LComm1 is Val("100") = 100. Val always reads "." as the
                    ' decimal point, whatever the culture. Row 221 splits the same way into Comm2
                    ' and MComm2.
                    POS_Rec.Comm1 = Val(Mid(DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString, 1, DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString.IndexOf("|")))
                    POS_Rec.LComm1 = Val(Mid(DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString, DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString.IndexOf("|") + 2, 255))
                Case 221
                    POS_Rec.Comm2 = Val(Mid(DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString, 1, DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString.IndexOf("|")))
                    POS_Rec.MComm2 = Val(Mid(DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString, DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString.IndexOf("|") + 2, 255))
                Case 222
                    POS_Rec.ComTax = Val(DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString)
                Case 223
                    POS_Rec.OtherTAX1 = DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString
                Case 224
                    POS_Rec.OtherTAX2 = DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString
                Case 225
                    POS_Rec.OtherTAX3 = DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString
                Case 226
                    ' Rows 223 to 225 keep tax labels as text, while rows 226 to 228 keep the
                    ' matching amounts as numbers through Val.
                    POS_Rec.TAX1 = Val(DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString)
                Case 227
                    POS_Rec.TAX2 = Val(DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString)
                Case 228
                    POS_Rec.TAX3 = Val(DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString)
                Case 229
                    POS_Rec.Code13 = DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString
                    Read_To_DataSet("SELECT [Name] FROM [ACC_A] Where [Code] = '" & POS_Rec.Code13 & "'", "ACC_A", DsPOS)
                    If DsPOS.Tables("ACC_A").Rows.Count > 0 Then
                        POS_Rec.Name13 = DsPOS.Tables("ACC_A").Rows(0).Item("Name").ToString
                    End If
                Case 230
                    POS_Rec.Code14 = DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString
                    Read_To_DataSet("SELECT [Name] FROM [ACC_A] Where [Code] = '" & POS_Rec.Code14 & "'", "ACC_A", DsPOS)
                    If DsPOS.Tables("ACC_A").Rows.Count > 0 Then
                        POS_Rec.Name14 = DsPOS.Tables("ACC_A").Rows(0).Item("Name").ToString
                    End If
                Case 231
                    POS_Rec.Code15 = DsPOS.Tables("ACC_T").Rows(i).Item("Note").ToString
                    Read_To_DataSet("SELECT [Name] FROM [ACC_A] Where [Code] = '" & POS_Rec.Code15 & "'", "ACC_A", DsPOS)
                    If DsPOS.Tables("ACC_A").Rows.Count > 0 Then
                        POS_Rec.Name15 = DsPOS.Tables("ACC_A").Rows(0).Item("Name").ToString
                    End If
            End Select
        Next
        '-----------------------------------------------------------------
        POS_Rec.ItemsText = XItemsText
        POS_Rec.ButtonsText = XButtonsText
        POS_Rec.OItemsText = XOItemsText
        POS_Rec.OButtonsText = XOButtonsText
        POS_Rec.ButtonsSort = XButtonsSort
        POS_Rec.ButtonsFColor = XButtonsFColor
        POS_Rec.ButtonsBColor = XButtonsBColor
        ' ButtonsFSize receives the two-digit value read from note characters 34 to 35 of each
        ' button row.
        POS_Rec.ButtonsFSize = XItemButtonH
        POS_Rec.Items = XItems
        POS_Rec.Check = XCheck
        ' This is the only place the resolved record number reaches the caller, because NumRec
        ' itself is by value.
        POS_Rec.Rec_Number = NumRec
        POS_Rec.Buttons = XButtons
        POS_Rec.ItemsWidth = XItemsWidth
        ' Clearing the data set drops the rows of both the ACC_T and the ACC_A tables. POS_Rec
        ' already holds copies of every value it needs, and the assignments that follow use only
        ' the local arrays.
        DsPOS.Clear()
        POS_Rec.ButtonsShort = XButtonsShort
        POS_Rec.ItemsSerial = XItemsSerial
    End Sub

End Module
