Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports ACCOUNT.Module01
Imports Analog.WinforSys
Public Class FrmAMA01

    Dim Ok As Boolean
    Private SExit As Boolean
    Dim DS As New DataSet

    Dim NewEdit As Boolean
    Dim IsChanged As Boolean = False

    Private Sub Ref()
        On Error Resume Next
        If OpenHistory = False Then
            Read_To_DataSet("SELECT * FROM Stock_I Where I_UUID = '" & T_UUID & "' And [Num] = -1 Order By Amount", "Stock_I", DS)
        Else
            Read_To_His_DataSet("SELECT * FROM Stock_I Order By Amount", "Stock_I", DS)
        End If

        ' Default from Tag; it is overwritten below when stored rows exist.
        VAT_No.Text = Tag

        ' Rows are indexed by position after ordering by Amount, so row 0 holds Amount 1
        ' (Registration Name) and row 12 holds Amount 13.
        If DS.Tables("Stock_I").Rows.Count > 0 Then


            RegistrationName.Text = DS.Tables("Stock_I").Rows(0)("Note").ToString()
            VAT_No.Text = DS.Tables("Stock_I").Rows(1)("Note").ToString()
            Identification_schemeID.Text = DS.Tables("Stock_I").Rows(2)("Note").ToString()
            Identification_ID.Text = DS.Tables("Stock_I").Rows(3)("Note").ToString()
            PostalZone.Text = DS.Tables("Stock_I").Rows(4)("Note").ToString()
            BuildingNumber.Text = DS.Tables("Stock_I").Rows(5)("Note").ToString()
            StreetName.Text = DS.Tables("Stock_I").Rows(6)("Note").ToString()
            AdditionalStreetName.Text = DS.Tables("Stock_I").Rows(7)("Note").ToString()
            CityName.Text = DS.Tables("Stock_I").Rows(8)("Note").ToString()
            CitySubdivisionName.Text = DS.Tables("Stock_I").Rows(9)("Note").ToString()
            CountrySubentity.Text = DS.Tables("Stock_I").Rows(10)("Note").ToString()
            TaxCategory.Text = DS.Tables("Stock_I").Rows(11)("Note").ToString()
            TaxExemptionReason.Text = DS.Tables("Stock_I").Rows(12)("Note").ToString()
        End If

        ' Clearing lets the next Ref fill the table from empty instead of appending to old rows.
        DS.Clear()
        ' Loading values is not an edit, so Save stays disabled until the user types.
        IsChanged = False
        Majed()
    End Sub

    Private Sub Majed()
        ' Save is enabled only after an edit, when not viewing history.
        If IsChanged And OpenHistory = False Then
            CmdSave.Enabled = NewEdit
        Else
            CmdSave.Enabled = False
        End If

    End Sub

    Private Function SqlText(ByVal Value As String) As String
        ' Doubles quotes for a SQL literal, e.g. O'Hara becomes O''Hara.
        Return Value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Nothing is written when Check_Sync(True) returns True; Ok is False so Sub_Exit keeps the
    ''' form open.
    ''' </summary>
    Private Sub S_Save()
        On Error Resume Next
        If Check_Sync(True) Then
            Ok = False
        Else

            ' MaxLength is 15, so only a trimmed length of exactly 15 passes. Val reads leading
            ' digits, so "000000000000000" is rejected but "300000000000003" passes.
            If Val(VAT_No.Text) = 0 Or VAT_No.Text.Trim.Length < 15 Then
                MsgBox("الرقم الضريبي غير مناسب، تحقق منه", MsgBoxStyle.Exclamation, STitle)
                VAT_No.Focus()
                Ok = False
                Exit Sub
            End If
            If RegistrationName.Text.Trim = "" Then
                MsgBox("أدخل اسم التسجيل", MsgBoxStyle.Exclamation, STitle)
                RegistrationName.Focus()
                Ok = False
                Exit Sub
            End If

            If StreetName.Text.Trim = "" Then
                MsgBox("أدخل اسم الشارع", MsgBoxStyle.Exclamation, STitle)
                StreetName.Focus()
                Ok = False
                Exit Sub
            End If

            If BuildingNumber.Text.Trim = "" Then
                MsgBox("أدخل رقم المبنى", MsgBoxStyle.Exclamation, STitle)
                BuildingNumber.Focus()
                Ok = False
                Exit Sub
            End If

            If CityName.Text.Trim = "" Then
                MsgBox("أدخل اسم المدينة", MsgBoxStyle.Exclamation, STitle)
                CityName.Focus()
                Ok = False
                Exit Sub
            End If

            If PostalZone.Text.Trim = "" Then
                MsgBox("أدخل الرمز البريدي", MsgBoxStyle.Exclamation, STitle)
                PostalZone.Focus()
                Ok = False
                Exit Sub
            End If

            If Identification_ID.Text.Trim = "" Then
                MsgBox("أدخل رقم السجل التجاري", MsgBoxStyle.Exclamation, STitle)
                Identification_ID.Focus()
                Ok = False
                Exit Sub
            End If

            If CitySubdivisionName.Text.Trim = "" Then
                MsgBox("أدخل اسم الحي", MsgBoxStyle.Exclamation, STitle)
                CitySubdivisionName.Focus()
                Ok = False
                Exit Sub
            End If

            Last_UUID_History = T_UUID
            Ok = True
            Cursor = Cursors.WaitCursor
            Err.Clear()
            Open_Net()
            ' Deleting first and then inserting replaces the whole set of rows for this account,
            ' so saving twice never leaves duplicates.
            DataDelete("Stock_I", " Where [Num] = -1 And I_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
            ' Amount 1..13 fixes the order that Ref reads back by; keep each field's number equal
            ' to its row index plus one.
            DataInsert("Stock_I", "[I_UUID], [Num], [SDesc], [Amount], [Note]",
                     "'" & T_UUID & "', -1, 'الإسم التجاري للمنشأة', 1, '" & SqlText(RegistrationName.Text.Trim) & "'", tTPay, tNoInv, 0, False)
            DataInsert("Stock_I", "[I_UUID], [Num], [SDesc], [Amount], [Note]",
                     "'" & T_UUID & "', -1, 'الرقم الضريبي للمنشأة', 2, '" & SqlText(VAT_No.Text.Trim) & "'", tTPay, tNoInv, 0, False)
            DataInsert("Stock_I", "[I_UUID], [Num], [SDesc], [Amount], [Note]",
                     "'" & T_UUID & "', -1, 'رقم السجل التجاري', 3, '" & SqlText(Identification_schemeID.Text.Trim) & "'", tTPay, tNoInv, 0, False)
            DataInsert("Stock_I", "[I_UUID], [Num], [SDesc], [Amount], [Note]",
                     "'" & T_UUID & "', -1, 'رقم السجل التجاري', 4, '" & SqlText(Identification_ID.Text.Trim) & "'", tTPay, tNoInv, 0, False)
            DataInsert("Stock_I", "[I_UUID], [Num], [SDesc], [Amount], [Note]",
                     "'" & T_UUID & "', -1, 'الرمز البريدي', 5, '" & SqlText(PostalZone.Text.Trim) & "'", tTPay, tNoInv, 0, False)
            DataInsert("Stock_I", "[I_UUID], [Num], [SDesc], [Amount], [Note]",
                     "'" & T_UUID & "', -1, 'رقم المبنى', 6, '" & SqlText(BuildingNumber.Text.Trim) & "'", tTPay, tNoInv, 0, False)
            DataInsert("Stock_I", "[I_UUID], [Num], [SDesc], [Amount], [Note]",
                     "'" & T_UUID & "', -1, 'إسم الشارع', 7, '" & SqlText(StreetName.Text.Trim) & "'", tTPay, tNoInv, 0, False)
            DataInsert("Stock_I", "[I_UUID], [Num], [SDesc], [Amount], [Note]",
                     "'" & T_UUID & "', -1, 'إسم شارع إضافي', 8, '" & SqlText(AdditionalStreetName.Text.Trim) & "'", tTPay, tNoInv, 0, False)
            DataInsert("Stock_I", "[I_UUID], [Num], [SDesc], [Amount], [Note]",
                     "'" & T_UUID & "', -1, 'إسم المدينة', 9, '" & SqlText(CityName.Text.Trim) & "'", tTPay, tNoInv, 0, False)
            DataInsert("Stock_I", "[I_UUID], [Num], [SDesc], [Amount], [Note]",
                     "'" & T_UUID & "', -1, 'إسم المنطقة أو الحي', 10, '" & SqlText(CitySubdivisionName.Text.Trim) & "'", tTPay, tNoInv, 0, False)
            DataInsert("Stock_I", "[I_UUID], [Num], [SDesc], [Amount], [Note]",
                     "'" & T_UUID & "', -1, 'إسم المحافظة', 11, '" & SqlText(CountrySubentity.Text.Trim) & "'", tTPay, tNoInv, 0, False)
            DataInsert("Stock_I", "[I_UUID], [Num], [SDesc], [Amount], [Note]",
                     "'" & T_UUID & "', -1, 'كود وسبب الإعفاء من الضريبة', 12, '" & SqlText(TaxCategory.Text.Trim) & "'", tTPay, tNoInv, 0, False)
            DataInsert("Stock_I", "[I_UUID], [Num], [SDesc], [Amount], [Note]",
                     "'" & T_UUID & "', -1, 'كود وسبب الإعفاء من الضريبة', 13, '" & SqlText(TaxExemptionReason.Text.Trim) & "'", tTPay, tNoInv, 0, False)

            ' The VAT number is copied to both account tables so the account's Identity matches
            ' the stored tax rows.
            DataUpDate("ACC_A", "[Identity] = '" & SqlText(VAT_No.Text.Trim) & "'", " Where [UUID] = '" & T_UUID & "'", tTPay, "", 0, False)
            DataUpDate("ACC_B", "[Identity] = '" & SqlText(VAT_No.Text.Trim) & "'", " Where [UUID] = '" & T_UUID & "'", tTPay, "", 0, False)

            If Err.Number <> 0 Then
                Ok = False
                MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
            Else
                ' Ref falls back to Tag for the VAT number when no rows are found.
                Tag = VAT_No.Text.Trim
                IsChanged = False
                Majed()
            End If
            Close_Net()
            Cursor = Cursors.Default
        End If
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub

    Private Sub Sub_Exit()
        Dim BT As Integer
        If CmdSave.Enabled = True And Users_Check(3) = True Then
            BT = MsgBox(LMessage(17), MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle)
            ' Cancel: the form stays open.
            If BT = MsgBoxResult.Cancel Then Exit Sub
            ' Ok starts True so that answering No (7) closes without saving; with Yes, a failed
            ' validation sets Ok False and keeps the form open.
            Ok = True
            Cursor = Cursors.WaitCursor
            If BT = MsgBoxResult.Yes Then S_Save()
            Cursor = Cursors.Default
            SExit = Ok
            If Ok = True Then Close()
        Else
            SExit = True
            Close()
        End If
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        ' Forces the prompt in Sub_Exit; its Close re-enters FormClosing with SExit already True,
        ' so the prompt is not shown twice.
        SExit = False
        Sub_Exit()
    End Sub

    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' KeyPreview lets the form see F10 and Escape before the focused field.
        If e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.Escape Then
            CmdExit.PerformClick()
        End If
    End Sub

    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Assigns the result of the comparison: NewEdit is True only when OpenHistory is False.
        NewEdit = OpenHistory = False
        ' Ref runs before the handlers are attached, so filling the fields does not mark the form
        ' changed.
        Ref()
        Dim c As Control
        For Each c In GetAllControls(Me.Controls)
            If TypeOf c Is TextBox Then
                AddHandler DirectCast(c, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler DirectCast(c, TextBox).TextChanged, AddressOf SomethingChanged
            ElseIf TypeOf c Is ComboBox Then
                AddHandler DirectCast(c, ComboBox).KeyPress, AddressOf Field_KeyPress
                AddHandler DirectCast(c, ComboBox).TextChanged, AddressOf SomethingChanged
                AddHandler DirectCast(c, ComboBox).SelectedIndexChanged, AddressOf SomethingChanged
            End If
            ' Only controls marked "K" get Field_KeyDown; TaxExemptionReason is not marked.
            If c.AccessibleName = "K" Then
                AddHandler c.KeyDown, AddressOf Field_KeyDown
            End If
        Next
    End Sub

    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing by other means, such as the title bar, still goes through the save prompt;
        ' closing is cancelled unless Sub_Exit set SExit.
        If SExit = False Then Sub_Exit()
        e.Cancel = Not SExit
    End Sub
    Private Sub SomethingChanged()
        ' Only the first change calls Majed; later changes leave the button state alone.
        If IsChanged = False Then
            IsChanged = True
            Majed()
        End If
    End Sub
End Class
