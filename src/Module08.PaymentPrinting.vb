' Builds and prints a payment report for one invoice or stock document by copying its rows into
' the local Report.mdb and passing them to a Crystal report. The main database is read through
' Read_To_DataSet into DS, and rows are written to the report file through dbTemp with
' Add_To_Other_File. Per-payment lines may point at other databases, so the connection can move
' and is restored before the report tables are loaded into DataReportSet.
Imports ADODB
Imports System.Data.OleDb
Imports System.Data.SQLite
Imports Newtonsoft.Json
Imports System.Security.Cryptography
Imports System.Data.SqlClient
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common

Partial Module Module08

    Public Sub Print_Invoice_Payment(ByVal UUID As String, [Type] As Byte)
        ' On Error Resume Next
        If UUID <> "" Then
            Dim bb As Integer, bz As String, bx As Boolean, brs As Recordset = New Recordset
            ' bz starts as the current database name, so a payment whose Note is empty or names
            ' that database needs no switch; bb numbers the payments from 1.
            bb = 1 : bz = DataName : bx = False
            If dbTemp.State = 1 Then dbTemp.Close()
            dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb")
            ' Emptying every report table first means the report holds only this document's rows.
            dbTemp.Execute("Delete * From ACC_D") : dbTemp.Execute("Delete * From ACC_E")
            ' Type 0 takes the header from Stock_F; any other value takes it from Stock_L.
            If [Type] = 0 Then
                dbTemp.Execute("Delete * From Stock_F")
                Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & UUID.Replace("'", "''") & "'", "Stock_F", DS)
                If DS.Tables("Stock_F").Rows.Count > 0 Then
                    Open_Rec(dbTemp, brs, "Select * From [Stock_F]")
                    ' Passing index 0 copies only the first matching header row.
                    Add_To_Other_File("Stock_F", 0, DS, brs, 0)
                End If
            Else
                dbTemp.Execute("Delete * From Stock_L")
                Read_To_DataSet("SELECT * FROM [Stock_L] Where [UUID] = '" & UUID.Replace("'", "''") & "'", "Stock_L", DS)
                If DS.Tables("Stock_L").Rows.Count > 0 Then
                    Open_Rec(dbTemp, brs, "Select * From [Stock_L]")
                    Add_To_Other_File("Stock_L", 0, DS, brs, 0)
                End If
            End If
            'Copy Item
            Read_To_DataSet("SELECT [I_UUID], [Num], [SDesc], [Amount], [Note] FROM Stock_I Where [Num] = -21 And [I_UUID] = '" & UUID.Replace("'", "''") & "' Group By [I_UUID], [Num], [SDesc], [Amount], [Note] Order By [Note]", "Stock_I", DS)
            ' The Order By on Note keeps rows for the same database together, so each run of equal
            ' Notes triggers one switch.
            For I As Integer = 0 To DS.Tables("Stock_I").Rows.Count - 1
                If bz <> DS.Tables("Stock_I").Rows(I).Item("Note").ToString And DS.Tables("Stock_I").Rows(I).Item("Note").ToString <> "" Then
                    bz = DS.Tables("Stock_I").Rows(I).Item("Note").ToString
                    Check_DatabaseName(bz, True) : bx = True
                End If
                ' SDesc holds the UUID of the ACC_D and ACC_E rows for this payment.
                Read_To_DataSet("SELECT * FROM [ACC_D] Where [UUID] = '" & DS.Tables("Stock_I").Rows(I).Item("SDesc").ToString.Replace("'", "''") & "'", "ACC_D", DS)
                If DS.Tables("ACC_D").Rows.Count > 0 Then
                    Open_Rec(dbTemp, brs, "Select * From [ACC_D]")
                    ' bb is passed along, so the first payment's rows get 1, the second's 2, and
                    ' so on.
                    Add_To_Other_File("ACC_D", 0, DS, brs, bb)
                End If
                ' Clearing the table keeps the next pass's row count and copy limited to that
                ' pass's query.
                DS.Tables("ACC_D").Clear()
                Read_To_DataSet("SELECT * FROM [ACC_E] Where [E_UUID] = '" & DS.Tables("Stock_I").Rows(I).Item("SDesc").ToString.Replace("'", "''") & "' And [NumDoc] = '" & DS.Tables("Stock_I").Rows(I).Item("I_UUID").ToString.Replace("'", "''") & "' And [Type] = " & [Type] & " Order By [Date]", "ACC_E", DS)
                Open_Rec(dbTemp, brs, "Select * From [ACC_E]")
                ' Unlike ACC_D, every matching ACC_E row is copied, in date order.
                For Ie As Integer = 0 To DS.Tables("ACC_E").Rows.Count - 1
                    Add_To_Other_File("ACC_E", Ie, DS, brs, bb)
                Next
                DS.Tables("ACC_E").Clear() : bb = bb + 1
            Next I
            If bx = True Then
                ' Reconnects to the original database only if a switch left another one active.
                If bz <> DataName Then GeneralConnection(DataName, False)
            End If
            If brs.State = 1 Then brs.Close()
            DS.Clear() : dbTemp.Close()

            ReportCon.Open()
            DataReportAdapter = New OleDbDataAdapter("SELECT * FROM ACC_D", ReportCon)
            DataReportAdapter.Fill(DataReportSet, "ACC_D")
            DataReportAdapter = New OleDbDataAdapter("SELECT * FROM ACC_E", ReportCon)
            DataReportAdapter.Fill(DataReportSet, "ACC_E")
            If [Type] = 0 Then
                DataReportAdapter = New OleDbDataAdapter("SELECT * FROM Stock_F", ReportCon)
                DataReportAdapter.Fill(DataReportSet, "Stock_F")
            Else
                DataReportAdapter = New OleDbDataAdapter("SELECT * FROM Stock_L", ReportCon)
                DataReportAdapter.Fill(DataReportSet, "Stock_L")
            End If
            ReportCon.Close()

            ' Only Type 0 or 2 selects a report; Arabic uses 110 or 111, English 310 or 311.
            If xLang = 0 And [Type] = 0 Then
                ClassReportA.Print_Crystal(DataReportSet, 110, False)
            ElseIf xLang = 0 And [Type] = 2 Then
                ClassReportA.Print_Crystal(DataReportSet, 111, False)
            ElseIf xLang = 1 And [Type] = 0 Then
                ClassReportE.Print_Crystal(DataReportSet, 310, False)
            ElseIf xLang = 1 And [Type] = 2 Then
                ClassReportE.Print_Crystal(DataReportSet, 311, False)
            End If
            ' Clearing the set keeps the next print from reusing these rows.
            DataReportSet.Clear()
        End If
    End Sub
End Module
