''' <summary>
''' Shows and edits one record of the Phones table, chosen by UUID, as a card of text boxes, combo
''' boxes and one check box. Load fills the card, builds an ordered UUID list from a stored search
''' query for first/previous/next/last navigation, and hooks every input so the first edit enables
''' Save. Saving trims and checks the names, rejects a first/last name pair that already belongs to
''' another record, adds an empty record when NumRec is 0, then updates all columns by UUID. New,
''' navigation and exit each offer to save pending changes first, and they stop when S_Save leaves
''' Ok False. Check_For_Edit is called with True after each card load and with False before a record
''' is left.
''' </summary>
Public Class FrmZNE40
    ''' <summary>
    ''' Becomes True only once closing has been approved, so FormClosing lets the close through
    ''' instead of asking again.
    ''' </summary>
    Dim SExit As Boolean
    Dim DS As New DataSet
    Dim NewEdit As Boolean
    ''' <summary>
    ''' Number of the shown record; 0 means the card is not stored yet, which makes S_Save add a
    ''' record before updating.
    ''' </summary>
    Dim NumRec As Long = 0
    Dim UUID As String = ""
    ''' <summary>
    ''' Result flag shared by S_Save, Is_Older and the callers of S_Save; False after a save means
    ''' the caller must stay on the card.
    ''' </summary>
    Dim Ok As Boolean = False
    ''' <summary>
    ''' Created in code as an ordered UUID list whose SelectedIndex is the current navigation
    ''' position.
    ''' </summary>
    Dim Id_Number As New ListBox
    ''' <summary>
    ''' True once any hooked control changed since the last load or save; Majed reads it to enable
    ''' Save.
    ''' </summary>
    Dim IsChanged As Boolean = False
    ''' <summary>
    ''' Names as loaded or as last saved.
    ''' </summary>
    Dim LFirstName, LLastName As String

    ''' <summary>
    ''' Doubles single quotes so the value fits inside a quoted SQL literal, e.g. O'Neil becomes
    ''' O''Neil.
    ''' </summary>
    Private Function SqlText(ByVal Value As String) As String
        Return Value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' TAdditional15 must already be filled by Read_TAdditional(15), as Me_Load does before calling
    ''' this.
    ''' </summary>
    Private Sub C_Labels()
        Me.Text = TAdditional15(8) & " ..."

        Label1.Text = TAdditional15(1) & " : "
        Label5.Text = TAdditional15(2) & " : "
        Label2.Text = TAdditional15(9) & " : "
        Label4.Text = TAdditional15(10) & " : "
        Label6.Text = TAdditional15(11) & " : "
        Label11.Text = TAdditional15(12) & " : "
        Label3.Text = TAdditional15(13) & " : "
        Label13.Text = TAdditional15(14) & " : "
        Label18.Text = TAdditional15(15) & " : "
        Label14.Text = TAdditional15(16) & " : "
        Label12.Text = TAdditional15(5) & " : "
        Label15.Text = TAdditional15(6) & " : "
        Label17.Text = TAdditional15(17) & " : "

        Label7.Text = TAdditional15(3) & " : "
        Label8.Text = TAdditional15(18) & " : "
        Label9.Text = TAdditional15(4) & " : "
        Label26.Text = TAdditional15(19) & " : "
        Label10.Text = TAdditional15(20) & " : "
        Label32.Text = TAdditional15(21) & " : "
        Label16.Text = TAdditional15(22) & " : "

        Label27.Text = TAdditional15(23) & " : "
        Label28.Text = TAdditional15(24) & " : "
        Label29.Text = TAdditional15(25) & " : "
        Label30.Text = TAdditional15(26) & " : "
        Label31.Text = TAdditional15(27) & " : "

        Label24.Text = TAdditional15(28) & " : "

        UserName.Text = TAdditional15(29)

        CmdNew.Text = LCommand(2)
        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)

        ' Starting edit permission; Fill_Card replaces it with the result of Check_For_Edit.
        NewEdit = New_Edit(22)
    End Sub

    Private Sub Fill_Card()
        On Error Resume Next
        ' Every field is blanked first, so a UUID with no matching row leaves an empty card with
        ' NumRec 0.
        LFirstName = ""
        LLastName = ""
        NumRec = 0

        FirstName.Text = ""
        LastName.Text = ""
        Father.Text = ""
        Palce.Text = ""
        Birthday.Text = ""
        Nationality.Text = ""
        SCode.Text = ""
        DateBegin.Text = ""
        DateEnd.Text = ""
        Job.Text = ""
        Mark.Text = ""
        Mother.Text = ""
        ByName.Text = ""
        Phone1.Text = ""
        Phone2.Text = ""
        Phone3.Text = ""
        Fax.Text = ""
        EMail.Text = ""
        Web.Text = ""
        Addr1.Text = ""
        Addr2.Text = ""
        Addr3.Text = ""
        Addr4.Text = ""
        Addr5.Text = ""
        Addr6.Text = ""
        Note.Text = ""
        UserName.Checked = False

        ' In history mode the history data set is read without a UUID filter, and its first row is
        ' shown.
        If Not OpenHistory Then
            Read_To_DataSet("SELECT * FROM Phones Where UUID = '" & SqlText(UUID) & "'", "Phones", DS)
        Else
            Read_To_His_DataSet("SELECT * FROM Phones", "Phones", DS)
        End If

        ' Only row 0 is used; with no rows the title shows the current user and the New caption
        ' instead of a date.
        If DS.Tables("Phones").Rows.Count > 0 Then
            ' The Number text is converted implicitly to Long.
            NumRec = DS.Tables("Phones").Rows(0).Item("Number").ToString
            SCode.Text = DS.Tables("Phones").Rows(0).Item("Code").ToString

            LLastName = DS.Tables("Phones").Rows(0).Item("LastName").ToString
            LFirstName = DS.Tables("Phones").Rows(0).Item("FirstName").ToString
            FirstName.Text = DS.Tables("Phones").Rows(0).Item("FirstName").ToString
            LastName.Text = DS.Tables("Phones").Rows(0).Item("LastName").ToString

            Father.Text = DS.Tables("Phones").Rows(0).Item("Father").ToString
            Mother.Text = DS.Tables("Phones").Rows(0).Item("Mother").ToString
            Palce.Text = DS.Tables("Phones").Rows(0).Item("Palce").ToString
            Birthday.Text = DS.Tables("Phones").Rows(0).Item("Birthday").ToString
            DateBegin.Text = DS.Tables("Phones").Rows(0).Item("DateBegin").ToString
            DateEnd.Text = DS.Tables("Phones").Rows(0).Item("DateEnd").ToString
            Nationality.Text = DS.Tables("Phones").Rows(0).Item("Nationality").ToString

            Phone1.Text = DS.Tables("Phones").Rows(0).Item("Phone1").ToString
            Phone2.Text = DS.Tables("Phones").Rows(0).Item("Phone2").ToString
            Phone3.Text = DS.Tables("Phones").Rows(0).Item("Phone3").ToString
            Fax.Text = DS.Tables("Phones").Rows(0).Item("Fax").ToString
            EMail.Text = DS.Tables("Phones").Rows(0).Item("EMail").ToString
            Web.Text = DS.Tables("Phones").Rows(0).Item("Web").ToString

            Addr1.Text = DS.Tables("Phones").Rows(0).Item("Addr1").ToString
            Addr2.Text = DS.Tables("Phones").Rows(0).Item("Addr2").ToString
            Addr3.Text = DS.Tables("Phones").Rows(0).Item("Addr3").ToString
            Addr4.Text = DS.Tables("Phones").Rows(0).Item("Addr4").ToString
            Addr5.Text = DS.Tables("Phones").Rows(0).Item("Addr5").ToString
            Addr6.Text = DS.Tables("Phones").Rows(0).Item("Addr6").ToString

            Job.Text = DS.Tables("Phones").Rows(0).Item("Job").ToString
            Mark.Text = DS.Tables("Phones").Rows(0).Item("Mark").ToString

            ByName.Text = DS.Tables("Phones").Rows(0).Item("ByName").ToString
            Note.Text = DS.Tables("Phones").Rows(0).Item("Note").ToString
            ' Any non-empty stored UserName value checks the box.
            If DS.Tables("Phones").Rows(0).Item("UserName").ToString <> "" Then
                UserName.Checked = True
            Else
                UserName.Checked = False
            End If

            ' LastDate is parsed with CDate and shown in the R_Date format.
            Me.Text = TAdditional15(8) & " / " & Format(CDate(DS.Tables("Phones").Rows(0).Item("LastDate").ToString), R_Date)
        Else
            Me.Text = TAdditional15(8) & " / " & Users_UserName & " - " & LCommand(2)
        End If

        ' Registers the loaded Number with Check_For_Edit; its result becomes NewEdit, which Majed
        ' uses to gate Save.
        NewEdit = Check_For_Edit("Phones", NumRec, NewEdit, True, Now.Date, "", 0, False, "", False)

        ' Empties the rows so the next read into the "Phones" table starts fresh; the table itself
        ' stays, which Is_Older checks for.
        DS.Clear()

        ' Filling the controls fires SomethingChanged once handlers are attached, so the flag is
        ' reset afterwards to mark a fresh card as unchanged.
        IsChanged = False
        Majed()
    End Sub

    Private Sub Majed()
        ' Save needs both a pending change and edit permission; New is blocked in history mode.
        If IsChanged Then
            CmdSave.Enabled = NewEdit
        Else
            CmdSave.Enabled = False
        End If

        CmdNew.Enabled = Not OpenHistory
    End Sub

    ''' <summary>
    ''' Looks up records with the same first and last name. Ok is True when none exist or the first
    ''' match is this card: with NumRec 12, a match numbered 12 gives True and one numbered 7 gives
    ''' False; a new card (NumRec 0) with any match gives False.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next
        Read_To_DataSet("Select [Number] From [Phones]" & " Where [FirstName] = '" & SqlText(FirstName.Text) & "' And [LastName] = '" & SqlText(LastName.Text) & "'", "Phones", DS)
        Ok = False
        ' If the read left no table, Ok stays False and the save is refused.
        If Not DS.Tables.Contains("Phones") Then Exit Sub
        If DS.Tables("Phones").Rows.Count = 0 Then
            Ok = True
        Else
            If DS.Tables("Phones").Rows(0).Item("Number").ToString = NumRec Then
                Ok = True
            ElseIf DS.Tables("Phones").Rows(0).Item("Number").ToString <> NumRec Then
                Ok = False
            End If
        End If

        DS.Tables("Phones").Clear()
    End Sub

    Private Sub S_Save()
        On Error Resume Next
        ' When Check_Sync(True) returns True, nothing is opened and Ok is False, so callers stay
        ' put.
        If Check_Sync(True) Then
            Ok = False
        Else
            ' Paired with Close_Net at E1, which every path in this branch reaches, including the
            ' name checks that jump there.
            Open_Net()

            ' Names are trimmed in the controls themselves, so Is_Older and the update below both
            ' use the trimmed text.
            LastName.Text = LastName.Text.Trim
            FirstName.Text = FirstName.Text.Trim

            History_Check(170, FirstName.Text, LastName.Text, "")

            If FirstName.Text.Trim = "" Then
                MsgBox(LMessage(188), MsgBoxStyle.Exclamation, STitle)
                FirstName.Focus()
                Ok = False
                GoTo E1
            ElseIf LastName.Text.Trim = "" Then
                MsgBox(LMessage(189), MsgBoxStyle.Exclamation, STitle)
                LastName.Focus()
                Ok = False
                GoTo E1
            End If

            Is_Older()

            If Ok Then
                ' For a new card, Add_Empty_Rec returns the Number of the added record, so later
                ' saves skip this step.
                If NumRec = 0 Then
                    History_Check(169, FirstName.Text, LastName.Text, "")
                    NumRec = Add_Empty_Rec(8, "Phones", 0, FirstName.Text, LastName.Text, UUID)
                End If

                Last_UUID_History = UUID

                ' Rewrites every column of the row with this UUID; most values are trimmed, the
                ' check box goes through B_To_C, and LastDate is today in S_Date format.
                DataUpDate("Phones", "[Code] = '" & SqlText(SCode.Text.Trim) & "'," &
                           " [FirstName] = '" & SqlText(FirstName.Text) & "'," &
                           " [LastName] = '" & SqlText(LastName.Text) & "'," &
                           " [Father] = '" & SqlText(Father.Text.Trim) & "'," &
                           " [Mother] = '" & SqlText(Mother.Text.Trim) & "'," &
                           " [Palce] = '" & SqlText(Palce.Text.Trim) & "'," &
                           " [Birthday] = '" & SqlText(Birthday.Text.Trim) & "'," &
                           " [DateBegin] = '" & SqlText(DateBegin.Text.Trim) & "'," &
                           " [DateEnd] = '" & SqlText(DateEnd.Text.Trim) & "'," &
                           " [Nationality] = '" & SqlText(Nationality.Text.Trim) & "'," &
                           " [Phone1] = '" & SqlText(Phone1.Text.Trim) & "'," &
                           " [Phone2] = '" & SqlText(Phone2.Text.Trim) & "'," &
                           " [Phone3] = '" & SqlText(Phone3.Text.Trim) & "'," &
                           " [Fax] = '" & SqlText(Fax.Text.Trim) & "'," &
                           " [EMail] = '" & SqlText(EMail.Text.Trim) & "'," &
                           " [Web] = '" & SqlText(Web.Text.Trim) & "'," &
                           " [Addr1] = '" & SqlText(Addr1.Text.Trim) & "'," &
                           " [Addr2] = '" & SqlText(Addr2.Text.Trim) & "'," &
                           " [Addr3] = '" & SqlText(Addr3.Text.Trim) & "'," &
                           " [Addr4] = '" & SqlText(Addr4.Text.Trim) & "'," &
                           " [Addr5] = '" & SqlText(Addr5.Text.Trim) & "'," &
                           " [Addr6] = '" & SqlText(Addr6.Text.Trim) & "'," &
                           " [Job] = '" & SqlText(Job.Text.Trim) & "'," &
                           " [Mark] = '" & SqlText(Mark.Text.Trim) & "'," &
                           " [ByName] = '" & SqlText(ByName.Text.Trim) & "'," &
                           " [Note] = '" & SqlText(Note.Text.Trim) & "'," &
                           " [UserName] = '" & B_To_C(UserName.Checked) & "'," &
                           " [LastDate] = '" & Format(Now.Date, S_Date) & "'",
                           " Where [UUID] = '" & SqlText(UUID) & "'", FirstName.Text, LastName.Text, 0, False)

                Is_Save(22) = True

                ' The saved names become the loaded names, and IsChanged is cleared so Save is
                ' disabled until the next edit.
                LLastName = LastName.Text
                LFirstName = FirstName.Text
                FirstName.Focus()
                IsChanged = False
                Majed()
            Else
                ' Is_Older found the name pair on another record.
                MsgBox(LMessage(190), MsgBoxStyle.Exclamation, STitle)
                FirstName.Focus()
                Ok = False
            End If
E1:
            Close_Net()
        End If
    End Sub

    Private Sub CmdNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdNew.Click
        ' Preset True so that with nothing pending, or a No answer, the form moves on; a failed
        ' Yes save sets it False.
        Ok = True

        If CmdSave.Enabled And Users_Check(0) Then
            ' T_NumRec only holds the dialog answer here.
            T_NumRec = MsgBox(LMessage(18), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle)
            If T_NumRec = vbCancel Then
                Exit Sub
            Else
                Me.Cursor = Cursors.WaitCursor

                If T_NumRec = vbYes Then
                    S_Save()
                End If
            End If
        End If

        If Ok Then
            ' Releases the record being left before the card is cleared.
            Check_For_Edit("Phones", NumRec, NewEdit, False, Now.Date, "", 0, False, "", False)

            NewEdit = True
            ' An empty UUID matches no row, so Fill_Card yields a blank card with NumRec 0.
            UUID = ""

            Fill_Card()
            FirstName.Focus()
        End If

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdSave.Click
        Me.Cursor = Cursors.WaitCursor
        S_Save()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' With pending changes the user chooses Yes (save then close), No (close without saving) or
    ''' Cancel (stay). SExit copies Ok, so a failed save keeps the form open.
    ''' </summary>
    Private Sub Sub_Exit()
        If CmdSave.Enabled And Users_Check(3) Then
            Dim Answer As Integer = MsgBox(LMessage(17), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle)
            If Answer = vbCancel Then
                Exit Sub
            Else
                Ok = True
                Me.Cursor = Cursors.WaitCursor
                If Answer = vbYes Then
                    S_Save()
                End If
                Me.Cursor = Cursors.Default
                SExit = Ok
                ' Close raises FormClosing, which lets the close through because SExit is now
                ' True.
                If Ok Then Me.Close()
            End If
        Else
            SExit = True
            Me.Close()
        End If
    End Sub

    Private Sub CmdExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdExit.Click
        ' Cleared so that only Sub_Exit decides whether the form closes.
        SExit = False
        Sub_Exit()
    End Sub

    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        ' F9 and F10 act only while their buttons are enabled, so the keys follow the same rules
        ' as the clicks.
        If e.KeyCode = Keys.Escape Then
            CmdExit.PerformClick()

        ElseIf (e.KeyCode = Keys.F9) And CmdNew.Enabled Then
            CmdNew.PerformClick()

        ElseIf (e.KeyCode = Keys.F10) And CmdSave.Enabled Then
            CmdSave.PerformClick()
        End If
    End Sub

    Private Sub Me_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' The translation table is read before C_Labels uses it.
        Read_TAdditional(15)

        C_Labels()

        ' Read_Text is given each control together with its Phones column.
        Read_Text(Job, "Phones", "Job")
        Read_Text(Mark, "Phones", "Mark")

        Read_Text(Addr1, "Phones", "Addr1")
        Read_Text(Addr2, "Phones", "Addr2")
        Read_Text(Addr3, "Phones", "Addr3")
        Read_Text(Addr4, "Phones", "Addr4")

        Read_Text(Nationality, "Phones", "Nationality")

        ' T_UUID picks the record to open; an empty value opens a blank new card.
        UUID = T_UUID

        Fill_Card()
        FillDataSetAndView()
        ShowPosition()

        ' Handlers are attached only after the first Fill_Card, so the initial load does not count
        ' as a change.
        For Each ctrl As Control In GetAllControls(Me.Controls)
            If TypeOf ctrl Is TextBox Then
                AddHandler CType(ctrl, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(ctrl, TextBox).TextChanged, AddressOf SomethingChanged
            ElseIf TypeOf ctrl Is ComboBox Then
                AddHandler CType(ctrl, ComboBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(ctrl, ComboBox).TextChanged, AddressOf SomethingChanged
                AddHandler CType(ctrl, ComboBox).SelectedIndexChanged, AddressOf SomethingChanged
            ElseIf TypeOf ctrl Is CheckBox Then
                AddHandler CType(ctrl, CheckBox).CheckedChanged, AddressOf SomethingChanged
            End If

            ' Only controls whose AccessibleName is "K" get Field_KeyDown.
            If ctrl.AccessibleName = "K" Then
                AddHandler ctrl.KeyDown, AddressOf Field_KeyDown
            End If
        Next

    End Sub

    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' A close not started by Sub_Exit (e.g. the title bar button) still goes through its save
        ' prompt.
        If Not SExit Then
            Sub_Exit()
        End If

        ' Cancel keeps the form open; after an approved close the record is released.
        e.Cancel = Not SExit

        If SExit Then Check_For_Edit("Phones", NumRec, NewEdit, False, Now.Date, "", 0, False, "", False)
    End Sub

    Private Sub SomethingChanged()
        ' Only the first change calls Majed; later changes find the flag already set.
        If Not IsChanged Then
            IsChanged = True
            Majed()
        End If
    End Sub

    Private Sub FillDataSetAndView()
        On Error Resume Next
        ' Navigation needs an opened record and a stored search query in GSearch(27); otherwise
        ' the navigation panel is hidden.
        If UUID <> "" And GSearch(27) <> "" Then
            ' Unsorted, so the list keeps the order of the query.
            Id_Number.Sorted = False
            Read_To_DataSet(GSearch(27), "Phones", DS)
            Id_Number.Items.AddRange(DS.Tables("Phones").AsEnumerable().Select(Function(row) row.Field(Of String)("UUID")).ToArray)
            ' FindString matches by prefix and gives -1 when the UUID is absent.
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)
            DS.Clear()
        Else
            FlowLayoutPanel1.Visible = False
        End If
    End Sub

    Private Sub ShowPosition()
        ' Index 2 of 10 shows "3  Of  10"; no selection (-1) shows "0  Of  10".
        SFindText.Text = Id_Number.SelectedIndex + 1 & "  Of  " & Id_Number.Items.Count
    End Sub

    ''' <summary>
    ''' One handler serves all four buttons and tells them apart by sender.Name.
    ''' </summary>
    Private Sub MoveFirst_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MoveNext.Click, _
      MovePrevious.Click, MoveFirst.Click, MoveLast.Click
        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then
            T_NumRec = MsgBox(LMessage(18), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle)
            If T_NumRec = vbCancel Then Exit Sub
            If T_NumRec = vbYes Then
                Me.Cursor = Cursors.WaitCursor
                S_Save()
                Me.Cursor = Cursors.Default
                If Not Ok Then Exit Sub
            End If
        End If

        ' Ok is reused here to mean "the position moved"; MovePrevious at index 0 or MoveNext at
        ' the end leaves it False and nothing reloads.
        Ok = False
        If sender.Name = "MoveFirst" Then
            If Id_Number.Items.Count > 0 Then
                Id_Number.SelectedIndex = 0
                Ok = True
            End If
        ElseIf sender.Name = "MovePrevious" Then
            If Id_Number.SelectedIndex > 0 Then
                Id_Number.SelectedIndex = Id_Number.SelectedIndex - 1
                Ok = True
            End If
        ElseIf sender.Name = "MoveNext" Then
            If Id_Number.SelectedIndex < Id_Number.Items.Count - 1 Then
                Id_Number.SelectedIndex = Id_Number.SelectedIndex + 1
                Ok = True
            End If
        ElseIf sender.Name = "MoveLast" Then
            Id_Number.SelectedIndex = Id_Number.Items.Count - 1
            Ok = True
        End If

        If Ok Then
            ' The old record is released before its UUID is replaced.
            Check_For_Edit("Phones", NumRec, NewEdit, False, Now.Date, "", 0, False, "", False)
            ShowPosition()
            ' Edit permission is reset from New_Edit(22) before Fill_Card reassesses it for the
            ' new record.
            NewEdit = New_Edit(22)

            ' The selected item's text is the UUID of the record to show.
            UUID = Id_Number.Text

            Fill_Card()
        End If
    End Sub
End Class
