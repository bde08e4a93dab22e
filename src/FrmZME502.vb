''' <summary>
''' A dialog that edits three extra taxes (caption, rate, account code and name) for either the
''' invoice record Temp_Inv_Rec (CodeInv 0 to 6) or the POS record Temp_POS_Rec (CodeInv 7 to 8). On
''' load, the fields are filled from that shared record. Typing a code looks its name up in ACC_A,
''' and F4 picks a code from FrmALE01. OK replaces nine ACC_T rows keyed by Me.Tag, then copies the
''' fields back into the same record. So CodeInv and Tag must be set before the form is shown, and a
''' CodeInv outside 0 to 8 loads and saves nothing.
''' </summary>
Public Class FrmZME502
    ''' <summary>
    ''' Holds the DialogResult of the picker opened by the F4 handlers, compared as an integer.
    ''' </summary>
    Dim i As Integer
    ''' <summary>
    ''' One DataSet is shared by all three name lookups, which is why each lookup empties its ACC_A
    ''' table afterwards.
    ''' </summary>
    Dim DS As New DataSet
    Public CodeInv As Integer
    ''' <summary>
    ''' Sets the captions from TModels02 and LCommand, then copies the stored tax values into the
    ''' fields. Label1, Label2 and Label7 share index 97, and Label9, Label4 and Label10 share 98,
    ''' so the three tax rows repeat the same two column captions.
    ''' </summary>
    Private Sub C_Labels()
        Me.Text = TModels02(93) & " ..."
        Label5.Text = TModels02(94) & " : "
        Label1.Text = TModels02(97) & " : "
        Label9.Text = TModels02(98) & " : "
        Label3.Text = TModels02(95) & " : "
        Label2.Text = TModels02(97) & " : "
        Label4.Text = TModels02(98) & " : "
        Label8.Text = TModels02(96) & " : "
        Label7.Text = TModels02(97) & " : "
        Label10.Text = TModels02(98) & " : "


        BtnOK.Text = LCommand(37)
        BtnCancel.Text = LCommand(9)

        ' If CodeInv is outside 0 to 8, neither branch runs and every field starts empty.
        If CodeInv >= 0 And CodeInv <= 6 Then
            ' Code13 is set before Name13, so the lookup that Code13_TextChanged fires runs first.
            ' The stored Name13 assigned afterwards then wins over the looked-up name.
            OtherTAX1.Text = Temp_Inv_Rec.OtherTAX1
            TAX1.Text = Temp_Inv_Rec.TAX1
            OtherTAX2.Text = Temp_Inv_Rec.OtherTAX2
            TAX2.Text = Temp_Inv_Rec.TAX2
            OtherTAX3.Text = Temp_Inv_Rec.OtherTAX3
            TAX3.Text = Temp_Inv_Rec.TAX3
            Code13.Text = Temp_Inv_Rec.Code13
            Name13.Text = Temp_Inv_Rec.Name13
            Code14.Text = Temp_Inv_Rec.Code14
            Name14.Text = Temp_Inv_Rec.Name14
            Code15.Text = Temp_Inv_Rec.Code15
            Name15.Text = Temp_Inv_Rec.Name15
        ElseIf CodeInv >= 7 And CodeInv <= 8 Then
            OtherTAX1.Text = Temp_POS_Rec.OtherTAX1
            TAX1.Text = Temp_POS_Rec.TAX1
            OtherTAX2.Text = Temp_POS_Rec.OtherTAX2
            TAX2.Text = Temp_POS_Rec.TAX2
            OtherTAX3.Text = Temp_POS_Rec.OtherTAX3
            TAX3.Text = Temp_POS_Rec.TAX3
            Code13.Text = Temp_POS_Rec.Code13
            Name13.Text = Temp_POS_Rec.Name13
            Code14.Text = Temp_POS_Rec.Code14
            Name14.Text = Temp_POS_Rec.Name14
            Code15.Text = Temp_POS_Rec.Code15
            Name15.Text = Temp_POS_Rec.Name15
        End If


    End Sub
    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Runs before C_Labels, which reads the TModels02 captions.
        Call Read_TModels(2)
        Call C_Labels()

        ' ControlKeyPressHandler
        For Each ctrl As Control In Module01.GetAllControls(Me.Controls)
            ' Every TextBox found gets Field_KeyPress.
            If TypeOf ctrl Is TextBox Then
                AddHandler CType(ctrl, TextBox).KeyPress, AddressOf Field_KeyPress
            End If
            ' Only controls whose AccessibleName is exactly "K" also get Field_KeyDown, in
            ' addition to any Handles clauses below.
            If ctrl.AccessibleName = "K" Then
                AddHandler ctrl.KeyDown, AddressOf Field_KeyDown
            End If
        Next

    End Sub
    '############################################################################################################
    Private Sub Code13_TextChanged(sender As Object, e As EventArgs) Handles Code13.TextChanged
        ' Errors are ignored and execution continues with the following statement, so a failed
        ' lookup never interrupts typing.
        On Error Resume Next
        ' An empty code clears the name without querying. With a code of "A'1", the quote is
        ' doubled to 'A''1' so it stays inside the SQL literal.
        If Code13.Text <> "" Then
            Call Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & Code13.Text.Replace("'", "''") & "'", "ACC_A", DS)
            ' With no matching account the name is blanked. With several matches, only the first
            ' row's Name is used.
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                Name13.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                Name13.Text = ""
            End If
            ' Emptying the table keeps rows from this lookup from being read by the next one.
            DS.Tables("ACC_A").Clear()
        Else
            Name13.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Same lookup as Code13_TextChanged, for Code14 and Name14.
    ''' </summary>
    Private Sub Code14_TextChanged(sender As Object, e As EventArgs) Handles Code14.TextChanged
        On Error Resume Next
        If Code14.Text <> "" Then
            Call Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & Code14.Text.Replace("'", "''") & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                Name14.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                Name14.Text = ""
            End If
            DS.Tables("ACC_A").Clear()
        Else
            Name14.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Same lookup as Code13_TextChanged, for Code15 and Name15.
    ''' </summary>
    Private Sub Code15_TextChanged(sender As Object, e As EventArgs) Handles Code15.TextChanged
        On Error Resume Next
        If Code15.Text <> "" Then
            Call Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & Code15.Text.Replace("'", "''") & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                Name15.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                Name15.Text = ""
            End If
            DS.Tables("ACC_A").Clear()
        Else
            Name15.Text = ""
        End If
    End Sub
    '############################################################################################################
    Private Sub Code13_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code13.KeyDown
        On Error Resume Next
        ' The picker opens only on F4 and only when Users_CheckL(1) is true.
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim F01 As New FrmALE01
            ' The current code and name are handed to FrmALE01 through the shared tCode and tName
            ' before it is shown.
            tCode = Code13.Text
            tName = Name13.Text
            i = F01.ShowDialog(Me)
            ' 1 and 6 are DialogResult.OK and DialogResult.Yes. Any other result leaves the code
            ' unchanged.
            If i = 1 Or i = 6 Then
                ' Column 1 of the picker's current row becomes the code, which fires
                ' Code13_TextChanged to refresh Name13.
                Code13.Text = F01.DG.Rows(F01.DG.CurrentRow.Index).Cells(1).Value
            End If
            ' A form shown with ShowDialog is not disposed on close, so it is disposed here.
            F01.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Same picker as Code13_KeyDown, writing into Code14.
    ''' </summary>
    Private Sub Code14_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code14.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim F01 As New FrmALE01
            tCode = Code14.Text
            tName = Name14.Text
            i = F01.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                Code14.Text = F01.DG.Rows(F01.DG.CurrentRow.Index).Cells(1).Value
            End If
            F01.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Same picker as Code13_KeyDown, writing into Code15.
    ''' </summary>
    Private Sub Code15_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code15.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim F01 As New FrmALE01
            tCode = Code15.Text
            tName = Name15.Text
            i = F01.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                Code15.Text = F01.DG.Rows(F01.DG.CurrentRow.Index).Cells(1).Value
            End If
            F01.Dispose()
        End If
    End Sub
    '############################################################################################################
    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        ' A runtime error in any step stops at SaveFailed: it is reported and the dialog stays
        ' open instead of closing as if saved.
        On Error GoTo SaveFailed
        If CodeInv >= 0 And CodeInv <= 6 Then
            ' The delete makes saving a replace, so pressing OK again never duplicates rows. For
            ' example, with Tag 12, rows with NumK 12 and Num 185 to 193 are removed, then exactly
            ' nine are inserted again.
            Call DeleteData("ACC_T", " Where T_UUID = '0' And [NumK] = " & Me.Tag & " And [Num] >= 185 And [Num] <= 193")

            ' Num 185 to 187 hold the captions, 188 to 190 the rates and 191 to 193 the account
            ' codes. Each row carries a fixed Arabic label in NumDoc, the record's InvType in
            ' Amount and the value in Note.
            Call InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", _
                          "'0', 185, " & Me.Tag & ", 'ضريبة أخرى 1', " & Temp_Inv_Rec.InvType & ", '" & OtherTAX1.Text.Trim().Replace("'", "''") & "'")

            Call InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", _
                          "'0', 186, " & Me.Tag & ", 'ضريبة أخرى 2', " & Temp_Inv_Rec.InvType & ", '" & OtherTAX2.Text.Trim().Replace("'", "''") & "'")

            Call InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", _
                          "'0', 187, " & Me.Tag & ", 'ضريبة أخرى 3', " & Temp_Inv_Rec.InvType & ", '" & OtherTAX3.Text.Trim().Replace("'", "''") & "'")
            '----------------------------------

            Call InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", _
                         "'0', 188, " & Me.Tag & ", 'نسبة الضريبة 1', " & Temp_Inv_Rec.InvType & ", '" & Val(TAX1.Text) & "'")

            Call InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", _
                        "'0', 189, " & Me.Tag & ", 'نسبة الضريبة 2', " & Temp_Inv_Rec.InvType & ", '" & Val(TAX2.Text) & "'")
            Call InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", _
                        "'0', 190, " & Me.Tag & ", 'نسبة الضريبة 3', " & Temp_Inv_Rec.InvType & ", '" & Val(TAX3.Text) & "'")
            '----------------------------------

            Call InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", _
                     "'0', 191, " & Me.Tag & ", 'حـ/ضريبة أخرى 1', " & Temp_Inv_Rec.InvType & ", '" & Code13.Text.Trim().Replace("'", "''") & "'")

            Call InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", _
                         "'0', 192, " & Me.Tag & ", 'حـ/ضريبة أخرى 2', " & Temp_Inv_Rec.InvType & ", '" & Code14.Text.Trim().Replace("'", "''") & "'")
            Call InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", _
                        "'0', 193, " & Me.Tag & ", 'حـ/ضريبة أخرى 3', " & Temp_Inv_Rec.InvType & ", '" & Code15.Text.Trim().Replace("'", "''") & "'")

            ' These assignments run only after all nine inserts succeed. On an error the jump to
            ' SaveFailed skips them, and the record keeps its old values.
            Temp_Inv_Rec.OtherTAX1 = OtherTAX1.Text.Trim()
            ' The rates go back as numbers, matching what was written to ACC_T.
            Temp_Inv_Rec.TAX1 = Val(TAX1.Text)
            Temp_Inv_Rec.OtherTAX2 = OtherTAX2.Text.Trim()
            Temp_Inv_Rec.TAX2 = Val(TAX2.Text)

            Temp_Inv_Rec.OtherTAX3 = OtherTAX3.Text.Trim()
            Temp_Inv_Rec.TAX3 = Val(TAX3.Text)

            Temp_Inv_Rec.Code13 = Code13.Text.Trim()
            Temp_Inv_Rec.Name13 = Name13.Text.Trim()
            Temp_Inv_Rec.Code14 = Code14.Text.Trim()
            Temp_Inv_Rec.Name14 = Name14.Text.Trim()

            Temp_Inv_Rec.Code15 = Code15.Text.Trim()
            Temp_Inv_Rec.Name15 = Name15.Text.Trim()

        ElseIf CodeInv >= 7 And CodeInv <= 8 Then

            ' POS saves use the same nine-row layout shifted by 38, Num 223 to 231, so a POS save
            ' never removes the invoice's 185 to 193 rows.
            Call DeleteData("ACC_T", " Where T_UUID = '0' And [NumK] = " & Me.Tag & " And [Num] >= 223 And [Num] <= 231")

            ' 223 to 225 hold the captions, 226 to 228 the rates and 229 to 231 the account codes.
            Call InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", _
                          "'0', 223, " & Me.Tag & ", 'ضريبة أخرى 1', " & Temp_POS_Rec.InvType & ", '" & OtherTAX1.Text.Trim().Replace("'", "''") & "'")

            Call InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", _
                          "'0', 224, " & Me.Tag & ", 'ضريبة أخرى 2', " & Temp_POS_Rec.InvType & ", '" & OtherTAX2.Text.Trim().Replace("'", "''") & "'")

            Call InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", _
                          "'0', 225, " & Me.Tag & ", 'ضريبة أخرى 3', " & Temp_POS_Rec.InvType & ", '" & OtherTAX3.Text.Trim().Replace("'", "''") & "'")
            '----------------------------------

            Call InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", _
                         "'0', 226, " & Me.Tag & ", 'نسبة الضريبة 1', " & Temp_POS_Rec.InvType & ", '" & Val(TAX1.Text) & "'")

            Call InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", _
                        "'0', 227, " & Me.Tag & ", 'نسبة الضريبة 2', " & Temp_POS_Rec.InvType & ", '" & Val(TAX2.Text) & "'")
            Call InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", _
                        "'0', 228, " & Me.Tag & ", 'نسبة الضريبة 3', " & Temp_POS_Rec.InvType & ", '" & Val(TAX3.Text) & "'")
            '----------------------------------

            Call InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", _
                     "'0', 229, " & Me.Tag & ", 'حـ/ضريبة أخرى 1', " & Temp_POS_Rec.InvType & ", '" & Code13.Text.Trim().Replace("'", "''") & "'")

            Call InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", _
                         "'0', 230, " & Me.Tag & ", 'حـ/ضريبة أخرى 2', " & Temp_POS_Rec.InvType & ", '" & Code14.Text.Trim().Replace("'", "''") & "'")
            Call InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", _
                        "'0', 231, " & Me.Tag & ", 'حـ/ضريبة أخرى 3', " & Temp_POS_Rec.InvType & ", '" & Code15.Text.Trim().Replace("'", "''") & "'")

            ' The field values are written back to the POS record only after its inserts have all
            ' succeeded.
            Temp_POS_Rec.OtherTAX1 = OtherTAX1.Text.Trim()
            Temp_POS_Rec.TAX1 = Val(TAX1.Text)
            Temp_POS_Rec.OtherTAX2 = OtherTAX2.Text.Trim()
            Temp_POS_Rec.TAX2 = Val(TAX2.Text)

            Temp_POS_Rec.OtherTAX3 = OtherTAX3.Text.Trim()
            Temp_POS_Rec.TAX3 = Val(TAX3.Text)

            Temp_POS_Rec.Code13 = Code13.Text.Trim()
            Temp_POS_Rec.Name13 = Name13.Text.Trim()
            Temp_POS_Rec.Code14 = Code14.Text.Trim()
            Temp_POS_Rec.Name14 = Name14.Text.Trim()

            Temp_POS_Rec.Code15 = Code15.Text.Trim()
            Temp_POS_Rec.Name15 = Name15.Text.Trim()

        End If
        ' The form closes only on success. Exit Sub keeps the success path from falling into the
        ' error message.
        Me.Close()
        Exit Sub
SaveFailed:
        ' Shows the runtime error's text with STitle as the caption, leaving the dialog open for
        ' another try.
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
    End Sub
    '############################################################################################################
    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        ' Closes without touching ACC_T or the shared records, so any edits are discarded.
        Me.Close()
    End Sub
End Class
