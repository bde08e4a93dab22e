''' <summary>
''' Edits the commission settings for one invoice: two account codes with looked-up names, two
''' commission value pairs and a tax value. On load it sets captions from the TModels02 and LCommand
''' text tables and copies the current values from Temp_Inv_Rec when CodeInv is 0 to 6, or from
''' Temp_POS_Rec when it is 7 or 8. Typing an account code looks up its name in ACC_A, and F4 opens
''' FrmALE01 to pick a code. OK replaces five ACC_T rows with T_UUID '0' and NumK equal to the
''' form's Tag, writes the same values back into the record and closes. The caller must set CodeInv
''' and Tag before showing the form; with CodeInv outside 0 to 8 nothing is loaded or saved.
''' </summary>
Public Class FrmZME501

    ''' <summary>
    ''' Receives the FrmALE01 ShowDialog result as an Integer, so 1 and 6 are the DialogResult
    ''' values OK and Yes.
    ''' </summary>
    Dim i As Integer
    ''' <summary>
    ''' Shared by both code lookups, which fill its ACC_A table and then clear it.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Chooses the shared record the fields come from and the Num range that OK writes.
    ''' </summary>
    Public CodeInv As Integer

    Private Sub C_Labels()
        Text = TModels02(86) + " ..."
        Label5.Text = TModels02(87) + " : "
        Label3.Text = TModels02(87) + " : "
        Label1.Text = TModels02(88) + " : "
        Label2.Text = TModels02(89) + " : "
        Label9.Text = TModels02(90) + " : "
        Label4.Text = TModels02(91) + " : "
        Label6.Text = TModels02(92) + " : "
        BtnOK.Text = LCommand(37)
        BtnCancel.Text = LCommand(9)

        ' Each range reads every field from one shared record, so the two records must keep
        ' matching members.
        If CodeInv >= 0 And CodeInv <= 6 Then
            Comm1.Text = Temp_Inv_Rec.Comm1
            LComm1.Text = Temp_Inv_Rec.LComm1
            Comm2.Text = Temp_Inv_Rec.Comm2
            MComm2.Text = Temp_Inv_Rec.MComm2
            Code11.Text = Temp_Inv_Rec.Code11
            Name11.Text = Temp_Inv_Rec.Name11
            Code12.Text = Temp_Inv_Rec.Code12
            Name12.Text = Temp_Inv_Rec.Name12
            ComTax.Text = Temp_Inv_Rec.ComTax
        ElseIf CodeInv >= 7 And CodeInv <= 8 Then
            Comm1.Text = Temp_POS_Rec.Comm1
            LComm1.Text = Temp_POS_Rec.LComm1
            Comm2.Text = Temp_POS_Rec.Comm2
            MComm2.Text = Temp_POS_Rec.MComm2
            Code11.Text = Temp_POS_Rec.Code11
            Name11.Text = Temp_POS_Rec.Name11
            Code12.Text = Temp_POS_Rec.Code12
            Name12.Text = Temp_POS_Rec.Name12
            ComTax.Text = Temp_POS_Rec.ComTax
        End If
    End Sub
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load

        Read_TModels(2)
        C_Labels()

        ' Every TextBox found gets Field_KeyPress, and any control whose AccessibleName is "K"
        ' also gets Field_KeyDown.
        For Each c As Control In GetAllControls(Me.Controls)
            If TypeOf c Is TextBox Then
                AddHandler CType(c, TextBox).KeyPress, AddressOf Field_KeyPress
            End If
            If c.AccessibleName = "K" Then
                AddHandler c.KeyDown, AddressOf Field_KeyDown
            End If
        Next

    End Sub

    ''' <summary>
    ''' A non-empty code is looked up in ACC_A; a missing or blank code empties Name11. Quotes are
    ''' doubled so the code stays inside the SQL literal: O'B becomes 'O''B'.
    ''' </summary>
    Private Sub Code11_TextChanged(sender As Object, e As EventArgs) Handles Code11.TextChanged
        On Error Resume Next
        If Not Code11.Text = "" Then
            Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = " & "'" & Code11.Text.Replace("'", "''") & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                Name11.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
            Else
                Name11.Text = ""
            End If
            ' The rows are cleared so this lookup's result cannot be read as the next lookup's
            ' Rows(0).
            DS.Tables("ACC_A").Clear()
        Else
            Name11.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Same lookup as Code11, filling Name12.
    ''' </summary>
    Private Sub Code12_TextChanged(sender As Object, e As EventArgs) Handles Code12.TextChanged
        On Error Resume Next
        If Not Code12.Text = "" Then
            Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = " & "'" & Code12.Text.Replace("'", "''") & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                Name12.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
            Else
                Name12.Text = ""
            End If
            DS.Tables("ACC_A").Clear()
        Else
            Name12.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' F4 opens the picker only when Users_CheckL(1) is true. tCode and tName pass the current code
    ''' and name to it.
    ''' </summary>
    Private Sub Code11_KeyDown(sender As Object, e As KeyEventArgs) Handles Code11.KeyDown
        On Error Resume Next
        Dim FORM As FrmALE01
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            FORM = New FrmALE01
            tCode = Code11.Text
            tName = Name11.Text
            i = FORM.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                ' Column 1 of the grid's current row becomes the code, and the TextChanged lookup
                ' then fills Name11.
                Code11.Text = FORM.DG.Item(1, FORM.DG.CurrentRow.Index).Value
            End If
            ' A form shown with ShowDialog is not disposed when it closes, so it is released here.
            FORM.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Same picker flow as Code11, filling Code12.
    ''' </summary>
    Private Sub Code12_KeyDown(sender As Object, e As KeyEventArgs) Handles Code12.KeyDown
        On Error Resume Next
        Dim FORM As FrmALE01
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            FORM = New FrmALE01
            tCode = Code12.Text
            tName = Name12.Text
            i = FORM.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                Code12.Text = FORM.DG.Item(1, FORM.DG.CurrentRow.Index).Value
            End If
            FORM.Dispose()
        End If
    End Sub

    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        ' A runtime error in any step stops at SaveFailed: it is reported and the dialog stays
        ' open instead of closing as if saved.
        On Error GoTo SaveFailed
        If CodeInv >= 0 And CodeInv <= 6 Then

            ' Deleting the range first means saving again replaces the five rows instead of
            ' duplicating them.
            DeleteData("ACC_T", " Where T_UUID = '0' And " & "[NumK] = " & Me.Tag & " And [Num] >= 180 And [Num] <= 184")

            ' Each row stores InvType in Amount and its data in Note: the account code at 180, the
            ' tax account code at 181, "Comm1|LComm1" at 182, "Comm2|MComm2" at 183 and ComTax at
            ' 184.
            InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", "'0', 180, " & Me.Tag & ", 'حـ/عمولة مصرف', " & _
                       Temp_Inv_Rec.InvType & ", '" & Code11.Text.Trim().Replace("'", "''") & "'")

            InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", "'0', 181, " & Me.Tag & ", 'حـ/ضريبة عمولة', " & _
                       Temp_Inv_Rec.InvType & ", '" & Code12.Text.Trim().Replace("'", "''") & "'")

            ' Val reads the leading number and gives 0 for text with none, so Comm1 "2.5" and
            ' LComm1 "10" are stored as '2.5|10'.
            InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", "'0', 182, " & Me.Tag & ", 'عمولة مصرف 1', " & _
                       Temp_Inv_Rec.InvType & ", '" & Val(Comm1.Text) & "|" & Val(LComm1.Text) & "'")

            InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", "'0', 183, " & Me.Tag & ", 'عمولة مصرف 2', " & _
                       Temp_Inv_Rec.InvType & ", '" & Val(Comm2.Text) & "|" & Val(MComm2.Text) & "'")

            InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", "'0', 184, " & Me.Tag & ", 'ضريبة العمولة', " & _
                       Temp_Inv_Rec.InvType & ", '" & Val(ComTax.Text) & "'")

            ' The record is updated only after the inserts succeed, so reopening the dialog shows
            ' what was saved.
            Temp_Inv_Rec.Comm1 = Val(Comm1.Text)
            Temp_Inv_Rec.LComm1 = Val(LComm1.Text)
            Temp_Inv_Rec.Comm2 = Val(Comm2.Text)
            Temp_Inv_Rec.MComm2 = Val(MComm2.Text)
            Temp_Inv_Rec.Code11 = Code11.Text.Trim()
            Temp_Inv_Rec.Name11 = Name11.Text.Trim()
            Temp_Inv_Rec.Code12 = Code12.Text.Trim()
            Temp_Inv_Rec.Name12 = Name12.Text.Trim()
            Temp_Inv_Rec.ComTax = Val(ComTax.Text)

        ElseIf CodeInv >= 7 And CodeInv <= 8 Then

            ' The POS branch writes the same five-row layout at Num 218 to 222 and uses
            ' Temp_POS_Rec.
            DeleteData("ACC_T", " Where T_UUID = '0' And " & "[NumK] = " & Me.Tag & " And [Num] >= 218 And [Num] <= 222")

            InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", "'0', 218, " & Me.Tag & ", 'حـ/عمولة مصرف', " & _
                       Temp_POS_Rec.InvType & ", '" & Code11.Text.Trim().Replace("'", "''") & "'")

            InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", "'0', 219, " & Me.Tag & ", 'حـ/ضريبة عمولة', " & _
                       Temp_POS_Rec.InvType & ", '" & Code12.Text.Trim().Replace("'", "''") & "'")

            InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", "'0', 220, " & Me.Tag & ", 'عمولة مصرف 1', " & _
                       Temp_POS_Rec.InvType & ", '" & Val(Comm1.Text) & "|" & Val(LComm1.Text) & "'")

            InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", "'0', 221, " & Me.Tag & ", 'عمولة مصرف 2', " & _
                       Temp_POS_Rec.InvType & ", '" & Val(Comm2.Text) & "|" & Val(MComm2.Text) & "'")

            InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", "'0', 222, " & Me.Tag & ", 'ضريبة العمولة', " & _
                       Temp_POS_Rec.InvType & ", '" & Val(ComTax.Text) & "'")

            Temp_POS_Rec.Comm1 = Val(Comm1.Text)
            Temp_POS_Rec.LComm1 = Val(LComm1.Text)
            Temp_POS_Rec.Comm2 = Val(Comm2.Text)
            Temp_POS_Rec.MComm2 = Val(MComm2.Text)
            Temp_POS_Rec.Code11 = Code11.Text.Trim()
            Temp_POS_Rec.Name11 = Name11.Text.Trim()
            Temp_POS_Rec.Code12 = Code12.Text.Trim()
            Temp_POS_Rec.Name12 = Name12.Text.Trim()
            Temp_POS_Rec.ComTax = Val(ComTax.Text)

        End If

        ' The form closes only after every step has run without error.
        Me.Close()

        Exit Sub
SaveFailed:
        ' The form stays open, showing the error text under the STitle caption.
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
    End Sub

    ''' <summary>
    ''' Closes without touching ACC_T or the shared record, so any edits are discarded.
    ''' </summary>
    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        Me.Close()
    End Sub

End Class
