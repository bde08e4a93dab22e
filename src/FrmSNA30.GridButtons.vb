' Handles the cut, paste, delete, find and quantity-multiply buttons shared by grids DG1 to DG3,
' where each button's Tag picks its grid by name. Edits call Add_Remove_Gather with the current
' row index and column 8. After an edit, SumNumbers runs first for the tagged grid and then with
' 0, and SomethingChanged marks the form as edited.
Imports System.Data.SQLite
Imports Analog.LabelOperations
Imports CrystalDecisions.CrystalReports.Engine
Imports MySql.Data.MySqlClient
Imports Newtonsoft.Json
Imports RestSharp
Imports Ubl.Xml.UnSpsc
Imports Zatca.EInvoice.SDK
Imports Zatca.EInvoice.SDK.Contracts
Imports Zatca.EInvoice.SDK.Contracts.Models
Imports ZXing.QrCode.Internal

Partial Public Class FrmSNA30
  Inherits System.Windows.Forms.Form

  Private Sub CmdCut_Click(sender As Object, e As EventArgs) Handles CmdCut1.Click, CmdCut2.Click, CmdCut3.Click
    ' A Tag of "1" finds DG1; Find searches nested containers because its second argument is True.
    Dim MyGrid As Object = Controls.Find("DG" & sender.Tag, True).FirstOrDefault
    If MyGrid.CurrentRow Is Nothing Then Exit Sub
    Call Add_Remove_Gather(sender.Tag, MyGrid, 8, MyGrid.CurrentRow.Index, True)
    ' Totals are recalculated only when Cmd_Cut_S3 reports success.
    If Cmd_Cut_S3(MyGrid, SDate) Then
      SumNumbers(Val(sender.Tag))
      SumNumbers(0)
      SomethingChanged()
    End If
  End Sub

  Private Sub CmdPast_Click(sender As Object, e As EventArgs) Handles CmdPast1.Click, CmdPast2.Click, CmdPast3.Click
    Dim MyGrid As Object = Controls.Find("DG" & sender.Tag, True).FirstOrDefault
    ' The first call runs only when a row is current, because the grid may be empty before
    ' pasting.
    If MyGrid.CurrentRow IsNot Nothing Then Call Add_Remove_Gather(sender.Tag, MyGrid, 8, MyGrid.CurrentRow.Index, True)
    If Cmd_Past_S3(MyGrid, True) Then
      ' The second call passes False and uses the row that is current after the paste.
      Call Add_Remove_Gather(sender.Tag, MyGrid, 8, MyGrid.CurrentRow.Index, False)
      SumNumbers(Val(sender.Tag))
      SumNumbers(0)
      SomethingChanged()
    End If
  End Sub

  Private Sub CmdDel_Click(sender As Object, e As EventArgs) Handles CmdDel1.Click, CmdDel2.Click, CmdDel3.Click
    Dim MyGrid As Object = Controls.Find("DG" & sender.Tag, True).FirstOrDefault
    If MyGrid.RowCount = 0 Then Exit Sub
    ' The row is removed only if the user answers Yes.
    If MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle) = vbYes Then
      Call Add_Remove_Gather(sender.Tag, MyGrid, 8, MyGrid.CurrentRow.Index, True)
      MyGrid.Rows.RemoveAt(MyGrid.CurrentRow.Index)
      SomethingChanged()
      SumNumbers(Val(sender.Tag))
      SumNumbers(0)
      MyGrid.Focus()
    End If
  End Sub

  Private Sub CmdFind_Click(sender As Object, e As EventArgs) Handles CmdFind1.Click, CmdFind2.Click, CmdFind3.Click
    Dim MyGrid As Object = Controls.Find("DG" & sender.Tag, True).FirstOrDefault
    If MyGrid.RowCount = 0 Then Exit Sub
    SFind = InputBox(LMessage(21), STitle, SFind)
    If SFind = "" Then Exit Sub
    Dim T As Integer = MyGrid.CurrentCell.ColumnIndex + 1
    For i = MyGrid.CurrentRow.Index To MyGrid.RowCount - 1
      For NIndex As Integer = T To MyGrid.ColumnCount - 1
        If MyGrid.Columns(NIndex).Visible = False Then Continue For
        With MyGrid.Rows(i).Cells(NIndex)
          ' InStr returns a 1-based position, so any nonzero result counts as a match.
          Ok = InStr(.FormattedValue, SFind)
          If Ok Then
            With MyGrid.Rows(i).Cells(NIndex)
              .Selected = True
              MyGrid.CurrentCell = MyGrid.Rows(i).Cells(NIndex)
            End With
            MyGrid.Focus()
            Exit Sub
          End If
        End With
      Next
      T = 0
      ' DoEvents lets the form keep handling messages during a long scan.
      System.Windows.Forms.Application.DoEvents()
    Next
  End Sub

  Private Sub CmdQty_Click(sender As Object, e As EventArgs) Handles CmdQty1.Click, CmdQty2.Click, CmdQty3.Click
    On Error Resume Next
    j = Val(InputBox(LMessage(23), STitle, "1"))
    ' Val of empty or non-numeric input is 0, so cancelling the prompt exits here.
    If j = 0 Then Exit Sub
    If NumRec <> 0 Then
      If MsgBox(LMessage(40), MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) = vbYes Then
        Call Open_Net()
        History_Check(86, NumInv.Text, Coll_Rec.Shortcut1, "جداء الكميات بعدد")
        ' Doubling single quotes keeps the UUID inside its SQL string literal.
        DataUpDate("Stock_I", "[Amount] = Round([Amount] * " & j & ", " & Users_Digits & ")", " Where [I_UUID] = '" & Replace(UUID, "'", "''") & "'", LNumInv, NoInv, 0, False)
        Close_Net()
        SolOther.Text = Math.Round(Val(SolOther.Text) * j, Users_Digits)
      End If
    End If
    Dim i As Integer
    Dim n, MyGrid As Object
    For i = 1 To 3
      If Val(sender.Tag) = 3 Then i = 3
      MyGrid = Controls.Find("DG" & i, True).FirstOrDefault
      With MyGrid
        For n = 0 To .RowCount - 1
          ' When Users_Check(11) is False, column 7 is scaled instead and column 8 is recomputed
          ' as column 7 times column 22. For example, with 2 in column 7, j = 3 and 5 in column
          ' 22, column 7 becomes 6 and column 8 becomes 30.
          If Val(.Item(8, n).Value) <> 0 And Users_Check(11) = True Then
            .Item(8, n).Value = Val(.Item(8, n).Value) * j
          Else
            If Val(.Item(7, n).Value) <> 0 And Users_Check(11) = False Then .Item(7, n).Value = Val(.Item(7, n).Value) * j : .Item(8, n).Value = Math.Round(Val(.Item(7, n).Value) * Val(.Item(22, n).Value), Users_Digits)
          End If
          Call Collect_Numbers(MyGrid, False, 0, n, False, False, 3)
        Next
      End With
      SumNumbers(i)
      If i = 2 Then Exit For
    Next
    SumNumbers(0)
    SomethingChanged()
  End Sub
End Class
