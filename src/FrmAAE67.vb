' Builds a temporary Jet table that holds, for each account code (or each CCode when Check2 is
' ticked), the latest ledger movement found in ACC_D_E, then opens FrmANE67 on it. On load,
' Add_List1 fills two checked lists of voucher types according to the user's permissions. CmdOk
' runs Mezan, which opens the temp database and recordset, loads one grouped row per code into
' DT1, and hands DT1 to Add_to_Mezan to write or update temp rows. In account mode a second pass
' repeats this over the CodeD columns with debit and credit swapped. The recordset, tables, filter
' strings and counters are form fields shared by these steps, so Mezan must open dbTemp and
' TDataRc before any Add_to_Mezan call.
Imports ACCOUNT.MdlConnection

Public Class FrmAAE67
    ''' <summary>
    ''' Running count of grouped rows examined across both passes, shown in the title bar as
    ''' progress.
    ''' </summary>
    Dim CN As Integer
    ''' <summary>
    ''' Per-row flag in Add_to_Mezan telling whether the current code falls inside the Code1..Code2
    ''' range.
    ''' </summary>
    Dim Ok As Boolean
    Dim S1, S2 As String
    ''' <summary>
    ''' Holds the ACC_D_E rows read for one code at a time and is emptied after each code.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Grouped result of one pass: one row per code with columns SNumCode, SCode, SName and SDate
    ''' (the latest entry date).
    ''' </summary>
    Dim DT1 As New DataTable
    ''' <summary>
    ''' Recordset over the temp table, opened in Mezan and moved by Open_Rec to the row being added
    ''' or edited in Add_to_Mezan.
    ''' </summary>
    Dim TDataRc As New ADODB.Recordset
    ''' <summary>
    ''' Set True only when Mezan reaches its end without error; CmdOk checks it before opening the
    ''' report.
    ''' </summary>
    Dim Built As Boolean
    ''' <summary>
    ''' Jet is True for queries against the Jet temp database and False for queries against the main
    ''' database.
    ''' </summary>
    Private Function Sql_Text(ByVal V As String, ByVal Jet As Boolean) As String
        ' Doubles single quotes so a value such as O'Ne becomes O''Ne and stays inside its quoted
        ' literal.
        V = V.Replace("'", "''")
        ' Backslashes are doubled only for main-database text when DatabaseType is 2, the MySQL
        ' case; Jet and the other backends leave them as they are.
        If Not Jet AndAlso DatabaseType = 2 Then V = V.Replace("\", "\\")
        Return V
    End Function
    ''' <summary>
    ''' Cod 0 means the codes in DT1 came from E_Code or CCode, and 1 means they came from CodeD; it
    ''' picks the filter column and whether debit and credit are swapped.
    ''' </summary>
    Private Sub Add_to_Mezan(ByVal Cod As Integer)
        ' A failing statement does not stop the loop; execution goes on with the next statement,
        ' so one bad row cannot abort the whole pass.
        On Error Resume Next
        Dim I As Integer
        Dim S As String
        For I = 0 To DT1.Rows.Count - 1
            Ok = True
            ' Filters the range a second time in memory with VB string comparison, not numeric
            ' comparison. For example "10" < "9" is True, so code 10 lies below a lower bound of
            ' 9.
            If Code1.Text <> "" And Code2.Text = "" Then
                If DT1.Rows(I)("SCode").ToString < Code1.Text Then Ok = False
            ElseIf Code1.Text = "" And Code2.Text <> "" Then
                If DT1.Rows(I)("SCode").ToString > Code2.Text Then Ok = False
            ElseIf Code1.Text <> "" And Code2.Text <> "" Then
                If DT1.Rows(I)("SCode").ToString < Code1.Text Then Ok = False
                If DT1.Rows(I)("SCode").ToString > Code2.Text Then Ok = False
            End If
            ' Rows with an empty code are skipped, but they still count toward CN below.
            If Ok = True And DT1.Rows(I)("SCode").ToString <> "" Then
                If Check2.Checked = False Then
                    ' When Open_Rec returns 0, a new temp row is added and seeded from the grouped
                    ' row; otherwise the recordset's current row for this CodeA is the one that
                    ' gets updated.
                    If Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Where [CodeA] = '" & Sql_Text(DT1.Rows(I)("SCode").ToString, True) & "'") = 0 Then
                        TDataRc.AddNew()
                        TDataRc.Fields("Date").Value = DT1.Rows(I)("SDate").ToString
                        TDataRc.Fields("CodeA").Value = DT1.Rows(I)("SCode").ToString
                        TDataRc.Fields("NameA").Value = DT1.Rows(I)("SName").ToString
                        TDataRc.Fields("NumCodeA").Value = DT1.Rows(I)("SNumCode").ToString
                    End If
                    ' The Access branch wraps the date in # delimiters. The other branch quotes it
                    ' as text, and both format it with R_Date.
                    If DatabaseType = 1 Then
                        If Cod = 0 Then
                            ' Selects every non-zero entry on the code's latest date. Number DESC
                            ' places the highest-numbered entry of that day first, and Num breaks
                            ' ties.
                            S = "SELECT * FROM [ACC_D_E] Where [E_Date] = #" & Format(CDate(DT1.Rows(I)("SDate").ToString), R_Date) & "# And [E_Code] = '" & Sql_Text(DT1.Rows(I)("SCode").ToString, False) & "' And [E_Maden] + [E_Daen] <> 0 Order By [Number] DESC, [Num]"
                            Read_To_DataSet(S, "ACC_D_E", DS)
                        Else
                            S = "SELECT * FROM [ACC_D_E] Where [E_Date] = #" & Format(CDate(DT1.Rows(I)("SDate").ToString), R_Date) & "# And [CodeD] = '" & Sql_Text(DT1.Rows(I)("SCode").ToString, False) & "' And [E_Maden] + [E_Daen] <> 0 Order By [Number] DESC, [Num]"
                            Read_To_DataSet(S, "ACC_D_E", DS)
                        End If
                    Else
                        If Cod = 0 Then
                            S = "SELECT * FROM ACC_D_E Where E_Date = '" & Format(CDate(DT1.Rows(I)("SDate").ToString), R_Date) & "' And E_Code = '" & Sql_Text(DT1.Rows(I)("SCode").ToString, False) & "' And E_Maden + E_Daen <> 0 Order By Number DESC, Num"
                            Read_To_DataSet(S, "ACC_D_E", DS)
                        Else
                            S = "SELECT * FROM ACC_D_E Where E_Date = '" & Format(CDate(DT1.Rows(I)("SDate").ToString), R_Date) & "' And CodeD = '" & Sql_Text(DT1.Rows(I)("SCode").ToString, False) & "' And E_Maden + E_Daen <> 0 Order By Number DESC, Num"
                            Read_To_DataSet(S, "ACC_D_E", DS)
                        End If
                    End If
                Else
                    ' In CCode mode the temp row is keyed and named through the CCode, Customer
                    ' and NCustomer columns instead of CodeA, NameA and NumCodeA.
                    If Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Where [CCode] = '" & Sql_Text(DT1.Rows(I)("SCode").ToString, True) & "'") = 0 Then
                        TDataRc.AddNew()
                        TDataRc.Fields("Date").Value = DT1.Rows(I)("SDate").ToString
                        TDataRc.Fields("CCode").Value = DT1.Rows(I)("SCode").ToString
                        TDataRc.Fields("Customer").Value = DT1.Rows(I)("SName").ToString
                        TDataRc.Fields("NCustomer").Value = DT1.Rows(I)("SNumCode").ToString
                    End If
                    If DatabaseType = 1 Then
                        S = "SELECT * FROM [ACC_D_E] Where [E_Date] = #" & Format(CDate(DT1.Rows(I)("SDate").ToString), R_Date) & "# And [CCode] =  '" & Sql_Text(DT1.Rows(I)("SCode").ToString, False) & "' And [E_Maden] + [E_Daen] <> 0 Order By [Number] DESC, [Num]"
                        Read_To_DataSet(S, "ACC_D_E", DS)
                    Else
                        S = "SELECT * FROM ACC_D_E Where E_Date = '" & Format(CDate(DT1.Rows(I)("SDate").ToString), R_Date) & "' And CCode =  '" & Sql_Text(DT1.Rows(I)("SCode").ToString, False) & "' And E_Maden + E_Daen <> 0 Order By Number DESC, Num"
                        Read_To_DataSet(S, "ACC_D_E", DS)
                    End If
                End If
                ' With no entries for that date, the seeded row is kept with only its code, name
                ' and date filled.
                If DS.Tables("ACC_D_E").Rows.Count > 0 Then
                    ' Prevents an older movement from overwriting a newer one. In the CodeD pass
                    ' an account may already hold a row from the first pass: if that row carries
                    ' the 12th and this group's latest date is the 9th, the stored row is left as
                    ' it is.
                    If Not CDate(DT1.Rows(I)("SDate").ToString) < CDate(TDataRc.Fields("Date").Value) Then
                        ' Rows(0) is the top row of the Number DESC ordering, so only the
                        ' last-numbered entry of the latest day is copied.
                        TDataRc.Fields("Number").Value = DS.Tables("ACC_D_E").Rows(0)("Number").ToString
                        TDataRc.Fields("NumRec").Value = DS.Tables("ACC_D_E").Rows(0)("Number").ToString
                        TDataRc.Fields("NumInv").Value = DS.Tables("ACC_D_E").Rows(0)("NumInv").ToString
                        TDataRc.Fields("RecInv").Value = DS.Tables("ACC_D_E").Rows(0)("NumRec").ToString
                        TDataRc.Fields("NoInv").Value = DS.Tables("ACC_D_E").Rows(0)("NoInvE").ToString
                        TDataRc.Fields("Code").Value = DS.Tables("ACC_D_E").Rows(0)("Code").ToString
                        TDataRc.Fields("Date").Value = DS.Tables("ACC_D_E").Rows(0)("E_Date").ToString
                        ' In the CodeD pass the account sits on the other side of the entry, so
                        ' E_Daen goes into Maden and E_Maden into Daen.
                        If Cod = 0 Then
                            TDataRc.Fields("Maden").Value = DS.Tables("ACC_D_E").Rows(0)("E_Maden").ToString
                            TDataRc.Fields("Daen").Value = DS.Tables("ACC_D_E").Rows(0)("E_Daen").ToString
                        Else
                            TDataRc.Fields("Maden").Value = DS.Tables("ACC_D_E").Rows(0)("E_Daen").ToString
                            TDataRc.Fields("Daen").Value = DS.Tables("ACC_D_E").Rows(0)("E_Maden").ToString
                        End If
                        TDataRc.Fields("Money").Value = DS.Tables("ACC_D_E").Rows(0)("E_Money").ToString
                        TDataRc.Fields("RMoney").Value = DS.Tables("ACC_D_E").Rows(0)("E_RMoney").ToString
                        TDataRc.Fields("SolM").Value = DS.Tables("ACC_D_E").Rows(0)("E_SolM").ToString
                        TDataRc.Fields("CodeA").Value = DS.Tables("ACC_D_E").Rows(0)("CodeA").ToString
                        TDataRc.Fields("NameA").Value = DS.Tables("ACC_D_E").Rows(0)("NameA").ToString
                        TDataRc.Fields("NumCodeA").Value = DS.Tables("ACC_D_E").Rows(0)("NumCodeA").ToString
                        TDataRc.Fields("NoteA").Value = DS.Tables("ACC_D_E").Rows(0)("E_Note").ToString
                        TDataRc.Fields("NCustomer").Value = DS.Tables("ACC_D_E").Rows(0)("NCustomer").ToString
                        TDataRc.Fields("CCode").Value = DS.Tables("ACC_D_E").Rows(0)("CCode").ToString
                        TDataRc.Fields("Customer").Value = DS.Tables("ACC_D_E").Rows(0)("Customer").ToString
                    End If
                End If
                ' Emptied before the next code is queried, so the Rows.Count test above only sees
                ' entries for the current code.
                DS.Clear()
                ' Runs for both new and edited rows, including seeded rows that found no entries.
                TDataRc.Update()
            End If
            ' DoEvents lets the form repaint the title counter during long passes. This is also
            ' why CmdOk disables itself while Mezan runs.
            Application.DoEvents()
            CN += 1
            Me.Text = "Accounts & Last Movement ..." & CN
        Next I
    End Sub
    Private Sub Add_Code_Params(ByVal Cmd As System.Data.Common.DbCommand)
        Dim P As System.Data.Common.DbParameter
        If Code1.Text <> "" Then
            P = Cmd.CreateParameter()
            P.ParameterName = "@C1"
            P.Value = Code1.Text
            Cmd.Parameters.Add(P)
        End If
        If Code2.Text <> "" Then
            P = Cmd.CreateParameter()
            P.ParameterName = "@C2"
            P.Value = Code2.Text
            Cmd.Parameters.Add(P)
        End If
    End Sub
    ''' <summary>
    ''' Any error jumps to Mezan_Err, which reports it and cleans up while leaving Built False.
    ''' </summary>
    Private Sub Mezan()
        On Error GoTo Mezan_Err
        Built = False
        S1 = ""
        S2 = ""
        CN = 0
        Me.Cursor = Cursors.WaitCursor
        ' Closes dbTemp first if it is already open, so a repeated run starts with a fresh
        ' connection to the temp .mdb under the application's Temp folder.
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb", "", "", -1)
        ' Each run writes into a table named by Get_TableName and created by Create_Tables; that
        ' name stays in TTi for later use.
        TTi = Get_TableName()
        Create_Tables(TTi, 2)
        Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "]")

        ' Every voucher type left unchecked in either list adds a NoInvE exclusion, so unticking a
        ' type in one list is enough to drop it. The item text itself is the value compared.
        For I As Integer = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(I) = False Then S2 = S2 & " And NoInvE <> '" & List1.Items.Item(I) & "'"
        Next
        For I As Integer = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(I) = False Then S2 = S2 & " And NoInvE <> '" & List2.Items.Item(I) & "'"
        Next
        ' Two fixed NoInv values are always excluded, whatever is ticked in the lists.
        S2 = S2 & " And NoInv <> 'إخراج أمانات' And NoInv <> 'إدخال أمانات'"
        ' Account mode groups on E_Code and filters the range on E_Code; the Else branch groups
        ' and filters on CCode.
        If Check2.Checked = False Then
            If Code1.Text <> "" And Code2.Text = "" Then
                S1 = " And E_Code >= @C1"
            ElseIf Code1.Text = "" And Code2.Text <> "" Then
                S1 = " And E_Code <= @C2"
            ElseIf Code1.Text <> "" And Code2.Text <> "" Then
                S1 = " And E_Code >= @C1 And E_Code <= @C2"
            Else
                S1 = ""
            End If
            ' DatabaseType 0 uses SqlClient, 1 uses OleDb and 2 uses the MySQL connector. The
            ' three queries differ only in bracket quoting.
            If DatabaseType = 0 Then
                ' Groups the non-zero entries by code, name and number, so each group carries its
                ' latest E_Date as SDate.
                GSQLCmd = New SqlClient.SqlCommand("Select [NumCode] AS SNumCode, [E_Code] AS SCode, [Name] AS SName, Max([E_Date]) AS SDate FROM ACC_D_E WHERE [E_Maden] + [E_Daen] <> 0" & S1 & S2 & " GROUP BY [NumCode], [E_Code], [Name]", GSQLConnection)
                Add_Code_Params(GSQLCmd)
                GDR = GSQLCmd.ExecuteReader
                DT1.Load(GDR)
                GDR.Close()
            ElseIf DatabaseType = 1 Then
                AccessCmd = New OleDb.OleDbCommand("Select [NumCode] AS SNumCode, [E_Code] AS SCode, [Name] AS SName, Max([E_Date]) AS SDate FROM ACC_D_E WHERE [E_Maden] + [E_Daen] <> 0" & S1 & S2 & " GROUP BY [NumCode], [E_Code], [Name]", AccessConnection)
                Add_Code_Params(AccessCmd)
                AccessDR = AccessCmd.ExecuteReader
                DT1.Load(AccessDR)
                AccessDR.Close()
            ElseIf DatabaseType = 2 Then
                MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("Select NumCode AS SNumCode, E_Code AS SCode, Name AS SName, Max(E_Date) AS SDate FROM ACC_D_E WHERE E_Maden + E_Daen <> 0" & S1 & S2 & " GROUP BY NumCode, E_Code, Name", MySQLConnection)
                Add_Code_Params(MySQLCmd)
                MyDR = MySQLCmd.ExecuteReader
                DT1.Load(MyDR)
                MyDR.Close()
            End If
        Else
            If Code1.Text <> "" And Code2.Text = "" Then
                S1 = " And CCode >= @C1"
            ElseIf Code1.Text = "" And Code2.Text <> "" Then
                S1 = " And CCode <= @C2"
            ElseIf Code1.Text <> "" And Code2.Text <> "" Then
                S1 = " And CCode >= @C1 And CCode <= @C2"
            Else
                S1 = ""
            End If
            If DatabaseType = 0 Then
                GSQLCmd = New SqlClient.SqlCommand("Select [NCustomer] AS SNumCode, [CCode] AS SCode, [Customer] AS SName, Max([E_Date]) AS SDate FROM ACC_D_E WHERE [E_Maden] + [E_Daen] <> 0" & S1 & S2 & " GROUP BY [NCustomer], [CCode], [Customer]", GSQLConnection)
                Add_Code_Params(GSQLCmd)
                GDR = GSQLCmd.ExecuteReader
                DT1.Load(GDR)
                GDR.Close()
            ElseIf DatabaseType = 1 Then
                AccessCmd = New OleDb.OleDbCommand("Select [NCustomer] AS SNumCode, [CCode] AS SCode, [Customer] AS SName, Max([E_Date]) AS SDate FROM ACC_D_E WHERE [E_Maden] + [E_Daen] <> 0" & S1 & S2 & " GROUP BY [NCustomer], [CCode], [Customer]", AccessConnection)
                Add_Code_Params(AccessCmd)
                AccessDR = AccessCmd.ExecuteReader
                DT1.Load(AccessDR)
                AccessDR.Close()
            ElseIf DatabaseType = 2 Then
                MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("Select NCustomer AS SNumCode, CCode AS SCode, Customer AS SName, Max(E_Date) AS SDate FROM ACC_D_E WHERE E_Maden + E_Daen <> 0" & S1 & S2 & " GROUP BY NCustomer, CCode, Customer", MySQLConnection)
                Add_Code_Params(MySQLCmd)
                MyDR = MySQLCmd.ExecuteReader
                DT1.Load(MyDR)
                MyDR.Close()
            End If
        End If
        ' First pass; Cod 0 keeps debit and credit as stored. In CCode mode this is the only pass.
        Add_to_Mezan(0)
        ' Clears DT1 so that the CodeD pass loads into an empty table instead of adding to the
        ' first pass's rows.
        DT1.Clear()
        ' The second pass covers accounts that appear only, or more recently, on the CodeD side.
        ' The same range and exclusion filters apply, with the range now on CodeD.
        If Check2.Checked = False Then
            If Code1.Text <> "" And Code2.Text = "" Then
                S1 = " And CodeD >= @C1"
            ElseIf Code1.Text = "" And Code2.Text <> "" Then
                S1 = " And CodeD <= @C2"
            ElseIf Code1.Text <> "" And Code2.Text <> "" Then
                S1 = " And CodeD >= @C1 And CodeD <= @C2"
            Else
                S1 = ""
            End If
            If DatabaseType = 0 Then
                GSQLCmd = New SqlClient.SqlCommand("Select [NumCodeD] AS SNumCode, [CodeD] AS SCode, [NameD] AS SName, Max([E_Date]) AS SDate FROM ACC_D_E WHERE [E_Maden] + [E_Daen] <> 0" & S1 & S2 & " GROUP BY [NumCodeD], [CodeD], [NameD]", GSQLConnection)
                Add_Code_Params(GSQLCmd)
                GDR = GSQLCmd.ExecuteReader
                DT1.Load(GDR)
                GDR.Close()
            ElseIf DatabaseType = 1 Then
                AccessCmd = New OleDb.OleDbCommand("Select [NumCodeD] AS SNumCode, [CodeD] AS SCode, [NameD] AS SName, Max([E_Date]) AS SDate FROM ACC_D_E WHERE [E_Maden] + [E_Daen] <> 0" & S1 & S2 & " GROUP BY [NumCodeD], [CodeD], [NameD]", AccessConnection)
                Add_Code_Params(AccessCmd)
                AccessDR = AccessCmd.ExecuteReader
                DT1.Load(AccessDR)
                AccessDR.Close()
            ElseIf DatabaseType = 2 Then
                MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("Select NumCodeD AS SNumCode, CodeD AS SCode, NameD AS SName, Max(E_Date) AS SDate FROM ACC_D_E WHERE E_Maden + E_Daen <> 0" & S1 & S2 & " GROUP BY NumCodeD, CodeD, NameD", MySQLConnection)
                Add_Code_Params(MySQLCmd)
                MyDR = MySQLCmd.ExecuteReader
                DT1.Load(MyDR)
                MyDR.Close()
            End If
            ' Cod 1 makes Add_to_Mezan filter entries on CodeD and swap debit and credit.
            Add_to_Mezan(1)
            DT1.Clear()
        End If
        TDataRc.Close()
        dbTemp.Close()
        Me.Cursor = Cursors.Default
        Me.Text = "Accounts & Last Movement ..."
        Built = True
        Exit Sub
' Shows the error, then jumps to cleanup. Built stays False, so CmdOk does not open the report.
Mezan_Err:
        MsgBox(Err.Description, MsgBoxStyle.Critical)
        Resume Mezan_End
Mezan_End:
        ' Cleanup ignores its own errors because any of these readers or connections may never
        ' have been opened.
        On Error Resume Next
        GDR.Close()
        AccessDR.Close()
        MyDR.Close()
        DT1.Clear()
        DS.Clear()
        TDataRc.Close()
        dbTemp.Close()
        Me.Cursor = Cursors.Default
        Me.Text = "Accounts & Last Movement ..."
    End Sub
    ''' <summary>
    ''' List2 always receives every voucher type, ticked when the permission holds and unticked
    ''' otherwise. List1 receives only the permitted types, all ticked. Because unticked items
    ''' become exclusions in Mezan, types the user lacks rights for are filtered out by default.
    ''' </summary>
    Private Sub Add_List1()
        On Error Resume Next
        List1.Items.Clear()
        List2.Items.Clear()
        ' Users_CheckL is read with a separate code for each voucher group; each group's items are
        ' added together and in the same order to both lists.
        If Users_CheckL(21) Then
            List1.Items.Add("Journal Voucher", True)
            List1.Items.Add("Cash Voucher", True)
            List2.Items.Add("Journal Voucher", True)
            List2.Items.Add("Cash Voucher", True)
        Else
            List2.Items.Add("Journal Voucher", False)
            List2.Items.Add("Cash Voucher", False)
        End If
        If Users_CheckL(31) Then
            List1.Items.Add("Receipt Voucher", True)
            List1.Items.Add("Payment Voucher", True)
            List2.Items.Add("Receipt Voucher", True)
            List2.Items.Add("Payment Voucher", True)
        Else
            List2.Items.Add("Receipt Voucher", False)
            List2.Items.Add("Payment Voucher", False)
        End If
        If Users_CheckL(41) Then
            List1.Items.Add("Chq. Receivable", True)
            List1.Items.Add("Chq. Payable", True)
            List1.Items.Add("Payment", True)
            List1.Items.Add("Endorsement", True)
            List1.Items.Add("Re-Endorsement", True)
            List1.Items.Add("Returned", True)
            List1.Items.Add("Conciliation", True)
            List2.Items.Add("Chq. Receivable", True)
            List2.Items.Add("Chq. Payable", True)
            List2.Items.Add("Payment", True)
            List2.Items.Add("Endorsement", True)
            List2.Items.Add("Re-Endorsement", True)
            List2.Items.Add("Returned", True)
            List2.Items.Add("Conciliation", True)
        Else
            List2.Items.Add("Chq. Receivable", False)
            List2.Items.Add("Chq. Payable", False)
            List2.Items.Add("Payment", False)
            List2.Items.Add("Endorsement", False)
            List2.Items.Add("Re-Endorsement", False)
            List2.Items.Add("Returned", False)
            List2.Items.Add("Conciliation", False)
        End If
        If Users_CheckL(61) Then
            List1.Items.Add("Sales", True)
            List1.Items.Add("Returned Sales", True)
            List1.Items.Add("Cash Sales", True)
            List1.Items.Add("Returned Cash Sales", True)
            List2.Items.Add("Sales", True)
            List2.Items.Add("Returned Sales", True)
            List2.Items.Add("Cash Sales", True)
            List2.Items.Add("Returned Cash Sales", True)
        Else
            ' With permission 121, the sales and purchase items are not added here as unticked;
            ' the block further down handles them instead.
            If Not Users_CheckL(121) Then
                List2.Items.Add("Sales", False)
                List2.Items.Add("Returned Sales", False)
                List2.Items.Add("Cash Sales", False)
                List2.Items.Add("Returned Cash Sales", False)
            End If
        End If
        If Users_CheckL(51) Then
            List1.Items.Add("Purchases", True)
            List1.Items.Add("Returned Purchases", True)
            List2.Items.Add("Purchases", True)
            List2.Items.Add("Returned Purchases", True)
        Else
            If Not Users_CheckL(121) Then
                List2.Items.Add("Purchases", False)
                List2.Items.Add("Returned Purchases", False)
            End If
        End If
        ' Adds sales and purchase items only when 121 holds and neither 61 nor 51 does. If 121
        ' holds with just one of 61 or 51, the other group appears in neither list.
        If Users_CheckL(121) And Not Users_CheckL(61) And Not Users_CheckL(51) Then
            List1.Items.Add("Sales", True)
            List1.Items.Add("Returned Sales", True)
            List1.Items.Add("Cash Sales", True)
            List1.Items.Add("Returned Cash Sales", True)
            List2.Items.Add("Sales", True)
            List2.Items.Add("Returned Sales", True)
            List2.Items.Add("Cash Sales", True)
            List2.Items.Add("Returned Cash Sales", True)

            List1.Items.Add("Purchases", True)
            List1.Items.Add("Returned Purchases", True)
            List2.Items.Add("Purchases", True)
            List2.Items.Add("Returned Purchases", True)
        End If
        If Users_CheckL(71) Then
            List1.Items.Add("Products Out", True)
            List1.Items.Add("Returned Out", True)
            List1.Items.Add("Products In", True)
            List2.Items.Add("Products Out", True)
            List2.Items.Add("Returned Out", True)
            List2.Items.Add("Products In", True)
        Else
            List2.Items.Add("Products Out", False)
            List2.Items.Add("Returned Out", False)
            List2.Items.Add("Products In", False)
        End If
        If Users_CheckL(101) Then
            List1.Items.Add("POS Cash", True)
            List2.Items.Add("POS Cash", True)
        Else
            List2.Items.Add("POS Cash", False)
        End If
        If Users_CheckL(51) Then
            List1.Items.Add("Opening Inventory", True)
            List2.Items.Add("Opening Inventory", True)
        Else
            List2.Items.Add("Opening Inventory", False)
        End If
        If Users_CheckL(121) Then
            List1.Items.Add("Revealed Maintenance", True)
            List1.Items.Add("Purchase Invoice", True)
            List1.Items.Add("Purchase Return", True)
            List1.Items.Add("Expenses Invoice", True)
            List2.Items.Add("Revealed Maintenance", True)
            List2.Items.Add("Purchase Invoice", True)
            List2.Items.Add("Purchase Return", True)
            List2.Items.Add("Expenses Invoice", True)
        Else
            List2.Items.Add("Revealed Maintenance", False)
            List2.Items.Add("Purchase Invoice", False)
            List2.Items.Add("Purchase Return", False)
            List2.Items.Add("Expenses Invoice", False)
        End If
        ' The wage and advance items depend on Users_EmpChk, except Pay Wages, which depends on
        ' Users_CheckL(41).
        If Users_EmpChk(31) Then
            List1.Items.Add("Credit Wages", True)
            List2.Items.Add("Credit Wages", True)
        Else
            List2.Items.Add("Credit Wages", False)
        End If
        If Users_CheckL(41) Then
            List1.Items.Add("Pay Wages", True)
            List2.Items.Add("Pay Wages", True)
        Else
            List2.Items.Add("Pay Wages", False)
        End If
        If Users_EmpChk(51) Then
            List1.Items.Add("Advances", True)
            List2.Items.Add("Advances", True)
        Else
            List2.Items.Add("Advances", False)
        End If
        ' List1 can be empty when no permission holds; On Error Resume Next lets the failing
        ' SelectedIndex assignment pass.
        List1.SelectedIndex = 0
        List2.SelectedIndex = 0
    End Sub
    Private Sub FrmAAE67_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call Add_List1()
    End Sub

    Private Sub CmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        ' The report form is created up front but shown only after a successful build.
        Dim F As New FrmANE67()
        ' Disabled during Mezan because the DoEvents calls inside it would otherwise let a second
        ' click start a run over the same temp recordset.
        CmdOk.Enabled = False
        Call Mezan()
        CmdOk.Enabled = True
        If Not Built Then Exit Sub
        ' Passes the two check box states to the report through the shared Checks array.
        Checks(1) = Check1.Checked
        Checks(2) = Check2.Checked
        ' Users_Check(10) decides whether the report opens modeless or as a modal dialog.
        If Users_Check(10) Then
            F.Show(Me)
        Else
            F.ShowDialog(Me)
        End If
    End Sub

    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub

    Private Sub Code1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code1.KeyDown
        On Error Resume Next
        ' F4 opens a code lookup, provided Users_CheckL(1) holds. FrmALE1 is used in account mode
        ' and FrmALE5 in CCode mode, matching the code column that Mezan filters on.
        If e.KeyCode = Keys.F4 And Users_CheckL(1) And Check2.Checked = False Then
            Dim F As New FrmALE1()
            ' The current text is placed in the shared tCode before the lookup is shown.
            tCode = Code1.Text
            Select Case F.ShowDialog(Me)
                Case MsgBoxResult.Ok, MsgBoxResult.Yes
                    ' Copies column 1 of the chosen grid row. If no row is current, On Error
                    ' Resume Next leaves the text unchanged.
                    Code1.Text = F.DG.Item(1, F.DG.CurrentRow.Index).Value
            End Select
            F.Dispose()
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) And Check2.Checked = True Then
            Dim F As New FrmALE5()
            tCode = Code1.Text
            Select Case F.ShowDialog(Me)
                Case MsgBoxResult.Ok, MsgBoxResult.Yes
                    Code1.Text = F.DG.Item(1, F.DG.CurrentRow.Index).Value
            End Select
            F.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Same lookup as Code1_KeyDown, but for the upper bound of the range.
    ''' </summary>
    Private Sub Code2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code2.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) And Check2.Checked = False Then
            Dim F As New FrmALE1()
            tCode = Code2.Text
            Select Case F.ShowDialog(Me)
                Case MsgBoxResult.Ok, MsgBoxResult.Yes
                    Code2.Text = F.DG.Item(1, F.DG.CurrentRow.Index).Value
            End Select
            F.Dispose()
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) And Check2.Checked = True Then
            Dim F As New FrmALE5()
            tCode = Code2.Text
            Select Case F.ShowDialog(Me)
                Case MsgBoxResult.Ok, MsgBoxResult.Yes
                    Code2.Text = F.DG.Item(1, F.DG.CurrentRow.Index).Value
            End Select
            F.Dispose()
        End If
    End Sub

    Private Sub List1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Shift plus left-click passes List1 to Change_CheckedListBox and puts the returned
            ' list back in place.
            If (Control.ModifierKeys And Keys.Shift) Then
                List1 = Change_CheckedListBox(List1)
            End If
        End If
    End Sub

    Private Sub Check1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check1.CheckedChanged
        ' While Check2 is ticked, Check1 cannot be cleared; unticking it sets it straight back.
        If Check2.Checked = True Then
            Check1.Checked = True
        End If
    End Sub

    Private Sub Check2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check2.CheckedChanged
        ' CCode mode relabels the range boxes and forces Check1 on. Turning Check2 off restores
        ' the labels but leaves Check1 as it is.
        If Check2.Checked = True Then
            Label3.Text = "Job From : "
            Label1.Text = "Job To : "
            Check1.Checked = True
        Else
            Label3.Text = "AC From : "
            Label1.Text = "AC To : "
        End If
    End Sub
End Class
