Imports System.Data.OleDb
Imports System.Data.SqlClient

' Writes what Read_To_Memory (Module07.2) holds into the company database: the counterpart that
' the Import_* routines call as Add_To_Data, and the posting steps they run before each line.
Partial Module Module07

    ''' <summary>
    ''' Writes the array that Read_To_Memory filled for table S into the open company database.
    ''' A table keyed by UUID (accounts, documents, items, users ...) is updated in the row whose
    ''' UUID is UUID (the row Add_Empty_Rec made), or inserted when there is none; an item's Stock_B
    ''' row likewise by its B_UUID. A line table (ACC_E, Stock_G, Stock_I, Stock_D ...) gets a new row,
    ''' tied to the document UUID when one is given. Values go back to the source column's type.
    ''' </summary>
    Public Sub Add_To_Data(ByVal UUID As String, ByVal S As String)
        On Error Resume Next
        Dim Cols() As String = Memory_Columns(S)
        Dim Values() As Object = Memory_Values(S)
        If Cols Is Nothing Or Values Is Nothing Then Exit Sub
        Dim Names As New List(Of String), Vals As New List(Of Object)
        For I As Integer = 0 To Math.Min(Cols.Length, Values.Length) - 1
            If Cols(I) <> "" Then
                Names.Add(Cols(I)) : Vals.Add(Memory_Value(S, Cols(I), Values(I)))
            End If
        Next
        ' A document's kind and numbers are not in the array: the Import_ routine keeps them in this
        ' module's fields (NoInv, NoInvE, NumInv, InvCode, CodeInv, NCustomer) and NumQ holds the
        ' Number of the document's voucher in ACC_D.
        Select Case S
            Case "ACC_D"
                Names.AddRange({"Code", "NoInv", "NoInvE"}) : Vals.AddRange(New Object() {InvCode, NoInv, NoInvE})
            Case "ACC_K"
                Names.AddRange({"NumDoc", "NoInv", "NoInvE"}) : Vals.AddRange(New Object() {NumInv, NoInv, NoInvE})
            Case "ACC_S"
                Names.AddRange({"NumInv", "NumRec", "NoInv", "NoInvE"}) : Vals.AddRange(New Object() {NumInv, NumQ, NoInv, NoInvE})
            Case "Stock_F"
                Names.AddRange({"NumInv", "NumRec", "CodeInv", "NoInv", "NoInvE"}) : Vals.AddRange(New Object() {NumInv, NumQ, CodeInv, NoInv, NoInvE})
            Case "Stock_L"
                Names.AddRange({"NumInv", "NumRec", "NoInv", "NoInvE", "NCustomer"}) : Vals.AddRange(New Object() {NumInv, NumQ, NoInv, NoInvE, NCustomer})
        End Select
        ' With Checks(12) slot 8 of ACC_B holds the source Rased, followed for a non-zero balance by
        ' the SRased/SRasedE labels: the amount goes to FRased, the labels to their columns.
        If S = "ACC_B" And Checks(12) = True Then
            Dim F As String = CStr(ACC_B(8))
            If F.IndexOf(", [SRased]") >= 0 Then F = F.Substring(0, F.IndexOf(", [SRased]"))
            Vals(Names.IndexOf("FRased")) = Val(F)
            If Val(F) > 0 Then
                Names.Add("SRased") : Vals.Add(BalanceType1(2)) : Names.Add("SRasedE") : Vals.Add(BalanceType2(2))
            ElseIf Val(F) < 0 Then
                Names.Add("SRased") : Vals.Add(BalanceType1(3)) : Names.Add("SRasedE") : Vals.Add(BalanceType2(3))
            End If
        End If
        Dim SQL As String, K As Integer
        If Cols(0) = "UUID" Or S = "Users" Or S = "Others" Or S = "Constants" Or S = "Emp_Users" Then
            If UUID = "" And Cols(0) = "UUID" Then UUID = CStr(Values(0))
            K = Names.IndexOf("UUID")
            If K >= 0 Then Names.RemoveAt(K) : Vals.RemoveAt(K)
            If Memory_Row_Exists(S, UUID) Then
                SQL = ""
                For I As Integer = 0 To Names.Count - 1
                    SQL &= If(I = 0, "", ", ") & "[" & Names(I) & "] = " & Memory_Mark(I)
                Next
                ' The newest row of this UUID: the one Add_Empty_Rec has just made when several share it.
                Vals.Add(UUID) : Vals.Add(UUID)
                Memory_Execute("Update [" & S & "] Set " & SQL & " Where [UUID] = " & Memory_Mark(Names.Count) & " And [Number] = (Select Max([Number]) From [" & S & "] Where [UUID] = " & Memory_Mark(Names.Count + 1) & ")", Vals)
                Exit Sub
            End If
            Names.Add("UUID") : Vals.Add(UUID)
        ElseIf UUID <> "" Then
            ' The line's link to its document: the *_UUID column, or NumInv for Stock_D and Stock_J.
            For K = 0 To Names.Count - 1
                If Names(K).EndsWith("_UUID") Or ((S = "Stock_D" Or S = "Stock_J") And Names(K) = "NumInv") Then Vals(K) = UUID : Exit For
            Next
        End If
        ' An item's Stock_B row is written over the one that stands for its B_UUID (Add_Empty_Rec makes one with the
        ' item), and added only where none does.
        If S = "Stock_B" Then
            SQL = ""
            For I As Integer = 0 To Names.Count - 1
                SQL &= If(I = 0, "", ", ") & "[" & Names(I) & "] = " & Memory_Mark(I)
            Next
            If Memory_Execute("Update [Stock_B] Set " & SQL & " Where [B_UUID] = " & Memory_Mark(Names.Count), New List(Of Object)(Vals.Concat({Vals(0)}))) > 0 Then Exit Sub
        End If
        ' An ACC_T row (a settings row the open file holds too) is keyed by T_UUID, NumK, Num and Amount: the open
        ' file's row of that key is written over, and only a row of a new key is added.
        If S = "ACC_T" Then
            If Memory_Execute("Update [ACC_T] Set [NumDoc] = " & Memory_Mark(0) & ", [Note] = " & Memory_Mark(1) & " Where [T_UUID] = " & Memory_Mark(2) & " And [NumK] = " & Memory_Mark(3) & " And [Num] = " & Memory_Mark(4) & " And [Amount] = " & Memory_Mark(5), New List(Of Object)({Vals(3), Vals(5), Vals(0), Vals(2), Vals(1), Vals(4)})) > 0 Then Exit Sub
        End If
        Dim Marks As String = ""
        SQL = ""
        For I As Integer = 0 To Names.Count - 1
            SQL &= If(I = 0, "", ", ") & "[" & Names(I) & "]"
            Marks &= If(I = 0, "", ", ") & Memory_Mark(I)
        Next
        Memory_Execute("Insert Into [" & S & "] (" & SQL & ") Values (" & Marks & ")", Vals)
    End Sub

    ''' <summary>
    ''' Turns the text that Read_To_Memory keeps back into the type of the source column, so that a
    ''' date, number or flag is written as such; an empty number is 0, an empty date is Null.
    ''' </summary>
    Private Function Memory_Value(ByVal S As String, ByVal Col As String, ByVal V As Object) As Object
        If V Is Nothing Then Return DBNull.Value
        If Not TypeOf V Is String Then Return V
        Dim T As Type = Nothing
        If tDS.Tables(S) IsNot Nothing AndAlso tDS.Tables(S).Columns.Contains(Col) Then T = tDS.Tables(S).Columns(Col).DataType
        If T Is Nothing OrElse T Is GetType(String) Then Return V
        If T Is GetType(Date) Then
            If V = "" Then Return DBNull.Value
            Return CDate(V)
        ElseIf T Is GetType(Boolean) Then
            If V = "" Then Return False
            Return CBool(V)
        ElseIf T Is GetType(Byte) Or T Is GetType(Short) Or T Is GetType(Integer) Or T Is GetType(Long) Or T Is GetType(Single) Or T Is GetType(Double) Or T Is GetType(Decimal) Then
            Return Val(V)
        End If
        Return V
    End Function

    Private Function Memory_Mark(ByVal I As Integer) As String
        If DatabaseType = 1 Then Return "?"
        Return "@P" & I
    End Function

    Private Function Memory_Row_Exists(ByVal S As String, ByVal UUID As String) As Boolean
        If DatabaseType = 1 Then
            Using C As New OleDbCommand("Select Count(*) From [" & S & "] Where [UUID] = ?", AccessConnection)
                C.Parameters.AddWithValue("?", UUID)
                Return Val(C.ExecuteScalar().ToString) > 0
            End Using
        Else
            Using C As New SqlCommand("Select Count(*) From [" & S & "] Where [UUID] = @P0", GSQLConnection)
                C.Parameters.AddWithValue("@P0", UUID)
                Return Val(C.ExecuteScalar().ToString) > 0
            End Using
        End If
    End Function

    Private Function Memory_Execute(ByVal SQL As String, ByVal Vals As List(Of Object)) As Integer
        If DatabaseType = 1 Then
            Using C As New OleDbCommand(SQL, AccessConnection)
                C.CommandTimeout = 1000
                For I As Integer = 0 To Vals.Count - 1
                    C.Parameters.AddWithValue("?", If(Vals(I), DBNull.Value))
                Next
                Return C.ExecuteNonQuery()
            End Using
        Else
            Using C As New SqlCommand(SQL, GSQLConnection)
                C.CommandTimeout = 1000
                For I As Integer = 0 To Vals.Count - 1
                    C.Parameters.AddWithValue("@P" & I, If(Vals(I), DBNull.Value))
                Next
                Return C.ExecuteNonQuery()
            End Using
        End If
    End Function
    ' The posting steps of Synchronize (UpDate_ACC_AB, UpDate_Stock_AB) on this module's arrays: the
    ' journal line in ACC_E and the invoice line in Stock_G, for the document UUID.
    Private Sub UpDate_ACC_AB(ByVal UUID As String)
        On Error Resume Next
        If RMoney10 = True And ACC_E(6) <> "" Then
            If ACC_E(18) <> "" And (Val(ACC_E(17)) = 0 Or Val(ACC_E(17)) = 2) Then
                If Val(ACC_E(8)) <> 0 Then
                    Make_HR_A(Val(ACC_E(8)), Val(ACC_E(4)), ACC_E(2), True, ACC_E(18), UUID, CDate(ACC_E(20)))
                Else
                    Make_HR_A(Val(ACC_E(9)), Val(ACC_E(4)), ACC_E(2), False, ACC_E(18), UUID, CDate(ACC_E(20)))
                End If
            End If
            If Val(ACC_E(8)) <> 0 Then
                Make_HR(Val(ACC_E(8)), Val(ACC_E(4)), ACC_E(2), True, ACC_E(6), UUID, CDate(ACC_E(20)))
                If ACC_D(11) <> "" Then
                    Make_HR(Val(ACC_E(8)), Val(ACC_E(4)), ACC_E(2), False, ACC_D(11), UUID, CDate(ACC_E(20)))
                    If ACC_E(18) <> "" And (Val(ACC_E(17)) = 1 Or Val(ACC_E(17)) = 2) Then
                        Make_HR_A(Val(ACC_E(8)), Val(ACC_E(4)), ACC_E(2), False, ACC_E(18), UUID, CDate(ACC_E(20)))
                    End If
                End If
                If InvCode <> 7 And ACC_E(3) <> "ReturnDoc" Then Ins_To_Pay(Val(ACC_E(8)), Val(ACC_E(16)), ACC_E(15), False, Val(ACC_E(4)), ACC_E(5), UUID, CDate(ACC_E(20)), 1)
            Else
                Make_HR(Val(ACC_E(9)), Val(ACC_E(4)), ACC_E(2), False, ACC_E(6), UUID, CDate(ACC_E(20)))
                If ACC_D(11) <> "" Then
                    Make_HR(Val(ACC_E(9)), Val(ACC_E(4)), ACC_E(2), True, ACC_D(11), UUID, CDate(ACC_E(20)))
                    If ACC_E(18) <> "" And (Val(ACC_E(17)) = 1 Or Val(ACC_E(17)) = 2) Then
                        Make_HR_A(Val(ACC_E(9)), Val(ACC_E(4)), ACC_E(2), True, ACC_E(18), UUID, CDate(ACC_E(20)))
                    End If
                End If
                If InvCode <> 7 And ACC_E(3) <> "ReturnDoc" Then Ins_To_Pay(Val(ACC_E(9)), Val(ACC_E(16)), ACC_E(15), True, Val(ACC_E(4)), ACC_E(5), UUID, CDate(ACC_E(20)), 1)
            End If
        End If
        If ACC_E(3) = "ReturnDoc" And Val(ACC_E(16)) = 1 And ACC_E(14) <> "" And ACC_E(12) <> "" Then
            Return_Documets(ACC_E(15), ACC_E(5), -1)
        End If
    End Sub
    Private Sub UpDate_Stock_AB(ByVal UUID As String)
        On Error Resume Next
        If Stock_G(5) <> "" Then
            If Users_Check(11) And Stock_G(15) <> "X" And (CodeInv <= 10 Or (CodeInv >= 16 And CodeInv <= 18) Or CodeInv = 38 Or CodeInv = 39) Then
                Add_Items_Balance(CodeInv, Stock_F(13), Val(Stock_F(15)), Stock_F(14), Send, Stock_G(5), Stock_G(14), Val(Stock_G(18)), Val(Stock_G(19)), Math.Round(Val(Stock_G(20)) - Val(Stock_G(21)), Users_Digits), SolRet, UUID, CDate(Stock_F(1)), Val(Stock_F(4)), Val(Stock_F(7)), Val(Stock_F(6)), Val(Stock_F(11)))
            ElseIf Users_Check(11) = False And Stock_G(15) <> "X" And (CodeInv <= 10 Or (CodeInv >= 16 And CodeInv <= 18) Or CodeInv = 38 Or CodeInv = 39) Then
                Add_Items_Balance11(CodeInv, Stock_F(13), Val(Stock_F(15)), Stock_F(14), Send, Stock_G(5), Stock_G(14), Val(Stock_G(18)), Val(Stock_G(19)), Math.Round(Val(Stock_G(20)) - Val(Stock_G(21)), Users_Digits), SolRet, UUID, CDate(Stock_F(1)), Val(Stock_F(4)), Val(Stock_F(7)), Val(Stock_F(6)), Val(Stock_F(11)), Val(Mid(Stock_G(7), 1, Stock_G(7).IndexOf("*"))))
            Else
                If Users_Check(11) And Stock_G(15) = "X" And (CodeInv <> 0 And CodeInv <> 2 And CodeInv <> 4 And CodeInv < 10 Or (CodeInv = 16 And Val(Stock_G(17)) = 0) Or CodeInv = 39) Then
                    Read_To_DataSet("SELECT [UUID] FROM [StockAB] Where [Code] = '" & Stock_G(5) & "'", "StockAB", DS)
                    Add_Items_Gather(UUID, CodeInv, NoInv, NumInv, Stock_F(13), Val(Stock_F(15)), Stock_F(14), Send, DS.Tables("StockAB").Rows(0)("UUID").ToString, Stock_G(2), Stock_G(14), Val(Stock_G(18)), Stock_G(23), Val(Stock_G(20)), False, CDate(Stock_F(1)), Stock_G(4), Stock_G(12), Stock_G(13))
                    DS.Tables("StockAB").Clear()
                ElseIf Users_Check(11) = False And Stock_G(15) = "X" And (CodeInv <> 0 And CodeInv <> 2 And CodeInv <> 4 And CodeInv < 10 Or (CodeInv = 16 And Val(Stock_G(17)) = 0) Or CodeInv = 39) Then
                    Read_To_DataSet("SELECT [UUID] FROM [StockAB] Where [Code] = '" & Stock_G(5) & "'", "StockAB", DS)
                    Add_Items_Gather11(UUID, CodeInv, NoInv, NumInv, Stock_F(13), Val(Stock_F(15)), Stock_F(14), Send, DS.Tables("StockAB").Rows(0)("UUID").ToString, Stock_G(2), Stock_G(14), Val(Stock_G(18)), Stock_G(23), Val(Stock_G(20)), False, CDate(Stock_F(1)), Stock_G(4), Val(Mid(Stock_G(7), 1, Stock_G(7).IndexOf("*"))), Stock_G(12), Stock_G(13))
                    DS.Tables("StockAB").Clear()
                End If
            End If
        End If
    End Sub
End Module
