' Loads the employee card form: it fills its lookup combo boxes, shows the current record, builds
' a list of record identifiers for moving between records, and then hooks change tracking onto
' every input control. The navigation buttons change the selection in Id_Number, pass the record
' being left to Check_For_Edit, and refill the card for the newly selected UUID. Closing calls
' Check_For_Edit the same way, but only once SExit is true. The balance text and the account name
' are recomputed whenever their source fields change.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Partial Public Class FrmENE1
    Inherits System.Windows.Forms.Form

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Read_TEmployees(1)
        C_Labels()

        Read_SMoney(SMoney)
        Read_PartName(Addr6, "ACC_B", "Addr6")

        Read_Text_Where(E_JobType, "Employee", "JobType", " Where Mos = 0")

        Read_Text_Where(E_Nationality, "Employee", "Nationality", " Where Mos = 0")

        Read_Text(E_Text01, "Emp_S", "Shift")
        Read_Text(E_Text02, "Emp_S", "Shift")
        Read_Text(E_Text03, "Emp_S", "Shift")
        Read_Text(E_Text04, "Emp_S", "Shift")
        Read_Text(E_Text05, "Emp_S", "Shift")
        Read_Text(E_Text06, "Emp_S", "Shift")
        Read_Text(E_Text07, "Emp_S", "Shift")

        Read_Stock(E_Text10)
        ' A blank item is appended after the loaded items so each shift and stock combo also
        ' offers an empty choice.
        E_Text10.Items.Add("")

        E_Text01.Items.Add("")
        E_Text02.Items.Add("")
        E_Text03.Items.Add("")
        E_Text04.Items.Add("")
        E_Text05.Items.Add("")
        E_Text06.Items.Add("")
        E_Text07.Items.Add("")

        ' UUID must be set before Fill_Card and FillDataSetAndView, which both depend on it;
        ' ShowPosition then reads the index that FillDataSetAndView selected.
        UUID = T_UUID
        Fill_Card(True)
        FillDataSetAndView()
        ShowPosition()

        ' Handlers are attached only after the first Fill_Card, so filling the fields above does
        ' not raise SomethingChanged through these handlers.
        For Each TB In GetAllControls(Me.Controls)
            If TypeOf TB Is TextBox Then
                AddHandler CType(TB, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(TB, TextBox).TextChanged, AddressOf SomethingChanged
            ElseIf TypeOf TB Is ComboBox Then
                AddHandler CType(TB, ComboBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(TB, ComboBox).TextChanged, AddressOf SomethingChanged
                AddHandler CType(TB, ComboBox).SelectedIndexChanged, AddressOf SomethingChanged
            ElseIf TypeOf TB Is CheckBox Then
                AddHandler CType(TB, CheckBox).CheckedChanged, AddressOf SomethingChanged
            ElseIf TypeOf TB Is RadioButton Then
                AddHandler CType(TB, RadioButton).CheckedChanged, AddressOf SomethingChanged
            End If
            ' Only controls whose AccessibleName is "K" also get Field_KeyDown.
            If TB.AccessibleName = "K" Then
                AddHandler TB.KeyDown, AddressOf Field_KeyDown
            End If
        Next

    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' SExit is read again after Sub_Exit runs, so the form closes only if that call set it; a
        ' cancelled close skips Check_For_Edit.
        If Not SExit Then Sub_Exit()
        e.Cancel = Not SExit
        If SExit Then Check_For_Edit("ACC_B", NumRec, NewEdit, False, Now.Date, "", 0, False, Addr6.Text, True)
    End Sub

    Private Sub SomethingChanged()
        ' The IsChanged flag makes Majed run once, when the record first turns dirty; later edits
        ' do not call it again until IsChanged is reset.
        If Not IsChanged Then
            IsChanged = True
            Majed()
        End If
    End Sub

    Private Sub RMoney_TextChanged(sender As Object, e As EventArgs) Handles RMoney.TextChanged
        On Error Resume Next
        If RMoney.Text <> "" Then
            ' The code is quoted with doubled apostrophes. The NoName test is a Boolean literal
            ' for DatabaseType 1 and the string 'False' for other database types.
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & RMoney.Text.Replace("'", "''") & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & RMoney.Text.Replace("'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                SRMoney.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                SRMoney.Text = ""
            End If
            ' The table is cleared after each lookup so the next lookup does not find rows left
            ' over from this one.
            DS.Tables("ACC_A").Clear()
        Else
            SRMoney.Text = ""
        End If
    End Sub

    Private Sub FRased_TextChanged(sender As Object, e As EventArgs) Handles FRased.TextChanged
        ' Example: FRased 100, Maden 30, Daen 50 gives a net of 80, so Rased shows 80 with type 2.
        ' FRased 10, Maden 0, Daen 40 gives -30, so Rased shows 30 with type 3. The net is rounded
        ' to Users_Digits before its sign is tested.
        Rased.Text = Math.Round(Math.Abs(Val(FRased.Text) + Val(Maden.Text) - Val(Daen.Text)), Users_Digits)

        If Math.Round(Val(FRased.Text) + Val(Maden.Text) - Val(Daen.Text), Users_Digits) > 0 Then
            SRased.Text = BalanceType2(2)
            SRasedA = BalanceType1(2)
        ElseIf Math.Round(Val(FRased.Text) + Val(Maden.Text) - Val(Daen.Text), Users_Digits) < 0 Then
            SRased.Text = BalanceType2(3)
            SRasedA = BalanceType1(3)
        Else
            ' A net of zero after rounding clears both balance-type values.
            Rased.Text = 0
            SRased.Text = ""
            SRasedA = ""
        End If

    End Sub

    Private Sub Salesman_CheckedChanged(sender As Object, e As EventArgs) Handles Salesman.CheckedChanged

        Fax.Enabled = Salesman.Checked
        Option5.Enabled = Salesman.Checked
        Option6.Enabled = Salesman.Checked

        E_Text10.Enabled = Salesman.Checked

        Nationality.Enabled = Salesman.Checked

        ' When unchecked, the salesman-only fields are disabled and reset to 0, Option5 and a
        ' blank stock entry.
        If Not Salesman.Checked Then
            Fax.Text = 0
            Option5.Checked = True
            Nationality.Text = 0
            E_Text10.Text = ""
        End If

    End Sub

    Private Sub SP_CheckedChanged(sender As Object, e As EventArgs) Handles SP.CheckedChanged
        E_LeavingDate.Enabled = SP.Checked
    End Sub

    Private Sub Option1_CheckedChanged(sender As Object, e As EventArgs) Handles Option1.CheckedChanged
        E_Text09.Visible = Option1.Checked
    End Sub

    Private Sub RMoney_KeyDown(sender As Object, e As KeyEventArgs) Handles RMoney.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) And OpenHistory = False Then
            Dim FrmALE As New FrmALE01()
            TCode = RMoney.Text
            TName = SRMoney.Text
            Dim D_R = FrmALE.ShowDialog(Me)
            If D_R = Windows.Forms.DialogResult.OK Or D_R = Windows.Forms.DialogResult.Yes Then
                ' Column 1 of the picked grid row is read before Dispose. Assigning it raises
                ' RMoney_TextChanged, which refreshes SRMoney.
                RMoney.Text = FrmALE.DG.Item(1, FrmALE.DG.CurrentRow.Index).Value
            End If
            FrmALE.Dispose()
        End If
    End Sub

    Private Sub FillDataSetAndView()
        On Error Resume Next
        ' The list is built only when both UUID and the GSearch(22) query are non-empty; otherwise
        ' the navigation panel is hidden.
        If UUID <> "" And GSearch(22) <> "" Then
            ' Turning off sorting keeps the rows in query order. FindString selects the first
            ' identifier that begins with UUID, or sets -1 if none does.
            Id_Number.Sorted = False
            Read_To_DataSet(GSearch(22), "ACC_B", DS)
            Id_Number.Items.AddRange(DS.Tables("ACC_B").AsEnumerable().Select(Function(row) row.Field(Of String)("UUID")).ToArray())
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)
            DS.Clear()
        Else
            FlowLayoutPanel1.Visible = False
        End If
    End Sub

    Private Sub ShowPosition()
        ' Example: selected index 2 of 5 items shows "3  Of  5"; with no selection it shows "0  Of
        ' 5".
        SFindText.Text = Id_Number.SelectedIndex + 1 & "  Of  " & Id_Number.Items.Count
    End Sub

    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click, MovePrevious.Click, MoveNext.Click, MoveLast.Click

        ' First and Last always reload, even at the ends of the list. Previous and Next reload
        ' only when a move is possible.
        Ok = False

        If sender.Name = "MoveFirst" Then
            Id_Number.SelectedIndex = 0
            Ok = True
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
            ' This runs after the index has changed but while NumRec and NewEdit still hold the
            ' record being left; UUID changes only afterwards.
            Check_For_Edit("ACC_B", NumRec, NewEdit, False, Now.Date, "", 0, False, Addr6.Text, True)
            ShowPosition()
            NewEdit = New_Edit(23)
            UUID = Id_Number.Text
            Fill_Card(True)
        End If

    End Sub

    Private Sub Me_MouseDown(sender As Object, e As MouseEventArgs) Handles Label4.MouseDown, Label7.MouseDown, Label3.MouseDown, Label17.MouseDown, Label16.MouseDown, Label24.MouseDown, Label27.MouseDown, Label25.MouseDown, Label21.MouseDown, Label18.MouseDown, Label12.MouseDown, Label11.MouseDown, Label10.MouseDown, Label39.MouseDown
        ' Only a right-click with Users_CheckL(0) set opens the menu. The label's Tag becomes the
        ' index into TEmployees01.
        If e.Button = System.Windows.Forms.MouseButtons.Right And Users_CheckL(0) Then
            T_NumRec = sender.Tag
            CMnu.Show(Control.MousePosition.X, Control.MousePosition.Y)
        End If
    End Sub

    Private Sub EditLabel_Click(sender As Object, e As EventArgs) Handles EditLabel.Click

        Dim str = TEmployees01(T_NumRec)
        str = InputBox(LMessage(36), STitle, str)

        ' A blank entry, including the empty result of Cancel, changes nothing.
        If str.Trim() <> "" Then
            Data_POS_UpDate("Employees", "[Note" & xLang & "] = '" & str.Trim.Replace("'", "''") & "'", " Where [Number] = 1 And [NumP] = " & T_NumRec)
            Data_POS_UpDate("List", "[Field_Caption1] = '" & str.Trim.Replace("'", "''") & "', [Field_Caption2] = '" & str.Trim.Replace("'", "''") & "', [Def_Field_Caption2] = '" & str.Trim.Replace("'", "''") & "'", " Where [Table_Number] = 142 And [Field_Caption1] = '" & CStr(TEmployees01(T_NumRec)).Replace("'", "''") & "'")
            TEmployees01(T_NumRec) = str.Trim
            C_Labels()
        End If

    End Sub

End Class
