' Lets the user browse the ACC_K records one at a time and rename the captions of some labels on
' the form. FillDataSetAndView loads the UUIDs returned by the GSearch(15) query into the
' Id_Number combo box. The four move buttons change the selected index in that combo box, then
' reload the card for the newly selected UUID. Right-clicking one of the listed labels stores that
' label's Tag in T_NumRec. EditLabel_Click then uses T_NumRec to rewrite the caption in the
' Voucher and List tables, update the TVoucher04 cache, and refresh the labels.
Imports System.Data.DataTableExtensions
Imports System.Data.OleDb
Imports ACCOUNT.MdlConnection

Partial Public Class FrmQNE5
    Inherits System.Windows.Forms.Form

#Region "------------------------------- View Cards In Window -------------------------------"

    Private Sub FillDataSetAndView()             ' جلب البيانات BY DATASET
        On Error Resume Next
        If UUID <> "" And GSearch(15) <> "" Then
            Id_Number.Sorted = False
            Read_To_DataSet(GSearch(15), "ACC_K", DS)
            ' Every row's UUID column becomes one combo item, in the order the query returns them.
            Id_Number.Items.AddRange(DS.Tables("ACC_K").AsEnumerable().Select(Function(row) row.Field(Of String)("UUID")).ToArray())
            ' FindString picks the first item that starts with UUID, or -1 if no item matches.
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)
            ' DS is cleared after loading so its rows do not pile up when this loads again.
            DS.Clear()
        Else
            FlowLayoutPanel1.Visible = False
        End If
    End Sub

    Private Sub ShowPosition()                 ' كود ظهور رقم المستند
        ' For example, index 2 with 5 items shows "3  Of  5".
        SFindText.Text = CStr(Id_Number.SelectedIndex + 1) & "  Of  " & CStr(Id_Number.Items.Count)
    End Sub

    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click,
                                                                           MovePrevious.Click,
                                                                           MoveNext.Click,
                                                                           MoveLast.Click
        Ok = False
        If sender.Name = "MoveFirst" Then
            If Id_Number.Items.Count > 0 Then
                Id_Number.SelectedIndex = 0
                Ok = True
            End If
        ElseIf sender.Name = "MovePrevious" Then
            If Id_Number.SelectedIndex > 0 Then
                Id_Number.SelectedIndex -= 1
                Ok = True
            End If
        ElseIf sender.Name = "MoveNext" Then
            If Id_Number.SelectedIndex < Id_Number.Items.Count - 1 Then
                Id_Number.SelectedIndex += 1
                Ok = True
            End If
        ElseIf sender.Name = "MoveLast" Then
            Id_Number.SelectedIndex = Id_Number.Items.Count - 1
            Ok = True
        End If
        If Ok Then
            ' This runs after the index has already moved, but before UUID and the card are
            ' reloaded, so NumRec and NewEdit still describe the card being left.
            Check_For_Edit(
                      "ACC_K",
                      NumRec,
                      NewEdit,
                      False,
                      FDate.Value,
                      Me.Tag,
                      2,
                      True,
                      SPay.Text,
                      True
                      )

            ShowPosition()
            NewEdit = MdlConnection.New_Edit(12)
            UUID = Id_Number.Text
            Fill_Card(True)
        End If
    End Sub

    Private Sub Me_MouseDown(sender As Object, e As MouseEventArgs) Handles Label2.MouseDown,
                                                                               Label24.MouseDown,
                                                                               Label19.MouseDown,
                                                                               Label13.MouseDown,
                                                                               Label14.MouseDown
        ' The menu opens only for a right click, and only when Users_CheckL(0) is set.
        If e.Button = MouseButtons.Right And Users_CheckL(0) Then
            T_NumRec = sender.Tag
            CMnu.Show(MousePosition.X, MousePosition.Y)
        End If
    End Sub

    Private Sub EditLabel_Click(sender As Object, e As EventArgs) Handles EditLabel.Click
        Dim R As String
        R = TVoucher04(T_NumRec)
        R = InputBox(LMessage(36), STitle, R)
        If R.Trim = "" Then
            Exit Sub
        End If

        ' Each single quote is doubled so the text fits inside a SQL string literal, for example
        ' it's becomes it''s.
        Dim SafeR As String = R.Trim.Replace("'", "''")
        ' The old caption is read before TVoucher04 is overwritten, because it is needed to find
        ' the matching List rows.
        Dim SafeOld As String = Replace(TVoucher04(T_NumRec), "'", "''")

        ' xLang picks which language's Note column is changed.
        Data_POS_UpDate("Voucher", "[Note" & xLang & "] = '" & SafeR & "'",
                        " Where [Number] = 4 And [NumP] = " & T_NumRec)
        Data_POS_UpDate("List", "[Field_Caption1] = '" & SafeR & "', [Field_Caption2] = '" & SafeR & "', [Def_Field_Caption2] = '" & SafeR & "'",
                        " Where [Table_Number] = 121 And [Field_Caption1] = '" & SafeOld & "'")
        Data_POS_UpDate("List", "[Field_Caption1] = '" & SafeR & "', [Field_Caption2] = '" & SafeR & "', [Def_Field_Caption2] = '" & SafeR & "'",
                        " Where [Table_Number] = 123 And [Field_Caption1] = '" & SafeOld & "'")
        ' The cache is updated before C_Labels so the labels show the new caption.
        TVoucher04(T_NumRec) = R.Trim

        C_Labels()

    End Sub

#End Region

End Class
