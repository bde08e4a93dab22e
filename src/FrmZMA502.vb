''' <summary>
''' Dialog that edits three extra charges for whichever shared record CodeInv selects: Temp_Inv_Rec
''' for 0 to 6, Temp_POS_Rec for 7 or 8. Each charge has a text, a rate and an account code. On load
''' it fills the captions and the fields from that record and wires the shared key handlers. Typing
''' an account code looks its name up in ACC_A, and F4 opens FrmALA01 to pick one. OK replaces nine
''' ACC_T rows for the key in Me.Tag, copies the edited values back into the same record, then
''' closes, so the caller must set CodeInv before showing the form and Tag before OK is pressed.
''' </summary>
Public Class FrmZMA502
#Region "Dec"
    '========================================================================================'
    '========================================================================================'
    Dim i As Integer
    ''' <summary>
    ''' Shared by the three code lookups; each fills its ACC_A table and empties it again after
    ''' reading the name.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Chosen by the caller: 0 to 6 edits Temp_Inv_Rec, 7 or 8 edits Temp_POS_Rec; any other value
    ''' leaves the fields blank and makes OK close without writing anything.
    ''' </summary>
    Public CodeInv As Integer
    '========================================================================================'
    Private Sub C_Labels()
        '-----------------------------------------------------------------------------------------------------------'
        Me.Text = TModels02(93) & " ..."
        '-----------------------------------------------------------------------------------------------------------'
        Label5.Text = TModels02(94) & " : "
        ' Indexes 97 and 98 repeat in each of the three groups, so the rate and account captions
        ' are the same for all three; only the group headings differ (94, 95, 96).
        Label1.Text = TModels02(97) & " : "
        Label9.Text = TModels02(98) & " : "

        Label3.Text = TModels02(95) & " : "
        Label2.Text = TModels02(97) & " : "
        Label4.Text = TModels02(98) & " : "

        Label8.Text = TModels02(96) & " : "
        Label7.Text = TModels02(97) & " : "
        Label10.Text = TModels02(98) & " : "
        '-----------------------------------------------------------------------------------------------------------'
        BtnOK.Text = LCommand(37)
        BtnCancel.Text = LCommand(9)

        '=======================================================================================================================================================================================' 
        If CodeInv >= 0 And CodeInv <= 6 Then
            OtherTAX1.Text = Temp_Inv_Rec.OtherTAX1
            TAX1.Text = Temp_Inv_Rec.TAX1

            OtherTAX2.Text = Temp_Inv_Rec.OtherTAX2
            TAX2.Text = Temp_Inv_Rec.TAX2

            OtherTAX3.Text = Temp_Inv_Rec.OtherTAX3
            TAX3.Text = Temp_Inv_Rec.TAX3

            ' Setting Code13 fires Code13_TextChanged, which looks up and writes Name13; the
            ' stored name assigned on the next line then overwrites that result, so the name saved
            ' in the record is what is shown.
            Code13.Text = Temp_Inv_Rec.Code13
            Name13.Text = Temp_Inv_Rec.Name13

            Code14.Text = Temp_Inv_Rec.Code14
            Name14.Text = Temp_Inv_Rec.Name14

            Code15.Text = Temp_Inv_Rec.Code15
            Name15.Text = Temp_Inv_Rec.Name15

        ElseIf (CodeInv >= 7 And CodeInv <= 8) Then
            ' Same layout as the invoice branch, reading the POS record instead.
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

    '========================================================================================'
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '=======================================================================================================================================================================================' 
        Read_TModels(2)
        '=======================================================================================================================================================================================' 
        C_Labels()
        '=======================================================================================================================================================================================' 
        '=======================================================================================================================================================================================' 
        For Each ctl As Windows.Forms.Control In GetAllControls(Me.Controls)
            '===========================================================================================================================================
            If TypeOf ctl Is TextBox Then

                ' Every TextBox found by GetAllControls gets Field_KeyPress, whether or not it is
                ' also marked with AccessibleName K.
                AddHandler DirectCast(ctl, TextBox).KeyPress, AddressOf Field_KeyPress

            End If
            '===========================================================================================================================================
            If ctl.AccessibleName = "K" Then
                ' Only controls whose AccessibleName is K get Field_KeyDown; the F4 handlers below
                ' are separate and are attached to Code13, Code14 and Code15 by their Handles
                ' clauses.
                AddHandler DirectCast(ctl, Control).KeyDown, AddressOf Field_KeyDown
            End If
            '===========================================================================================================================================
        Next ctl
        '=======================================================================================================================================================================================' 
    End Sub
    '========================================================================================'
    Private Sub Code13_TextChanged(sender As Object, e As EventArgs) Handles Code13.TextChanged
        ' Errors are swallowed so a failed query never interrupts typing; execution just continues
        ' with the next statement.
        On Error Resume Next
        If Code13.Text <> "" Then
            ' Single quotes are doubled so a code like A'1 becomes the literal 'A''1'; the first
            ' matching row's Name is used, and no match blanks the name.
            Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & Code13.Text.Replace("'", "''") & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                Name13.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
            Else
                Name13.Text = ""
            End If
            ' Emptying the table after each read keeps rows from this lookup out of the next one,
            ' since all three handlers share DS and the same table name.
            DS.Tables("ACC_A").Clear()
        Else
            Name13.Text = ""
        End If
    End Sub
    '========================================================================================'
    Private Sub Code14_TextChanged(sender As Object, e As EventArgs) Handles Code14.TextChanged
        ' Same lookup as Code13_TextChanged, writing Name14.
        On Error Resume Next
        If Code14.Text <> "" Then
            Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & Code14.Text.Replace("'", "''") & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                Name14.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
            Else
                Name14.Text = ""
            End If
            DS.Tables("ACC_A").Clear()
        Else
            Name14.Text = ""
        End If
    End Sub
    '========================================================================================'
    Private Sub Code15_TextChanged(sender As Object, e As EventArgs) Handles Code15.TextChanged
        ' Same lookup as Code13_TextChanged, writing Name15.
        On Error Resume Next
        If Code15.Text <> "" Then
            Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & Code15.Text.Replace("'", "''") & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                Name15.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
            Else
                Name15.Text = ""
            End If
            DS.Tables("ACC_A").Clear()
        Else
            Name15.Text = ""
        End If
    End Sub
    '========================================================================================'
    Private Sub Code13_KeyDown(sender As Object, e As KeyEventArgs) Handles Code13.KeyDown
        On Error Resume Next
        ' And evaluates both sides, so Users_CheckL(1) is called on every key press, not only on
        ' F4; the picker opens only when the key is F4 and the check returns True.
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then

            Dim FrmALA01 As New FrmALA01
            ' tCode and tName are shared globals, so they keep this field's values after the
            ' picker closes until something else overwrites them.
            tCode = Code13.Text
            tName = Name13.Text
            i = FrmALA01.ShowDialog(Me)
            ' ShowDialog returns a DialogResult where 1 is OK and 6 is Yes; either counts as a
            ' choice. Column 1 of the current row becomes the code, which fires Code13_TextChanged
            ' to fill Name13; with no current row the error is skipped and the code stays as it
            ' was.
            If i = 1 Or i = 6 Then
                Code13.Text = FrmALA01.DG.Item(1, FrmALA01.DG.CurrentRow.Index).Value
            End If
            ' ShowDialog does not dispose the form on close, so it is disposed here once its grid
            ' has been read.
            FrmALA01.Dispose()

        End If
    End Sub
    '========================================================================================'
    Private Sub Code14_KeyDown(sender As Object, e As KeyEventArgs) Handles Code14.KeyDown
        On Error Resume Next
        ' Same picker flow as Code13_KeyDown, writing Code14.
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then

            Dim FrmALA01 As New FrmALA01
            tCode = Code14.Text
            tName = Name14.Text
            i = FrmALA01.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                Code14.Text = FrmALA01.DG.Item(1, FrmALA01.DG.CurrentRow.Index).Value
            End If
            FrmALA01.Dispose()

        End If
    End Sub

    '========================================================================================'
    Private Sub Code15_KeyDown(sender As Object, e As KeyEventArgs) Handles Code15.KeyDown
        On Error Resume Next
        ' Same picker flow as Code13_KeyDown, writing Code15.
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then

            Dim FrmALA01 As New FrmALA01
            tCode = Code15.Text
            tName = Name15.Text
            i = FrmALA01.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                Code15.Text = FrmALA01.DG.Item(1, FrmALA01.DG.CurrentRow.Index).Value
            End If
            FrmALA01.Dispose()

        End If
    End Sub

    '========================================================================================'
    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        ' A runtime error in any step stops at SaveFailed: it is reported and the dialog stays
        ' open instead of closing as if saved.
        On Error GoTo SaveFailed
        '=======================================================================================================================================================================================' 
        If CodeInv >= 0 And CodeInv <= 6 Then
            ' Example: CodeInv 3 with Tag 12 deletes the rows with T_UUID '0', NumK 12 and Num 185
            ' to 193, then inserts those nine again, so pressing OK repeatedly leaves one row per
            ' Num rather than duplicates.
            DeleteData("ACC_T", " Where T_UUID = '0' And [NumK] = " & Me.Tag & " And [Num] >= 185 And [Num] <= 193")
            ' Each row stores a fixed label in NumDoc, the record's InvType in Amount and the
            ' field value as text in Note; Num 185 to 187 hold the three texts.
            InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", "'0', 185, " & Me.Tag & ", 'ضريبة أخرى 1', " & Temp_Inv_Rec.InvType & ", '" & OtherTAX1.Text.Trim().Replace("'", "''") & "'")
            InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", "'0', 186, " & Me.Tag & ", 'ضريبة أخرى 2', " & Temp_Inv_Rec.InvType & ", '" & OtherTAX2.Text.Trim().Replace("'", "''") & "'")
            InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", "'0', 187, " & Me.Tag & ", 'ضريبة أخرى 3', " & Temp_Inv_Rec.InvType & ", '" & OtherTAX3.Text.Trim().Replace("'", "''") & "'")

            ' Val reads the leading number and ignores the rest, so 15% is stored as 15 and a
            ' blank or non-numeric rate as 0; the result is written as a quoted string into Note.
            InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", "'0', 188, " & Me.Tag & ", 'نسبة الضريبة 1', " & Temp_Inv_Rec.InvType & ", '" & Val(TAX1.Text) & "'")
            InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", "'0', 189, " & Me.Tag & ", 'نسبة الضريبة 2', " & Temp_Inv_Rec.InvType & ", '" & Val(TAX2.Text) & "'")
            InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", "'0', 190, " & Me.Tag & ", 'نسبة الضريبة 3', " & Temp_Inv_Rec.InvType & ", '" & Val(TAX3.Text) & "'")

            ' Num 191 to 193 hold the trimmed account codes; the looked-up names are not written
            ' to ACC_T, only to the record below.
            InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", "'0', 191, " & Me.Tag & ", 'حـ/ضريبة أخرى 1', " & Temp_Inv_Rec.InvType & ", '" & Code13.Text.Trim().Replace("'", "''") & "'")
            InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", "'0', 192, " & Me.Tag & ", 'حـ/ضريبة أخرى 2', " & Temp_Inv_Rec.InvType & ", '" & Code14.Text.Trim().Replace("'", "''") & "'")
            InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", "'0', 193, " & Me.Tag & ", 'حـ/ضريبة أخرى 3', " & Temp_Inv_Rec.InvType & ", '" & Code15.Text.Trim().Replace("'", "''") & "'")


            ' The record is updated only after all nine inserts succeed; an error above skips
            ' these assignments and leaves the record unchanged.
            Temp_Inv_Rec.OtherTAX1 = OtherTAX1.Text.Trim()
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

        ElseIf (CodeInv >= 7 And CodeInv <= 8) Then

            ' POS records use Num 223 to 231 in the same order: three texts, three rates, three
            ' account codes.
            DeleteData("ACC_T", " Where T_UUID = '0' And [NumK] = " & Me.Tag & " And [Num] >= 223 And [Num] <= 231")

            InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", "'0', 223, " & Me.Tag & ", 'ضريبة أخرى 1', " & Temp_POS_Rec.InvType & ", '" & OtherTAX1.Text.Trim().Replace("'", "''") & "'")
            InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", "'0', 224, " & Me.Tag & ", 'ضريبة أخرى 2', " & Temp_POS_Rec.InvType & ", '" & OtherTAX2.Text.Trim().Replace("'", "''") & "'")
            InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", "'0', 225, " & Me.Tag & ", 'ضريبة أخرى 3', " & Temp_POS_Rec.InvType & ", '" & OtherTAX3.Text.Trim().Replace("'", "''") & "'")

            InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", "'0', 226, " & Me.Tag & ", 'نسبة الضريبة 1', " & Temp_POS_Rec.InvType & ", '" & Val(TAX1.Text) & "'")
            InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", "'0', 227, " & Me.Tag & ", 'نسبة الضريبة 2', " & Temp_POS_Rec.InvType & ", '" & Val(TAX2.Text) & "'")
            InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", "'0', 228, " & Me.Tag & ", 'نسبة الضريبة 3', " & Temp_POS_Rec.InvType & ", '" & Val(TAX3.Text) & "'")

            InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", "'0', 229, " & Me.Tag & ", 'حـ/ضريبة أخرى 1', " & Temp_POS_Rec.InvType & ", '" & Code13.Text.Trim().Replace("'", "''") & "'")

            InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", "'0', 230, " & Me.Tag & ", 'حـ/ضريبة أخرى 2', " & Temp_POS_Rec.InvType & ", '" & Code14.Text.Trim().Replace("'", "''") & "'")
            InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", "'0', 231, " & Me.Tag & ", 'حـ/ضريبة أخرى 3', " & Temp_POS_Rec.InvType & ", '" & Code15.Text.Trim().Replace("'", "''") & "'")

            ' As in the invoice branch, the POS record is copied only after every insert has run
            ' without error.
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
        '=======================================================================================================================================================================================' 
        Me.Close()
        '=======================================================================================================================================================================================' 
        Exit Sub
SaveFailed:
        ' Err.Description carries the message of whichever step failed; STitle is used as the
        ' caption.
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
    End Sub

    '========================================================================================'
    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        ' Closes without touching ACC_T or the shared record, so any edits in the fields are
        ' dropped.
        Me.Close()
    End Sub
    '========================================================================================'
#End Region
    '========================================================================================'
End Class
