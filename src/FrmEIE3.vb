' Imports a text file of card punches into the Emp_A table, pairing each employee's punches into
' start and end times and working out time worked, overtime and shortfall. CmdEdit picks the file
' and enables CmdOk, which reads the path again from FrmMain.OpenFileDialog1, not from the
' FileName label. For each line inside the chosen date range, it looks up the employee and the
' shift for that weekday. If the day has an open row, the punch closes it. Otherwise it starts a
' new row, unless that time is already recorded. The shared DS holds each lookup's table by name
' and is cleared after every processed line.
Imports System.IO
Imports ADODB

Public Class FrmEIE3
    Dim DS As New DataSet
    Dim TDataRc As New Recordset
    Private Sub CmdEdit_Click(sender As Object, e As EventArgs) Handles CmdEdit.Click
        On Error Resume Next
        FrmMain.OpenFileDialog1.Filter = "Text Documents (*.TXT) | *.txt|Text Documents (*.CSV) | *.csv|Text Documents (*.DAT) | *.dat"
        FrmMain.OpenFileDialog1.FileName = ""
        FrmMain.OpenFileDialog1.FilterIndex = 1
        FrmMain.OpenFileDialog1.Title = LMessage(5)
        FrmMain.OpenFileDialog1.InitialDirectory = ""
        FrmMain.OpenFileDialog1.ValidateNames = False
        FrmMain.OpenFileDialog1.ShowDialog()
        ' FileName was cleared just before ShowDialog, so an empty SafeFileName here means no file
        ' was chosen.
        If FrmMain.OpenFileDialog1.SafeFileName <> "" Then
            CmdOk.Enabled = True
            FileName.Text = FrmMain.OpenFileDialog1.FileName.ToUpper
            ' When the third character is not a backslash, the displayed path becomes its first
            ' character, ":\" and the bare file name. This changes only the label and not the file
            ' that is imported.
            If Mid(FileName.Text, 3, 1) <> "\" Then
                FileName.Text = Mid(FileName.Text, 1, 1) + ":\" + FrmMain.OpenFileDialog1.SafeFileName.ToUpper
            End If
        Else
            CmdOk.Enabled = False
            FileName.Text = "File Name"
        End If
    End Sub

    ''' <summary>
    ''' Captions come from the shared text tables, and both date pickers start at today. CmdOk stays
    ''' disabled until a file is picked.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CmdOk.Text = LCommand(48)
        Me.Text = TEmployees03(23)
        CmdEdit.Text = LCommand(50)
        CmdCancel.Text = LCommand(9)
        Label7.Text = TEmployees03(16) + " : "
        Label8.Text = TEmployees03(17) + " : "
        FDate.Value = Now.Date
        TDate.Value = Now.Date
        FileName.Text = "File Name"
        CmdOk.Enabled = False
    End Sub

    ''' <summary>
    ''' Doubles single quotes so the value can sit inside a quoted SQL literal, for example O'Neil
    ''' becomes O''Neil.
    ''' </summary>
    Private Function SqlText(ByVal Value As String) As String
        Return Replace(Value, "'", "''")
    End Function

    Private Sub CmdOk_Click(sender As Object, e As EventArgs) Handles CmdOk.Click
        On Error Resume Next
        If Check_Sync(True) Then Exit Sub
        If MsgBox(LMessage(33), MsgBoxStyle.Question + vbYesNo, STitle) = vbYes Then
            Dim ShiftCode As String = "", ShiftText As Date, TTime As String = "", VDate As Date
            Dim TShft1 As Double = 1, TShft2 As Double = 1, Balance As Double = 1, DayN1 As Integer
            Me.Cursor = Cursors.WaitCursor
            Open_Net()
            Last_UUID_History = ""
            History_Check(152, "", "", "*")
            Dim D_Obj = File.OpenText(FrmMain.OpenFileDialog1.FileName)
            If D_Obj Is Nothing Then Me.Cursor = Cursors.Default : Close_Net() : Exit Sub
            While D_Obj.EndOfStream = False
                gStr = D_Obj.ReadLine()
                ' Each field is cut from the line by a fixed start and length taken from the
                ' Users_ settings. Val turns the code into a number, so "00123" becomes 123.
                TTime = Mid(gStr, Users_EmpHou1, Users_EmpHou2)
                CardG_Code = Val(Mid(gStr, Users_EmpCode1, Users_EmpCode2))
                ' Lines whose date slice is not a date, such as headers or blank lines, are
                ' skipped.
                If Not IsDate(Mid(gStr, Users_EmpDate1, Users_EmpDate2)) Then Continue While
                CardG_Date1 = Mid(gStr, Users_EmpDate1, Users_EmpDate2)
                If CardG_Date1 >= FDate.Value And CardG_Date1 <= TDate.Value Then
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & CardG_Code & "' And [Allow] = 1", "ACC_B", DS)
                    ' Only codes with an ACC_B row where Allow = 1 go on. Phone3 of that row gives
                    ' the multiplier used when no shift is set.
                    If DS.Tables("ACC_B").Rows.Count > 0 Then
                        tNumInv = DS.Tables("ACC_B").Rows(0).Item("Number").ToString
                        CardG_Name = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
                        Read_To_DataSet("SELECT * FROM [Employee] Where [Code] = '" & CardG_Code & "'", "Employee", DS)
                        ShiftCode = ""
                        Balance = Val(DS.Tables("ACC_B").Rows(0).Item("Phone3").ToString())
                        ' The weekday picks one of the columns Text01 to Text07, starting from
                        ' Saturday.
                        If CardG_Date1.DayOfWeek = DayOfWeek.Saturday Then
                            ShiftCode = DS.Tables("Employee").Rows(0).Item("Text01").ToString
                        ElseIf CardG_Date1.DayOfWeek = DayOfWeek.Sunday Then
                            ShiftCode = DS.Tables("Employee").Rows(0).Item("Text02").ToString
                        ElseIf CardG_Date1.DayOfWeek = DayOfWeek.Monday Then
                            ShiftCode = DS.Tables("Employee").Rows(0).Item("Text03").ToString
                        ElseIf CardG_Date1.DayOfWeek = DayOfWeek.Tuesday Then
                            ShiftCode = DS.Tables("Employee").Rows(0).Item("Text04").ToString
                        ElseIf CardG_Date1.DayOfWeek = DayOfWeek.Wednesday Then
                            ShiftCode = DS.Tables("Employee").Rows(0).Item("Text05").ToString
                        ElseIf CardG_Date1.DayOfWeek = DayOfWeek.Thursday Then
                            ShiftCode = DS.Tables("Employee").Rows(0).Item("Text06").ToString
                        ElseIf CardG_Date1.DayOfWeek = DayOfWeek.Friday Then
                            ShiftCode = DS.Tables("Employee").Rows(0).Item("Text07").ToString
                        End If
                        ' DayN1, TShft1 and TShft2 are passed here and then used below as a minute
                        ' threshold and two multipliers.
                        Read_Shift(ShiftCode, DayN1, TShft1, TShft2)
                        ' DatabaseType 1 wraps the date in # as Access SQL needs, while other
                        ' types use a quoted string.
                        If DatabaseType = 1 Then
                            Read_To_DataSet("SELECT * FROM Emp_A Where [CCode] = '" & CardG_Code & "' And [Date] = #" & Format(CardG_Date1, R_Date) & "# And [Hour2] = '' And [Hour1] <> '" & SqlText(TTime) & "'", "Emp_A", DS)
                        Else
                            Read_To_DataSet("SELECT * FROM Emp_A Where [CCode] = '" & CardG_Code & "' And [Date] = '" & Format(CardG_Date1, R_Date) & "' And [Hour2] = '' And [Hour1] <> '" & SqlText(TTime) & "'", "Emp_A", DS)
                        End If
                        ' An open row has an empty Hour2 and a start time that differs from this
                        ' punch, so this punch becomes its end time.
                        If DS.Tables("Emp_A").Rows.Count > 0 Then
                            VDate = CardG_Date1 & " " & TTime
                            T_UUID = DS.Tables("Emp_A").Rows(0).Item("UUID").ToString
                            ShiftText = CardG_Date1 & " " & DS.Tables("Emp_A").Rows(0).Item("Hour1").ToString
                            ' An end earlier than the start is taken to cross midnight. For a
                            ' start of 22:30 (1350) and an end of 06:15 (375), the result is
                            ' 1440-1350+375=465. For 08:00 to 16:30, it is 990-480=510.
                            If VDate.Hour * 60 + VDate.Minute < ShiftText.Hour * 60 + ShiftText.Minute Then
                                CardG_SolM = 1440 - (ShiftText.Hour * 60 + ShiftText.Minute) + (VDate.Hour * 60 + VDate.Minute)
                            Else
                                CardG_SolM = (VDate.Hour * 60 + VDate.Minute) - (ShiftText.Hour * 60 + ShiftText.Minute)
                            End If

                            ' Without a shift, the extra minutes are minutes*(Balance-1), so 510
                            ' minutes at 1.5 gives 255. With a shift, the minutes above DayN1
                            ' times (TShft1-1) give overtime, and the minutes below it times
                            ' (TShft2-1) give shortfall. For example, 510 against 480 at 2 gives
                            ' 30. A multiplier of 1 yields 0.
                            If ShiftCode = "" Then
                                CardG_Maden = Math.Round((CardG_SolM * Balance) - CardG_SolM, 0)
                                CardG_Daen = 0
                            Else
                                If CardG_SolM > DayN1 Then
                                    CardG_Maden = Math.Round(((CardG_SolM - DayN1) * TShft1) - (CardG_SolM - DayN1), 0)
                                    CardG_Daen = 0
                                Else
                                    CardG_Daen = Math.Round(((DayN1 - CardG_SolM) * TShft2) - (DayN1 - CardG_SolM), 0)
                                    CardG_Maden = 0
                                End If
                            End If
                            ' Minutes are written as hours.minutes: 510 becomes 8 + 0.5*0.6 =
                            ' "8.30", and 465 becomes "7.45". The rounding to 2 places removes
                            ' floating-point residue.
                            CardG_Money = Format(Math.Round((CardG_SolM \ 60) + (((CardG_SolM / 60) - Math.Truncate(CardG_SolM / 60)) * 0.6), 2), "0.00")
                            CardG_Note = Format(Math.Round((CardG_Maden \ 60) + (((CardG_Maden / 60) - Math.Truncate(CardG_Maden / 60)) * 0.6), 2), "0.00")
                            CardG_RMoney = Format(Math.Round((CardG_Daen \ 60) + (((CardG_Daen / 60) - Math.Truncate(CardG_Daen / 60)) * 0.6), 2), "0.00")
                            DataUpDate("Emp_A", "[Hour2] = '" & SqlText(TTime) & "', [Times] = " & CardG_SolM & ", [Hours] = '" & CardG_Money & "', [Times1] = " & CardG_Maden & ", [Hours1] = '" & CardG_Note & "', [Times2] = " & CardG_Daen & ", [Hours2] = '" & CardG_RMoney & "'", " Where [UUID] = '" & T_UUID & "'", CardG_Code, Format(CardG_Date1, R_Date), 0, False)
                        Else
                            ' With no open row, the punch is checked against every start and end
                            ' time of the day, so importing the same file again adds no duplicate
                            ' rows.
                            If DatabaseType = 1 Then
                                Read_To_DataSet("SELECT * FROM Emp_A Where [CCode] = '" & CardG_Code & "' And [Date] = #" & Format(CardG_Date1, R_Date) & "# And ([Hour1] = '" & SqlText(TTime) & "' Or [Hour2] = '" & SqlText(TTime) & "')", "Emp_A", DS)
                            Else
                                Read_To_DataSet("SELECT * FROM Emp_A Where [CCode] = '" & CardG_Code & "' And [Date] = '" & Format(CardG_Date1, R_Date) & "' And ([Hour1] = '" & SqlText(TTime) & "' Or [Hour2] = '" & SqlText(TTime) & "')", "Emp_A", DS)
                            End If
                            If DS.Tables("Emp_A").Rows.Count = 0 Then
                                ' T_UUID is reset and then used as the key of the following
                                ' update, so that update relies on Add_Empty_Rec filling it with
                                ' the new row's UUID.
                                T_UUID = "" : T_NumRec = Add_Empty_Rec(7, "Emp_A", 0, CardG_Code, Format(CardG_Date1, S_Date), T_UUID)
                                DataUpDate("Emp_A", "[Hour1] = '" & SqlText(TTime) & "', [Shift] = '" & SqlText(ShiftCode.Trim) & "', [CCode] = '" & CardG_Code & "', [Customer] = '" & SqlText(CardG_Name) & "', [Date] = '" & Format(CardG_Date1, S_Date) & "', [UserName] = '" & SqlText(Users_PartName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & T_UUID & "'", CardG_Code, Format(CardG_Date1, R_Date), 0, False)
                            End If
                        End If
                    End If
                    ' Clearing empties every table in DS, so the next line's row counts start from
                    ' zero. Lines outside the date range never touch DS.
                    DS.Clear()
                End If
                ' Lets the form repaint during long imports.
                Application.DoEvents()
            End While
            Me.Cursor = Cursors.Default
            D_Obj.Close()
            Close_Net()
            MessageBox.Show(LMessage(32), STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' DialogResult OK tells the caller that the import ran to the end.
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub CmdCancel_Click(sender As Object, e As EventArgs) Handles CmdCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
