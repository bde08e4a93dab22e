' Turns amounts into word form and pulls the text after an equals sign. NumberToWords looks up the
' ACC_Y row whose Money column matches the given name. It splits SolNet and Total at the decimal
' point and scales each fractional part by that row's SolO value. The whole and scaled parts go to
' NumberToArWord and NumberToEnWord, and the results return through eight ByRef strings, with and
' without the Money and PMoney names.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine

Partial Module Module02
    ''' <summary>
    ''' Returns everything after the first "=" in S, so "Key=a=b" gives "a=b"; an empty S or one
    ''' without "=" gives an empty string.
    ''' </summary>
    Public Function CutS(ByVal S As String) As String
        On Error Resume Next
        CutS = ""

        For ss As Integer = 1 To Len(S)
            If Mid(S, ss, 1) = "=" Then
                CutS = Mid(S, ss + 1, Len(S) - ss)
                ' Setting the counter to Len(S) stops the loop at the first match, because Next
                ' then pushes it past the bound.
                ss = Len(S)
            End If
        Next
    End Function
    ''' <summary>
    ''' SolNet fills Total1, Total2, Total5 and Total6; Total fills Total3, Total4, Total7 and
    ''' Total8.
    ''' </summary>
    Public Sub NumberToWords(ByVal SolNet As String, ByVal Total As String, ByVal Money As String, ByRef Total1 As String _
                             , ByRef Total2 As String, ByRef Total3 As String, ByRef Total4 As String, ByRef Total5 As String,
                             ByRef Total6 As String, ByRef Total7 As String, ByRef Total8 As String)
        ' An error, such as no ACC_Y row matching so that Rows(0) fails, skips only that
        ' statement; Total1, for example, can be left holding the bare digits from the Substring
        ' step.
        On Error Resume Next
        Dim sp As String = ""
        ' Single quotes in Money are doubled so the name stays inside the SQL literal.
        Call Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(Money, "'", "''") & "'", "ACC_Y", DS)
        If SolNet.Contains(".") Then
            ' Example: SolNet "12.5" with SolO 100 gives the whole part "12". The fraction
            ' substring keeps the dot, so Val(".5") is 0.5 and the subunit count is 50. The result
            ' is the words for 12, the Money name, a comma, then the words for 50 and the PMoney
            ' name.
            Total1 = SolNet.Substring(0, SolNet.IndexOf("."))
            '//////////////////////////////////////
            sp = Val(SolNet.Substring(SolNet.IndexOf("."))) * Val(DS.Tables("ACC_Y").Rows(0)("SolO").ToString)
            Total1 = NumberToArWord(Val(Total1), True) & " " & DS.Tables("ACC_Y").Rows(0)("Money").ToString
            sp = NumberToArWord(Val(sp), True) & " " & DS.Tables("ACC_Y").Rows(0)("PMoney").ToString
            Total1 &= ", " & sp
            '////////////////////////////////////
            Total2 = SolNet.Substring(0, SolNet.IndexOf("."))
            '//////////////////////////////////////
            sp = Val(SolNet.Substring(SolNet.IndexOf("."))) * Val(DS.Tables("ACC_Y").Rows(0)("SolO").ToString)
            Total2 = NumberToEnWord(Val(Total2), True) & " " & DS.Tables("ACC_Y").Rows(0)("Money").ToString
            sp = NumberToEnWord(Val(sp), True) & " " & DS.Tables("ACC_Y").Rows(0)("PMoney").ToString
            Total2 &= ", " & sp
            '///////////////////////////////////////////////////
            Total5 = SolNet.Substring(0, SolNet.IndexOf("."))
            '//////////////////////////////////////
            sp = Val(SolNet.Substring(SolNet.IndexOf("."))) * Val(DS.Tables("ACC_Y").Rows(0)("SolO").ToString)
            ' Total5 and Total6 repeat the split but leave out the Money and PMoney names.
            Total5 = NumberToArWord(Val(Total5), True)
            sp = NumberToArWord(Val(sp), True)
            Total5 &= ", " & sp
            '////////////////////////////////////
            Total6 = SolNet.Substring(0, SolNet.IndexOf("."))
            '//////////////////////////////////////
            sp = Val(SolNet.Substring(SolNet.IndexOf("."))) * Val(DS.Tables("ACC_Y").Rows(0)("SolO").ToString)
            Total6 = NumberToEnWord(Val(Total6), True)
            sp = NumberToEnWord(Val(sp), True)
            Total6 &= ", " & sp
        Else
            ' Without a decimal point the whole value is converted, and no subunit words or PMoney
            ' name are added.
            Total1 = NumberToArWord(Val(SolNet), True) & " " & DS.Tables("ACC_Y").Rows(0)("Money").ToString
            Total2 = NumberToEnWord(Val(SolNet), True) & " " & DS.Tables("ACC_Y").Rows(0)("Money").ToString
            Total5 = NumberToArWord(Val(SolNet), True)
            Total6 = NumberToEnWord(Val(SolNet), True)
        End If

        ' Total goes through the same steps as SolNet.
        If Total.Contains(".") Then
            Total3 = Total.Substring(0, Total.IndexOf("."))
            '//////////////////////////////////////
            sp = Val(Total.Substring(Total.IndexOf("."))) * Val(DS.Tables("ACC_Y").Rows(0)("SolO").ToString)
            Total3 = NumberToArWord(Val(Total3), True) & " " & DS.Tables("ACC_Y").Rows(0)("Money").ToString
            sp = NumberToArWord(Val(sp), True) & " " & DS.Tables("ACC_Y").Rows(0)("PMoney").ToString
            Total3 &= ", " & sp
            '////////////////////////////////////
            Total4 = Total.Substring(0, Total.IndexOf("."))
            '//////////////////////////////////////
            sp = Val(Total.Substring(Total.IndexOf("."))) * Val(DS.Tables("ACC_Y").Rows(0)("SolO").ToString)
            Total4 = NumberToEnWord(Val(Total4), True) & " " & DS.Tables("ACC_Y").Rows(0)("Money").ToString
            sp = NumberToEnWord(Val(sp), True) & " " & DS.Tables("ACC_Y").Rows(0)("PMoney").ToString
            Total4 &= ", " & sp
            '///////////////////////////////////////////////////
            Total7 = Total.Substring(0, Total.IndexOf("."))
            '//////////////////////////////////////
            sp = Val(Total.Substring(Total.IndexOf("."))) * Val(DS.Tables("ACC_Y").Rows(0)("SolO").ToString)
            Total7 = NumberToArWord(Val(Total7), True)
            sp = NumberToArWord(Val(sp), True)
            Total7 &= ", " & sp
            '////////////////////////////////////
            Total8 = Total.Substring(0, Total.IndexOf("."))
            '//////////////////////////////////////
            sp = Val(Total.Substring(Total.IndexOf("."))) * Val(DS.Tables("ACC_Y").Rows(0)("SolO").ToString)
            Total8 = NumberToEnWord(Val(Total8), True)
            sp = NumberToEnWord(Val(sp), True)
            Total8 &= ", " & sp
        Else
            Total3 = NumberToArWord(Val(Total), True) & " " & DS.Tables("ACC_Y").Rows(0)("Money").ToString
            Total4 = NumberToEnWord(Val(Total), True) & " " & DS.Tables("ACC_Y").Rows(0)("Money").ToString
            Total7 = NumberToArWord(Val(Total), True)
            Total8 = NumberToEnWord(Val(Total), True)
        End If


        ' Clear empties every table in DS once all eight outputs are built.
        DS.Clear()
    End Sub
End Module
