' Makes a backup of the program's database as a new Access .MDB file. The user picks a file name
' in a save dialog. A template database, Backup.dat in the program folder, is then compacted into
' that file, and the shared connection dbTemp is reopened on the copy. Table by table, rows are
' read into the DataSet dsTmp and written through the ADODB recordset RsTmp by Add_To_Other_File,
' while FrmMain's status label SP7 and progress bar Bar1 show progress. Each table's recordset is
' closed and the DataSet emptied before the next table starts, and the whole sequence runs on the
' UI thread with DoEvents keeping the form responsive.
Imports System.Data.OleDb
Imports ADODB
Partial Module Module05
    ''' <summary>
    ''' Copies a fixed list of tables in a fixed order. On success it leaves dbTemp closed and the
    ''' UI restored. On failure the error handler does the same cleanup and shows the error text
    ''' instead of the success message.
    ''' </summary>
    Public Sub BackUp_Database_Access()
        ' A failing step stops the sequence. Control passes to BackupError below, and the closing
        ' message is shown only when every step has run.
        On Error GoTo BackupError
        ' One DataSet is reused for every table. Each table is loaded under its own name and
        ' emptied with Clear once its rows have been written.
        Dim dsTmp As DataSet = New DataSet
        ' One ADODB recordset is reused for every table. It must be closed after each table before
        ' Open_Rec opens it on the next query.
        Dim RsTmp As Recordset = New Recordset
        Dim blnCheckLen As Boolean
        ' The With block wraps the whole backup, so every later step still runs inside it even
        ' where the dialog's members are not used.
        With FrmMain.SaveFileDialog1
            .Filter = "Microsoft Office Access Files (*.MDB) | *.MDB"
            .FileName = ""
            .Title = FrmMain.MenuF6.Text
            .InitialDirectory = ""
            .ValidateNames = False
            blnCheckLen = True
            .ShowDialog()
            ' The name is cleared before ShowDialog, so a cancelled dialog leaves it empty. The
            ' method then returns before anything is created or the cursor changes, so nothing
            ' needs resetting.
            If FrmMain.SaveFileDialog1.FileName = "" Then Exit Sub
            ' Takes the last four characters and compares them upper-cased. For example,
            ' "C:\Data\Shop.mdb" gives ".MDB" and is kept, while "C:\Data\Shop" gives "Shop" and
            ' becomes "C:\Data\Shop.MDB".
            If UCase(Mid(FrmMain.SaveFileDialog1.FileName, Len(FrmMain.SaveFileDialog1.FileName) - 3, 4)) <> ".MDB" Then
                FrmMain.SaveFileDialog1.FileName = FrmMain.SaveFileDialog1.FileName & ".MDB"
            End If
            ' A file already at the target path is deleted first, because CompactDatabase writes a
            ' new file and cannot compact onto an existing destination.
            If System.IO.File.Exists(FrmMain.SaveFileDialog1.FileName) Then System.IO.File.Delete(FrmMain.SaveFileDialog1.FileName)
            ' Read_TAdditional(5) is called before any TAdditional05 entry is read for the status
            ' texts below.
            Read_TAdditional(5)
            ' The wait cursor stays until the success path or the error handler sets it back to
            ' Default.
            FrmMain.Cursor = Cursors.WaitCursor
            Dim aJet
            ' aJet is untyped, so CompactDatabase is bound late at run time. If the JRO component
            ' cannot be created, the error goes to BackupError.
            aJet = CreateObject("JRO.JetEngine")
            ' Creates the backup file itself by compacting the template Backup.dat from the
            ' program folder into the chosen path. The later steps then fill that new database's
            ' tables with rows.
            aJet.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Backup.dat", _
            "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & FrmMain.SaveFileDialog1.FileName)

            ' The shared connection may still be open on another database. It is closed first so
            ' that Open can be called again with the new connection string.
            If dbTemp.State = ADODB.ObjectStateEnum.adStateOpen Then
                dbTemp.Close()
            End If
            ' From here on dbTemp points at the new backup file, so each Open_Rec call below opens
            ' its recordset on that file's tables.
            dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & FrmMain.SaveFileDialog1.FileName)
            ' The bar stays visible for all tables and is reset per table through its Maximum and
            ' Value.
            FrmMain.Bar1.Visible = True

            'Start Move Data 
            FrmMain.SP7.Text = TAdditional05(20) 'ACC_A
            Open_Rec(dbTemp, RsTmp, "Select * From ACC_A")
            ' The rows are stored in dsTmp under the table name, and the lines after this look the
            ' table up by that same name.
            Read_To_DataSet("SELECT * FROM [ACC_A]", "ACC_A", dsTmp)
            ' Maximum equals the row count, and the loop sets Value to i + 1. With 3 rows the bar
            ' takes the values 1, 2 and 3 and ends full. An empty table sets Maximum to 0, and the
            ' loop body never runs.
            FrmMain.Bar1.Maximum = dsTmp.Tables("ACC_A").Rows.Count
            For i As Integer = 0 To dsTmp.Tables("ACC_A").Rows.Count - 1
                ' Each call gets the table name, the row index, the DataSet holding the rows and
                ' the open target recordset, so every row is passed to RsTmp one at a time.
                Add_To_Other_File("ACC_A", i, dsTmp, RsTmp, -1)
                FrmMain.Bar1.Value = i + 1
                ' DoEvents lets the form repaint the bar and status label between rows while the
                ' copy runs on the UI thread. It also processes any other pending input at that
                ' point.
                Application.DoEvents()
            Next
            ' The recordset must be closed here because the next Open_Rec reuses the same object.
            RsTmp.Close()
            ' Clear removes the rows of every table in dsTmp but keeps the table objects, so the
            ' rows just written are not held while the next table loads.
            dsTmp.Clear()

            FrmMain.SP7.Text = TAdditional05(21) 'ACC_B
            Open_Rec(dbTemp, RsTmp, "Select * From ACC_B")
            Read_To_DataSet("SELECT * FROM [ACC_B]", "ACC_B", dsTmp)
            FrmMain.Bar1.Maximum = dsTmp.Tables("ACC_B").Rows.Count
            For j As Integer = 0 To dsTmp.Tables("ACC_B").Rows.Count - 1
                Add_To_Other_File("ACC_B", j, dsTmp, RsTmp, -1)
                FrmMain.Bar1.Value = j + 1
                Application.DoEvents()
            Next
            RsTmp.Close()
            dsTmp.Clear()

            FrmMain.SP7.Text = TAdditional05(22) 'ACC_D
            Open_Rec(dbTemp, RsTmp, "Select * From ACC_D")
            Read_To_DataSet("SELECT * FROM [ACC_D]", "ACC_D", dsTmp)
            FrmMain.Bar1.Maximum = dsTmp.Tables("ACC_D").Rows.Count
            For r As Integer = 0 To dsTmp.Tables("ACC_D").Rows.Count - 1
                Add_To_Other_File("ACC_D", r, dsTmp, RsTmp, -1)
                FrmMain.Bar1.Value = r + 1
                Application.DoEvents()
            Next
            RsTmp.Close()
            dsTmp.Clear()

            ' ACC_E has no status text of its own, so SP7 still shows the ACC_D text while this
            ' table copies.
            Open_Rec(dbTemp, RsTmp, "Select * From ACC_E")
            Read_To_DataSet("SELECT * FROM [ACC_E]", "ACC_E", dsTmp)
            FrmMain.Bar1.Maximum = dsTmp.Tables("ACC_E").Rows.Count
            For d As Integer = 0 To dsTmp.Tables("ACC_E").Rows.Count - 1
                Add_To_Other_File("ACC_E", d, dsTmp, RsTmp, -1)
                FrmMain.Bar1.Value = d + 1
                Application.DoEvents()
            Next
            RsTmp.Close()
            dsTmp.Clear()

            FrmMain.SP7.Text = TAdditional05(23) 'ACC_K
            Open_Rec(dbTemp, RsTmp, "Select * From ACC_K")
            Read_To_DataSet("SELECT * FROM [ACC_K]", "ACC_K", dsTmp)
            FrmMain.Bar1.Maximum = dsTmp.Tables("ACC_K").Rows.Count
            For k As Integer = 0 To dsTmp.Tables("ACC_K").Rows.Count - 1
                Add_To_Other_File("ACC_K", k, dsTmp, RsTmp, -1)
                FrmMain.Bar1.Value = k + 1
                Application.DoEvents()
            Next
            RsTmp.Close()
            dsTmp.Clear()

            FrmMain.SP7.Text = TAdditional05(24) 'ACC_S
            Open_Rec(dbTemp, RsTmp, "Select * From ACC_S")
            Read_To_DataSet("SELECT * FROM [ACC_S]", "ACC_S", dsTmp)
            FrmMain.Bar1.Maximum = dsTmp.Tables("ACC_S").Rows.Count
            For s As Integer = 0 To dsTmp.Tables("ACC_S").Rows.Count - 1
                Add_To_Other_File("ACC_S", s, dsTmp, RsTmp, -1)
                FrmMain.Bar1.Value = s + 1
                Application.DoEvents()
            Next
            RsTmp.Close()
            dsTmp.Clear()

            ' ACC_T sets no status text, so the ACC_S label stays on screen during this step.
            Open_Rec(dbTemp, RsTmp, "Select * From ACC_T")
            Read_To_DataSet("SELECT * FROM [ACC_T]", "ACC_T", dsTmp)
            FrmMain.Bar1.Maximum = dsTmp.Tables("ACC_T").Rows.Count
            For t As Integer = 0 To dsTmp.Tables("ACC_T").Rows.Count - 1
                Add_To_Other_File("ACC_T", t, dsTmp, RsTmp, -1)
                FrmMain.Bar1.Value = t + 1
                Application.DoEvents()
            Next
            RsTmp.Close()
            dsTmp.Clear()

            FrmMain.SP7.Text = TAdditional05(25) 'ACC_X
            Open_Rec(dbTemp, RsTmp, "Select * From ACC_X")
            Read_To_DataSet("SELECT * FROM [ACC_X]", "ACC_X", dsTmp)
            FrmMain.Bar1.Maximum = dsTmp.Tables("ACC_X").Rows.Count
            For x As Integer = 0 To dsTmp.Tables("ACC_X").Rows.Count - 1
                Add_To_Other_File("ACC_X", x, dsTmp, RsTmp, -1)
                FrmMain.Bar1.Value = x + 1
                Application.DoEvents()
            Next
            RsTmp.Close()
            dsTmp.Clear()

            FrmMain.SP7.Text = TAdditional05(26) 'ACC_Y
            Open_Rec(dbTemp, RsTmp, "Select * From ACC_Y")
            Read_To_DataSet("SELECT * FROM [ACC_Y]", "ACC_Y", dsTmp)
            FrmMain.Bar1.Maximum = dsTmp.Tables("ACC_Y").Rows.Count
            For y As Integer = 0 To dsTmp.Tables("ACC_Y").Rows.Count - 1
                Add_To_Other_File("ACC_Y", y, dsTmp, RsTmp, -1)
                FrmMain.Bar1.Value = y + 1
                Application.DoEvents()
            Next
            RsTmp.Close()
            dsTmp.Clear()

            FrmMain.SP7.Text = TAdditional05(27) 'ACC_Z
            Open_Rec(dbTemp, RsTmp, "Select * From ACC_Z")
            Read_To_DataSet("SELECT * FROM [ACC_Z]", "ACC_Z", dsTmp)
            FrmMain.Bar1.Maximum = dsTmp.Tables("ACC_Z").Rows.Count
            For z As Integer = 0 To dsTmp.Tables("ACC_Z").Rows.Count - 1
                Add_To_Other_File("ACC_Z", z, dsTmp, RsTmp, -1)
                FrmMain.Bar1.Value = z + 1
                Application.DoEvents()
            Next
            RsTmp.Close()
            dsTmp.Clear()

            FrmMain.SP7.Text = TAdditional05(28) 'Employee
            Open_Rec(dbTemp, RsTmp, "Select * From Employee")
            Read_To_DataSet("SELECT * FROM [Employee]", "Employee", dsTmp)
            FrmMain.Bar1.Maximum = dsTmp.Tables("Employee").Rows.Count
            For e As Integer = 0 To dsTmp.Tables("Employee").Rows.Count - 1
                Add_To_Other_File("Employee", e, dsTmp, RsTmp, -1)
                FrmMain.Bar1.Value = e + 1
                Application.DoEvents()
            Next
            RsTmp.Close()
            dsTmp.Clear()

            FrmMain.SP7.Text = TAdditional05(29) 'Emp_A
            Open_Rec(dbTemp, RsTmp, "Select * From Emp_A")
            Read_To_DataSet("SELECT * FROM [Emp_A]", "Emp_A", dsTmp)
            FrmMain.Bar1.Maximum = dsTmp.Tables("Emp_A").Rows.Count
            For ae As Integer = 0 To dsTmp.Tables("Emp_A").Rows.Count - 1
                Add_To_Other_File("Emp_A", ae, dsTmp, RsTmp, -1)
                FrmMain.Bar1.Value = ae + 1
                Application.DoEvents()
            Next
            RsTmp.Close()
            dsTmp.Clear()

            FrmMain.SP7.Text = TAdditional05(30) 'Emp_B
            Open_Rec(dbTemp, RsTmp, "Select * From Emp_B")
            Read_To_DataSet("SELECT * FROM [Emp_B]", "Emp_B", dsTmp)
            FrmMain.Bar1.Maximum = dsTmp.Tables("Emp_B").Rows.Count
            For eo As Integer = 0 To dsTmp.Tables("Emp_B").Rows.Count - 1
                Add_To_Other_File("Emp_B", eo, dsTmp, RsTmp, -1)
                FrmMain.Bar1.Value = eo + 1
                Application.DoEvents()
            Next
            RsTmp.Close()
            dsTmp.Clear()

            ' Emp_C keeps the Emp_B status text because SP7 is not changed before it.
            Open_Rec(dbTemp, RsTmp, "Select * From Emp_C")
            Read_To_DataSet("SELECT * FROM [Emp_C]", "Emp_C", dsTmp)
            FrmMain.Bar1.Maximum = dsTmp.Tables("Emp_C").Rows.Count
            For op As Integer = 0 To dsTmp.Tables("Emp_C").Rows.Count - 1
                Add_To_Other_File("Emp_C", op, dsTmp, RsTmp, -1)
                FrmMain.Bar1.Value = op + 1
                Application.DoEvents()
            Next
            RsTmp.Close()
            dsTmp.Clear()

            FrmMain.SP7.Text = TAdditional05(31) 'Emp_S
            Open_Rec(dbTemp, RsTmp, "Select * From Emp_S")
            Read_To_DataSet("SELECT * FROM [Emp_S]", "Emp_S", dsTmp)
            FrmMain.Bar1.Maximum = dsTmp.Tables("Emp_S").Rows.Count
            For ep As Integer = 0 To dsTmp.Tables("Emp_S").Rows.Count - 1
                Add_To_Other_File("Emp_S", ep, dsTmp, RsTmp, -1)
                FrmMain.Bar1.Value = ep + 1
                Application.DoEvents()
            Next
            RsTmp.Close()
            dsTmp.Clear()

            FrmMain.SP7.Text = TAdditional05(32) 'Phones
            Open_Rec(dbTemp, RsTmp, "Select * From Phones")
            Read_To_DataSet("SELECT * FROM [Phones]", "Phones", dsTmp)
            FrmMain.Bar1.Maximum = dsTmp.Tables("Phones").Rows.Count
            For ph As Integer = 0 To dsTmp.Tables("Phones").Rows.Count - 1
                Add_To_Other_File("Phones", ph, dsTmp, RsTmp, -1)
                FrmMain.Bar1.Value = ph + 1
                Application.DoEvents()
            Next
            RsTmp.Close()
            dsTmp.Clear()

            FrmMain.SP7.Text = TAdditional05(33) 'Constants
            Open_Rec(dbTemp, RsTmp, "Select * From Constants")
            Read_To_DataSet("SELECT * FROM [Constants]", "Constants", dsTmp)
            FrmMain.Bar1.Maximum = dsTmp.Tables("Constants").Rows.Count
            For cn As Integer = 0 To dsTmp.Tables("Constants").Rows.Count - 1
                Add_To_Other_File("Constants", cn, dsTmp, RsTmp, -1)
                FrmMain.Bar1.Value = cn + 1
                Application.DoEvents()
            Next
            RsTmp.Close()
            dsTmp.Clear()

            ' Others, Users, Emp_Users, List, Panel and ACC_C run one after another without
            ' touching SP7, so the Constants text stays up for all of them.
            Open_Rec(dbTemp, RsTmp, "Select * From Others")
            Read_To_DataSet("SELECT * FROM [Others]", "Others", dsTmp)
            FrmMain.Bar1.Maximum = dsTmp.Tables("Others").Rows.Count
            For oth As Integer = 0 To dsTmp.Tables("Others").Rows.Count - 1
                Add_To_Other_File("Others", oth, dsTmp, RsTmp, -1)
                FrmMain.Bar1.Value = oth + 1
                Application.DoEvents()
            Next
            RsTmp.Close()
            dsTmp.Clear()

            Open_Rec(dbTemp, RsTmp, "Select * From Users")
            Read_To_DataSet("SELECT * FROM [Users]", "Users", dsTmp)
            FrmMain.Bar1.Maximum = dsTmp.Tables("Users").Rows.Count
            For u As Integer = 0 To dsTmp.Tables("Users").Rows.Count - 1
                Add_To_Other_File("Users", u, dsTmp, RsTmp, -1)
                FrmMain.Bar1.Value = u + 1
                Application.DoEvents()
            Next
            RsTmp.Close()
            dsTmp.Clear()

            Open_Rec(dbTemp, RsTmp, "Select * From Emp_Users")
            Read_To_DataSet("SELECT * FROM [Emp_Users]", "Emp_Users", dsTmp)
            FrmMain.Bar1.Maximum = dsTmp.Tables("Emp_Users").Rows.Count
            For eu As Integer = 0 To dsTmp.Tables("Emp_Users").Rows.Count - 1
                Add_To_Other_File("Emp_Users", eu, dsTmp, RsTmp, -1)
                FrmMain.Bar1.Value = eu + 1
                Application.DoEvents()
            Next
            RsTmp.Close()
            dsTmp.Clear()

            Open_Rec(dbTemp, RsTmp, "Select * From List")
            Read_To_DataSet("SELECT * FROM [List]", "List", dsTmp)
            FrmMain.Bar1.Maximum = dsTmp.Tables("List").Rows.Count
            For l As Integer = 0 To dsTmp.Tables("List").Rows.Count - 1
                Add_To_Other_File("List", l, dsTmp, RsTmp, -1)
                FrmMain.Bar1.Value = l + 1
                Application.DoEvents()
            Next
            RsTmp.Close()
            dsTmp.Clear()

            Open_Rec(dbTemp, RsTmp, "Select * From Panel")
            Read_To_DataSet("SELECT * FROM [Panel]", "Panel", dsTmp)
            FrmMain.Bar1.Maximum = dsTmp.Tables("Panel").Rows.Count
            For pa As Integer = 0 To dsTmp.Tables("Panel").Rows.Count - 1
                Add_To_Other_File("Panel", pa, dsTmp, RsTmp, -1)
                FrmMain.Bar1.Value = pa + 1
                Application.DoEvents()
            Next
            RsTmp.Close()
            dsTmp.Clear()

            ' ACC_C is copied here, after Panel, rather than next to the other ACC_ tables. Its
            ' place in the sequence is this position.
            Open_Rec(dbTemp, RsTmp, "Select * From ACC_C")
            Read_To_DataSet("SELECT * FROM [ACC_C]", "ACC_C", dsTmp)
            FrmMain.Bar1.Maximum = dsTmp.Tables("ACC_C").Rows.Count
            For c As Integer = 0 To dsTmp.Tables("ACC_C").Rows.Count - 1
                Add_To_Other_File("ACC_C", c, dsTmp, RsTmp, -1)
                FrmMain.Bar1.Value = c + 1
                Application.DoEvents()
            Next
            RsTmp.Close()
            dsTmp.Clear()

            ' The Stock_ tables follow. Only some of them update SP7, and the rest keep the most
            ' recent label.
            FrmMain.SP7.Text = TAdditional05(34) 'Stock_A
            Open_Rec(dbTemp, RsTmp, "Select * From Stock_A")
            Read_To_DataSet("SELECT * FROM [Stock_A]", "Stock_A", dsTmp)
            FrmMain.Bar1.Maximum = dsTmp.Tables("Stock_A").Rows.Count
            For sta As Integer = 0 To dsTmp.Tables("Stock_A").Rows.Count - 1
                Add_To_Other_File("Stock_A", sta, dsTmp, RsTmp, -1)
                FrmMain.Bar1.Value = sta + 1
                Application.DoEvents()
            Next
            RsTmp.Close()
            dsTmp.Clear()

            Open_Rec(dbTemp, RsTmp, "Select * From Stock_B")
            Read_To_DataSet("SELECT * FROM [Stock_B]", "Stock_B", dsTmp)
            FrmMain.Bar1.Maximum = dsTmp.Tables("Stock_B").Rows.Count
            For stb As Integer = 0 To dsTmp.Tables("Stock_B").Rows.Count - 1
                Add_To_Other_File("Stock_B", stb, dsTmp, RsTmp, -1)
                FrmMain.Bar1.Value = stb + 1
                Application.DoEvents()
            Next
            RsTmp.Close()
            dsTmp.Clear()

            Open_Rec(dbTemp, RsTmp, "Select * From Stock_C")
            Read_To_DataSet("SELECT * FROM [Stock_C]", "Stock_C", dsTmp)
            FrmMain.Bar1.Maximum = dsTmp.Tables("Stock_C").Rows.Count
            For stc As Integer = 0 To dsTmp.Tables("Stock_C").Rows.Count - 1
                Add_To_Other_File("Stock_C", stc, dsTmp, RsTmp, -1)
                FrmMain.Bar1.Value = stc + 1
                Application.DoEvents()
            Next
            RsTmp.Close()
            dsTmp.Clear()


            FrmMain.SP7.Text = TAdditional05(35) 'Stock_D
            Open_Rec(dbTemp, RsTmp, "Select * From Stock_D")
            Read_To_DataSet("SELECT * FROM [Stock_D]", "Stock_D", dsTmp)
            FrmMain.Bar1.Maximum = dsTmp.Tables("Stock_D").Rows.Count
            For std As Integer = 0 To dsTmp.Tables("Stock_D").Rows.Count - 1
                Add_To_Other_File("Stock_D", std, dsTmp, RsTmp, -1)
                FrmMain.Bar1.Value = std + 1
                Application.DoEvents()
            Next
            RsTmp.Close()
            dsTmp.Clear()


            ' Stock_F, Stock_G, Stock_H, Stock_I and Stock_J set no label, so the Stock_D text
            ' remains during them.
            Open_Rec(dbTemp, RsTmp, "Select * From Stock_F")
            Read_To_DataSet("SELECT * FROM [Stock_F]", "Stock_F", dsTmp)
            FrmMain.Bar1.Maximum = dsTmp.Tables("Stock_F").Rows.Count
            For stf As Integer = 0 To dsTmp.Tables("Stock_F").Rows.Count - 1
                Add_To_Other_File("Stock_F", stf, dsTmp, RsTmp, -1)
                FrmMain.Bar1.Value = stf + 1
                Application.DoEvents()
            Next
            RsTmp.Close()
            dsTmp.Clear()


            Open_Rec(dbTemp, RsTmp, "Select * From Stock_G")
            Read_To_DataSet("SELECT * FROM [Stock_G]", "Stock_G", dsTmp)
            FrmMain.Bar1.Maximum = dsTmp.Tables("Stock_G").Rows.Count
            For stg As Integer = 0 To dsTmp.Tables("Stock_G").Rows.Count - 1
                Add_To_Other_File("Stock_G", stg, dsTmp, RsTmp, -1)
                FrmMain.Bar1.Value = stg + 1
                Application.DoEvents()
            Next
            RsTmp.Close()
            dsTmp.Clear()


            Open_Rec(dbTemp, RsTmp, "Select * From Stock_H")
            Read_To_DataSet("SELECT * FROM [Stock_H]", "Stock_H", dsTmp)
            FrmMain.Bar1.Maximum = dsTmp.Tables("Stock_H").Rows.Count
            For sth As Integer = 0 To dsTmp.Tables("Stock_H").Rows.Count - 1
                Add_To_Other_File("Stock_H", sth, dsTmp, RsTmp, -1)
                FrmMain.Bar1.Value = sth + 1
                Application.DoEvents()
            Next
            RsTmp.Close()
            dsTmp.Clear()

            Open_Rec(dbTemp, RsTmp, "Select * From Stock_I")
            Read_To_DataSet("SELECT * FROM [Stock_I]", "Stock_I", dsTmp)
            FrmMain.Bar1.Maximum = dsTmp.Tables("Stock_I").Rows.Count
            For sti As Integer = 0 To dsTmp.Tables("Stock_I").Rows.Count - 1
                Add_To_Other_File("Stock_I", sti, dsTmp, RsTmp, -1)
                FrmMain.Bar1.Value = sti + 1
                Application.DoEvents()
            Next
            RsTmp.Close()
            dsTmp.Clear()

            Open_Rec(dbTemp, RsTmp, "Select * From Stock_J")
            Read_To_DataSet("SELECT * FROM [Stock_J]", "Stock_J", dsTmp)
            FrmMain.Bar1.Maximum = dsTmp.Tables("Stock_J").Rows.Count
            For sJ As Integer = 0 To dsTmp.Tables("Stock_J").Rows.Count - 1
                Add_To_Other_File("Stock_J", sJ, dsTmp, RsTmp, -1)
                FrmMain.Bar1.Value = sJ + 1
                Application.DoEvents()
            Next
            RsTmp.Close()
            dsTmp.Clear()

            FrmMain.SP7.Text = TAdditional05(36) 'Stock_L
            Open_Rec(dbTemp, RsTmp, "Select * From Stock_L")
            Read_To_DataSet("SELECT * FROM [Stock_L]", "Stock_L", dsTmp)
            FrmMain.Bar1.Maximum = dsTmp.Tables("Stock_L").Rows.Count
            For stL As Integer = 0 To dsTmp.Tables("Stock_L").Rows.Count - 1
                Add_To_Other_File("Stock_L", stL, dsTmp, RsTmp, -1)
                FrmMain.Bar1.Value = stL + 1
                Application.DoEvents()
            Next
            RsTmp.Close()
            dsTmp.Clear()

            ' Stock_M keeps the Stock_L status text.
            Open_Rec(dbTemp, RsTmp, "Select * From Stock_M")
            Read_To_DataSet("SELECT * FROM [Stock_M]", "Stock_M", dsTmp)
            FrmMain.Bar1.Maximum = dsTmp.Tables("Stock_M").Rows.Count
            For stm As Integer = 0 To dsTmp.Tables("Stock_M").Rows.Count - 1
                Add_To_Other_File("Stock_M", stm, dsTmp, RsTmp, -1)
                FrmMain.Bar1.Value = stm + 1
                Application.DoEvents()
            Next
            RsTmp.Close()
            dsTmp.Clear()

            FrmMain.SP7.Text = TAdditional05(37) 'Stock_V
            Open_Rec(dbTemp, RsTmp, "Select * From Stock_V")
            Read_To_DataSet("SELECT * FROM [Stock_V]", "Stock_V", dsTmp)
            FrmMain.Bar1.Maximum = dsTmp.Tables("Stock_V").Rows.Count
            For stv As Integer = 0 To dsTmp.Tables("Stock_V").Rows.Count - 1
                Add_To_Other_File("Stock_V", stv, dsTmp, RsTmp, -1)
                FrmMain.Bar1.Value = stv + 1
                Application.DoEvents()
            Next
            RsTmp.Close()
            dsTmp.Clear()

            FrmMain.SP7.Text = TAdditional05(38) 'Stock_W
            Open_Rec(dbTemp, RsTmp, "Select * From Stock_W")
            Read_To_DataSet("SELECT * FROM [Stock_W]", "Stock_W", dsTmp)
            FrmMain.Bar1.Maximum = dsTmp.Tables("Stock_W").Rows.Count
            For stw As Integer = 0 To dsTmp.Tables("Stock_W").Rows.Count - 1
                Add_To_Other_File("Stock_W", stw, dsTmp, RsTmp, -1)
                FrmMain.Bar1.Value = stw + 1
                Application.DoEvents()
            Next
            RsTmp.Close()
            dsTmp.Clear()


            ' The last recordset is already closed, so closing the connection here releases the
            ' backup file before the success message appears.
            dbTemp.Close()
            FrmMain.Cursor = Cursors.Default
            FrmMain.Bar1.Visible = False
            ' The status label goes back to NameData, which is the same value the error handler
            ' restores.
            FrmMain.SP7.Text = NameData
            ' The success message is reached only when every table step has finished without an
            ' error.
            MessageBox.Show(LMessage(12), STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End With
        ' Exit Sub stops control from falling into the error handler after a successful run.
        Exit Sub
' Control arrives here from any failing statement after On Error GoTo. The backup file created by
' CompactDatabase is left on disk with whatever rows were copied before the failure.
BackupError:
        ' The state is checked before closing, so an error before any Open_Rec, or between a Close
        ' and the next open, does not raise a second error here.
        If RsTmp.State <> ADODB.ObjectStateEnum.adStateClosed Then RsTmp.Close()
        ' dbTemp may already be closed or may still point at the new file, depending on where the
        ' failure happened. Only a connection that is not closed is closed.
        If dbTemp.State <> ADODB.ObjectStateEnum.adStateClosed Then dbTemp.Close()
        FrmMain.Cursor = Cursors.Default
        FrmMain.Bar1.Visible = False
        FrmMain.SP7.Text = NameData
        ' The message uses the error's own description with the program's title and an error icon,
        ' and the method then ends.
        MessageBox.Show(Err.Description, STitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub
End Module
