''' <summary>
''' Edits one ACC_Y record, selected by UUID, that holds a value in the Money column, related RMoney
''' and PMoney text, and the numbers SolM, SolN and SolO. Me_Load sets the captions, takes the UUID
''' from T_UUID, fills the card through Fill_Card and then hooks change handlers, so that edits set
''' IsChanged and Garsarex enables Save. S_Save checks through Is_Older that the Money text is
''' unique, writes the row and renames the old value in other tables. The shared Ok flag carries the
''' save result back to CmdNew_Click and Sub_Exit, and SExit decides whether FormClosing lets the
''' form close.
''' </summary>
Public Class FrmCNA4

    ''' <summary>
    ''' True once the form may close; Me_FormClosing cancels the close while it is False.
    ''' </summary>
    Private SExit As Boolean
    Private DS As New DataSet
    ''' <summary>
    ''' Starts from New_Edit(6) and is replaced by Check_For_Edit in Fill_Card; Garsarex uses it to
    ''' gate CmdSave.
    ''' </summary>
    Private NewEdit As Boolean

    ''' <summary>
    ''' Number of the loaded ACC_Y row, or 0 when no row was found; S_Save treats 0 as a record not
    ''' yet created, and Is_Older compares matches against it.
    ''' </summary>
    Private NumRec As Long = 0
    Private UUID As String = ""
    ''' <summary>
    ''' Money text as last loaded or saved; S_Save compares the new text with it to decide whether
    ''' to rename the value elsewhere, and "" means there is no earlier value.
    ''' </summary>
    Private LMoney As String = ""
    ''' <summary>
    ''' Callers set this True before S_Save; S_Save and Is_Older set it False when the save is
    ''' refused.
    ''' </summary>
    Private Ok As Boolean = False
    Private IsChanged As Boolean = False

    ''' <summary>
    ''' Doubles each single quote so the text can sit inside a quoted SQL literal, e.g. ab'c becomes
    ''' ab''c.
    ''' </summary>
    Private Function Sql_Text(ByVal S As String) As String
        Return Replace(S, "'", "''")
    End Function

    Private Sub C_Labels()

        ' Loads constant set 4 into TConstants04, which every caption below reads from.
        Dim I As Byte = 4
        Read_TConstants(I)

        Me.Text = TConstants04(1) & " ..."
        Label5.Text = TConstants04(2) & " : "
        Label1.Text = TConstants04(3) & " : "
        Label2.Text = TConstants04(4) & " : "
        Label6.Text = TConstants04(5) & " : "
        Label4.Text = TConstants04(6) & " : "
        Label3.Text = TConstants04(7) & " : "
        P_Money.Text = TConstants04(4)

        Me.CmdNew.Text = LCommand(2)
        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)

        NewEdit = New_Edit(6)

    End Sub

    ''' <summary>
    ''' Resets the fields to their defaults (SolM and SolN 1, SolO 100) and then reads the row. With
    ''' OpenHistory the history set is read with no UUID filter and only its first row is used. On
    ''' Error Resume Next skips any statement that fails, such as a conversion, and goes on.
    ''' </summary>
    Private Sub Fill_Card()
        On Error Resume Next

        Money.Text = ""
        RMoney.Text = ""
        PMoney.Text = ""
        SolM.Text = 1
        SolN.Text = 1
        SolO.Text = 100
        NumRec = 0
        If OpenHistory = False Then
            Call Read_To_DataSet("SELECT * FROM [ACC_Y] Where [UUID] = '" & Sql_Text(UUID) & "'", "ACC_Y", DS)
        Else
            Call Read_To_His_DataSet("SELECT * FROM ACC_Y", "ACC_Y", DS)
        End If
        If DS.Tables("ACC_Y").Rows.Count > 0 Then
            LMoney = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
            ' The Number text converts implicitly to the Long field.
            NumRec = DS.Tables("ACC_Y").Rows(0).Item("Number").ToString
            Money.Text = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
            RMoney.Text = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
            PMoney.Text = DS.Tables("ACC_Y").Rows(0).Item("PMoney").ToString
            SolM.Text = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
            SolN.Text = DS.Tables("ACC_Y").Rows(0).Item("SolN").ToString
            SolO.Text = DS.Tables("ACC_Y").Rows(0).Item("SolO").ToString
            Label3.Text = TConstants04(7) & " 1 " & RMoney.Text & " = : "
            ' LastDate is parsed with CDate and shown in the title in R_Date format.
            Me.Text = TConstants04(1) & " / " & DS.Tables("ACC_Y").Rows(0).Item("UserName").ToString & " - " & Format(CDate(DS.Tables("ACC_Y").Rows(0).Item("LastDate").ToString), R_Date)
        Else
            Me.Text = TConstants04(1) & " / " & LCommand(2)
            LMoney = ""
        End If

        ' NewEdit is replaced by the result of Check_For_Edit, and Garsarex uses it to decide
        ' whether Save is enabled.
        NewEdit = Check_For_Edit("ACC_Y", NumRec, NewEdit, True, Now.Date, "", 0, False, "", False)
        ' Clearing the shared DataSet leaves it empty for the next read.
        DS.Clear()
        P_Money.Text = PMoney.Text
        ' The assignments above fire SomethingChanged when the handlers are already attached (as
        ' on a call from CmdNew), so the flag is reset here.
        IsChanged = False
        Garsarex()

    End Sub

    ''' <summary>
    ''' Save is enabled only when there are unsaved changes and NewEdit allows them. New needs
    ''' permission 141 and is off while history is open.
    ''' </summary>
    Private Sub Garsarex()

        If IsChanged Then
            CmdSave.Enabled = NewEdit
        Else
            CmdSave.Enabled = False
        End If
        CmdNew.Enabled = Users_CheckL(141) And OpenHistory = False

    End Sub

    ''' <summary>
    ''' Sets Ok True when no ACC_Y row has this Money text or when the first match is the current
    ''' record. Otherwise it sets Ok False: editing record 5 to "X" while record 7 already has "X"
    ''' gives False.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next

        Call Read_To_DataSet("Select [Number] From [ACC_Y] Where [Money] = '" & Sql_Text(Money.Text) & "'", "ACC_Y", DS)
        If DS.Tables("ACC_Y").Rows.Count = 0 Then
            Ok = True
        Else
            If CDbl(DS.Tables("ACC_Y").Rows(0).Item("Number").ToString) = NumRec Then
                Ok = True
            ElseIf CDbl(DS.Tables("ACC_Y").Rows(0).Item("Number").ToString) <> NumRec Then
                Ok = False
            End If
        End If
        DS.Tables("ACC_Y").Clear()

    End Sub

    ''' <summary>
    ''' When Check_Sync(True) is true nothing is saved and Ok is False. Otherwise the code trims
    ''' Money, opens the connection, rejects empty text, checks uniqueness, creates the row if
    ''' needed, updates it and cascades a rename. Close_Net runs on every path after Open_Net.
    ''' </summary>
    Private Sub S_Save()
        On Error Resume Next

        If Check_Sync(True) Then
            Ok = False
        Else
            Money.Text = Money.Text.Trim

            Call Open_Net()

            If Money.Text = "" Then
                MsgBox(LMessage(84), MsgBoxStyle.Exclamation, STitle)
                Money.Focus()
                Ok = False
            Else
                Call Is_Older()

                If Ok Then
                    Last_UUID_History = UUID
                    Call History_Check(22, Money.Text, "", Money.Text)

                    ' إذا مرة أولى
                    If NumRec = 0 Then
                        Call History_Check(21, Money.Text, "", Money.Text)

                        NumRec = Add_Empty_Rec(16, "ACC_Y", 0, Money.Text, "", UUID)
                    End If

                    ' Val of empty or non-numeric text is 0, so such a ratio is stored as 1.
                    If Val(SolM.Text) = 0 Then SolM.Text = 1
                    If Val(SolN.Text) = 0 Then SolN.Text = 1

                    ' The numeric fields go through Val, so "2.5x" is stored as 2.5; the row is
                    ' found by UUID.
                    Call DataUpDate("ACC_Y", "[Money] = '" & Sql_Text(Money.Text) & "', " _
                        & "[RMoney] = '" & Sql_Text(RMoney.Text) & "', " _
                        & "[PMoney] = '" & Sql_Text(PMoney.Text) & "', " _
                        & "[SolM] = '" & Val(SolM.Text) & "', " _
                        & "[SolN] = '" & Val(SolN.Text) & "', " _
                        & "[SolO] = '" & Val(SolO.Text) & "', " _
                        & "[UserName] = '" & Sql_Text(Users_UserName) & "', " _
                        & "[LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & Sql_Text(UUID) & "'", Money.Text, "", 0, False)

                    ' Runs only when an existing value was renamed. Each occurrence of the old
                    ' text is replaced with the new one in the listed tables, including SalePrice
                    ' in Constants and IDNumber in Employee. In ACC_T only the Note rows with the
                    ' listed Num codes and T_UUID '0' change. Renaming "A" to "B" turns each
                    ' matching 'A' into 'B'.
                    If LMoney <> "" And LMoney <> Money.Text Then
                        Call DataUpDate("ACC_A", "[Money] = '" & Sql_Text(Money.Text) & "'", " Where [Money] = '" & Sql_Text(LMoney) & "'", "", "", 0, False)
                        Call DataUpDate("ACC_B", "[Money] = '" & Sql_Text(Money.Text) & "'", " Where [Money] = '" & Sql_Text(LMoney) & "'", "", "", 0, False)
                        Call DataUpDate("ACC_D", "[Money] = '" & Sql_Text(Money.Text) & "'", " Where [Money] = '" & Sql_Text(LMoney) & "'", "", "", 0, False)
                        Call DataUpDate("ACC_K", "[Money] = '" & Sql_Text(Money.Text) & "'", " Where [Money] = '" & Sql_Text(LMoney) & "'", "", "", 0, False)
                        Call DataUpDate("ACC_S", "[Money] = '" & Sql_Text(Money.Text) & "'", " Where [Money] = '" & Sql_Text(LMoney) & "'", "", "", 0, False)
                        Call DataUpDate("ACC_E", "[Money] = '" & Sql_Text(Money.Text) & "'", " Where [Money] = '" & Sql_Text(LMoney) & "'", "", "", 0, False)
                        Call UpDateData("ACC_T", "[Note] = '" & Sql_Text(Money.Text) & "'", " Where [Note] = '" & Sql_Text(LMoney) & "' And [T_UUID] = '0' And ([Num] = 106 Or [Num] = 107 Or [Num] = 109 Or [Num] = 110 Or [Num] = 114 Or [Num] = 116 Or [Num] = 119) And [NumDoc] = 'نوع العملة'")
                        Call UpDateData("Constants", "[Money] = '" & Sql_Text(Money.Text) & "'", " Where [Money] = '" & Sql_Text(LMoney) & "'")
                        Call UpDateData("Constants", "[SalePrice] = '" & Sql_Text(Money.Text) & "'", " Where [SalePrice] = '" & Sql_Text(LMoney) & "'")
                        Call DataUpDate("Stock_A", "[Money] = '" & Sql_Text(Money.Text) & "'", " Where [Money] = '" & Sql_Text(LMoney) & "'", "", "", 0, False)
                        Call DataUpDate("Stock_D", "[Money] = '" & Sql_Text(Money.Text) & "'", " Where [Money] = '" & Sql_Text(LMoney) & "'", "", "", 0, False)
                        Call DataUpDate("Stock_F", "[Money] = '" & Sql_Text(Money.Text) & "'", " Where [Money] = '" & Sql_Text(LMoney) & "'", "", "", 0, False)
                        Call DataUpDate("Stock_L", "[Money] = '" & Sql_Text(Money.Text) & "'", " Where [Money] = '" & Sql_Text(LMoney) & "'", "", "", 0, False)
                        Call DataUpDate("Employee", "[IDNumber] = '" & Sql_Text(Money.Text) & "'", " Where [IDNumber] = '" & Sql_Text(LMoney) & "'", "", "", 0, False)
                    End If

                    ' Keeps the session's Users_Money and Users_LMoney pointing at the renamed
                    ' value.
                    If LMoney = Users_Money Then Users_Money = Money.Text
                    If LMoney = Users_LMoney Then Users_LMoney = Money.Text

                    Money.Focus()
                    ' A later save now compares against the text just saved, so the cascade does
                    ' not repeat.
                    LMoney = Money.Text

                    Is_Save(6) = True
                    IsChanged = False
                    Garsarex()
                Else
                    MsgBox(LMessage(236), MsgBoxStyle.Exclamation, STitle)
                    Money.Focus()
                    Ok = False
                End If

            End If

            Call Close_Net()

        End If

    End Sub

    ''' <summary>
    ''' When there are unsaved changes and Users_Check(0) allows it, the user is asked
    ''' Yes/No/Cancel. A result of 2 (Cancel) aborts, 6 (Yes) saves, and No discards. The blank card
    ''' opens only if Ok is still True, so a refused save keeps the current record.
    ''' </summary>
    Private Sub CmdNew_Click(sender As Object, e As EventArgs) Handles CmdNew.Click

        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then
            Dim I As Integer = MsgBox(LMessage(18), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            If I = 2 Then
                Exit Sub
            End If
            Me.Cursor = Cursors.WaitCursor
            If I = 6 Then
                ' نعم
                Call S_Save()
            End If
        End If

        If Ok Then
            ' Called with False for the record being left before the card switches; its result is
            ' ignored here.
            Call Check_For_Edit("ACC_Y", NumRec, NewEdit, False, Now.Date, "", 0, False, "", False)

            NewEdit = True
            ' An empty UUID matches no row, so Fill_Card shows a blank card with NumRec 0.
            UUID = ""
            Call Fill_Card()
            Money.Focus()
        End If

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click

        Me.Cursor = Cursors.WaitCursor
        Call S_Save()
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Follows the same prompt pattern as CmdNew_Click. SExit takes the save result, so after a
    ''' refused save the form stays open and FormClosing keeps it open.
    ''' </summary>
    Private Sub Sub_Exit()

        If CmdSave.Enabled And Users_Check(3) Then
            Dim I As Integer = MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            If I = 2 Then
                Exit Sub
            Else
                Ok = True
                Me.Cursor = Cursors.WaitCursor
                If I = 6 Then
                    Call S_Save()
                End If
                Me.Cursor = Cursors.Default

                SExit = Ok
                If Ok Then
                    Me.Close()
                End If
            End If
        Else
            SExit = True
            Me.Close()
        End If

    End Sub

    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        ' Cleared so Sub_Exit alone decides whether closing may go ahead.
        SExit = False
        Call Sub_Exit()
    End Sub

    ''' <summary>
    ''' Escape exits, F9 makes a new record and F10 saves; F9 and F10 act only while their button is
    ''' enabled.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            CmdExit.PerformClick()
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.PerformClick()
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()
        End If
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load

        Call C_Labels()

        UUID = T_UUID

        Call Fill_Card()

        ' Handlers are attached after the first Fill_Card, so loading the record does not mark the
        ' form as changed. Controls whose AccessibleName is "K" also get Field_KeyDown.
        For Each C As Control In GetAllControls(Me.Controls)
            If TypeOf C Is TextBox Then
                AddHandler DirectCast(C, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler DirectCast(C, TextBox).TextChanged, AddressOf SomethingChanged
            ElseIf TypeOf C Is ComboBox Then
                AddHandler DirectCast(C, ComboBox).TextChanged, AddressOf SomethingChanged
                AddHandler DirectCast(C, ComboBox).SelectedIndexChanged, AddressOf SomethingChanged
            End If
            If C.AccessibleName = "K" Then
                AddHandler DirectCast(C, Control).KeyDown, AddressOf Field_KeyDown
            End If
        Next

    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' A close from outside the Exit button arrives with SExit False, so the save prompt runs
        ' first.
        If Not SExit Then
            Call Sub_Exit()
        End If
        e.Cancel = Not SExit
        ' After an allowed close, Check_For_Edit runs with False for the current record.
        If SExit Then
            Call Check_For_Edit("ACC_Y", NumRec, NewEdit, False, Now.Date, "", 0, False, "", False)
        End If
    End Sub

    ''' <summary>
    ''' Only the first change after a load or save calls Garsarex; later changes do nothing.
    ''' </summary>
    Private Sub SomethingChanged()
        If IsChanged = False Then
            IsChanged = True
            Garsarex()
        End If
    End Sub

    Private Sub RMoney_TextChanged(sender As Object, e As EventArgs) Handles RMoney.TextChanged
        Label3.Text = TConstants04(7) & " 1 " & RMoney.Text & " = : "
    End Sub

    ''' <summary>
    ''' Keeps SolN as the reciprocal of SolM to 4 places: SolM 4 gives 0.25 and SolM 3 gives 0.3333.
    ''' A zero or non-numeric SolM leaves SolN unchanged.
    ''' </summary>
    Private Sub SolM_TextChanged(sender As Object, e As EventArgs) Handles SolM.TextChanged
        If Val(SolM.Text) <> 0 Then
            SolN.Text = Math.Round(1 / Val(SolM.Text), 4)
        End If
    End Sub

    ''' <summary>
    ''' Keeps the P_Money caption in step with PMoney as it is typed.
    ''' </summary>
    Private Sub PMoney_TextChanged(sender As Object, e As EventArgs) Handles PMoney.TextChanged
        P_Money.Text = PMoney.Text
    End Sub

End Class
