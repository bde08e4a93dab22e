' Generates the next code or sequence number for stock items, accounts, employees and accounting
' and stock documents by reading the current highest value from a table and stepping it. Each
' reader queries through Read_To_DataSet into the one shared DataSet and takes the top row. It
' then either hands a code to GetNextId, which steps a trailing number or letter or falls back to
' IncrementLetters, or adds one to a numeric counter, and then clears the DataSet. When no row
' matches, a starting value is built from the user's part code and "0001". Document numbers join
' the user's year, part code, a record prefix and the counter, optionally formatted. Check_Account
' builds a filter clause instead of querying.
Imports System.Text.RegularExpressions

Partial Module Module02
#Region "General Functions"
    ''' <summary>
    ''' Shared by every reader here: each fills the table named after the one it queries, reads the
    ''' top row and calls Clear before returning, so calls must not overlap or one would read
    ''' another's rows.
    ''' </summary>
    Private DS As New DataSet

    ' Function to get the next ID
    Public Function GetNextId(id As String) As String
        ' For IDs that end with a number (like 1000906014A)
        Dim match As Match = Regex.Match(id, "(\d+)([A-Za-z]?)$")

        ' The pattern takes the digit run at the end, optionally followed by one letter, and the
        ' leftmost match wins, so "AB12C34" splits into prefix "AB12C" and digits "34". An ID
        ' ending in two letters or holding no trailing digits fails the match and goes to
        ' IncrementLetters.
        If match.Success Then
            Dim numericPart As String = match.Groups(1).Value
            Dim letterPart As String = match.Groups(2).Value
            Dim numericValue As Long = Long.Parse(numericPart)
            Dim nextLetter As Char = " "c

            ' If there's a letter at the end
            If Not String.IsNullOrEmpty(letterPart) Then
                ' Only the trailing letter advances; the number stays as is, so "1000906014A"
                ' gives "1000906014B". A letter past "Z" (or "z") wraps to "A" (or "a") and
                ' carries one into the number.
                If letterPart(0) = "Z"c Or letterPart(0) = "z"c Then
                    ' Asc("Z") - 25 equals Asc("A"), and the same holds for "z" and "a", so
                    ' "0099Z" becomes "0100A".
                    nextLetter = Chr(Asc(letterPart(0)) - 25) ' Reset to A if it goes beyond Z
                    numericValue += 1
                Else
                    nextLetter = Chr(Asc(letterPart(0)) + 1)
                End If
            Else
                ' If no letters, increment the numeric value
                numericValue += 1
            End If

            ' Rebuild the new ID and pad with zeros to maintain the original length
            Dim newNumericPart As String = numericValue.ToString("D" & numericPart.Length)
            ' "D" sets a minimum width, so zeros keep the length ("0041" gives "0042") but a run
            ' of nines grows ("99" gives "100"); the text before match.Index is kept unchanged.
            Return id.Substring(0, match.Index) & newNumericPart & If(nextLetter <> " "c, nextLetter.ToString(), "")
        End If

        ' If the ID contains letters, perform letter increments like AAA -> AAB -> AAC -> AAZ -> ABA
        Return IncrementLetters(id)
    End Function

    ''' <summary>
    ''' Steps the text like an odometer from the right. A character that can rise is incremented and
    ''' the result is returned at once, while "Z" becomes "A" and "z" becomes "a" and the loop moves
    ''' left. "AAZ" gives "ABA", and "ZZ" leaves the loop as "AA" and gets "A" prefixed to give
    ''' "AAA". The case of the added letter follows the first character of the original text, and an
    ''' empty string gives "A".
    ''' </summary>
    Private Function IncrementLetters(text As String) As String
        ' Increment letters starting from the last letter
        Dim chars As Char() = text.ToCharArray()
        Dim i As Integer = chars.Length - 1

        While i >= 0
            ' A lowercase letter steps within "a" to "z"; "z" is reset to "a" and carries left.
            If chars(i) < "Z"c Or (chars(i) >= "a"c And chars(i) < "z"c) Then
                ' Increment the character
                chars(i) = Chr(Asc(chars(i)) + 1)
                Return New String(chars)
            Else
                ' If it goes beyond Z (or z), reset to A (or a) and carry over to the next character
                chars(i) = If(chars(i) = "z"c, "a"c, "A"c)
            End If
            i -= 1
        End While

        ' If all characters were Z, add an additional A at the start
        Return If(text.StartsWith("z"), "a", "A") & New String(chars)
    End Function
    ''' <summary>
    ''' Returns the code after the highest [Code] in the table, or "1" plus the user's part code
    ''' plus "0001" when the table is empty; a part code of 05 gives "1050001".
    ''' </summary>
    Public Function Read_SCode_Stock(ByVal STable As String) As String
        ' A runtime error is skipped and the next statement runs, so a failed read doesn't stop
        ' the method; this holds for every reader below except Check_Account.
        On Error Resume Next
        ' STable goes into the SQL unbracketed here, so it must be a plain table name.
        Read_To_DataSet("SELECT Top 1 [Code] FROM " & STable & " Order By [Code] DESC", STable, DS)
        If DS.Tables(STable).Rows.Count > 0 Then
            Read_SCode_Stock = GetNextId(DS.Tables(STable).Rows(0).Item("Code").ToString)
        Else
            Read_SCode_Stock = "1" & Users_PartCode & "0001"
        End If
        ' Clear removes the rows of every table in DS, leaving the next reader no stale rows.
        DS.Clear()
    End Function
    ''' <summary>
    ''' Proposes the next code for a stock item (Stock_A) or an account (ACC_A, ACC_B). SNoName and
    ''' SNoNameE also act as inputs that choose the query or the starting code. When a row is found,
    ''' the ACC tables pass back its name fields and NoName; SMoney is set only when no row is
    ''' found.
    ''' </summary>
    Public Function Read_SCode(ByVal CodeR As String, ByRef SNoName As String,
                               ByRef SMoney As String, ByRef SNoNameE As String,
                               ByRef Option1 As Boolean, ByVal STable As String) As String
        On Error Resume Next
        If STable = "Stock_A" Then
            ' Stock items are numbered within their group: the highest code whose SGroup equals
            ' CodeR is stepped.
            Read_To_DataSet("SELECT Top 1 [Code] FROM [" & STable & "] Where [SGroup] = '" & Replace(CodeR, "'", "''") & "' Order By [Code] DESC", STable, DS)
        ElseIf STable = "ACC_A" Then
            ' Accounts are numbered under their parent CodeR; the top row's name fields and NoName
            ' are read too so they can be handed back.
            Read_To_DataSet("SELECT Top 1 [Code], [SNoName], [SNoNameE], [NoName] FROM [" & STable & "] Where [CodeR] = '" & Replace(CodeR, "'", "''") & "' Order By [Code] DESC", STable, DS)
        ElseIf STable = "ACC_B" Then
            ' When SNoName holds the literal tested here, ACC_B codes follow the highest among
            ' rows with Allow = 1 and Addr6 equal to Users_PartName instead of those under CodeR.
            If SNoName = "موظف" Then
                Read_To_DataSet("SELECT Top 1 [Code], [SNoName], [SNoNameE], [NoName] FROM [" & STable & "] Where [Allow] = 1 And [Addr6] = '" & Replace(Users_PartName, "'", "''") & "' Order By [Code] DESC", STable, DS)
            Else
                Read_To_DataSet("SELECT Top 1 [Code], [SNoName], [SNoNameE], [NoName] FROM [" & STable & "] Where [CodeR] = '" & Replace(CodeR, "'", "''") & "' Order By [Code] DESC", STable, DS)
            End If
        End If
        If DS.Tables(STable).Rows.Count > 0 Then
            Read_SCode = GetNextId(DS.Tables(STable).Rows(0).Item("Code").ToString)
            If STable = "Stock_A" Then
                ' The group's next code may already exist outside the group, so it is looked up
                ' across all of Stock_A; if found, the code after the table-wide highest is used
                ' instead.
                Read_To_DataSet("SELECT [Code] FROM [" & STable & "] Where [Code] = '" & Replace(Read_SCode, "'", "''") & "'", STable, DS)
                If DS.Tables(STable).Rows.Count > 0 Then
                    Read_To_DataSet("SELECT Top 1 [Code] FROM [" & STable & "] Order By [Code] DESC", STable, DS)
                    Read_SCode = GetNextId(DS.Tables(STable).Rows(0).Item("Code").ToString)
                End If
            Else
                SNoName = DS.Tables(STable).Rows(0).Item("SNoName").ToString
                SNoNameE = DS.Tables(STable).Rows(0).Item("SNoNameE").ToString
                Option1 = DS.Tables(STable).Rows(0).Item("NoName").ToString
            End If
        Else
            ' With no row, the starting code depends on the table and, for ACC_A, on SNoNameE: "0"
            ' gives "1", while "1" and "2" put the customer or supplier code before the part code
            ' and "0001".
            If STable = "ACC_A" And SNoNameE = "0" Then
                Read_SCode = "1"
            ElseIf STable = "ACC_A" And SNoNameE = "1" Then
                Read_SCode = Users_CCustomer & Users_PartCode & "0001"
            ElseIf STable = "ACC_A" And SNoNameE = "2" Then
                Read_SCode = Users_CSupplier & Users_PartCode & "0001"
            ElseIf STable = "ACC_B" And SNoName = "موظف" Then
                Read_SCode = "9" & Users_PartCode & "0001"
            ElseIf STable = "ACC_B" And SNoName <> "موظف" Then
                Read_SCode = CodeR & "0001"
            ElseIf STable = "Stock_A" Then
                Read_SCode = "1" & Users_PartCode & "0001"
            End If
            ' These resets run for Stock_A too: SNoNameE and Option1 are cleared, SNoName becomes
            ' "3" and SMoney takes Users_Money.
            SNoNameE = ""
            Option1 = False
            SNoName = "3"
            SMoney = Users_Money
        End If
        DS.Clear()
    End Function
    ''' <summary>
    ''' Next employee code within the Mos group; an empty group starts at Mos, part code and "0001",
    ''' so Mos 2 with part code 05 gives "2050001".
    ''' </summary>
    Public Function Read_SCode_Employee(ByVal Mos As Byte) As String
        On Error Resume Next
        Read_To_DataSet("SELECT Top 1 [Code] FROM Employee Where [Mos] = " & Mos & " Order By [Code] DESC", "Employee", DS)
        If DS.Tables("Employee").Rows.Count > 0 Then
            Read_SCode_Employee = GetNextId(DS.Tables("Employee").Rows(0).Item("Code").ToString)
        Else
            Read_SCode_Employee = Mos & Users_PartCode & "0001"
        End If
        DS.Clear()
    End Function
    ''' <summary>
    ''' Computes NumCodeD, numbered per user part name and per CodeInv or NoInv pair, and NumB,
    ''' numbered over all of ACC_D. NumRec is built from NumCodeD for CodeInv 0 to 5 and from NumB
    ''' for 10 to 12; for other codes it stays empty and NumCodeD is 0.
    ''' </summary>
    Public Sub Read_NumB_ACC_D(ByVal CodeInv As Byte, ByVal NoInv As String,
                               ByVal DocRec_NumInv As String, ByVal DocRec_SInvQty As String,
                               ByRef NumB As Integer, ByRef NumCodeD As Integer,
                               ByRef NumRec As String)
        On Error Resume Next
        If CodeInv <= 5 Then
            ' With no record prefix the sequence is kept per CodeInv; with one, it is shared by
            ' rows whose NoInv or NoInvE equals NoInv, and [Number] breaks ties.
            If DocRec_NumInv = "" Then
                Read_To_DataSet("Select Top 1 [NumCodeD] From [ACC_D] Where [NameD] = '" & Replace(Users_PartName, "'", "''") & "' And [Code] = " & CodeInv & " Order by [NumCodeD] DESC, [Number] DESC", "ACC_D", DS)
            Else
                Read_To_DataSet("Select Top 1 [NumCodeD] From [ACC_D] Where [NameD] = '" & Replace(Users_PartName, "'", "''") & "' And ([NoInv] = '" & Replace(NoInv, "'", "''") & "' Or [NoInvE] = '" & Replace(NoInv, "'", "''") & "') Order by [NumCodeD] DESC, [Number] DESC", "ACC_D", DS)
            End If
            If DS.Tables("ACC_D").Rows.Count = 0 Then
                NumCodeD = 1
            Else
                ' Val reads the stored text as a number, so an empty or non-numeric value counts
                ' as 0 and the counter becomes 1.
                NumCodeD = Val(DS.Tables("ACC_D").Rows(0).Item("NumCodeD").ToString) + 1
            End If
            NumRec = ""
            DS.Clear()
            ' The layout is year (only when nonzero), part code, record prefix, then the counter;
            ' a non-empty DocRec_SInvQty serves as a .NET numeric format string. Year 0, part code
            ' 05, prefix R, format "0000" and NumCodeD 7 give "05R0007".
            If Users_Year <> 0 And DocRec_SInvQty <> "" Then
                NumRec = Users_Year & Users_PartCode & DocRec_NumInv & NumCodeD.ToString(DocRec_SInvQty)
            ElseIf Users_Year = 0 And DocRec_SInvQty <> "" Then
                NumRec = Users_PartCode & DocRec_NumInv & NumCodeD.ToString(DocRec_SInvQty)
            ElseIf Users_Year <> 0 And DocRec_SInvQty = "" Then
                NumRec = Users_Year & Users_PartCode & DocRec_NumInv & NumCodeD
            Else
                NumRec = Users_PartCode & DocRec_NumInv & NumCodeD
            End If
        Else
            NumRec = ""
            NumCodeD = 0
        End If
        ' NumB has no part or code filter: it is one running number across all of ACC_D.
        Read_To_DataSet("SELECT Top 1 [NumB] FROM ACC_D Order By [NumB] DESC, [Number] DESC", "ACC_D", DS)
        If DS.Tables("ACC_D").Rows.Count = 0 Then
            NumB = 1
        Else
            NumB = Val(DS.Tables("ACC_D").Rows(0).Item("NumB").ToString) + 1
        End If
        DS.Clear()
        ' For codes 10 to 12 the record number is rebuilt from NumB with the same layout.
        If CodeInv >= 10 And CodeInv <= 12 Then
            If Users_Year <> 0 And DocRec_SInvQty <> "" Then
                NumRec = Users_Year & Users_PartCode & DocRec_NumInv & NumB.ToString(DocRec_SInvQty)
            ElseIf Users_Year = 0 And DocRec_SInvQty <> "" Then
                NumRec = Users_PartCode & DocRec_NumInv & NumB.ToString(DocRec_SInvQty)
            ElseIf Users_Year <> 0 And DocRec_SInvQty = "" Then
                NumRec = Users_Year & Users_PartCode & DocRec_NumInv & NumB
            Else
                NumRec = Users_PartCode & DocRec_NumInv & NumB
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same scheme for ACC_K: NumB follows the highest for the user's part in SPay and for
    ''' NCustomer equal to CodeInv, or for the NoInv pair when a prefix is set, and NumDoc gets the
    ''' shared layout.
    ''' </summary>
    Public Sub Read_NumB_ACCK(ByVal CodeInv As Integer, ByVal NoInv As String,
                              ByVal DocRec_NumInv As String, ByVal DocRec_SInvQty As String,
                              ByRef NumB As Integer, ByRef NumDoc As String)
        On Error Resume Next
        If DocRec_NumInv = "" Then
            Read_To_DataSet("Select Top 1 [NumB] From [ACC_K] Where [SPay] = '" & Replace(Users_PartName, "'", "''") & "' And [NCustomer] = " & CodeInv & " Order by [NumB] DESC, [Number] DESC", "ACC_K", DS)
        Else
            Read_To_DataSet("Select Top 1 [NumB] From [ACC_K] Where [SPay] = '" & Replace(Users_PartName, "'", "''") & "' And ([NoInv] = '" & Replace(NoInv, "'", "''") & "' Or [NoInvE] = '" & Replace(NoInv, "'", "''") & "') Order by [NumB] DESC, [Number] DESC", "ACC_K", DS)
        End If
        If DS.Tables("ACC_K").Rows.Count = 0 Then
            NumB = 1
        Else
            NumB = Val(DS.Tables("ACC_K").Rows(0).Item("NumB").ToString) + 1
        End If
        NumDoc = ""
        DS.Clear()
        If Users_Year <> 0 And DocRec_SInvQty <> "" Then
            NumDoc = Users_Year & Users_PartCode & DocRec_NumInv & NumB.ToString(DocRec_SInvQty)
        ElseIf Users_Year = 0 And DocRec_SInvQty <> "" Then
            NumDoc = Users_PartCode & DocRec_NumInv & NumB.ToString(DocRec_SInvQty)
        ElseIf Users_Year <> 0 And DocRec_SInvQty = "" Then
            NumDoc = Users_Year & Users_PartCode & DocRec_NumInv & NumB
        Else
            NumDoc = Users_PartCode & DocRec_NumInv & NumB
        End If
    End Sub
    ''' <summary>
    ''' Same scheme for ACC_S, scoped by Name1 and CodeInv or the NoInv pair, with the result in
    ''' NumInv.
    ''' </summary>
    Public Sub Read_NumB_ACCS(ByVal CodeInv As Integer, ByVal NoInv As String,
                              ByVal DocRec_NumInv As String, ByVal DocRec_SInvQty As String,
                              ByRef NumB As Integer, ByRef NumInv As String)
        On Error Resume Next
        If DocRec_NumInv = "" Then
            Read_To_DataSet("Select Top 1 [NumB] From [ACC_S] Where [Name1] = '" & Replace(Users_PartName, "'", "''") & "' And [CodeInv] = " & CodeInv & " Order by [NumB] DESC, [Number] DESC", "ACC_S", DS)
        Else
            Read_To_DataSet("Select Top 1 [NumB] From [ACC_S] Where [Name1] = '" & Replace(Users_PartName, "'", "''") & "' And ([NoInv] = '" & Replace(NoInv, "'", "''") & "' Or [NoInvE] = '" & Replace(NoInv, "'", "''") & "') Order by [NumB] DESC, [Number] DESC", "ACC_S", DS)
        End If
        If DS.Tables("ACC_S").Rows.Count = 0 Then
            NumB = 1
        Else
            NumB = Val(DS.Tables("ACC_S").Rows(0).Item("NumB").ToString) + 1
        End If
        NumInv = ""
        DS.Clear()
        If Users_Year <> 0 And DocRec_SInvQty <> "" Then
            NumInv = Users_Year & Users_PartCode & DocRec_NumInv & NumB.ToString(DocRec_SInvQty)
        ElseIf Users_Year = 0 And DocRec_SInvQty <> "" Then
            NumInv = Users_PartCode & DocRec_NumInv & NumB.ToString(DocRec_SInvQty)
        ElseIf Users_Year <> 0 And DocRec_SInvQty = "" Then
            NumInv = Users_Year & Users_PartCode & DocRec_NumInv & NumB
        Else
            NumInv = Users_PartCode & DocRec_NumInv & NumB
        End If
    End Sub
    Public Sub Read_NumB_StockF(ByVal CodeInv As Integer, ByVal NoInv As String,
                                ByVal InvRec_NumInv As String, ByVal InvRec_SInvQty As String,
                                ByRef NumB As Integer, ByRef NumInv As String)
        On Error Resume Next
        ' CodeInv -1 takes the number from NoInv as given and skips the query; an empty NoInv
        ' yields 0.
        If CodeInv = -1 Then
            NumB = Val(NoInv)
        Else
            If InvRec_NumInv = "" Then
                ' Codes 0, 2, 23, 25, 33 and 36 share one sequence, and 1, 3, 7, 8, 24, 26, 35 and
                ' 37 share another, so a code continues its group's highest NumB; every other code
                ' has its own sequence.
                If CodeInv = 0 Or CodeInv = 2 Or CodeInv = 23 Or CodeInv = 25 Or CodeInv = 33 Or CodeInv = 36 Then
                    Read_To_DataSet("Select Top 1 [NumB] From [Stock_F] Where [TPayE] = '" & Replace(Users_PartName, "'", "''") & "' And ([CodeInv] = 0 Or [CodeInv] = 2 Or [CodeInv] = 23 Or [CodeInv] = 25 Or [CodeInv] = 33 Or [CodeInv] = 36) Order by [NumB] DESC, [Number] DESC", "Stock_F", DS)
                ElseIf CodeInv = 1 Or CodeInv = 3 Or CodeInv = 7 Or CodeInv = 8 Or CodeInv = 24 Or CodeInv = 26 Or CodeInv = 35 Or CodeInv = 37 Then
                    Read_To_DataSet("Select Top 1 [NumB] From [Stock_F] Where [TPayE] = '" & Replace(Users_PartName, "'", "''") & "' And ([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 24 Or [CodeInv] = 26 Or [CodeInv] = 35 Or [CodeInv] = 37) Order by [NumB] DESC, [Number] DESC", "Stock_F", DS)
                Else
                    Read_To_DataSet("Select Top 1 [NumB] From [Stock_F] Where [TPayE] = '" & Replace(Users_PartName, "'", "''") & "' And [CodeInv] = " & CodeInv & " Order by [NumB] DESC, [Number] DESC", "Stock_F", DS)
                End If
            Else
                Read_To_DataSet("Select Top 1 [NumB] From [Stock_F] Where [TPayE] = '" & Replace(Users_PartName, "'", "''") & "' And ([NoInv] = '" & Replace(NoInv, "'", "''") & "' Or [NoInvE] = '" & Replace(NoInv, "'", "''") & "') Order by [NumB] DESC, [Number] DESC", "Stock_F", DS)
            End If
            If DS.Tables("Stock_F").Rows.Count = 0 Then
                NumB = 1
            Else
                NumB = Val(DS.Tables("Stock_F").Rows(0).Item("NumB").ToString) + 1
            End If
            NumInv = ""
            DS.Clear()
        End If
        ' Runs for every CodeInv, including -1, so a supplied number still gets the year, part
        ' code and prefix layout.
        If Users_Year <> 0 And InvRec_SInvQty <> "" Then
            NumInv = Users_Year & Users_PartCode & InvRec_NumInv & NumB.ToString(InvRec_SInvQty)
        ElseIf Users_Year = 0 And InvRec_SInvQty <> "" Then
            NumInv = Users_PartCode & InvRec_NumInv & NumB.ToString(InvRec_SInvQty)
        ElseIf Users_Year <> 0 And InvRec_SInvQty = "" Then
            NumInv = Users_Year & Users_PartCode & InvRec_NumInv & NumB
        Else
            NumInv = Users_PartCode & InvRec_NumInv & NumB
        End If
    End Sub
    ''' <summary>
    ''' Next PayTime among Stock_F rows of codes 7 or 8 (or of the NoInv pair when a prefix is set)
    ''' with the user's part, NumCode and date, so the count restarts at 1 for each new date.
    ''' </summary>
    Public Sub Read_PayTime_StockF(ByVal CodeInv As Byte, ByVal NoInv As String,
                                   ByVal InvRec_NumInv As String, ByVal SDate As Date,
                                   ByVal NumCode As Integer, ByRef PayTime As String)
        On Error Resume Next
        If InvRec_NumInv = "" Then
            ' DatabaseType 1 takes the date between # signs, and other types take it quoted; both
            ' use the R_Date format.
            If DatabaseType = 1 Then
                Read_To_DataSet("Select Top 1 [PayTime] From [Stock_F] Where [TPayE] = '" & Replace(Users_PartName, "'", "''") & "' And ([CodeInv] = 7 Or [CodeInv] = 8) And [NumCode] = " & NumCode & " And [Date] = #" & Format(SDate, R_Date) & "# Order by [PayTime] DESC, [Number] DESC", "Stock_F", DS)
            Else
                Read_To_DataSet("Select Top 1 [PayTime] From [Stock_F] Where [TPayE] = '" & Replace(Users_PartName, "'", "''") & "' And ([CodeInv] = 7 Or [CodeInv] = 8) And [NumCode] = " & NumCode & " And [Date] = '" & Format(SDate, R_Date) & "' Order by [PayTime] DESC, [Number] DESC", "Stock_F", DS)
            End If
        Else
            If DatabaseType = 1 Then
                Read_To_DataSet("Select Top 1 [PayTime] From [Stock_F] Where [TPayE] = '" & Replace(Users_PartName, "'", "''") & "' And ([NoInv] = '" & Replace(NoInv, "'", "''") & "' Or [NoInvE] = '" & Replace(NoInv, "'", "''") & "') And [NumCode] = " & NumCode & " And [Date] = #" & Format(SDate, R_Date) & "# Order by [PayTime] DESC, [Number] DESC", "Stock_F", DS)
            Else
                Read_To_DataSet("Select Top 1 [PayTime] From [Stock_F] Where [TPayE] = '" & Replace(Users_PartName, "'", "''") & "' And ([NoInv] = '" & Replace(NoInv, "'", "''") & "' Or [NoInvE] = '" & Replace(NoInv, "'", "''") & "') And [NumCode] = " & NumCode & " And [Date] = '" & Format(SDate, R_Date) & "' Order by [PayTime] DESC, [Number] DESC", "Stock_F", DS)
            End If
        End If
        If DS.Tables("Stock_F").Rows.Count = 0 Then
            PayTime = 1
        Else
            PayTime = Val(DS.Tables("Stock_F").Rows(0).Item("PayTime").ToString) + 1
        End If
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Same scheme for Stock_L, scoped by SalesMan equal to the user's part name and by NCustomer
    ''' or the NoInv pair.
    ''' </summary>
    Public Sub Read_NumB_StockL(ByVal CodeInv As Integer, ByVal NoInv As String,
                                ByVal InvRec_NumInv As String, ByVal InvRec_SInvQty As String,
                                ByRef NumB As Integer, ByRef NumInv As String)
        On Error Resume Next
        If InvRec_NumInv = "" Then
            Read_To_DataSet("Select Top 1 [NumB] From [Stock_L] Where [SalesMan] = '" & Replace(Users_PartName, "'", "''") & "' And [NCustomer] = " & CodeInv & " Order by [NumB] DESC, [Number] DESC", "Stock_L", DS)
        Else
            Read_To_DataSet("Select Top 1 [NumB] From [Stock_L] Where [SalesMan] = '" & Replace(Users_PartName, "'", "''") & "' And ([NoInv] = '" & Replace(NoInv, "'", "''") & "' Or [NoInvE] = '" & Replace(NoInv, "'", "''") & "') Order by [NumB] DESC, [Number] DESC", "Stock_L", DS)
        End If
        If DS.Tables("Stock_L").Rows.Count = 0 Then
            NumB = 1
        Else
            NumB = Val(DS.Tables("Stock_L").Rows(0).Item("NumB").ToString) + 1
        End If
        NumInv = ""
        DS.Clear()
        If Users_Year <> 0 And InvRec_SInvQty <> "" Then
            NumInv = Users_Year & Users_PartCode & InvRec_NumInv & NumB.ToString(InvRec_SInvQty)
        ElseIf Users_Year = 0 And InvRec_SInvQty <> "" Then
            NumInv = Users_PartCode & InvRec_NumInv & NumB.ToString(InvRec_SInvQty)
        ElseIf Users_Year <> 0 And InvRec_SInvQty = "" Then
            NumInv = Users_Year & Users_PartCode & InvRec_NumInv & NumB
        Else
            NumInv = Users_PartCode & InvRec_NumInv & NumB
        End If
    End Sub
    ''' <summary>
    ''' Returns SSP(SP) plus a part restriction. SP 0 without Users_CheckL(10) matches Kind equal to
    ''' the user's part name or empty, or appends Filter_Parts(0) when it is set. SP 1 without
    ''' Users_EmpChk(80) does the same on Addr6 with Filter_Parts(1). Otherwise only SSP(SP) comes
    ''' back.
    ''' </summary>
    Public Function Check_Account(ByVal SP As Integer) As String
        Check_Account = SSP(SP)
        If Filter_Parts(0) = "" And Not Users_CheckL(10) And SP = 0 Then
            Check_Account &= " And ([Kind] = '" & Replace(Users_PartName, "'", "''") & "' Or Kind = '')"
        ElseIf Filter_Parts(0) <> "" And Not Users_CheckL(10) And SP = 0 Then
            Check_Account &= Filter_Parts(0)
        ElseIf Filter_Parts(1) = "" And Not Users_EmpChk(80) And SP = 1 Then
            Check_Account &= " And ([Addr6] = '" & Replace(Users_PartName, "'", "''") & "' Or Addr6 = '')"
        ElseIf Filter_Parts(1) <> "" And Not Users_EmpChk(80) And SP = 1 Then
            Check_Account &= Filter_Parts(1)
        End If
        If DatabaseType <> 1 Then Check_Account = Replace_Sql(Check_Account)
    End Function
#End Region
End Module
