' Loads one invoice layout definition from the ACC_T table. A layout is stored as a group of rows
' that share a NumK key, with one row per numbered setting and Num always above 100. Read_Inv_Rec
' first works out which group to use, either from the record number passed in or from a document
' shortcut. It then reads every setting row in Num order and copies each one into the matching
' Inv_Recs field, turning account codes into names through ACC_A lookups and gathering per-item
' and per-column flags into local arrays that are attached at the end. Resume Next stays active,
' so a failing statement is skipped and its field keeps its prior or reset value.
Imports System.Data.SqlClient
Imports ACCOUNT.MdlGeneral
Imports Microsoft.VisualBasic
Imports System.Data
Imports MySql.Data.MySqlClient
Imports ACCOUNT.Module01
Imports System.Net.Mail
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D

Partial Module MdlConnection

    ''' <summary>
    ''' NumRec is passed by value, so a key found through NoInv reaches the caller only through
    ''' Inv_Rec.Rec_Number. CodeInv is passed ByRef and does two jobs: on input it narrows the
    ''' shortcut search, and on output it receives the invoice type read from the 101 row. A
    ''' non-empty NoInv with a negative CodeInv searches by shortcut alone.
    ''' </summary>
    Public Sub Read_Inv_Rec(NumRec As Integer, NoInv As String, ByRef CodeInv As Integer, ByRef Inv_Rec As Inv_Recs)
        ' If the lookup at 27 or 31 returns no rows, Rows(0) throws and the statement is skipped,
        ' so NumRec keeps the caller's value and the load goes on with that group.
        On Error Resume Next
        Dim DsP As New DataSet
        ' Item slots are indexed by Num - 120, so rows 120..139 fill 0..19, and CheckMulti by Num
        ' - 141, so rows 141..177 fill 0..36. Index 20 and indexes 37..40 are never written here.
        Dim ItemCheck(20) As Boolean
        Dim CheckMulti(40) As Boolean
        Dim Mulitems(20) As String
        Dim ItemsSerial(20) As Byte
        Dim OMulitems(20) As String
        Dim MfactoryNo(20) As Integer

        ' Rows 101 and 102 hold the two shortcuts in NumDoc, so matching NumDoc finds the group.
        ' Amount on those rows carries the invoice type, which narrows the match when CodeInv is
        ' given.
        If NoInv <> "" And CodeInv >= 0 Then
            Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And [Num] >= 101 And [Num] <= 102 And [NumDoc] = '" & NoInv.Replace("'", "''") & "' And [Amount] = " & CodeInv, "ACC_T", DsP)
            NumRec = DsP.Tables("ACC_T").Rows(0)("NumK").ToString

        ElseIf NoInv <> "" Then
            Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And [Num] >= 101 And [Num] <= 102 And [NumDoc] = '" & NoInv.Replace("'", "''") & "'", "ACC_T", DsP)
            NumRec = DsP.Tables("ACC_T").Rows(0)("NumK").ToString

        End If
        ' The Select below dispatches on Num itself, so the ordering only fixes the sequence in
        ' which the ACC_A lookups run.
        Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And [Num] > 100 And [NumK] = " & NumRec & " Order By [Num]", "ACC_T", DsP)
        ' Only these fields are reset. Others, such as Name1..Name7, keep whatever the caller's
        ' Inv_Rec held when their row or account name is missing.
        Inv_Rec.Code11 = "" : Inv_Rec.Name11 = ""
        Inv_Rec.Code12 = "" : Inv_Rec.Name12 = ""
        Inv_Rec.Code13 = "" : Inv_Rec.Name13 = ""
        Inv_Rec.Code14 = "" : Inv_Rec.Name14 = ""
        Inv_Rec.Code15 = "" : Inv_Rec.Name15 = ""
        Inv_Rec.TAX1 = 0 : Inv_Rec.OtherTAX1 = ""
        Inv_Rec.TAX2 = 0 : Inv_Rec.OtherTAX2 = ""
        Inv_Rec.TAX3 = 0 : Inv_Rec.OtherTAX3 = ""
        Inv_Rec.Comm1 = 0 : Inv_Rec.LComm1 = 0
        Inv_Rec.Comm2 = 0 : Inv_Rec.MComm2 = 0


        For j = 0 To DsP.Tables("ACC_T").Rows.Count - 1
            Select Case Val(DsP.Tables("ACC_T").Rows(j)("Num").ToString)
                Case 101 : CodeInv = DsP.Tables("ACC_T").Rows(j)("Amount").ToString : Inv_Rec.InvType = DsP.Tables("ACC_T").Rows(j)("Amount").ToString : Inv_Rec.Shortcut1 = DsP.Tables("ACC_T").Rows(j)("NumDoc").ToString : Inv_Rec.Description1 = DsP.Tables("ACC_T").Rows(j)("Note").ToString
                Case 102 : Inv_Rec.Shortcut2 = DsP.Tables("ACC_T").Rows(j)("NumDoc").ToString : Inv_Rec.Description2 = DsP.Tables("ACC_T").Rows(j)("Note").ToString
                Case 103 : Inv_Rec.Color1 = DsP.Tables("ACC_T").Rows(j)("Note").ToString
                Case 104 : Inv_Rec.Color2 = DsP.Tables("ACC_T").Rows(j)("Note").ToString
                ' The account code is the Note text with single quotes doubled for the query. If
                ' ACC_A has no row for it, the name is left as it was.
                Case 105 : Inv_Rec.Code1 = DsP.Tables("ACC_T").Rows(j)("Note").ToString : Read_To_DataSet("SELECT [Name] FROM [ACC_A] Where [Code] = '" & Inv_Rec.Code1.Replace("'", "''") & "'", "ACC_A", DsP) : If DsP.Tables("ACC_A").Rows.Count > 0 Then Inv_Rec.Name1 = DsP.Tables("ACC_A").Rows(0)("Name").ToString
                Case 106 : Inv_Rec.Code2 = DsP.Tables("ACC_T").Rows(j)("Note").ToString : Read_To_DataSet("SELECT [Name] FROM [ACC_A] Where [Code] = '" & Inv_Rec.Code2.Replace("'", "''") & "'", "ACC_A", DsP) : If DsP.Tables("ACC_A").Rows.Count > 0 Then Inv_Rec.Name2 = DsP.Tables("ACC_A").Rows(0)("Name").ToString
                Case 107 : Inv_Rec.Code3 = DsP.Tables("ACC_T").Rows(j)("Note").ToString : Read_To_DataSet("SELECT [Name] FROM [ACC_A] Where [Code] = '" & Inv_Rec.Code3.Replace("'", "''") & "'", "ACC_A", DsP) : If DsP.Tables("ACC_A").Rows.Count > 0 Then Inv_Rec.Name3 = DsP.Tables("ACC_A").Rows(0)("Name").ToString
                Case 108 : Inv_Rec.Code4 = DsP.Tables("ACC_T").Rows(j)("Note").ToString : Read_To_DataSet("SELECT [Name] FROM [ACC_A] Where [Code] = '" & Inv_Rec.Code4.Replace("'", "''") & "'", "ACC_A", DsP) : If DsP.Tables("ACC_A").Rows.Count > 0 Then Inv_Rec.Name4 = DsP.Tables("ACC_A").Rows(0)("Name").ToString
                Case 109 : Inv_Rec.Code5 = DsP.Tables("ACC_T").Rows(j)("Note").ToString : Read_To_DataSet("SELECT [Name] FROM [ACC_A] Where [Code] = '" & Inv_Rec.Code5.Replace("'", "''") & "'", "ACC_A", DsP) : If DsP.Tables("ACC_A").Rows.Count > 0 Then Inv_Rec.Name5 = DsP.Tables("ACC_A").Rows(0)("Name").ToString
                Case 110 : Inv_Rec.Code6 = DsP.Tables("ACC_T").Rows(j)("Note").ToString : Read_To_DataSet("SELECT [Name] FROM [ACC_A] Where [Code] = '" & Inv_Rec.Code6.Replace("'", "''") & "'", "ACC_A", DsP) : If DsP.Tables("ACC_A").Rows.Count > 0 Then Inv_Rec.Name6 = DsP.Tables("ACC_A").Rows(0)("Name").ToString
                Case 111 : Inv_Rec.Code7 = DsP.Tables("ACC_T").Rows(j)("Note").ToString : Read_To_DataSet("SELECT [Name] FROM [ACC_A] Where [Code] = '" & Inv_Rec.Code7.Replace("'", "''") & "'", "ACC_A", DsP) : If DsP.Tables("ACC_A").Rows.Count > 0 Then Inv_Rec.Name7 = DsP.Tables("ACC_A").Rows(0)("Name").ToString

                Case 112 : Inv_Rec.MethodOfPrice1 = Val(DsP.Tables("ACC_T").Rows(j)("Note").ToString)
                Case 113 : Inv_Rec.MethodOfPrice2 = Val(DsP.Tables("ACC_T").Rows(j)("Note").ToString)
                Case 114 : Inv_Rec.Stock = DsP.Tables("ACC_T").Rows(j)("Note").ToString
                Case 115 : Inv_Rec.SGroup = DsP.Tables("ACC_T").Rows(j)("Note").ToString
                Case 116 : Inv_Rec.Money = DsP.Tables("ACC_T").Rows(j)("Note").ToString
                Case 117 : Inv_Rec.NumInv = DsP.Tables("ACC_T").Rows(j)("Note").ToString
                ' Builds a string of InvQty zeros. For example, Note "3" gives InvQty 3 and
                ' SInvQty "000", while 0 or a non-numeric note gives "".
                Case 118 : Inv_Rec.SInvQty = "" : Inv_Rec.InvQty = Val(DsP.Tables("ACC_T").Rows(j)("Note").ToString) : For b = 1 To Inv_Rec.InvQty : Inv_Rec.SInvQty = Inv_Rec.SInvQty & "0" : Next
                Case 119 : Inv_Rec.VAT = Val(DsP.Tables("ACC_T").Rows(j)("Note").ToString)
                ' Only Num 120..139 reach this case, because lower numbers match earlier cases and
                ' the query excludes Num <= 100. Val stops at the first non-numeric character, so
                ' NumDoc "12*3" counts as checked, while "0*5" or an empty value does not.
                Case Is <= 139 : If Val(DsP.Tables("ACC_T").Rows(j)("NumDoc").ToString) = 0 Then ItemCheck(Val(DsP.Tables("ACC_T").Rows(j)("Num").ToString) - 120) = False Else ItemCheck(Val(DsP.Tables("ACC_T").Rows(j)("Num").ToString) - 120) = True
                    ' NumDoc holds two numbers split by "*". IndexOf is zero-based and Mid is
                    ' one-based, so Mid(s,1,IndexOf("*")) is the text before the star: "12*3"
                    ' gives 12 here and 3 on the next line. With no star the length is -1, Mid
                    ' raises an error and this slot is skipped, while the next line reads the
                    ' whole string.
                    MfactoryNo(Val(DsP.Tables("ACC_T").Rows(j)("Num").ToString) - 120) = Val(Mid(DsP.Tables("ACC_T").Rows(j)("NumDoc").ToString, 1, DsP.Tables("ACC_T").Rows(j)("NumDoc").ToString.IndexOf("*")))
                    ' ItemsSerial is Byte, so a value above 255 fails the conversion and the slot
                    ' is left at 0.
                    ItemsSerial(Val(DsP.Tables("ACC_T").Rows(j)("Num").ToString) - 120) = Val(Mid(DsP.Tables("ACC_T").Rows(j)("NumDoc").ToString, DsP.Tables("ACC_T").Rows(j)("NumDoc").ToString.IndexOf("*") + 2, 15))
                    ' Note holds two texts split by "|". With xLang 0 the first part goes to
                    ' Mulitems and the second to OMulitems; otherwise they swap. For example,
                    ' "A|B" with xLang 0 gives Mulitems "A" and OMulitems "B".
                    If xLang = 0 Then
                        Mulitems(Val(DsP.Tables("ACC_T").Rows(j)("Num").ToString) - 120) = Mid(DsP.Tables("ACC_T").Rows(j)("Note").ToString, 1, DsP.Tables("ACC_T").Rows(j)("Note").ToString.IndexOf("|")) : OMulitems(Val(DsP.Tables("ACC_T").Rows(j)("Num").ToString) - 120) = Mid(DsP.Tables("ACC_T").Rows(j)("Note").ToString, DsP.Tables("ACC_T").Rows(j)("Note").ToString.IndexOf("|") + 2, 255)
                    Else
                        OMulitems(Val(DsP.Tables("ACC_T").Rows(j)("Num").ToString) - 120) = Mid(DsP.Tables("ACC_T").Rows(j)("Note").ToString, 1, DsP.Tables("ACC_T").Rows(j)("Note").ToString.IndexOf("|")) : Mulitems(Val(DsP.Tables("ACC_T").Rows(j)("Num").ToString) - 120) = Mid(DsP.Tables("ACC_T").Rows(j)("Note").ToString, DsP.Tables("ACC_T").Rows(j)("Note").ToString.IndexOf("|") + 2, 255)
                    End If



                Case 140 : Inv_Rec.CCode = DsP.Tables("ACC_T").Rows(j)("Note").ToString

                Case 153 : Inv_Rec.TableType = DsP.Tables("ACC_T").Rows(j)("NumDoc").ToString

                ' Covers 141..177. Row 153 is caught by the case above, so CheckMulti(12) stays
                ' False. Unlike the item rows, any non-empty NumDoc counts as set here, including
                ' "0".
                Case Is <= 177 : If DsP.Tables("ACC_T").Rows(j)("NumDoc").ToString = "" Then CheckMulti(Val(DsP.Tables("ACC_T").Rows(j)("Num").ToString) - 141) = False Else CheckMulti(Val(DsP.Tables("ACC_T").Rows(j)("Num").ToString) - 141) = True
                Case 178 : Inv_Rec.MethodOfPrice3 = Val(DsP.Tables("ACC_T").Rows(j)("Note").ToString)
                ' Picks the side of "|" that matches xLang, in the same way as the item texts.
                Case 179 : If xLang = 0 Then Inv_Rec.DocNoInv = Mid(DsP.Tables("ACC_T").Rows(j)("Note").ToString, 1, DsP.Tables("ACC_T").Rows(j)("Note").ToString.IndexOf("|")) Else Inv_Rec.DocNoInv = Mid(DsP.Tables("ACC_T").Rows(j)("Note").ToString, DsP.Tables("ACC_T").Rows(j)("Note").ToString.IndexOf("|") + 2, 255)
                Case 180 : Inv_Rec.Code11 = DsP.Tables("ACC_T").Rows(j)("Note").ToString : Read_To_DataSet("SELECT [Name] FROM [ACC_A] Where [Code] = '" & Inv_Rec.Code11.Replace("'", "''") & "'", "ACC_A", DsP) : If DsP.Tables("ACC_A").Rows.Count > 0 Then Inv_Rec.Name11 = DsP.Tables("ACC_A").Rows(0)("Name").ToString
                Case 181 : Inv_Rec.Code12 = DsP.Tables("ACC_T").Rows(j)("Note").ToString : Read_To_DataSet("SELECT [Name] FROM [ACC_A] Where [Code] = '" & Inv_Rec.Code12.Replace("'", "''") & "'", "ACC_A", DsP) : If DsP.Tables("ACC_A").Rows.Count > 0 Then Inv_Rec.Name12 = DsP.Tables("ACC_A").Rows(0)("Name").ToString
                ' Note "5|100" gives Comm1 5 and LComm1 100. With no "|", Mid fails, so Comm1
                ' keeps its reset 0 while LComm1 reads the whole text. Comm2 and MComm2 on the
                ' next line follow the same pattern.
                Case 182 : Inv_Rec.Comm1 = Val(Mid(DsP.Tables("ACC_T").Rows(j)("Note").ToString, 1, DsP.Tables("ACC_T").Rows(j)("Note").ToString.IndexOf("|"))) : Inv_Rec.LComm1 = Val(Mid(DsP.Tables("ACC_T").Rows(j)("Note").ToString, DsP.Tables("ACC_T").Rows(j)("Note").ToString.IndexOf("|") + 2, 255))
                Case 183 : Inv_Rec.Comm2 = Val(Mid(DsP.Tables("ACC_T").Rows(j)("Note").ToString, 1, DsP.Tables("ACC_T").Rows(j)("Note").ToString.IndexOf("|"))) : Inv_Rec.MComm2 = Val(Mid(DsP.Tables("ACC_T").Rows(j)("Note").ToString, DsP.Tables("ACC_T").Rows(j)("Note").ToString.IndexOf("|") + 2, 255))
                Case 184 : Inv_Rec.ComTax = Val(DsP.Tables("ACC_T").Rows(j)("Note").ToString)
                Case 185 : Inv_Rec.OtherTAX1 = DsP.Tables("ACC_T").Rows(j)("Note").ToString
                Case 186 : Inv_Rec.OtherTAX2 = DsP.Tables("ACC_T").Rows(j)("Note").ToString
                Case 187 : Inv_Rec.OtherTAX3 = DsP.Tables("ACC_T").Rows(j)("Note").ToString

                Case 188 : Inv_Rec.TAX1 = Val(DsP.Tables("ACC_T").Rows(j)("Note").ToString)
                Case 189 : Inv_Rec.TAX2 = Val(DsP.Tables("ACC_T").Rows(j)("Note").ToString)
                Case 190 : Inv_Rec.TAX3 = Val(DsP.Tables("ACC_T").Rows(j)("Note").ToString)
                Case 191 : Inv_Rec.Code13 = DsP.Tables("ACC_T").Rows(j)("Note").ToString : Read_To_DataSet("SELECT [Name] FROM [ACC_A] Where [Code] = '" & Inv_Rec.Code13.Replace("'", "''") & "'", "ACC_A", DsP) : If DsP.Tables("ACC_A").Rows.Count > 0 Then Inv_Rec.Name13 = DsP.Tables("ACC_A").Rows(0)("Name").ToString
                Case 192 : Inv_Rec.Code14 = DsP.Tables("ACC_T").Rows(j)("Note").ToString : Read_To_DataSet("SELECT [Name] FROM [ACC_A] Where [Code] = '" & Inv_Rec.Code14.Replace("'", "''") & "'", "ACC_A", DsP) : If DsP.Tables("ACC_A").Rows.Count > 0 Then Inv_Rec.Name14 = DsP.Tables("ACC_A").Rows(0)("Name").ToString
                Case 193 : Inv_Rec.Code15 = DsP.Tables("ACC_T").Rows(j)("Note").ToString : Read_To_DataSet("SELECT [Name] FROM [ACC_A] Where [Code] = '" & Inv_Rec.Code15.Replace("'", "''") & "'", "ACC_A", DsP) : If DsP.Tables("ACC_A").Rows.Count > 0 Then Inv_Rec.Name15 = DsP.Tables("ACC_A").Rows(0)("Name").ToString


            End Select
        Next

        ' Clears the fetched rows. The arrays assigned below are created fresh on each call, so
        ' every loaded record gets its own arrays.
        DsP.Clear()
        Inv_Rec.Rec_Number = NumRec
        ' The arrays are attached only after the loop, so a row missing from the group leaves its
        ' slot False, 0 or Nothing.
        Inv_Rec.Check = CheckMulti
        Inv_Rec.Items = ItemCheck
        Inv_Rec.ItemsText = Mulitems
        Inv_Rec.OItemsText = OMulitems
        Inv_Rec.ItemsSerial = ItemsSerial
        Inv_Rec.ItemsWidth = MfactoryNo
    End Sub


End Module
