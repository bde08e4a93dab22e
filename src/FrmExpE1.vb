' Copies customers, salesmen, warehouses, products with their component rows, and groups from the
' working database into a second database whose settings sit in the ConnectionExport table.
' Check_Connection reads those settings, opens the target once as a test, stores the target's date
' pattern in the shared S_Date and enables CmdOk only if the open succeeded. CmdOk_Click swaps
' DatabaseType with tDatabaseType and reopens the connections so the t-prefixed helpers serve the
' working database and the plain helpers serve the target. For each source row it then finds or
' creates a target record by a key column and passes it to Add_To_Data. The swap is undone at the
' end, also on failure, and S_Date is restored when the form closes.
Imports System.Data.SqlClient

Public Class FrmExpE1
    ''' <summary>
    ''' Scratch holder used only to swap DatabaseType and tDatabaseType; the values tested in this
    ''' form are 0, 1 and 2.
    ''' </summary>
    Dim Mos As Byte

    ''' <summary>
    ''' Target-side lookup results: Read_To_DataSet fills it for one key at a time, and it is
    ''' cleared after each row so the next lookup starts empty.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Source-side rows being exported. One table at a time is loaded, walked by index Y and
    ''' cleared before the next table, except Stock_C, which is cleared on its own inside the
    ''' product loop.
    ''' </summary>
    Dim tDS As New DataSet

    ''' <summary>
    ''' Saved copy of the shared S_Date. Check_Connection overwrites S_Date with the target's
    ''' pattern and FormClosing puts this copy back; Load refreshes it just before that overwrite.
    ''' </summary>
    Dim tS_Date As String = S_Date

    ''' <summary>
    ''' Server part of the target connection string, without the catalog or database name.
    ''' Check_Connection fills it for types 0 and 2 and CmdOk_Click reuses it; the file-based type 1
    ''' does not set it.
    ''' </summary>
    Dim tSrvrConnectionString As String = ""

    ''' <summary>
    ''' Doubles every single quote so a text value can sit inside '...' in the built SQL, e.g.
    ''' O'Hara becomes O''Hara. Only quoted text values pass through it; numeric columns are
    ''' concatenated as they are.
    ''' </summary>
    Private Function SqlText(ByVal Value As String) As String
        Return Value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Reads the Lang = 1 row of ConnectionExport in the local DataBase.Mdb, builds the target
    ''' connection from it and opens it only to prove that it works. On success FileName shows the
    ''' target's ServerName and CmdOk is enabled. A failure while opening jumps to Catch, clears
    ''' FileName and leaves CmdOk as it was. Every connection is closed at the end, so CmdOk_Click
    ''' must open the target again itself.
    ''' </summary>
    Private Sub Check_Connection()
        Dim ex As Exception
        PassGo = Open_DatabaseAccess(OCn, Application.StartupPath & "\DataBase.Mdb")
        Cmd.CommandText = "SELECT * FROM ConnectionExport Where Lang = 1"
        Cmd.Connection = OCn
        DR = Cmd.ExecuteReader : DR.Read()
        ' SType picks the target kind: 0 uses tGSQLConnection, 1 a password-protected OLE DB file,
        ' 2 tMySQLConnection. Any other value opens nothing, and FileName stays empty from the
        ' caller, so the check below disables CmdOk again.
        tDatabaseType = DR("SType")
        Try
            If tDatabaseType = 0 Then
                ' OnLocalComputer takes precedence over OnComputerServer. The local case uses this
                ' machine's name with Windows authentication, the server case a TCP address with
                ' user and password, and the fallback a named SQLExpress instance at that address.
                If DR("OnLocalComputer") Then
                    tSrvrConnectionString = "Data Source=" & My.Computer.Name & ";Integrated Security=SSPI;"
                ElseIf DR("OnComputerServer") Then
                    tSrvrConnectionString = "Data Source=" + DR("ServerIPAddress") + ";Network Library=" & "DBMSSOCN;User Id=" & DR("UserName") & ";Password=" & DR("UserPassword") & ";"
                Else
                    tSrvrConnectionString = "Data Source=" + DR("ServerIPAddress") + "\SQLExpress;User Id=" & DR("UserName") & ";Password=" & DR("UserPassword") & ";"
                End If
                ' ServerName is the catalog opened here. The same text goes into FileName, which
                ' CmdOk_Click later uses as the target catalog name.
                tGSQLConnection.ConnectionString = tSrvrConnectionString & "Initial Catalog=" & DR("ServerName") & ";"
                tGSQLConnection.Open()
                FileName.Text = DR("ServerName")
                ' S_Date is shared with the rest of the program. From here on, dates that
                ' Add_To_Data writes use the target's pattern: month first for type 0, day first
                ' for type 1, and year-month-day for type 2.
                S_Date = "MM/dd/yyyy"
            ElseIf tDatabaseType = 1 Then
                ' For the file-based target, ServerName holds the file path itself.
                tAccessConnection = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:DataBase Password=MyPassowrd;Data Source=" & DR("ServerName") & ";")
                tAccessConnection.Open()
                FileName.Text = DR("ServerName")
                S_Date = "dd/MM/yyyy"
            ElseIf tDatabaseType = 2 Then
                If DR("OnLocalComputer") Then
                    ' The port is fixed at 3306 in every branch, and the last two branches build
                    ' the same string from ServerIPAddress.
                    tSrvrConnectionString = "Server=localhost;Port=" & "3306" & ";User Id=" & DR("UserName") & ";Pwd=" & DR("UserPassword") & ";"
                ElseIf DR("OnComputerServer") Then
                    tSrvrConnectionString = "Server=" + DR("ServerIPAddress") + ";Port=3306;User Id=" & DR("UserName") & ";Pwd=" & DR("UserPassword") & ";"
                Else
                    tSrvrConnectionString = "Server=" + DR("ServerIPAddress") + ";Port=3306;User Id=" & DR("UserName") & ";Pwd=" & DR("UserPassword") & ";"
                End If
                tMySQLConnection.ConnectionString = tSrvrConnectionString & "Database=" & DR("ServerName") & ";"
                tMySQLConnection.Open()
                FileName.Text = DR("ServerName")
                S_Date = "yyyy-MM-dd"
            End If
            ' Reached only if the Open above did not throw.
            CmdOk.Enabled = True
        Catch ex
            FileName.Text = ""
        End Try
        ' A target that opened but has an empty ServerName still counts as unusable.
        If CmdOk.Enabled = True Then
            If FileName.Text = "" Then CmdOk.Enabled = False Else CmdOk.Enabled = True
        End If
        ' Every connection is closed, including those this SType does not use, so nothing stays
        ' open between the check and the export.
        DR.Close()
        OCn.Close()
        tGSQLConnection.Close()
        tAccessConnection.Close()
        tMySQLConnection.Close()
    End Sub

    ''' <summary>
    ''' Lets the user pick or edit the target in FrmCServer. The form is reset first, so a stale
    ''' ServerName cannot leave CmdOk enabled if the new settings fail.
    ''' </summary>
    Private Sub CmdServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdServer.Click
        Bar1.Value = 0 : FileName.Text = "" : CmdOk.Enabled = False
        FrmCServer.Tag = 0
        If FrmCServer.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
            Check_Connection()
        End If
    End Sub

    ''' <summary>
    ''' Writes source row Y of tDS table S into target record NumRec. Tables other than Stock_C are
    ''' updated in place by Number, so the record must already exist, either found by key or made by
    ''' Add_Rec_Empty in CmdOk_Click. Stock_C rows are inserted as new child rows carrying NumRec.
    ''' Numeric columns go in unquoted from ToString, so an empty numeric value makes the statement
    ''' fail and ends in UpdateFailed.
    ''' </summary>
    Private Sub Add_To_Data(ByVal NumRec As Integer, ByVal S As String, ByVal Y As Integer)
        ' An error while building or running the statement skips it and is reported. The record
        ' then keeps whatever it held before, such as the empty record from Add_Rec_Empty.
        On Error GoTo UpdateFailed
        If NumRec = 0 Then Exit Sub
        ' A table name not listed below falls through the Select and writes nothing.
        Select Case S
            Case "ACC_A"
                ' The customer copy is not verbatim. Mos is forced to 1, NameKh and NameKhE are
                ' blanked, Kind and KindE get the fixed retail pair, and Tools is set to False.
                ' Target Addr1 to Addr5 take source Addr2, Addr4, Addr6, Addr3 and Addr5 in that
                ' order. LastDate is parsed with CDate and reformatted with S_Date, the target
                ' pattern set by Check_Connection.
                Data_UpDate("ACC_A", "[Mos] = 1, " & _
                       "[NameKh] = ''" & ", " & _
                       "[NameKhE] = ''" & ", " & _
                       "[Code] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y).Item("Code").ToString) & "'" & ", " & _
                       "[Name] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y).Item("Name").ToString) & "'" & ", " & _
                       "[Sol] = " & tDS.Tables("ACC_A").Rows(Y).Item("Sol").ToString & ", " & _
                       "[Money] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y).Item("Money").ToString) & "'" & ", " & _
                       "[RMoney] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y).Item("RMoney").ToString) & "'" & ", " & _
                       "[Kind] = " & "'زبون تجزئة'" & ", " & _
                       "[KindE] = " & "'Retail Customer'" & ", " & _
                       "[KindR] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y).Item("KindR").ToString) & "'" & ", " & _
                       "[Note] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y).Item("Note").ToString) & "'" & ", " & _
                       "[Nationality] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y).Item("Nationality").ToString) & "'" & ", " & _
                       "[Phone1] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y).Item("Phone1").ToString) & "'" & ", " & _
                       "[Phone2] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y).Item("Phone2").ToString) & "'" & ", " & _
                       "[Phone3] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y).Item("Phone3").ToString) & "'" & ", " & _
                       "[Fax] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y).Item("Fax").ToString) & "'" & ", " & _
                       "[Identity] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y).Item("Identity").ToString) & "'" & ", " & _
                       "[EMail] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y).Item("EMail").ToString) & "'" & ", " & _
                       "[Addr1] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y).Item("Addr2").ToString) & "'" & ", " & _
                       "[Addr2] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y).Item("Addr4").ToString) & "'" & ", " & _
                       "[Addr3] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y).Item("Addr6").ToString) & "'" & ", " & _
                       "[Addr4] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y).Item("Addr3").ToString) & "'" & ", " & _
                       "[Addr5] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y).Item("Addr5").ToString) & "'" & ", " & _
                       "[TSale] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y).Item("TSale").ToString) & "'" & ", " & _
                       "[TSaleE] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y).Item("TSaleE").ToString) & "'" & ", " & _
                       "[Discount] = " & tDS.Tables("ACC_A").Rows(Y).Item("Discount").ToString & ", " & _
                       "[Gift] = " & Change_To_String(tDS.Tables("ACC_A").Rows(Y).Item("Gift").ToString) & ", " & _
                       "[TPay] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y).Item("TPay").ToString) & "'" & ", " & _
                       "[TPayE] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y).Item("TPayE").ToString) & "'" & ", " & _
                       "[Day] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y).Item("Day").ToString) & "'" & ", " & _
                       "[PayPer] = " & tDS.Tables("ACC_A").Rows(Y).Item("PayPer").ToString & ", " & _
                       "[SP] = " & Change_To_String(tDS.Tables("ACC_A").Rows(Y).Item("SP").ToString) & ", " & _
                       "[Tools] = " & Change_To_String(False) & ", " & _
                       "[UserName] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y).Item("UserName").ToString) & "'" & ", " & _
                       "[LastDate] = '" & Format(CDate(tDS.Tables("ACC_A").Rows(Y).Item("LastDate").ToString), S_Date) & "'", " Where [Number] = " & NumRec)
            Case "ACC_Z"
                ' Salesmen carry only Ras, UserName and LastDate; Ras is also the key CmdOk_Click
                ' uses to find them in the target.
                Data_UpDate("ACC_Z", "[Ras] = '" & SqlText(tDS.Tables("ACC_Z").Rows(Y).Item("Ras").ToString) & "'" & ", " & _
                                     "[UserName] = '" & SqlText(tDS.Tables("ACC_Z").Rows(Y).Item("UserName").ToString) & "'" & ", " & _
                                     "[LastDate] = '" & Format(CDate(tDS.Tables("ACC_Z").Rows(Y).Item("LastDate").ToString), S_Date) & "'", " Where [Number] = " & NumRec)
            Case "Stock_A"
                ' Every product column is copied by name except NoTKE, which is built from the
                ' source NoTK through To_English. GNum is copied as read, and the source query
                ' selects only GNum = 0.
                Data_UpDate("Stock_A", "[Code] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y).Item("Code").ToString) & "'" & ", " & _
                                "[NameA] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y).Item("NameA").ToString) & "'" & ", " & _
                                "[NameE] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y).Item("NameE").ToString) & "'" & ", " & _
                                "[NoPec] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y).Item("NoPec").ToString) & "'" & ", " & _
                                "[NoPecE] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y).Item("NoPecE").ToString) & "'" & ", " & _
                                "[SGroup] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y).Item("SGroup").ToString) & "'" & ", " & _
                                "[Gather] = " & Change_To_String(tDS.Tables("Stock_A").Rows(Y).Item("Gather").ToString) & ", " & _
                                "[FileName] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y).Item("FileName").ToString) & "'" & ", " & _
                                "[GNum] = " & tDS.Tables("Stock_A").Rows(Y).Item("GNum").ToString & ", " & _
                                "[GCode] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y).Item("GCode").ToString) & "'" & ", " & _
                                "[Quality] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y).Item("Quality").ToString) & "'" & ", " & _
                                "[Mensure] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y).Item("Mensure").ToString) & "'" & ", " & _
                                "[Source] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y).Item("Source").ToString) & "'" & ", " & _
                                "[Place] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y).Item("Place").ToString) & "'" & ", " & _
                                "[Maker] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y).Item("Maker").ToString) & "'" & ", " & _
                                "[Color] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y).Item("Color").ToString) & "'" & ", " & _
                                "[Origin] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y).Item("Origin").ToString) & "'" & ", " & _
                                "[Style] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y).Item("Style").ToString) & "'" & ", " & _
                                "[Type1] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y).Item("Type1").ToString) & "'" & ", " & _
                                "[Type2] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y).Item("Type2").ToString) & "'" & ", " & _
                                "[Serial1] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y).Item("Serial1").ToString) & "'" & ", " & _
                                "[Serial2] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y).Item("Serial2").ToString) & "'" & ", " & _
                                "[NumType] = " & tDS.Tables("Stock_A").Rows(Y).Item("NumType").ToString & ", " & _
                                "[DefType] = " & Change_To_String(tDS.Tables("Stock_A").Rows(Y).Item("DefType").ToString) & ", " & _
                                "[NumLow] = " & tDS.Tables("Stock_A").Rows(Y).Item("NumLow").ToString & ", " & _
                                "[NumHigh] = " & tDS.Tables("Stock_A").Rows(Y).Item("NumHigh").ToString & ", " & _
                                "[NH] = " & tDS.Tables("Stock_A").Rows(Y).Item("NH").ToString & ", " & _
                                "[VAT] = " & tDS.Tables("Stock_A").Rows(Y).Item("VAT").ToString & ", " & _
                                "[Gift] = " & tDS.Tables("Stock_A").Rows(Y).Item("Gift").ToString & ", " & _
                                "[NumG] = " & tDS.Tables("Stock_A").Rows(Y).Item("NumG").ToString & ", " & _
                                "[CodeG] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y).Item("CodeG").ToString) & "'" & ", " & _
                                "[TypeG1] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y).Item("TypeG1").ToString) & "'" & ", " & _
                                "[NumT] = " & tDS.Tables("Stock_A").Rows(Y).Item("NumT").ToString & ", " & _
                                "[TypeG2] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y).Item("TypeG2").ToString) & "'" & ", " & _
                                "[Money] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y).Item("Money").ToString) & "'" & ", " & _
                                "[RMoney] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y).Item("RMoney").ToString) & "'" & ", " & _
                                "[NoTK] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y).Item("NoTK").ToString) & "'" & ", " & _
                                "[NoTKE] = '" & SqlText(To_English(tDS.Tables("Stock_A").Rows(Y).Item("NoTK").ToString)) & "'" & ", " & _
                                "[Pur06] = " & tDS.Tables("Stock_A").Rows(Y).Item("Pur06").ToString & ", " & _
                                "[Pur16] = " & tDS.Tables("Stock_A").Rows(Y).Item("Pur16").ToString & ", " & _
                                "[Sale01] = " & tDS.Tables("Stock_A").Rows(Y).Item("Sale01").ToString & ", " & _
                                "[Sale02] = " & tDS.Tables("Stock_A").Rows(Y).Item("Sale02").ToString & ", " & _
                                "[Sale03] = " & tDS.Tables("Stock_A").Rows(Y).Item("Sale03").ToString & ", " & _
                                "[Sale04] = " & tDS.Tables("Stock_A").Rows(Y).Item("Sale04").ToString & ", " & _
                                "[Sale05] = " & tDS.Tables("Stock_A").Rows(Y).Item("Sale05").ToString & ", " & _
                                "[Sale06] = " & tDS.Tables("Stock_A").Rows(Y).Item("Sale06").ToString & ", " & _
                                "[Sale11] = " & tDS.Tables("Stock_A").Rows(Y).Item("Sale11").ToString & ", " & _
                                "[Sale12] = " & tDS.Tables("Stock_A").Rows(Y).Item("Sale12").ToString & ", " & _
                                "[Sale13] = " & tDS.Tables("Stock_A").Rows(Y).Item("Sale13").ToString & ", " & _
                                "[Sale14] = " & tDS.Tables("Stock_A").Rows(Y).Item("Sale14").ToString & ", " & _
                                "[Sale15] = " & tDS.Tables("Stock_A").Rows(Y).Item("Sale15").ToString & ", " & _
                                "[Sale16] = " & tDS.Tables("Stock_A").Rows(Y).Item("Sale16").ToString & ", " & _
                                "[LSale1] = " & tDS.Tables("Stock_A").Rows(Y).Item("LSale1").ToString & ", " & _
                                "[OSale1] = " & tDS.Tables("Stock_A").Rows(Y).Item("OSale1").ToString & ", " & _
                                "[WSale1] = " & tDS.Tables("Stock_A").Rows(Y).Item("WSale1").ToString & ", " & _
                                "[ASale1] = " & tDS.Tables("Stock_A").Rows(Y).Item("ASale1").ToString & ", " & _
                                "[LSale2] = " & tDS.Tables("Stock_A").Rows(Y).Item("LSale2").ToString & ", " & _
                                "[OSale2] = " & tDS.Tables("Stock_A").Rows(Y).Item("OSale2").ToString & ", " & _
                                "[WSale2] = " & tDS.Tables("Stock_A").Rows(Y).Item("WSale2").ToString & ", " & _
                                "[ASale2] = " & tDS.Tables("Stock_A").Rows(Y).Item("ASale2").ToString & ", " & _
                                "[SolRet] = " & tDS.Tables("Stock_A").Rows(Y).Item("SolRet").ToString & ", " & _
                                "[Note] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y).Item("Note").ToString) & "'" & ", " & _
                                "[SP] = " & Change_To_String(tDS.Tables("Stock_A").Rows(Y).Item("SP").ToString) & ", " & _
                                "[UserName] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y).Item("UserName").ToString) & "'" & ", " & _
                                "[LastDate] = '" & Format(CDate(tDS.Tables("Stock_A").Rows(Y).Item("LastDate").ToString), S_Date) & "'", " Where [Number] = " & NumRec)
            Case "Stock_C"
                ' Component rows are inserted rather than updated, with the target product number
                ' in place of the source one. CmdOk_Click deletes an existing product's rows
                ' first, so repeated exports do not pile up duplicates. TPrice is quoted as text,
                ' while UPrice and Total are not.
                Data_Insert("Stock_C", "[Number], [NumCode], [Code], [Name], [Mensure], [Color], [Type], [Qty], [TPrice], [UPrice], [Total]", _
                            NumRec & ", " & _
                                     tDS.Tables("Stock_C").Rows(Y).Item("NumCode").ToString & ", " & _
                                     "'" & SqlText(tDS.Tables("Stock_C").Rows(Y).Item("Code").ToString) & "', " & _
                                     "'" & SqlText(tDS.Tables("Stock_C").Rows(Y).Item("Name").ToString) & "', " & _
                                     "'" & SqlText(tDS.Tables("Stock_C").Rows(Y).Item("Mensure").ToString) & "', " & _
                                     "'" & SqlText(tDS.Tables("Stock_C").Rows(Y).Item("Color").ToString) & "', " & _
                                     "'" & SqlText(tDS.Tables("Stock_C").Rows(Y).Item("Type").ToString) & "', " & _
                                           tDS.Tables("Stock_C").Rows(Y).Item("Qty").ToString & ", " & _
                                     "'" & SqlText(tDS.Tables("Stock_C").Rows(Y).Item("TPrice").ToString) & "', " & _
                                           tDS.Tables("Stock_C").Rows(Y).Item("UPrice").ToString & ", " & _
                                           tDS.Tables("Stock_C").Rows(Y).Item("Total").ToString)
            Case "Stock_W"
                ' Groups and warehouses share one shape: only Code, Name, Note, UserName and
                ' LastDate are copied, and Name is the lookup key.
                Data_UpDate("Stock_W", "[Code] = '" & SqlText(tDS.Tables("Stock_W").Rows(Y).Item("Code").ToString) & "'" & ", " & _
                                   "[Name] = '" & SqlText(tDS.Tables("Stock_W").Rows(Y).Item("Name").ToString) & "'" & ", " & _
                                   "[Note] = '" & SqlText(tDS.Tables("Stock_W").Rows(Y).Item("Note").ToString) & "'" & ", " & _
                                   "[UserName] = '" & SqlText(tDS.Tables("Stock_W").Rows(Y).Item("UserName").ToString) & "'" & ", " & _
                                   "[LastDate] = '" & Format(CDate(tDS.Tables("Stock_W").Rows(Y).Item("LastDate").ToString), S_Date) & "'", " Where [Number] = " & NumRec)
            Case "Stock_V"
                Data_UpDate("Stock_V", "[Code] = '" & SqlText(tDS.Tables("Stock_V").Rows(Y).Item("Code").ToString) & "'" & ", " & _
                                        "[Name] = '" & SqlText(tDS.Tables("Stock_V").Rows(Y).Item("Name").ToString) & "'" & ", " & _
                                        "[Note] = '" & SqlText(tDS.Tables("Stock_V").Rows(Y).Item("Note").ToString) & "'" & ", " & _
                                        "[UserName] = '" & SqlText(tDS.Tables("Stock_V").Rows(Y).Item("UserName").ToString) & "'" & ", " & _
                                        "[LastDate] = '" & Format(CDate(tDS.Tables("Stock_V").Rows(Y).Item("LastDate").ToString), S_Date) & "'", " Where [Number] = " & NumRec)
        End Select
        ' Keeps the normal path out of the handler.
        Exit Sub
