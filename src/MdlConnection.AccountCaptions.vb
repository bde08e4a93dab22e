' Loads caption lists for accounts, warehouses and employees from the POS database into
' module-level string arrays, one array per numbered group. Each sub first checks its cached array
' and returns at once if element 0 already holds text, so the query runs only for groups not yet
' loaded. Otherwise it queries the table for rows whose Number equals the group index, ordered by
' NumP, and takes the Note column for the current xLang. All three subs read through the shared
' "Translate" table of DataPOSSet and clear it afterwards.
#Region "Imports"

Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.IO.Ports
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports EInvoicingSDK
Imports Analog
Imports zxing
Imports zxing.Aztec
Imports System.Reflection
Imports Newtonsoft.Json
Imports System.Web.Script.Serialization

#End Region

Partial Module MdlConnection

#Region "Translate Arrays"

#End Region

#Region "Language"

#End Region

#Region "Windows"

#End Region

#Region "Database POS Read Function"

    ''' <summary>
    ''' Fills TAccounts01 to TAccounts09. For example, with Index 3 and xLang "2", the Note2 values
    ''' of Accounts rows with Number 3 go into TAccounts03 in NumP order.
    ''' </summary>
    Public Sub Read_TAccounts(Index As Integer)
        ' An error, such as indexing an array that is Nothing or has no elements, does not stop
        ' the sub; execution goes on with the following statement.
        On Error Resume Next
        ' The ListBox only serves as a growable list of captions; it is never shown.
        Dim LstList As New ListBox
        ' An Index outside 1 to 9 matches no branch here and none below, so the query still runs
        ' but its rows are not stored anywhere.
        If Index = 1 Then
            If TAccounts01(0) <> "" Then Exit Sub
        ElseIf Index = 2 Then
            If TAccounts02(0) <> "" Then Exit Sub
        ElseIf Index = 3 Then
            If TAccounts03(0) <> "" Then Exit Sub
        ElseIf Index = 4 Then
            If TAccounts04(0) <> "" Then Exit Sub
        ElseIf Index = 5 Then
            If TAccounts05(0) <> "" Then Exit Sub
        ElseIf Index = 6 Then
            If TAccounts06(0) <> "" Then Exit Sub
        ElseIf Index = 7 Then
            If TAccounts07(0) <> "" Then Exit Sub
        ElseIf Index = 8 Then
            If TAccounts08(0) <> "" Then Exit Sub
        ElseIf Index = 9 Then
            If TAccounts09(0) <> "" Then Exit Sub
        End If
        ' Index is joined into the SQL text as a number. NumP sets the order the captions keep in
        ' the array.
        Read_From_POS_To_DataSet("Select * From [Accounts] Where [Number] = " & Index & " Order By [NumP]", "Translate", DataPOSSet)
        For iRow As Integer = 0 To DataPOSSet.Tables("Translate").Rows.Count - 1
            ' Only the column named "Note" plus the current language suffix is read, so the array
            ' holds captions in one language.
            LstList.Items.Add(DataPOSSet.Tables("Translate").Rows(iRow)("Note" & xLang).ToString)
        Next
        ' Emptying the shared "Translate" table keeps these rows out of the next read that uses
        ' it.
        DataPOSSet.Tables("Translate").Clear()
        ' With no rows the bound is -1, which gives a zero-length array; the cache check then has
        ' no element 0, so the next call queries again.
        Dim StrList(LstList.Items.Count - 1) As String
        LstList.Items.CopyTo(StrList, 0)
        ' The new array replaces the cached one whole, rather than adding to it.
        If Index = 1 Then
            TAccounts01 = StrList
        ElseIf Index = 2 Then
            TAccounts02 = StrList
        ElseIf Index = 3 Then
            TAccounts03 = StrList
        ElseIf Index = 4 Then
            TAccounts04 = StrList
        ElseIf Index = 5 Then
            TAccounts05 = StrList
        ElseIf Index = 6 Then
            TAccounts06 = StrList
        ElseIf Index = 7 Then
            TAccounts07 = StrList
        ElseIf Index = 8 Then
            TAccounts08 = StrList
        ElseIf Index = 9 Then
            TAccounts09 = StrList
        End If
    End Sub

    ''' <summary>
    ''' Same steps as Read_TAccounts over the Warehouses table, covering groups 1 to 15 in
    ''' TWarehouses01 to TWarehouses15.
    ''' </summary>
    Public Sub Read_TWarehouses(Index As Integer)
        On Error Resume Next
        Dim LstList As New ListBox
        If Index = 1 Then
            If TWarehouses01(0) <> "" Then Exit Sub
        ElseIf Index = 2 Then
            If TWarehouses02(0) <> "" Then Exit Sub
        ElseIf Index = 3 Then
            If TWarehouses03(0) <> "" Then Exit Sub
        ElseIf Index = 4 Then
            If TWarehouses04(0) <> "" Then Exit Sub
        ElseIf Index = 5 Then
            If TWarehouses05(0) <> "" Then Exit Sub
        ElseIf Index = 6 Then
            If TWarehouses06(0) <> "" Then Exit Sub
        ElseIf Index = 7 Then
            If TWarehouses07(0) <> "" Then Exit Sub
        ElseIf Index = 8 Then
            If TWarehouses08(0) <> "" Then Exit Sub
        ElseIf Index = 9 Then
            If TWarehouses09(0) <> "" Then Exit Sub
        ElseIf Index = 10 Then
            If TWarehouses10(0) <> "" Then Exit Sub
        ElseIf Index = 11 Then
            If TWarehouses11(0) <> "" Then Exit Sub
        ElseIf Index = 12 Then
            If TWarehouses12(0) <> "" Then Exit Sub
        ElseIf Index = 13 Then
            If TWarehouses13(0) <> "" Then Exit Sub
        ElseIf Index = 14 Then
            If TWarehouses14(0) <> "" Then Exit Sub
        ElseIf Index = 15 Then
            If TWarehouses15(0) <> "" Then Exit Sub
        End If
        ' Uses the same shared "Translate" table and the same Number, NumP and Note-plus-language
        ' columns as the accounts read.
        Read_From_POS_To_DataSet("Select * From [Warehouses] Where [Number] = " & Index & " Order By [NumP]", "Translate", DataPOSSet)
        For iRow As Integer = 0 To DataPOSSet.Tables("Translate").Rows.Count - 1
            LstList.Items.Add(DataPOSSet.Tables("Translate").Rows(iRow)("Note" & xLang).ToString)
        Next
        DataPOSSet.Tables("Translate").Clear()
        Dim StrList(LstList.Items.Count - 1) As String
        LstList.Items.CopyTo(StrList, 0)
        ' An Index above 15 reaches no branch, so the loaded captions are dropped.
        If Index = 1 Then
            TWarehouses01 = StrList
        ElseIf Index = 2 Then
            TWarehouses02 = StrList
        ElseIf Index = 3 Then
            TWarehouses03 = StrList
        ElseIf Index = 4 Then
            TWarehouses04 = StrList
        ElseIf Index = 5 Then
            TWarehouses05 = StrList
        ElseIf Index = 6 Then
            TWarehouses06 = StrList
        ElseIf Index = 7 Then
            TWarehouses07 = StrList
        ElseIf Index = 8 Then
            TWarehouses08 = StrList
        ElseIf Index = 9 Then
            TWarehouses09 = StrList
        ElseIf Index = 10 Then
            TWarehouses10 = StrList
        ElseIf Index = 11 Then
            TWarehouses11 = StrList
        ElseIf Index = 12 Then
            TWarehouses12 = StrList
        ElseIf Index = 13 Then
            TWarehouses13 = StrList
        ElseIf Index = 14 Then
            TWarehouses14 = StrList
        ElseIf Index = 15 Then
            TWarehouses15 = StrList
        End If
    End Sub

    ''' <summary>
    ''' Same steps over the Employees table, covering groups 1 to 7 in TEmployees01 to TEmployees07.
    ''' </summary>
    Public Sub Read_TEmployees(Index As Integer)
        On Error Resume Next
        Dim LstList As New ListBox
        If Index = 1 Then
            If TEmployees01(0) <> "" Then Exit Sub
        ElseIf Index = 2 Then
            If TEmployees02(0) <> "" Then Exit Sub
        ElseIf Index = 3 Then
            If TEmployees03(0) <> "" Then Exit Sub
        ElseIf Index = 4 Then
            If TEmployees04(0) <> "" Then Exit Sub
        ElseIf Index = 5 Then
            If TEmployees05(0) <> "" Then Exit Sub
        ElseIf Index = 6 Then
            If TEmployees06(0) <> "" Then Exit Sub
        ElseIf Index = 7 Then
            If TEmployees07(0) <> "" Then Exit Sub
        End If
        ' Because this read shares the "Translate" table with the other two subs, it relies on
        ' each of them clearing it after use.
        Read_From_POS_To_DataSet("Select * From [Employees] Where [Number] = " & Index & " Order By [NumP]", "Translate", DataPOSSet)
        For iRow As Integer = 0 To DataPOSSet.Tables("Translate").Rows.Count - 1
            LstList.Items.Add(DataPOSSet.Tables("Translate").Rows(iRow)("Note" & xLang).ToString)
        Next
        DataPOSSet.Tables("Translate").Clear()
        Dim StrList(LstList.Items.Count - 1) As String
        LstList.Items.CopyTo(StrList, 0)
        ' Only Index values 1 to 7 are stored; any other value runs the query and then discards
        ' the result.
        If Index = 1 Then
            TEmployees01 = StrList
        ElseIf Index = 2 Then
            TEmployees02 = StrList
        ElseIf Index = 3 Then
            TEmployees03 = StrList
        ElseIf Index = 4 Then
            TEmployees04 = StrList
        ElseIf Index = 5 Then
            TEmployees05 = StrList
        ElseIf Index = 6 Then
            TEmployees06 = StrList
        ElseIf Index = 7 Then
            TEmployees07 = StrList
        End If
    End Sub

#End Region


End Module
