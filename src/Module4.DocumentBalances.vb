' Records and undoes movements against one row of the ACC_K table, picked by its Number, on either
' a SQL Server or an OleDb connection. Add_Doc_Balance writes the movement's date, reference and
' third-party fields, and Remove_Doc_Balance blanks them again. Both then re-read the row and
' derive its SPay/SPayE status. Both subs fill the one module-level DataSet and clear it at the
' end, so each read starts empty.
Imports System.Data.SqlClient
Imports System.Data.OleDb

Module Module4
    ''' <summary>
    ''' Shared by both subs; Fill appends to any existing ACC_K table, so Rows(0) is the freshly
    ''' read row only because each sub clears DS before returning.
    ''' </summary>
    Dim DS As New DataSet
    Dim Adapt As SqlDataAdapter
    Dim AAdapt As OleDbDataAdapter

    Public Sub Add_Doc_Balance(ByVal NoInv As String, ByVal SDate As Date, ByVal SolM As Double, ByVal NumK As Integer, _
                     ByVal Amount As Double, ByVal NumRec As Integer, ByVal Code3 As String, ByVal Name3 As String, _
                     ByVal NumCode3 As Integer)
        ' Any runtime error just moves on to the next statement, so a failed update or fill leads
        ' to a skipped or stale status step rather than an exception.
        On Error Resume Next

        gStr1 = ""
        ' The NoInv value picks which date and reference columns are written; any other value
        ' leaves only the Code3/Name3/NumCode3 assignment.
        Select Case NoInv
            Case "تسديد", "مصالحة"
                ' Payments are converted by SolM over the row's own SolM before being added:
                ' Amount 100, SolM 2, row SolM 4 adds 50 to SolPay, rounded to Users_Digits
                ' places.
                gStr1 = "[PDate] = '" & Format(SDate, S_Date) & "', [NumRec2] = " & NumRec & ", [SolPay] = Round([SolPay] + (" & Amount & " * " & SolM & " / [SolM]), " & Users_Digits & "), "
            Case "تظهير"
                gStr1 = "[EnDate] = '" & Format(SDate, S_Date) & "', [NumRec4] = " & NumRec & ", "
            Case "إعادة من التظهير"
                gStr1 = "[EmDate] = '" & Format(SDate, S_Date) & "', [NumRec5] = " & NumRec & ", "
            Case "مرتجع"
                gStr1 = "[RDate] = '" & Format(SDate, S_Date) & "', [NumRec3] = " & NumRec & ", "
        End Select
        ' Single quotes are doubled so names containing an apostrophe stay valid inside the SQL
        ' string literal.
        gStr1 = gStr1 & "[Code3] = '" & Replace(Code3, "'", "''") & "', [Name3] = '" & Replace(Name3, "'", "''") & "', [NumCode3] = " & NumCode3 & ""
        Call Data_UpDate("ACC_K", gStr1, " Where [Number] = " & NumK)

        ' DatabaseType selects the SQL Server adapter when true and the OleDb adapter otherwise;
        ' both load into the same DS table name.
        If DatabaseType Then
            Adapt = New SqlDataAdapter("SELECT * FROM [ACC_K] Where [Number] = " & NumK, GSQLConnection)
            Adapt.Fill(DS, "ACC_K")
        Else
            AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_K] Where [Number] = " & NumK, AccessConnection)
            AAdapt.Fill(DS, "ACC_K")
        End If
        If DS.Tables.Contains("ACC_K") AndAlso DS.Tables("ACC_K").Rows.Count > 0 Then
            ' Rules are checked in order and the first match wins: an endorsed-but-not-returned
            ' row with zero SolPay; then zero SolPay; then Code1 equal to Code3; then SolPay equal
            ' to Amount; otherwise partly paid. Null columns read as "" and Val gives 0.
            If Val(DS.Tables("ACC_K").Rows(0)("SolPay").ToString) = 0 And DS.Tables("ACC_K").Rows(0)("EnDate").ToString <> "" And DS.Tables("ACC_K").Rows(0)("EmDate").ToString = "" Then
                gStr1 = "[SPay] = 'مظهر', [SPayE] = 'Endorsement'"
            ElseIf Val(DS.Tables("ACC_K").Rows(0)("SolPay").ToString) = 0 Then
                ' Clearing PDate and NumRec2 here keeps a row with nothing paid from showing a
                ' payment date.
                gStr1 = "[SPay] = 'غير مسدد', [SPayE] = 'UnPaid', [PDate] = '', [NumRec2] = 0"
            ElseIf DS.Tables("ACC_K").Rows(0)("Code1").ToString = DS.Tables("ACC_K").Rows(0)("Code3").ToString Then
                gStr1 = "[SPay] = 'مرتجع', [SPayE] = 'Returned'"
            ElseIf Val(DS.Tables("ACC_K").Rows(0)("SolPay").ToString) = Val(DS.Tables("ACC_K").Rows(0)("Amount").ToString) Then
                gStr1 = "[SPay] = 'مسدد', [SPayE] = 'Paid'"
            Else
                gStr1 = "[SPay] = 'جزئي', [SPayE] = 'Partly'"
            End If
            Call Data_UpDate("ACC_K", gStr1, " Where [Number] = " & NumK)
        End If
        ' Runs even after an error, leaving DS empty for the next call.
        DS.Clear()
    End Sub
    Public Sub Remove_Doc_Balance(ByVal NoInv As String, ByVal SolM As Double, ByVal NumK As Integer, ByVal Amount As Double)
        On Error Resume Next

        gStr1 = ""
        Select Case NoInv
            Case "تسديد", "مصالحة"
                ' Subtracts the same converted amount Add_Doc_Balance added, so it restores SolPay
                ' when called with the same Amount and SolM and the row's SolM is unchanged.
                gStr1 = "[PDate] = '', [NumRec2] = 0, [SolPay] = Round([SolPay] - (" & Amount & " * " & SolM & " / [SolM]), " & Users_Digits & "), "
            Case "تظهير"
                gStr1 = "[EnDate] = '', [NumRec4] = 0, "
            Case "إعادة من التظهير"
                gStr1 = "[EmDate] = '', [NumRec5] = 0, "
            Case "مرتجع"
                gStr1 = "[RDate] = '', [NumRec3] = 0, "
        End Select
        gStr1 = gStr1 & "[Code3] = '', [Name3] = '', [NumCode3] = 0"
        Call Data_UpDate("ACC_K", gStr1, " Where [Number] = " & NumK)

        If DatabaseType Then
            Adapt = New SqlDataAdapter("SELECT * FROM [ACC_K] Where [Number] = " & NumK, GSQLConnection)
            Adapt.Fill(DS, "ACC_K")
        Else
            AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_K] Where [Number] = " & NumK, AccessConnection)
            AAdapt.Fill(DS, "ACC_K")
        End If
        ' Recomputes status with the same ordered rules as Add_Doc_Balance.
        If DS.Tables.Contains("ACC_K") AndAlso DS.Tables("ACC_K").Rows.Count > 0 Then
            If Val(DS.Tables("ACC_K").Rows(0)("SolPay").ToString) = 0 And DS.Tables("ACC_K").Rows(0)("EnDate").ToString <> "" And DS.Tables("ACC_K").Rows(0)("EmDate").ToString = "" Then
                gStr1 = "[SPay] = 'مظهر', [SPayE] = 'Endorsement'"
            ElseIf Val(DS.Tables("ACC_K").Rows(0)("SolPay").ToString) = 0 Then
                gStr1 = "[SPay] = 'غير مسدد', [SPayE] = 'UnPaid', [PDate] = '', [NumRec2] = 0"
            ElseIf DS.Tables("ACC_K").Rows(0)("Code1").ToString = DS.Tables("ACC_K").Rows(0)("Code3").ToString Then
                gStr1 = "[SPay] = 'مرتجع', [SPayE] = 'Returned'"
            ElseIf Val(DS.Tables("ACC_K").Rows(0)("SolPay").ToString) = Val(DS.Tables("ACC_K").Rows(0)("Amount").ToString) Then
                gStr1 = "[SPay] = 'مسدد', [SPayE] = 'Paid'"
            Else
                gStr1 = "[SPay] = 'جزئي', [SPayE] = 'Partly'"
            End If
            Call Data_UpDate("ACC_K", gStr1, " Where [Number] = " & NumK)
        End If
        DS.Clear()
    End Sub

End Module
