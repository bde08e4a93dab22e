''' <summary>
''' Edits the bank-commission settings of the current invoice or point-of-sale document in a dialog.
''' On load, CodeInv picks the source: values 0–6 read Temp_Inv_Rec and 7–8 read Temp_POS_Rec; any
''' other value leaves the fields blank, and OK then just closes. Typing an account code looks up
''' its name in ACC_A, and F4 opens the FrmALA01 picker. OK replaces five ACC_T rows keyed by Tag
''' and a Num range, copies the field values back into the same shared record, and closes.
''' </summary>
Public Class FrmZMA501
    ''' <summary>
    ''' Holds the integer value of the picker's DialogResult.
    ''' </summary>
    Dim i As Integer
    ''' <summary>
    ''' Both name lookups share this DataSet, and its ACC_A table is cleared after each read so rows
    ''' don't carry over between lookups.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' CodeInv must be set before the form loads, because C_Labels and BtnOK_Click branch on its
    ''' 0–6 and 7–8 ranges.
    ''' </summary>
    Public CodeInv As Integer

    Private Sub C_Labels()
        Text = TModels02(86) & " ..."
        Label5.Text = TModels02(87) & " : "
        Label3.Text = TModels02(87) & " : "

        Label1.Text = TModels02(88) & " : "
        Label2.Text = TModels02(89) & " : "
        Label9.Text = TModels02(90) & " : "
        Label4.Text = TModels02(91) & " : "
        Label6.Text = TModels02(92) & " : "

        BtnOK.Text = LCommand(37)
        BtnCancel.Text = LCommand(9)

        ' These ranges and record choices match BtnOK_Click, so the fields shown are the fields
        ' saved back.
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

    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' This is called before C_Labels, which indexes TModels02.
        Read_TModels(2)
        C_Labels()
        ' Controls whose AccessibleName is "K" get Field_KeyDown whatever their type, while every
        ' TextBox gets Field_KeyPress.
        For Each ctl As Control In GetAllControls(Me.Controls)
            If TypeOf ctl Is TextBox Then AddHandler CType(ctl, TextBox).KeyPress, AddressOf Field_KeyPress
            If ctl.AccessibleName = "K" Then AddHandler ctl.KeyDown, AddressOf Field_KeyDown
        Next
    End Sub

    Private Sub Code11_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Code11.TextChanged
        ' Any runtime error in the lookup is skipped without a message.
        On Error Resume Next
        ' An empty code clears the name without a query, and quotes in the code are doubled, so
        ' A'1 is sent as 'A''1'.
        If Code11.Text <> "" Then
            Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & Code11.Text.Replace("'", "''") & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                ' Only the first matching row's Name is used.
                Name11.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                Name11.Text = ""
            End If
            DS.Tables("ACC_A").Clear()
        Else
            Name11.Text = ""
        End If
    End Sub

    Private Sub Code12_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Code12.TextChanged
        On Error Resume Next
        If Code12.Text <> "" Then
            ' Same lookup as for Code11, filling Name12 instead.
            Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & Code12.Text.Replace("'", "''") & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                Name12.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                Name12.Text = ""
            End If
            DS.Tables("ACC_A").Clear()
        Else
            Name12.Text = ""
        End If
    End Sub

    Private Sub Code11_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code11.KeyDown
        On Error Resume Next
        ' F4 does nothing unless Users_CheckL(1) is True, and the current code and name are passed
        ' to the picker through tCode and tName.
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim fr As New FrmALA01
            tCode = Code11.Text
            tName = Name11.Text
            i = fr.ShowDialog(Me)
            ' The values 1 and 6 are DialogResult.OK and Yes. Column 1 of the picked row becomes
            ' the code, which fires Code11_TextChanged and refreshes Name11.
            If i = 1 Or i = 6 Then Code11.Text = fr.DG.Item(1, fr.DG.CurrentRow.Index).Value
            fr.Dispose()
        End If
    End Sub

    Private Sub Code12_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code12.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim fr As New FrmALA01
            tCode = Code12.Text
            tName = Name12.Text
            i = fr.ShowDialog(Me)
            ' Same picker flow as Code11, filling Code12 and so Name12.
            If i = 1 Or i = 6 Then Code12.Text = fr.DG.Item(1, fr.DG.CurrentRow.Index).Value
            fr.Dispose()
        End If
    End Sub

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        ' A runtime error in any step stops at SaveFailed: it is reported and the dialog stays
        ' open instead of closing as if saved.
        On Error GoTo SaveFailed

        ' Deleting Num 180–184 for this NumK before inserting means repeated saves replace the
        ' five rows rather than duplicate them. Amount always holds InvType, and Note holds the
        ' values.
        If CodeInv >= 0 And CodeInv <= 6 Then
            DeleteData("ACC_T", " Where T_UUID = '0' And [NumK] = " & Tag & " And [Num] >= 180 And [Num] <= 184")
            InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]",
                        "'0', 180, " & Tag & ", 'حـ/عمولة مصرف', " & Temp_Inv_Rec.InvType & ", '" & Code11.Text.Trim.Replace("'", "''") & "'")
            InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]",
    "'0', 181, " & Tag & ", 'حـ/ضريبة عمولة', " & Temp_Inv_Rec.InvType & ", '" & Code12.Text.Trim.Replace("'", "''") & "'")
            InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]",
    "'0', 182, " & Tag & ", 'عمولة مصرف 1', " & Temp_Inv_Rec.InvType & ", '" & Val(Comm1.Text) & "|" & Val(LComm1.Text) & "'")
            InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]",
"'0', 183, " & Tag & ", 'عمولة مصرف 2', " & Temp_Inv_Rec.InvType & ", '" & Val(Comm2.Text) & "|" & Val(MComm2.Text) & "'")
            InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]",
        "'0', 184, " & Tag & ", 'ضريبة العمولة', " & Temp_Inv_Rec.InvType & ", '" & Val(ComTax.Text) & "'")

            ' The record is updated only after every insert succeeds, because an error jumps to
            ' SaveFailed before this point.
            Temp_Inv_Rec.Comm1 = Val(Comm1.Text)
            Temp_Inv_Rec.LComm1 = Val(LComm1.Text)
            Temp_Inv_Rec.Comm2 = Val(Comm2.Text)
            Temp_Inv_Rec.MComm2 = Val(MComm2.Text)
            Temp_Inv_Rec.Code11 = Code11.Text.Trim
            Temp_Inv_Rec.Name11 = Name11.Text.Trim
            Temp_Inv_Rec.Code12 = Code12.Text.Trim
            Temp_Inv_Rec.Name12 = Name12.Text.Trim
            Temp_Inv_Rec.ComTax = Val(ComTax.Text)
        ElseIf CodeInv >= 7 And CodeInv <= 8 Then
            ' The POS branch uses the same five-row layout, numbered 218–222.
            DeleteData("ACC_T", " Where T_UUID = '0' And [NumK] = " & Tag & " And [Num] >= 218 And [Num] <= 222")
            InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]",
                        "'0', 218, " & Tag & ", 'حـ/عمولة مصرف', " & Temp_POS_Rec.InvType & ", '" & Code11.Text.Trim.Replace("'", "''") & "'")
            InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]",
                "'0', 219, " & Tag & ", 'حـ/ضريبة عمولة', " & Temp_POS_Rec.InvType & ", '" & Code12.Text.Trim.Replace("'", "''") & "'")
            InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]",
                "'0', 220, " & Tag & ", 'عمولة مصرف 1', " & Temp_POS_Rec.InvType & ", '" & Val(Comm1.Text) & "|" & Val(LComm1.Text) & "'")
            InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]",
                "'0', 221, " & Tag & ", 'عمولة مصرف 2', " & Temp_POS_Rec.InvType & ", '" & Val(Comm2.Text) & "|" & Val(MComm2.Text) & "'")
            InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]",
                "'0', 222, " & Tag & ", 'ضريبة العمولة', " & Temp_POS_Rec.InvType & ", '" & Val(ComTax.Text) & "'")

            Temp_POS_Rec.Comm1 = Val(Comm1.Text)
            Temp_POS_Rec.LComm1 = Val(LComm1.Text)
            Temp_POS_Rec.Comm2 = Val(Comm2.Text)
            Temp_POS_Rec.MComm2 = Val(MComm2.Text)
            Temp_POS_Rec.Code11 = Code11.Text.Trim
            Temp_POS_Rec.Name11 = Name11.Text.Trim
            Temp_POS_Rec.Code12 = Code12.Text.Trim
            Temp_POS_Rec.Name12 = Name12.Text.Trim
            Temp_POS_Rec.ComTax = Val(ComTax.Text)
        End If
        ' Close is reached only when no step raised an error.
        Close()
        Exit Sub
SaveFailed:
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
    End Sub

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        ' Cancel writes nothing to ACC_T or the shared record.
        Close()
    End Sub
End Class
