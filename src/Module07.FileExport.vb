' Builds an export file in one of two formats chosen by Oky: 4 writes a timestamped SQLite copy of
' Data.db into the Export folder, and 5 writes an Access MDB file whose path comes from a save
' dialog. The SQLite path opens tSQLiteConnection on the copy and hands off to the Export_*
' routines, which are switched on in groups by Checks(6), Checks(7) and Checks(8). The MDB path
' compacts Backup.dat into the new file and opens it through dbTemp. It then works through one
' table after another: rows are read into the shared DataSet DS and written out through the
' recordset oRS by Add_To_Other_File, with child rows linked by UUID following each parent. When
' Checks(1) is set, only rows still carrying a marker value are read, and after each marked table
' UpDateData is given the opposite value; progress shows on FrmMain.Bar1 and FrmMain.SP7, which
' are reset at the end.
Partial Module Module07
    ''' <summary>
    ''' Oky picks the format, 4 for SQLite and 5 for MDB; any other value only shows and hides the
    ''' bar and resets SP7. The result is the new SQLite file name, or an empty string when that
    ''' export fails, when Oky is 5, or for any other value.
    ''' </summary>
    Public Function Export_To_AlMotawar(Oky As Byte) As String
        ' Starts empty, so every path that does not end in a successful SQLite export returns "".
        Dim NewName As String = ""
        ' Shown here and hidden again at the end of the function, after either branch.
        FrmMain.Bar1.Visible = True
        ' Cleared on every call, before the format is looked at.
        Export_To_App = False
        If Oky = 4 Then
            ' Settings for the SQLite branch are made before any export routine runs; both date
            ' patterns put a four-digit year, a two-digit month and a two-digit day in that order,
            ' joined by hyphens.
            tDatabaseType = 3
            tS_Date = "yyyy-MM-dd"
            tR_Date = "yyyy-MM-dd"

            ' The name is laid out as yyyyMMddHH-mm-ss-Syc_PartCode.db, with the time taken one
            ' second before the clock. For example, 9:05:30 gives "09-05-29" for the time part.
            ' Every field comes from one reading of Now.
            Dim NowStamp As Date = Now.AddSeconds(-1)
            NewName = Format(NowStamp.Year, "0000") & Format(NowStamp.Month, "00") & Format(NowStamp.Day, "00") & Format(NowStamp.Hour, "00") & "-" & Format(NowStamp.Minute, "00") & "-" & Format(NowStamp.Second, "00") & "-" & Syc_PartCode & ".db"
            ' File.Copy without the overwrite flag throws when the target exists, so a file with
            ' the same name is deleted first; because names only go down to the second, two
            ' exports in the same second would otherwise collide.
            If System.IO.File.Exists(Application.StartupPath & "\Export\" & NewName) Then System.IO.File.Delete(Application.StartupPath & "\Export\" & NewName)
            ' Data.db is the starting file for every SQLite export; its copy is what the routines
            ' below write into, and Data.db itself is only read.
            System.IO.File.Copy(Application.StartupPath & "\Data.db", Application.StartupPath & "\Export\" & NewName)
            Try
                ' The connection points at the copy, not at Data.db, so every write made over it
                ' lands in the new file.
                tSQLiteConnection.ConnectionString = "Data Source=" & Application.StartupPath & "\Export\" & NewName & ";Version=3;"
                tSQLiteConnection.Open()
                ' Set once here, before any of the routines below is called.
                tSQLiteCmd.CommandType = CommandType.Text
                ' Each flag switches on one group of routines, and the groups run in the fixed
                ' order shown; a group whose flag is off is skipped entirely.
                If Checks(6) = True Then
                    Export_Accounts(Oky)
                    Export_Salesmen(Oky)
                    Export_CostCenters(Oky)
                End If
                If Checks(7) = True Then
                    Export_Groups(Oky)
                    Export_Products(Oky)
                    Export_Warehouses(Oky)
                End If
                If Checks(8) = True Then
                    Export_Invoices(Oky)
                End If
                ' Closed here on success and in the Catch on failure, so the connection is not
                ' left open on the copy either way.
                tSQLiteConnection.Close()
            Catch ex As Exception
                tSQLiteConnection.Close()
                ' Clearing the name makes the function return "", which lets the caller tell that
                ' the export did not finish.
                NewName = ""
                MsgBox(ex.Message, MsgBoxStyle.OkOnly, STitle)
            End Try
        ElseIf Oky = 5 Then
            Dim MyFiX As Boolean
            ' oRS is the single recordset reused for every target table; j walks parent rows and k
            ' walks the child rows of the current parent.
            Dim oRS As New ADODB.Recordset
            Dim j As Integer, k As Integer, X As Integer, I As Integer

            ' The filter limits the dialog to .MDB files, and with ValidateNames off the dialog
            ' accepts a typed name without checking it.
            FrmMain.SaveFileDialog1.Filter = "Microsoft Office Access Files (*.MDB) | *.MDB"
            ' Clearing FileName before ShowDialog means a cancelled dialog leaves it empty, and
            ' the check below then skips the whole export; the dialog's return value is not
            ' examined.
            FrmMain.SaveFileDialog1.FileName = ""
            FrmMain.SaveFileDialog1.Title = TAdditional05(45)
            FrmMain.SaveFileDialog1.InitialDirectory = ""
            FrmMain.SaveFileDialog1.ValidateNames = False
            FrmMain.SaveFileDialog1.ShowDialog()
            If FrmMain.SaveFileDialog1.FileName <> "" Then
                MyFiX = True
                ' Takes the last four characters and compares them in upper case. For example,
                ' "report.mdb" is kept as it is, while "report" yields "port" and becomes
                ' "report.MDB".
                If UCase(Mid(FrmMain.SaveFileDialog1.FileName, Len(FrmMain.SaveFileDialog1.FileName) - 3, 4)) <> ".MDB" Then FrmMain.SaveFileDialog1.FileName = FrmMain.SaveFileDialog1.FileName + ".MDB"
                ' CompactDatabase will not write over an existing file, so any file already at the
                ' chosen path is removed first.
                If System.IO.File.Exists(FrmMain.SaveFileDialog1.FileName) Then System.IO.File.Delete(FrmMain.SaveFileDialog1.FileName)
                FrmMain.Cursor = Cursors.WaitCursor
                Dim ObjICD
                ' The JRO engine is created late-bound; ObjICD has no declared type, so the call
                ' below is resolved at run time.
                ObjICD = CreateObject("JRO.JetEngine")
                ' Compacting Backup.dat into the chosen path creates the new MDB whose tables
                ' Open_Rec opens below; the rows are then added through oRS.
                ObjICD.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\" & "Backup.dat", _
                                       "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & FrmMain.SaveFileDialog1.FileName)
                Try
                ' State 1 is ADO's open state. An open connection is closed first because Open
                ' fails on a connection that is already open.
                If dbTemp.State = 1 Then dbTemp.Close()

                ' From here on dbTemp is the target, and every Open_Rec call below opens oRS
                ' against it.
                dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & FrmMain.SaveFileDialog1.FileName, "", "", ADODB.ConnectOptionEnum.adConnectUnspecified)

                FrmMain.Bar1.Visible = True

                ' SP7 shows which section is being copied; its text comes from TAdditional05, with
                ' one entry for each captioned section.
                FrmMain.SP7.Text = TAdditional05(20)
                ' oRS is opened on the target table before the rows are read, so Add_To_Other_File
                ' has a destination for the first parent row.
                Open_Rec(dbTemp, oRS, "Select * From ACC_A")
                ' With Checks(1) set, only rows whose Tools column is False are read. When
                ' DatabaseType is 1, the column is compared to the bare literal False; for any
                ' other type, it is compared to the text 'False'.
                If Checks(1) = True Then
                    If DatabaseType = 1 Then
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Tools] = False", "ACC_A", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Tools] = 'False'", "ACC_A", DS)
                    End If
                Else
                    Read_To_DataSet("SELECT * FROM ACC_A", "ACC_A", DS)
                End If
                ' The bar's maximum is the parent row count. With 3 rows, the bar moves to 1, 2
                ' and then 3, one step after each parent and its children are written.
                FrmMain.Bar1.Maximum = DS.Tables("ACC_A").Rows.Count
                For j = 0 To DS.Tables("ACC_A").Rows.Count - 1
                    ' The last argument is -1 in every call in this function.
                    Add_To_Other_File("ACC_A", j, DS, oRS, -1)
                    ' oRS is switched to the child table so that the following Add_To_Other_File
                    ' calls write child rows there.
                    Open_Rec(dbTemp, oRS, "Select * From Stock_I")
                    ' Children are linked by the parent's UUID, and single quotes in it are
                    ' doubled so the value stays one SQL string; for example, a'b becomes 'a''b'.
                    Read_To_DataSet("SELECT * FROM [Stock_I] Where [I_UUID] = '" & Replace(DS.Tables("ACC_A").Rows(j).Item("UUID").ToString, "'", "''") & "'", "Stock_I", DS)
                    For k = 0 To DS.Tables("Stock_I").Rows.Count - 1
                        Add_To_Other_File("Stock_I", k, DS, oRS, -1)
                    Next
                    ' oRS is switched back to the parent table before the next j, because the next
                    ' Add_To_Other_File call writes a parent row through it.
                    Open_Rec(dbTemp, oRS, "Select * From ACC_A")
                    FrmMain.Bar1.Value = j + 1
                    ' DoEvents lets the form repaint the bar and the status text during the long
                    ' loop, and it also lets other UI events run in the middle of the export.
                    Application.DoEvents()
                Next
                ' Closes the last recordset; DS.Clear then empties the shared DataSet so rows from
                ' this section are not carried into the next one.
                oRS.Close()
                DS.Clear()
                ' UpDateData is given Tools set to Change_To_String(True), the opposite of the
                ' False the Checks(1) filter reads. This runs whatever Checks(1) holds, and its
                ' empty third argument carries no Where clause, unlike the Employee call further
                ' down.
                UpDateData("ACC_A", "[Tools] = " & Change_To_String(True), "")

                FrmMain.SP7.Text = TAdditional05(21)
                Open_Rec(dbTemp, oRS, "Select * From ACC_B")
                If Checks(1) = True Then
                    ' ACC_B's marker is the text column SNoNameE: the Checks(1) filter reads rows
                    ' where it is empty, and UpDateData below is given 'X' for it.
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [SNoNameE] = ''", "ACC_B", DS)
                Else
                    Read_To_DataSet("SELECT * FROM ACC_B", "ACC_B", DS)
                End If
                FrmMain.Bar1.Maximum = DS.Tables("ACC_B").Rows.Count
                For j = 0 To DS.Tables("ACC_B").Rows.Count - 1
                    Add_To_Other_File("ACC_B", j, DS, oRS, -1)
                    Open_Rec(dbTemp, oRS, "Select * From Stock_I")
                    Read_To_DataSet("SELECT * FROM [Stock_I] Where [I_UUID] = '" & Replace(DS.Tables("ACC_B").Rows(j).Item("UUID").ToString, "'", "''") & "'", "Stock_I", DS)
                    For k = 0 To DS.Tables("Stock_I").Rows.Count - 1
                        Add_To_Other_File("Stock_I", k, DS, oRS, -1)
                    Next
                    ' Allow is turned into text and then compared to 1, which VB does numerically;
                    ' when they match, Employee rows sharing the parent's UUID are copied as well.
                    If DS.Tables("ACC_B").Rows(j).Item("Allow").ToString = 1 Then
                        Open_Rec(dbTemp, oRS, "Select * From Employee")
                        Read_To_DataSet("SELECT * FROM [Employee] Where [UUID] = '" & Replace(DS.Tables("ACC_B").Rows(j).Item("UUID").ToString, "'", "''") & "'", "Employee", DS)
                        For k = 0 To DS.Tables("Employee").Rows.Count - 1
                            Add_To_Other_File("Employee", k, DS, oRS, -1)
                        Next
                    End If
                    Open_Rec(dbTemp, oRS, "Select * From ACC_B")
                    FrmMain.Bar1.Value = j + 1
                    Application.DoEvents()
                Next
                oRS.Close()
                DS.Clear()
                UpDateData("ACC_B", "[SNoNameE] = 'X'", "")

                FrmMain.SP7.Text = TAdditional05(22)
                Open_Rec(dbTemp, oRS, "Select * From ACC_D")
                If Checks(1) = True Then
                    ' The same empty-text test on SSendE, with 'X' given afterwards, is used for
                    ' ACC_D, ACC_S, Stock_F and Stock_L.
                    Read_To_DataSet("SELECT * FROM [ACC_D] Where [SSendE] = ''", "ACC_D", DS)
                Else
                    Read_To_DataSet("SELECT * FROM ACC_D", "ACC_D", DS)
                End If
                FrmMain.Bar1.Maximum = DS.Tables("ACC_D").Rows.Count
                For j = 0 To DS.Tables("ACC_D").Rows.Count - 1
                    Add_To_Other_File("ACC_D", j, DS, oRS, -1)
                    Open_Rec(dbTemp, oRS, "Select * From ACC_E")
                    ' Each ACC_D row brings its ACC_E rows by E_UUID, then Stock_D rows, and, for
                    ' codes up to 5, Stock_I rows.
                    Read_To_DataSet("SELECT * FROM [ACC_E] Where [E_UUID] = '" & Replace(DS.Tables("ACC_D").Rows(j).Item("UUID").ToString, "'", "''") & "'", "ACC_E", DS)
                    For k = 0 To DS.Tables("ACC_E").Rows.Count - 1
                        Add_To_Other_File("ACC_E", k, DS, oRS, -1)
                    Next
                    Open_Rec(dbTemp, oRS, "Select * From Stock_D")
                    ' Only Stock_D rows whose NumInv is the parent UUID and that have CodeB 'BB'
                    ' or CodeA 'AA' are copied here; the Stock_A and Stock_F sections copy Stock_D
                    ' without that condition.
                    Read_To_DataSet("SELECT * FROM [Stock_D] Where [NumInv] = '" & Replace(DS.Tables("ACC_D").Rows(j).Item("UUID").ToString, "'", "''") & "' And ([CodeB] = 'BB' Or [CodeA] = 'AA')", "Stock_D", DS)
                    For k = 0 To DS.Tables("Stock_D").Rows.Count - 1
                        Add_To_Other_File("Stock_D", k, DS, oRS, -1)
                    Next
                    ' The text of Code is compared to 5 as a number. For example, "3" passes
                    ' because 3 <= 5, while "7" does not, so only low codes bring Stock_I
                    ' children.
                    If DS.Tables("ACC_D").Rows(j).Item("Code").ToString <= 5 Then
                        Open_Rec(dbTemp, oRS, "Select * From Stock_I")
                        ' Stock_I is read twice for the same parent, first matching I_UUID and
                        ' then matching SDesc, and both result sets are written through the oRS
                        ' opened just above.
                        Read_To_DataSet("SELECT * FROM [Stock_I] Where [I_UUID] = '" & Replace(DS.Tables("ACC_D").Rows(j).Item("UUID").ToString, "'", "''") & "'", "Stock_I", DS)
                        For k = 0 To DS.Tables("Stock_I").Rows.Count - 1
                            Add_To_Other_File("Stock_I", k, DS, oRS, -1)
                        Next
                        Read_To_DataSet("SELECT * FROM [Stock_I] Where [SDesc] = '" & Replace(DS.Tables("ACC_D").Rows(j).Item("UUID").ToString, "'", "''") & "'", "Stock_I", DS)
                        For k = 0 To DS.Tables("Stock_I").Rows.Count - 1
                            Add_To_Other_File("Stock_I", k, DS, oRS, -1)
                        Next
                    End If
                    Open_Rec(dbTemp, oRS, "Select * From ACC_D")
                    FrmMain.Bar1.Value = j + 1
                    Application.DoEvents()
                Next
                oRS.Close()
                DS.Clear()
                UpDateData("ACC_D", "[SSendE] = 'X'", "")

                FrmMain.SP7.Text = TAdditional05(23)
                ' ACC_K uses the same boolean test as ACC_A, on the column Part1, including the
                ' form that depends on DatabaseType.
                Open_Rec(dbTemp, oRS, "Select * From ACC_K")
                If Checks(1) = True Then
                    If DatabaseType = 1 Then
                        Read_To_DataSet("SELECT * FROM [ACC_K] Where [Part1] = False", "ACC_K", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [ACC_K] Where [Part1] = 'False'", "ACC_K", DS)
                    End If
                Else
                    Read_To_DataSet("SELECT * FROM ACC_K", "ACC_K", DS)
                End If
                FrmMain.Bar1.Maximum = DS.Tables("ACC_K").Rows.Count
                For j = 0 To DS.Tables("ACC_K").Rows.Count - 1
                    Add_To_Other_File("ACC_K", j, DS, oRS, -1)
                    Open_Rec(dbTemp, oRS, "Select * From Stock_I")
                    Read_To_DataSet("SELECT * FROM [Stock_I] Where [I_UUID] = '" & Replace(DS.Tables("ACC_K").Rows(j).Item("UUID").ToString, "'", "''") & "'", "Stock_I", DS)
                    For k = 0 To DS.Tables("Stock_I").Rows.Count - 1
                        Add_To_Other_File("Stock_I", k, DS, oRS, -1)
                    Next
                    Open_Rec(dbTemp, oRS, "Select * From ACC_K")
                    FrmMain.Bar1.Value = j + 1
                    Application.DoEvents()
                Next
                oRS.Close()
                DS.Clear()
                UpDateData("ACC_K", "[Part1] = " & Change_To_String(True), "")

                FrmMain.SP7.Text = TAdditional05(24)
                Open_Rec(dbTemp, oRS, "Select * From ACC_S")
                If Checks(1) = True Then
                    Read_To_DataSet("SELECT * FROM [ACC_S] Where [SSendE] = ''", "ACC_S", DS)
                Else
                    Read_To_DataSet("SELECT * FROM ACC_S", "ACC_S", DS)
                End If
                FrmMain.Bar1.Maximum = DS.Tables("ACC_S").Rows.Count
                For j = 0 To DS.Tables("ACC_S").Rows.Count - 1
                    Add_To_Other_File("ACC_S", j, DS, oRS, -1)
                    Open_Rec(dbTemp, oRS, "Select * From ACC_T")
                    ' ACC_S children come from ACC_T by T_UUID and then from Stock_I by I_UUID.
                    Read_To_DataSet("SELECT * FROM [ACC_T] Where [T_UUID] = '" & Replace(DS.Tables("ACC_S").Rows(j).Item("UUID").ToString, "'", "''") & "'", "ACC_T", DS)
                    For k = 0 To DS.Tables("ACC_T").Rows.Count - 1
                        Add_To_Other_File("ACC_T", k, DS, oRS, -1)
                    Next
                    Open_Rec(dbTemp, oRS, "Select * From Stock_I")
                    Read_To_DataSet("SELECT * FROM [Stock_I] Where [I_UUID] = '" & Replace(DS.Tables("ACC_S").Rows(j).Item("UUID").ToString, "'", "''") & "'", "Stock_I", DS)
                    For k = 0 To DS.Tables("Stock_I").Rows.Count - 1
                        Add_To_Other_File("Stock_I", k, DS, oRS, -1)
                    Next
                    Open_Rec(dbTemp, oRS, "Select * From ACC_S")
                    FrmMain.Bar1.Value = j + 1
                    Application.DoEvents()
                Next
                oRS.Close()
                DS.Clear()
                UpDateData("ACC_S", "[SSendE] = 'X'", "")

                ' ACC_X, ACC_Y and ACC_Z have no filter and no children: all their rows are copied
                ' on every export, and nothing is updated afterwards.
                FrmMain.SP7.Text = TAdditional05(25)
                Open_Rec(dbTemp, oRS, "Select * From ACC_X")
                Read_To_DataSet("SELECT * FROM ACC_X", "ACC_X", DS)
                FrmMain.Bar1.Maximum = DS.Tables("ACC_X").Rows.Count
                For j = 0 To DS.Tables("ACC_X").Rows.Count - 1
                    Add_To_Other_File("ACC_X", j, DS, oRS, -1)
                    FrmMain.Bar1.Value = j + 1
                    Application.DoEvents()
                Next
                oRS.Close()
                DS.Clear()

                FrmMain.SP7.Text = TAdditional05(26)
                Open_Rec(dbTemp, oRS, "Select * From ACC_Y")
                Read_To_DataSet("SELECT * FROM ACC_Y", "ACC_Y", DS)
                FrmMain.Bar1.Maximum = DS.Tables("ACC_Y").Rows.Count
                For j = 0 To DS.Tables("ACC_Y").Rows.Count - 1
                    Add_To_Other_File("ACC_Y", j, DS, oRS, -1)
                    FrmMain.Bar1.Value = j + 1
                    Application.DoEvents()
                Next
                oRS.Close()
                DS.Clear()

                FrmMain.SP7.Text = TAdditional05(27)
                Open_Rec(dbTemp, oRS, "Select * From ACC_Z")
                Read_To_DataSet("SELECT * FROM ACC_Z", "ACC_Z", DS)
                FrmMain.Bar1.Maximum = DS.Tables("ACC_Z").Rows.Count
                For j = 0 To DS.Tables("ACC_Z").Rows.Count - 1
                    Add_To_Other_File("ACC_Z", j, DS, oRS, -1)
                    FrmMain.Bar1.Value = j + 1
                    Application.DoEvents()
                Next
                oRS.Close()
                DS.Clear()

                FrmMain.SP7.Text = TAdditional05(29)
                Open_Rec(dbTemp, oRS, "Select * From Emp_A")
                ' Emp_A uses the boolean test on Audit, in the same form as ACC_A, which depends
                ' on DatabaseType.
                If Checks(1) = True Then
                    If DatabaseType = 1 Then
                        Read_To_DataSet("SELECT * FROM [Emp_A] Where [Audit] = False", "Emp_A", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [Emp_A] Where [Audit] = 'False'", "Emp_A", DS)
                    End If
                Else
                    Read_To_DataSet("SELECT * FROM Emp_A", "Emp_A", DS)
                End If
                FrmMain.Bar1.Maximum = DS.Tables("Emp_A").Rows.Count
                For j = 0 To DS.Tables("Emp_A").Rows.Count - 1
                    Add_To_Other_File("Emp_A", j, DS, oRS, -1)
                    FrmMain.Bar1.Value = j + 1
                    Application.DoEvents()
                Next
                oRS.Close()
                DS.Clear()
                UpDateData("Emp_A", "[Audit] = " & Change_To_String(True), "")

                FrmMain.SP7.Text = TAdditional05(30)
                Open_Rec(dbTemp, oRS, "Select * From Emp_B")
                If Checks(1) = True Then
                    ' Emp_B's marker is numeric: the Checks(1) filter reads rows with NumCode3 =
                    ' 0, and UpDateData below is given -1.
                    Read_To_DataSet("SELECT * FROM [Emp_B] Where [NumCode3] = 0", "Emp_B", DS)
                Else
                    Read_To_DataSet("SELECT * FROM Emp_B", "Emp_B", DS)
                End If
                FrmMain.Bar1.Maximum = DS.Tables("Emp_B").Rows.Count
                For j = 0 To DS.Tables("Emp_B").Rows.Count - 1
                    Add_To_Other_File("Emp_B", j, DS, oRS, -1)
                    Open_Rec(dbTemp, oRS, "Select * From Emp_C")
                    Read_To_DataSet("SELECT * FROM [Emp_C] Where [C_UUID] = '" & Replace(DS.Tables("Emp_B").Rows(j).Item("UUID").ToString, "'", "''") & "'", "Emp_C", DS)
                    For k = 0 To DS.Tables("Emp_C").Rows.Count - 1
                        Add_To_Other_File("Emp_C", k, DS, oRS, -1)
                    Next
                    Open_Rec(dbTemp, oRS, "Select * From Stock_I")
                    Read_To_DataSet("SELECT * FROM [Stock_I] Where [I_UUID] = '" & Replace(DS.Tables("Emp_B").Rows(j).Item("UUID").ToString, "'", "''") & "'", "Stock_I", DS)
                    For k = 0 To DS.Tables("Stock_I").Rows.Count - 1
                        Add_To_Other_File("Stock_I", k, DS, oRS, -1)
                    Next
                    Open_Rec(dbTemp, oRS, "Select * From Emp_B")
                    FrmMain.Bar1.Value = j + 1
                    Application.DoEvents()
                Next
                oRS.Close()
                DS.Clear()
                UpDateData("Emp_B", "[NumCode3] = -1", "")

                ' Emp_S, Phones, Constants, Others, Users, Emp_Users, List, ACC_C and Panel are
                ' copied in full, with no filter and no UpDateData call.
                FrmMain.SP7.Text = TAdditional05(31)
                Open_Rec(dbTemp, oRS, "Select * From Emp_S")
                Read_To_DataSet("SELECT * FROM Emp_S", "Emp_S", DS)
                FrmMain.Bar1.Maximum = DS.Tables("Emp_S").Rows.Count
                For j = 0 To DS.Tables("Emp_S").Rows.Count - 1
                    Add_To_Other_File("Emp_S", j, DS, oRS, -1)
                    FrmMain.Bar1.Value = j + 1
                    Application.DoEvents()
                Next
                oRS.Close()
                DS.Clear()

                FrmMain.SP7.Text = TAdditional05(32)
                Open_Rec(dbTemp, oRS, "Select * From Phones")
                Read_To_DataSet("SELECT * FROM Phones", "Phones", DS)
                FrmMain.Bar1.Maximum = DS.Tables("Phones").Rows.Count
                For j = 0 To DS.Tables("Phones").Rows.Count - 1
                    Add_To_Other_File("Phones", j, DS, oRS, -1)
                    FrmMain.Bar1.Value = j + 1
                    Application.DoEvents()
                Next
                oRS.Close()
                DS.Clear()

                ' SP7 is not updated here, so the caption from the Phones section stays on screen
                ' during the Employee section.
                Open_Rec(dbTemp, oRS, "Select * From Employee")
                If Checks(1) = True Then
                    ' Only Employee rows with Mos above 0 are read; with Checks(1) set, they must
                    ' also have an empty ResidentFileNo.
                    Read_To_DataSet("SELECT * FROM [Employee] Where [Mos] > 0 And [ResidentFileNo] = ''", "Employee", DS)
                Else
                    Read_To_DataSet("SELECT * FROM [Employee] Where [Mos] > 0", "Employee", DS)
                End If
                FrmMain.Bar1.Maximum = DS.Tables("Employee").Rows.Count
                For j = 0 To DS.Tables("Employee").Rows.Count - 1
                    Add_To_Other_File("Employee", j, DS, oRS, -1)
                    FrmMain.Bar1.Value = j + 1
                    Application.DoEvents()
                Next
                oRS.Close()
                DS.Clear()
                ' Unlike the other UpDateData calls, this one passes a Where clause that matches
                ' the Checks(1) read filter, so only rows with Mos above 0 and an empty
                ' ResidentFileNo are given 'X'.
                UpDateData("Employee", "[ResidentFileNo] = 'X'", " Where [Mos] > 0 And [ResidentFileNo] = ''")

                FrmMain.SP7.Text = TAdditional05(33)
                Open_Rec(dbTemp, oRS, "Select * From Constants")
                Read_To_DataSet("SELECT * FROM Constants", "Constants", DS)
                FrmMain.Bar1.Maximum = DS.Tables("Constants").Rows.Count
                For j = 0 To DS.Tables("Constants").Rows.Count - 1
                    Add_To_Other_File("Constants", j, DS, oRS, -1)
                    FrmMain.Bar1.Value = j + 1
                    Application.DoEvents()
                Next
                oRS.Close()
                DS.Clear()

                Open_Rec(dbTemp, oRS, "Select * From Others")
                Read_To_DataSet("SELECT * FROM Others", "Others", DS)
                FrmMain.Bar1.Maximum = DS.Tables("Others").Rows.Count
                For j = 0 To DS.Tables("Others").Rows.Count - 1
                    Add_To_Other_File("Others", j, DS, oRS, -1)
                    FrmMain.Bar1.Value = j + 1
                    Application.DoEvents()
                Next
                oRS.Close()
                DS.Clear()

                Open_Rec(dbTemp, oRS, "Select * From Users")
                Read_To_DataSet("SELECT * FROM Users", "Users", DS)
                FrmMain.Bar1.Maximum = DS.Tables("Users").Rows.Count
                For j = 0 To DS.Tables("Users").Rows.Count - 1
                    Add_To_Other_File("Users", j, DS, oRS, -1)
                    FrmMain.Bar1.Value = j + 1
                    Application.DoEvents()
                Next
                oRS.Close()
                DS.Clear()

                Open_Rec(dbTemp, oRS, "Select * From Emp_Users")
                Read_To_DataSet("SELECT * FROM Emp_Users", "Emp_Users", DS)
                FrmMain.Bar1.Maximum = DS.Tables("Emp_Users").Rows.Count
                For j = 0 To DS.Tables("Emp_Users").Rows.Count - 1
                    Add_To_Other_File("Emp_Users", j, DS, oRS, -1)
                    FrmMain.Bar1.Value = j + 1
                    Application.DoEvents()
                Next
                oRS.Close()
                DS.Clear()

                Open_Rec(dbTemp, oRS, "Select * From List")
                ' List is bracketed in this query, while the Open_Rec text just above uses the
                ' bare name.
                Read_To_DataSet("SELECT * FROM [List]", "List", DS)
                FrmMain.Bar1.Maximum = DS.Tables("List").Rows.Count
                For j = 0 To DS.Tables("List").Rows.Count - 1
                    Add_To_Other_File("List", j, DS, oRS, -1)
                    FrmMain.Bar1.Value = j + 1
                    Application.DoEvents()
                Next
                oRS.Close()
                DS.Clear()

                Open_Rec(dbTemp, oRS, "Select * From ACC_C")
                Read_To_DataSet("SELECT * FROM [ACC_C]", "ACC_C", DS)
                FrmMain.Bar1.Maximum = DS.Tables("ACC_C").Rows.Count
                For j = 0 To DS.Tables("ACC_C").Rows.Count - 1
                    Add_To_Other_File("ACC_C", j, DS, oRS, -1)
                    FrmMain.Bar1.Value = j + 1
                    Application.DoEvents()
                Next
                oRS.Close()
                DS.Clear()

                Open_Rec(dbTemp, oRS, "Select * From Panel")
                Read_To_DataSet("SELECT * FROM Panel", "Panel", DS)
                FrmMain.Bar1.Maximum = DS.Tables("Panel").Rows.Count
                For j = 0 To DS.Tables("Panel").Rows.Count - 1
                    Add_To_Other_File("Panel", j, DS, oRS, -1)
                    FrmMain.Bar1.Value = j + 1
                    Application.DoEvents()
                Next
                oRS.Close()
                DS.Clear()

                Open_Rec(dbTemp, oRS, "Select * From ACC_T")
                ' Besides the ACC_T rows copied as children of ACC_S, rows with these fixed T_UUID
                ' values are copied on their own, whatever parent rows were chosen.
                Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' Or T_UUID = '-3' Or T_UUID = '-4' Or T_UUID = '-5' Or T_UUID = '-6' Or T_UUID = '-109' Or T_UUID = '-110'", "ACC_T", DS)
                FrmMain.Bar1.Maximum = DS.Tables("ACC_T").Rows.Count
                For j = 0 To DS.Tables("ACC_T").Rows.Count - 1
                    Add_To_Other_File("ACC_T", j, DS, oRS, -1)
                    FrmMain.Bar1.Value = j + 1
                    Application.DoEvents()
                Next
                oRS.Close()
                DS.Clear()

                FrmMain.SP7.Text = TAdditional05(34)
                Open_Rec(dbTemp, oRS, "Select * From Stock_A")
                If Checks(1) = True Then
                    ' Stock_A's marker is numeric: the Checks(1) filter reads rows with GNum = 0,
                    ' and UpDateData below is given 1.
                    Read_To_DataSet("SELECT * FROM [Stock_A] Where [GNum] = 0", "Stock_A", DS)
                Else
                    Read_To_DataSet("SELECT * FROM Stock_A", "Stock_A", DS)
                End If
                FrmMain.Bar1.Maximum = DS.Tables("Stock_A").Rows.Count
                For j = 0 To DS.Tables("Stock_A").Rows.Count - 1
                    Add_To_Other_File("Stock_A", j, DS, oRS, -1)
                    ' Each Stock_A row brings Stock_B rows by B_UUID, Stock_C rows by C_UUID and
                    ' Stock_D rows by NumInv, all matched against its UUID.
                    Open_Rec(dbTemp, oRS, "Select * From Stock_B")
                    Read_To_DataSet("SELECT * FROM [Stock_B] Where [B_UUID] = '" & Replace(DS.Tables("Stock_A").Rows(j).Item("UUID").ToString, "'", "''") & "'", "Stock_B", DS)
                    For k = 0 To DS.Tables("Stock_B").Rows.Count - 1
                        Add_To_Other_File("Stock_B", k, DS, oRS, -1)
                    Next
                    Open_Rec(dbTemp, oRS, "Select * From Stock_C")
                    Read_To_DataSet("SELECT * FROM [Stock_C] Where [C_UUID] = '" & Replace(DS.Tables("Stock_A").Rows(j).Item("UUID").ToString, "'", "''") & "'", "Stock_C", DS)
                    For k = 0 To DS.Tables("Stock_C").Rows.Count - 1
                        Add_To_Other_File("Stock_C", k, DS, oRS, -1)
                    Next
                    Open_Rec(dbTemp, oRS, "Select * From Stock_D")
                    Read_To_DataSet("SELECT * FROM [Stock_D] Where [NumInv] = '" & Replace(DS.Tables("Stock_A").Rows(j).Item("UUID").ToString, "'", "''") & "'", "Stock_D", DS)
                    For k = 0 To DS.Tables("Stock_D").Rows.Count - 1
                        Add_To_Other_File("Stock_D", k, DS, oRS, -1)
                    Next
                    Open_Rec(dbTemp, oRS, "Select * From Stock_A")
                    FrmMain.Bar1.Value = j + 1
                    Application.DoEvents()
                Next
                oRS.Close()
                DS.Clear()
                UpDateData("Stock_A", "[GNum] = 1", "")

                FrmMain.SP7.Text = TAdditional05(35)
                Open_Rec(dbTemp, oRS, "Select * From Stock_F")
                If Checks(1) = True Then
                    Read_To_DataSet("SELECT * FROM [Stock_F] Where [SSendE] = ''", "Stock_F", DS)
                Else
                    Read_To_DataSet("SELECT * FROM Stock_F", "Stock_F", DS)
                End If
                FrmMain.Bar1.Maximum = DS.Tables("Stock_F").Rows.Count
                For j = 0 To DS.Tables("Stock_F").Rows.Count - 1
                    Add_To_Other_File("Stock_F", j, DS, oRS, -1)
                    ' Each Stock_F row brings four child tables, Stock_G, Stock_D, Stock_I and
                    ' Stock_J, each written through oRS reopened on that table just before its
                    ' rows are added.
                    Open_Rec(dbTemp, oRS, "Select * From Stock_G")
                    Read_To_DataSet("SELECT * FROM [Stock_G] Where [G_UUID] = '" & Replace(DS.Tables("Stock_F").Rows(j).Item("UUID").ToString, "'", "''") & "'", "Stock_G", DS)
                    For k = 0 To DS.Tables("Stock_G").Rows.Count - 1
                        Add_To_Other_File("Stock_G", k, DS, oRS, -1)
                    Next
                    Open_Rec(dbTemp, oRS, "Select * From Stock_D")
                    Read_To_DataSet("SELECT * FROM [Stock_D] Where [NumInv] = '" & Replace(DS.Tables("Stock_F").Rows(j).Item("UUID").ToString, "'", "''") & "'", "Stock_D", DS)
                    For k = 0 To DS.Tables("Stock_D").Rows.Count - 1
                        Add_To_Other_File("Stock_D", k, DS, oRS, -1)
                    Next
                    Open_Rec(dbTemp, oRS, "Select * From Stock_I")
                    Read_To_DataSet("SELECT * FROM [Stock_I] Where [I_UUID] = '" & Replace(DS.Tables("Stock_F").Rows(j).Item("UUID").ToString, "'", "''") & "'", "Stock_I", DS)
                    For k = 0 To DS.Tables("Stock_I").Rows.Count - 1
                        Add_To_Other_File("Stock_I", k, DS, oRS, -1)
                    Next
                    Open_Rec(dbTemp, oRS, "Select * From Stock_J")
                    Read_To_DataSet("SELECT * FROM [Stock_J] Where [NumInv] = '" & Replace(DS.Tables("Stock_F").Rows(j).Item("UUID").ToString, "'", "''") & "'", "Stock_J", DS)
                    For k = 0 To DS.Tables("Stock_J").Rows.Count - 1
                        Add_To_Other_File("Stock_J", k, DS, oRS, -1)
                    Next
                    Open_Rec(dbTemp, oRS, "Select * From Stock_F")
                    FrmMain.Bar1.Value = j + 1
                    Application.DoEvents()
                Next
                oRS.Close()
                DS.Clear()
                UpDateData("Stock_F", "[SSendE] = 'X'", "")

                FrmMain.SP7.Text = TAdditional05(36)
                Open_Rec(dbTemp, oRS, "Select * From Stock_L")
                If Checks(1) = True Then
                    Read_To_DataSet("SELECT * FROM [Stock_L] Where [SSendE] = ''", "Stock_L", DS)
                Else
                    Read_To_DataSet("SELECT * FROM Stock_L", "Stock_L", DS)
                End If
                FrmMain.Bar1.Maximum = DS.Tables("Stock_L").Rows.Count
                For j = 0 To DS.Tables("Stock_L").Rows.Count - 1
                    Add_To_Other_File("Stock_L", j, DS, oRS, -1)
                    ' Stock_L children come from Stock_M by M_UUID and then from Stock_I by
                    ' I_UUID.
                    Open_Rec(dbTemp, oRS, "Select * From Stock_M")
                    Read_To_DataSet("SELECT * FROM [Stock_M] Where [M_UUID] = '" & Replace(DS.Tables("Stock_L").Rows(j).Item("UUID").ToString, "'", "''") & "'", "Stock_M", DS)
                    For k = 0 To DS.Tables("Stock_M").Rows.Count - 1
                        Add_To_Other_File("Stock_M", k, DS, oRS, -1)
                    Next
                    Open_Rec(dbTemp, oRS, "Select * From Stock_I")
                    Read_To_DataSet("SELECT * FROM [Stock_I] Where [I_UUID] = '" & Replace(DS.Tables("Stock_L").Rows(j).Item("UUID").ToString, "'", "''") & "'", "Stock_I", DS)
                    For k = 0 To DS.Tables("Stock_I").Rows.Count - 1
                        Add_To_Other_File("Stock_I", k, DS, oRS, -1)
                    Next
                    Open_Rec(dbTemp, oRS, "Select * From Stock_L")
                    FrmMain.Bar1.Value = j + 1
                    Application.DoEvents()
                Next
                oRS.Close()
                DS.Clear()
                UpDateData("Stock_L", "[SSendE] = 'X'", "")

                FrmMain.SP7.Text = TAdditional05(37)
                ' Stock_V and Stock_W end the run and are copied in full, with no filter.
                Open_Rec(dbTemp, oRS, "Select * From Stock_V")
                Read_To_DataSet("SELECT * FROM Stock_V", "Stock_V", DS)
                FrmMain.Bar1.Maximum = DS.Tables("Stock_V").Rows.Count
                For j = 0 To DS.Tables("Stock_V").Rows.Count - 1
                    Add_To_Other_File("Stock_V", j, DS, oRS, -1)
                    FrmMain.Bar1.Value = j + 1
                    Application.DoEvents()
                Next
                oRS.Close()
                DS.Clear()

                FrmMain.SP7.Text = TAdditional05(38)
                Open_Rec(dbTemp, oRS, "Select * From Stock_W")
                Read_To_DataSet("SELECT * FROM Stock_W", "Stock_W", DS)
                FrmMain.Bar1.Maximum = DS.Tables("Stock_W").Rows.Count
                For j = 0 To DS.Tables("Stock_W").Rows.Count - 1
                    Add_To_Other_File("Stock_W", j, DS, oRS, -1)
                    FrmMain.Bar1.Value = j + 1
                    Application.DoEvents()
                Next
                oRS.Close()
                DS.Clear()

                ' On the success path, the target connection is closed and the cursor, bar and
                ' caption are reset before the message is shown.
                dbTemp.Close()
                FrmMain.Cursor = Cursors.Default
                FrmMain.Bar1.Visible = False
                FrmMain.SP7.Text = NameData
                MessageBox.Show(LMessage(47), STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Catch ex As Exception
                    ' On any failure, the recordset and the connection are closed only if they are
                    ' open, and DS is emptied so that a later export starts from an empty DataSet.
                    If oRS.State = 1 Then oRS.Close()
                    If dbTemp.State = 1 Then dbTemp.Close()
                    DS.Clear()
                    FrmMain.Cursor = Cursors.Default
                    MsgBox(ex.Message, MsgBoxStyle.OkOnly, STitle)
                End Try
            End If
        End If
        ' Runs after every branch, including a cancelled dialog or an unknown Oky, to restore the
        ' bar and the status text.
        FrmMain.Bar1.Visible = False
        FrmMain.SP7.Text = NameData
        ' For Oky 4, this is the file name inside the Export folder, without the folder part;
        ' every other path returns "".
        Return NewName
    End Function

End Module
