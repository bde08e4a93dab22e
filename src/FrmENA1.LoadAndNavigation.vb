' Drives a record card form: loading fills the lookup combo boxes, shows the record named by
' T_UUID, builds a navigable list of record UUIDs from the stored query GSearch(22), and hooks
' change and key handlers onto the input controls. The navigation buttons move through that list.
' Each move calls Check_For_Edit on the record being left, then loads the new one with Fill_Card.
' UUID, NewEdit, NumRec, IsChanged and the shared DS dataset carry state between these handlers.
' Closing is allowed only once SExit is True.
Partial Public Class FrmENA1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The combo lists are filled before Fill_Card, and each gets an empty item so a field can be
    ''' cleared. The change handlers are attached only after Fill_Card and FillDataSetAndView, so
    ''' loading the first record does not call SomethingChanged.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Read_TEmployees(1)
        C_Labels()
        Read_SMoney(SMoney)
        Module02.Read_PartName(Addr6, "ACC_B", "Addr6")
        Module02.Read_Text_Where(E_JobType, "Employee", "JobType", " Where Mos = 0")
        Module02.Read_Text_Where(E_Nationality, "Employee", "Nationality", " Where Mos = 0")
        Module02.Read_Text(E_Text01, "Emp_S", "Shift")
        Module02.Read_Text(E_Text02, "Emp_S", "Shift")
        Module02.Read_Text(E_Text03, "Emp_S", "Shift")
        Module02.Read_Text(E_Text04, "Emp_S", "Shift")
        Module02.Read_Text(E_Text05, "Emp_S", "Shift")
        Module02.Read_Text(E_Text06, "Emp_S", "Shift")
        Module02.Read_Text(E_Text07, "Emp_S", "Shift")
        Module02.Read_Stock(E_Text10)
        E_Text10.Items.Add("")
        E_Text01.Items.Add("")
        E_Text02.Items.Add("")
        E_Text03.Items.Add("")
        E_Text04.Items.Add("")
        E_Text05.Items.Add("")
        E_Text06.Items.Add("")
        E_Text07.Items.Add("")

        ' FillDataSetAndView needs UUID to be non-empty before it builds the navigation list.
        UUID = T_UUID
        Fill_Card(True)
        FillDataSetAndView()
        ShowPosition()
        ' Every TextBox and ComboBox also gets Field_KeyPress. Any control whose AccessibleName is
        ' "K" also gets Field_KeyDown, whatever its type.
        For Each c As Control In GetAllControls(Me.Controls)
            If TypeOf c Is TextBox Then
                AddHandler DirectCast(c, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler DirectCast(c, TextBox).TextChanged, AddressOf SomethingChanged
            ElseIf TypeOf c Is ComboBox Then
                AddHandler DirectCast(c, ComboBox).KeyPress, AddressOf Field_KeyPress
                AddHandler DirectCast(c, ComboBox).TextChanged, AddressOf SomethingChanged
                AddHandler DirectCast(c, ComboBox).SelectedIndexChanged, AddressOf SomethingChanged
            ElseIf TypeOf c Is CheckBox Then
                AddHandler DirectCast(c, CheckBox).CheckedChanged, AddressOf SomethingChanged
            ElseIf TypeOf c Is RadioButton Then
                AddHandler DirectCast(c, RadioButton).CheckedChanged, AddressOf SomethingChanged
            End If
            If c.AccessibleName = "K" Then
                AddHandler c.KeyDown, AddressOf Field_KeyDown
            End If
        Next

    End Sub

    ''' <summary>
    ''' Sub_Exit runs when SExit is False and may set it. If SExit is still False after that, the
    ''' close is cancelled. Check_For_Edit runs only when the close goes ahead.
    ''' </summary>
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Not SExit Then Sub_Exit()
        e.Cancel = Not SExit
        If SExit Then Check_For_Edit("ACC_B", NumRec, NewEdit, False, Now.Date, "", 0, False, Addr6.Text, True)
    End Sub

    ''' <summary>
    ''' Only the first change sets IsChanged and calls Majed. Later edits do nothing until IsChanged
    ''' is reset to False.
    ''' </summary>
    Private Sub SomethingChanged()
        If IsChanged = False Then IsChanged = True : Majed()
    End Sub

    ''' <summary>
    ''' Looks up the typed code in ACC_A and shows its Name, or blank when no row matches. When
    ''' DatabaseType is 1 the code compares NoName with a bare False; otherwise it compares with the
    ''' string 'False'. Single quotes are doubled before the code goes into the SQL. The table is
    ''' cleared afterwards so the next lookup starts empty.
    ''' </summary>
    Private Sub RMoney_TextChanged(sender As Object, e As EventArgs) Handles RMoney.TextChanged
        On Error Resume Next
        If RMoney.Text <> "" Then
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & RMoney.Text.Replace("'", "''") & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & RMoney.Text.Replace("'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                SRMoney.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
            Else
                SRMoney.Text = ""
            End If
            DS.Tables("ACC_A").Clear()
        Else
            SRMoney.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' The balance is FRased + Maden - Daen, rounded to Users_Digits. Rased shows its absolute
    ''' value, and the sign picks the label: for example 100 + 50 - 200 = -50 shows 50 with
    ''' BalanceType1(3). A positive result uses index 2, and zero clears all three values.
    ''' </summary>
    Private Sub FRased_TextChanged(sender As Object, e As EventArgs) Handles FRased.TextChanged
        Rased.Text = Math.Round(Math.Abs(Val(FRased.Text) + Val(Maden.Text) - Val(Daen.Text)), Users_Digits)
        If Math.Round(Val(FRased.Text) + Val(Maden.Text) - Val(Daen.Text), Users_Digits) > 0 Then
            SRased.Text = BalanceType1(2)
            SRasedE = BalanceType2(2)
        ElseIf Math.Round(Val(FRased.Text) + Val(Maden.Text) - Val(Daen.Text), Users_Digits) < 0 Then
            SRased.Text = BalanceType1(3)
            SRasedE = BalanceType2(3)
        Else : Rased.Text = 0 : SRased.Text = "" : SRasedE = ""
        End If
    End Sub

    ''' <summary>
    ''' Unchecking resets the dependent fields to their defaults as well as disabling them.
    ''' </summary>
    Private Sub Salesman_CheckedChanged(sender As Object, e As EventArgs) Handles Salesman.CheckedChanged
        Fax.Enabled = Salesman.Checked
        Option5.Enabled = Salesman.Checked
        Option6.Enabled = Salesman.Checked
        E_Text10.Enabled = Salesman.Checked
        Nationality.Enabled = Salesman.Checked
        If Salesman.Checked = False Then Fax.Text = 0 : Option5.Checked = True : Nationality.Text = 0 : E_Text10.Text = ""
    End Sub

    Private Sub SP_CheckedChanged(sender As Object, e As EventArgs) Handles SP.CheckedChanged
        E_LeavingDate.Enabled = SP.Checked
    End Sub

    Private Sub Option1_CheckedChanged(sender As Object, e As EventArgs) Handles Option1.CheckedChanged
        E_Text09.Visible = Option1.Checked
    End Sub


    ''' <summary>
    ''' Enter moves focus on like Tab. F4 opens the FrmALA01 picker only when Users_CheckL(1) is set
    ''' and OpenHistory is False, passing the current code and name through tCode and tName. On OK
    ''' or Yes, column 1 of the chosen row becomes the new code, which fires RMoney_TextChanged and
    ''' refreshes the name.
    ''' </summary>
    Private Sub RMoney_KeyDown(sender As Object, e As KeyEventArgs) Handles RMoney.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        Else
            If e.KeyCode = Keys.F4 And Users_CheckL(1) And OpenHistory = False Then
                Dim FrmALA01 As New FrmALA01
                tCode = RMoney.Text : tName = SRMoney.Text
                Select Case FrmALA01.ShowDialog(Me)
                    Case Windows.Forms.DialogResult.OK, Windows.Forms.DialogResult.Yes
                        RMoney.Text = FrmALA01.DG.Item(1, FrmALA01.DG.CurrentRow.Index).Value
                End Select
                FrmALA01.Dispose()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The list stays unsorted so its order follows the query. FindString selects the first UUID
    ''' that starts with the current one. Without a UUID or a query, the navigation panel is hidden.
    ''' </summary>
    Private Sub FillDataSetAndView()
        On Error Resume Next
        If UUID <> "" And GSearch(22) <> "" Then
            Id_Number.Sorted = False
            Read_To_DataSet(GSearch(22), "ACC_B", DS)
            Id_Number.Items.AddRange(DS.Tables("ACC_B").AsEnumerable().Select(Function(row) row.Field(Of String)("UUID")).ToArray())
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)
            DS.Clear()
        Else
            FlowLayoutPanel1.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Shows a 1-based position. With nothing selected, SelectedIndex is -1, which gives "0  Of
    ''' n".
    ''' </summary>
    Private Sub ShowPosition()
        SFindText.Text = (Id_Number.SelectedIndex + 1) & "  Of  " & Id_Number.Items.Count
    End Sub

    ''' <summary>
    ''' Ok records whether the buttons allow a move. First and Last always set it, even when already
    ''' at that end. Previous at index 0 and Next at the last index do nothing. Check_For_Edit still
    ''' receives NumRec and NewEdit of the record being left, because they are replaced only
    ''' afterwards.
    ''' </summary>
    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveLast.Click, MoveNext.Click, MovePrevious.Click, MoveFirst.Click
        Ok = False
        If sender.Name = "MoveFirst" Then
            Id_Number.SelectedIndex = 0 : Ok = True
        ElseIf sender.Name = "MovePrevious" Then
            If Id_Number.SelectedIndex > 0 Then
                Id_Number.SelectedIndex = Id_Number.SelectedIndex - 1 : Ok = True
            End If
        ElseIf sender.Name = "MoveNext" Then
            If Id_Number.SelectedIndex < Id_Number.Items.Count - 1 Then
                Id_Number.SelectedIndex = Id_Number.SelectedIndex + 1 : Ok = True
            End If
        ElseIf sender.Name = "MoveLast" Then
            Id_Number.SelectedIndex = Id_Number.Items.Count - 1 : Ok = True
        End If
        If Ok = True Then
            Check_For_Edit("ACC_B", NumRec, NewEdit, False, Now.Date, "", 0, False, Addr6.Text, True)
            ShowPosition() : NewEdit = New_Edit(23) : UUID = Id_Number.Text
            Fill_Card(True)
        End If
    End Sub

    ''' <summary>
    ''' A right-click, allowed by Users_CheckL(0), stores the label's Tag as the index into
    ''' TEmployees01 for EditLabel_Click and opens CMnu at the cursor.
    ''' </summary>
    Private Sub Me_MouseDown(sender As Object, e As MouseEventArgs) Handles Label4.MouseDown, Label7.MouseDown, Label3.MouseDown, Label17.MouseDown, Label16.MouseDown, Label24.MouseDown, Label27.MouseDown, Label25.MouseDown, Label21.MouseDown, Label18.MouseDown, Label12.MouseDown, Label11.MouseDown, Label10.MouseDown, Label39.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right And Users_CheckL(0) Then
            T_NumRec = sender.Tag : CMnu.Show(Control.MousePosition.X, Control.MousePosition.Y)
        End If
    End Sub

    ''' <summary>
    ''' An empty or cancelled input changes nothing. The List update matches rows on the old
    ''' caption, so TEmployees01 is overwritten only after both updates run. The Employees update
    ''' writes to the Note column for the current xLang. C_Labels then redraws the labels.
    ''' </summary>
    Private Sub EditLabel_Click(sender As Object, e As EventArgs) Handles EditLabel.Click
        Dim TmpTxt As String = TEmployees01(T_NumRec)
        TmpTxt = InputBox(LMessage(36), STitle, TmpTxt)
        If TmpTxt.Trim <> "" Then
            Dim SafeTxt As String = TmpTxt.Trim.Replace("'", "''")
            Data_POS_UpDate("Employees", "[Note" & xLang & "] = '" & SafeTxt & "'", " Where [Number] = 1 And [NumP] = " & T_NumRec)
            Data_POS_UpDate("List", "[Field_Caption1] = '" & SafeTxt & "', [Field_Caption2] = '" & SafeTxt & "', [Def_Field_Caption2] = '" & SafeTxt & "'", " Where [Table_Number] = 42 And [Field_Caption1] = '" & TEmployees01(T_NumRec).Replace("'", "''") & "'")
            TEmployees01(T_NumRec) = TmpTxt.Trim
            C_Labels()
        End If
    End Sub

End Class
