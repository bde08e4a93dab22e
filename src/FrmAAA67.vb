''' <summary>
''' Collects, for every code with non-zero entries in ACC_D_E, the last entry on its latest date
''' into a temporary Jet table, then opens FrmANA67. Mezan opens the temporary database, builds SQL
''' filters from the code boxes and the document-type lists that Add_List1 fills, and loads one
''' grouped row per code into DT1. It passes each batch to Add_to_Mezan, which looks up the entry
''' and inserts or updates the temporary record. With Check2 off this runs for E_Code and then
''' CodeD, with debit and credit swapped; with Check2 on it runs once over CCode.
''' </summary>
Public Class FrmAAA67
    ''' <summary>
    ''' Counts every DT1 row handled across both passes and is shown in the form title as progress;
    ''' Mezan resets it to zero at the start of each run.
    ''' </summary>
    Dim CN As Integer
    ''' <summary>
    ''' Per-row flag in Add_to_Mezan; it starts True and is cleared when the row's code falls
    ''' outside the Code1/Code2 range.
    ''' </summary>
    Dim Ok As Boolean
    ''' <summary>
    ''' SQL fragment of extra AND conditions that limits the grouping query to the Code1/Code2 range
    ''' on whichever code column the current pass groups by; empty when both boxes are empty.
    ''' </summary>
    Dim S1 As String
    ''' <summary>
    ''' SQL fragment of "NoInv &lt;&gt;" conditions, one per unchecked document type in List1 or
    ''' List2, plus two fixed types; it is built once per run and shared by both passes.
    ''' </summary>
    Dim S2 As String
    ''' <summary>
    ''' Holds the ACC_D_E lookup for one code at a time; Add_to_Mezan clears it after each code so
    ''' rows from one code are not left in it for the next code's lookup.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Grouped rows for the current pass, with the columns renamed to SNumCode, SCode, SName and
    ''' SDate so that Add_to_Mezan can read every pass the same way.
    ''' </summary>
    Dim DT1 As New DataTable
    ''' <summary>
    ''' Recordset on the temporary table named TTi; Add_to_Mezan reopens it for each code to find or
    ''' add that code's row.
    ''' </summary>
    Dim TDataRc As New ADODB.Recordset
    ''' <summary>
    ''' Set True only when Mezan reaches its normal end, so CmdOk_Click opens the result form only
    ''' after a run that did not fail.
    ''' </summary>
    Dim Built As Boolean


    ''' <summary>
    ''' Cod selects the side: 0 matches entries by E_Code and keeps debit and credit as stored, 1
    ''' matches by CodeD and swaps them, because the code is on the opposite side of those entries.
    ''' With Check2 on, CCode is used and Cod only affects the swap.
    ''' </summary>
    Private Sub Add_to_Mezan(ByVal Cod As Integer)
        On Error Resume Next
        ' The range test below repeats the SQL filter with VB string comparison, so a row passes
        ' only if its code sorts between Code1 and Code2 inclusive. An empty box leaves that end
        ' of the range open.
        For I = 0 To DT1.Rows.Count - 1
            Ok = True
            If Code1.Text <> "" And Code2.Text = "" Then
                If DT1.Rows(I).Item("SCode").ToString < Code1.Text Then Ok = False
            Else
                If Code1.Text = "" And Code2.Text <> "" Then
                    If DT1.Rows(I).Item("SCode").ToString > Code2.Text Then Ok = False
                Else
                    If Code1.Text <> "" And Code2.Text <> "" Then
                        If DT1.Rows(I).Item("SCode").ToString < Code1.Text Then Ok = False
                        If DT1.Rows(I).Item("SCode").ToString > Code2.Text Then Ok = False
                    End If
                End If
            End If
            ' Rows with an empty code are skipped entirely and add nothing to the temporary table.
            If Ok = True And DT1.Rows(I).Item("SCode").ToString <> "" Then
                ' TempCode only doubles quotes for the Jet query on the temporary table, while
                ' DbCode goes through SqlText, which also doubles backslashes when the main
                ' database is MySQL.
                Dim TempCode As String = Replace(DT1.Rows(I).Item("SCode").ToString, "'", "''")
                Dim DbCode As String = SqlText(DT1.Rows(I).Item("SCode").ToString)
                If Check2.Checked = False Then
                    ' When Open_Rec returns 0, a fresh row is added and seeded with the grouped
                    ' date, code, name and number. This lets the date comparison further down run
                    ' against either this new row or a row left by the first pass.
                    If Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Where [CodeA] = '" & TempCode & "'") = 0 Then
                        TDataRc.AddNew()
                        TDataRc.Fields("Date").Value = DT1.Rows(I).Item("SDate").ToString
                        TDataRc.Fields("CodeA").Value = DT1.Rows(I).Item("SCode").ToString
                        TDataRc.Fields("NameA").Value = DT1.Rows(I).Item("SName").ToString
                        TDataRc.Fields("NumCodeA").Value = DT1.Rows(I).Item("SNumCode").ToString
                    End If
                    ' Access needs dates wrapped in # and the other engines take quoted strings;
                    ' R_Date supplies the text format in both cases. The ordering puts the highest
                    ' Number first, so Rows(0) is the last entry posted on the code's latest date.
                    If DatabaseType = 1 Then
                        If Cod = 0 Then
                            Read_To_DataSet("SELECT * FROM [ACC_D_E] Where [E_Date] = #" & Format(CDate(DT1.Rows(I).Item("SDate").ToString), R_Date) & "# And [E_Code] = '" & DbCode & "' And [E_Maden] + [E_Daen] <> 0 Order By [Number] DESC, [Num]", "ACC_D_E", DS)
                        Else
                            Read_To_DataSet("SELECT * FROM [ACC_D_E] Where [E_Date] = #" & Format(CDate(DT1.Rows(I).Item("SDate").ToString), R_Date) & "# And [CodeD] = '" & DbCode & "' And [E_Maden] + [E_Daen] <> 0 Order By [Number] DESC, [Num]", "ACC_D_E", DS)
                        End If
                    Else
                        If Cod = 0 Then
                            Read_To_DataSet("SELECT * FROM ACC_D_E Where E_Date = '" & Format(CDate(DT1.Rows(I).Item("SDate").ToString), R_Date) & "' And E_Code = '" & DbCode & "' And E_Maden + E_Daen <> 0 Order By Number DESC, Num", "ACC_D_E", DS)
                        Else
                            Read_To_DataSet("SELECT * FROM ACC_D_E Where E_Date = '" & Format(CDate(DT1.Rows(I).Item("SDate").ToString), R_Date) & "' And CodeD = '" & DbCode & "' And E_Maden + E_Daen <> 0 Order By Number DESC, Num", "ACC_D_E", DS)
                        End If
                    End If
                Else
                    ' With Check2 on, rows are keyed by CCode, and the customer fields are seeded
                    ' instead of the account fields.
                    If Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Where [CCode] = '" & TempCode & "'") = 0 Then
                        TDataRc.AddNew()
                        TDataRc.Fields("Date").Value = DT1.Rows(I).Item("SDate").ToString
                        TDataRc.Fields("CCode").Value = DT1.Rows(I).Item("SCode").ToString
                        TDataRc.Fields("Customer").Value = DT1.Rows(I).Item("SName").ToString
                        TDataRc.Fields("NCustomer").Value = DT1.Rows(I).Item("SNumCode").ToString
                    End If
                    If DatabaseType = 1 Then
                        Read_To_DataSet("SELECT * FROM [ACC_D_E] Where [E_Date] = #" & Format(CDate(DT1.Rows(I).Item("SDate").ToString), R_Date) & "# And [CCode] =  '" & DbCode & "' And [E_Maden] + [E_Daen] <> 0 Order By [Number] DESC, [Num]", "ACC_D_E", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM ACC_D_E Where E_Date = '" & Format(CDate(DT1.Rows(I).Item("SDate").ToString), R_Date) & "' And CCode =  '" & DbCode & "' And E_Maden + E_Daen <> 0 Order By Number DESC, Num", "ACC_D_E", DS)
                    End If
                End If
                ' The date test decides which pass wins when a code appears in both. Example: code
                ' X last moves on day 2 as E_Code and on day 5 as CodeD; pass 0 writes day 2, then
                ' pass 1 sees 5 >= 2 and overwrites. If the CodeD date were day 1, the day-2
                ' values would stay.
                If DS.Tables("ACC_D_E").Rows.Count > 0 Then
                    If CDate(DT1.Rows(I).Item("SDate").ToString) >= CDate(TDataRc.Fields("Date").Value) Then
                        ' Both Number and NumRec receive the entry Number, while RecInv receives
                        ' the entry's NumRec; the field names in the temporary table differ from
                        ' those in ACC_D_E.
                        TDataRc.Fields("Number").Value = DS.Tables("ACC_D_E").Rows(0).Item("Number").ToString
                        TDataRc.Fields("NumRec").Value = DS.Tables("ACC_D_E").Rows(0).Item("Number").ToString
                        TDataRc.Fields("NumInv").Value = DS.Tables("ACC_D_E").Rows(0).Item("NumInv").ToString
                        TDataRc.Fields("RecInv").Value = DS.Tables("ACC_D_E").Rows(0).Item("NumRec").ToString
                        TDataRc.Fields("NoInv").Value = DS.Tables("ACC_D_E").Rows(0).Item("NoInv").ToString
                        TDataRc.Fields("Code").Value = DS.Tables("ACC_D_E").Rows(0).Item("Code").ToString
                        TDataRc.Fields("Date").Value = DS.Tables("ACC_D_E").Rows(0).Item("E_Date").ToString
                        ' On the CodeD side the entry's credit is this code's debit, so Maden and
                        ' Daen are swapped to show amounts from the code's own point of view.
                        If Cod = 0 Then
                            TDataRc.Fields("Maden").Value = DS.Tables("ACC_D_E").Rows(0).Item("E_Maden").ToString
                            TDataRc.Fields("Daen").Value = DS.Tables("ACC_D_E").Rows(0).Item("E_Daen").ToString
                        Else
                            TDataRc.Fields("Maden").Value = DS.Tables("ACC_D_E").Rows(0).Item("E_Daen").ToString
                            TDataRc.Fields("Daen").Value = DS.Tables("ACC_D_E").Rows(0).Item("E_Maden").ToString
                        End If
                        TDataRc.Fields("Money").Value = DS.Tables("ACC_D_E").Rows(0).Item("E_Money").ToString
                        TDataRc.Fields("RMoney").Value = DS.Tables("ACC_D_E").Rows(0).Item("E_RMoney").ToString
                        TDataRc.Fields("SolM").Value = DS.Tables("ACC_D_E").Rows(0).Item("E_SolM").ToString
                        TDataRc.Fields("CodeA").Value = DS.Tables("ACC_D_E").Rows(0).Item("CodeA").ToString
                        TDataRc.Fields("NameA").Value = DS.Tables("ACC_D_E").Rows(0).Item("NameA").ToString
                        TDataRc.Fields("NumCodeA").Value = DS.Tables("ACC_D_E").Rows(0).Item("NumCodeA").ToString
                        TDataRc.Fields("NoteA").Value = DS.Tables("ACC_D_E").Rows(0).Item("E_Note").ToString
                        TDataRc.Fields("NCustomer").Value = DS.Tables("ACC_D_E").Rows(0).Item("NCustomer").ToString
                        TDataRc.Fields("CCode").Value = DS.Tables("ACC_D_E").Rows(0).Item("CCode").ToString
                        TDataRc.Fields("Customer").Value = DS.Tables("ACC_D_E").Rows(0).Item("Customer").ToString
                    End If
                End If
                ' DS.Clear empties the rows but keeps the ACC_D_E table, so the Rows.Count test
                ' sees only the next code's lookup.
                DS.Clear()
                ' Update runs for every code that passed the filter, which commits both a newly
                ' added row and any overwritten values.
                TDataRc.Update()
            End If
            ' DoEvents keeps the form repainting during long loops; CmdOk is disabled meanwhile so
            ' a second click cannot start another run.
            Application.DoEvents()
            CN = CN + 1
            Me.Text = "الحسابات وآخر حركة ..." & CN
        Next I
    End Sub
    ''' <summary>
    ''' Turns a value into text for a single-quoted SQL literal: quotes are doubled for every
    ''' engine, and backslashes are doubled only for MySQL (DatabaseType 2), where a backslash
    ''' starts an escape. Example for MySQL: A'B\C becomes A''B\\C.
    ''' </summary>
    Private Function SqlText(ByVal Value As String) As String
        If DatabaseType = 2 Then Value = Replace(Value, "\", "\\")
        SqlText = Replace(Value, "'", "''")
    End Function
    Private Sub Mezan()
        ' Any error jumps to Mezan_Err, which reports it and cleans up without setting Built, so
        ' no result form is opened.
        On Error GoTo Mezan_Err
        ' Every run resets the shared state first, so filters and the counter from an earlier
        ' click do not carry over.
        Built = False
        S1 = ""
        S2 = ""
        CN = 0
        Me.Cursor = Cursors.WaitCursor
        ' State 1 is the ADO open state; the temporary connection is closed first so Open does not
        ' fail on an already open connection.
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        ' A new temporary table name is taken and the table is created with layout 2 before the
        ' recordset is opened on it.
        TTi = Get_TableName()
        Create_Tables(TTi, 2)
        Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "]")
        ' Each unchecked document type in either list becomes an exclusion. A type missing from
        ' both lists is never excluded, so its entries are always counted.
        For I = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(I) = False Then
                S2 = S2 & " And NoInv <> '" & List1.Items(I) & "'"
            End If
        Next I
        For I = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(I) = False Then
                S2 = S2 & " And NoInv <> '" & List2.Items(I) & "'"
            End If
        Next I
        ' These two document types are excluded whatever the lists say.
        S2 = S2 & " And NoInv <> 'إخراج أمانات' And NoInv <> 'إدخال أمانات'"
        ' Check2 off groups by account code; the range clause below targets E_Code for the first
        ' pass.
        If Check2.Checked = False Then
            If Code1.Text <> "" And Code2.Text = "" Then
                S1 = " And E_Code >= '" & SqlText(Code1.Text) & "'"
            Else
                If Code1.Text = "" And Code2.Text <> "" Then
                    S1 = " And E_Code <= '" & SqlText(Code2.Text) & "'"
                Else
                    If Code1.Text <> "" And Code2.Text <> "" Then
                        S1 = " And E_Code >= '" & SqlText(Code1.Text) & "' And E_Code <= '" & SqlText(Code2.Text) & "'"
                    Else
                        S1 = ""
                    End If
                End If
            End If
            ' DatabaseType 0 uses SqlClient, 1 uses OleDb and 2 uses MySQL; the three queries
            ' match apart from identifier quoting. Grouping by number, code and name with
            ' Max(E_Date) gives one row per distinct combination, so a code with two names yields
            ' two rows that share one temporary record.
            If DatabaseType = 0 Then
                GSQLCmd = New SqlClient.SqlCommand("Select [NumCode] AS SNumCode, [E_Code] AS SCode, [Name] AS SName, Max([E_Date]) AS SDate FROM ACC_D_E WHERE [E_Maden] + [E_Daen] <> 0" & S1 & S2 & " GROUP BY [NumCode], [E_Code], [Name]", GSQLConnection)
                GDR = GSQLCmd.ExecuteReader
                DT1.Load(GDR)
                GDR.Close()
            ElseIf DatabaseType = 1 Then
                AccessCmd = New OleDb.OleDbCommand("Select [NumCode] AS SNumCode, [E_Code] AS SCode, [Name] AS SName, Max([E_Date]) AS SDate FROM ACC_D_E WHERE [E_Maden] + [E_Daen] <> 0" & S1 & S2 & " GROUP BY [NumCode], [E_Code], [Name]", AccessConnection)
                AccessDR = AccessCmd.ExecuteReader
                DT1.Load(AccessDR)
                AccessDR.Close()
            ElseIf DatabaseType = 2 Then
                MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("Select NumCode AS SNumCode, E_Code AS SCode, Name AS SName, Max(E_Date) AS SDate FROM ACC_D_E WHERE E_Maden + E_Daen <> 0" & S1 & S2 & " GROUP BY NumCode, E_Code, Name", MySQLConnection)
                MyDR = MySQLCmd.ExecuteReader
                DT1.Load(MyDR)
                MyDR.Close()
            End If
        Else
            ' Check2 on groups by CCode, the customer code, and only this single pass runs.
            If Code1.Text <> "" And Code2.Text = "" Then
                S1 = " And CCode >= '" & SqlText(Code1.Text) & "'"
            Else
                If Code1.Text = "" And Code2.Text <> "" Then
                    S1 = " And CCode <= '" & SqlText(Code2.Text) & "'"
                Else
                    If Code1.Text <> "" And Code2.Text <> "" Then
                        S1 = " And CCode >= '" & SqlText(Code1.Text) & "' And CCode <= '" & SqlText(Code2.Text) & "'"
                    Else
                        S1 = ""
                    End If
                End If
            End If
            If DatabaseType = 0 Then
                GSQLCmd = New SqlClient.SqlCommand("Select [NCustomer] AS SNumCode, [CCode] AS SCode, [Customer] AS SName, Max([E_Date]) AS SDate FROM ACC_D_E WHERE [E_Maden] + [E_Daen] <> 0" & S1 & S2 & " GROUP BY [NCustomer], [CCode], [Customer]", GSQLConnection)
                GDR = GSQLCmd.ExecuteReader
                DT1.Load(GDR)
                GDR.Close()
            ElseIf DatabaseType = 1 Then
                AccessCmd = New OleDb.OleDbCommand("Select [NCustomer] AS SNumCode, [CCode] AS SCode, [Customer] AS SName, Max([E_Date]) AS SDate FROM ACC_D_E WHERE [E_Maden] + [E_Daen] <> 0" & S1 & S2 & " GROUP BY [NCustomer], [CCode], [Customer]", AccessConnection)
                AccessDR = AccessCmd.ExecuteReader
                DT1.Load(AccessDR)
                AccessDR.Close()
            ElseIf DatabaseType = 2 Then
                MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("Select NCustomer AS SNumCode, CCode AS SCode, Customer AS SName, Max(E_Date) AS SDate FROM ACC_D_E WHERE E_Maden + E_Daen <> 0" & S1 & S2 & " GROUP BY NCustomer, CCode, Customer", MySQLConnection)
                MyDR = MySQLCmd.ExecuteReader
                DT1.Load(MyDR)
                MyDR.Close()
            End If
        End If
        ' The first pass always uses Cod 0, and DT1 is emptied afterwards so that the next Load
        ' does not append to its rows.
        Add_to_Mezan(0)
        DT1.Clear()
        ' The second pass covers the same accounts where they appear as CodeD, reusing S2 but with
        ' a range clause on CodeD.
        If Check2.Checked = False Then
            If Code1.Text <> "" And Code2.Text = "" Then
                S1 = " And CodeD >= '" & SqlText(Code1.Text) & "'"
            Else
                If Code1.Text = "" And Code2.Text <> "" Then
                    S1 = " And CodeD <= '" & SqlText(Code2.Text) & "'"
                Else
                    If Code1.Text <> "" And Code2.Text <> "" Then
                        S1 = " And CodeD >= '" & SqlText(Code1.Text) & "' And CodeD <= '" & SqlText(Code2.Text) & "'"
                    Else
                        S1 = ""
                    End If
                End If
            End If
            If DatabaseType = 0 Then
                GSQLCmd = New SqlClient.SqlCommand("Select [NumCodeD] AS SNumCode, [CodeD] AS SCode, [NameD] AS SName, Max([E_Date]) AS SDate FROM ACC_D_E WHERE [E_Maden] + [E_Daen] <> 0" & S1 & S2 & " GROUP BY [NumCodeD], [CodeD], [NameD]", GSQLConnection)
                GDR = GSQLCmd.ExecuteReader
                DT1.Load(GDR)
                GDR.Close()
            ElseIf DatabaseType = 1 Then
                AccessCmd = New OleDb.OleDbCommand("Select [NumCodeD] AS SNumCode, [CodeD] AS SCode, [NameD] AS SName, Max([E_Date]) AS SDate FROM ACC_D_E WHERE [E_Maden] + [E_Daen] <> 0" & S1 & S2 & " GROUP BY [NumCodeD], [CodeD], [NameD]", AccessConnection)
                AccessDR = AccessCmd.ExecuteReader
                DT1.Load(AccessDR)
                AccessDR.Close()
            ElseIf DatabaseType = 2 Then
                MySQLCmd = New MySql.Data.MySqlClient.MySqlCommand("Select NumCodeD AS SNumCode, CodeD AS SCode, NameD AS SName, Max(E_Date) AS SDate FROM ACC_D_E WHERE E_Maden + E_Daen <> 0" & S1 & S2 & " GROUP BY NumCodeD, CodeD, NameD", MySQLConnection)
                MyDR = MySQLCmd.ExecuteReader
                DT1.Load(MyDR)
                MyDR.Close()
            End If
            Add_to_Mezan(1)
            DT1.Clear()
        End If
        ' Normal end: the recordset and temporary connection are closed before Built is set, so
        ' the result form reads a table that is no longer held open here.
        TDataRc.Close()
        dbTemp.Close()
        Me.Cursor = Cursors.Default
        Me.Text = "الحسابات الأكثر حركة ..."
        Built = True
        Exit Sub
' Reports the error, then jumps to the cleanup label, leaving Built False.
Mezan_Err:
        MsgBox(Err.Description, MsgBoxStyle.Critical)
        Resume Mezan_End
Mezan_End:
        ' Errors are ignored during cleanup because any of the readers or objects here may be
        ' unopened or already closed.
        On Error Resume Next
        GDR.Close()
        AccessDR.Close()
        MyDR.Close()
        DT1.Clear()
        DS.Clear()
        TDataRc.Close()
        dbTemp.Close()
        Me.Cursor = Cursors.Default
        Me.Text = "الحسابات الأكثر حركة ..."
    End Sub
    ''' <summary>
    ''' Fills two checked lists of document types from the user's permissions. A permitted type goes
    ''' into List1 and List2, both checked; a denied one goes only into List2, unchecked, so by
    ''' default Mezan excludes it. Sales and purchase types follow permissions 61, 51 and 121
    ''' together.
    ''' </summary>
    Private Sub Add_List1()
        On Error Resume Next
        List1.Items.Clear()
        List2.Items.Clear()
        If Users_CheckL(21) = True Then
            List1.Items.Add("سند قيد", True)
            List1.Items.Add("سند نقدي", True)
            List2.Items.Add("سند قيد", True)
            List2.Items.Add("سند نقدي", True)
        Else
            List2.Items.Add("سند قيد", False)
            List2.Items.Add("سند نقدي", False)
        End If
        If Users_CheckL(31) = True Then
            List1.Items.Add("إيصال قبض", True)
            List1.Items.Add("إيصال دفع", True)
            List2.Items.Add("إيصال قبض", True)
            List2.Items.Add("إيصال دفع", True)
        Else
            List2.Items.Add("إيصال قبض", False)
            List2.Items.Add("إيصال دفع", False)
        End If
        If Users_CheckL(41) = True Then
            List1.Items.Add("أوراق قبض", True)
            List1.Items.Add("أوراق دفع", True)
            List1.Items.Add("تسديد", True)
            List1.Items.Add("تظهير", True)
            List1.Items.Add("إعادة من التظهير", True)
            List1.Items.Add("مرتجع", True)
            List1.Items.Add("مصالحة", True)
            List2.Items.Add("أوراق قبض", True)
            List2.Items.Add("أوراق دفع", True)
            List2.Items.Add("تسديد", True)
            List2.Items.Add("تظهير", True)
            List2.Items.Add("إعادة من التظهير", True)
            List2.Items.Add("مرتجع", True)
            List2.Items.Add("مصالحة", True)
        Else
            List2.Items.Add("أوراق قبض", False)
            List2.Items.Add("أوراق دفع", False)
            List2.Items.Add("تسديد", False)
            List2.Items.Add("تظهير", False)
            List2.Items.Add("إعادة من التظهير", False)
            List2.Items.Add("مرتجع", False)
            List2.Items.Add("مصالحة", False)
        End If
        If Users_CheckL(61) = True Then
            List1.Items.Add("مبيعات", True)
            List1.Items.Add("مر.مبيعات", True)
            List1.Items.Add("مبيعات نقدية", True)
            List1.Items.Add("مر.مبيعات نقدية", True)
            List2.Items.Add("مبيعات", True)
            List2.Items.Add("مر.مبيعات", True)
            List2.Items.Add("مبيعات نقدية", True)
            List2.Items.Add("مر.مبيعات نقدية", True)
        Else
            ' With permission 121 granted, denied sales types are not added at all, so they are
            ' excluded only if the block below adds them unchecked, which it never does.
            If Users_CheckL(121) = False Then
                List2.Items.Add("مبيعات", False)
                List2.Items.Add("مر.مبيعات", False)
                List2.Items.Add("مبيعات نقدية", False)
                List2.Items.Add("مر.مبيعات نقدية", False)
            End If
        End If
        If Users_CheckL(51) = True Then
            List1.Items.Add("مشتريات", True)
            List1.Items.Add("مر.مشتريات", True)
            List2.Items.Add("مشتريات", True)
            List2.Items.Add("مر.مشتريات", True)
        Else
            If Users_CheckL(121) = False Then
                List2.Items.Add("مشتريات", False)
                List2.Items.Add("مر.مشتريات", False)
            End If
        End If
        ' Permission 121 without 61 and 51 still grants the sales and purchase types, both checked
        ' in both lists.
        If Users_CheckL(121) = True And Users_CheckL(61) = False And Users_CheckL(51) = False Then
            List1.Items.Add("مبيعات", True)
            List1.Items.Add("مر.مبيعات", True)
            List1.Items.Add("مبيعات نقدية", True)
            List1.Items.Add("مر.مبيعات نقدية", True)
            List2.Items.Add("مبيعات", True)
            List2.Items.Add("مر.مبيعات", True)
            List2.Items.Add("مبيعات نقدية", True)
            List2.Items.Add("مر.مبيعات نقدية", True)
            List1.Items.Add("مشتريات", True)
            List1.Items.Add("مر.مشتريات", True)
            List2.Items.Add("مشتريات", True)
            List2.Items.Add("مر.مشتريات", True)
        End If
        If Users_CheckL(71) = True Then
            List1.Items.Add("إخراج", True)
            List1.Items.Add("مر.إخراج", True)
            List1.Items.Add("إدخال", True)
            List2.Items.Add("إخراج", True)
            List2.Items.Add("مر.إخراج", True)
            List2.Items.Add("إدخال", True)
        Else
            List2.Items.Add("إخراج", False)
            List2.Items.Add("مر.إخراج", False)
            List2.Items.Add("إدخال", False)
        End If
        If Users_CheckL(101) = True Then
            List1.Items.Add("نقاط البيع", True)
            List2.Items.Add("نقاط البيع", True)
        Else
            List2.Items.Add("نقاط البيع", False)
        End If
        If Users_CheckL(51) = True Then
            List1.Items.Add("أول المدة", True)
            List2.Items.Add("أول المدة", True)
        Else
            List2.Items.Add("أول المدة", False)
        End If
        If Users_CheckL(121) = True Then
            List1.Items.Add("كشف صيانة", True)
            List1.Items.Add("فاتورة شراء", True)
            List1.Items.Add("مرتجع شراء", True)
            List1.Items.Add("فاتورة مصروف", True)
            List2.Items.Add("كشف صيانة", True)
            List2.Items.Add("فاتورة شراء", True)
            List2.Items.Add("مرتجع شراء", True)
            List2.Items.Add("فاتورة مصروف", True)
        Else
            List2.Items.Add("كشف صيانة", False)
            List2.Items.Add("فاتورة شراء", False)
            List2.Items.Add("مرتجع شراء", False)
            List2.Items.Add("فاتورة مصروف", False)
        End If
        ' The wage-related types are governed by Users_EmpChk rather than Users_CheckL.
        If Users_EmpChk(31) = True Then
            List1.Items.Add("ترحيل أجور", True)
            List2.Items.Add("ترحيل أجور", True)
        Else
            List2.Items.Add("ترحيل أجور", False)
        End If
        If Users_CheckL(41) = True Then
            List1.Items.Add("تسديد رواتب", True)
            List2.Items.Add("تسديد رواتب", True)
        Else
            List2.Items.Add("تسديد رواتب", False)
        End If
        If Users_EmpChk(51) = True Then
            List1.Items.Add("سلفة", True)
            List2.Items.Add("سلفة", True)
        Else
            List2.Items.Add("سلفة", False)
        End If
        ' Selects the first item in each list; when List1 is empty this fails and On Error Resume
        ' Next skips it.
        List1.SelectedIndex = 0
        List2.SelectedIndex = 0
    End Sub

    Private Sub FrmAAA67_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Add_List1()
    End Sub

    ''' <summary>
    ''' The result form is created before the build, but it is shown only when Mezan finishes with
    ''' Built True.
    ''' </summary>
    Private Sub CmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        Dim [OF] As New FrmANA67
        CmdOk.Enabled = False
        Mezan()
        CmdOk.Enabled = True
        If Not Built Then Exit Sub
        ' The Check1 and Check2 states are copied into the shared Checks array before the result
        ' form is shown.
        Checks(1) = Check1.Checked
        Checks(2) = Check2.Checked
        ' Permission 10 shows the result form modeless; otherwise it is shown modally.
        If Users_Check(10) = True Then
            [OF].Show(Me)
        Else
            [OF].ShowDialog(Me)
        End If
    End Sub

    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' F4 opens a lookup, FrmALA1 for accounts or FrmALA5 when Check2 is on, seeded through tCode.
    ''' A result of 1 (OK) or 6 (Yes) copies column 1 of the picked row into Code1.
    ''' </summary>
    Private Sub Code1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code1.KeyDown
        On Error Resume Next
        Dim RE As Integer
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True And Check2.Checked = False Then
            Dim ALA As New FrmALA1
            tCode = Code1.Text
            RE = ALA.ShowDialog(Me)
            If RE = 1 Or RE = 6 Then
                Code1.Text = ALA.DG.Item(1, ALA.DG.CurrentRow.Index).Value
            End If
            ALA.Dispose()
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) = True And Check2.Checked = True Then
            Dim ALA As New FrmALA5
            tCode = Code1.Text
            RE = ALA.ShowDialog(Me)
            If RE = 1 Or RE = 6 Then
                Code1.Text = ALA.DG.Item(1, ALA.DG.CurrentRow.Index).Value
            End If
            ALA.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Same lookup as Code1_KeyDown but fills the upper bound, Code2.
    ''' </summary>
    Private Sub Code2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code2.KeyDown
        On Error Resume Next
        Dim RE As Integer
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True And Check2.Checked = False Then
            Dim ALA As New FrmALA1
            tCode = Code2.Text
            RE = ALA.ShowDialog(Me)
            If RE = 1 Or RE = 6 Then
                Code2.Text = ALA.DG.Item(1, ALA.DG.CurrentRow.Index).Value
            End If
            ALA.Dispose()
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) = True And Check2.Checked = True Then
            Dim ALA As New FrmALA5
            tCode = Code2.Text
            RE = ALA.ShowDialog(Me)
            If RE = 1 Or RE = 6 Then
                Code2.Text = ALA.DG.Item(1, ALA.DG.CurrentRow.Index).Value
            End If
            ALA.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' A Shift+left click passes List1 through Change_CheckedListBox and replaces the list with
    ''' what it returns.
    ''' </summary>
    Private Sub List1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If (Control.ModifierKeys And Keys.Shift) <> 0 Then
                List1 = Change_CheckedListBox(List1)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Check1 cannot be cleared while Check2 is on; unchecking it sets it straight back to True.
    ''' </summary>
    Private Sub Check1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Check1.CheckedChanged
        If Check2.Checked = True Then Check1.Checked = True
    End Sub

    ''' <summary>
    ''' Switching Check2 relabels the range boxes and forces Check1 on. The codes typed earlier are
    ''' not cleared and will be read as CCode values.
    ''' </summary>
    Private Sub Check2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Check2.CheckedChanged
        If Check2.Checked = True Then
            Label3.Text = "مـن المـركــز : "
            Label1.Text = "إلى المـركــز : "
            Check1.Checked = True
        Else
            Label3.Text = "مـن الحساب : "
            Label1.Text = "إلى الحساب : "
        End If
    End Sub

End Class
