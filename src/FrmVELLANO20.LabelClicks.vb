' Click handlers that let the user edit an invoice's customer, amounts, salesman and note through
' modal dialogs, plus buttons for stepping between saved records. The customer handlers look the
' entered text up in ACC_B and copy the first matching row into the form. The amount handlers
' (SolH, MVAT, SolOther) all recompute SolNet with one formula and then call Add_To_DG0. Every
' dialog handler does nothing while its field is locked or OpenHistory is True. FillDataSetAndView
' fills Id_Number with record UUIDs, which the move buttons walk through before reloading the card
' with Fill_Card.
Partial Public Class FrmVELLANO20
   Inherits System.Windows.Forms.Form

   Public Delegate Sub mydelegate(s As String)

   Private Sub Label8_Click(sender As Object, e As EventArgs) Handles Label8.Click
      On Error Resume Next
      If Customer.ReadOnly = True Or OpenHistory = True Then Exit Sub
      Dim FK As New FrmKey
      FK.Text1.MaxLength = 255
      FK.Text1.Text = Customer.Text
      If FK.ShowDialog(Me) = DialogResult.OK Then
         ' CCode is cleared first, so a key that matches no account leaves the invoice with no
         ' account code and only the typed name.
         CCode = ""
         Customer.Text = FK.Text1.Text
         If FK.Text1.Text <> "" Then
            ' Quotes are doubled so the key fits inside the SQL literals; one key is compared with
            ' the code, the nationality and all three phone columns.
            Dim SqlKey As String = Replace(FK.Text1.Text, "'", "''")
            Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SqlKey & "' Or [Nationality] = '" & SqlKey & "' Or [Phone1] = '" & SqlKey & "' Or [Phone2] = '" & SqlKey & "' Or [Phone3] = '" & SqlKey & "'", "ACC_B", DS)
            ' The caption and tag are reset before the row is read, so a miss shows the caption
            ' with no identity value and an empty tooltip.
            Label8.Text = TInvoices04(5) & " : "
            Label8.Tag = ""
            If DS.Tables("ACC_B").Rows.Count > 0 Then
               ' When several accounts match, only the first returned row is used.
               CCode = DS.Tables("ACC_B").Rows(0).Item("Code").ToString()
               Customer.Text = DS.Tables("ACC_B").Rows(0).Item("Name").ToString()
               ' The mobile is taken from Phone3, then Phone1, then Phone2; if all three are
               ' empty, CustomerMobile keeps its earlier text.
               If DS.Tables("ACC_B").Rows(0).Item("Phone3").ToString() <> "" Then
                  CustomerMobile.Text = DS.Tables("ACC_B").Rows(0).Item("Phone3").ToString()
               ElseIf DS.Tables("ACC_B").Rows(0).Item("Phone1").ToString() <> "" Then
                  CustomerMobile.Text = DS.Tables("ACC_B").Rows(0).Item("Phone1").ToString()
               ElseIf DS.Tables("ACC_B").Rows(0).Item("Phone2").ToString() <> "" Then
                  CustomerMobile.Text = DS.Tables("ACC_B").Rows(0).Item("Phone2").ToString()
               End If
               ' Identity becomes the discount percent only when no discount is set and its value
               ' lies strictly between 0 and 100. For example, "15" with Discount 0 sets Discount
               ' to 15, while "100", "0" or a Discount already at 5 leaves Discount unchanged.
               If Discount = 0 And Val(DS.Tables("ACC_B").Rows(0).Item("Identity").ToString()) < 100 And Val(DS.Tables("ACC_B").Rows(0).Item("Identity").ToString()) > 0 Then Discount = Val(DS.Tables("ACC_B").Rows(0).Item("Identity").ToString())
               CustomerBalance.Text = DS.Tables("ACC_B").Rows(0).Item("Maden").ToString()
               ' The Rased and SRasedE tooltip text is filled only when Users_EmpChk(76) is True;
               ' otherwise the tag stays empty.
               If Users_EmpChk(76) = True Then Label8.Tag = DS.Tables("ACC_B").Rows(0).Item("Rased").ToString() & " " & DS.Tables("ACC_B").Rows(0).Item("SRasedE").ToString()
               Label8.Text = TInvoices04(5) & " : " & DS.Tables("ACC_B").Rows(0).Item("Identity").ToString()
            End If
            ' DS is shared, so it is cleared here to keep these rows out of the next read into it.
            DS.Clear()
            ToolTip1.SetToolTip(Label8, Label8.Tag)
         End If
      End If
      BBarCode.Focus()
   End Sub
   Private Sub Label14_Click(sender As Object, e As EventArgs) Handles Label14.Click
      On Error Resume Next
      If Customer.ReadOnly = True Or OpenHistory = True Then Exit Sub
      Dim FK As New FrmKey
      ' The search looks only at the phone columns, and unlike Label8 the typed number stays in
      ' CustomerMobile even when an account is found.
      FK.Text1.MaxLength = 15
      FK.Text1.Text = CustomerMobile.Text
      If FK.ShowDialog(Me) = DialogResult.OK Then
         CCode = ""
         CustomerMobile.Text = FK.Text1.Text
         If CustomerMobile.Text <> "" Then
            Dim SqlMobile As String = Replace(CustomerMobile.Text, "'", "''")
            Read_To_DataSet("SELECT * FROM [ACC_B] Where [Phone1] = '" & SqlMobile & "' Or [Phone2] = '" & SqlMobile & "' Or [Phone3] = '" & SqlMobile & "'", "ACC_B", DS)
            Label8.Text = TInvoices04(5) & " : "
            Label8.Tag = ""
            If DS.Tables("ACC_B").Rows.Count > 0 Then
               CCode = DS.Tables("ACC_B").Rows(0).Item("Code").ToString()
               Customer.Text = DS.Tables("ACC_B").Rows(0).Item("Name").ToString()
               If Discount = 0 And Val(DS.Tables("ACC_B").Rows(0).Item("Identity").ToString()) < 100 And Val(DS.Tables("ACC_B").Rows(0).Item("Identity").ToString()) > 0 Then Discount = Val(DS.Tables("ACC_B").Rows(0).Item("Identity").ToString())
               CustomerBalance.Text = DS.Tables("ACC_B").Rows(0).Item("Maden").ToString()
               If Users_EmpChk(76) = True Then Label8.Tag = DS.Tables("ACC_B").Rows(0).Item("Rased").ToString() & " " & DS.Tables("ACC_B").Rows(0).Item("SRasedE").ToString()
               Label8.Text = TInvoices04(5) & " : " & DS.Tables("ACC_B").Rows(0).Item("Identity").ToString()
            End If
            DS.Clear()
            ToolTip1.SetToolTip(Label8, Label8.Tag)
         End If
      End If
      BBarCode.Focus()
   End Sub
   Private Sub Label20_Click(sender As Object, e As EventArgs) Handles Label20.Click
      On Error Resume Next
      If SolH.ReadOnly = True Or OpenHistory = True Then Exit Sub
      Dim FC As New FrmCalc
      ' The sign is passed to the calculator separately, through Label2 set to "-", and the result
      ' is negated back when Label2 still holds "-".
      If Val(SolH.Text) < 0 Then FC.Label2.Text = "-" Else FC.Label2.Text = ""
      FC.Label1.Text = ""
      FC.Text1.Text = SolH.Text
      If FC.ShowDialog(Me) = DialogResult.OK Then
         If FC.Label1.Text = "" Then
            ' A plain amount clears Discount, so a percent set earlier no longer drives SolH.
            Discount = 0
            If FC.Label2.Text = "" Then SolH.Text = Val(FC.Text1.Text) Else SolH.Text = -Val(FC.Text1.Text)
         Else
            ' Label1 set means a percent was entered. A positive percent is a discount on
            ' TotalToDis, and a negative percent becomes a charge on Total in SolOther. Example:
            ' TotalToDis 200 at 10 gives SolH 20. A negative percent also clears the discount in SolH.
            If FC.Label2.Text = "" Then Discount = Val(FC.Text1.Text) Else Discount = -Val(FC.Text1.Text)
            If Discount > 0 Then
               SolH.Text = Math.Round(TotalToDis * Discount / 100, Users_Digits)
            ElseIf Discount < 0 Then
               SolH.Text = 0
               SolOther.Text = Math.Round(Total * Math.Abs(Discount) / 100, Users_Digits)
            End If
         End If
         ' Pay is zeroed, so Val(Pay) adds nothing. For example, Total 200, MVAT 30, SolH 20 and
         ' SolOther 5 give a SolNet of 215 when POS_Rec.Check(30) is True and 210 when it is
         ' False.
         Pay = 0
         If POS_Rec.Check(30) = True Then
            SolNet.Text = Math.Round(Total + Val(MVAT.Text) - Val(SolH.Text) + Val(SolOther.Text) + Val(Pay), Users_Digits)
         Else
            SolNet.Text = Math.Round(Total + Val(MVAT.Text) - Val(SolH.Text) + Val(Pay), Users_Digits)
         End If
         Add_To_DG0()
      End If
      BBarCode.Focus()
   End Sub
   Private Sub Label12_Click(sender As Object, e As EventArgs) Handles Label12.Click
      On Error Resume Next
      If MVAT.ReadOnly = True Or OpenHistory = True Then Exit Sub
      Dim FC As New FrmCalc
      If Val(MVAT.Text) < 0 Then FC.Label2.Text = "-" Else FC.Label2.Text = ""
      FC.Label1.Text = ""
      FC.Text1.Text = MVAT.Text
      If FC.ShowDialog(Me) = DialogResult.OK Then
         If FC.Label1.Text = "" Then
            If FC.Label2.Text = "" Then MVAT.Text = Val(FC.Text1.Text) Else MVAT.Text = -Val(FC.Text1.Text)
         Else
            ' A percent VAT is taken on Total, not on the discounted amount. For example, Total
            ' 200 at 15 gives 30, or -30 when Label2 holds "-".
            If FC.Label2.Text = "" Then MVAT.Text = Math.Round(Total * Val(FC.Text1.Text) / 100, Users_Digits) Else MVAT.Text = -Math.Round(Total * Val(FC.Text1.Text) / 100, Users_Digits)
         End If
         Pay = 0
         If POS_Rec.Check(30) = True Then
            SolNet.Text = Math.Round(Total + Val(MVAT.Text) - Val(SolH.Text) + Val(SolOther.Text) + Val(Pay), Users_Digits)
         Else
            SolNet.Text = Math.Round(Total + Val(MVAT.Text) - Val(SolH.Text) + Val(Pay), Users_Digits)
         End If
         Add_To_DG0()
      End If
      BBarCode.Focus()
   End Sub
   Private Sub Label9_Click(sender As Object, e As EventArgs) Handles Label9.Click
      On Error Resume Next
      If SolOther.ReadOnly = True Or OpenHistory = True Then Exit Sub
      Dim FC As New FrmCalc
      If Val(SolOther.Text) < 0 Then FC.Label2.Text = "-" Else FC.Label2.Text = ""
      FC.Label1.Text = ""
      FC.Text1.Text = SolOther.Text
      If FC.ShowDialog(Me) = DialogResult.OK Then
         ' SolOther has no percent mode: Label1 is never read, and the entry is taken as an
         ' amount.
         If FC.Label2.Text = "" Then SolOther.Text = Val(FC.Text1.Text) Else SolOther.Text = -Val(FC.Text1.Text)
         Pay = 0
         If POS_Rec.Check(30) = True Then
            SolNet.Text = Math.Round(Total + Val(MVAT.Text) - Val(SolH.Text) + Val(SolOther.Text) + Val(Pay), Users_Digits)
         Else
            SolNet.Text = Math.Round(Total + Val(MVAT.Text) - Val(SolH.Text) + Val(Pay), Users_Digits)
         End If
         Add_To_DG0()
      End If
      BBarCode.Focus()
   End Sub
   Private Sub Label18_Click(sender As Object, e As EventArgs) Handles Label18.Click
      On Error Resume Next
      If SalesMan.Enabled = False Or OpenHistory = True Then Exit Sub
      ' The salesman name is limited to 50 characters, and this guard checks Enabled rather than
      ' ReadOnly.
      Dim FK As New FrmKey: FK.Text1.MaxLength = 50: FK.Text1.Text = SalesMan.Text
      If FK.ShowDialog(Me) = DialogResult.OK Then SalesMan.Text = FK.Text1.Text
      BBarCode.Focus()
   End Sub
   Private Sub Label17_Click(sender As Object, e As EventArgs) Handles Label17.Click
      On Error Resume Next
      If Note.ReadOnly = True Or OpenHistory = True Then Exit Sub
      Dim FK As New FrmKey: FK.Text1.MaxLength = 255 : FK.Text1.Text = Note.Text
      If FK.ShowDialog(Me) = DialogResult.OK Then Note.Text = FK.Text1.Text
      BBarCode.Focus()
   End Sub
   Private Sub SolNet_Click(sender As Object, e As EventArgs) Handles SolNet.Click
      ' The zero check also keeps the division by SolNet below from running on an empty net.
      If SolH.ReadOnly = True Or Val(SolNet.Text) = 0 Then Exit Sub
      Dim OldDiscount As Double = Discount
      Dim OldSolH As String = SolH.Text
      Dim OldSolOther As String = SolOther.Text
      Discount = 0
      ' SolH and SolOther are cleared before the prompt; a cancelled or zero entry puts them and
      ' Discount back.
      SolH.Text = 0
      SolOther.Text = 0
      ' A cancelled InputBox returns an empty string, and Val gives 0, so cancelling and entering
      ' zero both restore the saved values.
      Dim IBt As String = InputBox(LMessage(204), STitle, SolNet.Text)
      If Val(IBt) = 0 Then
         Discount = OldDiscount
         SolH.Text = OldSolH
         SolOther.Text = OldSolOther
         Exit Sub
      End If
      ' VatV is MVAT as a percent of the current net, and VatM is that share of the reduction; the
      ' rest goes into SolH. For example, net 230, MVAT 30 and a target of 200 give VatV of about
      ' 13.04, VatM of about 3.91 and SolH of about 26.09.
      Dim VatV = (Val(MVAT.Text) * 100) / Val(SolNet.Text)
      Dim VatM = (Val(SolNet.Text) - Val(IBt)) * (VatV / 100)
      SolH.Text = Val(SolNet.Text) - Val(IBt) - VatM
      ' SolNet itself is not written in this handler; Add_To_DG0 is called only after SolH is set.
      Add_To_DG0()
   End Sub
   Private Sub FillDataSetAndView()
      On Error Resume Next
      ' Both the current UUID and the query held in GSearch(11) are needed to build the list.
      If UUID = "" Or GSearch(11) = "" Then Exit Sub
      ' Sorting is turned off so the items keep the query's row order, which is the order the move
      ' buttons follow.
      Id_Number.Sorted = False : Read_To_DataSet(GSearch(11), "Stock_F", DS)
      Id_Number.Items.AddRange(DS.Tables("Stock_F").AsEnumerable().Select(Function(row) row.Field(Of String)("UUID")).ToArray())
      ' FindString selects the first item that starts with UUID; if none does, it returns -1 and
      ' nothing is selected.
      Id_Number.SelectedIndex = Id_Number.FindString(UUID)
      DS.Clear() : MoveNext.Visible = True : MoveLast.Visible = True : MoveFirst.Visible = True : MovePrevious.Visible = True
   End Sub
   ''' <summary>
   ''' One handler serves all four buttons and tells them apart by the late-bound sender.Name.
   ''' </summary>
   Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MovePrevious.Click, MoveNext.Click, MoveFirst.Click, MoveLast.Click
      Ok = False
      If sender.Name = "MoveFirst" Then
         ' Ok is set only when a move is possible, so at either end of the list nothing is checked
         ' or reloaded.
         If Id_Number.Items.Count > 0 Then Id_Number.SelectedIndex = 0 : Ok = True
      ElseIf sender.Name = "MovePrevious" Then
         If Id_Number.SelectedIndex > 0 Then Id_Number.SelectedIndex = Id_Number.SelectedIndex - 1 : Ok = True
      ElseIf sender.Name = "MoveNext" Then
         If Id_Number.SelectedIndex < Id_Number.Items.Count - 1 Then Id_Number.SelectedIndex = Id_Number.SelectedIndex + 1 : Ok = True
      ElseIf sender.Name = "MoveLast" Then
         ' MoveLast always sets Ok; on an empty list the index becomes -1.
         Id_Number.SelectedIndex = Id_Number.Items.Count - 1 : Ok = True
      End If
      If Ok = True Then
         ' Check_For_Edit runs before UUID changes, while NumRec and NewEdit still describe the
         ' card being left.
         Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 9, True, TPayE.Text, True)
         ' UUID must take the newly selected item before Fill_Card runs, since the card is loaded
         ' after this assignment.
         NewEdit = New_Edit(18) : UUID = Id_Number.Text : Fill_Card()
      End If
   End Sub
End Class
