' Implements the toolbar-label actions, record navigation and caption editing for a stock invoice
' form. FillDataSetAndView loads the invoice UUIDs into Id_Number. The four Move buttons change
' its selection, then reload the card through Check_For_Edit, New_Edit and Fill_Card.
' Right-clicking a caption label stores that label's Tag in T_NumRec, which EditLabel_Click later
' reads to rename the caption in the database and in TInvoices02.
Imports ACCOUNT.MdlConnection
Imports System.Drawing.Printing
Partial Public Class FrmVELLANO12
    Inherits System.Windows.Forms.Form

#Region " Set Labels and Else "

    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click
        ' Errors do not stop the loop; execution resumes at the next statement, so the cursor is
        ' still restored.
        On Error Resume Next
        If MsgBox(LMessage(223), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            With DG1
                Cursor = Cursors.WaitCursor
                For I As Integer = 0 To .RowCount - 1
                    ' Rows with an empty column 2 are skipped; otherwise column 11 gets a fresh
                    ' price and that row's totals are recalculated.
                    If .Item(2, I).Value <> "" Then
                        .Item(11, I).Value = Get_UPrice(.Item(2, I).Value, SCode.Text, .Item(9, I).Value, TSale.Text, Val(SolM.Text), SMoney.Text, True, UUID)
                        Collect_Numbers(DG1, Audit.Checked, 0, I, Not TSaleE2.Checked, Inv_Rec.Check(30), 1)
                        Application.DoEvents()
                    End If
                Next I
                ' Grand totals are summed once after the loop instead of once per row.
                SumNumbers(1, False)
                SumNumbers(2, False)
                SomethingChanged()
                Cursor = Cursors.Default
            End With
        End If
    End Sub

    Private Sub Label40_Click(sender As Object, e As EventArgs) Handles Label40.Click
        ' The globals below are set before ShowDialog because they are the only inputs handed to
        ' FrmMoneyE.
        If NumRec <> 0 And Not OpenHistory Then
            Dim P1 As New FrmMoneyE
            F_Date = SDate.Value
            tNoInv = Inv_Rec.Shortcut2
            T_UUID = UUID
            tTPay = LNumInv
            P1.Tag = "Stock_F"
            P1.ShowDialog(Me)
            P1.Dispose()
        End If
    End Sub

    Private Sub SolNet_Click(sender As Object, e As EventArgs) Handles SolNet.Click
        ' The zero check also prevents a division by zero at the PMV calculation.
        If SolH.ReadOnly = True Or Val(SolNet.Text) = 0 Then
            Return
        End If
        ' The three fields are zeroed before the prompt; cancelling or entering 0 puts them
        ' back.
        Dim OldDiscount As String = Discount.Text
        Dim OldSolH As String = SolH.Text
        Dim OldSolOther As String = SolOther.Text
        Discount.Text = 0
        SolH.Text = 0
        SolOther.Text = 0
        Dim PPP0 As Double = Val(InputBox(LMessage(204), STitle, SolNet.Text, -1, -1))
        If PPP0 = 0 Then
            Discount.Text = OldDiscount
            SolH.Text = OldSolH
            SolOther.Text = OldSolOther
        Else
            ' PMV is VAT as a percentage of the net total. With MVAT 15, SolNet 115 and an input
            ' of 100, PMV is about 13.04, PV is about 1.96 and SolH becomes about 13.04: the
            ' reduction without its tax share.
            Dim PMV As Double = Val(MVAT.Text) * 100 / Val(SolNet.Text)
            Dim PV As Double = (Val(SolNet.Text) - PPP0) * (PMV / 100)
            SolH.Text = Val(SolNet.Text) - PPP0 - PV
        End If
    End Sub

#End Region

#Region " DataSet and Data_Grid "

    Private Sub FillDataSetAndView()
        On Error Resume Next
        If UUID <> "" And GSearch(6) <> "" Then
            ' Unsorted, the list keeps the query's order, so navigation follows it.
            Id_Number.Sorted = False
            Read_To_DataSet(GSearch(6), "Stock_F", DS)
            Id_Number.Items.AddRange(DS.Tables("Stock_F").AsEnumerable.Select(Function(row) row.Field(Of String)("UUID")).ToArray)
            ' FindString matches by prefix; when nothing matches, it returns -1, which clears the
            ' selection.
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)
            DS.Clear()
        Else
            ' With nothing to navigate, the navigation panel is hidden and the two controls shift
            ' right to fill the space.
            FlowLayoutPanel1.Visible = False
            TSaleE2.Left += 300
            TSaleE1.Left += 300
        End If
    End Sub

    Private Sub ShowPosition()
        ' With no selection this shows "0  Of  n".
        SFindText.Text = Id_Number.SelectedIndex + 1 & "  Of  " & Id_Number.Items.Count
    End Sub

    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click, MovePrevious.Click, MoveNext.Click, MoveLast.Click
        Ok = False
        ' One handler serves all four buttons and dispatches on the sender's name.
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
        If Ok = True Then
            ' Runs before UUID and NewEdit are replaced, so it receives the previous record's
            ' values.
            Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, CStr(Tag), 4, True, TPayE.Text, True)
            ShowPosition()
            NewEdit = New_Edit(8)
            UUID = Id_Number.Text
            Fill_Card(True)
        End If
    End Sub

#End Region

#Region " Edit Invoice Caption "

    Private Sub Me_MouseDown(sender As Object, e As MouseEventArgs) Handles Label1.MouseDown, Label2.MouseDown, Label4.MouseDown, Label7.MouseDown, Label10.MouseDown, Label12.MouseDown, Label15.MouseDown, Label17.MouseDown, Label18.MouseDown, Label19.MouseDown, Label20.MouseDown, Label21.MouseDown, Label24.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right And Users_CheckL(0) Then
            ' The label's Tag is the TInvoices02 index that EditLabel_Click will rename.
            T_NumRec = sender.Tag
            CMnu.Show(MousePosition.X, MousePosition.Y)
        End If
    End Sub

    Private Sub EditLabel_Click(sender As Object, e As EventArgs) Handles EditLabel.Click
        Dim P0 As String = TInvoices02(T_NumRec)
        P0 = InputBox(LMessage(36), STitle, P0)
        ' A cancelled or blank prompt returns an empty string and changes nothing.
        If P0.Trim <> "" Then
            Data_POS_UpDate("Invoices", "[Note" & xLang & "] = '" & P0.Trim.Replace("'", "''") & "'", " Where [Number] = 2 And [NumP] = " & T_NumRec)
            ' Matches rows on the old caption, so it must run before TInvoices02 is overwritten.
            ' Single quotes are doubled for the SQL literals.
            Data_POS_UpDate("List", "[Field_Caption1] = '" & P0.Trim.Replace("'", "''") & "', [Field_Caption2] = '" & P0.Trim.Replace("'", "''") & "', [Def_Field_Caption2] = '" & P0.Trim.Replace("'", "''") & "'", " Where [Table_Number] = 109 And [Field_Caption1] = '" & Replace(TInvoices02(T_NumRec), "'", "''") & "'")
            TInvoices02(T_NumRec) = P0.Trim
            C_Labels()
        End If
    End Sub

#End Region

End Class
