' Runs the main window's periodic work from one timer: it refreshes the lock-key indicators and
' clock, opens the database and shows the login once when Def_Open is set, rebuilds a scrolling
' alert banner once per day, and opens a sync dialog when Syc_Time matches the clock. Timer1
' builds the banner text in Label1 and Timer2 slides it across Panel1. Shared flags such as
' Def_Open, Panel_Open, PassGo, IsDemo and DataName carry state between ticks and helper routines.
' Timer1 is switched off around each modal dialog so ticks pumped by ShowDialog cannot re-enter
' the handler.
Imports System.Threading
Imports System.Data.SqlClient
Imports System.Data.OleDb

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' Black marks an active lock key and light slate gray an inactive one; NumLock and
        ' ScrollLock repeat this on SP3 and SP4.
        If My.Computer.Keyboard.CapsLock Then
            SP2.ForeColor = Color.Black
        Else
            SP2.ForeColor = Color.LightSlateGray
        End If

        If My.Computer.Keyboard.NumLock Then
            SP3.ForeColor = Color.Black
        Else
            SP3.ForeColor = Color.LightSlateGray
        End If

        If My.Computer.Keyboard.ScrollLock Then
            SP4.ForeColor = Color.Black
        Else
            SP4.ForeColor = Color.LightSlateGray
        End If

        SP5.Text = Format(Now, "T")
        SP6.Text = Format(Now, "dd/MM/yyyy")

        ' Def_Open is cleared at once, so the startup open and login run on a single tick until it
        ' is set again.
        If Def_Open Then
            PassGo = False
            Def_Open = False
            Check_Version()
            ' The first Files row with Type = True and SType equal to DatabaseType supplies
            ' DataName and NameData; with no such row they keep their previous values.
            PassGo = Open_DatabaseAccess(OCn, Application.StartupPath & "\DataBase.Mdb")
            If PassGo Then
            Cmd.CommandText = "Select * From [Files] Where [Type] = True And [SType] = " & DatabaseType
            Cmd.Connection = OCn
            DR = Cmd.ExecuteReader
            If DR.HasRows Then
                DR.Read()
                DataName = DR("FileName")
                NameData = DR("DataName")
            End If
            DR.Close()
            OCn.Close()
            End If
            ' PassGo is reset so the test below reflects only what GeneralConnection leaves in it.
            PassGo = False
            If Not DataName = "" Then
                GeneralConnection(DataName, True)
                If PassGo Then
                    ' In demo mode ACC_D may hold at most 100 rows; 101 or more closes the
                    ' databases and shows LMessage(1).
                    If IsDemo Then
                        Dim TTT As New DataTable
                        Read_To_DataTable("SELECT * FROM ACC_D", TTT)
                        If TTT.Rows.Count > 100 Then
                            PassGo = False
                        Else
                            PassGo = True
                        End If
                        TTT.Clear()
                    End If
                    If PassGo Then
                        ' The login dialog reports back through PassGo: False closes the
                        ' databases, True goes on to Backup_Dealy.
                        Timer1.Enabled = False
                        If xLang = 0 Then
                            FrmPassA.ShowDialog(Me)
                        Else
                            FrmPassE.ShowDialog(Me)
                        End If
                        Timer1.Enabled = True
                        If PassGo = False Then
                            CloseAllDatabases(True, True, False, True)
                        Else
                            Backup_Dealy()
                        End If
                    Else
                        CloseAllDatabases(True, True, False, True)
                        MsgBox(LMessage(1), vbExclamation, STitle)
                    End If
                Else
                    CloseAllDatabases(False, False, False, True)
                End If
            End If
            ' Runs whenever DataName is still non-empty, whichever branch above was taken.
            If Not DataName = "" Then Open_AC()
        End If

        ' True for the whole of minutes 0, 10, 20 and so on, so Check_Version runs on every tick
        ' in those minutes and IsDemo can change while running.
        If Now.Minute Mod 10 = 0 Then
            Check_Version()
        End If

        ' Panel_Open is cleared first so later ticks do not reload the Panel table; in demo mode
        ' no rows are read and Timer2 supplies fixed text.
        If Panel_Open And Not DataName = "" And Not IsDemo Then
            Label1.Text = ""
            Panel_Open = False
            Read_To_DataSet("SELECT * FROM Panel", "Panel", DS)
            Dim T_Alert As Integer
            Dim T_Days As Integer
            For I = 0 To DS.Tables("Panel").Rows.Count - 1
                T_Alert = CDate(DS.Tables("Panel").Rows(I).Item("Date").ToString).DayOfYear
                ' The whole dates are compared, so the year counts: a date of 20 March with
                ' today 10 March gives 10.
                T_Days = CDate(DS.Tables("Panel").Rows(I).Item("Date").ToString).Date.Subtract(Now.Date).Days
                ' Read with Val, so an empty or non-numeric Alert becomes 0.
                Dim T_Valu As Integer = Val(DS.Tables("Panel").Rows(I).Item("Alert").ToString)
                Select Case DS.Tables("Panel").Rows(I).Item("SAlert").ToString
                    ' Listed when the date is no more than Alert days ahead, past dates included;
                    ' with Alert 7, a date 5 days ahead is listed and one 10 days ahead is not.
                    Case LOthers1(59), LOthers2(59)
                        If Not T_Valu < T_Days Then
                            ' Later entries are appended after " ^_^ " padded by ten spaces each
                            ' side, giving one long banner line.
                            If Label1.Text = "" Then
                                If xLang = 0 Then
                                    Label1.Text = "'' " & DS.Tables("Panel").Rows(I).Item("SDesc").ToString & " '' - " & DS.Tables("Panel").Rows(I).Item("Type").ToString & " : " & CDate(DS.Tables("Panel").Rows(I).Item("Date").ToString) & " " & LOthers1(63) & " " & T_Days & " " & LOthers1(64)
                                Else
                                    Label1.Text = "'' " & DS.Tables("Panel").Rows(I).Item("SDesc").ToString & " '' - " & DS.Tables("Panel").Rows(I).Item("Type").ToString & " : " & CDate(DS.Tables("Panel").Rows(I).Item("Date").ToString) & " " & LOthers2(63) & " " & T_Days & " " & LOthers2(64)
                                End If
                            Else
                                If xLang = 0 Then
                                    Label1.Text = Label1.Text & Space(10) & " ^_^ " & Space(10) & "'' " & DS.Tables("Panel").Rows(I).Item("SDesc").ToString & " '' - " & DS.Tables("Panel").Rows(I).Item("Type").ToString & " : " & CDate(DS.Tables("Panel").Rows(I).Item("Date").ToString) & " " & LOthers1(63) & " " & T_Days & " " & LOthers1(64)
                                Else
                                    Label1.Text = Label1.Text & Space(10) & " ^_^ " & Space(10) & "'' " & DS.Tables("Panel").Rows(I).Item("SDesc").ToString & " '' - " & DS.Tables("Panel").Rows(I).Item("Type").ToString & " : " & CDate(DS.Tables("Panel").Rows(I).Item("Date").ToString) & " " & LOthers2(63) & " " & T_Days & " " & LOthers2(64)
                                End If
                            End If
                        End If
                    ' Listed when the date is at least Alert days away in either direction; with
                    ' Alert 3, a date 2 days ago is skipped and one 5 days ago is listed.
                    Case LOthers1(60), LOthers2(60)
                        If Not T_Valu > Math.Abs(T_Days) Then
                            If Label1.Text = "" Then
                                If xLang = 0 Then
                                    Label1.Text = "'' " & DS.Tables("Panel").Rows(I).Item("SDesc").ToString & " '' - " & DS.Tables("Panel").Rows(I).Item("Type").ToString & " : " & CDate(DS.Tables("Panel").Rows(I).Item("Date").ToString) & " " & LOthers1(63) & " " & T_Days & " " & LOthers1(64)
                                Else
                                    Label1.Text = "'' " & DS.Tables("Panel").Rows(I).Item("SDesc").ToString & " '' - " & DS.Tables("Panel").Rows(I).Item("Type").ToString & " : " & CDate(DS.Tables("Panel").Rows(I).Item("Date").ToString) & " " & LOthers2(63) & " " & T_Days & " " & LOthers2(64)
                                End If
                            Else
                                If xLang = 0 Then
                                    Label1.Text = Label1.Text & Space(10) & " ^_^ " & Space(10) & "'' " & DS.Tables("Panel").Rows(I).Item("SDesc").ToString & " '' - " & DS.Tables("Panel").Rows(I).Item("Type").ToString & " : " & CDate(DS.Tables("Panel").Rows(I).Item("Date").ToString) & " " & LOthers1(63) & " " & T_Days & " " & LOthers1(64)
                                Else
                                    Label1.Text = Label1.Text & Space(10) & " ^_^ " & Space(10) & "'' " & DS.Tables("Panel").Rows(I).Item("SDesc").ToString & " '' - " & DS.Tables("Panel").Rows(I).Item("Type").ToString & " : " & CDate(DS.Tables("Panel").Rows(I).Item("Date").ToString) & " " & LOthers2(63) & " " & T_Days & " " & LOthers2(64)
                                End If
                            End If
                        End If
                    ' With no SAlert the entry shows only on the day the remaining days equal
                    ' Alert, and without the days text.
                    Case ""
                        If T_Valu = T_Days Then
                            If Label1.Text = "" Then
                                Label1.Text = "'' " & DS.Tables("Panel").Rows(I).Item("SDesc").ToString & " '' - " & DS.Tables("Panel").Rows(I).Item("Type").ToString & " : " & CDate(DS.Tables("Panel").Rows(I).Item("Date").ToString)
                            Else
                                Label1.Text = Label1.Text & Space(10) & " ^_^ " & Space(10) & "'' " & DS.Tables("Panel").Rows(I).Item("SDesc").ToString & " '' - " & DS.Tables("Panel").Rows(I).Item("Type").ToString & " : " & CDate(DS.Tables("Panel").Rows(I).Item("Date").ToString)
                            End If
                        End If
                End Select
            Next
            DS.Clear()
            ' Placed wholly left of its start so Timer2 scrolls it in; scrolling starts only if
            ' some entry matched.
            Label1.Left = -Label1.Width

            If Not Label1.Text = "" Then
                Timer2.Enabled = True
            End If
        ElseIf Panel_Open And IsDemo Then
            Label1.Text = ""
            Panel_Open = False
            Label1.Left = -Label1.Width
            Timer2.Enabled = True
        End If

        ' On the first tick of a new day the banner is marked for rebuilding on the next tick and
        ' Timer2 stops until then.
        If Not SDate = Now.Date Then
            SDate = Now.Date
            Panel_Open = True
            Timer2.Enabled = False
        End If

        ' Checked only during second 0 of a minute, and only with DataName set, Users_EmpChk(17),
        ' SycVer and a non-empty Syc_Time.
        If Now.Second = 0 And Not DataName = "" And Users_EmpChk(17) And
            SycVer And Not Syc_Time = "" Then
            Dim Time_Snyc As Boolean = False

            Dim Proc As Process = Process.GetCurrentProcess
            Dim Procs() As Process = Process.GetProcessesByName(Proc.ProcessName)
            ' With two or more processes of this executable's name running, none of them performs
            ' the scheduled sync.
            If Procs.Length > 1 Then
                Exit Sub
            End If

            Timer1.Enabled = False
            ' The first five characters select the period and characters 7-8 the minute offset;
            ' offset 05 under "1/4-H" fires at minutes 5, 20, 35 and 50. And binds tighter than
            ' Or, so the last term alone maps offset 15 to minute 0, since 15 + 45 = 60 never
            ' matches.
            Select Case Mid(Syc_Time, 1, 5)
                Case "1/4-H"
                    If Val(Mid(Syc_Time, 7, 2)) = Now.Minute Or
                        Val(Mid(Syc_Time, 7, 2)) + 15 = Now.Minute Or
                        Val(Mid(Syc_Time, 7, 2)) + 30 = Now.Minute Or
                        Val(Mid(Syc_Time, 7, 2)) + 45 = Now.Minute Or
                        Val(Mid(Syc_Time, 7, 2)) = 15 And Now.Minute = 0 Then Time_Snyc = True
                ' Offset 10 fires at minutes 10 and 40; offset 30 fires at 30 and, through the
                ' last term, at 0.
                Case "1/2-H"
                    If Val(Mid(Syc_Time, 7, 2)) = Now.Minute Or
                        Val(Mid(Syc_Time, 7, 2)) + 30 = Now.Minute Or
                        Val(Mid(Syc_Time, 7, 2)) = 30 And Now.Minute = 0 Then Time_Snyc = True
                ' Hourly at the offset minute, with 60 meaning minute 0.
                Case "001-H"
                    If Val(Mid(Syc_Time, 7, 2)) = Now.Minute Or
                        Val(Mid(Syc_Time, 7, 2)) = 60 And Now.Minute = 0 Then Time_Snyc = True
            End Select
            ' An "HH" prefix syncs at the top of the two hours held in characters 4-5 and 7-8.
            If Mid(Syc_Time, 1, 2) = "HH" And Now.Minute = 0 Then
                If Val(Mid(Syc_Time, 4, 2)) = Now.Hour Or
                    Val(Mid(Syc_Time, 7, 2)) = Now.Hour Then Time_Snyc = True
            End If
            ' When characters 5-8 are "0000", the number in the first three characters is the hour
            ' to sync at minute 0.
            If Mid(Syc_Time, 5, 4) = "0000" And Now.Minute = 0 Then
                If Val(Mid(Syc_Time, 1, 3)) = Now.Hour Then Time_Snyc = True
            End If
            ' Opens only when Check_Sync(False) and Check_Net(False) both return False and that
            ' language's sync form is not already open.
            If Time_Snyc And Not Check_Sync(False) And Not Check_Net(False) Then
                If xLang = 0 And Not Application.OpenForms.OfType(Of FrmSycAA)().Any() Then
                    FrmSycAA.AccessibleName = "U"
                    FrmSycAA.ShowDialog(Me)
                ElseIf xLang = 1 And Not Application.OpenForms.OfType(Of FrmSycEA)().Any() Then
                    FrmSycEA.AccessibleName = "U"
                    FrmSycEA.ShowDialog(Me)
                End If
            End If
            Timer1.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Moves the banner one pixel per tick and returns it to the left once its left edge reaches
    ''' Panel1's width; in demo mode the text is reset each tick to entry 65 of both LOthers lists.
    ''' </summary>
    Private Sub Timer2_Tick(sender As Object, e As EventArgs) Handles Timer2.Tick
        If IsDemo Then
            Label1.Text = LOthers1(65) & " " & LOthers2(65)
        End If
        If Not Label1.Text = "" Then
            If Not Label1.Left < Panel1.Width Then
                Label1.Left = -Label1.Width
            End If
            Label1.Left += 1
        End If
    End Sub

