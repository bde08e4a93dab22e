Imports System.Data.OleDb
Imports System.Data.SqlClient

''' <summary>
''' The import side of Module07: bringing a company file, an inbox file or a seller-app file (the
''' t* connection the caller opened, tDatabaseType set) into the open company database with the
''' Import_* routines.
''' </summary>
Partial Module Module07

    ''' <summary>
    ''' Imports the source that the caller opened on the t* connection. Oky tells who started it
    ''' (0 the whole-file button, 1 and 2 the inbox buttons, 3 the seller app) and is handed to
    ''' every Import_ routine, which picks its rows by it. Checks(6) to Checks(9) choose the parts,
    ''' as Export_To_AlMotawar does: accounts, cost centres, currencies and salesmen; groups,
    ''' warehouses and items; contracts and invoices; documents and vouchers. A whole file also
    ''' brings the settings lists (with the visits), the staff, the daily work and the phone book; the
    ''' seller app brings its visits with Import_ACC_C.
    ''' </summary>
    Public Sub Import_From_AlMotawar(ByVal Oky As Byte)
        Synchroniztion_Now = True
        Read_TAdditional(5)
        FrmMain.Bar1.Visible = True

        If Oky = 0 Then
            Import_Operations(Oky)
            Import_SpecialShortcuts(Oky)
        End If
        If Checks(6) Then
            Import_Accounts(Oky)
            Import_CostCenters(Oky)
            Import_Currencies(Oky)
            Import_Salesmen(Oky)
        End If
        If Oky = 0 Then
            Import_Shifts(Oky)
            Import_Employees(Oky)
        End If
        If Checks(7) Then
            Import_Groups(Oky)
            Import_Warehouses(Oky)
            Import_Products(Oky)
        End If
        If Checks(8) Then
            Import_Contracts(Oky)
            Import_Invoices(Oky)
        End If
        If Checks(9) Then
            Import_Documents(Oky)
            Import_DocumentsMovements(Oky)
            Import_Vouchers(Oky)
        End If
        If Oky = 0 Then
            Import_DailyWorking(Oky)
            Import_Wages(Oky)
            Import_Telephone(Oky)
        End If
        If Oky = 3 Then
            Import_ACC_C()
        End If

        FrmMain.Bar1.Visible = False
        Synchroniztion_Now = False
    End Sub

    ''' <summary>The English screen's name for Import_From_AlMotawar.</summary>
    Public Sub Import_From_LanraTra(ByVal Oky As Byte)
        Import_From_AlMotawar(Oky)
    End Sub

    ''' <summary>The English screen's name for Export_To_AlMotawar.</summary>
    Public Function Export_To_LanraTra(ByVal Oky As Byte) As String
        Return Export_To_AlMotawar(Oky)
    End Function

    ''' <summary>
    ''' Imports the account cards (ACC_A) as Import_CostCenters does the cost centres: a card is
    ''' added under its UUID when it is missing, or rewritten when Checks(3) (replace) is set.
    ''' Checks(1) (synchronise) takes only the cards not yet sent ([Tools] False), with Checks(5)
    ''' those changed between F_Date and T_Date.
    ''' </summary>
    Public Sub Import_Accounts(ByVal Oky As Byte)
        On Error Resume Next
        FrmMain.SP7.Text = TAdditional05(20)
        Dim NotSent As String
        If tDatabaseType = 1 Then NotSent = "[Tools] = False" Else NotSent = "[Tools] = 'False'"
        If Oky = 0 Then
            If Checks(1) And Checks(5) And tDatabaseType = 1 Then
                tRead_To_DataSet("Select * From ACC_A Where [LastDate] Between #" & Format(F_Date, tR_Date) & "# And #" & Format(T_Date, tR_Date) & "# Order By [Code]", "ACC_A", tDS)
            ElseIf Checks(1) And Checks(5) And tDatabaseType = 3 Then
                tRead_To_DataSet("Select * From ACC_A Where [LastDate] Between '" & Format(F_Date, tR_Date) & "' And '" & Format(T_Date, tR_Date) & "' Order By [Code]", "ACC_A", tDS)
            ElseIf Checks(1) And Not Checks(5) Then
                tRead_To_DataSet("SELECT * FROM [ACC_A] Where " & NotSent & " Order By [Code]", "ACC_A", tDS)
            Else
                tRead_To_DataSet("Select * From ACC_A Order By [Code]", "ACC_A", tDS)
            End If
        ElseIf Oky = 3 Then
            If Checks(1) Then
                tRead_To_DataSet("SELECT * FROM [ACC_A] Where " & NotSent & " Order By [Code]", "ACC_A", tDS)
            Else
                tRead_To_DataSet("Select * From ACC_A Order By [Code]", "ACC_A", tDS)
            End If
        Else
            tRead_To_DataSet("SELECT * FROM [ACC_A] Where " & NotSent & " Order By [Code]", "ACC_A", tDS)
        End If
        FrmMain.Bar1.Maximum = tDS.Tables("ACC_A").Rows.Count
        For I = 0 To tDS.Tables("ACC_A").Rows.Count - 1
            Call Read_To_Memory(Oky, "ACC_A", I)
            T_NumRec = 0 : T_UUID = ACC_A(0)
            Read_To_DataSet("SELECT * FROM [ACC_A] Where [UUID] = '" & SqlText(T_UUID) & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count = 0 Then
                T_NumRec = Add_Empty_Rec(10, "ACC_A", 0, CStr(ACC_A(1)), "", T_UUID)
            ElseIf Checks(3) Then
                T_NumRec = DS.Tables("ACC_A").Rows(0).Item("Number").ToString
            End If
            If T_NumRec > 0 Then
                NumInv = CStr(ACC_A(1)) : NoInv = ""
                Add_To_Data(T_UUID, "ACC_A")
            End If
            FrmMain.Bar1.Value = I + 1 : Application.DoEvents()
        Next I
        tDS.Clear() : DS.Clear()
    End Sub

    ''' <summary>
    ''' Imports the phone book (Phones): a card missing under its UUID is added, an existing one
    ''' is rewritten when Checks(3) (replace) is set; every column of the source card is copied.
    ''' </summary>
    Public Sub Import_Telephone(ByVal Oky As Byte)
        On Error Resume Next
        tRead_To_DataSet("Select * From [Phones] Order By [Number]", "Phones", tDS)
        With tDS.Tables("Phones")
            FrmMain.Bar1.Maximum = .Rows.Count
            For I As Integer = 0 To .Rows.Count - 1
                T_NumRec = 0 : T_UUID = .Rows(I)("UUID").ToString
                Read_To_DataSet("SELECT [Number] FROM [Phones] Where [UUID] = '" & SqlText(T_UUID) & "'", "Phones", DS)
                If DS.Tables("Phones").Rows.Count = 0 Then
                    T_NumRec = Add_Empty_Rec(8, "Phones", 0, .Rows(I)("Code").ToString, "", T_UUID)
                ElseIf Checks(3) Then
                    T_NumRec = DS.Tables("Phones").Rows(0).Item("Number").ToString
                End If
                DS.Tables("Phones").Clear()
                If T_NumRec > 0 Then Copy_Row_To_Data("Phones", .Rows(I), T_NumRec)
                FrmMain.Bar1.Value = I + 1 : Application.DoEvents()
            Next
        End With
        tDS.Clear() : DS.Clear()
    End Sub

    ''' <summary>
    ''' Writes every column of Row except its keys into the row Number of STable in the company
    ''' database, the values as parameters.
    ''' </summary>
    Private Sub Copy_Row_To_Data(ByVal STable As String, ByVal Row As DataRow, ByVal Number As Integer)
        Dim Names As New List(Of String), Values As New List(Of Object)
        For Each Col As DataColumn In Row.Table.Columns
            Select Case Col.ColumnName.ToUpperInvariant()
                Case "NUMBER", "ID", "UUID"
                Case Else
                    Names.Add(Col.ColumnName)
                    Values.Add(Row(Col))
            End Select
        Next
        If Names.Count = 0 Then Exit Sub
        If DatabaseType = DatabaseTypeEnum.Access Then
            Using C As New OleDbCommand("Update [" & STable & "] Set " & String.Join(", ", Names.Select(Function(N) "[" & N & "] = ?")) & " Where [Number] = ?", AccessConnection)
                C.CommandTimeout = 1000
                For Each V As Object In Values
                    C.Parameters.AddWithValue("?", V)
                Next
                C.Parameters.AddWithValue("?", Number)
                C.ExecuteNonQuery()
            End Using
        Else
            Using C As New SqlCommand("Update [" & STable & "] Set " & String.Join(", ", Names.Select(Function(N, K) "[" & N & "] = @P" & K)) & " Where [Number] = @N", GSQLConnection)
                C.CommandTimeout = 1000
                For K As Integer = 0 To Values.Count - 1
                    C.Parameters.AddWithValue("@P" & K, Values(K))
                Next
                C.Parameters.AddWithValue("@N", Number)
                C.ExecuteNonQuery()
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Sets InvCode, the ACC_D code of the journal that an imported invoice of type CodeInv gets,
    ''' the same codes the invoice screens give it: purchases 16, sales 15, goods in/out and
    ''' stock-take 17, point of sale 18, opening quantities 19, manufacturing 20, summary invoices
    ''' 14, horizontal invoices 13. Orders, quotations and transfers (0) get none.
    ''' </summary>
    Public Sub Convert_Invoice()
        Select Case CodeInv
            Case 0, 2 : InvCode = 16
            Case 1, 3 : InvCode = 15
            Case 4, 5, 6 : InvCode = 17
            Case 7, 8 : InvCode = 18
            Case 10 : InvCode = 19
            Case 16, 17 : InvCode = 20
            Case 23 To 26 : InvCode = 14
            Case 33 To 37 : InvCode = 13
            Case Else : InvCode = 0
        End Select
    End Sub

End Module
