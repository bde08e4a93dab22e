' Copies data from the live database into a new Access file and makes a whole-database backup. The
' two copy routines share one path: ask for a name in FrmMain's save dialog, force the .MDB
' extension, delete any file already there, compact the template Backup.dat from the startup
' folder into that name, then open it through the shared dbTemp connection. Each table is then
' moved by filling DataSet i with Read_To_DataSet and appending rows through Add_To_Other_File
' into recordset j, which is opened on the same table in dbTemp. Database_BackUp instead compacts
' the Access file or shrinks and backs up the SQL Server database.
Imports System.IO
Imports System.Data.SqlClient
Partial Module Module05
    ''' <summary>
    ''' Copies the rows not yet sent for one invoice number, along with their child rows, into a new
    ''' Access file. It then flags the copied source rows with UpDateData so that later runs select
    ''' only newer rows, and finally offers the file as a mail attachment.
    ''' </summary>
    Public Sub BackUp_Database_Invoices_Access(ByVal NoInv As String)
        ' With Resume Next, a failing statement is skipped and execution continues. Err is tested
        ' only once, after the compact and open, so an error later in the copy does not stop the
        ' run or change the final message.
        On Error Resume Next
        Dim strSource As String, strDestination As String, Response As Boolean
        Dim j As ADODB.Recordset, i As DataSet, MyVar As Object
        i = New DataSet()
        j = New ADODB.Recordset()
        FrmMain.SaveFileDialog1.Filter = "Microsoft Office Access Files (*.MDB) | *.MDB"
        FrmMain.SaveFileDialog1.FileName = ""
        FrmMain.SaveFileDialog1.Title = FrmMain.MenuF6.Text
        FrmMain.SaveFileDialog1.InitialDirectory = ""
        FrmMain.SaveFileDialog1.ValidateNames = False
        FrmMain.SaveFileDialog1.ShowDialog()
        If FrmMain.SaveFileDialog1.FileName <> "" Then
            Response = True
            ' Mid starting at Len-3 takes the last four characters. For example, "C:\a\inv" has
            ' length 8, so Mid(...,5,4) gives "\inv", which is not ".MDB", and the name becomes
            ' "C:\a\inv.MDB".
            If UCase(Mid(FrmMain.SaveFileDialog1.FileName, Len(FrmMain.SaveFileDialog1.FileName) - 3, 4)) <> ".MDB" Then FrmMain.SaveFileDialog1.FileName = FrmMain.SaveFileDialog1.FileName & ".MDB"
            ' JRO's CompactDatabase needs a destination that does not exist yet, so any earlier
            ' file with this name is removed first.
            If File.Exists(FrmMain.SaveFileDialog1.FileName) Then File.Delete(FrmMain.SaveFileDialog1.FileName)
            Read_TAdditional(5)
            strSource = Application.StartupPath & "\Backup.dat"
            strDestination = FrmMain.SaveFileDialog1.FileName
            FrmMain.Cursor = Cursors.WaitCursor
            ' Clears any earlier error so that the Err.Number test below reflects only the compact
            ' and the open.
            Err.Clear()
            MyVar = CreateObject("JRO.JetEngine")
            MyVar.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strSource, "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strDestination)
            ' dbTemp is shared module state. State 1 is ADO's open state, and it is closed first
            ' because opening a connection that is already open raises an error.
            If dbTemp.State = 1 Then dbTemp.Close()
            dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strDestination)
            If Err.Number <> 0 Then
                FrmMain.Cursor = Cursors.Default
                MessageBox.Show(LMessage(13) & vbNewLine & "Exception message :" & vbNewLine & vbTab & Err.Description, STitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            FrmMain.Bar1.Visible = True
            FrmMain.SP7.Text = TAdditional05(20)
            ' Every table block follows the same order: open j on the destination table, read the
            ' matching source rows into i, append each row, then close j and clear i. The progress
            ' bar maximum is set to the row count, so Value runs from 1 up to that maximum, and an
            ' empty table skips the loop.
            Open_Rec(dbTemp, j, "Select * From ACC_A")
            ' With DatabaseType 1 (the Jet branch in Database_BackUp), Tools is compared as a
            ' boolean. Otherwise it is compared with the string 'False'.
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Tools] = False", "ACC_A", i)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Tools] = 'False'", "ACC_A", i)
            End If
            FrmMain.Bar1.Maximum = i.Tables("ACC_A").Rows.Count
            For b = 0 To i.Tables("ACC_A").Rows.Count - 1
                Add_To_Other_File("ACC_A", b, i, j)
                FrmMain.Bar1.Value = b + 1
                Application.DoEvents()
            Next b
            j.Close()
            ' DataSet.Clear removes the rows of every table in i but keeps the tables, so the next
            ' read starts from empty data.
            i.Clear()
            ' Sets Tools to true on ACC_A, so the Tools = False filter above no longer picks up
            ' these rows on a later run.
            UpDateData("ACC_A", "[Tools] = " & Change_To_String(True), "")
            FrmMain.SP7.Text = TAdditional05(21)
            Open_Rec(dbTemp, j, "Select * From ACC_B")
            Read_To_DataSet("SELECT * FROM [ACC_B] Where [SNoNameE] = ''", "ACC_B", i)
            FrmMain.Bar1.Maximum = i.Tables("ACC_B").Rows.Count
            For b = 0 To i.Tables("ACC_B").Rows.Count - 1
                Add_To_Other_File("ACC_B", b, i, j)
                FrmMain.Bar1.Value = b + 1
                Application.DoEvents()
            Next b
            j.Close()
            i.Clear()
            ' Puts 'X' in SNoNameE, so the = '' filter above no longer matches these rows.
            UpDateData("ACC_B", "[SNoNameE] = 'X'", "")
            FrmMain.SP7.Text = TAdditional05(22)
            Open_Rec(dbTemp, j, "Select * From ACC_D")
            ' Single quotes in NoInv are doubled for the SQL literal, so O'Neil becomes O''Neil.
            Read_To_DataSet("SELECT * FROM [ACC_D] Where [SSendE] = '' And [NoInv] = '" & Replace(NoInv, "'", "''") & "'", "ACC_D", i)
            FrmMain.Bar1.Maximum = i.Tables("ACC_D").Rows.Count
            ' For each ACC_D row, its ACC_E rows (matched on E_UUID) and its Stock_D rows with
            ' CodeB 'BB' (matched on NumInv) are copied right after the parent row. Recordset j is
            ' switched to each child table in turn.
            For b = 0 To i.Tables("ACC_D").Rows.Count - 1
                Add_To_Other_File("ACC_D", b, i, j)
                Open_Rec(dbTemp, j, "Select * From ACC_E")
                Read_To_DataSet("SELECT * FROM [ACC_E] Where [E_UUID] = '" & i.Tables("ACC_D").Rows(b)("UUID").ToString & "'", "ACC_E", i)
                For k = 0 To i.Tables("ACC_E").Rows.Count - 1
                    Add_To_Other_File("ACC_E", k, i, j)
                Next k
                Open_Rec(dbTemp, j, "Select * From Stock_D")
                Read_To_DataSet("SELECT * FROM [Stock_D] Where [NumInv] = '" & i.Tables("ACC_D").Rows(b)("UUID").ToString & "' And [CodeB] = 'BB'", "Stock_D", i)
                For k = 0 To i.Tables("Stock_D").Rows.Count - 1
                    Add_To_Other_File("Stock_D", k, i, j)
                Next k
                ' Reopens j on ACC_D because it was last left on Stock_D. Without this, the next
                ' parent row would be appended through a Stock_D recordset.
                Open_Rec(dbTemp, j, "Select * From ACC_D")
                FrmMain.Bar1.Value = b + 1
                Application.DoEvents()
            Next b
            j.Close()
            i.Clear()
            ' Only rows that match the same blank-SSendE and invoice filter used for the read are
            ' flagged with 'X'.
            UpDateData("ACC_D", "[SSendE] = 'X'", " Where [SSendE] = '' And [NoInv] = '" & Replace(NoInv, "'", "''") & "'")
            FrmMain.SP7.Text = TAdditional05(34)
            Open_Rec(dbTemp, j, "Select * From Stock_A")
            ' Stock_A rows with GNum 0 are copied together with their Stock_B, Stock_C and Stock_D
            ' children, all keyed on the parent UUID. Afterwards GNum is set to 1 so these rows
            ' are not picked up again.
            Read_To_DataSet("SELECT * FROM [Stock_A] Where [GNum] = 0", "Stock_A", i)
            FrmMain.Bar1.Maximum = i.Tables("Stock_A").Rows.Count
            For b = 0 To i.Tables("Stock_A").Rows.Count - 1
                Add_To_Other_File("Stock_A", b, i, j)
                Open_Rec(dbTemp, j, "Select * From Stock_B")
                Read_To_DataSet("SELECT * FROM [Stock_B] Where [B_UUID] = '" & i.Tables("Stock_A").Rows(b)("UUID").ToString & "'", "Stock_B", i)
                For k = 0 To i.Tables("Stock_B").Rows.Count - 1
                    Add_To_Other_File("Stock_B", k, i, j)
                Next k
                Open_Rec(dbTemp, j, "Select * From Stock_C")
                Read_To_DataSet("SELECT * FROM [Stock_C] Where [C_UUID] = '" & i.Tables("Stock_A").Rows(b)("UUID").ToString & "'", "Stock_C", i)
                For k = 0 To i.Tables("Stock_C").Rows.Count - 1
                    Add_To_Other_File("Stock_C", k, i, j)
                Next k
                Open_Rec(dbTemp, j, "Select * From Stock_D")
                Read_To_DataSet("SELECT * FROM [Stock_D] Where [NumInv] = '" & i.Tables("Stock_A").Rows(b)("UUID").ToString & "'", "Stock_D", i)
                For k = 0 To i.Tables("Stock_D").Rows.Count - 1
                    Add_To_Other_File("Stock_D", k, i, j)
                Next k
                ' Points j back at Stock_A so that the next parent row goes into the right table.
                Open_Rec(dbTemp, j, "Select * From Stock_A")
                FrmMain.Bar1.Value = b + 1
                Application.DoEvents()
            Next b
            j.Close()
            i.Clear()
            UpDateData("Stock_A", "[GNum] = 1", "")
            FrmMain.SP7.Text = TAdditional05(35)
            Open_Rec(dbTemp, j, "Select * From Stock_F")
            ' Stock_F rows for this invoice that have not been sent are copied. Each one brings
            ' its Stock_G, Stock_H, Stock_I and Stock_J children and its Stock_D rows.
            Read_To_DataSet("SELECT * FROM [Stock_F] Where [SSendE] = '' And [NoInv] = '" & Replace(NoInv, "'", "''") & "'", "Stock_F", i)
            FrmMain.Bar1.Maximum = i.Tables("Stock_F").Rows.Count
            For b = 0 To i.Tables("Stock_F").Rows.Count - 1
                Add_To_Other_File("Stock_F", b, i, j)
                Open_Rec(dbTemp, j, "Select * From Stock_G")
                Read_To_DataSet("SELECT * FROM [Stock_G] Where [G_UUID] = '" & i.Tables("Stock_F").Rows(b)("UUID").ToString & "'", "Stock_G", i)
                For k = 0 To i.Tables("Stock_G").Rows.Count - 1
                    Add_To_Other_File("Stock_G", k, i, j)
                Next k
                Open_Rec(dbTemp, j, "Select * From Stock_H")
                Read_To_DataSet("SELECT * FROM [Stock_H] Where [H_UUID] = '" & i.Tables("Stock_F").Rows(b)("UUID").ToString & "'", "Stock_H", i)
                For k = 0 To i.Tables("Stock_H").Rows.Count - 1
                    Add_To_Other_File("Stock_H", k, i, j)
                Next k
                Open_Rec(dbTemp, j, "Select * From Stock_D")
                ' CodeB <> 'BB' is the complement of the 'BB' filter in the ACC_D loop, so each
                ' Stock_D row linked to one of these parents is copied by only one of the two
                ' loops.
                Read_To_DataSet("SELECT * FROM [Stock_D] Where [NumInv] = '" & i.Tables("Stock_F").Rows(b)("UUID").ToString & "' And [CodeB] <> 'BB'", "Stock_D", i)
                For k = 0 To i.Tables("Stock_D").Rows.Count - 1
                    Add_To_Other_File("Stock_D", k, i, j)
                Next k
                Open_Rec(dbTemp, j, "Select * From Stock_I")
                Read_To_DataSet("SELECT * FROM [Stock_I] Where [I_UUID] = '" & i.Tables("Stock_F").Rows(b)("UUID").ToString & "'", "Stock_I", i)
                For k = 0 To i.Tables("Stock_I").Rows.Count - 1
                    Add_To_Other_File("Stock_I", k, i, j)
                Next k
                Open_Rec(dbTemp, j, "Select * From Stock_J")
                Read_To_DataSet("SELECT * FROM [Stock_J] Where [NumInv] = '" & i.Tables("Stock_F").Rows(b)("UUID").ToString & "'", "Stock_J", i)
                For k = 0 To i.Tables("Stock_J").Rows.Count - 1
                    Add_To_Other_File("Stock_J", k, i, j)
                Next k
                ' Returns j to Stock_F before the next parent row is appended.
                Open_Rec(dbTemp, j, "Select * From Stock_F")
                FrmMain.Bar1.Value = b + 1
                Application.DoEvents()
            Next b
            j.Close()
            i.Clear()
            ' Flags the copied Stock_F rows with the same filter that was used to read them.
            UpDateData("Stock_F", "[SSendE] = 'X'", " Where [SSendE] = '' And [NoInv] = '" & Replace(NoInv, "'", "''") & "'")
            FrmMain.SP7.Text = TAdditional05(37)
            Open_Rec(dbTemp, j, "Select * From Stock_V")
            ' Stock_V and Stock_W are copied in full, and no rows are flagged afterwards.
            Read_To_DataSet("SELECT * FROM [Stock_V]", "Stock_V", i)
            FrmMain.Bar1.Maximum = i.Tables("Stock_V").Rows.Count
            For b = 0 To i.Tables("Stock_V").Rows.Count - 1
                Add_To_Other_File("Stock_V", b, i, j)
                FrmMain.Bar1.Value = b + 1
                Application.DoEvents()
            Next b
            j.Close()
            i.Clear()
            FrmMain.SP7.Text = TAdditional05(38)
            Open_Rec(dbTemp, j, "Select * From Stock_W")
            Read_To_DataSet("SELECT * FROM [Stock_W]", "Stock_W", i)
            FrmMain.Bar1.Maximum = i.Tables("Stock_W").Rows.Count
            For b = 0 To i.Tables("Stock_W").Rows.Count - 1
                Add_To_Other_File("Stock_W", b, i, j)
                FrmMain.Bar1.Value = b + 1
                Application.DoEvents()
            Next b
            j.Close()
            i.Clear()
            ' Closes the backup file before it is handed to the mail form as an attachment.
            dbTemp.Close()
            FrmMain.Cursor = Cursors.Default
            FrmMain.Bar1.Visible = False
            FrmMain.SP7.Text = NameData
            MessageBox.Show(LMessage(12), STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' xLang chooses between FrmOutlookA and FrmOutlookE. Both get the same values: the
            ' user name as the subject and the saved file path as sFilename.
            If xLang = 0 Then
                Dim FrmOutlook As New FrmOutlookA
                FrmOutlook.sCC = ""
                FrmOutlook.sTo = ""
                FrmOutlook.sSubject = Users_UserName
                FrmOutlook.sFilename = FrmMain.SaveFileDialog1.FileName
                FrmOutlook.Label1.Text = LMessage(197)
                FrmOutlook.sBody = ""
                FrmOutlook.ShowDialog()
            Else
                Dim FrmOutlook As New FrmOutlookE
                FrmOutlook.sCC = ""
                FrmOutlook.sTo = ""
                FrmOutlook.sSubject = Users_UserName
                FrmOutlook.sFilename = FrmMain.SaveFileDialog1.FileName
                FrmOutlook.Label1.Text = LMessage(197)
                FrmOutlook.sBody = ""
                FrmOutlook.ShowDialog()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Uses the same template-and-copy path to write the Constants, Others, Users and Emp_Users
    ''' tables in full, plus selected ACC_T rows, to a new Access file. No source rows are flagged.
    ''' </summary>
    Public Sub BackUp_Users_To_Database_Access()
        On Error Resume Next
        Dim strSource As String, strDestination As String, Response As Boolean
        Dim j As ADODB.Recordset, i As DataSet, MyVar As Object
        i = New DataSet()
        j = New ADODB.Recordset()
        FrmMain.SaveFileDialog1.Filter = "Microsoft Office Access Files (*.MDB) | *.MDB"
        FrmMain.SaveFileDialog1.FileName = ""
        FrmMain.SaveFileDialog1.Title = FrmMain.MenuF6.Text
        FrmMain.SaveFileDialog1.InitialDirectory = ""
        FrmMain.SaveFileDialog1.ValidateNames = False
        FrmMain.SaveFileDialog1.ShowDialog()
        If FrmMain.SaveFileDialog1.FileName <> "" Then
            Response = True
            ' Adds ".MDB" unless the last four characters already match it, ignoring case.
            If UCase(Mid(FrmMain.SaveFileDialog1.FileName, Len(FrmMain.SaveFileDialog1.FileName) - 3, 4)) <> ".MDB" Then FrmMain.SaveFileDialog1.FileName = FrmMain.SaveFileDialog1.FileName & ".MDB"
            ' The destination is deleted because CompactDatabase fails when the target file
            ' already exists.
            If File.Exists(FrmMain.SaveFileDialog1.FileName) Then File.Delete(FrmMain.SaveFileDialog1.FileName)
            Read_TAdditional(5)
            strSource = Application.StartupPath & "\Backup.dat"
            strDestination = FrmMain.SaveFileDialog1.FileName
            FrmMain.Cursor = Cursors.WaitCursor
            ' Resets Err so that only the compact and open steps are checked below.
            Err.Clear()
            MyVar = CreateObject("JRO.JetEngine")
            MyVar.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strSource, "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strDestination)
            ' The shared dbTemp is closed if it is still open, so that it can be reopened on the
            ' new file.
            If dbTemp.State = 1 Then dbTemp.Close()
            dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strDestination)
            If Err.Number <> 0 Then
                FrmMain.Cursor = Cursors.Default
                MessageBox.Show(LMessage(13) & vbNewLine & "Exception message :" & vbNewLine & vbTab & Err.Description, STitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            FrmMain.Bar1.Visible = True
            FrmMain.SP7.Text = TAdditional05(33)
            Open_Rec(dbTemp, j, "Select * From Constants")
            Read_To_DataSet("SELECT * FROM [Constants]", "Constants", i)
            FrmMain.Bar1.Maximum = i.Tables("Constants").Rows.Count
            For b = 0 To i.Tables("Constants").Rows.Count - 1
                Add_To_Other_File("Constants", b, i, j)
                FrmMain.Bar1.Value = b + 1
                Application.DoEvents()
            Next b
            j.Close()
            i.Clear()
            Open_Rec(dbTemp, j, "Select * From Others")
            Read_To_DataSet("SELECT * FROM [Others]", "Others", i)
            FrmMain.Bar1.Maximum = i.Tables("Others").Rows.Count
            For b = 0 To i.Tables("Others").Rows.Count - 1
                Add_To_Other_File("Others", b, i, j)
                FrmMain.Bar1.Value = b + 1
                Application.DoEvents()
            Next b
            j.Close()
            i.Clear()
            Open_Rec(dbTemp, j, "Select * From Users")
            Read_To_DataSet("SELECT * FROM [Users]", "Users", i)
            FrmMain.Bar1.Maximum = i.Tables("Users").Rows.Count
            For b = 0 To i.Tables("Users").Rows.Count - 1
                Add_To_Other_File("Users", b, i, j)
                FrmMain.Bar1.Value = b + 1
                Application.DoEvents()
            Next b
            j.Close()
            i.Clear()
            Open_Rec(dbTemp, j, "Select * From Emp_Users")
            Read_To_DataSet("SELECT * FROM [Emp_Users]", "Emp_Users", i)
            FrmMain.Bar1.Maximum = i.Tables("Emp_Users").Rows.Count
            For b = 0 To i.Tables("Emp_Users").Rows.Count - 1
                Add_To_Other_File("Emp_Users", b, i, j)
                FrmMain.Bar1.Value = b + 1
                Application.DoEvents()
            Next b
            j.Close()
            i.Clear()
            Open_Rec(dbTemp, j, "Select * From ACC_T")
            ' Only ACC_T rows whose T_UUID is one of these seven listed values are copied.
            Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '-110' Or T_UUID = '-109' Or T_UUID = '-6' Or T_UUID = '-5' Or T_UUID = '-4' Or T_UUID = '-3' Or T_UUID = '0'", "ACC_T", i)
            FrmMain.Bar1.Maximum = i.Tables("ACC_T").Rows.Count
            For b = 0 To i.Tables("ACC_T").Rows.Count - 1
                Add_To_Other_File("ACC_T", b, i, j)
                FrmMain.Bar1.Value = b + 1
                Application.DoEvents()
            Next b
            j.Close()
            i.Clear()
            ' Releases the new file once all five tables have been written.
            dbTemp.Close()
            FrmMain.Cursor = Cursors.Default
            FrmMain.Bar1.Visible = False
            FrmMain.SP7.Text = NameData
            MessageBox.Show(LMessage(12), STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when an exception is caught. It returns False after a successful backup
    ''' and also when SS already exists, in which case nothing is done.
    ''' </summary>
    Public Function Database_BackUp(ByVal SS As String) As Boolean
        Database_BackUp = False
        ' An existing file at SS is never overwritten, and the function returns without any
        ' backup.
        If Not File.Exists(SS) Then
            Try
                If DatabaseType = 1 Then
                    Dim MyVar
                    MyVar = CreateObject("JRO.JetEngine")
                    ' Closes the shared AccessConnection so Jet can compact DataName into SS.
                    ' GeneralConnection then reopens it afterwards.
                    AccessConnection.Close()
                    MyVar.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DataName, "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & SS)
                    GeneralConnection(DataName, False)
                Else
                    GSQLCmd.CommandTimeout = 0
                    ' Switches to simple recovery so that the log file shrink below can give back
                    ' space. FULL recovery is restored before the backup runs.
                    GSQLCmd = New SqlCommand("ALTER DATABASE " & Safe_Datafile(DataName) & " SET RECOVERY SIMPLE WITH NO_WAIT", GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                    ' Shrinks the data file toward 1 MB. The logical file names are taken to be
                    ' the database name and that name followed by _log.
                    GSQLCmd = New SqlCommand("DBCC SHRINKFILE(" & Safe_Datafile(DataName) & ", 1)", GSQLConnection)
                    GSQLCmd.CommandTimeout = 0
                    GSQLCmd.ExecuteNonQuery()
                    GSQLCmd = New SqlCommand("DBCC SHRINKFILE(" & Safe_Datafile(DataName) & "_log, 1)", GSQLConnection)
                    GSQLCmd.CommandTimeout = 0
                    GSQLCmd.ExecuteNonQuery()
                    GSQLCmd = New SqlCommand("ALTER DATABASE " & Safe_Datafile(DataName) & " SET RECOVERY FULL WITH NO_WAIT", GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                    GSQLCmd.CommandTimeout = 0
                    ' Reuses the current command with new text. COPY_ONLY leaves the server's
                    ' regular backup sequence unchanged, and STATS = 10 reports progress every ten
                    ' percent. Quotes in the path are doubled for the N'' literal.
                    GSQLCmd.CommandText = "BACKUP DATABASE " & Safe_Datafile(DataName) & " TO DISK = N'" & Replace(SS, "'", "''") & "' WITH COPY_ONLY, COMPRESSION, STATS = 10"
                    GSQLCmd.ExecuteNonQuery()
                End If
            Catch ex As Exception
                ' Any failure in either branch is shown to the user and makes the function return
                ' True. GeneralConnection is called here as well, because the Access branch may
                ' have closed AccessConnection before failing.
                MessageBox.Show(LMessage(13) & vbNewLine & "Exception message :" & vbNewLine & vbTab & ex.Message, STitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Database_BackUp = True
                GeneralConnection(DataName, False)
            End Try
        End If
    End Function

End Module
