' Inserts a blank row into the Temp table and returns that row's Number value as the name, closing
' the recordset and rethrowing if any step failed.
Imports ACCOUNT.MdlConnection
Imports ADODB

Partial Module Module03
    Function Get_TableName() As String
        On Error Resume Next
        Dim Rs As New ADODB.Recordset
        Call Open_Rec(dbTemp, Rs, "Select * From [Temp]")
        Rs.AddNew()
        Rs.Update()
        Rs.MoveLast()
        Get_TableName = Rs("Number").Value
        ' Errors from every earlier step are only checked here; the Close below still runs under
        ' Resume Next, so its own failure cannot hide the captured error.
        If Err.Number <> 0 Then
            Dim ex As Exception = Err.GetException()
            Rs.Close()
            On Error GoTo 0
            Throw ex
        End If
        Rs.Close()
    End Function
End Module
