' Handlers for the file menu items, the clock double-click, MenuA01 and MenuA02 on the main form.
' Opening (F2) and closing (F3) both close all databases and run Majeda first. Opening then shows
' a file dialog with Timer1 paused, and opens the file only if DataName was filled. Maintenance
' (F4) empties the report and temp working tables, compacts or shrinks the open data and history
' stores, compacts Report.mdb, Temp.mdb and POS.DAT in place, and prunes old exports. The other
' handlers pick between paired forms by xLang and by user permission checks, and choose modal or
' modeless display.
Imports System.IO
Imports System.Runtime.InteropServices
Imports CrystalDecisions.Windows.Forms
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Data.SqlClient

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The open databases are closed and Majeda runs before the dialog, with the same arguments
    ''' MenuF3_Click uses, so switching files starts from the same closed state as closing one.
    ''' </summary>
    Private Sub MenuF2_Click(sender As Object, e As EventArgs) Handles MenuF2.Click
        CloseAllDatabases(True, True, False, True)
        Majeda()
        ' Timer1 waits while the file is chosen and its password asked, so that it builds no
        ' reminders and starts no sync for a file that is not signed in yet.
        Timer1.Enabled = False
        ' An xLang of 0 selects FrmOpenA and any other value selects FrmOpenE; the same split
        ' picks the A or E form in the handlers below.
        If xLang = 0 Then
            FrmOpenA.ShowDialog(Me)
        Else
            FrmOpenE.ShowDialog(Me)
        End If
        Timer1.Enabled = True
        ' DataName is checked after the dialog returns; if it is still empty, nothing is opened
        ' and the databases stay closed.
        If DataName <> "" Then Open_AC()
    End Sub

    ''' <summary>
    ''' Closing runs the same two steps as the start of MenuF2_Click, without showing the open
    ''' dialog.
    ''' </summary>
    Private Sub MenuF3_Click(sender As Object, e As EventArgs) Handles MenuF3.Click
        CloseAllDatabases(True, True, False, True)
        Majeda()
    End Sub

    ''' <summary>
    ''' Empties the scratch database that dbTemp is open on: each row of its [Temp] table holds, in
    ''' Number, the name of a table to drop. The caller must open dbTemp on Temp\Temp.mdb first, as
    ''' MenuF4_Click does.
    ''' </summary>
    Private Sub Delete_Temp_Tables()
        ' With On Error Resume Next, a failed drop or a file that cannot be deleted is skipped and
        ' the work goes on, so no error reaches the caller.
        On Error Resume Next
        '============================================
        Dim RsLTemp As New ADODB.Recordset
        Open_Rec(dbTemp, RsLTemp, "Select * From [Temp]")
        '============================================
        Do Until RsLTemp.EOF
            ' The name is wrapped in square brackets so Jet SQL still parses names with spaces or
            ' a leading digit.
            dbTemp.Execute("Drop table [" & RsLTemp.Fields("Number").Value & "]")
            RsLTemp.MoveNext()
        Loop
        RsLTemp.Close()
        '============================================
        Dim DI As DirectoryInfo = New DirectoryInfo(Application.StartupPath & "\Temp\")
        Dim FI() As FileInfo = DI.GetFiles
        For Each x As FileInfo In FI
            If x.Name <> "Temp.mdb" And x.Name <> "Temp.ldb" Then
                System.IO.File.Delete(Application.StartupPath & "\Temp\" & x.Name)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Maintenance runs only when a file is open and the user answers Yes; a double-click on the
    ''' clock runs the same code. Sync is closed only when Users_CheckL(167) returns True.
    ''' </summary>
    Private Sub MenuF4_Click(sender As Object, e As EventArgs) Handles MenuF4.Click, AnalogClock1.DoubleClick
        If DataName <> "" AndAlso MsgBox(LMessage(2), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            Close_Net()
            If Users_CheckL(167) Then Close_Sync()
            Check_For_Edit("", -1, False, False, Now.Date, "", 0, False, "", False)
            '============================================
            Cursor = Cursors.WaitCursor
            '============================================
            Try
                '============================================
                If dbTemp.State = ADODB.ObjectStateEnum.adStateOpen Then dbTemp.Close()
                ' The working tables of Report.mdb are emptied here so that the compact near the
                ' end reclaims the space their rows held.
                dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb")
                '============================================
                dbTemp.Execute("Delete * From [ACC_A]")
                dbTemp.Execute("Delete * From [ACC_B]")
                dbTemp.Execute("Delete * From [ACC_C]")
                dbTemp.Execute("Delete * From [ACC_D]")
                dbTemp.Execute("Delete * From [ACC_E]")
                dbTemp.Execute("Delete * From [ACC_K]")
                dbTemp.Execute("Delete * From [ACC_S]")
                dbTemp.Execute("Delete * From [ACC_T]")
                dbTemp.Execute("Delete * From [ACC_Y]")
                dbTemp.Execute("Delete * From [Constants]")
                dbTemp.Execute("Delete * From [Emp_A]")
                dbTemp.Execute("Delete * From [Emp_B]")
                dbTemp.Execute("Delete * From [Emp_C]")
                dbTemp.Execute("Delete * From [Employee]")
                dbTemp.Execute("Delete * From [FrmAN11]")
                dbTemp.Execute("Delete * From [FrmBN11]")
                dbTemp.Execute("Delete * From [Inventory]")
                dbTemp.Execute("Delete * From [Phones]")
                dbTemp.Execute("Delete * From [Save]")
                dbTemp.Execute("Delete * From [SProducts]")
                dbTemp.Execute("Delete * From [Stock_A]")
                dbTemp.Execute("Delete * From [Stock_B]")
                dbTemp.Execute("Delete * From [Stock_C]")
                dbTemp.Execute("Delete * From [Stock_D]")
                dbTemp.Execute("Delete * From [Stock_F]")
                dbTemp.Execute("Delete * From [Stock_G]")
                dbTemp.Execute("Delete * From [Stock_I]")
                dbTemp.Execute("Delete * From [Stock_J]")
                dbTemp.Execute("Delete * From [Stock_L]")
                dbTemp.Execute("Delete * From [Stock_M]")
                '============================================
                dbTemp.Execute("Delete * From [Temp]")
                '============================================
                If dbTemp.State = ADODB.ObjectStateEnum.adStateOpen Then dbTemp.Close()
                ' dbTemp is reopened on Temp.mdb because Delete_Temp_Tables and the two deletes
                ' below act on whatever dbTemp is open on.
                dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
                Delete_Temp_Tables()
                '============================================
                dbTemp.Execute("Delete * From [Save]")
                '============================================
                dbTemp.Execute("Delete * From [Temp]")
                ' dbTemp has to be closed here, because Jet can compact Temp.mdb further down only
                ' while no connection has it open.
                dbTemp.Close()
                '============================================
                Dim jetEngine As [Object] = CreateObject("JRO.JetEngine")
                ' A DatabaseType of 1 is handled as a Jet file that is compacted; any other value
                ' is handled as a SQL Server database that is shrunk.
                If DatabaseType = 1 Then
                    AccessConnection.Close()
                    Try
                    If IO.File.Exists(Application.StartupPath & "\Compact_db1.mdb") Then IO.File.Delete(Application.StartupPath & "\Compact_db1.mdb")
                    ' The main file goes through two compacts: into Compact_db1.mdb, then, after
                    ' the original is deleted, back to DataName. If the first compact throws, the
                    ' original is still in place; the Finally reconnects with GeneralConnection,
                    ' and the exception then reaches the outer Catch, which skips every later
                    ' step.
                    jetEngine.CompactDatabase(("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DataName), _
                    ("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Compact_db1.mdb"))
                    '============================================
                    IO.File.Delete(DataName)
                    '============================================
                    jetEngine.CompactDatabase(("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Compact_db1.mdb"), _
                    ("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DataName))
                    '============================================
                    IO.File.Delete(Application.StartupPath & "\Compact_db1.mdb")
                    '============================================
                    Finally
                    GeneralConnection(DataName, False)
                    End Try
                    ' The history file is compacted the same way only if it exists, and
                    ' His_GeneralConnection reconnects to it whether or not the compact succeeded.
                    If IO.File.Exists(His_DataName) Then
                        His_AccessConnection.Close()
                        Try
                        If IO.File.Exists(Application.StartupPath & "\Compact_db1.mdb") Then IO.File.Delete(Application.StartupPath & "\Compact_db1.mdb")
                        jetEngine.CompactDatabase(("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & His_DataName), _
                        ("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Compact_db1.mdb"))
                        '============================================
                        IO.File.Delete(His_DataName)
                        '============================================
                        jetEngine.CompactDatabase(("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Compact_db1.mdb"), _
                        ("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & His_DataName))
                        '============================================
                        Finally
                        His_GeneralConnection(True)
                        End Try
                    End If
                Else
                    ' Each SQL step gets a 10000-second timeout. Switching to SIMPLE recovery lets
                    ' the log be truncated so the shrink can release it, and FULL recovery is
                    ' restored after the shrink. The second argument of DBCC SHRINKFILE is a
                    ' target size in megabytes, so 1 asks for the smallest size the contents
                    ' allow.
                    GSQLCmd = New SqlClient.SqlCommand("ALTER DATABASE " & Safe_Datafile(DataName) & " SET RECOVERY SIMPLE WITH NO_WAIT", GSQLConnection) : GSQLCmd.CommandTimeout = 10000 : GSQLCmd.ExecuteNonQuery()
                    ' Safe_Datafile(DataName) serves both as the database name above and as the
                    ' logical name of the data file here; the log file's name is the same value
                    ' with _log appended.
                    GSQLCmd = New SqlClient.SqlCommand("DBCC SHRINKFILE(" & Safe_Datafile(DataName) & ", 1)", GSQLConnection) : GSQLCmd.CommandTimeout = 10000 : GSQLCmd.ExecuteNonQuery()
                    GSQLCmd = New SqlClient.SqlCommand("DBCC SHRINKFILE(" & Safe_Datafile(DataName) & "_log, 1)", GSQLConnection) : GSQLCmd.CommandTimeout = 10000 : GSQLCmd.ExecuteNonQuery()
                    GSQLCmd = New SqlClient.SqlCommand("ALTER DATABASE " & Safe_Datafile(DataName) & " SET RECOVERY FULL WITH NO_WAIT", GSQLConnection) : GSQLCmd.CommandTimeout = 10000 : GSQLCmd.ExecuteNonQuery()
                    ' The History database, addressed by fixed names, is shrunk the same way only
                    ' when its connection is already open.
                    If His_GSQLConnection.State = ConnectionState.Open Then
                        His_GSQLCmd = New SqlClient.SqlCommand("ALTER DATABASE History SET RECOVERY SIMPLE WITH NO_WAIT", His_GSQLConnection) : His_GSQLCmd.CommandTimeout = 10000 : His_GSQLCmd.ExecuteNonQuery()
                        His_GSQLCmd = New SqlClient.SqlCommand("DBCC SHRINKFILE(History, 1)", His_GSQLConnection) : His_GSQLCmd.CommandTimeout = 10000 : His_GSQLCmd.ExecuteNonQuery()
                        His_GSQLCmd = New SqlClient.SqlCommand("DBCC SHRINKFILE(History_log, 1)", His_GSQLConnection) : His_GSQLCmd.CommandTimeout = 10000 : His_GSQLCmd.ExecuteNonQuery()
                        His_GSQLCmd = New SqlClient.SqlCommand("ALTER DATABASE History SET RECOVERY FULL WITH NO_WAIT", His_GSQLConnection) : His_GSQLCmd.CommandTimeout = 10000 : His_GSQLCmd.ExecuteNonQuery()
                    End If
                End If
                '======================================================================================================
                If IO.File.Exists(Application.StartupPath & "\Report\Compact_db1.mdb") Then IO.File.Delete(Application.StartupPath & "\Report\Compact_db1.mdb")
                ' Report.mdb is compacted into Report\Compact_db1.mdb, the original is deleted,
                ' and the copy is renamed into place. This takes one compact, where the main file
                ' above takes two.
                jetEngine.CompactDatabase(("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb"), _
                ("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Compact_db1.mdb"))
                '============================================
                IO.File.Delete(Application.StartupPath & "\Report\Report.mdb")
                '============================================
                My.Computer.FileSystem.RenameFile(Application.StartupPath & "\Report\Compact_db1.mdb", "Report.mdb")
                '======================================================================================================
                If IO.File.Exists(Application.StartupPath & "\Temp\Compact_db1.mdb") Then IO.File.Delete(Application.StartupPath & "\Temp\Compact_db1.mdb")
                ' Temp.mdb goes through the same compact, delete and rename; dbTemp was closed
                ' earlier, so no connection holds the file.
                jetEngine.CompactDatabase(("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb"), _
                ("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Compact_db1.mdb"))
                '============================================
                IO.File.Delete(Application.StartupPath & "\Temp\Temp.mdb")
                '============================================
                My.Computer.FileSystem.RenameFile(Application.StartupPath & "\Temp\Compact_db1.mdb", "Temp.mdb")
                '======================================================================================================
                POSCon.Close()
                ' POSCon is closed just above so that POS.DAT can be compacted. The reopen below
                ' runs whether or not the steps in between succeed.
                Try
                ' POS.DAT is compacted with the Jet provider despite its extension. It goes
                ' through the same Compact_db1.mdb in the application folder that the main and
                ' history compacts used, so that file is deleted first again.
                If IO.File.Exists(Application.StartupPath & "\Compact_db1.mdb") Then IO.File.Delete(Application.StartupPath & "\Compact_db1.mdb")
                jetEngine.CompactDatabase(("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\POS.DAT"), _
                ("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Compact_db1.mdb"))
                '============================================
                IO.File.Delete(Application.StartupPath & "\POS.DAT")
                '============================================
                My.Computer.FileSystem.RenameFile(Application.StartupPath & "\Compact_db1.mdb", "POS.DAT")
                '======================================================================================================
                Finally
                POSCon.Open()
                End Try
                '======================================================================================================
                '----------------Delete Old File-------------------
                '======================================================================================================
                Dim ODate As Date = Date.Now.AddMonths(-1)
                ' Files in the Export folder whose last write time is more than one month old are
                ' deleted. For example, a file last written 40 days ago is removed, and one
                ' written 20 days ago is kept. A missing folder is skipped.
                Dim strPath As String = Application.StartupPath & "\Export"
                If Directory.Exists(strPath) Then
                    Dim strFiles() As String = Directory.GetFiles(strPath)
                    For Each strFile As String In strFiles
                        Dim fLastFileWrite As DateTime = File.GetLastWriteTime(strFile)
                        If fLastFileWrite < ODate Then
                            File.Delete(strFile)
                        End If
                    Next
                End If
            Catch ex As Exception
                ' An exception from any step above ends the run here with its message, and the
                ' steps after the failing one are not attempted.
                MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            ' The cursor is reset outside the Try, so it returns to normal after both success and
            ' failure.
            Cursor = Cursors.Default
        End If
    End Sub

    Private Sub MenuF5_Click(sender As Object, e As EventArgs) Handles MenuF5.Click
        FrmImp1.ShowDialog(Me)
    End Sub

    Private Sub MenuF6_Click(sender As Object, e As EventArgs) Handles MenuF6.Click
        BackUp_Database_Access()
    End Sub

    Private Sub MenuF7_Click(sender As Object, e As EventArgs) Handles MenuF7.Click
        If xLang = 0 Then
            FrmImpA2.ShowDialog(Me)
        Else
            FrmImpE2.ShowDialog(Me)
        End If
    End Sub

    Private Sub MenuF8_Click(sender As Object, e As EventArgs) Handles MenuF8.Click
        BackUp_Database_SQLite()
    End Sub

    Private Sub MenuExit_Click(sender As Object, e As EventArgs) Handles MenuExit.Click
        ' Exiting asks for confirmation first; Backup_Dealy runs only when a file is open, and it
        ' runs before Close() starts closing the form.
        If MsgBox(LMessage(3), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            If DataName <> "" Then Backup_Dealy()
            Close()
        End If
    End Sub


    ''' <summary>
    ''' Users_CheckL(8) picks which form opens, FrmAAA01/FrmAAE01 or FrmANA01/FrmANE01, and xLang
    ''' picks the A or E variant of each. Users_Check(10) decides whether the form is shown
    ''' modeless, leaving the main form usable, or as a modal dialog.
    ''' </summary>
    Private Sub MenuA01_Click(sender As Object, e As EventArgs) Handles MenuA01.Click
        If xLang = 0 Then
            '================================================================================================================================================
            If Users_CheckL(8) Then
                Dim FrmAccG As New FrmAAA01
                If Users_Check(10) Then FrmAccG.Show(Me) Else FrmAccG.ShowDialog(Me)
            Else
                Dim FrmAccG As New FrmANA01
                ' Before the form is shown, the shared T_UUID and tCodeR are cleared and
                ' New_Edit(0) takes the result of Users_CheckL(3), so these values come from this
                ' click and not from an earlier one.
                T_UUID = ""
                tCodeR = ""
                New_Edit(0) = Users_CheckL(3)
                If Users_Check(10) Then FrmAccG.Show(Me) Else FrmAccG.ShowDialog(Me)
            End If
            '================================================================================================================================================
        Else
            '================================================================================================================================================
            If Users_CheckL(8) Then
                Dim FrmAccG As New FrmAAE01
                If Users_Check(10) Then FrmAccG.Show(Me) Else FrmAccG.ShowDialog(Me)
            Else
                Dim FrmAccG As New FrmANE01
                T_UUID = ""
                tCodeR = ""
                New_Edit(0) = Users_CheckL(3)
                If Users_Check(10) Then FrmAccG.Show(Me) Else FrmAccG.ShowDialog(Me)
            End If
            '================================================================================================================================================
        End If

    End Sub

    ''' <summary>
    ''' Follows the same pattern as MenuA01_Click, with these differences: the branch and the flag
    ''' come from Users_EmpChk(58) and Users_EmpChk(53), the flag goes to New_Edit(4) instead of
    ''' New_Edit(0), and tCodeR is set to Users_CCustomer instead of being emptied.
    ''' </summary>
    Private Sub MenuA02_Click(sender As Object, e As EventArgs) Handles MenuA02.Click
        If xLang = 0 Then
            '================================================================================================================================================
            If Users_EmpChk(58) Then
                Dim FrmAccG As New FrmAAA02
                If Users_Check(10) Then FrmAccG.Show(Me) Else FrmAccG.ShowDialog(Me)
            Else
                Dim FrmAccG As New FrmANA02
                New_Edit(4) = Users_EmpChk(53)
                T_UUID = ""
                tCodeR = Users_CCustomer
                If Users_Check(10) Then FrmAccG.Show(Me) Else FrmAccG.ShowDialog(Me)
            End If
            '================================================================================================================================================
        Else
            '================================================================================================================================================
            If Users_EmpChk(58) Then
                Dim FrmAccG As New FrmAAE02
                If Users_Check(10) Then FrmAccG.Show(Me) Else FrmAccG.ShowDialog(Me)
            Else
                Dim FrmAccG As New FrmANE02
                New_Edit(4) = Users_EmpChk(53)
                T_UUID = ""
                tCodeR = Users_CCustomer
                If Users_Check(10) Then FrmAccG.Show(Me) Else FrmAccG.ShowDialog(Me)
            End If
            '================================================================================================================================================
        End If

    End Sub


End Class