#Region "Faster Version Check"
    ''' <summary>
    ''' IsDemo becomes False when the Num value under HKEY_CURRENT_USER\Software\ plus STitle equals
    ''' Get_Serial(MacAddress()), read as "0" if missing, or else when Get_Flash_Serial(True) is
    ''' non-empty; otherwise True.
    ''' </summary>
    Private Sub Check_Version()
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\" & STitle, "Num", "0") = Get_Serial(MacAddress()) Then
            IsDemo = False
        Else
            IsDemo = True
        End If

        If IsDemo Then
            If Get_Flash_Serial(True) = "" Then
                IsDemo = True
            Else
                IsDemo = False
            End If
        End If
    End Sub
#End Region

#Region "Nothing"
    ''' <summary>
    ''' Keeps the clock 118 px above the bottom, 28 px from the left for xLang 0 and 42 px from the
    ''' right otherwise; SizeChanged re-runs it on resize.
    ''' </summary>
    Private Sub AnalogClock1_Place()
        If xLang = 0 Then
            AnalogClock1.Left = 28
        Else
            AnalogClock1.Left = CInt(Me.Width - AnalogClock1.Width - 42)
        End If
        AnalogClock1.Top = CInt(Me.Height - AnalogClock1.Height - 118)
    End Sub
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        AnalogClock1_Place()
    End Sub
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Any failing step, such as a missing back.jpg, is skipped and loading continues with the
        ' next statement.
        On Error Resume Next
        ' Set Culture 
        SetUKRegionFormat()

        PnlBackground.Top = ToolStrip1.Top + ToolStrip1.Height
        PnlBackground.Height = Panel1.Top - PnlBackground.Top
        PnlBackground.BackgroundImage = System.Drawing.Image.FromFile(Application.StartupPath & "\back.jpg")

        POSCon.Open()
        Read_XLang()
        ' With more than one monitor, Second_Screen is placed at the top-left of the last screen
        ' and shown owned by this form.
        If Screen.AllScreens.Length > 1 Then
            'Setting the location to the secondary monitor coords 
            Second_Screen.Location = Screen.AllScreens(UBound(Screen.AllScreens)).Bounds.Location + New System.Drawing.Size(0, 0)

            Second_Screen.Show(Me)
        End If
        Read_All_POS_Constants()
        Read_POS_Printer()
        Read_TKeyboard()
        ' Cleared so the Timer1 sections guarded by DataName stay idle until it is set.
        DataName = ""
        His_DataName = ""

        Dorrivia()
        View_By_Lang(False)
        GetConnection()
        ' Enabled last so its first tick sees the settings, language and connection loaded above.
        Timer1.Enabled = True
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Closes every database, then End stops the whole process without closing other forms.
        CloseAllDatabases(True, True, True, True)
        End
    End Sub

    Private Sub MenuF1_Click(sender As Object, e As EventArgs) Handles MenuF1.Click
        ' Databases are closed before the new-file dialog, whose language version xLang selects.
        CloseAllDatabases(True, True, False, True)
        Dorrivia()
        If xLang = 0 Then
            FrmNewA.ShowDialog(Me)
        Else
            FrmNewE.ShowDialog(Me)
        End If
    End Sub
#End Region

End Class
