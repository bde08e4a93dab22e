' Imports attendance punches from a fixed-column text file into the Emp_A table, pairing each
' punch with an open entry for the same employee and day. CmdEdit_Click picks the file and enables
' CmdOk. CmdOk_Click reads the file line by line, keeps lines whose date lies between FDate and
' TDate, and looks the employee up in ACC_B and Employee. A punch that matches an open entry with
' a different in time becomes that entry's out time, and the worked, extra and short minutes are
' stored. Otherwise, unless that time is already recorded for the day, the punch starts a new
' entry.
Option Strict Off
Option Explicit On

Imports ADODB
Imports System.IO

Public Class FrmEIA3
    ''' <summary>
    ''' Holds the ACC_B, Employee and Emp_A tables that Read_To_DataSet fills for the current file
    ''' line, and is cleared before the next line.
    ''' </summary>
    Private DS As New DataSet
    Dim TDataRc As New ADODB.Recordset

    Private Sub CmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdEdit.Click
        ' Errors from setting up or showing the dialog are skipped, so a cancelled or failed
        ' dialog leaves CmdOk as it was.
        On Error Resume Next
        With FrmMain.OpenFileDialog1
            .Filter = "Text Documents (*.TXT) | *.txt|Text Documents (*.CSV) | *.csv|Text Documents (*.DAT) | *.dat"
            .FileName = ""
            .FilterIndex = 1
            .Title = LMessage(5)
            .InitialDirectory = ""
            .ValidateNames = False
            .ShowDialog()
        End With

        ' Only the uppercased text shown in FileName is adjusted here, because CmdOk_Click reads
        ' the dialog's own FileName. A path whose third character is not a backslash is rebuilt
        ' from its first character and the bare file name, e.g. \\HOST\SHARE\A.TXT shows as
        ' \:\A.TXT.
        If FrmMain.OpenFileDialog1.SafeFileName <> "" Then CmdOk.Enabled = True : FileName.Text = FrmMain.OpenFileDialog1.FileName.ToUpper : If Mid(FileName.Text, 3, 1) <> "\" Then FileName.Text = Mid(FileName.Text, 1, 1) & ":\" & FrmMain.OpenFileDialog1.SafeFileName.ToUpper
    End Sub

    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Captions come from the LCommand and TEmployees03 text tables. The date range defaults to
        ' today only, and CmdOk stays disabled until CmdEdit_Click has chosen a file.
        CmdOk.Text = LCommand(48)
        Text = TEmployees03(23)
        CmdEdit.Text = LCommand(50)
        CmdCancel.Text = LCommand(9)
        Label7.Text = TEmployees03(16) & " : "
        Label8.Text = TEmployees03(17) & " : "
        FDate.Value = Now.Date
        TDate.Value = Now.Date
        FileName.Text = "File Name"

        CmdOk.Enabled = False
    End Sub

    Private Sub CmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        ' With On Error Resume Next, each failing statement is skipped, and the code below relies
        ' on this for a missing file, bad dates and a missing Employee row.
        On Error Resume Next
        If Check_Sync(True) = True Then Exit Sub

        If MsgBox(LMessage(33), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            Dim I As Integer
            Dim S_Code As String = ""
            Dim T_Shift As String = ""
            Dim Hour_In As Double = 1
            Dim Hour_Out As Double = 1
            Dim Hour_OutI As Double = 1
            Dim File_R As StreamReader
            Dim Date1, Date2 As Date

            Cursor = System.Windows.Forms.Cursors.WaitCursor
            Open_Net()
            Last_UUID_History = ""
            Call History_Check(152, "", "", "*")
            File_R = File.OpenText(FrmMain.OpenFileDialog1.FileName)
            ' If OpenText fails, the skipped assignment leaves File_R as Nothing, so the import
            ' stops here after restoring the cursor and closing the connection.
            If File_R Is Nothing Then Cursor = Cursors.Default : Call Close_Net() : Exit Sub
            While File_R.EndOfStream = False
                gStr = File_R.ReadLine
                ' Each field is cut with Mid, using a start and a length from the Users_Emp
                ' settings: the punch time text, the employee code and the date.
                S_Code = Mid(gStr, Users_EmpHou1, Users_EmpHou2)
                CardG_Code = Val(Mid(gStr, Users_EmpCode1, Users_EmpCode2))
                ' Err is cleared just before the date conversion so the test below sees only
                ' whether that conversion failed. Unparseable dates, and dates outside
                ' FDate..TDate inclusive, skip the line.
                Err.Clear()
                CardG_Date1 = Mid(gStr, Users_EmpDate1, Users_EmpDate2)
                If Err.Number = 0 And CardG_Date1 >= FDate.Value And CardG_Date1 <= TDate.Value Then
                    ' Only codes with an ACC_B row whose Allow is 1 are processed. Phone3 of that
                    ' row supplies the rate used when the employee has no shift for the day.
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & CardG_Code & "' And [Allow] = 1", "ACC_B", DS)
                    If DS.Tables("ACC_B").Rows.Count > 0 Then
                        tNumInv = DS.Tables("ACC_B").Rows(0).Item("Number").ToString
                        CardG_Name = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
                        Read_To_DataSet("SELECT * FROM [Employee] Where [Code] = '" & CardG_Code & "'", "Employee", DS)
                        Hour_Out = Val(DS.Tables("ACC_B").Rows(0).Item("Phone3").ToString)
                        T_Shift = ""
                        ' The shift name comes from one of seven Employee columns by weekday, from
                        ' Saturday in Text01 to Friday in Text07. If no Employee row exists, the
                        ' failing statement is skipped and T_Shift stays empty.
                        If CardG_Date1.DayOfWeek = DayOfWeek.Saturday Then
                            T_Shift = DS.Tables("Employee").Rows(0).Item("Text01").ToString
                        ElseIf CardG_Date1.DayOfWeek = DayOfWeek.Sunday Then
                            T_Shift = DS.Tables("Employee").Rows(0).Item("Text02").ToString
                        ElseIf CardG_Date1.DayOfWeek = DayOfWeek.Monday Then
                            T_Shift = DS.Tables("Employee").Rows(0).Item("Text03").ToString
                        ElseIf CardG_Date1.DayOfWeek = DayOfWeek.Tuesday Then
                            T_Shift = DS.Tables("Employee").Rows(0).Item("Text04").ToString
                        ElseIf CardG_Date1.DayOfWeek = DayOfWeek.Wednesday Then
                            T_Shift = DS.Tables("Employee").Rows(0).Item("Text05").ToString
                        ElseIf CardG_Date1.DayOfWeek = DayOfWeek.Thursday Then
                            T_Shift = DS.Tables("Employee").Rows(0).Item("Text06").ToString
                        ElseIf CardG_Date1.DayOfWeek = DayOfWeek.Friday Then
                            T_Shift = DS.Tables("Employee").Rows(0).Item("Text07").ToString
                        End If
                        Call Read_Shift(T_Shift, I, Hour_In, Hour_OutI)
                        ' An open entry has the same employee and day, an empty Hour2 and an Hour1
                        ' different from this punch. DatabaseType 1 takes the date between #
                        ' delimiters and other types take it quoted.
                        If DatabaseType = 1 Then
                            Read_To_DataSet("SELECT * FROM Emp_A Where [CCode] = '" & CardG_Code & "' And [Date] = #" & Format(CardG_Date1, R_Date) & "# And [Hour2] = '' And [Hour1] <> '" & Replace(S_Code, "'", "''") & "'", "Emp_A", DS)
                        Else
                            Read_To_DataSet("SELECT * FROM Emp_A Where [CCode] = '" & CardG_Code & "' And [Date] = '" & Format(CardG_Date1, R_Date) & "' And [Hour2] = '' And [Hour1] <> '" & Replace(S_Code, "'", "''") & "'", "Emp_A", DS)
                        End If
                        If DS.Tables("Emp_A").Rows.Count > 0 Then
                            Date1 = CardG_Date1 & " " & S_Code
                            T_UUID = DS.Tables("Emp_A").Rows(0).Item("UUID").ToString
                            Date2 = CardG_Date1 & " " & DS.Tables("Emp_A").Rows(0).Item("Hour1").ToString
                            ' Worked minutes are the out time minus the in time on the clock. An
                            ' out time earlier than the in time is taken as past midnight, e.g. in
                            ' 22:30 (1350) and out 06:15 (375) give 1440 - 1350 + 375 = 465.
                            If Date1.Hour * 60 + Date1.Minute >= Date2.Hour * 60 + Date2.Minute Then
                                CardG_SolM = Date1.Hour * 60 + Date1.Minute - (Date2.Hour * 60 + Date2.Minute)
                            Else
                                CardG_SolM = 1440 - (Date2.Hour * 60 + Date2.Minute) + (Date1.Hour * 60 + Date1.Minute)
                            End If
                            ' Without a shift, all minutes count as extra, weighted by Hour_Out -
                            ' 1. With Phone3 = 1.5 and 465 minutes, 697.5 - 465 = 232.5, which
                            ' rounds to even as 232.
                            If T_Shift = "" Then
                                CardG_Maden = Math.Round(CardG_SolM * Hour_Out - CardG_SolM, 0)
                                CardG_Daen = 0
                            Else
                                If CardG_SolM > I Then
                                    CardG_Maden = Math.Round((CardG_SolM - I) * Hour_In - (CardG_SolM - I), 0)
                                    CardG_Daen = 0
                                Else
                                    CardG_Daen = Math.Round((I - CardG_SolM) * Hour_OutI - (I - CardG_SolM), 0)
                                    CardG_Maden = 0
                                End If
                            End If
                            ' Minutes become hours.minutes text rather than decimal hours: 465
                            ' gives 465 \ 60 = 7, plus 0.75 * 0.6 = 0.45, written as 7.45.
                            CardG_Money = Format(Math.Round(CLng(CardG_SolM) \ 60 + (CardG_SolM / 60 - Math.Truncate(CardG_SolM / 60)) * 0.6, 2), "0.00")
                            CardG_Note = Format(Math.Round(CLng(CardG_Maden) \ 60 + (CardG_Maden / 60 - Math.Truncate(CardG_Maden / 60)) * 0.6, 2), "0.00")
                            CardG_RMoney = Format(Math.Round(CLng(CardG_Daen) \ 60 + (CardG_Daen / 60 - Math.Truncate(CardG_Daen / 60)) * 0.6, 2), "0.00")
                            ' Closing the entry writes this punch as Hour2, along with the three
                            ' minute counts and their hours.minutes text, addressed by the UUID of
                            ' the open entry found above.
                            Call Module01.DataUpDate("Emp_A", "[Hour2] = '" & Replace(S_Code, "'", "''") & "', [Times] = " & CardG_SolM & ", [Hours] = '" & CardG_Money & "', " & "[Times1] = " & CardG_Maden & ", [Hours1] = '" & CardG_Note & "', " & "[Times2] = " & CardG_Daen & ", [Hours2] = '" & CardG_RMoney & "'", " Where [UUID] = '" & T_UUID & "'", CardG_Code, Format(CardG_Date1, R_Date), 0, False)
                        Else
                            ' With no open entry, a punch time already stored as Hour1 or Hour2
                            ' for that employee and day is not added again.
                            If DatabaseType = 1 Then
                                Read_To_DataSet("SELECT * FROM Emp_A Where [CCode] = '" & CardG_Code & "' And [Date] = #" & Format(CardG_Date1, R_Date) & "# And ([Hour1] = '" & Replace(S_Code, "'", "''") & "' Or [Hour2] = '" & Replace(S_Code, "'", "''") & "')", "Emp_A", DS)
                            Else
                                Read_To_DataSet("SELECT * FROM Emp_A Where [CCode] = '" & CardG_Code & "' And [Date] = '" & Format(CardG_Date1, R_Date) & "' And ([Hour1] = '" & Replace(S_Code, "'", "''") & "' Or [Hour2] = '" & Replace(S_Code, "'", "''") & "')", "Emp_A", DS)
                            End If
                            If DS.Tables("Emp_A").Rows.Count = 0 Then
                                ' A new record gets a new UUID (T_UUID still holds the last one), which the
                                ' update below targets.
                                T_UUID = "" : T_NumRec = Add_Empty_Rec(7, "Emp_A", 0, CardG_Code, Format(CardG_Date1, S_Date), T_UUID)
                                ' The new row's fields are filled in a separate update after
                                ' Add_Empty_Rec creates it. The date and LastDate are written in
                                ' S_Date format, while the queries above use R_Date.
                                Call DataUpDate("Emp_A", "[Hour1] = '" & Replace(S_Code, "'", "''") & "', [Shift] = '" & Replace(T_Shift.Trim, "'", "''") & "', " & "[CCode] = '" & CardG_Code & "', [Customer] = '" & Replace(CardG_Name, "'", "''") & "', " & "[Date] = '" & Format(CardG_Date1, S_Date) & "', " & "[UserName] = '" & Replace(Users_PartName, "'", "''") & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & T_UUID & "'", CardG_Code, Format(CardG_Date1, R_Date), 0, False)
                            End If
                        End If
                    End If
                    ' Empties every table in DS so no rows from this line's lookups remain when
                    ' the next in-range line is checked.
                    DS.Clear()
                End If
                ' Lets the form repaint and handle input between lines of a long file.
                Application.DoEvents()
            End While
            Cursor = Cursors.Default
            File_R.Close()
            ' The connection opened by Open_Net is closed only after the whole file is read. The
            ' form then closes returning DialogResult OK, whereas CmdCancel returns Cancel.
            Call Close_Net()
            MessageBox.Show(LMessage(32), STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)

            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
