' Coordinates database-wide busy flags and per-record edit locks, and loads interface text.
' Open_Net waits until the [Net] value read from [Users] is False, then sets it True; Close_Net
' ends any history session and sets it back, and Check_Net only reads it. Open_Sync, Close_Sync
' and Check_Sync do the same with [Check4] in [Constants], but only Check_Sync's query depends on
' SycVer. Check_For_Edit applies the closing-date, edit-window and part-name rules, then claims a
' record by inserting a [List] row with [Table_Number] -1 and releases it by deleting that row.
' Every database branch picks Access when DatabaseType is 1, where booleans are written bare
' (True), and otherwise the SQL command, where they are quoted ('True').
Imports System.Data.DataTable
Imports System.Data.OleDb
Imports System.Data.SqlClient
Partial Module MdlConnection

#Region "Own Variables"
#End Region

    ''' <summary>
    ''' Acquires the [Net] flag: it spins until the flag reads False, sets it True, and starts a new
    ''' history session. On an exception it retries while Check_Connection returns True; it shows
    ''' the error and calls Close_All_Forms_And_Return when Check_Connection returns False or
    ''' Count_Check_Connection has reached 2.
    ''' </summary>
    Public Sub Open_Net()
        Dim IsOk, KKK As Boolean
        IsOk = True
        Count_Check_Connection = 0
        While IsOk
            Try
                KKK = True
                If DatabaseType = 1 Then
                    AccessCmd.CommandText = "SELECT * FROM [Users]"
                    ' The query is re-run with no delay for as long as [Net] is True, and only the
                    ' first row is read. An empty [Users] table makes the column read throw, which
                    ' sends control to the retry handler.
                    While KKK
                        AccessDR = AccessCmd.ExecuteReader
                        AccessDR.Read()
                        KKK = AccessDR("Net")
                        AccessDR.Close()
                    End While
                    UpDateData("Users", "[Net] = True", "")
                Else
                    GSQLCmd.CommandText = "SELECT * FROM [Users]"
                    While KKK
                        GDR = GSQLCmd.ExecuteReader
                        GDR.Read()
                        KKK = GDR("Net")
                        GDR.Close()
                    End While
                    UpDateData("Users", "[Net] = 'True'", "")
                End If
                ' A history counter of 0 means no history session is open, so Close_History will
                ' not write a closing entry for an earlier session.
                HistoryNumber = 0
                IsOk = False
            Catch ex As Exception
                IsOk = Check_Connection()
                If IsOk = False Or Count_Check_Connection = 2 Then
                    MsgBox(ex.Message, MsgBoxStyle.OkOnly, STitle)
                    Close_All_Forms_And_Return()
                    IsOk = False
                End If
            End Try
        End While
        ' History tables are read only after the flag has been taken.
        If HistoryVer = True Then Read_History_Tables()
    End Sub
    ''' <summary>
    ''' History is closed before [Net] is cleared, so the closing history entry is written while
    ''' this session still holds the flag.
    ''' </summary>
    Public Sub Close_Net()
        Close_History()
        If DatabaseType = 1 Then
            UpDateData("Users", "[Net] = False", "")
        Else
            UpDateData("Users", "[Net] = 'False'", "")
        End If
    End Sub
    ''' <summary>
    ''' When a session is open (HistoryNumber &gt; 0), the counter is set to -1 before the closing
    ''' entry is saved. The counter always ends at 0 and Last_UUID_History ends empty, whether or
    ''' not a session was open.
    ''' </summary>
    Public Sub Close_History()
        If HistoryNumber > 0 Then
            HistoryNumber = -1
            If SycVer = True Then Save_To_History("", "انتهاء الأمر", "", "", "", 0, False)
        End If
        Last_UUID_History = ""
        HistoryNumber = 0
    End Sub
    ''' <summary>
    ''' Writes the two keys into the history row numbered LastHistoryNumber. Each key is cut to its
    ''' first 20 characters before apostrophes are doubled, so "O'Neil" is stored through the
    ''' literal 'O''Neil'. OpenHistory is True only for the duration of the update.
    ''' </summary>
    Public Sub Update_History_Address(ByVal MasterKey1 As String, ByVal MasterKey2 As String)
        If SycVer = True And LastHistoryNumber > 0 Then
            OpenHistory = True
            UpDateData(HistoryTable, "[MasterKey1] = '" & Replace(Mid(MasterKey1, 1, 20), "'", "''") _
                       & "', [MasterKey2] = '" & Replace(Mid(MasterKey2, 1, 20), "'", "''") & "'", _
                       " Where [Number] = " & LastHistoryNumber)
            OpenHistory = False
        End If
    End Sub
    ''' <summary>
    ''' Returns the [Check4] value from the first [Constants] row, and shows message 212 when Msg is
    ''' set and the flag is True. When SycVer is False the table is not read and the result is
    ''' False. The retry handling is the same as in Open_Net.
    ''' </summary>
    Public Function Check_Sync(ByVal Msg As Boolean) As Boolean
        Dim IsOk, Users_Check4 As Boolean
        If SycVer = True Then
            IsOk = True
            Count_Check_Connection = 0
            While IsOk
                Try
                    Users_Check4 = True
                    If DatabaseType = 1 Then
                        AccessCmd.CommandText = "SELECT * FROM [Constants]"
                        AccessDR = AccessCmd.ExecuteReader
                        AccessDR.Read()
                        Users_Check4 = AccessDR("Check4")
                        AccessDR.Close()
                    Else
                        GSQLCmd.CommandText = "SELECT * FROM [Constants]"
                        GDR = GSQLCmd.ExecuteReader
                        GDR.Read()
                        Users_Check4 = GDR("Check4")
                        GDR.Close()
                    End If
                    If Msg = True And Users_Check4 = True Then
                        MsgBox(LMessage(212), MsgBoxStyle.Exclamation, STitle)
                    End If
                    Check_Sync = Users_Check4
                    IsOk = False
                Catch ex As Exception
                    IsOk = Check_Connection()
                    If IsOk = False Or Count_Check_Connection = 2 Then
                        MsgBox(ex.Message, MsgBoxStyle.OkOnly, STitle)
                        Close_All_Forms_And_Return()
                        IsOk = False
                    End If
                End Try
            End While
        Else
            Check_Sync = SycVer
        End If
    End Function
    ''' <summary>
    ''' Reads the first [Users] row's [Net] value without waiting or changing it, and shows message
    ''' 214 when Msg is set and the flag is True. If the retries give up, the result keeps its
    ''' default of False.
    ''' </summary>
    Public Function Check_Net(ByVal Msg As Boolean) As Boolean
        Dim IsOk, Users_Check4 As Boolean
        IsOk = True
        Count_Check_Connection = 0
        While IsOk
            Try
                Users_Check4 = True
                If DatabaseType = 1 Then
                    AccessCmd.CommandText = "SELECT * FROM [Users]"
                    AccessDR = AccessCmd.ExecuteReader
                    AccessDR.Read()
                    Users_Check4 = AccessDR("Net")
                    AccessDR.Close()
                Else
                    GSQLCmd.CommandText = "SELECT * FROM [Users]"
                    GDR = GSQLCmd.ExecuteReader
                    GDR.Read()
                    Users_Check4 = GDR("Net")
                    GDR.Close()
                End If
                If Msg = True And Users_Check4 = True Then
                    MsgBox(LMessage(214), MsgBoxStyle.Exclamation, STitle)
                End If
                Check_Net = Users_Check4
                IsOk = False
            Catch ex As Exception
                IsOk = Check_Connection()
                If IsOk = False Or Count_Check_Connection = 2 Then
                    MsgBox(ex.Message, MsgBoxStyle.OkOnly, STitle)
                    Close_All_Forms_And_Return()
                    IsOk = False
                End If
            End Try
        End While
    End Function
    ''' <summary>
    ''' Sets [Check4] without first waiting for it to be False, unlike Open_Net; Check_Sync is the
    ''' read that reports whether it is already set.
    ''' </summary>
    Public Sub Open_Sync()

        If DatabaseType = 1 Then
            UpDateData("Constants", "[Check4] = True", "")
        Else
            UpDateData("Constants", "[Check4] = 'True'", "")
        End If
    End Sub
    Public Sub Close_Sync()
        If DatabaseType = 1 Then
            UpDateData("Constants", "[Check4] = False", "")
        Else
            UpDateData("Constants", "[Check4] = 'False'", "")
        End If
    End Sub
    ''' <summary>
    ''' Returns True when SDate falls on or before the closing date built from
    ''' Quarter1/Quarter2/Quarter3 and parsed by CDate. Both sides are zero-padded "yyyy/MM/dd"
    ''' strings, so comparing them as text orders them the same as comparing the dates. When all
    ''' three parts sum to 0, there is no closing date and the result is False.
    ''' </summary>
    Public Function Check_For_Quarter(ByVal SDate As Date) As Boolean
        On Error Resume Next
        Check_For_Quarter = False
        If Quarter1 + Quarter2 + Quarter3 > 0 Then
            If Format(SDate, "yyyy/MM/dd") <= Format(CDate(Quarter1 & "/" & Quarter2 & "/" & Quarter3), "yyyy/MM/dd") Then
                Check_For_Quarter = True
            End If
        End If
    End Function
    ''' <summary>
    ''' Denies the edit only when permission 27 is off and the record belongs to a part other than
    ''' the user's own; otherwise it passes NewEdit through unchanged.
    ''' </summary>
    Public Function Check_For_PartName(ByVal PartName As String, ByVal NewEdit As Boolean) As Boolean
        If Users_Check(27) = False And PartName <> Users_PartName Then
            Check_For_PartName = False
        Else
            Check_For_PartName = NewEdit
        End If
    End Function
    ''' <summary>
    ''' The edit window counts SDate as day one. With Users_DaysEdit = 3, the limit is SDate + 2
    ''' days, so editing is allowed through that day and refused the day after. The per-type value
    ''' Users_EditDays(EditDay) applies only when Users_DaysEdit is 0, and Users_CheckL(0) being
    ''' True skips both limits.
    ''' </summary>
    Private Function Check_DaysEdit(ByVal NewEdit As Boolean, ByVal SDate As Date, ByVal Tag As String, ByVal EditDay As Byte) As Boolean
        On Error Resume Next
        Dim Date__Renamed As Date
        If Users_CheckL(0) = False And NewEdit = True And Users_DaysEdit > 0 Then
            Date__Renamed = SDate
            Date__Renamed = DateAdd("D", Users_DaysEdit - 1, Date__Renamed)
            If Now.Date > Date__Renamed Then NewEdit = False
        Else
            If Users_CheckL(0) = False And NewEdit = True And Users_DaysEdit = 0 And Val(Users_EditDays(EditDay)) > 0 Then
                Date__Renamed = SDate
                Date__Renamed = DateAdd("D", Val(Users_EditDays(EditDay)) - 1, Date__Renamed)
                If Now.Date > Date__Renamed Then NewEdit = False
            End If
        End If
        ' Val returns 0 for any non-numeric tag, so the text "Freeze" passes this test and then
        ' refuses the edit, whatever the date rules decided.
        If Val(Tag) = 0 Then
            If Tag = "Freeze" Then NewEdit = False
        End If
        Return NewEdit
    End Function
    ''' <summary>
    ''' With IsBegin set, a non-zero Id and NewEdit True, it runs the checks and then claims the
    ''' record. With IsBegin False, a non-zero Id and NewEdit True, it deletes that record's lock
    ''' row. In any other case, a negative Id deletes every lock row with [Table_Number] -1. When no
    ''' checks run, NewEdit is returned unchanged.
    ''' </summary>
    Public Function Check_For_Edit(ByVal TableName As String, ByVal Id As Integer, _
                                   ByVal NewEdit As Boolean, _
                                    Optional ByVal IsBegin As Boolean = False, Optional ByVal SDate As Date = Nothing, _
                                    Optional ByVal Tag As String = "", Optional ByVal EditDay As Byte = 0, Optional ByVal IsSend As Boolean = False, _
                                    Optional ByVal PartName As String = "", Optional ByVal IsPartName As Boolean = False) As Boolean
        On Error Resume Next
        ' A card that gives no date is checked as of today, as the callers that pass one do.
        If SDate = Nothing Then SDate = Now.Date
        Dim Datatable As New DataSet
        Check_For_Edit = NewEdit
        If IsBegin = True And Id <> 0 And NewEdit = True Then
            If IsSend = True Then
                ' The closing-date rule applies only when IsSend is set; a date on or before the
                ' closing date refuses the edit.
                Check_For_Edit = Not Check_For_Quarter(SDate)
            End If
            If Check_For_Edit = True Then
                Check_For_Edit = Check_DaysEdit(Check_For_Edit, SDate, Tag, EditDay)
            End If
            If Check_For_Edit = True And IsPartName = True Then
                Check_For_Edit = Check_For_PartName(PartName, Check_For_Edit)
            End If
            If Check_For_Edit = True Then
                ' A lock row is matched on Id plus TableName, so the same Id can be locked
                ' separately in different tables.
                Read_To_DataSet("SELECT * FROM List Where [Table_Number] = -1 And [Serial_Number] = " & Id & " And [Field_Name] = '" & Replace(TableName, "'", "''") & "'", "List", Datatable)
                If Datatable.Tables("List").Rows.Count > 0 Then
                    ' [Field_Caption1] holds the user name stored when the row was inserted, so
                    ' the message names the user who holds the lock.
                    MsgBox(LMessage(215) & vbCr & Datatable.Tables("List").Rows(0).Item("Field_Caption1").ToString, MsgBoxStyle.Exclamation, STitle)
                    Check_For_Edit = False
                Else
                    InsertData("List", "[Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]", _
                                       "-1, " & Id & ", '" & Replace(TableName, "'", "''") & "', '" & Replace(Users_UserName, "'", "''") & "', '', 0, '', 0, ''")
                    ' NewEdit is True on this path, so a successful claim returns True.
                    Check_For_Edit = NewEdit
                End If
                Datatable.Clear()
            End If
        Else
            If IsBegin = False And Id <> 0 And NewEdit = True Then
                DeleteData("List", " Where [Table_Number] = -1 And [Serial_Number] = " & Id & " And [Field_Name] = '" & Replace(TableName, "'", "''") & "'")
            Else
                If Id < 0 Then
                    DeleteData("List", " Where [Table_Number] = -1")
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Fills the translation arrays from [Translate]. [Number] selects the array, [NumP] is the
    ''' index, and the "Note" &amp; xLang column selects the language. Group 5 instead fills both
    ''' languages: LOthers1 from Note0 and LOthers2 from Note1.
    ''' </summary>
    Public Sub Read_Translate()
        Dim SCommandText As String, STableName As String
        On Error Resume Next
        SCommandText = "Select * From [Translate] Order By [Number], [NumP]"
        STableName = "Translate"
        Read_From_POS_To_DataSet(SCommandText, STableName, DataPOSSet)
        With DataPOSSet.Tables("Translate")
            For I = 0 To .Rows.Count - 1
#Disable Warning BC42016 ' تحويل ضمني من النوع 'Object' إلى 'String'.
                Select Case .Rows(I).Item("Number").ToString
                    Case "1"
                        ' Val turns a non-numeric [NumP] into 0, so such rows overwrite index 0.
                        LCommand(Val(.Rows(I).Item("NumP").ToString)) = .Rows(I).Item("Note" & xLang).ToString
                    Case "2"
                        LMessage(Val(.Rows(I).Item("NumP").ToString)) = .Rows(I).Item("Note" & xLang).ToString
                    Case "3"
                        Llisting(Val(.Rows(I).Item("NumP").ToString)) = .Rows(I).Item("Note" & xLang).ToString
                    Case "4"
                        LVoucher(Val(.Rows(I).Item("NumP").ToString)) = .Rows(I).Item("Note" & xLang).ToString
                    Case "5"
                        LOthers1(Val(.Rows(I).Item("NumP").ToString)) = .Rows(I).Item("Note0").ToString
                        LOthers2(Val(.Rows(I).Item("NumP").ToString)) = .Rows(I).Item("Note1").ToString
                End Select
#Enable Warning BC42016 ' تحويل ضمني من النوع 'Object' إلى 'String'.
            Next
        End With
        ' The word lists take LOthers1 and LOthers2 indices in groups of 10, 9, 9, 9, 10 and 10
        ' covering 1–57, then 66–75; indices 58–65 are not placed in any list here.
        aWords1 = New String() {LOthers1(1), LOthers1(2), LOthers1(3), LOthers1(4), LOthers1(5), LOthers1(6), LOthers1(7), LOthers1(8), LOthers1(9), LOthers1(10)}
        aWords2 = New String() {LOthers1(11), LOthers1(12), LOthers1(13), LOthers1(14), LOthers1(15), LOthers1(16), LOthers1(17), LOthers1(18), LOthers1(19)}
        aWords3 = New String() {LOthers1(20), LOthers1(21), LOthers1(22), LOthers1(23), LOthers1(24), LOthers1(25), LOthers1(26), LOthers1(27), LOthers1(28)}
        aWords4 = New String() {LOthers1(29), LOthers1(30), LOthers1(31), LOthers1(32), LOthers1(33), LOthers1(34), LOthers1(35), LOthers1(36), LOthers1(37)}
        aWords5 = New String() {LOthers1(38), LOthers1(39), LOthers1(40), LOthers1(41), LOthers1(42), LOthers1(43), LOthers1(44), LOthers1(45), LOthers1(46), LOthers1(47)}
        aWords6 = New String() {LOthers1(48), LOthers1(49), LOthers1(50), LOthers1(51), LOthers1(52), LOthers1(53), LOthers1(54), LOthers1(55), LOthers1(56), LOthers1(57)}
        aWords7 = New String() {LOthers1(66), LOthers1(67), LOthers1(68), LOthers1(69), LOthers1(70), LOthers1(71), LOthers1(72), LOthers1(73), LOthers1(74), LOthers1(75)}
        eWords1 = New String() {LOthers2(1), LOthers2(2), LOthers2(3), LOthers2(4), LOthers2(5), LOthers2(6), LOthers2(7), LOthers2(8), LOthers2(9), LOthers2(10)}
        eWords2 = New String() {LOthers2(11), LOthers2(12), LOthers2(13), LOthers2(14), LOthers2(15), LOthers2(16), LOthers2(17), LOthers2(18), LOthers2(19)}
        eWords3 = New String() {LOthers2(20), LOthers2(21), LOthers2(22), LOthers2(23), LOthers2(24), LOthers2(25), LOthers2(26), LOthers2(27), LOthers2(28)}
        eWords4 = New String() {LOthers2(29), LOthers2(30), LOthers2(31), LOthers2(32), LOthers2(33), LOthers2(34), LOthers2(35), LOthers2(36), LOthers2(37)}
        eWords5 = New String() {LOthers2(38), LOthers2(39), LOthers2(40), LOthers2(41), LOthers2(42), LOthers2(43), LOthers2(44), LOthers2(45), LOthers2(46), LOthers2(47)}
        eWords6 = New String() {LOthers2(48), LOthers2(49), LOthers2(50), LOthers2(51), LOthers2(52), LOthers2(53), LOthers2(54), LOthers2(55), LOthers2(56), LOthers2(57)}
        eWords7 = New String() {LOthers2(66), LOthers2(67), LOthers2(68), LOthers2(69), LOthers2(70), LOthers2(71), LOthers2(72), LOthers2(73), LOthers2(74), LOthers2(75)}
        ' Clearing removes the rows but leaves the table in the shared DataPOSSet, so the next
        ' reader starts with no leftover rows.
        DataPOSSet.Clear()
    End Sub
    ''' <summary>
    ''' Loads the two keyboard label arrays only once: a non-empty TKeyboard1(0) means they are
    ''' already loaded. The ListBoxes serve only as growable buffers and are never shown.
    ''' </summary>
    Public Sub Read_TKeyboard()
        On Error Resume Next
        Dim List1, List2 As New ListBox
        If TKeyboard1(0) <> "" Then Exit Sub
        Read_From_POS_To_DataSet("Select * From [Keyboard] Order By [NumP]", _
                                 "Keyboard", DataPOSSet)
        With DataPOSSet.Tables("Keyboard")
            For I = 0 To .Rows.Count - 1
                List1.Items.Add(.Rows(I).Item("Note0").ToString)
                List2.Items.Add(.Rows(I).Item("Note1").ToString)
            Next
        End With
        DataPOSSet.Clear()
        ' The upper bound is Count - 1, so an empty [Keyboard] table produces zero-length arrays
        ' rather than an error.
        Dim List(List1.Items.Count - 1) As String
        Dim List_(List2.Items.Count - 1) As String
        List1.Items.CopyTo(List, 0)
        TKeyboard1 = List
        List2.Items.CopyTo(List_, 0)
        TKeyboard2 = List_
    End Sub
End Module
