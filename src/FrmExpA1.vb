' Copies customers, sales agents, warehouses, items with their component rows, and groups from the
' working database into a second database named in the ConnectionExport settings. The target may
' be SQL Server, Access or MySQL. Check_Connection reads those settings when the form loads or the
' server dialog closes with OK, test-opens the target and enables the export button. CmdOk_Click
' swaps DatabaseType with tDatabaseType and repoints both connection sets, so the unprefixed
' helpers work on the target and the t-prefixed helpers read the working database. For each source
' row, Add_To_Data updates a matching or new target record. The global date format is switched to
' the target's format and restored when the form closes.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient

Public Class FrmExpA1
    ''' <summary>
    ''' Temporary byte used to swap DatabaseType and tDatabaseType, in both directions.
    ''' </summary>
    Private Mos As Byte
    ''' <summary>
    ''' Holds one looked-up target record at a time and is cleared after each lookup, so Rows(0) is
    ''' always the current match.
    ''' </summary>
    Private DS As New DataSet
    ''' <summary>
    ''' Holds the source rows read from the working database; Add_To_Data reads the row at the index
    ''' its caller passes.
    ''' </summary>
    Private tDS As New DataSet
    ''' <summary>
    ''' Keeps the global S_Date in force before this form changed it, so FormClosing can put it
    ''' back.
    ''' </summary>
    Private tS_Date As String = S_Date
    ''' <summary>
    ''' Target server part of the connection string, without a database name; CmdOk_Click appends
    ''' Initial Catalog or Database with FileName.Text. It is not set for Access targets, which use
    ''' FileName.Text as the file path.
    ''' </summary>
    Private tSrvrConnectionString As String = ""
    ''' <summary>
    ''' Reads the export settings from the local DataBase.Mdb and opens the target once as a test.
    ''' FileName.Text is set and CmdOk enabled only if the open succeeds; otherwise FileName is
    ''' emptied. It also sets S_Date to the date format used later for that target type.
    ''' </summary>
    Private Sub Check_Connection()
        PassGo = Open_DatabaseAccess(OCn, Application.StartupPath & "\DataBase.Mdb")
        ' Only the first row with Lang = 1 is read; other rows are ignored.
        Cmd.CommandText = "SELECT * FROM ConnectionExport Where Lang = 1"
        Cmd.Connection = OCn : DR = Cmd.ExecuteReader() : DR.Read()
        ' 0 selects SQL Server through SqlClient, 1 an Access file through Jet OLE DB, 2 MySQL;
        ' the other branches leave every connection closed.
        tDatabaseType = DR.Item("SType")
        Try
            If tDatabaseType = 0 Then
                If DR.Item("OnLocalComputer") Then
                    ' Example: OnLocalComputer true on a machine named PC1 gives "Data
                    ' Source=PC1;Integrated Security=SSPI;", followed by Initial Catalog with
                    ' ServerName below.
                    tSrvrConnectionString = "Data Source=" & My.Computer.Name & ";Integrated Security=SSPI;"
                ElseIf DR.Item("OnComputerServer") Then
                    tSrvrConnectionString = "Data Source=" + DR.Item("ServerIPAddress") + ";Network Library=" & _
                                            "DBMSSOCN;User Id=" & DR.Item("UserName") & ";Password=" & DR.Item("UserPassword") & ";"
                Else
                    tSrvrConnectionString = "Data Source=" + DR.Item("ServerIPAddress") + "\SQLExpress;User Id=" & _
                                            DR.Item("UserName") & ";Password=" & DR.Item("UserPassword") & ";"
                End If
                ' ServerName is the database name here, the file path for Access, and the schema
                ' name for MySQL; FileName.Text keeps it for CmdOk_Click.
                tGSQLConnection.ConnectionString = tSrvrConnectionString & "Initial Catalog=" & DR.Item("ServerName") & ";"
                tGSQLConnection.Open()
                FileName.Text = DR.Item("ServerName")
                ' Dates written by Add_To_Data use this pattern: month-first for SQL Server,
                ' day-first for Access, ISO order for MySQL.
                S_Date = "MM/dd/yyyy"
            ElseIf tDatabaseType = 1 Then
                tAccessConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:DataBase Password=" & _
                                                        "DB_PASSWORD_PLACEHOLDER;Data Source=" & DR.Item("ServerName") & ";")
                tAccessConnection.Open()
                FileName.Text = DR.Item("ServerName")
                S_Date = "dd/MM/yyyy"
            ElseIf tDatabaseType = 2 Then
                If DR.Item("OnLocalComputer") Then
                    tSrvrConnectionString = "Server=localhost;Port=3306;User Id=" & DR.Item("UserName") & _
                                            ";Pwd=" & DR.Item("UserPassword") & ";"
                ElseIf DR.Item("OnComputerServer") Then
                    tSrvrConnectionString = "Server=" + DR.Item("ServerIPAddress") + ";Port=3306;User Id=" & _
                                            DR.Item("UserName") & ";Pwd=" & DR.Item("UserPassword") & ";"
                Else
                    tSrvrConnectionString = "Server=" + DR.Item("ServerIPAddress") + ";Port=3306;User Id=" & _
                                            DR.Item("UserName") & ";Pwd=" & DR.Item("UserPassword") & ";"
                End If
                tMySQLConnection.ConnectionString = tSrvrConnectionString & "Database=" & DR.Item("ServerName") & ";"
                tMySQLConnection.Open()
                FileName.Text = DR.Item("ServerName")
                S_Date = "yyyy-MM-dd"
            End If
            ' Reached only if the open above did not throw; a failure skips it and jumps to the
            ' Catch.
            CmdOk.Enabled = True
        Catch ex As Exception
            FileName.Text = ""
        End Try
        ' A success that produced an empty name still leaves the export button disabled.
        If CmdOk.Enabled Then
            If FileName.Text = "" Then CmdOk.Enabled = False Else CmdOk.Enabled = True
        End If
        ' Every connection, the test connection included, is closed again; CmdOk_Click reopens the
        ' target itself.
        DR.Close() : OCn.Close() : tGSQLConnection.Close() : tAccessConnection.Close() : tMySQLConnection.Close()
    End Sub
    ''' <summary>
    ''' Clears the current target, then lets the user edit the server settings; the target is
    ''' re-read only when the dialog returns OK.
    ''' </summary>
    Private Sub CmdServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdServer.Click
        Bar1.Value = 0 : FileName.Text = "" : CmdOk.Enabled = False
        FrmCServer.Tag = 0
        If FrmCServer.ShowDialog(Me) = DialogResult.OK Then Check_Connection()
    End Sub
    ''' <summary>
    ''' Makes a value safe inside a single-quoted SQL literal. During an export DatabaseType already
    ''' holds the target type, so the escaping matches the database being written: MySqlHelper
    ''' escaping for MySQL, doubled quotes otherwise (O'Neil becomes O''Neil).
    ''' </summary>
    Private Function SqlText(ByVal Value As Object) As String
        Dim T As String = Value.ToString
        If DatabaseType = 2 Then Return MySqlHelper.EscapeString(T)
        Return T.Replace("'", "''")
    End Function
    ''' <summary>
    ''' Writes source row Y of table S into target record NumRec. Four tables are updated in place,
    ''' with the record already found or created by the caller. Stock_C rows are inserted instead,
    ''' carrying NumRec as the parent number. Text goes through SqlText and quotes; numbers go in
    ''' unquoted as ToString gives them; flags go from their "True"/"False" text through
    ''' Change_To_String. Dates are formatted with S_Date.
    ''' </summary>
    Private Sub Add_To_Data(ByVal NumRec As Integer, ByVal S As String, ByVal Y As Integer)
        ' If reading or converting any column fails, for example CDate on an empty LastDate, the
        ' whole statement is skipped and reported. The target record then keeps its previous or
        ' empty values.
        On Error GoTo UpdateFailed
        ' A zero record number means there is no target record, so nothing is written.
        If NumRec = 0 Then Exit Sub
        Select Case S
            Case "ACC_A"
                ' The target customer gets fixed values: Mos 1, empty NameKh/NameKhE, a fixed
                ' retail-customer Kind/KindE pair, and Tools false. Address columns are mapped out
                ' of order: Addr1 from Addr2, Addr2 from Addr4, Addr3 from Addr6, Addr4 from
                ' Addr3, Addr5 from Addr5.
                Data_UpDate("ACC_A", "[Mos] = 1, [NameKh] = '', [NameKhE] = '', [Code] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y).Item("Code")) & _
                            "', [Name] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y).Item("Name")) & "', [Sol] = " & tDS.Tables("ACC_A").Rows(Y).Item("Sol").ToString & _
                            ", [Money] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y).Item("Money")) & "', [RMoney] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y).Item("RMoney")) & _
                            "', [Kind] = 'زبون تجزئة', [KindE] = 'Retail Customer', [KindR] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y).Item("KindR")) & _
                            "', [Note] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y).Item("Note")) & "', [Nationality] = '" & _
                            SqlText(tDS.Tables("ACC_A").Rows(Y).Item("Nationality")) & "', [Phone1] = '" & _
                            SqlText(tDS.Tables("ACC_A").Rows(Y).Item("Phone1")) & "', [Phone2] = '" & _
                            SqlText(tDS.Tables("ACC_A").Rows(Y).Item("Phone2")) & "', [Phone3] = '" & _
                            SqlText(tDS.Tables("ACC_A").Rows(Y).Item("Phone3")) & "', [Fax] = '" & _
                            SqlText(tDS.Tables("ACC_A").Rows(Y).Item("Fax")) & "', [Identity] = '" & _
                            SqlText(tDS.Tables("ACC_A").Rows(Y).Item("Identity")) & "', [EMail] = '" & _
                            SqlText(tDS.Tables("ACC_A").Rows(Y).Item("EMail")) & "', [Addr1] = '" & _
                            SqlText(tDS.Tables("ACC_A").Rows(Y).Item("Addr2")) & "', [Addr2] = '" & _
                            SqlText(tDS.Tables("ACC_A").Rows(Y).Item("Addr4")) & "', [Addr3] = '" & _
                            SqlText(tDS.Tables("ACC_A").Rows(Y).Item("Addr6")) & "', [Addr4] = '" & _
                            SqlText(tDS.Tables("ACC_A").Rows(Y).Item("Addr3")) & "', [Addr5] = '" & _
                            SqlText(tDS.Tables("ACC_A").Rows(Y).Item("Addr5")) & "', [TSale] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y).Item("TSale")) & _
                            "', [TSaleE] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y).Item("TSaleE")) & "', [Discount] = " & _
                            tDS.Tables("ACC_A").Rows(Y).Item("Discount").ToString & ", [Gift] = " & Change_To_String(CType(tDS.Tables("ACC_A").Rows(Y).Item("Gift").ToString, Boolean)) & _
                            ", [TPay] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y).Item("TPay")) & "', [TPayE] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y).Item("TPayE")) & _
                            "', [Day] = '" & SqlText(tDS.Tables("ACC_A").Rows(Y).Item("Day")) & "', [PayPer] = " & tDS.Tables("ACC_A").Rows(Y).Item("PayPer").ToString & _
                            ", [SP] = " & Change_To_String(CType(tDS.Tables("ACC_A").Rows(Y).Item("SP").ToString, Boolean)) & _
                            ", [Tools] = " & Change_To_String(False) & ", [UserName] = '" & _
                            SqlText(tDS.Tables("ACC_A").Rows(Y).Item("UserName")) & "', [LastDate] = '" & _
                            Format(CDate(tDS.Tables("ACC_A").Rows(Y).Item("LastDate").ToString), S_Date) & "'", _
                            " Where [Number] = " & NumRec)
            ' Only Ras, UserName and LastDate are copied; the caller matched the target record by
            ' Ras.
            Case "ACC_Z"
                Data_UpDate("ACC_Z", "[Ras] = '" & SqlText(tDS.Tables("ACC_Z").Rows(Y).Item("Ras")) & "', [UserName] = '" & _
                            SqlText(tDS.Tables("ACC_Z").Rows(Y).Item("UserName")) & "', [LastDate] = '" & _
                            Format(CDate(tDS.Tables("ACC_Z").Rows(Y).Item("LastDate").ToString), S_Date) & "'", " Where [Number] = " & NumRec)
            ' Copies every item column except Number. GNum comes from the source, where the caller
            ' selected only GNum = 0, and NoTKE is filled from NoTK through To_English. Unlike
            ' ACC_A, Gift is copied here as a plain number.
            Case "Stock_A"
                Data_UpDate("Stock_A", "[Code] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y).Item("Code")) & "', [NameA] = '" & _
                            SqlText(tDS.Tables("Stock_A").Rows(Y).Item("NameA")) & "', [NameE] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y).Item("NameE")) & _
                            "', [NoPec] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y).Item("NoPec")) & "', [NoPecE] = '" & _
                            SqlText(tDS.Tables("Stock_A").Rows(Y).Item("NoPecE")) & "', [SGroup] = '" & _
                            SqlText(tDS.Tables("Stock_A").Rows(Y).Item("SGroup")) & "', [Gather] = " & _
                            Change_To_String(CType(tDS.Tables("Stock_A").Rows(Y).Item("Gather").ToString, Boolean)) & ", [FileName] = '" & _
                            SqlText(tDS.Tables("Stock_A").Rows(Y).Item("FileName")) & "', [GNum] = " & _
                            tDS.Tables("Stock_A").Rows(Y).Item("GNum").ToString & ", [GCode] = '" & _
                            SqlText(tDS.Tables("Stock_A").Rows(Y).Item("GCode")) & "', [Quality] = '" & _
                            SqlText(tDS.Tables("Stock_A").Rows(Y).Item("Quality")) & "', [Mensure] = '" & _
                            SqlText(tDS.Tables("Stock_A").Rows(Y).Item("Mensure")) & "', [Source] = '" & _
                            SqlText(tDS.Tables("Stock_A").Rows(Y).Item("Source")) & "', [Place] = '" & _
                            SqlText(tDS.Tables("Stock_A").Rows(Y).Item("Place")) & "', [Maker] = '" & _
                            SqlText(tDS.Tables("Stock_A").Rows(Y).Item("Maker")) & "', [Color] = '" & _
                            SqlText(tDS.Tables("Stock_A").Rows(Y).Item("Color")) & "', [Origin] = '" & _
                            SqlText(tDS.Tables("Stock_A").Rows(Y).Item("Origin")) & "', [Style] = '" & _
                            SqlText(tDS.Tables("Stock_A").Rows(Y).Item("Style")) & "', [Type1] = '" & _
                            SqlText(tDS.Tables("Stock_A").Rows(Y).Item("Type1")) & "', [Type2] = '" & _
                            SqlText(tDS.Tables("Stock_A").Rows(Y).Item("Type2")) & "', [Serial1] = '" & _
                            SqlText(tDS.Tables("Stock_A").Rows(Y).Item("Serial1")) & "', [Serial2] = '" & _
                            SqlText(tDS.Tables("Stock_A").Rows(Y).Item("Serial2")) & "', [NumType] = " & _
                            tDS.Tables("Stock_A").Rows(Y).Item("NumType").ToString & ", [DefType] = " & _
                            Change_To_String(CType(tDS.Tables("Stock_A").Rows(Y).Item("DefType").ToString, Boolean)) & ", [NumLow] = " & _
                            tDS.Tables("Stock_A").Rows(Y).Item("NumLow").ToString & ", [NumHigh] = " & _
                            tDS.Tables("Stock_A").Rows(Y).Item("NumHigh").ToString & ", [NH] = " & _
                            tDS.Tables("Stock_A").Rows(Y).Item("NH").ToString & ", [VAT] = " & _
                            tDS.Tables("Stock_A").Rows(Y).Item("VAT").ToString & ", [Gift] = " & _
                            tDS.Tables("Stock_A").Rows(Y).Item("Gift").ToString & ", [NumG] = " & _
                            tDS.Tables("Stock_A").Rows(Y).Item("NumG").ToString & ", [CodeG] = '" & _
                            SqlText(tDS.Tables("Stock_A").Rows(Y).Item("CodeG")) & "', [TypeG1] = '" & _
                            SqlText(tDS.Tables("Stock_A").Rows(Y).Item("TypeG1")) & "', [NumT] = " & _
                            tDS.Tables("Stock_A").Rows(Y).Item("NumT").ToString & ", [TypeG2] = '" & _
                            SqlText(tDS.Tables("Stock_A").Rows(Y).Item("TypeG2")) & "', [Money] = '" & _
                            SqlText(tDS.Tables("Stock_A").Rows(Y).Item("Money")) & "', [RMoney] = '" & _
                            SqlText(tDS.Tables("Stock_A").Rows(Y).Item("RMoney")) & "', [NoTK] = '" & _
                            SqlText(tDS.Tables("Stock_A").Rows(Y).Item("NoTK")) & "', [NoTKE] = '" & _
                            SqlText(To_English(tDS.Tables("Stock_A").Rows(Y).Item("NoTK").ToString)) & "', [Pur06] = " & _
                            tDS.Tables("Stock_A").Rows(Y).Item("Pur06").ToString & ", [Pur16] = " & tDS.Tables("Stock_A").Rows(Y).Item("Pur16").ToString & _
                            ", [Sale01] = " & tDS.Tables("Stock_A").Rows(Y).Item("Sale01").ToString & ", [Sale02] = " & _
                            tDS.Tables("Stock_A").Rows(Y).Item("Sale02").ToString & ", [Sale03] = " & tDS.Tables("Stock_A").Rows(Y).Item("Sale03").ToString & _
                            ", [Sale04] = " & tDS.Tables("Stock_A").Rows(Y).Item("Sale04").ToString & ", [Sale05] = " & tDS.Tables("Stock_A").Rows(Y).Item("Sale05").ToString & _
                            ", [Sale06] = " & tDS.Tables("Stock_A").Rows(Y).Item("Sale06").ToString & ", [Sale11] = " & tDS.Tables("Stock_A").Rows(Y).Item("Sale11").ToString & _
                            ", [Sale12] = " & tDS.Tables("Stock_A").Rows(Y).Item("Sale12").ToString & ", [Sale13] = " & tDS.Tables("Stock_A").Rows(Y).Item("Sale13").ToString & _
                            ", [Sale14] = " & tDS.Tables("Stock_A").Rows(Y).Item("Sale14").ToString & ", [Sale15] = " & tDS.Tables("Stock_A").Rows(Y).Item("Sale15").ToString & _
                            ", [Sale16] = " & tDS.Tables("Stock_A").Rows(Y).Item("Sale16").ToString & ", [LSale1] = " & tDS.Tables("Stock_A").Rows(Y).Item("LSale1").ToString & _
                            ", [OSale1] = " & tDS.Tables("Stock_A").Rows(Y).Item("OSale1").ToString & ", [WSale1] = " & tDS.Tables("Stock_A").Rows(Y).Item("WSale1").ToString & _
                            ", [ASale1] = " & tDS.Tables("Stock_A").Rows(Y).Item("ASale1").ToString & ", [LSale2] = " & tDS.Tables("Stock_A").Rows(Y).Item("LSale2").ToString & _
                            ", [OSale2] = " & tDS.Tables("Stock_A").Rows(Y).Item("OSale2").ToString & ", [WSale2] = " & tDS.Tables("Stock_A").Rows(Y).Item("WSale2").ToString & _
                            ", [ASale2] = " & tDS.Tables("Stock_A").Rows(Y).Item("ASale2").ToString & ", [SolRet] = " & tDS.Tables("Stock_A").Rows(Y).Item("SolRet").ToString & _
                            ", [Note] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y).Item("Note")) & "', [SP] = " & Change_To_String(CType(tDS.Tables("Stock_A").Rows(Y).Item("SP").ToString, Boolean)) & _
                            ", [UserName] = '" & SqlText(tDS.Tables("Stock_A").Rows(Y).Item("UserName")) & "', [LastDate] = '" & _
                            Format(CDate(tDS.Tables("Stock_A").Rows(Y).Item("LastDate").ToString), S_Date) & "'", " Where [Number] = " & NumRec)
            ' The caller deletes the target's old Stock_C rows for this item before calling here,
            ' so repeated exports replace the components instead of adding duplicates.
            Case "Stock_C"
                Data_Insert("Stock_C", "[Number], [NumCode], [Code], [Name], [Mensure], [Color], [Type], [Qty], [TPrice], [UPrice], [Total]", _
                            NumRec & ", " & tDS.Tables("Stock_C").Rows(Y).Item("NumCode").ToString & ", '" & SqlText(tDS.Tables("Stock_C").Rows(Y).Item("Code")) & _
                            "', '" & SqlText(tDS.Tables("Stock_C").Rows(Y).Item("Name")) & "', '" & SqlText(tDS.Tables("Stock_C").Rows(Y).Item("Mensure")) & _
                            "', '" & SqlText(tDS.Tables("Stock_C").Rows(Y).Item("Color")) & "', '" & SqlText(tDS.Tables("Stock_C").Rows(Y).Item("Type")) & _
                            "', " & tDS.Tables("Stock_C").Rows(Y).Item("Qty").ToString & ", '" & SqlText(tDS.Tables("Stock_C").Rows(Y).Item("TPrice")) & "', " & _
                            tDS.Tables("Stock_C").Rows(Y).Item("UPrice").ToString & ", " & tDS.Tables("Stock_C").Rows(Y).Item("Total").ToString)
            ' Groups and warehouses share this shape; the caller matched each by Name.
            Case "Stock_W"
                Data_UpDate("Stock_W", "[Code] = '" & SqlText(tDS.Tables("Stock_W").Rows(Y).Item("Code")) & "', [Name] = '" & _
                            SqlText(tDS.Tables("Stock_W").Rows(Y).Item("Name")) & "', [Note] = '" & SqlText(tDS.Tables("Stock_W").Rows(Y).Item("Note")) & _
                            "', [UserName] = '" & SqlText(tDS.Tables("Stock_W").Rows(Y).Item("UserName")) & "', [LastDate] = '" & _
                            Format(CDate(tDS.Tables("Stock_W").Rows(Y).Item("LastDate").ToString), S_Date) & "'", " Where [Number] = " & NumRec)
            Case "Stock_V"
                Data_UpDate("Stock_V", "[Code] = '" & SqlText(tDS.Tables("Stock_V").Rows(Y).Item("Code")) & "', [Name] = '" & _
                            SqlText(tDS.Tables("Stock_V").Rows(Y).Item("Name")) & "', [Note] = '" & SqlText(tDS.Tables("Stock_V").Rows(Y).Item("Note")) & _
                            "', [UserName] = '" & SqlText(tDS.Tables("Stock_V").Rows(Y).Item("UserName")) & "', [LastDate] = '" & _
                            Format(CDate(tDS.Tables("Stock_V").Rows(Y).Item("LastDate").ToString), S_Date) & "'", " Where [Number] = " & NumRec)
        End Select
        ' Keeps a successful update from falling through into the error handler.
        Exit Sub
UpdateFailed:
        ' Shows which table and record failed, then returns, so the caller's loop moves on to the
        ' next row.
        MessageBox.Show(S & " " & NumRec & ": " & Err.Description, STitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
    End Sub
    ''' <summary>
    ''' Runs the export after confirmation and always ends with DatabaseType and the connections
    ''' pointing at the working database again. The order matters: the types swap first, then the
    ''' working database opens on the t-connections and the target on the main ones. Next, all copy
    ''' passes run, and then the swap is reversed.
    ''' </summary>
    Private Sub CmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        ' A failing step stops the run. The roles are still swapped back and the working
        ' database reconnected.
        Dim ErrText As String = ""
        On Error GoTo ExportFailed
        If MsgBox(LMessage(36), vbYesNo + vbQuestion, STitle) = vbYes Then
            Me.Cursor = Cursors.WaitCursor
            ' From here DatabaseType is the target type and tDatabaseType the working type;
            ' SqlText and the unprefixed data helpers follow DatabaseType.
            CmdServer.Enabled = False : Mos = DatabaseType
            DatabaseType = tDatabaseType : tDatabaseType = Mos : CmdCancel.Enabled = False
            CmdOk.Enabled = False : GSQLConnection.Close() : AccessConnection.Close() : MySQLConnection.Close()
            ' Opens the working database as the read source, using its own SrvrConnectionString
            ' and DataName.
            If tDatabaseType = 0 Then
                tGSQLConnection.ConnectionString = SrvrConnectionString & "Initial Catalog=" & DataName & ";"
                tGSQLConnection.Open()
            ElseIf tDatabaseType = 1 Then
                tAccessConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:DataBase Password=" & _
                                                        "DB_PASSWORD_PLACEHOLDER;Data Source=" & DataName & ";")
                tAccessConnection.Open()
            ElseIf tDatabaseType = 2 Then
                tMySQLConnection.ConnectionString = SrvrConnectionString & "Database=" & DataName & ";"
                tMySQLConnection.Open()
            End If
            ' Opens the target with the string and name Check_Connection prepared.
            If DatabaseType = 0 Then
                GSQLConnection.ConnectionString = tSrvrConnectionString & "Initial Catalog=" & FileName.Text & ";"
                GSQLConnection.Open()
            ElseIf DatabaseType = 1 Then
                AccessConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:DataBase Password=" & _
                                                        "DB_PASSWORD_PLACEHOLDER;Data Source=" & FileName.Text & ";")
                AccessConnection.Open()
            ElseIf DatabaseType = 2 Then
                MySQLConnection.ConnectionString = tSrvrConnectionString & "Database=" & FileName.Text & ";"
                MySQLConnection.Open()
            End If
            ' Empties all six target tables first, so the export rebuilds them instead of merging.
            If CheckBox10.Checked Then
                Data_Delete("ACC_A", "") : Data_Delete("ACC_Z", "") : Data_Delete("Stock_A", "")
                Data_Delete("Stock_C", "") : Data_Delete("Stock_V", "") : Data_Delete("Stock_W", "")
            End If
            Dim I As Integer, Y As Integer, X As Integer, C As Integer, G As Integer, OG As Integer
            If CheckBox1.Checked Then
                Label1.Text = "جاري تصدير جدول الزبائن"
                ' Only customer rows not yet exported (Tools false) are read. The SQL Server
                ' source compares the flag with a quoted string, the others with the False
                ' keyword.
                If tDatabaseType = 0 Then tRead_To_DataSet("SELECT * FROM [ACC_A] Where [Tools] = 'False' And [Kind] = 'الزبائن' Order By [Number]", "ACC_A", tDS) _
                    Else tRead_To_DataSet("SELECT * FROM [ACC_A] Where [Tools] = False And [Kind] = 'الزبائن' Order By [Number]", "ACC_A", tDS)
                ' The progress bar is reset for each table, with one step per source row.
                Bar1.Maximum = tDS.Tables("ACC_A").Rows.Count : Bar1.Value = 0
                For I = 0 To tDS.Tables("ACC_A").Rows.Count - 1
                    ' The target record is matched by Code; a missing match gets a new empty
                    ' record whose number is then updated.
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SqlText(tDS.Tables("ACC_A").Rows(I).Item("Code")) & "'", "ACC_A", DS)
                    If DS.Tables("ACC_A").Rows.Count = 0 Then
                        T_NumRec = Add_Rec_Empty(10, "ACC_A")
                    Else
                        T_NumRec = DS.Tables("ACC_A").Rows(0).Item("Number").ToString
                    End If
                    ' DS is cleared before Add_To_Data so the next lookup starts empty. DoEvents
                    ' repaints the progress while the buttons stay disabled.
                    DS.Clear() : Bar1.Value += 1 : Add_To_Data(T_NumRec, "ACC_A", I) : Application.DoEvents()
                Next
                ' Marks every customer row in the working database as exported, not only the rows
                ' read above, so the next run skips them.
                tData_UpDate("ACC_A", "[Tools] = " & tChange_To_String(True), "") : tDS.Clear()
                Label1.Text = "جاري تصدير جدول مندوبين المبيعات"
                ' Sales agents are always re-sent in full and matched in the target by Ras.
                tRead_To_DataSet("SELECT * FROM [ACC_Z] Order By [Number]", "ACC_Z", tDS)
                Bar1.Maximum = tDS.Tables("ACC_Z").Rows.Count : Bar1.Value = 0
                For Y = 0 To tDS.Tables("ACC_Z").Rows.Count - 1
                    Read_To_DataSet("SELECT * FROM [ACC_Z] Where [Ras] = '" & SqlText(tDS.Tables("ACC_Z").Rows(Y).Item("Ras")) & "'", "ACC_Z", DS)
                    If DS.Tables("ACC_Z").Rows.Count = 0 Then
                        T_NumRec = Add_Rec_Empty(9, "ACC_Z")
                    Else
                        T_NumRec = DS.Tables("ACC_Z").Rows(0).Item("Number").ToString
                    End If
                    DS.Clear() : Bar1.Value += 1 : Add_To_Data(T_NumRec, "ACC_Z", Y) : Application.DoEvents()
                Next
                tDS.Clear()
                Label1.Text = "جاري تصدير جدول المستودعات"
                ' Warehouses are re-sent in full and matched by Name.
                tRead_To_DataSet("SELECT * FROM [Stock_V] Order By [Number]", "Stock_V", tDS)
                Bar1.Maximum = tDS.Tables("Stock_V").Rows.Count : Bar1.Value = 0
                For X = 0 To tDS.Tables("Stock_V").Rows.Count - 1
                    Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & SqlText(tDS.Tables("Stock_V").Rows(X).Item("Name")) & "'", "Stock_V", DS)
                    If DS.Tables("Stock_V").Rows.Count = 0 Then
                        T_NumRec = Add_Rec_Empty(17, "Stock_V")
                    Else
                        T_NumRec = DS.Tables("Stock_V").Rows(0).Item("Number").ToString
                    End If
                    DS.Clear() : Bar1.Value += 1 : Add_To_Data(T_NumRec, "Stock_V", X) : Application.DoEvents()
                Next
                tDS.Clear()
            End If
            If CheckBox2.Checked Then
                Label1.Text = "جاري تصدير جداول المواد"
                tRead_To_DataSet("SELECT * FROM Stock_A Where GNum = 0 Order By [Number]", "Stock_A", tDS)
                Bar1.Maximum = tDS.Tables("Stock_A").Rows.Count : Bar1.Value = 0
                For G = 0 To tDS.Tables("Stock_A").Rows.Count - 1
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where [Code] = '" & SqlText(tDS.Tables("Stock_A").Rows(G).Item("Code")) & "'", "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count = 0 Then
                        T_NumRec = Add_Rec_Empty(1, "Stock_A")
                    Else
                        T_NumRec = DS.Tables("Stock_A").Rows(0).Item("Number").ToString
                        ' An existing target item loses its old component rows here, before the
                        ' new ones are inserted below.
                        Data_Delete("Stock_C", " Where [Number] = " & T_NumRec)
                    End If
                    DS.Clear() : Bar1.Value += 1 : Add_To_Data(T_NumRec, "Stock_A", G)
                    ' Components are copied only when a target record number exists. The source
                    ' rows are fetched by the source item's Number, and each is inserted under the
                    ' target number.
                    If T_NumRec Then
                        tRead_To_DataSet("Select * From Stock_C Where [Number] = " & tDS.Tables("Stock_A").Rows(G).Item("Number").ToString & _
                                         " Order By [Code]", "Stock_C", tDS)
                        ' Only the Stock_C table is cleared, because clearing all of tDS would
                        ' drop the Stock_A rows this loop is still reading.
                        For C = 0 To tDS.Tables("Stock_C").Rows.Count - 1 : Add_To_Data(T_NumRec, "Stock_C", C) : Next : tDS.Tables("Stock_C").Clear()
                    End If
                    Application.DoEvents()
                Next
                tData_UpDate("Stock_A", "[GNum] = 1", "") : tDS.Clear()
                Label1.Text = "جاري تصدير جدول المجموعات"
                tRead_To_DataSet("SELECT * FROM [Stock_W] Order By [Number]", "Stock_W", tDS)
                Bar1.Maximum = tDS.Tables("Stock_W").Rows.Count : Bar1.Value = 0
                ' Groups are re-sent in full and matched by Name.
                For OG = 0 To tDS.Tables("Stock_W").Rows.Count - 1
                    Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & SqlText(tDS.Tables("Stock_W").Rows(OG).Item("Name")) & "'", "Stock_W", DS)
                    If DS.Tables("Stock_W").Rows.Count = 0 Then
                        T_NumRec = Add_Rec_Empty(17, "Stock_W")
                    Else
                        T_NumRec = DS.Tables("Stock_W").Rows(0).Item("Number").ToString
                    End If
                    DS.Clear() : Bar1.Value += 1 : Add_To_Data(T_NumRec, "Stock_W", OG) : Application.DoEvents()
                Next
                tDS.Clear()
            End If
            ' Reverses the swap and reconnects the working database; the t-connections and the
            ' target are closed.
            Mos = tDatabaseType : tDatabaseType = DatabaseType : DatabaseType = Mos
            GSQLConnection.Close() : AccessConnection.Close() : MySQLConnection.Close()
            tGSQLConnection.Close() : tAccessConnection.Close() : tMySQLConnection.Close()
            If DatabaseType = 0 Then
                GSQLConnection.ConnectionString = SrvrConnectionString & "Initial Catalog=" & DataName & ";"
                GSQLConnection.Open()
            ElseIf DatabaseType = 1 Then
                AccessConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:DataBase Password=" & _
                                                        "DB_PASSWORD_PLACEHOLDER;Data Source=" & DataName & ";")
                AccessConnection.Open()
            ElseIf DatabaseType = 2 Then
                MySQLConnection.ConnectionString = SrvrConnectionString & "Database=" & DataName & ";"
                MySQLConnection.Open()
            End If
            Me.Cursor = Cursors.Default
            ' On success the form closes, and FormClosing restores the date format.
            MessageBox.Show("تمت عملية التصدير بنجاح", STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            CmdOk.Enabled = True : CmdCancel.Enabled = True : CmdServer.Enabled = True : Me.Close()
        End If
        Exit Sub
' Keeps the message, then leaves error mode through Resume so the restore steps below can run.
ExportFailed:
        ErrText = Err.Description
        Resume ExportRestore
ExportRestore:
        ' Errors during restore are ignored so a second failure cannot loop back into the handler.
        On Error Resume Next
        ' Cancel is disabled only once the roles have been swapped.
        If Not CmdCancel.Enabled Then
            Mos = tDatabaseType : tDatabaseType = DatabaseType : DatabaseType = Mos
            GSQLConnection.Close() : AccessConnection.Close() : MySQLConnection.Close()
            tGSQLConnection.Close() : tAccessConnection.Close() : tMySQLConnection.Close()
            If DatabaseType = 0 Then
                GSQLConnection.ConnectionString = SrvrConnectionString & "Initial Catalog=" & DataName & ";"
                GSQLConnection.Open()
            ElseIf DatabaseType = 1 Then
                AccessConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:DataBase Password=" & _
                                                        "DB_PASSWORD_PLACEHOLDER;Data Source=" & DataName & ";")
                AccessConnection.Open()
            ElseIf DatabaseType = 2 Then
                MySQLConnection.ConnectionString = SrvrConnectionString & "Database=" & DataName & ";"
                MySQLConnection.Open()
            End If
        End If
        ' Partial rows are dropped; the buttons are re-enabled and the form stays open for another
        ' try.
        DS.Clear() : tDS.Clear()
        Me.Cursor = Cursors.Default
        MessageBox.Show(ErrText, STitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        CmdOk.Enabled = True : CmdCancel.Enabled = True : CmdServer.Enabled = True
    End Sub
    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Remembers the current date format before Check_Connection replaces it, then test-opens the
    ''' saved target.
    ''' </summary>
    Private Sub FrmExpA1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        CmdServer.Enabled = True : Bar1.Value = 0 : FileName.Text = "" : tS_Date = S_Date : Check_Connection()
    End Sub
    ''' <summary>
    ''' Restores the date format on every close, after success or Cancel.
    ''' </summary>
    Private Sub FrmExpA1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        S_Date = tS_Date
    End Sub
End Class
