' Fills combo boxes and reads single values from the shared data set DS through Read_To_DataSet
' and its old and history variants. Each method queries one table, reads the first row or every
' row, then clears that table or the whole set so the next caller starts empty. Read_NameE passes
' its loaded row to Read_KG to set tKg, so Read_KG expects a StockAB table already filled in the
' set it receives. Most methods run under On Error Resume Next, so a failed query or conversion
' leaves defaults or earlier values in place. Text parameters are embedded in SQL with single
' quotes doubled.
Partial Module Module02
    Public Sub Read_BankAC(ByRef Combo1 As ComboBox)
        On Error Resume Next
        Dim Filter00 As String = ""
        Combo1.Items.Clear() : Combo1.Sorted = False
        ' The filter is added only when Users_CheckL(10) is False. With an empty Filter_Parts(0),
        ' rows are limited to those whose Kind equals Users_PartName or is empty; otherwise
        ' Filter_Parts(0) is appended directly after the SNoNameE condition.
        If Filter_Parts(0) = "" And Users_CheckL(10) = False Then Filter00 = " And ([Kind] = '" & Replace(Users_PartName, "'", "''") & "' Or Kind = '')" Else If Users_CheckL(10) = False Then Filter00 = Filter_Parts(0)
        Read_To_DataSet("SELECT [Code], [Name], [NoName] FROM ACC_A Where [SNoNameE] = '4'" & Filter00, "ACC_A", DS)
        For X = 0 To DS.Tables("ACC_A").Rows.Count - 1
            ' Rows whose NoName converts to True are skipped. Each entry is code then name, cut to
            ' 20 characters, e.g. code 120100 with name Central Bank Account gives 120100Central
            ' Bank A.
            If DS.Tables("ACC_A").Rows(X)("NoName").ToString = False Then Combo1.Items.Add(Mid(DS.Tables("ACC_A").Rows(X)("Code").ToString & DS.Tables("ACC_A").Rows(X)("Name").ToString, 1, 20))
        Next
        ' DS.Clear empties every table in the shared set, not only ACC_A.
        DS.Clear()
    End Sub
    '==========================================================
    Public Function Read_Balance(ByVal SCode As String, ByVal Stock As String, ByVal SType As String, ByVal Pay As Integer) As Double
        On Error Resume Next
        ' Users_Check(11) picks the source: Stock0 summing the SNowQty columns, or Stock1 summing
        ' the NowQty columns. Both filter on code, the Stock column and Pay as G_NumCode, and
        ' group by the three type columns.
        If Users_Check(11) Then
            Read_To_DataSet("Select [Type1], [Type2], [Type3], Sum([SNowQty1]) AS QtyNow1, Sum([SNowQty2]) AS QtyNow2, Sum([SNowQty3]) AS QtyNow3 From [Stock0] Where [Code] = '" & Replace(SCode, "'", "''") & "' And [Stock] = '" & Replace(Stock, "'", "''") & "' And [G_NumCode] = " & Pay & " Group By [Type1], [Type2], [Type3]", "Stock", DS)
        Else
            Read_To_DataSet("Select [Type1], [Type2], [Type3], Sum([NowQty1]) AS QtyNow1, Sum([NowQty2]) AS QtyNow2, Sum([NowQty3]) AS QtyNow3 From [Stock1] Where [Code] = '" & Replace(SCode, "'", "''") & "' And [Stock] = '" & Replace(Stock, "'", "''") & "' And [G_NumCode] = " & Pay & " Group By [Type1], [Type2], [Type3]", "Stock", DS)
        End If
        ' Only the first grouped row is read. SType is matched against Type1, then Type2, then
        ' Type3, and the matching total is rounded to three places, e.g. Type2 = SType with
        ' QtyNow2 12.34567 returns 12.346. No match returns the default 0.
        If DS.Tables("Stock").Rows.Count > 0 Then
            If DS.Tables("Stock").Rows(0)("Type1").ToString = SType Then
                Read_Balance = Math.Round(Val(DS.Tables("Stock").Rows(0)("QtyNow1").ToString), 3)
            Else
                If DS.Tables("Stock").Rows(0)("Type2").ToString = SType Then
                    Read_Balance = Math.Round(Val(DS.Tables("Stock").Rows(0)("QtyNow2").ToString), 3)
                Else
                    If DS.Tables("Stock").Rows(0)("Type3").ToString = SType Then
                        Read_Balance = Math.Round(Val(DS.Tables("Stock").Rows(0)("QtyNow3").ToString), 3)
                    End If
                End If
            End If
        Else
            Read_Balance = 0
        End If
        ' Clearing leaves the Stock table empty for the next call that loads it into DS.
        DS.Tables("Stock").Clear()
    End Function
    '==========================================================
    Public Function Read_NameE(ByVal SCode As String, ByVal SType As String) As String
        On Error Resume Next
        ' Loads the item row by code. Read_KG reads row 0 of it into tKg, while the return value
        ' is only the NameE text; with no row, both are set to empty text.
        Read_To_DataSet("SELECT [NameE], [Type1], [Type2], [GCode], [B_Pur11], [B_Pur12], [B_Pur13] FROM [StockAB] Where [Code] = '" & Replace(SCode, "'", "''") & "'", "StockAB", DS)
        If DS.Tables("StockAB").Rows.Count > 0 Then
            tKg = Read_KG(DS, 0, SType)
            Read_NameE = DS.Tables("StockAB").Rows(0)("NameE").ToString
        Else
            Read_NameE = ""
            tKg = ""
        End If
        DS.Tables("StockAB").Clear()
    End Function
    '==========================================================
    Public Function Read_KG(ByVal tDS As DataSet, ByVal X As Integer, ByVal SType As String) As Double
        ' SType is mapped to a purchase column by position: Type1 gives B_Pur11, Type2 gives
        ' B_Pur12, and GCode, not a third type column, gives B_Pur13. With no match the result
        ' stays 0. X selects the row to read.
        On Error Resume Next
        If tDS.Tables("StockAB").Rows.Count > 0 Then
            If tDS.Tables("StockAB").Rows(X)("Type1").ToString = SType Then
                Read_KG = Val(tDS.Tables("StockAB").Rows(X)("B_Pur11").ToString)
            Else
                If tDS.Tables("StockAB").Rows(X)("Type2").ToString = SType Then
                    Read_KG = Val(tDS.Tables("StockAB").Rows(X)("B_Pur12").ToString)
                Else
                    If tDS.Tables("StockAB").Rows(X)("GCode").ToString = SType Then
                        Read_KG = Val(tDS.Tables("StockAB").Rows(X)("B_Pur13").ToString)
                    End If
                End If
            End If
        Else
            Read_KG = 0
        End If
    End Function
    '==========================================================
    Public Sub Read_Shift(ByVal tShift As String, ByRef tTimes As Integer, ByRef tRate1 As Double, ByRef tRate2 As Double)
        On Error Resume Next
        ' An empty shift sets neutral values: zero times and both rates 1. A shift with no Emp_S
        ' row leaves the ByRef arguments as the caller passed them.
        If tShift <> "" Then
            Read_To_DataSet("SELECT * FROM [Emp_S] Where [Shift] = '" & Replace(tShift, "'", "''") & "'", "Emp_S", DS)
            If DS.Tables("Emp_S").Rows.Count > 0 Then
                ' Text is converted implicitly to Integer and Double; a failed conversion is
                ' skipped, leaving that argument unchanged.
                tTimes = DS.Tables("Emp_S").Rows(0)("Times").ToString
                tRate1 = DS.Tables("Emp_S").Rows(0)("Rate1").ToString
                tRate2 = DS.Tables("Emp_S").Rows(0)("Rate2").ToString
            End If
            DS.Tables("Emp_S").Clear()
        Else
            tTimes = 0 : tRate1 = 1 : tRate2 = 1
        End If
    End Sub
    '==========================================================
    Public Function Find_SolM(ByVal SolM As Double, ByVal SelectedIndex As Integer, ByVal E_Money As String, ByVal tMoney As String, ByVal Old As Boolean, ByVal UUID As String, ByVal E_SolM As Double) As Double
        On Error Resume Next
        ' Only when SelectedIndex is 0 and the currencies differ is the first nonzero SolM of this
        ' invoice and currency fetched, from the old or current database as Old chooses. That
        ' value replaces the SolM argument.
        If SelectedIndex = 0 And E_Money <> tMoney Then
            If Old = True Then Read_To_Old_DataSet("SELECT [SolM] FROM [SStock_D] Where [NumInv] = '" & Replace(UUID, "'", "''") & "' And [Money] = '" & Replace(tMoney, "'", "''") & "' And [SolM] <> 0", "SStock_D", DS) Else Read_To_DataSet("SELECT [SolM] FROM [SStock_D] Where [NumInv] = '" & Replace(UUID, "'", "''") & "' And [Money] = '" & Replace(tMoney, "'", "''") & "' And [SolM] <> 0", "SStock_D", DS)
            If DS.Tables("SStock_D").Rows.Count > 0 Then SolM = Val(DS.Tables("SStock_D").Rows(0)("SolM").ToString)
            DS.Tables("SStock_D").Clear()
            ' Users_Check(33) chooses the direction of the ratio, e.g. stored 4 with E_SolM 2
            ' gives 0.5 when set, or 2 when not.
            If Users_Check(33) = True Then SolM = E_SolM / SolM Else SolM = SolM / E_SolM
        Else
            ' The same currency at index 0 gives a ratio of 1; any other index applies the same
            ' ratio to the passed SolM.
            If SelectedIndex = 0 And E_Money = tMoney Then SolM = 1 Else If Users_Check(33) = True Then SolM = E_SolM / SolM Else SolM = SolM / E_SolM
        End If
        Return SolM
    End Function
    '_______________________________________________________________________
    Public Sub Read_His_Command(ByRef Combo1 As ComboBox)
        ' An empty first entry precedes 42 labels taken from TAdditional05 indices 72 to 113.
        Combo1.Items.Clear() : Combo1.Items.Add("")
        For X = 1 To 42
            Combo1.Items.Add(TAdditional05(X + 71))
        Next
    End Sub
    '_______________________________________________________________________
    Sub Read_His_PartName(ByRef Combo1 As ComboBox, ByVal THistory As String)
        ' THistory names the history table to query. Rows are limited to the current DataName and
        ' grouped so each PartName appears once.
        Read_To_His_DataSet("SELECT [PartName] FROM [" & THistory & "] Where [TableName] = '" & Safe_Datafile(DataName) & "' Group By [PartName]", HistoryTable, DS)
        Combo1.Items.Clear()
        For X = 0 To DS.Tables(HistoryTable).Rows.Count - 1
            Combo1.Items.Add(DS.Tables(HistoryTable).Rows(X)("PartName").ToString)
        Next
        ' DS.Clear again empties the whole shared set.
        DS.Clear()
    End Sub
End Module
