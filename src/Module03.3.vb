Imports ACCOUNT.MdlConnection
Imports ADODB

Partial Module Module03
    Function Get_TableName() As String
        On Error Resume Next
        Dim Rs As New ADODB.Recordset
        Call Open_Rec(dbTemp, Rs, "Select * From [Temp]")
        Rs.AddNew()
        Rs.Update()
        ' Assumes the just-added row is last, since the query has no ORDER BY.
        Rs.MoveLast()
        Get_TableName = Rs("Number").Value
        Rs.Close()
    End Function
End Module