UpdateFailed:
        ' Shows which table and target number failed, then returns so CmdOk_Click carries on with
        ' the next row.
        MessageBox.Show(S & " " & NumRec & ": " & Err.Description, STitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
    End Sub

    ''' <summary>
    ''' Runs the export after a yes to LMessage(36). The steps must run in this order: swap the type
    ''' flags, close the program's connections, open the t-connections on the working database and
    ''' the plain ones on the target, optionally empty the target tables, copy the checked groups,
    ''' then swap back and reopen the working database. All rows of a table are read into tDS before
    ''' any target record is touched.
    ''' </summary>
    Private Sub CmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        ' A failing step stops the run. The types are still swapped back and the working
        ' database reconnected.
        Dim ErrText As String = ""
        On Error GoTo ExportFailed
        Dim I, Y, YY, YYY, YYYY, YYYYY As Integer
        If MsgBox(LMessage(36), MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) = MsgBoxResult.Yes Then
            Cursor = Cursors.WaitCursor
            CmdServer.Enabled = False

            ' After this swap the target's type is in DatabaseType and the working type in
            ' tDatabaseType. For example, working type 0 with target type 2 becomes DatabaseType 2
            ' and tDatabaseType 0, matching the connections opened just below.
            Mos = DatabaseType : DatabaseType = tDatabaseType : tDatabaseType = Mos
            ' Disabling CmdCancel right after the swap also serves as the flag ExportRestore
            ' checks to decide whether the swap must be undone.
            CmdCancel.Enabled = False : CmdOk.Enabled = False

            ' The plain connections are about to be reopened on the target, so their
            ' working-database sessions are closed first.
            GSQLConnection.Close() : AccessConnection.Close() : MySQLConnection.Close()

            ' tDatabaseType now holds the working type, so the source side is reopened from the
            ' program's own SrvrConnectionString and DataName.
            If tDatabaseType = 0 Then
                tGSQLConnection.ConnectionString = SrvrConnectionString & "Initial Catalog=" & DataName & ";"
                tGSQLConnection.Open()
            ElseIf tDatabaseType = 1 Then
                tAccessConnection = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:DataBase Password=MyPassowrd;Data Source=" & DataName & ";")
                tAccessConnection.Open()
            ElseIf tDatabaseType = 2 Then
                tMySQLConnection.ConnectionString = SrvrConnectionString & "Database=" & DataName & ";"
                tMySQLConnection.Open()
            End If
            ' DatabaseType now holds the target type, and its connection uses the pieces
            ' Check_Connection stored: tSrvrConnectionString and FileName.Text.
            If DatabaseType = 0 Then
                GSQLConnection.ConnectionString = tSrvrConnectionString & "Initial Catalog=" & FileName.Text & ";"
                GSQLConnection.Open()
            ElseIf DatabaseType = 1 Then
                AccessConnection = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:DataBase Password=MyPassowrd;Data Source=" & FileName.Text & ";")
                AccessConnection.Open()
            ElseIf DatabaseType = 2 Then
                MySQLConnection.ConnectionString = tSrvrConnectionString & "Database=" & FileName.Text & ";"
                MySQLConnection.Open()
            End If
            ' Empties all six target tables with no condition before copying. The key lookups
            ' below then find nothing, so every exported row gets a new record from Add_Rec_Empty.
            If CheckBox10.Checked Then
                Data_Delete("ACC_A", "") : Data_Delete("ACC_Z", "") : Data_Delete("Stock_A", "") : Data_Delete("Stock_C", "") : Data_Delete("Stock_V", "") : Data_Delete("Stock_W", "")
            End If

            ' CheckBox1 covers customers, salesmen and warehouses; CheckBox2 below covers products
            ' and groups.
            If CheckBox1.Checked Then
                Label1.Text = "Export Customers Table ..."
                ' tDatabaseType is the working type here. Type 0 writes the Tools test as the
                ' quoted 'False' and the others as bare False. Only rows with Tools False and the
                ' fixed customer Kind text are picked.
                If tDatabaseType = 0 Then
                    tRead_To_DataSet("SELECT * FROM [ACC_A] Where [Tools] = 'False' And [Kind] = 'الزبائن' Order By [Number]", "ACC_A", tDS)
                Else
                    tRead_To_DataSet("SELECT * FROM [ACC_A] Where [Tools] = False And [Kind] = 'الزبائن' Order By [Number]", "ACC_A", tDS)
                End If
                Bar1.Maximum = tDS.Tables("ACC_A").Rows.Count : Bar1.Value = 0
                For Y = 0 To tDS.Tables("ACC_A").Rows.Count - 1
                    ' Looks the customer up in the target by Code. With several matches the first
                    ' row's Number is used; with none, Add_Rec_Empty creates a record and its
                    ' number is used.
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y)("Code").ToString) & "'", "ACC_A", DS)
                    If DS.Tables("ACC_A").Rows.Count = 0 Then T_NumRec = Add_Rec_Empty(10, "ACC_A") Else T_NumRec = DS.Tables("ACC_A").Rows(0)("Number").ToString
                    DS.Clear() : Bar1.Value += 1
                    ' Fills T_NumRec from source row Y. A failed update only shows a warning, and
                    ' the loop goes on.
                    Add_To_Data(T_NumRec, "ACC_A", Y)
                    ' Keeps the form painted and the progress bar moving. The buttons were
                    ' disabled above, so the clicks this lets through cannot start a second run.
                    Application.DoEvents()
                Next Y
                ' Passes an empty condition to set Tools True on the source, so the next run's
                ' Tools = False query skips customers already exported.
                tData_UpDate("ACC_A", "[Tools] = " & tChange_To_String(True), "") : tDS.Clear()

                Label1.Text = "Export Salesmen Table ..."
                ' Salesmen have no exported flag and are all copied on every run; a rerun updates
                ' the record found by Ras.
                tRead_To_DataSet("SELECT * FROM [ACC_Z] Order By [Number]", "ACC_Z", tDS)
                Bar1.Maximum = tDS.Tables("ACC_Z").Rows.Count : Bar1.Value = 0
                For Y = 0 To tDS.Tables("ACC_Z").Rows.Count - 1
                    Read_To_DataSet("SELECT * FROM [ACC_Z] Where [Ras] = '" & SqlText(tDS.Tables("ACC_Z").Rows(Y)("Ras").ToString) & "'", "ACC_Z", DS)
                    If DS.Tables("ACC_Z").Rows.Count = 0 Then T_NumRec = Add_Rec_Empty(9, "ACC_Z") Else T_NumRec = DS.Tables("ACC_Z").Rows(0)("Number").ToString
                    DS.Clear() : Bar1.Value += 1
                    Add_To_Data(T_NumRec, "ACC_Z", Y)
                    Application.DoEvents()
                Next Y : tDS.Clear()

                Label1.Text = "Export Warehouses Table ..."
                ' Warehouses are also copied in full each run and matched in the target by Name.
                tRead_To_DataSet("SELECT * FROM [Stock_V] Order By [Number]", "Stock_V", tDS)
                Bar1.Maximum = tDS.Tables("Stock_V").Rows.Count : Bar1.Value = 0
                For Y = 0 To tDS.Tables("Stock_V").Rows.Count - 1
                    Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & SqlText(tDS.Tables("Stock_V").Rows(Y)("Name").ToString) & "'", "Stock_V", DS)
                    If DS.Tables("Stock_V").Rows.Count = 0 Then T_NumRec = Add_Rec_Empty(17, "Stock_V") Else T_NumRec = DS.Tables("Stock_V").Rows(0)("Number").ToString
                    DS.Clear() : Bar1.Value += 1
                    Add_To_Data(T_NumRec, "Stock_V", Y)
                    Application.DoEvents()
                Next Y : tDS.Clear()
            End If

            If CheckBox2.Checked Then
                Label1.Text = "Export Products Table ..."
                ' Only products with GNum 0 are taken. GNum is set to 1 on the source after the
                ' loop, so each product is exported once unless that flag is reset.
                tRead_To_DataSet("SELECT * FROM Stock_A Where GNum = 0 Order By [Number]", "Stock_A", tDS)

                Bar1.Maximum = tDS.Tables("Stock_A").Rows.Count : Bar1.Value = 0
                For Y = 0 To tDS.Tables("Stock_A").Rows.Count - 1
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y)("Code").ToString) & "'", "Stock_A", DS)
                    ' The Else branch holds both statements after it. For an existing product, its
                    ' target component rows are deleted before being copied again; a new record
                    ' has none to delete.
                    If DS.Tables("Stock_A").Rows.Count = 0 Then T_NumRec = Add_Rec_Empty(1, "Stock_A") Else T_NumRec = DS.Tables("Stock_A").Rows(0)("Number").ToString : Data_Delete("Stock_C", " Where [Number] = " & T_NumRec)
                    DS.Clear() : Bar1.Value += 1
                    Add_To_Data(T_NumRec, "Stock_A", Y)
                    ' Component rows are copied only when there is a nonzero target number to
                    ' attach them to.
                    If T_NumRec <> 0 Then
                        ' Source components are found by the source product's Number and written
                        ' under the target's. For example, source product 7 matched to target
                        ' record 42 turns its Stock_C rows with Number 7 into rows with Number 42.
                        ' Stock_C is loaded into the same tDS beside Stock_A.
                        tRead_To_DataSet("Select * From Stock_C Where [Number] = " & tDS.Tables("Stock_A").Rows(Y)("Number").ToString & " Order By [Code]", "Stock_C", tDS)
                        ' Only the Stock_C table is cleared after each product. Clearing the whole
                        ' tDS would drop the Stock_A rows that the outer loop still indexes by Y.
                        For YY = 0 To tDS.Tables("Stock_C").Rows.Count - 1
                            Add_To_Data(T_NumRec, "Stock_C", YY)
                        Next YY : tDS.Tables("Stock_C").Clear()
                    End If
                    Application.DoEvents()
                Next Y : tData_UpDate("Stock_A", "[GNum] = 1", "") : tDS.Clear()

                Label1.Text = "Export Groups Table ..."
                ' Groups, like salesmen and warehouses, are copied in full each run and matched by
                ' Name.
                tRead_To_DataSet("SELECT * FROM [Stock_W] Order By [Number]", "Stock_W", tDS)
                Bar1.Maximum = tDS.Tables("Stock_W").Rows.Count : Bar1.Value = 0
                For Y = 0 To tDS.Tables("Stock_W").Rows.Count - 1
                    Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & SqlText(tDS.Tables("Stock_W").Rows(Y)("Name").ToString) & "'", "Stock_W", DS)
                    If DS.Tables("Stock_W").Rows.Count = 0 Then T_NumRec = Add_Rec_Empty(17, "Stock_W") Else T_NumRec = DS.Tables("Stock_W").Rows(0)("Number").ToString
                    DS.Clear() : Bar1.Value += 1
                    Add_To_Data(T_NumRec, "Stock_W", Y)
                    Application.DoEvents()
                Next Y : tDS.Clear()
            End If

            ' Swaps back so DatabaseType again names the working database. Every connection is
            ' closed before the working one is reopened the usual way.
            Mos = tDatabaseType : tDatabaseType = DatabaseType : DatabaseType = Mos
            GSQLConnection.Close() : AccessConnection.Close() : MySQLConnection.Close()
            tGSQLConnection.Close() : tAccessConnection.Close() : tMySQLConnection.Close()
            If DatabaseType = 0 Then
                GSQLConnection.ConnectionString = SrvrConnectionString & "Initial Catalog=" & DataName & ";"
                GSQLConnection.Open()
            ElseIf DatabaseType = 1 Then
                AccessConnection = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:DataBase Password=MyPassowrd;Data Source=" & DataName & ";")
                AccessConnection.Open()
            ElseIf DatabaseType = 2 Then
                MySQLConnection.ConnectionString = SrvrConnectionString & "Database=" & DataName & ";"
                MySQLConnection.Open()
            End If

            ' The form closes after success, and FormClosing puts the saved S_Date back.
            Cursor = Cursors.Default
            MessageBox.Show("The export process was successful", STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            CmdOk.Enabled = True : CmdCancel.Enabled = True
            CmdServer.Enabled = True : Me.Close()
        End If
        ' Normal exit, also taken when the user answers no at the prompt.
        Exit Sub
' Any error during the run jumps here. Resume clears the error state before the restore steps run.
ExportFailed:
        ErrText = Err.Description
        Resume ExportRestore
ExportRestore:
        ' The restore steps must all run, so a failure while closing or reopening a connection is
        ' ignored.
        On Error Resume Next
        ' Cancel is disabled only once the types have been swapped.
        If Not CmdCancel.Enabled Then
            ' Repeats the swap and reopen of the success path, so the program is left on its
            ' working database.
            Mos = tDatabaseType : tDatabaseType = DatabaseType : DatabaseType = Mos
            GSQLConnection.Close() : AccessConnection.Close() : MySQLConnection.Close()
            tGSQLConnection.Close() : tAccessConnection.Close() : tMySQLConnection.Close()
            If DatabaseType = 0 Then
                GSQLConnection.ConnectionString = SrvrConnectionString & "Initial Catalog=" & DataName & ";"
                GSQLConnection.Open()
            ElseIf DatabaseType = 1 Then
                AccessConnection = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:DataBase Password=MyPassowrd;Data Source=" & DataName & ";")
                AccessConnection.Open()
            ElseIf DatabaseType = 2 Then
                MySQLConnection.ConnectionString = SrvrConnectionString & "Database=" & DataName & ";"
                MySQLConnection.Open()
            End If
        End If
        ' Drops any partly loaded rows, so a retry starts from empty datasets.
        DS.Clear() : tDS.Clear()
        Cursor = Cursors.Default
        MessageBox.Show(ErrText, STitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        ' The form stays open after a failure so the user can retry or pick another target.
        ' Nothing here undoes rows already written to the target.
        CmdOk.Enabled = True : CmdCancel.Enabled = True : CmdServer.Enabled = True
    End Sub

    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        ' Closing goes through FormClosing, which also restores S_Date.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Saves S_Date before Check_Connection replaces it with the target's pattern, then checks the
    ''' stored target at once so CmdOk reflects whether it opens.
    ''' </summary>
    Private Sub FrmExpE1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        CmdServer.Enabled = True : Bar1.Value = 0 : FileName.Text = ""
        tS_Date = S_Date
        Check_Connection()
    End Sub

    ''' <summary>
    ''' Puts the program's own date pattern back, whichever way the form closes.
    ''' </summary>
    Private Sub FrmExpE1_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        S_Date = tS_Date
    End Sub

End Class
