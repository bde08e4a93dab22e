' Copies a fixed list of 35 tables into a new SQLite file that the user names, starting from the
' Backup.db template in the program folder. BackUp_Database_SQLite asks for the path, replaces any
' file already there with a copy of the template, opens tSQLiteConnection on it, and then works
' through the tables in one fixed order. For each table it reads every row into the module's DS,
' builds a column list and a matching value list as text, and passes each pair to
' SQLite_Data_Insert, all inside one begin/end transaction per table. Bar1 follows the rows of the
' current table and SP7 names the current group, and both are reset whether the copy succeeds or
' fails. SQLite_Data_Insert needs the connection to be open, and in this module only the backup
' sub opens it.
Imports System.Data.SQLite
Imports System.IO
''' <summary>
''' DS is declared with Dim at module level, so it is private to this module, and the backup sub is
''' the only code here that fills or clears it. Both subs use tSQLiteConnection and tSQLiteCmd
''' rather than locals. Once a backup has got past File.Copy, the connection is left closed but
''' still holds the new file's connection string, and tSQLiteCmd still holds the last command
''' assigned to it.
''' </summary>
Module Module06
    ''' <summary>
    ''' Shared by all table copies and kept between calls; each section clears its rows after
    ''' committing, so only one table's rows are held at a time.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Writes a single row into the backup file; the caller opens and ends the transaction, this
    ''' sub only executes.
    ''' </summary>
    Sub SQLite_Data_Insert(STable As String, Fields_Name As String, Fields_Value As String)
        ' Builds one INSERT from pieces spliced in exactly as given. The table name is wrapped in
        ' brackets here, while column names and values must arrive already bracketed, quoted and
        ' with ' doubled. Example: ("ACC_X", "[Number], [Note]", "3, 'it''s'") runs Insert Into
        ' [ACC_X] ([Number], [Note]) Values (3, 'it''s').
        tSQLiteCmd = New SQLiteCommand("Insert Into [" & STable & "] (" & Fields_Name & ") Values (" & Fields_Value & ")", tSQLiteConnection)
        ' Runs on the shared tSQLiteCmd over tSQLiteConnection, so the connection must already be
        ' open. A column missing from the template, or a name count that differs from the value
        ' count, raises here and ends the backup in the caller's Catch.
        tSQLiteCmd.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' Copies every company table, one at a time, into a fresh file made from the Backup.db
    ''' template in the program folder. Each table is read into DS, written inside its own begin/end
    ''' pair, then cleared before the next one starts, so a failure keeps every table finished
    ''' before it.
    ''' </summary>
    Public Sub BackUp_Database_SQLite()
        ' SaveFileDialog1 belongs to FrmMain and keeps whatever properties its last user set, so
        ' each property this backup depends on is set again before the dialog opens. The filter
        ' only narrows which files are listed. Whether the typed name ends in .db is checked
        ' separately after the dialog closes.
        FrmMain.SaveFileDialog1.Filter = "DataBase SQLite Files (*.db) | *.db"
        ' This also drops any path left from an earlier use of the dialog. That path would
        ' otherwise be offered as the default name, and if the user then cancelled, the empty-name
        ' test below would take it for a fresh choice.
        FrmMain.SaveFileDialog1.FileName = ""
        ' The caption is read from the MenuF8 menu entry each time the backup starts, so the
        ' dialog shows whatever text that entry has at that moment.
        FrmMain.SaveFileDialog1.Title = FrmMain.MenuF8.Text
        ' An empty InitialDirectory lets the dialog pick its own default starting folder instead
        ' of one set by an earlier call.
        FrmMain.SaveFileDialog1.InitialDirectory = ""
        ' With name checks off the dialog returns whatever was typed; a name Windows cannot use
        ' fails later, at File.Copy.
        FrmMain.SaveFileDialog1.ValidateNames = False
        ' ShowDialog blocks until the dialog closes. From here on, the chosen path exists only in
        ' SaveFileDialog1.FileName. The .db check, File.Exists, File.Delete, File.Copy and the
        ' connection string all read it back from the dialog, so any change to FileName between
        ' those steps changes which file every later step uses.
        FrmMain.SaveFileDialog1.ShowDialog()
        ' FileName was cleared above and ShowDialog's result is not checked, so an empty name is
        ' the only sign that the dialog was cancelled.
        If FrmMain.SaveFileDialog1.FileName <> "" Then
            ' Mid takes the last three characters: "C:\Data\Shop" gives "hop" and becomes
            ' "C:\Data\Shop.db". The compare is case-sensitive, so "Shop.DB" becomes "Shop.DB.db".
            If Mid(FrmMain.SaveFileDialog1.FileName, Len(FrmMain.SaveFileDialog1.FileName) - 2, 3) <> ".db" Then FrmMain.SaveFileDialog1.FileName = FrmMain.SaveFileDialog1.FileName & ".db"
            ' File.Copy below is called without overwrite, so whatever sits at the final name,
            ' including a name that only exists after the suffix was added, is removed first.
            If File.Exists(FrmMain.SaveFileDialog1.FileName) Then File.Delete(FrmMain.SaveFileDialog1.FileName)
            ' Runs before any TAdditional05 entry is shown in SP7 below.
            Read_TAdditional(5)
            ' Set back to Default on both the success path and the Catch.
            FrmMain.Cursor = Cursors.WaitCursor
            ' Everything from File.Copy to the last commit sits inside this one Try. The
            ' File.Delete and Read_TAdditional(5) calls above it do not, so an exception there
            ' leaves the sub before the bar or the connection have been touched. An exception
            ' inside the Try is reported by the single Catch, which cannot tell which table
            ' failed; only the SP7 label still on screen hints at it. Either way, control then
            ' reaches the lines after End Try.
            Try
                ' Inside the Try, so a missing template or an unwritable target is shown by the
                ' Catch before the connection opens. Every insert below relies on the tables and
                ' columns this template already holds.
                File.Copy(Application.StartupPath & "\Backup.db", FrmMain.SaveFileDialog1.FileName)
                ' Points the shared connection at the new copy. It must be closed on entry, and
                ' both the success path and the Catch close it again.
                tSQLiteConnection.ConnectionString = "Data Source=" & FrmMain.SaveFileDialog1.FileName & ";Version=3;"
                ' Data Source is the full path from the dialog, already ending in .db, and
                ' Version=3 is the System.Data.SQLite connection-string key for the SQLite 3 file
                ' format. File.Copy has just created the file, so Open finds the template's tables
                ' already in place. Every insert below depends on those tables and their column
                ' names.
                tSQLiteConnection.Open()
                ' Hidden again after the Try on both success and failure.
                FrmMain.Bar1.Visible = True
                tSQLiteCmd.CommandType = CommandType.Text
                ' SP7 names the section being copied and is set back to NameData once the backup
                ' ends. Tables without their own SP7 line keep the previous text.
                FrmMain.SP7.Text = TAdditional05(20)
                '[ACC_A]
                Read_To_DataSet("SELECT * FROM [ACC_A]", "ACC_A", DS)
                ' A table with no rows leaves Maximum at 0 and the loop does not run, yet the
                ' empty begin/end pair still runs and commits nothing.
                FrmMain.Bar1.Maximum = DS.Tables("ACC_A").Rows.Count
                ' All rows of one table go into a single transaction, so SQLite writes to disk
                ' once per table instead of once per row. If an insert raises, the Catch closes
                ' the connection with this transaction still open, and only this table's rows are
                ' lost; tables already ended stay in the file.
                tSQLiteCmd = New SQLiteCommand("begin", tSQLiteConnection)
                ' SQLite refuses a begin while another transaction is open on the same connection.
                ' So each begin here must come right after either the Open above or the previous
                ' table's end. Keeping the order begin, rows, end, Clear in every section is what
                ' lets the next section's begin succeed.
                tSQLiteCmd.ExecuteNonQuery()
                For I = 0 To DS.Tables("ACC_A").Rows.Count - 1
                    ' Value conventions shared by every table: numbers go through Val and are not
                    ' quoted, where empty or DBNull text gives 0 and "12abc" gives 12. Text is
                    ' quoted with each ' doubled, so it's becomes 'it''s'. Flags go through CBool
                    ' and are stored as the quoted text 'True' or 'False'. Dates go through CDate
                    ' and are stored as 'yyyy-MM-dd', dropping any time of day. CBool and CDate
                    ' raise on empty or unreadable text, so every flag and every converted date
                    ' column must hold a value in each row. Here 53 names meet 53 values, and each
                    ' name must sit at the same position as its value. NoName, Gift, SP and Tools
                    ' are the flags.
                    SQLite_Data_Insert("ACC_A", "[Number], [Code], [Name], [CodeR], [NameR], [Mos], [NoName], [SNoName], [SNoNameE], [NameKh], [NameKhE], [Maden], [Daen], [Sol], [Bak], [Rased], [SRased], [SRasedE], [Money], [RMoney], [Kind], [KindE], [KindR], [Date], [Note], [Nationality], [Phone1], [Phone2], [Phone3], [Fax], [Identity], [EMail], [Web], [Addr1], [Addr2], [Addr3], [Addr4], [Addr5], [Addr6], [TSale], [TSaleE], [Discount], [Gift], [TPay], [TPayE], [Day], [PayPer], [SP], [Tools], [SSelect], [UserName], [LastDate], [UUID]", Val(DS.Tables("ACC_A").Rows(I)("Number").ToString) & ", '" & DS.Tables("ACC_A").Rows(I)("Code").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_A").Rows(I)("Name").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_A").Rows(I)("CodeR").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_A").Rows(I)("NameR").ToString.Replace("'", "''") & "', " & Val(DS.Tables("ACC_A").Rows(I)("Mos").ToString) & ", '" & CBool(DS.Tables("ACC_A").Rows(I)("NoName").ToString) & "', '" & DS.Tables("ACC_A").Rows(I)("SNoName").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_A").Rows(I)("SNoNameE").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_A").Rows(I)("NameKh").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_A").Rows(I)("NameKhE").ToString.Replace("'", "''") & "', " & Val(DS.Tables("ACC_A").Rows(I)("Maden").ToString) & ", " & Val(DS.Tables("ACC_A").Rows(I)("Daen").ToString) & ", " & Val(DS.Tables("ACC_A").Rows(I)("Sol").ToString) & ", " & Val(DS.Tables("ACC_A").Rows(I)("Bak").ToString) & ", " & Val(DS.Tables("ACC_A").Rows(I)("Rased").ToString) & ", '" & DS.Tables("ACC_A").Rows(I)("SRased").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_A").Rows(I)("SRasedE").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_A").Rows(I)("Money").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_A").Rows(I)("RMoney").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_A").Rows(I)("Kind").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_A").Rows(I)("KindE").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_A").Rows(I)("KindR").ToString.Replace("'", "''") & "', '" & Format(CDate(DS.Tables("ACC_A").Rows(I)("Date").ToString), "yyyy-MM-dd") & "', '" & DS.Tables("ACC_A").Rows(I)("Note").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_A").Rows(I)("Nationality").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_A").Rows(I)("Phone1").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_A").Rows(I)("Phone2").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_A").Rows(I)("Phone3").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_A").Rows(I)("Fax").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_A").Rows(I)("Identity").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_A").Rows(I)("EMail").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_A").Rows(I)("Web").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_A").Rows(I)("Addr1").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_A").Rows(I)("Addr2").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_A").Rows(I)("Addr3").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_A").Rows(I)("Addr4").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_A").Rows(I)("Addr5").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_A").Rows(I)("Addr6").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_A").Rows(I)("TSale").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_A").Rows(I)("TSaleE").ToString.Replace("'", "''") & "', " & Val(DS.Tables("ACC_A").Rows(I)("Discount").ToString) & ", '" & CBool(DS.Tables("ACC_A").Rows(I)("Gift").ToString) & "', '" & DS.Tables("ACC_A").Rows(I)("TPay").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_A").Rows(I)("TPayE").ToString.Replace("'", "''") & "', " & Val(DS.Tables("ACC_A").Rows(I)("Day").ToString) & ", " & Val(DS.Tables("ACC_A").Rows(I)("PayPer").ToString) & ", '" & CBool(DS.Tables("ACC_A").Rows(I)("SP").ToString) & "', '" & CBool(DS.Tables("ACC_A").Rows(I)("Tools").ToString) & "', '" & DS.Tables("ACC_A").Rows(I)("SSelect").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_A").Rows(I)("UserName").ToString.Replace("'", "''") & "', '" & Format(CDate(DS.Tables("ACC_A").Rows(I)("LastDate").ToString), "yyyy-MM-dd") & "', '" & DS.Tables("ACC_A").Rows(I)("UUID").ToString.Replace("'", "''") & "'")
                    ' Value I + 1 reaches Maximum exactly on the last row. DoEvents lets the form
                    ' repaint and move the bar during the long loop; it also runs any other queued
                    ' window messages while the transaction is open.
                    FrmMain.Bar1.Value = I + 1 : Application.DoEvents()
                Next I
                ' "end" is SQLite's alias for COMMIT and closes the transaction opened by "begin".
                tSQLiteCmd = New SQLiteCommand("end", tSQLiteConnection)
                ' The commit is the point where SQLite makes the table's rows durable in the file.
                ' For a large table this call can take noticeably longer than any single insert,
                ' while the bar already shows full.
                tSQLiteCmd.ExecuteNonQuery()
                ' Clear empties the rows of every table in DS but keeps the tables themselves;
                ' each section reads under its own table name, so a kept table never mixes with
                ' the next one.
                DS.Clear()

                '[ACC_B]
                FrmMain.SP7.Text = TAdditional05(21)
                ' The name passed here must match every DS.Tables("ACC_B") lookup below. DataSet's
                ' table indexer returns Nothing for an unknown name, so a mismatch surfaces as a
                ' NullReferenceException on the Maximum line. The Catch then closes the connection
                ' and reports it, and ACC_A is already committed in the file.
                Read_To_DataSet("SELECT * FROM [ACC_B]", "ACC_B", DS)
                ' Bar1 still holds the previous table's final Value. A WinForms ProgressBar lowers
                ' Value to the new Maximum when Maximum drops below it. So after ACC_A with 500
                ' rows and ACC_B with 20, the bar reads full until the first ACC_B row sets Value
                ' to 1; an empty ACC_B leaves it at 0.
                FrmMain.Bar1.Maximum = DS.Tables("ACC_B").Rows.Count
                ' A bare begin starts a deferred transaction in SQLite, which takes no write lock
                ' until the first insert. An empty table's begin/end pair therefore never locks
                ' the file. Each section creates its own begin and end command objects instead of
                ' reusing one.
                tSQLiteCmd = New SQLiteCommand("begin", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                ' CBool reads the text back using Visual Basic's string-to-Boolean rules. "True"
                ' and "False" convert directly, and numeric text is read as a number, so "0" gives
                ' False and "1" gives True. A Boolean source column prints as "True" or "False"
                ' through ToString, so its value round-trips. The result is written into the SQL
                ' as the quoted word 'True' or 'False'.
                For I = 0 To DS.Tables("ACC_B").Rows.Count - 1
                    ' 37 columns on the ACC_A conventions; Allow and FRased go in as numbers,
                    ' NoName and SP are the flags, and LastDate is the only converted date.
                    SQLite_Data_Insert("ACC_B", "[Number], [Code], [Name], [CodeR], [NameR], [Mos], [NoName], [SNoName], [SNoNameE], [Maden], [Daen], [Rased], [SRased], [SRasedE], [FRased], [Money], [RMoney], [KindR], [Note], [Nationality], [Phone1], [Phone2], [Phone3], [Fax], [Identity], [Addr1], [Addr2], [Addr3], [Addr4], [Addr5], [Addr6], [Allow], [SP], [SSelect], [UserName], [LastDate], [UUID]", Val(DS.Tables("ACC_B").Rows(I)("Number").ToString) & ", '" & DS.Tables("ACC_B").Rows(I)("Code").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_B").Rows(I)("Name").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_B").Rows(I)("CodeR").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_B").Rows(I)("NameR").ToString.Replace("'", "''") & "', " & Val(DS.Tables("ACC_B").Rows(I)("Mos").ToString) & ", '" & CBool(DS.Tables("ACC_B").Rows(I)("NoName").ToString) & "', '" & DS.Tables("ACC_B").Rows(I)("SNoName").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_B").Rows(I)("SNoNameE").ToString.Replace("'", "''") & "', " & Val(DS.Tables("ACC_B").Rows(I)("Maden").ToString) & ", " & Val(DS.Tables("ACC_B").Rows(I)("Daen").ToString) & ", " & Val(DS.Tables("ACC_B").Rows(I)("Rased").ToString) & ", '" & DS.Tables("ACC_B").Rows(I)("SRased").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_B").Rows(I)("SRasedE").ToString.Replace("'", "''") & "', " & Val(DS.Tables("ACC_B").Rows(I)("FRased").ToString) & ", '" & DS.Tables("ACC_B").Rows(I)("Money").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_B").Rows(I)("RMoney").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_B").Rows(I)("KindR").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_B").Rows(I)("Note").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_B").Rows(I)("Nationality").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_B").Rows(I)("Phone1").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_B").Rows(I)("Phone2").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_B").Rows(I)("Phone3").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_B").Rows(I)("Fax").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_B").Rows(I)("Identity").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_B").Rows(I)("Addr1").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_B").Rows(I)("Addr2").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_B").Rows(I)("Addr3").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_B").Rows(I)("Addr4").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_B").Rows(I)("Addr5").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_B").Rows(I)("Addr6").ToString.Replace("'", "''") & "', " & Val(DS.Tables("ACC_B").Rows(I)("Allow").ToString) & ", '" & CBool(DS.Tables("ACC_B").Rows(I)("SP").ToString) & "', '" & DS.Tables("ACC_B").Rows(I)("SSelect").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_B").Rows(I)("UserName").ToString.Replace("'", "''") & "', '" & Format(CDate(DS.Tables("ACC_B").Rows(I)("LastDate").ToString), "yyyy-MM-dd") & "', '" & DS.Tables("ACC_B").Rows(I)("UUID").ToString.Replace("'", "''") & "'")
                    ' Value = I + 1 stays inside the bar's range because the loop bound and
                    ' Maximum both come from the same Rows.Count, read just before the loop. A
                    ' ProgressBar raises if Value is set above Maximum, so if either line changes,
                    ' both must still use one count.
                    FrmMain.Bar1.Value = I + 1 : Application.DoEvents()
                Next I
                tSQLiteCmd = New SQLiteCommand("end", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                DS.Clear()

                '[ACC_D]
                FrmMain.SP7.Text = TAdditional05(22)
                ' SELECT * reads every source column, but only the columns named in the insert
                ' below reach the backup. A source column left out of that list is dropped, and a
                ' template column left out gets its declared default or NULL. Adding a column
                ' therefore means changing the template, the name list and the value list
                ' together, at the same position.
                Read_To_DataSet("SELECT * FROM [ACC_D]", "ACC_D", DS)
                FrmMain.Bar1.Maximum = DS.Tables("ACC_D").Rows.Count
                tSQLiteCmd = New SQLiteCommand("begin", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                ' Suppose the 40th ACC_D row holds an empty Date. CDate raises before the 40th
                ' insert runs. The Catch closes the connection and SQLite rolls back the 39 ACC_D
                ' rows already inserted. The file then holds complete ACC_A and ACC_B tables, an
                ' empty ACC_D, and every later table as it was in the template. Here 27 names meet
                ' 27 values.
                For I = 0 To DS.Tables("ACC_D").Rows.Count - 1
                    ' Date and LastDate must both hold dates. NumRec stays text while NumB, NumInv
                    ' and Code are numbers; Abeer, SP, Audit and Send are flags.
                    SQLite_Data_Insert("ACC_D", "[Number], [Date], [NumB], [NumRec], [NumInv], [Code], [NoInv], [NoInvE], [Maden], [Daen], [Betwen], [Money], [RMoney], [SolM], [NumCodeD], [CodeD], [NameD], [Note], [Abeer], [SP], [Audit], [Send], [SSend], [SSendE], [UserName], [LastDate], [UUID]", Val(DS.Tables("ACC_D").Rows(I)("Number").ToString) & ", '" & Format(CDate(DS.Tables("ACC_D").Rows(I)("Date").ToString), "yyyy-MM-dd") & "', " & Val(DS.Tables("ACC_D").Rows(I)("NumB").ToString) & ", '" & DS.Tables("ACC_D").Rows(I)("NumRec").ToString.Replace("'", "''") & "', " & Val(DS.Tables("ACC_D").Rows(I)("NumInv").ToString) & ", " & Val(DS.Tables("ACC_D").Rows(I)("Code").ToString) & ", '" & DS.Tables("ACC_D").Rows(I)("NoInv").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_D").Rows(I)("NoInvE").ToString.Replace("'", "''") & "', " & Val(DS.Tables("ACC_D").Rows(I)("Maden").ToString) & ", " & Val(DS.Tables("ACC_D").Rows(I)("Daen").ToString) & ", " & Val(DS.Tables("ACC_D").Rows(I)("Betwen").ToString) & ", '" & DS.Tables("ACC_D").Rows(I)("Money").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_D").Rows(I)("RMoney").ToString.Replace("'", "''") & "', " & Val(DS.Tables("ACC_D").Rows(I)("SolM").ToString) & ", " & Val(DS.Tables("ACC_D").Rows(I)("NumCodeD").ToString) & ", '" & DS.Tables("ACC_D").Rows(I)("CodeD").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_D").Rows(I)("NameD").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_D").Rows(I)("Note").ToString.Replace("'", "''") & "', '" & CBool(DS.Tables("ACC_D").Rows(I)("Abeer").ToString) & "', '" & CBool(DS.Tables("ACC_D").Rows(I)("SP").ToString) & "', '" & CBool(DS.Tables("ACC_D").Rows(I)("Audit").ToString) & "', '" & CBool(DS.Tables("ACC_D").Rows(I)("Send").ToString) & "', '" & DS.Tables("ACC_D").Rows(I)("SSend").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_D").Rows(I)("SSendE").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_D").Rows(I)("UserName").ToString.Replace("'", "''") & "', '" & Format(CDate(DS.Tables("ACC_D").Rows(I)("LastDate").ToString), "yyyy-MM-dd") & "', '" & DS.Tables("ACC_D").Rows(I)("UUID").ToString.Replace("'", "''") & "'")
                    FrmMain.Bar1.Value = I + 1 : Application.DoEvents()
                Next I
                tSQLiteCmd = New SQLiteCommand("end", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                DS.Clear()

                '[ACC_E]
                Read_To_DataSet("SELECT * FROM [ACC_E]", "ACC_E", DS)
                ' ACC_E sets no SP7 text of its own, so the status still shows the ACC_D label
                ' while it copies.
                FrmMain.Bar1.Maximum = DS.Tables("ACC_E").Rows.Count
                tSQLiteCmd = New SQLiteCommand("begin", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                ' Here 21 names meet 21 values. The value list opens with a quote for the E_UUID
                ' text rather than with Val(Number). Num, SolM, Maden, Daen, NumInv, Type and
                ' NCustomer are the seven numbers, Abeer is the only flag, Date is the only
                ' converted date, and the other twelve columns are quoted text.
                For I = 0 To DS.Tables("ACC_E").Rows.Count - 1
                    ' Starts with E_UUID as quoted text and has no Number, UserName, LastDate or
                    ' UUID column. NumCode and Code are both text here, Type is numeric, and Date
                    ' must hold a date.
                    SQLite_Data_Insert("ACC_E", "[E_UUID], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", "'" & DS.Tables("ACC_E").Rows(I)("E_UUID").ToString.Replace("'", "''") & "', " & Val(DS.Tables("ACC_E").Rows(I)("Num").ToString) & ", '" & DS.Tables("ACC_E").Rows(I)("Money").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_E").Rows(I)("RMoney").ToString.Replace("'", "''") & "', " & Val(DS.Tables("ACC_E").Rows(I)("SolM").ToString) & ", '" & DS.Tables("ACC_E").Rows(I)("NumCode").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_E").Rows(I)("Code").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_E").Rows(I)("Name").ToString.Replace("'", "''") & "', " & Val(DS.Tables("ACC_E").Rows(I)("Maden").ToString) & ", " & Val(DS.Tables("ACC_E").Rows(I)("Daen").ToString) & ", '" & DS.Tables("ACC_E").Rows(I)("Note").ToString.Replace("'", "''") & "', '" & CBool(DS.Tables("ACC_E").Rows(I)("Abeer").ToString) & "', '" & DS.Tables("ACC_E").Rows(I)("SNumInv").ToString.Replace("'", "''") & "', " & Val(DS.Tables("ACC_E").Rows(I)("NumInv").ToString) & ", '" & DS.Tables("ACC_E").Rows(I)("SNumDoc").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_E").Rows(I)("NumDoc").ToString.Replace("'", "''") & "', " & Val(DS.Tables("ACC_E").Rows(I)("Type").ToString) & ", " & Val(DS.Tables("ACC_E").Rows(I)("NCustomer").ToString) & ", '" & DS.Tables("ACC_E").Rows(I)("CCode").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_E").Rows(I)("Customer").ToString.Replace("'", "''") & "', '" & Format(CDate(DS.Tables("ACC_E").Rows(I)("Date").ToString), "yyyy-MM-dd") & "'")
                    FrmMain.Bar1.Value = I + 1 : Application.DoEvents()
                Next I
                tSQLiteCmd = New SQLiteCommand("end", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                DS.Clear()

                '[ACC_K]
                FrmMain.SP7.Text = TAdditional05(23)
                ' SP7 labels use TAdditional05 entries 20 to 38, each exactly once and in
                ' increasing order; ACC_K takes entry 23. Of the 35 tables, 19 set a label, and a
                ' table placed between labelled sections shows the label of the section before it.
                Read_To_DataSet("SELECT * FROM [ACC_K]", "ACC_K", DS)
                FrmMain.Bar1.Maximum = DS.Tables("ACC_K").Rows.Count
                tSQLiteCmd = New SQLiteCommand("begin", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                ' Here 50 names meet 50 values, the widest row among the ACC tables after ACC_A's
                ' 53. The three NumCode/Code/Name triples share one pattern: NumCodeN goes through
                ' Val, while CodeN and NameN go in as quoted text. A non-number in a NumCode field
                ' is stored as 0 rather than failing.
                For I = 0 To DS.Tables("ACC_K").Rows.Count - 1
                    ' FDate, TDate and LastDate go through CDate, while PDate, RDate, EnDate and
                    ' EmDate are copied as plain text, so those four may be empty and keep
                    ' whatever format they were read in. Type is text here while TypeInv is
                    ' numeric; Part1, Audit, SP and Send are the flags, and SAmount stays text.
                    SQLite_Data_Insert("ACC_K", "[Number], [NumB], [NumDoc], [Type], [NoInv], [NoInvE], [FDate], [TDate], [PDate], [RDate], [EnDate], [EmDate], [NumRec1], [NumRec2], [NumRec3], [NumRec4], [NumRec5], [Part1], [Amount], [SolPay], [Money], [RMoney], [SolM], [NumCode1], [Code1], [Name1], [NumCode2], [Code2], [Name2], [NumCode3], [Code3], [Name3], [NCustomer], [CCode], [Customer], [Note], [TypeInv], [NumInv], [SNumInv], [Audit], [SP], [Send], [SSend], [SSendE], [SPay], [SPayE], [UserName], [LastDate], [SAmount], [UUID]", Val(DS.Tables("ACC_K").Rows(I)("Number").ToString) & ", " & Val(DS.Tables("ACC_K").Rows(I)("NumB").ToString) & ", '" & DS.Tables("ACC_K").Rows(I)("NumDoc").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_K").Rows(I)("Type").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_K").Rows(I)("NoInv").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_K").Rows(I)("NoInvE").ToString.Replace("'", "''") & "', '" & Format(CDate(DS.Tables("ACC_K").Rows(I)("FDate").ToString), "yyyy-MM-dd") & "', '" & Format(CDate(DS.Tables("ACC_K").Rows(I)("TDate").ToString), "yyyy-MM-dd") & "', '" & DS.Tables("ACC_K").Rows(I)("PDate").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_K").Rows(I)("RDate").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_K").Rows(I)("EnDate").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_K").Rows(I)("EmDate").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_K").Rows(I)("NumRec1").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_K").Rows(I)("NumRec2").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_K").Rows(I)("NumRec3").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_K").Rows(I)("NumRec4").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_K").Rows(I)("NumRec5").ToString.Replace("'", "''") & "', '" & CBool(DS.Tables("ACC_K").Rows(I)("Part1").ToString) & "', " & Val(DS.Tables("ACC_K").Rows(I)("Amount").ToString) & ", " & Val(DS.Tables("ACC_K").Rows(I)("SolPay").ToString) & ", '" & DS.Tables("ACC_K").Rows(I)("Money").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_K").Rows(I)("RMoney").ToString.Replace("'", "''") & "', " & Val(DS.Tables("ACC_K").Rows(I)("SolM").ToString) & ", " & Val(DS.Tables("ACC_K").Rows(I)("NumCode1").ToString) & ", '" & DS.Tables("ACC_K").Rows(I)("Code1").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_K").Rows(I)("Name1").ToString.Replace("'", "''") & "', " & Val(DS.Tables("ACC_K").Rows(I)("NumCode2").ToString) & ", '" & DS.Tables("ACC_K").Rows(I)("Code2").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_K").Rows(I)("Name2").ToString.Replace("'", "''") & "', " & Val(DS.Tables("ACC_K").Rows(I)("NumCode3").ToString) & ", '" & DS.Tables("ACC_K").Rows(I)("Code3").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_K").Rows(I)("Name3").ToString.Replace("'", "''") & "', " & Val(DS.Tables("ACC_K").Rows(I)("NCustomer").ToString) & ", '" & DS.Tables("ACC_K").Rows(I)("CCode").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_K").Rows(I)("Customer").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_K").Rows(I)("Note").ToString.Replace("'", "''") & "', " & Val(DS.Tables("ACC_K").Rows(I)("TypeInv").ToString) & ", " & Val(DS.Tables("ACC_K").Rows(I)("NumInv").ToString) & ", '" & DS.Tables("ACC_K").Rows(I)("SNumInv").ToString.Replace("'", "''") & "', '" & CBool(DS.Tables("ACC_K").Rows(I)("Audit").ToString) & "', '" & CBool(DS.Tables("ACC_K").Rows(I)("SP").ToString) & "', '" & CBool(DS.Tables("ACC_K").Rows(I)("Send").ToString) & "', '" & DS.Tables("ACC_K").Rows(I)("SSend").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_K").Rows(I)("SSendE").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_K").Rows(I)("SPay").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_K").Rows(I)("SPayE").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_K").Rows(I)("UserName").ToString.Replace("'", "''") & "', '" & Format(CDate(DS.Tables("ACC_K").Rows(I)("LastDate").ToString), "yyyy-MM-dd") & "', '" & DS.Tables("ACC_K").Rows(I)("SAmount").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_K").Rows(I)("UUID").ToString.Replace("'", "''") & "'")
                    FrmMain.Bar1.Value = I + 1 : Application.DoEvents()
                Next I
                tSQLiteCmd = New SQLiteCommand("end", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                DS.Clear()

                '[ACC_S]
                FrmMain.SP7.Text = TAdditional05(24)
                Read_To_DataSet("SELECT * FROM [ACC_S]", "ACC_S", DS)
                FrmMain.Bar1.Maximum = DS.Tables("ACC_S").Rows.Count
                tSQLiteCmd = New SQLiteCommand("begin", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                ' Here 28 names meet 28 values. Number, NumB, NumRec, CodeInv, Total, NDoc, SolM,
                ' NumCode1 and NumCode2 go through Val, so an empty one becomes 0 instead of
                ' stopping the copy. Only Date, LastDate and the three flags can make an ACC_S row
                ' fail before its insert runs.
                For I = 0 To DS.Tables("ACC_S").Rows.Count - 1
                    ' NumInv is text and NumRec numeric here, the reverse of ACC_D; Date and
                    ' LastDate must hold dates, and Audit, SP and Send are flags.
                    SQLite_Data_Insert("ACC_S", "[Number], [Date], [NumB], [NumInv], [NumRec], [CodeInv], [NoInv], [NoInvE], [Total], [NDoc], [Money], [RMoney], [SolM], [NumCode1], [Code1], [Name1], [NumCode2], [Code2], [Name2], [Note], [Audit], [SP], [Send], [SSend], [SSendE], [UserName], [LastDate], [UUID]", Val(DS.Tables("ACC_S").Rows(I)("Number").ToString) & ", '" & Format(CDate(DS.Tables("ACC_S").Rows(I)("Date").ToString), "yyyy-MM-dd") & "', " & Val(DS.Tables("ACC_S").Rows(I)("NumB").ToString) & ", '" & DS.Tables("ACC_S").Rows(I)("NumInv").ToString.Replace("'", "''") & "', " & Val(DS.Tables("ACC_S").Rows(I)("NumRec").ToString) & ", " & Val(DS.Tables("ACC_S").Rows(I)("CodeInv").ToString) & ", '" & DS.Tables("ACC_S").Rows(I)("NoInv").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_S").Rows(I)("NoInvE").ToString.Replace("'", "''") & "', " & Val(DS.Tables("ACC_S").Rows(I)("Total").ToString) & ", " & Val(DS.Tables("ACC_S").Rows(I)("NDoc").ToString) & ", '" & DS.Tables("ACC_S").Rows(I)("Money").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_S").Rows(I)("RMoney").ToString.Replace("'", "''") & "', " & Val(DS.Tables("ACC_S").Rows(I)("SolM").ToString) & ", " & Val(DS.Tables("ACC_S").Rows(I)("NumCode1").ToString) & ", '" & DS.Tables("ACC_S").Rows(I)("Code1").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_S").Rows(I)("Name1").ToString.Replace("'", "''") & "', " & Val(DS.Tables("ACC_S").Rows(I)("NumCode2").ToString) & ", '" & DS.Tables("ACC_S").Rows(I)("Code2").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_S").Rows(I)("Name2").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_S").Rows(I)("Note").ToString.Replace("'", "''") & "', '" & CBool(DS.Tables("ACC_S").Rows(I)("Audit").ToString) & "', '" & CBool(DS.Tables("ACC_S").Rows(I)("SP").ToString) & "', '" & CBool(DS.Tables("ACC_S").Rows(I)("Send").ToString) & "', '" & DS.Tables("ACC_S").Rows(I)("SSend").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_S").Rows(I)("SSendE").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_S").Rows(I)("UserName").ToString.Replace("'", "''") & "', '" & Format(CDate(DS.Tables("ACC_S").Rows(I)("LastDate").ToString), "yyyy-MM-dd") & "', '" & DS.Tables("ACC_S").Rows(I)("UUID").ToString.Replace("'", "''") & "'")
                    FrmMain.Bar1.Value = I + 1 : Application.DoEvents()
                Next I
                tSQLiteCmd = New SQLiteCommand("end", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                DS.Clear()

                '[ACC_T]
                Read_To_DataSet("SELECT * FROM [ACC_T]", "ACC_T", DS)
                ' No SP7 text of its own; the ACC_S label stays shown.
                FrmMain.Bar1.Maximum = DS.Tables("ACC_T").Rows.Count
                tSQLiteCmd = New SQLiteCommand("begin", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                For I = 0 To DS.Tables("ACC_T").Rows.Count - 1
                    ' Six columns and no date or flag, so no row here can raise in CDate or CBool;
                    ' Num, NumK and Amount go through Val and NumDoc stays text.
                    SQLite_Data_Insert("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", "'" & DS.Tables("ACC_T").Rows(I)("T_UUID").ToString.Replace("'", "''") & "', " & Val(DS.Tables("ACC_T").Rows(I)("Num").ToString) & ", " & Val(DS.Tables("ACC_T").Rows(I)("NumK").ToString) & ", '" & DS.Tables("ACC_T").Rows(I)("NumDoc").ToString.Replace("'", "''") & "', " & Val(DS.Tables("ACC_T").Rows(I)("Amount").ToString) & ", '" & DS.Tables("ACC_T").Rows(I)("Note").ToString.Replace("'", "''") & "'")
                    FrmMain.Bar1.Value = I + 1 : Application.DoEvents()
                Next I
                tSQLiteCmd = New SQLiteCommand("end", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                DS.Clear()

                '[ACC_X]
                FrmMain.SP7.Text = TAdditional05(25)
                Read_To_DataSet("SELECT * FROM [ACC_X]", "ACC_X", DS)
                FrmMain.Bar1.Maximum = DS.Tables("ACC_X").Rows.Count
                tSQLiteCmd = New SQLiteCommand("begin", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                ' Five names meet five values. The same Number, Note, UserName, LastDate, UUID
                ' shape appears in Stock_V and Stock_W with Code and Name added, and ACC_Z uses
                ' Ras in place of Note.
                For I = 0 To DS.Tables("ACC_X").Rows.Count - 1
                    ' Only LastDate needs a date.
                    SQLite_Data_Insert("ACC_X", "[Number], [Note], [UserName], [LastDate], [UUID]", Val(DS.Tables("ACC_X").Rows(I)("Number").ToString) & ", '" & DS.Tables("ACC_X").Rows(I)("Note").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_X").Rows(I)("UserName").ToString.Replace("'", "''") & "', '" & Format(CDate(DS.Tables("ACC_X").Rows(I)("LastDate").ToString), "yyyy-MM-dd") & "', '" & DS.Tables("ACC_X").Rows(I)("UUID").ToString.Replace("'", "''") & "'")
                    FrmMain.Bar1.Value = I + 1 : Application.DoEvents()
                Next I
                tSQLiteCmd = New SQLiteCommand("end", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                DS.Clear()

                '[ACC_Y]
                FrmMain.SP7.Text = TAdditional05(26)
                Read_To_DataSet("SELECT * FROM [ACC_Y]", "ACC_Y", DS)
                FrmMain.Bar1.Maximum = DS.Tables("ACC_Y").Rows.Count
                tSQLiteCmd = New SQLiteCommand("begin", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                ' Ten names meet ten values. Val always reads a period as the decimal point,
                ' whatever the system settings, so "2.5" in SolN is read as 2.5, while "2,5" stops
                ' at the comma and gives 2. Money, RMoney and PMoney are quoted, so no such
                ' truncation touches them.
                For I = 0 To DS.Tables("ACC_Y").Rows.Count - 1
                    ' Money, RMoney and PMoney stay text; SolM, SolN and SolO are numbers.
                    SQLite_Data_Insert("ACC_Y", "[Number], [Money], [RMoney], [PMoney], [SolM], [SolN], [SolO], [UserName], [LastDate], [UUID]", Val(DS.Tables("ACC_Y").Rows(I)("Number").ToString) & ", '" & DS.Tables("ACC_Y").Rows(I)("Money").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_Y").Rows(I)("RMoney").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_Y").Rows(I)("PMoney").ToString.Replace("'", "''") & "', " & Val(DS.Tables("ACC_Y").Rows(I)("SolM").ToString) & ", " & Val(DS.Tables("ACC_Y").Rows(I)("SolN").ToString) & ", " & Val(DS.Tables("ACC_Y").Rows(I)("SolO").ToString) & ", '" & DS.Tables("ACC_Y").Rows(I)("UserName").ToString.Replace("'", "''") & "', '" & Format(CDate(DS.Tables("ACC_Y").Rows(I)("LastDate").ToString), "yyyy-MM-dd") & "', '" & DS.Tables("ACC_Y").Rows(I)("UUID").ToString.Replace("'", "''") & "'")
                    FrmMain.Bar1.Value = I + 1 : Application.DoEvents()
                Next I
                tSQLiteCmd = New SQLiteCommand("end", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                DS.Clear()

                '[ACC_Z]
                FrmMain.SP7.Text = TAdditional05(27)
                Read_To_DataSet("SELECT * FROM [ACC_Z]", "ACC_Z", DS)
                FrmMain.Bar1.Maximum = DS.Tables("ACC_Z").Rows.Count
                tSQLiteCmd = New SQLiteCommand("begin", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                ' Five names meet five values, in the ACC_X shape with Ras in place of Note.
                ' LastDate is the only field that can stop this copy before the insert runs.
                For I = 0 To DS.Tables("ACC_Z").Rows.Count - 1
                    ' Ras is copied as text.
                    SQLite_Data_Insert("ACC_Z", "[Number], [Ras], [UserName], [LastDate], [UUID]", Val(DS.Tables("ACC_Z").Rows(I)("Number").ToString) & ", '" & DS.Tables("ACC_Z").Rows(I)("Ras").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_Z").Rows(I)("UserName").ToString.Replace("'", "''") & "', '" & Format(CDate(DS.Tables("ACC_Z").Rows(I)("LastDate").ToString), "yyyy-MM-dd") & "', '" & DS.Tables("ACC_Z").Rows(I)("UUID").ToString.Replace("'", "''") & "'")
                    FrmMain.Bar1.Value = I + 1 : Application.DoEvents()
                Next I
                tSQLiteCmd = New SQLiteCommand("end", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                DS.Clear()

                '[Employee]
                FrmMain.SP7.Text = TAdditional05(28)
                Read_To_DataSet("SELECT * FROM [Employee]", "Employee", DS)
                FrmMain.Bar1.Maximum = DS.Tables("Employee").Rows.Count
                tSQLiteCmd = New SQLiteCommand("begin", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                ' If(condition, a, b) evaluates only the branch it returns, so CDate is never
                ' called on empty text, and an empty value becomes the bare word NULL with no
                ' quotes. DBNull prints as an empty string through ToString, so a database null
                ' takes the same path. A value holding only spaces is not equal to "", so it still
                ' goes to CDate, which raises. Here 33 names meet 33 values.
                For I = 0 To DS.Tables("Employee").Rows.Count - 1
                    ' Mos and Salary go through Val, so an empty one is stored as 0. JoiningDate
                    ' and LastDate go through CDate, so every employee row needs them. The leaving,
                    ' passport, resident and ID dates may be empty (a current employee has no
                    ' leaving date), and an empty one is copied as NULL.
                    SQLite_Data_Insert("Employee", "[Number], [Mos], [Code], [NameA], [NameE], [Salary], [JobType], [Nationality], [PassportNo], [IDNumber], [ResidentFileNo], [JoiningDate], [LeavingDate], [PassportIssueDate], [PassportExpiryDate], [ResidentIssueDate], [ResidentExpiryDate], [IDIssueDate], [IDExpiryDate], [Notes], [Text01], [Text02], [Text03], [Text04], [Text05], [Text06], [Text07], [Text08], [Text09], [Text10], [UserName], [LastDate], [UUID]", Val(DS.Tables("Employee").Rows(I)("Number").ToString) & ", " & Val(DS.Tables("Employee").Rows(I)("Mos").ToString) & ", '" & DS.Tables("Employee").Rows(I)("Code").ToString.Replace("'", "''") & "', '" & DS.Tables("Employee").Rows(I)("NameA").ToString.Replace("'", "''") & "', '" & DS.Tables("Employee").Rows(I)("NameE").ToString.Replace("'", "''") & "', " & Val(DS.Tables("Employee").Rows(I)("Salary").ToString) & ", '" & DS.Tables("Employee").Rows(I)("JobType").ToString.Replace("'", "''") & "', '" & DS.Tables("Employee").Rows(I)("Nationality").ToString.Replace("'", "''") & "', '" & DS.Tables("Employee").Rows(I)("PassportNo").ToString.Replace("'", "''") & "', '" & DS.Tables("Employee").Rows(I)("IDNumber").ToString.Replace("'", "''") & "', '" & DS.Tables("Employee").Rows(I)("ResidentFileNo").ToString.Replace("'", "''") & "', '" & Format(CDate(DS.Tables("Employee").Rows(I)("JoiningDate").ToString), "yyyy-MM-dd") & "', " & If(DS.Tables("Employee").Rows(I)("LeavingDate").ToString = "", "NULL", "'" & Format(CDate(DS.Tables("Employee").Rows(I)("LeavingDate").ToString), "yyyy-MM-dd") & "'") & ", " & If(DS.Tables("Employee").Rows(I)("PassportIssueDate").ToString = "", "NULL", "'" & Format(CDate(DS.Tables("Employee").Rows(I)("PassportIssueDate").ToString), "yyyy-MM-dd") & "'") & ", " & If(DS.Tables("Employee").Rows(I)("PassportExpiryDate").ToString = "", "NULL", "'" & Format(CDate(DS.Tables("Employee").Rows(I)("PassportExpiryDate").ToString), "yyyy-MM-dd") & "'") & ", " & If(DS.Tables("Employee").Rows(I)("ResidentIssueDate").ToString = "", "NULL", "'" & Format(CDate(DS.Tables("Employee").Rows(I)("ResidentIssueDate").ToString), "yyyy-MM-dd") & "'") & ", " & If(DS.Tables("Employee").Rows(I)("ResidentExpiryDate").ToString = "", "NULL", "'" & Format(CDate(DS.Tables("Employee").Rows(I)("ResidentExpiryDate").ToString), "yyyy-MM-dd") & "'") & ", " & If(DS.Tables("Employee").Rows(I)("IDIssueDate").ToString = "", "NULL", "'" & Format(CDate(DS.Tables("Employee").Rows(I)("IDIssueDate").ToString), "yyyy-MM-dd") & "'") & ", " & If(DS.Tables("Employee").Rows(I)("IDExpiryDate").ToString = "", "NULL", "'" & Format(CDate(DS.Tables("Employee").Rows(I)("IDExpiryDate").ToString), "yyyy-MM-dd") & "'") & ", '" & DS.Tables("Employee").Rows(I)("Notes").ToString.Replace("'", "''") & "', '" & DS.Tables("Employee").Rows(I)("Text01").ToString.Replace("'", "''") & "', '" & DS.Tables("Employee").Rows(I)("Text02").ToString.Replace("'", "''") & "', '" & DS.Tables("Employee").Rows(I)("Text03").ToString.Replace("'", "''") & "', '" & DS.Tables("Employee").Rows(I)("Text04").ToString.Replace("'", "''") & "', '" & DS.Tables("Employee").Rows(I)("Text05").ToString.Replace("'", "''") & "', '" & DS.Tables("Employee").Rows(I)("Text06").ToString.Replace("'", "''") & "', '" & DS.Tables("Employee").Rows(I)("Text07").ToString.Replace("'", "''") & "', '" & DS.Tables("Employee").Rows(I)("Text08").ToString.Replace("'", "''") & "', '" & DS.Tables("Employee").Rows(I)("Text09").ToString.Replace("'", "''") & "', '" & DS.Tables("Employee").Rows(I)("Text10").ToString.Replace("'", "''") & "', '" & DS.Tables("Employee").Rows(I)("UserName").ToString.Replace("'", "''") & "', '" & Format(CDate(DS.Tables("Employee").Rows(I)("LastDate").ToString), "yyyy-MM-dd") & "', '" & DS.Tables("Employee").Rows(I)("UUID").ToString.Replace("'", "''") & "'")
                    FrmMain.Bar1.Value = I + 1 : Application.DoEvents()
                Next I
                tSQLiteCmd = New SQLiteCommand("end", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                DS.Clear()

                '[Emp_A]
                FrmMain.SP7.Text = TAdditional05(29)
                Read_To_DataSet("SELECT * FROM [Emp_A]", "Emp_A", DS)
                FrmMain.Bar1.Maximum = DS.Tables("Emp_A").Rows.Count
                tSQLiteCmd = New SQLiteCommand("begin", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                ' Here 19 names meet 19 values. Val would read a time such as "07:30" as 7, so
                ' Hour1, Hour2 and the Hours fields go in quoted exactly as read. The Times counts
                ' go through Val, so an empty one is stored as 0.
                For I = 0 To DS.Tables("Emp_A").Rows.Count - 1
                    ' Hour1, Hour2, Hours, Hours1 and Hours2 stay text while Times, Times1 and
                    ' Times2 are numbers; Audit is the only flag, and Date and LastDate must hold
                    ' dates.
                    SQLite_Data_Insert("Emp_A", "[Number], [Date], [Hour1], [Hour2], [Times], [Hours], [Times1], [Hours1], [Times2], [Hours2], [Shift], [NCustomer], [CCode], [Customer], [Note], [Audit], [UserName], [LastDate], [UUID]", Val(DS.Tables("Emp_A").Rows(I)("Number").ToString) & ", '" & Format(CDate(DS.Tables("Emp_A").Rows(I)("Date").ToString), "yyyy-MM-dd") & "', '" & DS.Tables("Emp_A").Rows(I)("Hour1").ToString.Replace("'", "''") & "', '" & DS.Tables("Emp_A").Rows(I)("Hour2").ToString.Replace("'", "''") & "', " & Val(DS.Tables("Emp_A").Rows(I)("Times").ToString) & ", '" & DS.Tables("Emp_A").Rows(I)("Hours").ToString.Replace("'", "''") & "', " & Val(DS.Tables("Emp_A").Rows(I)("Times1").ToString) & ", '" & DS.Tables("Emp_A").Rows(I)("Hours1").ToString.Replace("'", "''") & "', " & Val(DS.Tables("Emp_A").Rows(I)("Times2").ToString) & ", '" & DS.Tables("Emp_A").Rows(I)("Hours2").ToString.Replace("'", "''") & "', '" & DS.Tables("Emp_A").Rows(I)("Shift").ToString.Replace("'", "''") & "', " & Val(DS.Tables("Emp_A").Rows(I)("NCustomer").ToString) & ", '" & DS.Tables("Emp_A").Rows(I)("CCode").ToString.Replace("'", "''") & "', '" & DS.Tables("Emp_A").Rows(I)("Customer").ToString.Replace("'", "''") & "', '" & DS.Tables("Emp_A").Rows(I)("Note").ToString.Replace("'", "''") & "', '" & CBool(DS.Tables("Emp_A").Rows(I)("Audit").ToString) & "', '" & DS.Tables("Emp_A").Rows(I)("UserName").ToString.Replace("'", "''") & "', '" & Format(CDate(DS.Tables("Emp_A").Rows(I)("LastDate").ToString), "yyyy-MM-dd") & "', '" & DS.Tables("Emp_A").Rows(I)("UUID").ToString.Replace("'", "''") & "'")
                    FrmMain.Bar1.Value = I + 1 : Application.DoEvents()
                Next I
                tSQLiteCmd = New SQLiteCommand("end", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                DS.Clear()

                '[Emp_B]
                FrmMain.SP7.Text = TAdditional05(30)
                Read_To_DataSet("SELECT * FROM [Emp_B]", "Emp_B", DS)
                FrmMain.Bar1.Maximum = DS.Tables("Emp_B").Rows.Count
                tSQLiteCmd = New SQLiteCommand("begin", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                ' Date goes through CDate as well as LastDate, so every Emp_B row needs both. Here
                ' 24 names meet 24 values, and the three NumCode/Code/Name triples follow the same
                ' pattern as in ACC_K.
                For I = 0 To DS.Tables("Emp_B").Rows.Count - 1
                    ' NumRec1 is numeric and NumRec2 text; SQty, SMonth, SWeek, SYear, SSum and
                    ' SPaid all go through Val, so an empty one is stored as 0.
                    SQLite_Data_Insert("Emp_B", "[Number], [Date], [NumRec1], [NumRec2], [NoInv], [SQty], [SMonth], [SWeek], [SYear], [SSum], [SPaid], [NumCode1], [Code1], [Name1], [NumCode2], [Code2], [Name2], [NumCode3], [Code3], [Name3], [Note], [UserName], [LastDate], [UUID]", Val(DS.Tables("Emp_B").Rows(I)("Number").ToString) & ", '" & Format(CDate(DS.Tables("Emp_B").Rows(I)("Date").ToString), "yyyy-MM-dd") & "', " & Val(DS.Tables("Emp_B").Rows(I)("NumRec1").ToString) & ", '" & DS.Tables("Emp_B").Rows(I)("NumRec2").ToString.Replace("'", "''") & "', '" & DS.Tables("Emp_B").Rows(I)("NoInv").ToString.Replace("'", "''") & "', " & Val(DS.Tables("Emp_B").Rows(I)("SQty").ToString) & ", " & Val(DS.Tables("Emp_B").Rows(I)("SMonth").ToString) & ", " & Val(DS.Tables("Emp_B").Rows(I)("SWeek").ToString) & ", " & Val(DS.Tables("Emp_B").Rows(I)("SYear").ToString) & ", " & Val(DS.Tables("Emp_B").Rows(I)("SSum").ToString) & ", " & Val(DS.Tables("Emp_B").Rows(I)("SPaid").ToString) & ", " & Val(DS.Tables("Emp_B").Rows(I)("NumCode1").ToString) & ", '" & DS.Tables("Emp_B").Rows(I)("Code1").ToString.Replace("'", "''") & "', '" & DS.Tables("Emp_B").Rows(I)("Name1").ToString.Replace("'", "''") & "', " & Val(DS.Tables("Emp_B").Rows(I)("NumCode2").ToString) & ", '" & DS.Tables("Emp_B").Rows(I)("Code2").ToString.Replace("'", "''") & "', '" & DS.Tables("Emp_B").Rows(I)("Name2").ToString.Replace("'", "''") & "', " & Val(DS.Tables("Emp_B").Rows(I)("NumCode3").ToString) & ", '" & DS.Tables("Emp_B").Rows(I)("Code3").ToString.Replace("'", "''") & "', '" & DS.Tables("Emp_B").Rows(I)("Name3").ToString.Replace("'", "''") & "', '" & DS.Tables("Emp_B").Rows(I)("Note").ToString.Replace("'", "''") & "', '" & DS.Tables("Emp_B").Rows(I)("UserName").ToString.Replace("'", "''") & "', '" & Format(CDate(DS.Tables("Emp_B").Rows(I)("LastDate").ToString), "yyyy-MM-dd") & "', '" & DS.Tables("Emp_B").Rows(I)("UUID").ToString.Replace("'", "''") & "'")
                    FrmMain.Bar1.Value = I + 1 : Application.DoEvents()
                Next I
                tSQLiteCmd = New SQLiteCommand("end", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                DS.Clear()


                '[Emp_C]
                Read_To_DataSet("SELECT * FROM [Emp_C]", "Emp_C", DS)
                ' No SP7 text of its own; the Emp_B label stays shown.
                FrmMain.Bar1.Maximum = DS.Tables("Emp_C").Rows.Count
                tSQLiteCmd = New SQLiteCommand("begin", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                ' Here 16 names meet 16 values. NumP, SolM, NCustomer and the seven pay fields
                ' SRate, SHour, SPaid, Wages, Extra, Rased1 and Rased2 go through Val. The other
                ' six are quoted text, so an Emp_C row can fail only at the insert itself.
                For I = 0 To DS.Tables("Emp_C").Rows.Count - 1
                    ' Starts with C_UUID as quoted text and has no Number, date or flag, so
                    ' nothing here goes through CDate or CBool.
                    SQLite_Data_Insert("Emp_C", "[C_UUID], [NumP], [Money], [RMoney], [SolM], [NCustomer], [CCode], [Customer], [SRate], [SHour], [SPaid], [Wages], [Extra], [Rased1], [Rased2], [Note]", "'" & DS.Tables("Emp_C").Rows(I)("C_UUID").ToString.Replace("'", "''") & "', " & Val(DS.Tables("Emp_C").Rows(I)("NumP").ToString) & ", '" & DS.Tables("Emp_C").Rows(I)("Money").ToString.Replace("'", "''") & "', '" & DS.Tables("Emp_C").Rows(I)("RMoney").ToString.Replace("'", "''") & "', " & Val(DS.Tables("Emp_C").Rows(I)("SolM").ToString) & ", " & Val(DS.Tables("Emp_C").Rows(I)("NCustomer").ToString) & ", '" & DS.Tables("Emp_C").Rows(I)("CCode").ToString.Replace("'", "''") & "', '" & DS.Tables("Emp_C").Rows(I)("Customer").ToString.Replace("'", "''") & "', " & Val(DS.Tables("Emp_C").Rows(I)("SRate").ToString) & ", " & Val(DS.Tables("Emp_C").Rows(I)("SHour").ToString) & ", " & Val(DS.Tables("Emp_C").Rows(I)("SPaid").ToString) & ", " & Val(DS.Tables("Emp_C").Rows(I)("Wages").ToString) & ", " & Val(DS.Tables("Emp_C").Rows(I)("Extra").ToString) & ", " & Val(DS.Tables("Emp_C").Rows(I)("Rased1").ToString) & ", " & Val(DS.Tables("Emp_C").Rows(I)("Rased2").ToString) & ", '" & DS.Tables("Emp_C").Rows(I)("Note").ToString.Replace("'", "''") & "'")
                    FrmMain.Bar1.Value = I + 1 : Application.DoEvents()
                Next I
                tSQLiteCmd = New SQLiteCommand("end", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                DS.Clear()

                '[Emp_S]
                FrmMain.SP7.Text = TAdditional05(31)
                Read_To_DataSet("SELECT * FROM [Emp_S]", "Emp_S", DS)
                FrmMain.Bar1.Maximum = DS.Tables("Emp_S").Rows.Count
                tSQLiteCmd = New SQLiteCommand("begin", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                ' Here 12 names meet 12 values. Emp_S is the last table in the group labelled by
                ' entries 28 to 31; Phones follows with entry 32.
                For I = 0 To DS.Tables("Emp_S").Rows.Count - 1
                    ' Shift and the hour fields stay text; Times, Rate1 and Rate2 are numbers;
                    ' only LastDate needs a date.
                    SQLite_Data_Insert("Emp_S", "[Number], [Shift], [Hour1], [Hour2], [Times], [Hours], [Rate1], [Rate2], [Note], [UserName], [LastDate], [UUID]", Val(DS.Tables("Emp_S").Rows(I)("Number").ToString) & ", '" & DS.Tables("Emp_S").Rows(I)("Shift").ToString.Replace("'", "''") & "', '" & DS.Tables("Emp_S").Rows(I)("Hour1").ToString.Replace("'", "''") & "', '" & DS.Tables("Emp_S").Rows(I)("Hour2").ToString.Replace("'", "''") & "', " & Val(DS.Tables("Emp_S").Rows(I)("Times").ToString) & ", '" & DS.Tables("Emp_S").Rows(I)("Hours").ToString.Replace("'", "''") & "', " & Val(DS.Tables("Emp_S").Rows(I)("Rate1").ToString) & ", " & Val(DS.Tables("Emp_S").Rows(I)("Rate2").ToString) & ", '" & DS.Tables("Emp_S").Rows(I)("Note").ToString.Replace("'", "''") & "', '" & DS.Tables("Emp_S").Rows(I)("UserName").ToString.Replace("'", "''") & "', '" & Format(CDate(DS.Tables("Emp_S").Rows(I)("LastDate").ToString), "yyyy-MM-dd") & "', '" & DS.Tables("Emp_S").Rows(I)("UUID").ToString.Replace("'", "''") & "'")
                    FrmMain.Bar1.Value = I + 1 : Application.DoEvents()
                Next I
                tSQLiteCmd = New SQLiteCommand("end", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                DS.Clear()

                '[Phones]
                FrmMain.SP7.Text = TAdditional05(32)
                Read_To_DataSet("SELECT * FROM [Phones]", "Phones", DS)
                FrmMain.Bar1.Maximum = DS.Tables("Phones").Rows.Count
                tSQLiteCmd = New SQLiteCommand("begin", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                ' Here 30 names meet 30 values. Number is the only column that goes through Val
                ' and LastDate the only one through CDate; the other 28 go in quoted. So apart
                ' from a LastDate that CDate cannot read, a Phones row can fail only at the insert
                ' itself.
                For I = 0 To DS.Tables("Phones").Rows.Count - 1
                    ' Birthday, DateBegin and DateEnd are copied as plain text, so they may be
                    ' empty; only LastDate must hold a date. The column name Palce must match the
                    ' template and the source exactly as spelled.
                    SQLite_Data_Insert("Phones", "[Number], [Code], [FirstName], [LastName], [Father], [Mother], [Palce], [Birthday], [DateBegin], [DateEnd], [Nationality], [Phone1], [Phone2], [Phone3], [Fax], [EMail], [Web], [Addr1], [Addr2], [Addr3], [Addr4], [Addr5], [Addr6], [Job], [Mark], [ByName], [Note], [UserName], [LastDate], [UUID]", Val(DS.Tables("Phones").Rows(I)("Number").ToString) & ", '" & DS.Tables("Phones").Rows(I)("Code").ToString.Replace("'", "''") & "', '" & DS.Tables("Phones").Rows(I)("FirstName").ToString.Replace("'", "''") & "', '" & DS.Tables("Phones").Rows(I)("LastName").ToString.Replace("'", "''") & "', '" & DS.Tables("Phones").Rows(I)("Father").ToString.Replace("'", "''") & "', '" & DS.Tables("Phones").Rows(I)("Mother").ToString.Replace("'", "''") & "', '" & DS.Tables("Phones").Rows(I)("Palce").ToString.Replace("'", "''") & "', '" & DS.Tables("Phones").Rows(I)("Birthday").ToString.Replace("'", "''") & "', '" & DS.Tables("Phones").Rows(I)("DateBegin").ToString.Replace("'", "''") & "', '" & DS.Tables("Phones").Rows(I)("DateEnd").ToString.Replace("'", "''") & "', '" & DS.Tables("Phones").Rows(I)("Nationality").ToString.Replace("'", "''") & "', '" & DS.Tables("Phones").Rows(I)("Phone1").ToString.Replace("'", "''") & "', '" & DS.Tables("Phones").Rows(I)("Phone2").ToString.Replace("'", "''") & "', '" & DS.Tables("Phones").Rows(I)("Phone3").ToString.Replace("'", "''") & "', '" & DS.Tables("Phones").Rows(I)("Fax").ToString.Replace("'", "''") & "', '" & DS.Tables("Phones").Rows(I)("EMail").ToString.Replace("'", "''") & "', '" & DS.Tables("Phones").Rows(I)("Web").ToString.Replace("'", "''") & "', '" & DS.Tables("Phones").Rows(I)("Addr1").ToString.Replace("'", "''") & "', '" & DS.Tables("Phones").Rows(I)("Addr2").ToString.Replace("'", "''") & "', '" & DS.Tables("Phones").Rows(I)("Addr3").ToString.Replace("'", "''") & "', '" & DS.Tables("Phones").Rows(I)("Addr4").ToString.Replace("'", "''") & "', '" & DS.Tables("Phones").Rows(I)("Addr5").ToString.Replace("'", "''") & "', '" & DS.Tables("Phones").Rows(I)("Addr6").ToString.Replace("'", "''") & "', '" & DS.Tables("Phones").Rows(I)("Job").ToString.Replace("'", "''") & "', '" & DS.Tables("Phones").Rows(I)("Mark").ToString.Replace("'", "''") & "', '" & DS.Tables("Phones").Rows(I)("ByName").ToString.Replace("'", "''") & "', '" & DS.Tables("Phones").Rows(I)("Note").ToString.Replace("'", "''") & "', '" & DS.Tables("Phones").Rows(I)("UserName").ToString.Replace("'", "''") & "', '" & Format(CDate(DS.Tables("Phones").Rows(I)("LastDate").ToString), "yyyy-MM-dd") & "', '" & DS.Tables("Phones").Rows(I)("UUID").ToString.Replace("'", "''") & "'")
                    FrmMain.Bar1.Value = I + 1 : Application.DoEvents()
                Next I
                tSQLiteCmd = New SQLiteCommand("end", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                DS.Clear()

                '[Constants]
                FrmMain.SP7.Text = TAdditional05(33)
                Read_To_DataSet("SELECT * FROM [Constants]", "Constants", DS)
                FrmMain.Bar1.Maximum = DS.Tables("Constants").Rows.Count
                tSQLiteCmd = New SQLiteCommand("begin", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                For I = 0 To DS.Tables("Constants").Rows.Count - 1
                    ' A Dim with an initializer inside a loop body runs again on every pass, so
                    ' vv1 and vv2 start over for each row. Without the initializer, a local
                    ' declared in a loop keeps its value from the previous pass, and both lists
                    ' would grow from row to row.
                    Dim vv1 As String = "[Number], "
                    ' For a row whose Number is 7, Check0 is True and Check1 is False, the lists
                    ' after x = 0 and x = 1 read "[Number], [Check0], [Check1], " and "7, 'True',
                    ' 'False', ". The name and value positions advance together on every pass.
                    Dim vv2 As String = Val(DS.Tables("Constants").Rows(I)("Number").ToString) & ", "
                    ' Exactly 40 flags, Check0 to Check39; both the source and the template must
                    ' have all of them.
                    For x = 0 To 39
                        ' Str puts a leading space before a non-negative number, so Str(5) gives "
                        ' 5"; Trim turns it into [Check5].
                        vv1 = vv1 & "[Check" & Trim(Str(x)) & "], "
                        ' Here x is joined directly, which adds no space, so the column read is
                        ' also Check5 and stays in step with the name in vv1.
                        vv2 = vv2 & "'" & CBool(DS.Tables("Constants").Rows(I)("Check" & x).ToString) & "', "
                    Next x
                    ' vv1 and vv2 already end with ", ", so the fixed lists follow directly. In
                    ' all 98 names meet 98 values: Number, 40 checks and 57 fixed columns. SGroup
                    ' is written without brackets, which SQLite accepts for a plain name.
                    SQLite_Data_Insert("Constants", vv1 & "[Stock], SGroup , [Kind], [Money], [SalePrice], [SalePriceE], [PurPrice], [PurPriceE], [Code1], [Name1], [Code2], [Name2], [Code3], [Name3], [Code4], [Name4], [Code5], [Name5], [Code6], [Name6], [Code7], [Name7], [Code8], [Name8], [Code9], [Name9], [Code10], [Name10], [Code11], [Name11], [Code12], [Name12], [Code13], [Name13], [Code14], [Name14], [NumCode1], [NumCode2], [NumCode3], [NumCode4], [NumCode5], [NumCode6], [NumCode7], [NumCode8], [NumCode9], [NumCode10], [NumCode11], [NumCode12], [NumCode13], [NumCode14], [UserName], [Title1], [Title2], [Title3], [Digits], [SDataBase], [UUID]", vv2 & "'" & DS.Tables("Constants").Rows(I)("Stock").ToString.Replace("'", "''") & "', '" & DS.Tables("Constants").Rows(I)("SGroup").ToString.Replace("'", "''") & "', '" & DS.Tables("Constants").Rows(I)("Kind").ToString.Replace("'", "''") & "', '" & DS.Tables("Constants").Rows(I)("Money").ToString.Replace("'", "''") & "', '" & DS.Tables("Constants").Rows(I)("SalePrice").ToString.Replace("'", "''") & "', '" & DS.Tables("Constants").Rows(I)("SalePriceE").ToString.Replace("'", "''") & "', '" & DS.Tables("Constants").Rows(I)("PurPrice").ToString.Replace("'", "''") & "', '" & DS.Tables("Constants").Rows(I)("PurPriceE").ToString.Replace("'", "''") & "', '" & DS.Tables("Constants").Rows(I)("Code1").ToString.Replace("'", "''") & "', '" & DS.Tables("Constants").Rows(I)("Name1").ToString.Replace("'", "''") & "', '" & DS.Tables("Constants").Rows(I)("Code2").ToString.Replace("'", "''") & "', '" & DS.Tables("Constants").Rows(I)("Name2").ToString.Replace("'", "''") & "', '" & DS.Tables("Constants").Rows(I)("Code3").ToString.Replace("'", "''") & "', '" & DS.Tables("Constants").Rows(I)("Name3").ToString.Replace("'", "''") & "', '" & DS.Tables("Constants").Rows(I)("Code4").ToString.Replace("'", "''") & "', '" & DS.Tables("Constants").Rows(I)("Name4").ToString.Replace("'", "''") & "', '" & DS.Tables("Constants").Rows(I)("Code5").ToString.Replace("'", "''") & "', '" & DS.Tables("Constants").Rows(I)("Name5").ToString.Replace("'", "''") & "', '" & DS.Tables("Constants").Rows(I)("Code6").ToString.Replace("'", "''") & "', '" & DS.Tables("Constants").Rows(I)("Name6").ToString.Replace("'", "''") & "', '" & DS.Tables("Constants").Rows(I)("Code7").ToString.Replace("'", "''") & "', '" & DS.Tables("Constants").Rows(I)("Name7").ToString.Replace("'", "''") & "', '" & DS.Tables("Constants").Rows(I)("Code8").ToString.Replace("'", "''") & "', '" & DS.Tables("Constants").Rows(I)("Name8").ToString.Replace("'", "''") & "', '" & DS.Tables("Constants").Rows(I)("Code9").ToString.Replace("'", "''") & "', '" & DS.Tables("Constants").Rows(I)("Name9").ToString.Replace("'", "''") & "', '" & DS.Tables("Constants").Rows(I)("Code10").ToString.Replace("'", "''") & "', '" & DS.Tables("Constants").Rows(I)("Name10").ToString.Replace("'", "''") & "', '" & DS.Tables("Constants").Rows(I)("Code11").ToString.Replace("'", "''") & "', '" & DS.Tables("Constants").Rows(I)("Name11").ToString.Replace("'", "''") & "', '" & DS.Tables("Constants").Rows(I)("Code12").ToString.Replace("'", "''") & "', '" & DS.Tables("Constants").Rows(I)("Name12").ToString.Replace("'", "''") & "', '" & DS.Tables("Constants").Rows(I)("Code13").ToString.Replace("'", "''") & "', '" & DS.Tables("Constants").Rows(I)("Name13").ToString.Replace("'", "''") & "', '" & DS.Tables("Constants").Rows(I)("Code14").ToString.Replace("'", "''") & "', '" & DS.Tables("Constants").Rows(I)("Name14").ToString.Replace("'", "''") & "', " & Val(DS.Tables("Constants").Rows(I)("NumCode1").ToString) & ", " & Val(DS.Tables("Constants").Rows(I)("NumCode2").ToString) & ", " & Val(DS.Tables("Constants").Rows(I)("NumCode3").ToString) & ", " & Val(DS.Tables("Constants").Rows(I)("NumCode4").ToString) & ", " & Val(DS.Tables("Constants").Rows(I)("NumCode5").ToString) & ", " & Val(DS.Tables("Constants").Rows(I)("NumCode6").ToString) & ", " & Val(DS.Tables("Constants").Rows(I)("NumCode7").ToString) & ", " & Val(DS.Tables("Constants").Rows(I)("NumCode8").ToString) & ", " & Val(DS.Tables("Constants").Rows(I)("NumCode9").ToString) & ", " & Val(DS.Tables("Constants").Rows(I)("NumCode10").ToString) & ", " & Val(DS.Tables("Constants").Rows(I)("NumCode11").ToString) & ", " & Val(DS.Tables("Constants").Rows(I)("NumCode12").ToString) & ", " & Val(DS.Tables("Constants").Rows(I)("NumCode13").ToString) & ", " & Val(DS.Tables("Constants").Rows(I)("NumCode14").ToString) & ", '" & DS.Tables("Constants").Rows(I)("UserName").ToString.Replace("'", "''") & "', '" & DS.Tables("Constants").Rows(I)("Title1").ToString.Replace("'", "''") & "', '" & DS.Tables("Constants").Rows(I)("Title2").ToString.Replace("'", "''") & "', '" & DS.Tables("Constants").Rows(I)("Title3").ToString.Replace("'", "''") & "', " & Val(DS.Tables("Constants").Rows(I)("Digits").ToString) & ", '" & DS.Tables("Constants").Rows(I)("SDataBase").ToString.Replace("'", "''") & "', '" & DS.Tables("Constants").Rows(I)("UUID").ToString.Replace("'", "''") & "'")
                    FrmMain.Bar1.Value = I + 1 : Application.DoEvents()
                Next I
                tSQLiteCmd = New SQLiteCommand("end", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                DS.Clear()


                '[Others]
                Read_To_DataSet("SELECT * FROM [Others]", "Others", DS)
                ' Others, Users, Emp_Users, List, ACC_C and Panel set no SP7 text, so the
                ' Constants label stays shown until Stock_A.
                FrmMain.Bar1.Maximum = DS.Tables("Others").Rows.Count
                tSQLiteCmd = New SQLiteCommand("begin", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                ' Here 22 names meet 22 values. There is no date or flag and only Number goes
                ' through Val, so an Others row can fail only at the insert, for example when the
                ' template lacks one of the twenty Text columns.
                For I = 0 To DS.Tables("Others").Rows.Count - 1
                    ' Number, Text01 to Text20 and UUID; everything except Number is quoted text.
                    SQLite_Data_Insert("Others", "[Number], [Text01], [Text02], [Text03], [Text04], [Text05], [Text06], [Text07], [Text08], [Text09], [Text10], [Text11], [Text12], [Text13], [Text14], [Text15], [Text16], [Text17], [Text18], [Text19], [Text20], [UUID]", Val(DS.Tables("Others").Rows(I)("Number").ToString) & ", '" & DS.Tables("Others").Rows(I)("Text01").ToString.Replace("'", "''") & "', '" & DS.Tables("Others").Rows(I)("Text02").ToString.Replace("'", "''") & "', '" & DS.Tables("Others").Rows(I)("Text03").ToString.Replace("'", "''") & "', '" & DS.Tables("Others").Rows(I)("Text04").ToString.Replace("'", "''") & "', '" & DS.Tables("Others").Rows(I)("Text05").ToString.Replace("'", "''") & "', '" & DS.Tables("Others").Rows(I)("Text06").ToString.Replace("'", "''") & "', '" & DS.Tables("Others").Rows(I)("Text07").ToString.Replace("'", "''") & "', '" & DS.Tables("Others").Rows(I)("Text08").ToString.Replace("'", "''") & "', '" & DS.Tables("Others").Rows(I)("Text09").ToString.Replace("'", "''") & "', '" & DS.Tables("Others").Rows(I)("Text10").ToString.Replace("'", "''") & "', '" & DS.Tables("Others").Rows(I)("Text11").ToString.Replace("'", "''") & "', '" & DS.Tables("Others").Rows(I)("Text12").ToString.Replace("'", "''") & "', '" & DS.Tables("Others").Rows(I)("Text13").ToString.Replace("'", "''") & "', '" & DS.Tables("Others").Rows(I)("Text14").ToString.Replace("'", "''") & "', '" & DS.Tables("Others").Rows(I)("Text15").ToString.Replace("'", "''") & "', '" & DS.Tables("Others").Rows(I)("Text16").ToString.Replace("'", "''") & "', '" & DS.Tables("Others").Rows(I)("Text17").ToString.Replace("'", "''") & "', '" & DS.Tables("Others").Rows(I)("Text18").ToString.Replace("'", "''") & "', '" & DS.Tables("Others").Rows(I)("Text19").ToString.Replace("'", "''") & "', '" & DS.Tables("Others").Rows(I)("Text20").ToString.Replace("'", "''") & "', '" & DS.Tables("Others").Rows(I)("UUID").ToString.Replace("'", "''") & "'")
                    FrmMain.Bar1.Value = I + 1 : Application.DoEvents()
                Next I
                tSQLiteCmd = New SQLiteCommand("end", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                DS.Clear()

                '[Users]
                Read_To_DataSet("SELECT * FROM [Users]", "Users", DS)
                FrmMain.Bar1.Maximum = DS.Tables("Users").Rows.Count
                tSQLiteCmd = New SQLiteCommand("begin", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                ' Each Users row carries 171 flags, Net, Code and U1 to U169, all passed through
                ' CBool. Every one must hold readable text in every user row, or the whole Users
                ' copy stops and none of its rows are kept. Code is a flag here, unlike the quoted
                ' Code text columns in other tables.
                For I = 0 To DS.Tables("Users").Rows.Count - 1
                    Dim vv1 As String = ""
                    Dim vv2 As String = ""
                    ' vv2 starts with ", " because it is appended right after the quoted PassWord
                    ' value.
                    vv2 = ", '" & CBool(DS.Tables("Users").Rows(I)("Net").ToString) & "', '" & CBool(DS.Tables("Users").Rows(I)("Code").ToString) & "'"
                    ' U1 to U169, each value built in step with its name in vv1; Trim removes the
                    ' space Str adds, so x = 1 gives [U1].
                    For x = 1 To 169
                        ' For x = 3, the value is read from column U3 and the name [U3] is
                        ' appended on the next line, so the nth value after Code always pairs with
                        ' [Un]. After x = 2, vv1 reads ", [U1], [U2]" and vv2 holds four quoted
                        ' booleans for Net, Code, U1 and U2.
                        vv2 = vv2 & ", '" & CBool(DS.Tables("Users").Rows(I)("U" & Trim(Str(x))).ToString) & "'"
                        vv1 = vv1 & ", [U" & Trim(Str(x)) & "]"
                    Next x
                    ' Names total 175: Number, UserName, PassWord, Net, Code, 169 U flags and
                    ' UUID, matched by 175 values.
                    vv1 = vv1 & ", [UUID]"
                    ' UUID is added last to both lists, after the loop, so it pairs with [UUID] at
                    ' position 175. It goes in as quoted text, not through CBool.
                    vv2 = vv2 & ", '" & DS.Tables("Users").Rows(I)("UUID").ToString.Replace("'", "''") & "'"
                    ' vv1 starts with ", ", so it attaches straight after [Code].
                    SQLite_Data_Insert("Users", "[Number], [UserName], [PassWord], [Net], [Code]" & vv1, Val(DS.Tables("Users").Rows(I)("Number").ToString) & ", '" & DS.Tables("Users").Rows(I)("UserName").ToString.Replace("'", "''") & "', '" & DS.Tables("Users").Rows(I)("PassWord").ToString.Replace("'", "''") & "'" & vv2)
                    FrmMain.Bar1.Value = I + 1 : Application.DoEvents()
                Next I
                tSQLiteCmd = New SQLiteCommand("end", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                DS.Clear()

                '[Emp_Users]
                Read_To_DataSet("SELECT * FROM [Emp_Users]", "Emp_Users", DS)
                FrmMain.Bar1.Maximum = DS.Tables("Emp_Users").Rows.Count
                tSQLiteCmd = New SQLiteCommand("begin", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                For I = 0 To DS.Tables("Emp_Users").Rows.Count - 1
                    ' Emp_Users follows the Users pattern without UserName, PassWord, Net or Code:
                    ' 100 U flags sit between Number and UUID. So every U1 to U100 in the source
                    ' must hold text that CBool can read, in every row.
                    Dim vv1 As String = ""
                    Dim vv2 As String = ""
                    ' 100 flags, U1 to U100; the template's Emp_Users must have all of them.
                    For x = 1 To 100
                        vv2 = vv2 & ", '" & CBool(DS.Tables("Emp_Users").Rows(I)("U" & Trim(Str(x))).ToString) & "'"
                        vv1 = vv1 & ", [U" & Trim(Str(x)) & "]"
                    Next x
                    vv1 = vv1 & ", [UUID]"
                    vv2 = vv2 & ", '" & DS.Tables("Emp_Users").Rows(I)("UUID").ToString.Replace("'", "''") & "'"
                    ' Both pieces start with ", ", so they attach straight after [Number] and its
                    ' value: 102 names and 102 values.
                    SQLite_Data_Insert("Emp_Users", "[Number]" & vv1, Val(DS.Tables("Emp_Users").Rows(I)("Number").ToString) & vv2)
                    FrmMain.Bar1.Value = I + 1 : Application.DoEvents()
                Next I
                tSQLiteCmd = New SQLiteCommand("end", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                DS.Clear()


                '[List]
                Read_To_DataSet("SELECT * FROM [List]", "List", DS)
                ' List rows carry no UUID, date or flag, so nothing here goes through CDate or
                ' CBool.
                FrmMain.Bar1.Maximum = DS.Tables("List").Rows.Count
                tSQLiteCmd = New SQLiteCommand("begin", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                ' Here 9 names meet 9 values. Like Stock_D and Stock_J, List has neither a Number
                ' nor a UUID column. Table_Number, Serial_Number, Field_Width and Def_Field_Width
                ' go through Val, and the five caption, name and type fields go in quoted.
                For I = 0 To DS.Tables("List").Rows.Count - 1
                    SQLite_Data_Insert("List", "[Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]", Val(DS.Tables("List").Rows(I)("Table_Number").ToString) & ", " & Val(DS.Tables("List").Rows(I)("Serial_Number").ToString) & ", '" & DS.Tables("List").Rows(I)("Field_Name").ToString.Replace("'", "''") & "', '" & DS.Tables("List").Rows(I)("Field_Caption1").ToString.Replace("'", "''") & "', '" & DS.Tables("List").Rows(I)("Field_Caption2").ToString.Replace("'", "''") & "', " & Val(DS.Tables("List").Rows(I)("Field_Width").ToString) & ", '" & DS.Tables("List").Rows(I)("Def_Field_Caption2").ToString.Replace("'", "''") & "', " & Val(DS.Tables("List").Rows(I)("Def_Field_Width").ToString) & ", '" & DS.Tables("List").Rows(I)("Field_Type").ToString.Replace("'", "''") & "'")
                    FrmMain.Bar1.Value = I + 1 : Application.DoEvents()
                Next
                tSQLiteCmd = New SQLiteCommand("end", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                DS.Clear()

                '[ACC_C]
                Read_To_DataSet("SELECT * FROM [ACC_C]", "ACC_C", DS)
                FrmMain.Bar1.Maximum = DS.Tables("ACC_C").Rows.Count
                tSQLiteCmd = New SQLiteCommand("begin", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                ' Here 18 names meet 18 values. ACC_D, ACC_S, Stock_F and Stock_L write their Date
                ' as yyyy-MM-dd, but this Date goes in as text, so the backup's ACC_C dates keep
                ' whatever form ToString gave them.
                For I = 0 To DS.Tables("ACC_C").Rows.Count - 1
                    ' Date, TimeIn and TimeOut are copied as plain text here rather than through
                    ' CDate, and Lat and Lon stay text; only Number, Times, CodeInv and SolNet go
                    ' through Val.
                    SQLite_Data_Insert("ACC_C", "[Number], [Date], [TimeIn], [TimeOut], [Times], [Lat], [Lon], [NumRec], [CodeInv], [NoInv], [NoInvE], [SolNet], [Code], [Name], [SalesMan], [Note], [SSendE], [UUID]", Val(DS.Tables("ACC_C").Rows(I)("Number").ToString) & ", '" & DS.Tables("ACC_C").Rows(I)("Date").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_C").Rows(I)("TimeIn").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_C").Rows(I)("TimeOut").ToString.Replace("'", "''") & "', " & Val(DS.Tables("ACC_C").Rows(I)("Times").ToString) & ", '" & DS.Tables("ACC_C").Rows(I)("Lat").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_C").Rows(I)("Lon").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_C").Rows(I)("NumRec").ToString.Replace("'", "''") & "', " & Val(DS.Tables("ACC_C").Rows(I)("CodeInv").ToString) & ", '" & DS.Tables("ACC_C").Rows(I)("NoInv").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_C").Rows(I)("NoInvE").ToString.Replace("'", "''") & "', " & Val(DS.Tables("ACC_C").Rows(I)("SolNet").ToString) & ", '" & DS.Tables("ACC_C").Rows(I)("Code").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_C").Rows(I)("Name").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_C").Rows(I)("SalesMan").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_C").Rows(I)("Note").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_C").Rows(I)("SSendE").ToString.Replace("'", "''") & "', '" & DS.Tables("ACC_C").Rows(I)("UUID").ToString.Replace("'", "''") & "'")
                    FrmMain.Bar1.Value = I + 1 : Application.DoEvents()
                Next I
                tSQLiteCmd = New SQLiteCommand("end", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                DS.Clear()


                '[Panel]
                Read_To_DataSet("SELECT * FROM [Panel]", "Panel", DS)
                FrmMain.Bar1.Maximum = DS.Tables("Panel").Rows.Count
                tSQLiteCmd = New SQLiteCommand("begin", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                ' Six names meet six values. Type is quoted text here, and Date is the one column
                ' that can stop the Panel copy before the insert runs.
                For I = 0 To DS.Tables("Panel").Rows.Count - 1
                    ' Alert is numeric while SAlert is text; Date must hold a date.
                    SQLite_Data_Insert("Panel", "[Number], [SDesc], [Type], [Alert], [SAlert], [Date]", Val(DS.Tables("Panel").Rows(I)("Number").ToString) & ", '" & DS.Tables("Panel").Rows(I)("SDesc").ToString.Replace("'", "''") & "', '" & DS.Tables("Panel").Rows(I)("Type").ToString.Replace("'", "''") & "', " & Val(DS.Tables("Panel").Rows(I)("Alert").ToString) & ", '" & DS.Tables("Panel").Rows(I)("SAlert").ToString.Replace("'", "''") & "', '" & Format(CDate(DS.Tables("Panel").Rows(I)("Date").ToString), "yyyy-MM-dd") & "'")
                    FrmMain.Bar1.Value = I + 1 : Application.DoEvents()
                Next
                tSQLiteCmd = New SQLiteCommand("end", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                DS.Clear()

                '[Stock_A]
                FrmMain.SP7.Text = TAdditional05(34)
                ' Entry 34 labels the start of the stock tables. The label stays shown through
                ' Stock_B and Stock_C, which set none of their own, until Stock_D switches to
                ' entry 35.
                Read_To_DataSet("SELECT * FROM [Stock_A]", "Stock_A", DS)
                FrmMain.Bar1.Maximum = DS.Tables("Stock_A").Rows.Count
                tSQLiteCmd = New SQLiteCommand("begin", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                ' Here 100 names meet 100 values, the widest fixed list in this module. The 55
                ' count and price columns from FNum1 to SolRet also appear in Stock_B in the same
                ' relative order, and in both tables they go through Val, so an empty one is
                ' stored as 0.
                For I = 0 To DS.Tables("Stock_A").Rows.Count - 1
                    ' Gift goes through Val here, while ACC_A treats its Gift as a flag. Gather,
                    ' DefType and SP are the flags, SGroup is unbracketed as in Constants, and
                    ' LastDate is the only converted date.
                    SQLite_Data_Insert("Stock_A", "[Number], [Code], [NameA], [NameE], [NoPec], [NoPecE], [Gather], [FileName], [GNum], [GCode], SGroup , [Quality], [Mensure], [Source], [Place], [Maker], [Color], [Origin], [Style], [Type1], [Type2], [Serial1], [Serial2], [NumType], [DefType], [NumLow], [NumHigh], [FNum1], [FNum2], [NumIn1], [NumIn2], [NumOut1], [NumOut2], [NumNow1], [NumNow2], [UFNum1], [UFNum2], [UNumIn1], [UNumIn2], [UNumOut1], [UNumOut2], [UNumNow1], [UNumNow2], [NH], [VAT], [Gift], [NumG], [CodeG], [TypeG1], [NumT], [TypeG2], [Money], [RMoney], [NoTK], [NoTKE], [Pur01], [Pur02], [Pur03], [Pur04], [Pur05], [Pur06], [Pur11], [Pur12], [Pur13], [Pur14], [Pur15], [Pur16], [PurF11], [PurF12], [PurF21], [PurF22], [Sale01], [Sale02], [Sale03], [Sale04], [Sale05], [Sale06], [Sale11], [Sale12], [Sale13], [Sale14], [Sale15], [Sale16], [LSale1], [OSale1], [WSale1], [ASale1], [LSale2], [OSale2], [WSale2], [ASale2], [Rased1], [Rased2], [SolRet], [Note], [SP], [SSelect], [UserName], [LastDate], [UUID]", Val(DS.Tables("Stock_A").Rows(I)("Number").ToString) & ", '" & DS.Tables("Stock_A").Rows(I)("Code").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_A").Rows(I)("NameA").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_A").Rows(I)("NameE").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_A").Rows(I)("NoPec").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_A").Rows(I)("NoPecE").ToString.Replace("'", "''") & "', '" & CBool(DS.Tables("Stock_A").Rows(I)("Gather").ToString) & "', '" & DS.Tables("Stock_A").Rows(I)("FileName").ToString.Replace("'", "''") & "', " & Val(DS.Tables("Stock_A").Rows(I)("GNum").ToString) & ", '" & DS.Tables("Stock_A").Rows(I)("GCode").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_A").Rows(I)("SGroup").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_A").Rows(I)("Quality").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_A").Rows(I)("Mensure").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_A").Rows(I)("Source").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_A").Rows(I)("Place").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_A").Rows(I)("Maker").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_A").Rows(I)("Color").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_A").Rows(I)("Origin").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_A").Rows(I)("Style").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_A").Rows(I)("Type1").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_A").Rows(I)("Type2").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_A").Rows(I)("Serial1").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_A").Rows(I)("Serial2").ToString.Replace("'", "''") & "', " & Val(DS.Tables("Stock_A").Rows(I)("NumType").ToString) & ", '" & CBool(DS.Tables("Stock_A").Rows(I)("DefType").ToString) & "', " & Val(DS.Tables("Stock_A").Rows(I)("NumLow").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("NumHigh").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("FNum1").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("FNum2").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("NumIn1").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("NumIn2").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("NumOut1").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("NumOut2").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("NumNow1").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("NumNow2").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("UFNum1").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("UFNum2").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("UNumIn1").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("UNumIn2").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("UNumOut1").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("UNumOut2").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("UNumNow1").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("UNumNow2").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("NH").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("VAT").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("Gift").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("NumG").ToString) & ", '" & DS.Tables("Stock_A").Rows(I)("CodeG").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_A").Rows(I)("TypeG1").ToString.Replace("'", "''") & "', " & Val(DS.Tables("Stock_A").Rows(I)("NumT").ToString) & ", '" & DS.Tables("Stock_A").Rows(I)("TypeG2").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_A").Rows(I)("Money").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_A").Rows(I)("RMoney").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_A").Rows(I)("NoTK").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_A").Rows(I)("NoTKE").ToString.Replace("'", "''") & "', " & Val(DS.Tables("Stock_A").Rows(I)("Pur01").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("Pur02").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("Pur03").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("Pur04").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("Pur05").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("Pur06").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("Pur11").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("Pur12").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("Pur13").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("Pur14").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("Pur15").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("Pur16").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("PurF11").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("PurF12").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("PurF21").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("PurF22").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("Sale01").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("Sale02").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("Sale03").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("Sale04").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("Sale05").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("Sale06").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("Sale11").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("Sale12").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("Sale13").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("Sale14").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("Sale15").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("Sale16").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("LSale1").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("OSale1").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("WSale1").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("ASale1").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("LSale2").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("OSale2").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("WSale2").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("ASale2").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("Rased1").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("Rased2").ToString) & ", " & Val(DS.Tables("Stock_A").Rows(I)("SolRet").ToString) & ", '" & DS.Tables("Stock_A").Rows(I)("Note").ToString.Replace("'", "''") & "', '" & CBool(DS.Tables("Stock_A").Rows(I)("SP").ToString) & "', '" & DS.Tables("Stock_A").Rows(I)("SSelect").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_A").Rows(I)("UserName").ToString.Replace("'", "''") & "', '" & Format(CDate(DS.Tables("Stock_A").Rows(I)("LastDate").ToString), "yyyy-MM-dd") & "', '" & DS.Tables("Stock_A").Rows(I)("UUID").ToString.Replace("'", "''") & "'")
                    FrmMain.Bar1.Value = I + 1 : Application.DoEvents()
                Next I
                tSQLiteCmd = New SQLiteCommand("end", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                DS.Clear()

                '[Stock_B]
                Read_To_DataSet("SELECT * FROM [Stock_B]", "Stock_B", DS)
                FrmMain.Bar1.Maximum = DS.Tables("Stock_B").Rows.Count
                tSQLiteCmd = New SQLiteCommand("begin", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                ' Here 60 names meet 60 values: B_UUID and four text columns (Code, Stock,
                ' Mensure, Color), then 55 numbers. With no date or flag, a Stock_B row can fail
                ' only at the insert itself.
                For I = 0 To DS.Tables("Stock_B").Rows.Count - 1
                    ' Starts with B_UUID and ends with SolRet as a bare number, so the value list
                    ' ends without a closing quote. All counts and prices go through Val, so an
                    ' empty one is stored as 0.
                    SQLite_Data_Insert("Stock_B", "[B_UUID], [Code], [Stock], [Mensure], [Color], [FNum1], [FNum2], [NumIn1], [NumIn2], [NumOut1], [NumOut2], [NumNow1], [NumNow2], [UFNum1], [UFNum2], [UNumIn1], [UNumIn2], [UNumOut1], [UNumOut2], [UNumNow1], [UNumNow2], [Pur01], [Pur02], [Pur03], [Pur04], [Pur05], [Pur06], [Pur11], [Pur12], [Pur13], [Pur14], [Pur15], [Pur16], [PurF11], [PurF12], [PurF21], [PurF22], [Sale01], [Sale02], [Sale03], [Sale04], [Sale05], [Sale06], [Sale11], [Sale12], [Sale13], [Sale14], [Sale15], [Sale16], [LSale1], [OSale1], [WSale1], [ASale1], [LSale2], [OSale2], [WSale2], [ASale2], [Rased1], [Rased2], [SolRet]", "'" & DS.Tables("Stock_B").Rows(I)("B_UUID").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_B").Rows(I)("Code").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_B").Rows(I)("Stock").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_B").Rows(I)("Mensure").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_B").Rows(I)("Color").ToString.Replace("'", "''") & "', " & Val(DS.Tables("Stock_B").Rows(I)("FNum1").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("FNum2").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("NumIn1").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("NumIn2").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("NumOut1").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("NumOut2").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("NumNow1").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("NumNow2").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("UFNum1").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("UFNum2").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("UNumIn1").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("UNumIn2").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("UNumOut1").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("UNumOut2").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("UNumNow1").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("UNumNow2").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("Pur01").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("Pur02").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("Pur03").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("Pur04").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("Pur05").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("Pur06").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("Pur11").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("Pur12").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("Pur13").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("Pur14").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("Pur15").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("Pur16").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("PurF11").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("PurF12").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("PurF21").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("PurF22").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("Sale01").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("Sale02").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("Sale03").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("Sale04").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("Sale05").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("Sale06").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("Sale11").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("Sale12").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("Sale13").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("Sale14").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("Sale15").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("Sale16").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("LSale1").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("OSale1").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("WSale1").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("ASale1").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("LSale2").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("OSale2").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("WSale2").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("ASale2").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("Rased1").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("Rased2").ToString) & ", " & Val(DS.Tables("Stock_B").Rows(I)("SolRet").ToString))
                    FrmMain.Bar1.Value = I + 1 : Application.DoEvents()
                Next I
                tSQLiteCmd = New SQLiteCommand("end", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                DS.Clear()

                '[Stock_C]
                Read_To_DataSet("SELECT * FROM [Stock_C]", "Stock_C", DS)
                FrmMain.Bar1.Maximum = DS.Tables("Stock_C").Rows.Count
                tSQLiteCmd = New SQLiteCommand("begin", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                ' Here 11 names meet 11 values. NumCode and Qty go through Val alongside UPrice
                ' and Total, so an empty Qty is stored as 0. C_UUID, Code, Name, Mensure, Color,
                ' Type and TPrice are quoted text.
                For I = 0 To DS.Tables("Stock_C").Rows.Count - 1
                    ' TPrice stays text while UPrice and Total are numbers.
                    SQLite_Data_Insert("Stock_C", "[C_UUID], [NumCode], [Code], [Name], [Mensure], [Color], [Type], [Qty], [TPrice], [UPrice], [Total]", "'" & DS.Tables("Stock_C").Rows(I)("C_UUID").ToString.Replace("'", "''") & "', " & Val(DS.Tables("Stock_C").Rows(I)("NumCode").ToString) & ", '" & DS.Tables("Stock_C").Rows(I)("Code").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_C").Rows(I)("Name").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_C").Rows(I)("Mensure").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_C").Rows(I)("Color").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_C").Rows(I)("Type").ToString.Replace("'", "''") & "', " & Val(DS.Tables("Stock_C").Rows(I)("Qty").ToString) & ", '" & DS.Tables("Stock_C").Rows(I)("TPrice").ToString.Replace("'", "''") & "', " & Val(DS.Tables("Stock_C").Rows(I)("UPrice").ToString) & ", " & Val(DS.Tables("Stock_C").Rows(I)("Total").ToString))
                    FrmMain.Bar1.Value = I + 1 : Application.DoEvents()
                Next
                tSQLiteCmd = New SQLiteCommand("end", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                DS.Clear()

                '[Stock_D]
                FrmMain.SP7.Text = TAdditional05(35)
                Read_To_DataSet("SELECT * FROM [Stock_D]", "Stock_D", DS)
                FrmMain.Bar1.Maximum = DS.Tables("Stock_D").Rows.Count
                tSQLiteCmd = New SQLiteCommand("begin", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                ' Eight names meet eight values. UPrice and SolM are the only numbers, so apart
                ' from a Date that CDate cannot read, a Stock_D row can fail only at the insert.
                For I = 0 To DS.Tables("Stock_D").Rows.Count - 1
                    ' No Number column; NumInv, CodeA, CodeB, Money and Type are text, and Date
                    ' must hold a date.
                    SQLite_Data_Insert("Stock_D", "[NumInv], [CodeA], [CodeB], [Date], [UPrice], [Money], [SolM], [Type]", "'" & DS.Tables("Stock_D").Rows(I)("NumInv").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_D").Rows(I)("CodeA").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_D").Rows(I)("CodeB").ToString.Replace("'", "''") & "', '" & Format(CDate(DS.Tables("Stock_D").Rows(I)("Date").ToString), "yyyy-MM-dd") & "', " & Val(DS.Tables("Stock_D").Rows(I)("UPrice").ToString) & ", '" & DS.Tables("Stock_D").Rows(I)("Money").ToString.Replace("'", "''") & "', " & Val(DS.Tables("Stock_D").Rows(I)("SolM").ToString) & ", '" & DS.Tables("Stock_D").Rows(I)("Type").ToString.Replace("'", "''") & "'")
                    FrmMain.Bar1.Value = I + 1 : Application.DoEvents()
                Next
                tSQLiteCmd = New SQLiteCommand("end", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                DS.Clear()

                '[Stock_F]
                Read_To_DataSet("SELECT * FROM [Stock_F]", "Stock_F", DS)
                FrmMain.Bar1.Maximum = DS.Tables("Stock_F").Rows.Count
                tSQLiteCmd = New SQLiteCommand("begin", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                ' Here 47 names meet 47 values. FPay has no empty-to-NULL branch like Employee's
                ' optional dates, so an empty FPay stops the Stock_F copy just as an empty Date or
                ' LastDate would. Twenty columns go through Val, so empty amounts become 0.
                For I = 0 To DS.Tables("Stock_F").Rows.Count - 1
                    ' FPay goes through CDate along with Date and LastDate, so each row needs all
                    ' three; PayTime, Payment and CPay are numbers, and Audit, SP and Send are
                    ' flags.
                    SQLite_Data_Insert("Stock_F", "[Number], [Date], [NumB], [NumInv], [NumOrder], [NumRec], [CodeInv], [NoInv], [NoInvE], [Total], [SolNet], [SolH], [SolOther], [SolD], [SolPay], [SolRet], [MVAT], [Discount], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [NCustomer], [CCode], [Customer], [TSale], [TSaleE], [TPay], [TPayE], [PayTime], [Note], [SalesMan], [Audit], [SP], [Send], [SSend], [SSendE], [Pay], [PayE], [Payment], [CPay], [FPay], [UserName], [LastDate], [UUID]", Val(DS.Tables("Stock_F").Rows(I)("Number").ToString) & ", '" & Format(CDate(DS.Tables("Stock_F").Rows(I)("Date").ToString), "yyyy-MM-dd") & "', " & Val(DS.Tables("Stock_F").Rows(I)("NumB").ToString) & ", '" & DS.Tables("Stock_F").Rows(I)("NumInv").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_F").Rows(I)("NumOrder").ToString.Replace("'", "''") & "', " & Val(DS.Tables("Stock_F").Rows(I)("NumRec").ToString) & ", " & Val(DS.Tables("Stock_F").Rows(I)("CodeInv").ToString) & ", '" & DS.Tables("Stock_F").Rows(I)("NoInv").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_F").Rows(I)("NoInvE").ToString.Replace("'", "''") & "', " & Val(DS.Tables("Stock_F").Rows(I)("Total").ToString) & ", " & Val(DS.Tables("Stock_F").Rows(I)("SolNet").ToString) & ", " & Val(DS.Tables("Stock_F").Rows(I)("SolH").ToString) & ", " & Val(DS.Tables("Stock_F").Rows(I)("SolOther").ToString) & ", " & Val(DS.Tables("Stock_F").Rows(I)("SolD").ToString) & ", " & Val(DS.Tables("Stock_F").Rows(I)("SolPay").ToString) & ", " & Val(DS.Tables("Stock_F").Rows(I)("SolRet").ToString) & ", " & Val(DS.Tables("Stock_F").Rows(I)("MVAT").ToString) & ", " & Val(DS.Tables("Stock_F").Rows(I)("Discount").ToString) & ", '" & DS.Tables("Stock_F").Rows(I)("Money").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_F").Rows(I)("RMoney").ToString.Replace("'", "''") & "', " & Val(DS.Tables("Stock_F").Rows(I)("SolM").ToString) & ", " & Val(DS.Tables("Stock_F").Rows(I)("NumCode").ToString) & ", '" & DS.Tables("Stock_F").Rows(I)("Code").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_F").Rows(I)("Name").ToString.Replace("'", "''") & "', " & Val(DS.Tables("Stock_F").Rows(I)("NCustomer").ToString) & ", '" & DS.Tables("Stock_F").Rows(I)("CCode").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_F").Rows(I)("Customer").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_F").Rows(I)("TSale").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_F").Rows(I)("TSaleE").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_F").Rows(I)("TPay").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_F").Rows(I)("TPayE").ToString.Replace("'", "''") & "', " & Val(DS.Tables("Stock_F").Rows(I)("PayTime").ToString) & ", '" & DS.Tables("Stock_F").Rows(I)("Note").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_F").Rows(I)("SalesMan").ToString.Replace("'", "''") & "', '" & CBool(DS.Tables("Stock_F").Rows(I)("Audit").ToString) & "', '" & CBool(DS.Tables("Stock_F").Rows(I)("SP").ToString) & "', '" & CBool(DS.Tables("Stock_F").Rows(I)("Send").ToString) & "', '" & DS.Tables("Stock_F").Rows(I)("SSend").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_F").Rows(I)("SSendE").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_F").Rows(I)("Pay").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_F").Rows(I)("PayE").ToString.Replace("'", "''") & "', " & Val(DS.Tables("Stock_F").Rows(I)("Payment").ToString) & ", " & Val(DS.Tables("Stock_F").Rows(I)("CPay").ToString) & ", '" & Format(CDate(DS.Tables("Stock_F").Rows(I)("FPay").ToString), "yyyy-MM-dd") & "', '" & DS.Tables("Stock_F").Rows(I)("UserName").ToString.Replace("'", "''") & "', '" & Format(CDate(DS.Tables("Stock_F").Rows(I)("LastDate").ToString), "yyyy-MM-dd") & "', '" & DS.Tables("Stock_F").Rows(I)("UUID").ToString.Replace("'", "''") & "'")
                    FrmMain.Bar1.Value = I + 1 : Application.DoEvents()
                Next I
                tSQLiteCmd = New SQLiteCommand("end", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                DS.Clear()

                '[Stock_G]
                Read_To_DataSet("SELECT * FROM [Stock_G]", "Stock_G", DS)
                FrmMain.Bar1.Maximum = DS.Tables("Stock_G").Rows.Count
                tSQLiteCmd = New SQLiteCommand("begin", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                ' Here 24 names meet 24 values, and SGroup is left unbracketed as in Constants and
                ' Stock_A. Num, NumCode, Discount, VAT, Qty, UPrice, Total, TVAT and SolRet go
                ' through Val. The value list ends with the quoted Gather flag, not a bare number.
                For I = 0 To DS.Tables("Stock_G").Rows.Count - 1
                    ' Date1 and Date2 both go through CDate, so every row needs both; Gather is
                    ' the last value and a flag.
                    SQLite_Data_Insert("Stock_G", "[G_UUID], [Num], [Stock], SGroup , [NumCode], [Code], [Name], [Serial], [BarCode], [Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]", "'" & DS.Tables("Stock_G").Rows(I)("G_UUID").ToString.Replace("'", "''") & "', " & Val(DS.Tables("Stock_G").Rows(I)("Num").ToString) & ", '" & DS.Tables("Stock_G").Rows(I)("Stock").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_G").Rows(I)("SGroup").ToString.Replace("'", "''") & "', " & Val(DS.Tables("Stock_G").Rows(I)("NumCode").ToString) & ", '" & DS.Tables("Stock_G").Rows(I)("Code").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_G").Rows(I)("Name").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_G").Rows(I)("Serial").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_G").Rows(I)("BarCode").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_G").Rows(I)("Note").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_G").Rows(I)("Mensure").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_G").Rows(I)("Color").ToString.Replace("'", "''") & "', '" & Format(CDate(DS.Tables("Stock_G").Rows(I)("Date1").ToString), "yyyy-MM-dd") & "', '" & Format(CDate(DS.Tables("Stock_G").Rows(I)("Date2").ToString), "yyyy-MM-dd") & "', '" & DS.Tables("Stock_G").Rows(I)("Type").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_G").Rows(I)("TypeE").ToString.Replace("'", "''") & "', " & Val(DS.Tables("Stock_G").Rows(I)("Discount").ToString) & ", " & Val(DS.Tables("Stock_G").Rows(I)("VAT").ToString) & ", " & Val(DS.Tables("Stock_G").Rows(I)("Qty").ToString) & ", " & Val(DS.Tables("Stock_G").Rows(I)("UPrice").ToString) & ", " & Val(DS.Tables("Stock_G").Rows(I)("Total").ToString) & ", " & Val(DS.Tables("Stock_G").Rows(I)("TVAT").ToString) & ", " & Val(DS.Tables("Stock_G").Rows(I)("SolRet").ToString) & ", '" & CBool(DS.Tables("Stock_G").Rows(I)("Gather").ToString) & "'")
                    FrmMain.Bar1.Value = I + 1 : Application.DoEvents()
                Next I
                tSQLiteCmd = New SQLiteCommand("end", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                DS.Clear()

                '[Stock_I]
                Read_To_DataSet("SELECT * FROM [Stock_I]", "Stock_I", DS)
                FrmMain.Bar1.Maximum = DS.Tables("Stock_I").Rows.Count
                tSQLiteCmd = New SQLiteCommand("begin", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                ' Five names meet five values. With only Num and Amount through Val and no date or
                ' flag, a Stock_I row can fail only at the insert.
                For I = 0 To DS.Tables("Stock_I").Rows.Count - 1
                    ' Amount is numeric; SDesc and Note are text.
                    SQLite_Data_Insert("Stock_I", "[I_UUID], [Num], [SDesc], [Amount], [Note]", "'" & DS.Tables("Stock_I").Rows(I)("I_UUID").ToString.Replace("'", "''") & "', " & Val(DS.Tables("Stock_I").Rows(I)("Num").ToString) & ", '" & DS.Tables("Stock_I").Rows(I)("SDesc").ToString.Replace("'", "''") & "', " & Val(DS.Tables("Stock_I").Rows(I)("Amount").ToString) & ", '" & DS.Tables("Stock_I").Rows(I)("Note").ToString.Replace("'", "''") & "'")
                    FrmMain.Bar1.Value = I + 1 : Application.DoEvents()
                Next
                tSQLiteCmd = New SQLiteCommand("end", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                DS.Clear()

                '[Stock_J]
                Read_To_DataSet("SELECT * FROM [Stock_J]", "Stock_J", DS)
                FrmMain.Bar1.Maximum = DS.Tables("Stock_J").Rows.Count
                tSQLiteCmd = New SQLiteCommand("begin", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                ' Eight names meet eight values. NumDoc, NumCode and Payment go through Val, and
                ' Code and CCode stay quoted text.
                For I = 0 To DS.Tables("Stock_J").Rows.Count - 1
                    ' NumInv is text while NumDoc is numeric; Date must hold a date.
                    SQLite_Data_Insert("Stock_J", "[NumInv], [NumDoc], [NumCode], [Code], [CCode], [Date], [Payment], [Note]", "'" & DS.Tables("Stock_J").Rows(I)("NumInv").ToString.Replace("'", "''") & "', " & Val(DS.Tables("Stock_J").Rows(I)("NumDoc").ToString) & ", " & Val(DS.Tables("Stock_J").Rows(I)("NumCode").ToString) & ", '" & DS.Tables("Stock_J").Rows(I)("Code").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_J").Rows(I)("CCode").ToString.Replace("'", "''") & "', '" & Format(CDate(DS.Tables("Stock_J").Rows(I)("Date").ToString), "yyyy-MM-dd") & "', " & Val(DS.Tables("Stock_J").Rows(I)("Payment").ToString) & ", '" & DS.Tables("Stock_J").Rows(I)("Note").ToString.Replace("'", "''") & "'")
                    FrmMain.Bar1.Value = I + 1 : Application.DoEvents()
                Next I
                tSQLiteCmd = New SQLiteCommand("end", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                DS.Clear()

                '[Stock_L]
                FrmMain.SP7.Text = TAdditional05(36)
                Read_To_DataSet("SELECT * FROM [Stock_L]", "Stock_L", DS)
                FrmMain.Bar1.Maximum = DS.Tables("Stock_L").Rows.Count
                tSQLiteCmd = New SQLiteCommand("begin", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                ' Here 31 names meet 31 values. Entry 36 labels Stock_L, and Stock_M, which sets
                ' no label of its own, keeps showing it.
                For I = 0 To DS.Tables("Stock_L").Rows.Count - 1
                    ' A subset of Stock_F's columns without FPay, so only Date and LastDate must
                    ' hold dates.
                    SQLite_Data_Insert("Stock_L", "[Number], [Date], [NumB], [NumInv], [NumRec], [NoInv], [NoInvE], [Total], [SolNet], [SolH], [SolD], [Discount], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [NCustomer], [CCode], [Customer], [Note], [SalesMan], [Audit], [SP], [Send], [SSend], [SSendE], [UserName], [LastDate], [UUID]", Val(DS.Tables("Stock_L").Rows(I)("Number").ToString) & ", '" & Format(CDate(DS.Tables("Stock_L").Rows(I)("Date").ToString), "yyyy-MM-dd") & "', " & Val(DS.Tables("Stock_L").Rows(I)("NumB").ToString) & ", '" & DS.Tables("Stock_L").Rows(I)("NumInv").ToString.Replace("'", "''") & "', " & Val(DS.Tables("Stock_L").Rows(I)("NumRec").ToString) & ", '" & DS.Tables("Stock_L").Rows(I)("NoInv").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_L").Rows(I)("NoInvE").ToString.Replace("'", "''") & "', " & Val(DS.Tables("Stock_L").Rows(I)("Total").ToString) & ", " & Val(DS.Tables("Stock_L").Rows(I)("SolNet").ToString) & ", " & Val(DS.Tables("Stock_L").Rows(I)("SolH").ToString) & ", " & Val(DS.Tables("Stock_L").Rows(I)("SolD").ToString) & ", " & Val(DS.Tables("Stock_L").Rows(I)("Discount").ToString) & ", '" & DS.Tables("Stock_L").Rows(I)("Money").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_L").Rows(I)("RMoney").ToString.Replace("'", "''") & "', " & Val(DS.Tables("Stock_L").Rows(I)("SolM").ToString) & ", " & Val(DS.Tables("Stock_L").Rows(I)("NumCode").ToString) & ", '" & DS.Tables("Stock_L").Rows(I)("Code").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_L").Rows(I)("Name").ToString.Replace("'", "''") & "', " & Val(DS.Tables("Stock_L").Rows(I)("NCustomer").ToString) & ", '" & DS.Tables("Stock_L").Rows(I)("CCode").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_L").Rows(I)("Customer").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_L").Rows(I)("Note").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_L").Rows(I)("SalesMan").ToString.Replace("'", "''") & "', '" & CBool(DS.Tables("Stock_L").Rows(I)("Audit").ToString) & "', '" & CBool(DS.Tables("Stock_L").Rows(I)("SP").ToString) & "', '" & CBool(DS.Tables("Stock_L").Rows(I)("Send").ToString) & "', '" & DS.Tables("Stock_L").Rows(I)("SSend").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_L").Rows(I)("SSendE").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_L").Rows(I)("UserName").ToString.Replace("'", "''") & "', '" & Format(CDate(DS.Tables("Stock_L").Rows(I)("LastDate").ToString), "yyyy-MM-dd") & "', '" & DS.Tables("Stock_L").Rows(I)("UUID").ToString.Replace("'", "''") & "'")
                    FrmMain.Bar1.Value = I + 1 : Application.DoEvents()

                Next I
                tSQLiteCmd = New SQLiteCommand("end", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                DS.Clear()

                '[Stock_M]
                Read_To_DataSet("SELECT * FROM [Stock_M]", "Stock_M", DS)
                FrmMain.Bar1.Maximum = DS.Tables("Stock_M").Rows.Count
                tSQLiteCmd = New SQLiteCommand("begin", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                ' Seven names meet seven values. Num, Qty, UPrice and Total go through Val; Name
                ' and Note are quoted; M_UUID opens the value list as quoted text.
                For I = 0 To DS.Tables("Stock_M").Rows.Count - 1
                    ' Qty, UPrice and Total are numbers; Name and Note are text.
                    SQLite_Data_Insert("Stock_M", "[M_UUID], [Num], [Name], [Qty], [UPrice], [Total], [Note]", "'" & DS.Tables("Stock_M").Rows(I)("M_UUID").ToString.Replace("'", "''") & "', " & Val(DS.Tables("Stock_M").Rows(I)("Num").ToString) & ", '" & DS.Tables("Stock_M").Rows(I)("Name").ToString.Replace("'", "''") & "', " & Val(DS.Tables("Stock_M").Rows(I)("Qty").ToString) & ", " & Val(DS.Tables("Stock_M").Rows(I)("UPrice").ToString) & ", " & Val(DS.Tables("Stock_M").Rows(I)("Total").ToString) & ", '" & DS.Tables("Stock_M").Rows(I)("Note").ToString.Replace("'", "''") & "'")
                    FrmMain.Bar1.Value = I + 1 : Application.DoEvents()
                Next
                tSQLiteCmd = New SQLiteCommand("end", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                DS.Clear()

                '[Stock_V]
                FrmMain.SP7.Text = TAdditional05(37)
                Read_To_DataSet("SELECT * FROM [Stock_V]", "Stock_V", DS)
                FrmMain.Bar1.Maximum = DS.Tables("Stock_V").Rows.Count
                tSQLiteCmd = New SQLiteCommand("begin", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                ' Seven names meet seven values, the ACC_X shape with Code and Name added. Entry
                ' 37 labels this table alone, because Stock_W sets entry 38.
                For I = 0 To DS.Tables("Stock_V").Rows.Count - 1
                    ' Only LastDate needs a date.
                    SQLite_Data_Insert("Stock_V", "[Number], [Code], [Name], [Note], [UserName], [LastDate], [UUID]", Val(DS.Tables("Stock_V").Rows(I)("Number").ToString) & ", '" & DS.Tables("Stock_V").Rows(I)("Code").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_V").Rows(I)("Name").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_V").Rows(I)("Note").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_V").Rows(I)("UserName").ToString.Replace("'", "''") & "', '" & Format(CDate(DS.Tables("Stock_V").Rows(I)("LastDate").ToString), "yyyy-MM-dd") & "', '" & DS.Tables("Stock_V").Rows(I)("UUID").ToString.Replace("'", "''") & "'")
                    FrmMain.Bar1.Value = I + 1 : Application.DoEvents()
                Next
                tSQLiteCmd = New SQLiteCommand("end", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                DS.Clear()

                '[Stock_W]
                FrmMain.SP7.Text = TAdditional05(38)
                Read_To_DataSet("SELECT * FROM [Stock_W]", "Stock_W", DS)
                FrmMain.Bar1.Maximum = DS.Tables("Stock_W").Rows.Count
                tSQLiteCmd = New SQLiteCommand("begin", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                ' Stock_W is the last of the 35 tables. Once its end has run, every table is
                ' committed, and the connection is closed before the success message.
                For I = 0 To DS.Tables("Stock_W").Rows.Count - 1
                    ' Same layout as Stock_V; only LastDate needs a date.
                    SQLite_Data_Insert("Stock_W", "[Number], [Code], [Name], [Note], [UserName], [LastDate], [UUID]", Val(DS.Tables("Stock_W").Rows(I)("Number").ToString) & ", '" & DS.Tables("Stock_W").Rows(I)("Code").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_W").Rows(I)("Name").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_W").Rows(I)("Note").ToString.Replace("'", "''") & "', '" & DS.Tables("Stock_W").Rows(I)("UserName").ToString.Replace("'", "''") & "', '" & Format(CDate(DS.Tables("Stock_W").Rows(I)("LastDate").ToString), "yyyy-MM-dd") & "', '" & DS.Tables("Stock_W").Rows(I)("UUID").ToString.Replace("'", "''") & "'")
                    FrmMain.Bar1.Value = I + 1 : Application.DoEvents()
                Next
                tSQLiteCmd = New SQLiteCommand("end", tSQLiteConnection)
                tSQLiteCmd.ExecuteNonQuery()
                DS.Clear()


                ' Every table has been ended by now; closing releases the backup file before the
                ' success message appears.
                tSQLiteConnection.Close()
                ' Reached only when every table has been copied.
                FrmMain.Cursor = Cursors.Default : MessageBox.Show(LMessage(12), STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Catch ex As Exception
                ' A table whose "begin" has not reached "end" is still uncommitted here, so
                ' closing drops that table's rows. Tables already ended remain, and the partly
                ' filled file stays at the chosen path.
                tSQLiteConnection.Close()
                ' Shows the exception's own text; the file is left at the chosen path as it
                ' stands.
                FrmMain.Cursor = Cursors.Default : MsgBox(ex.Message, MsgBoxStyle.OkOnly, STitle)
            End Try
            ' Runs after both paths of the Try, hiding the bar and restoring SP7.
            FrmMain.Bar1.Visible = False
            ' NameData goes back into SP7 on both paths. The Catch's message box is modal, so
            ' after a failure the failing table's label stays on screen until the user closes the
            ' message, and only then is it replaced.
            FrmMain.SP7.Text = NameData
        End If
    End Sub
End Module
