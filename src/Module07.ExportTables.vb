' Copies rows from the source database into the SQLite connection held in tSQLiteConnection, one
' exporter per table family: accounts, cost centers, salesmen, products, invoices, warehouses and
' groups. Each exporter fills the shared DataSet tDS, sizes FrmMain.Bar1 to the row count, and
' opens one SQLite transaction for its whole loop. For each parent row it calls Read_To_Memory,
' takes T_UUID from the first element of the matching array, calls tAdd_Empty_Rec and
' Add_To_tData, and then, for products and invoices, reads the child tables keyed by that UUID.
' The callers share tDS, T_UUID, T_NumRec and the loop counters, so exporters must run one at a
' time.
Imports System.Data.SQLite

Partial Module Module07

    ''' <summary>
    ''' Under On Error Resume Next, any statement that raises an error is skipped and the next one
    ''' runs, so a failed query or conversion does not stop the export.
    ''' </summary>
    Public Sub Export_Accounts(ByVal Oky As Byte)
        On Error Resume Next
        FrmMain.SP7.Text = TAdditional05(20)
        ' When Checks(1) is set, rows whose Tools column is true are left out. The literal depends
        ' on DatabaseType: type 1 compares against the Boolean False, and the others compare
        ' against the text 'False'.
        If Checks(1) Then
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Tools] = False Order By [Code]", "ACC_A", tDS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Tools] = 'False' Order By [Code]", "ACC_A", tDS)
            End If
        Else
            Read_To_DataSet("SELECT * FROM [ACC_A] Order By [Code]", "ACC_A", tDS)
        End If
        FrmMain.Bar1.Maximum = tDS.Tables("ACC_A").Rows.Count
        ' Export_To_App becomes True only when rows exist. It is never reset to False here, so an
        ' empty table does not clear a True left by an earlier exporter.
        If FrmMain.Bar1.Maximum > 0 Then Export_To_App = True
        ' "begin" and "end" bracket every insert of the loop in one SQLite transaction, so the
        ' rows are committed together rather than one by one.
        tSQLiteCmd = New SQLiteCommand("begin", tSQLiteConnection)
        tSQLiteCmd.ExecuteNonQuery()
        For I = 0 To tDS.Tables("ACC_A").Rows.Count - 1
            Read_To_Memory(Oky, "ACC_A", I)
            T_UUID = ACC_A(0)
            ' If Number is empty or not an integer, CInt raises an error, which is skipped, and
            ' T_NumRec keeps its value from the previous row.
            T_NumRec = CInt(tDS.Tables("ACC_A").Rows(I)("Number").ToString())
            tAdd_Empty_Rec(10, "ACC_A", T_UUID)
            Add_To_tData(T_UUID, "ACC_A")
            ' I + 1 runs from 1 to Rows.Count, so the bar reaches exactly the Maximum set above.
            ' DoEvents lets the form repaint during long exports.
            FrmMain.Bar1.Value = I + 1
            Application.DoEvents()
        Next I
        tSQLiteCmd = New SQLiteCommand("end", tSQLiteConnection)
        tSQLiteCmd.ExecuteNonQuery()
        ' Emptying the shared DataSet leaves it blank for the next exporter.
        tDS.Clear()
    End Sub

    Public Sub Export_CostCenters(ByVal Oky As Byte)
        On Error Resume Next
        FrmMain.SP7.Text = TAdditional05(21)
        ' With Checks(1) set, only cost centers with an empty SNoNameE are exported. Allow = 0
        ' applies in both branches.
        If Checks(1) Then
            Read_To_DataSet("SELECT * FROM [ACC_B] Where [SNoNameE] = '' And Allow = 0 Order By [Code]", "ACC_B", tDS)
        Else
            Read_To_DataSet("SELECT * FROM [ACC_B] Where Allow = 0 Order By [Code]", "ACC_B", tDS)
        End If
        FrmMain.Bar1.Maximum = tDS.Tables("ACC_B").Rows.Count
        If FrmMain.Bar1.Maximum > 0 Then Export_To_App = True
        tSQLiteCmd = New SQLiteCommand("begin", tSQLiteConnection)
        tSQLiteCmd.ExecuteNonQuery()
        For I = 0 To tDS.Tables("ACC_B").Rows.Count - 1
            Read_To_Memory(Oky, "ACC_B", I)
            T_UUID = ACC_B(0)
            T_NumRec = CInt(tDS.Tables("ACC_B").Rows(I)("Number").ToString())
            tAdd_Empty_Rec(19, "ACC_B", T_UUID)
            Add_To_tData(T_UUID, "ACC_B")
            FrmMain.Bar1.Value = I + 1
            Application.DoEvents()
        Next I
        tSQLiteCmd = New SQLiteCommand("end", tSQLiteConnection)
        tSQLiteCmd.ExecuteNonQuery()
        tDS.Clear()
    End Sub

    ''' <summary>
    ''' Salesmen are exported unfiltered and ordered by Number rather than Code. Unlike accounts,
    ''' this exporter never sets Export_To_App.
    ''' </summary>
    Public Sub Export_Salesmen(ByVal Oky As Byte)
        On Error Resume Next
        FrmMain.SP7.Text = TAdditional05(27)
        Read_To_DataSet("Select * From ACC_Z Order By [Number]", "ACC_Z", tDS)
        FrmMain.Bar1.Maximum = tDS.Tables("ACC_Z").Rows.Count
        tSQLiteCmd = New SQLiteCommand("begin", tSQLiteConnection)
        tSQLiteCmd.ExecuteNonQuery()
        For I = 0 To tDS.Tables("ACC_Z").Rows.Count - 1
            Read_To_Memory(Oky, "ACC_Z", I)
            T_UUID = ACC_Z(0)
            T_NumRec = CInt(tDS.Tables("ACC_Z").Rows(I)("Number").ToString())
            tAdd_Empty_Rec(9, "ACC_Z", T_UUID)
            Add_To_tData(T_UUID, "ACC_Z")
            FrmMain.Bar1.Value = I + 1
            Application.DoEvents()
        Next I
        tSQLiteCmd = New SQLiteCommand("end", tSQLiteConnection)
        tSQLiteCmd.ExecuteNonQuery()
        tDS.Clear()
    End Sub

    Public Sub Export_Products(ByVal Oky As Byte)
        On Error Resume Next
        FrmMain.SP7.Text = TAdditional05(34)
        ' With Checks(1) set, only products with GNum = 0 are exported.
        If Checks(1) Then
            Read_To_DataSet("Select * From [Stock_A] Where GNum = 0 Order By [Code]", "Stock_A", tDS)
        Else
            Read_To_DataSet("Select * From [Stock_A] Order By [Code]", "Stock_A", tDS)
        End If
        FrmMain.Bar1.Maximum = tDS.Tables("Stock_A").Rows.Count
        If FrmMain.Bar1.Maximum > 0 Then Export_To_App = True
        tSQLiteCmd = New SQLiteCommand("begin", tSQLiteConnection)
        tSQLiteCmd.ExecuteNonQuery()
        For I = 0 To tDS.Tables("Stock_A").Rows.Count - 1
            Read_To_Memory(Oky, "Stock_A", I)
            T_UUID = Stock_A(0)
            T_NumRec = CInt(tDS.Tables("Stock_A").Rows(I)("Number").ToString())
            tAdd_Empty_Rec(1, "Stock_A", T_UUID)
            Add_To_tData(T_UUID, "Stock_A")
            ' Doubling each single quote keeps T_UUID inside the SQL string literal, so a UUID a'b
            ' is sent as 'a''b'.
            Read_To_DataSet("SELECT * FROM [Stock_B] Where [B_UUID] = '" & Replace(T_UUID, "'", "''") & "'", "Stock_B", tDS)
            ' Only row 0 of Stock_B is read, so at most one Stock_B row per product is passed on.
            Read_To_Memory(Oky, "Stock_B", 0)
            Add_To_tData(T_UUID, "Stock_B")
            ' Each child table is emptied after its rows are handed over, so the loop for the next
            ' product sees only its own query's rows.
            tDS.Tables("Stock_B").Clear()
            Read_To_DataSet("SELECT * FROM [Stock_C] Where [C_UUID] = '" & Replace(T_UUID, "'", "''") & "'", "Stock_C", tDS)
            ' Stock_C and Stock_D rows are added under the parent product's T_UUID, which ties
            ' them to that product in the output.
            For II = 0 To tDS.Tables("Stock_C").Rows.Count - 1
                Read_To_Memory(Oky, "Stock_C", II)
                Add_To_tData(T_UUID, "Stock_C")
            Next II
            tDS.Tables("Stock_C").Clear()
            Read_To_DataSet("SELECT * FROM [Stock_D] Where [NumInv] = '" & Replace(T_UUID, "'", "''") & "'", "Stock_D", tDS)
            For II = 0 To tDS.Tables("Stock_D").Rows.Count - 1
                Read_To_Memory(Oky, "Stock_D", II)
                Add_To_tData(T_UUID, "Stock_D")
            Next II
            tDS.Tables("Stock_D").Clear()
            FrmMain.Bar1.Value = I + 1
            Application.DoEvents()
        Next I
        tSQLiteCmd = New SQLiteCommand("end", tSQLiteConnection)
        tSQLiteCmd.ExecuteNonQuery()
        tDS.Clear()
    End Sub

    Public Sub Export_Invoices(ByVal Oky As Byte)
        On Error Resume Next
        FrmMain.SP7.Text = TAdditional05(35)
        If Checks(1) Then
            ' Only invoices with CodeInv of 20, 21 or 22 (bounds inclusive) are selected.
            ' Checks(1) further limits them to rows with an empty SSendE.
            Read_To_DataSet("Select * From [Stock_F] Where CodeInv >= 20 And CodeInv <= 22 And SSendE = '' Order By [Number]", "Stock_F", tDS)
        Else
            Read_To_DataSet("Select * From [Stock_F] Where CodeInv >= 20 And CodeInv <= 22 Order By [Number]", "Stock_F", tDS)
        End If
        FrmMain.Bar1.Maximum = tDS.Tables("Stock_F").Rows.Count
        If FrmMain.Bar1.Maximum > 0 Then Export_To_App = True
        tSQLiteCmd = New SQLiteCommand("begin", tSQLiteConnection)
        tSQLiteCmd.ExecuteNonQuery()
        For I = 0 To tDS.Tables("Stock_F").Rows.Count - 1
            Read_To_Memory(Oky, "Stock_F", I)
            T_UUID = Stock_F(0)
            T_NumRec = CInt(tDS.Tables("Stock_F").Rows(I)("Number").ToString())
            ' These header fields go into shared variables before tAdd_Empty_Rec and Add_To_tData
            ' are called for this invoice, so they are set by the time those calls run.
            NumInv = tDS.Tables("Stock_F").Rows(I)("NumInv").ToString()
            NumQ = CInt(tDS.Tables("Stock_F").Rows(I)("NumRec").ToString())
            CodeInv = CInt(tDS.Tables("Stock_F").Rows(I)("CodeInv").ToString())
            NoInv = tDS.Tables("Stock_F").Rows(I)("NoInv").ToString()
            NoInvE = tDS.Tables("Stock_F").Rows(I)("NoInvE").ToString()
            tAdd_Empty_Rec(13, "Stock_F", T_UUID)
            Add_To_tData(T_UUID, "Stock_F")
            ' Child rows are fetched in the fixed order Stock_D, then Stock_G, then Stock_I, each
            ' under the invoice's T_UUID.
            Read_To_DataSet("SELECT * FROM [Stock_D] Where [NumInv] = '" & Replace(T_UUID, "'", "''") & "'", "Stock_D", tDS)
            For II = 0 To tDS.Tables("Stock_D").Rows.Count - 1
                Read_To_Memory(Oky, "Stock_D", II)
                Add_To_tData(T_UUID, "Stock_D")
            Next II
            tDS.Tables("Stock_D").Clear()
            Read_To_DataSet("SELECT * FROM [Stock_G] Where [G_UUID] = '" & Replace(T_UUID, "'", "''") & "' Order By [Num]", "Stock_G", tDS)
            For II = 0 To tDS.Tables("Stock_G").Rows.Count - 1
                Read_To_Memory(Oky, "Stock_G", II)
                Add_To_tData(T_UUID, "Stock_G")
            Next II
            tDS.Tables("Stock_G").Clear()
            ' Stock_I rows are kept when Num is -20 or positive. Num 3 and -20 pass, while 0 and
            ' -5 are dropped. Ordering by Num keeps the lines in sequence.
            Read_To_DataSet("SELECT * FROM Stock_I Where (Num = -20 Or Num > 0) And [I_UUID] = '" & Replace(T_UUID, "'", "''") & "' Order By [Num]", "Stock_I", tDS)
            For II = 0 To tDS.Tables("Stock_I").Rows.Count - 1
                Read_To_Memory(Oky, "Stock_I", II)
                Add_To_tData(T_UUID, "Stock_I")
            Next II
            tDS.Tables("Stock_I").Clear()
            FrmMain.Bar1.Value = I + 1
            Application.DoEvents()
        Next I
        tSQLiteCmd = New SQLiteCommand("end", tSQLiteConnection)
        tSQLiteCmd.ExecuteNonQuery()
        tDS.Clear()
    End Sub

    ''' <summary>
    ''' Warehouses, like groups, are exported unfiltered by Number order and do not set
    ''' Export_To_App.
    ''' </summary>
    Public Sub Export_Warehouses(ByVal Oky As Byte)
        On Error Resume Next
        FrmMain.SP7.Text = TAdditional05(37)
        Read_To_DataSet("Select * From Stock_V Order By [Number]", "Stock_V", tDS)
        FrmMain.Bar1.Maximum = tDS.Tables("Stock_V").Rows.Count
        tSQLiteCmd = New SQLiteCommand("begin", tSQLiteConnection)
        tSQLiteCmd.ExecuteNonQuery()
        For I = 0 To tDS.Tables("Stock_V").Rows.Count - 1
            Read_To_Memory(Oky, "Stock_V", I)
            T_UUID = Stock_V(0)
            T_NumRec = CInt(tDS.Tables("Stock_V").Rows(I)("Number").ToString())
            tAdd_Empty_Rec(17, "Stock_V", T_UUID)
            Add_To_tData(T_UUID, "Stock_V")
            FrmMain.Bar1.Value = I + 1
            Application.DoEvents()
        Next I
        tSQLiteCmd = New SQLiteCommand("end", tSQLiteConnection)
        tSQLiteCmd.ExecuteNonQuery()
        tDS.Clear()
    End Sub

    Public Sub Export_Groups(ByVal Oky As Byte)
        On Error Resume Next
        FrmMain.SP7.Text = TAdditional05(38)
        Read_To_DataSet("Select * From Stock_W Order By [Number]", "Stock_W", tDS)
        FrmMain.Bar1.Maximum = tDS.Tables("Stock_W").Rows.Count
        tSQLiteCmd = New SQLiteCommand("begin", tSQLiteConnection)
        tSQLiteCmd.ExecuteNonQuery()
        For I = 0 To tDS.Tables("Stock_W").Rows.Count - 1
            Read_To_Memory(Oky, "Stock_W", I)
            T_UUID = Stock_W(0)
            T_NumRec = CInt(tDS.Tables("Stock_W").Rows(I)("Number").ToString())
            ' Groups pass the same first argument, 17, to tAdd_Empty_Rec as warehouses do.
            tAdd_Empty_Rec(17, "Stock_W", T_UUID)
            Add_To_tData(T_UUID, "Stock_W")
            FrmMain.Bar1.Value = I + 1
            Application.DoEvents()
        Next I
        tSQLiteCmd = New SQLiteCommand("end", tSQLiteConnection)
        tSQLiteCmd.ExecuteNonQuery()
        tDS.Clear()
    End Sub

End Module
