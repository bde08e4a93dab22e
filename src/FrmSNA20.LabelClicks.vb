' Handles clicks on the form's labels and total box: each opens a keypad (FrmKey) or calculator
' (FrmCalc) dialog and writes the result back to the customer, mobile, discount, VAT,
' other-charge, salesman or note field. The customer lookups query ACC_B through the shared
' dataset DS and clear it afterwards. Every money edit resets Pay, recomputes SolNet from Total,
' MVAT, SolH and, when POS_Rec.Check(30) is set, SolOther, and then calls Add_To_DG0. The
' navigation buttons step through the UUID list that FillDataSetAndView loads into Id_Number.
' OpenHistory blocks the edit handlers, and most of them end by returning focus to BBarCode.
Imports System.Data.SqlClient
Imports System.Data
Imports MySql.Data.MySqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports Newtonsoft.Json
Imports System.Windows.Forms
Imports System.Net.Http
Imports System.Management

Partial Public Class FrmSNA20
    Inherits System.Windows.Forms.Form

    Public Delegate Sub mydelegate(ByVal s As String)

    ''' <summary>
    ''' Looks up a customer by matching the typed text against Code, Nationality or any of the three
    ''' phone columns. Only the first matching row is used.
    ''' </summary>
    Private Sub Label8_Click(sender As Object, e As EventArgs) Handles Label8.Click
        ' Any failing line is skipped and the next one runs, so a missing column leaves that field
        ' as it was rather than stopping the handler.
        On Error Resume Next
        If Customer.ReadOnly = True Or OpenHistory = True Then Exit Sub
        Dim FrmKey As FrmKey = New FrmKey
        FrmKey.Text1.MaxLength = 255
        FrmKey.Text1.Text = Customer.Text
        FrmKey.ShowDialog(Me)
        If FrmKey.DialogResult = DialogResult.OK Then
            ' CCode is cleared before the lookup, so a name typed with no match carries no account
            ' code from an earlier customer.
            CCode = ""
            Customer.Text = FrmKey.Text1.Text
            If FrmKey.Text1.Text <> "" Then
                ' Doubling single quotes keeps the typed text inside the SQL string literal, e.g.
                ' O'Neil becomes O''Neil.
                Dim SqlKey As String = Replace(FrmKey.Text1.Text, "'", "''")
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SqlKey & "'" _
                                & " Or [Nationality] = '" & SqlKey & "'" _
                                & " Or [Phone1] = '" & SqlKey & "'" _
                                & " Or [Phone2] = '" & SqlKey & "'" _
                                & " Or [Phone3] = '" & SqlKey & "'", "ACC_B", DS)
                ' The label and tooltip are reset first, so a lookup with no match shows no
                ' identity or balance from the previous customer.
                Label8.Text = TInvoices04(5) & " : "
                Label8.Tag = ""
                If DS.Tables("ACC_B").Rows.Count > 0 Then
                    CCode = DS.Tables("ACC_B").Rows(0)("Code").ToString
                    Customer.Text = DS.Tables("ACC_B").Rows(0)("Name").ToString
                    ' Phone3 is preferred, then Phone1, then Phone2. If all three are empty,
                    ' CustomerMobile keeps its current text.
                    If DS.Tables("ACC_B").Rows(0)("Phone3").ToString <> "" Then
                        CustomerMobile.Text = DS.Tables("ACC_B").Rows(0)("Phone3").ToString
                    ElseIf DS.Tables("ACC_B").Rows(0)("Phone1").ToString <> "" Then
                        CustomerMobile.Text = DS.Tables("ACC_B").Rows(0)("Phone1").ToString
                    ElseIf DS.Tables("ACC_B").Rows(0)("Phone2").ToString <> "" Then
                        CustomerMobile.Text = DS.Tables("ACC_B").Rows(0)("Phone2").ToString
                    End If
                    ' Identity is taken as a discount percentage only when no discount is set yet
                    ' and the value lies strictly between 0 and 100. For example, 5 with Discount
                    ' 0 sets Discount to 5, while 0, 100 or 150 leave it unchanged.
                    If Discount = 0 And Val(DS.Tables("ACC_B").Rows(0)("Identity").ToString) < 100 And Val(DS.Tables("ACC_B").Rows(0)("Identity").ToString) > 0 Then
                        Discount = Val(DS.Tables("ACC_B").Rows(0)("Identity").ToString)
                    End If
                    CustomerBalance.Text = DS.Tables("ACC_B").Rows(0)("Maden").ToString
                    ' The Rased/SRased tooltip is filled only when Users_EmpChk(76) is True.
                    ' Otherwise Tag stays empty and the tooltip is blank.
                    If Users_EmpChk(76) = True Then Label8.Tag = DS.Tables("ACC_B").Rows(0)("Rased").ToString & " " & DS.Tables("ACC_B").Rows(0)("SRased").ToString
                    Label8.Text = TInvoices04(5) & " : " & DS.Tables("ACC_B").Rows(0)("Identity").ToString
                End If
                ' Clearing DS empties the shared dataset, so the next Read_To_DataSet does not see
                ' these rows.
                DS.Clear()
                Me.ToolTip1.SetToolTip(Label8, CStr(Label8.Tag))
            End If
        End If
        Me.BBarCode.Focus()
    End Sub

    ''' <summary>
    ''' Same lookup as Label8_Click but by phone only, with input capped at 15 characters. The typed
    ''' mobile is kept and is not replaced from the row.
    ''' </summary>
    Private Sub Label14_Click(sender As Object, e As EventArgs) Handles Label14.Click
        On Error Resume Next

        If Customer.ReadOnly = True Or OpenHistory = True Then Exit Sub
        Dim FrmKey As FrmKey = New FrmKey
        FrmKey.Text1.MaxLength = 15
        FrmKey.Text1.Text = CustomerMobile.Text
        FrmKey.ShowDialog(Me)
        If FrmKey.DialogResult = DialogResult.OK Then
            CCode = ""
            CustomerMobile.Text = FrmKey.Text1.Text
            If CustomerMobile.Text <> "" Then
                Dim SqlMobile As String = Replace(CustomerMobile.Text, "'", "''")
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Phone1] = '" & SqlMobile & "'" _
                                & " Or [Phone2] = '" & SqlMobile & "'" _
                                & " Or [Phone3] = '" & SqlMobile & "'", "ACC_B", DS)
                Label8.Text = TInvoices04(5) & " : "
                Label8.Tag = ""
                If DS.Tables("ACC_B").Rows.Count > 0 Then
                    CCode = DS.Tables("ACC_B").Rows(0)("Code").ToString
                    Customer.Text = DS.Tables("ACC_B").Rows(0)("Name").ToString
                    If Discount = 0 And Val(DS.Tables("ACC_B").Rows(0)("Identity").ToString) < 100 And Val(DS.Tables("ACC_B").Rows(0)("Identity").ToString) > 0 Then
                        Discount = Val(DS.Tables("ACC_B").Rows(0)("Identity").ToString)
                    End If
                    CustomerBalance.Text = DS.Tables("ACC_B").Rows(0)("Maden").ToString
                    If Users_EmpChk(76) = True Then Label8.Tag = DS.Tables("ACC_B").Rows(0)("Rased").ToString & " " & DS.Tables("ACC_B").Rows(0)("SRased").ToString
                    Label8.Text = TInvoices04(5) & " : " & DS.Tables("ACC_B").Rows(0)("Identity").ToString
                End If
                DS.Clear()
                Me.ToolTip1.SetToolTip(Label8, CStr(Label8.Tag))
            End If
        End If
        Me.BBarCode.Focus()
    End Sub

    ''' <summary>
    ''' Edits the discount (SolH). FrmCalc reports the sign in Label2 ("-" or empty) and a non-empty
    ''' Label1 switches to percentage mode.
    ''' </summary>
    Private Sub Label20_Click(sender As Object, e As EventArgs) Handles Label20.Click
        On Error Resume Next

        If SolH.ReadOnly = True Or OpenHistory = True Then Exit Sub
        Dim FrmCalc As FrmCalc = New FrmCalc
        ' The sign travels separately from the digits: a negative current value preloads "-" so
        ' the dialog shows it.
        If Val(SolH.Text) < 0 Then
            FrmCalc.Label2.Text = "-"
        Else
            FrmCalc.Label2.Text = ""
        End If
        FrmCalc.Label1.Text = ""
        FrmCalc.Text1.Text = SolH.Text
        FrmCalc.ShowDialog(Me)
        If FrmCalc.DialogResult = DialogResult.OK Then
            If FrmCalc.Label1.Text = "" Then
                ' A direct amount sets Discount to 0, so no earlier percentage remains stored
                ' beside the typed amount.
                Discount = 0
                If FrmCalc.Label2.Text = "" Then
                    SolH.Text = Val(FrmCalc.Text1.Text)
                Else
                    SolH.Text = -Val(FrmCalc.Text1.Text)
                End If
            Else
                If FrmCalc.Label2.Text = "" Then
                    Discount = Val(FrmCalc.Text1.Text)
                Else
                    Discount = -Val(FrmCalc.Text1.Text)
                End If
                ' A positive percentage is a discount on TotalToDis, e.g. 200 at 5% gives SolH 10.
                ' A negative one becomes a charge on Total in SolOther, e.g. 200 at -3% gives 6, and
                ' clears the discount in SolH.
                If Discount > 0 Then
                    SolH.Text = Math.Round(TotalToDis * Discount / 100, Users_Digits)
                ElseIf Discount < 0 Then
                    SolH.Text = 0
                    SolOther.Text = Math.Round(Total * Math.Abs(Discount) / 100, Users_Digits)
                End If
            End If

            ' SolNet adds SolOther only when POS_Rec.Check(30) is True. For example, Total 200,
            ' MVAT 30, SolH 10 and SolOther 6 give 226 with the check and 220 without it.
            Pay = 0
            If POS_Rec.Check(30) = True Then
                SolNet.Text = Math.Round(Total + Val(MVAT.Text) - Val(SolH.Text) + Val(SolOther.Text) + Val(Pay), Users_Digits)
            Else
                SolNet.Text = Math.Round(Total + Val(MVAT.Text) - Val(SolH.Text) + Val(Pay), Users_Digits)
            End If
            Add_To_DG0()
        End If
        Me.BBarCode.Focus()
    End Sub

    ''' <summary>
    ''' Edits the VAT amount. In percentage mode it is taken from Total, e.g. Total 200 at 15 gives
    ''' 30, or -30 when the sign is "-".
    ''' </summary>
    Private Sub Label12_Click(sender As Object, e As EventArgs) Handles Label12.Click
        On Error Resume Next

        If MVAT.ReadOnly = True Or OpenHistory = True Then Exit Sub
        Dim FrmCalc As FrmCalc = New FrmCalc
        If Val(MVAT.Text) < 0 Then
            FrmCalc.Label2.Text = "-"
        Else
            FrmCalc.Label2.Text = ""
        End If
        FrmCalc.Label1.Text = ""
        FrmCalc.Text1.Text = MVAT.Text
        FrmCalc.ShowDialog(Me)
        If FrmCalc.DialogResult = DialogResult.OK Then
            If FrmCalc.Label1.Text = "" Then
                If FrmCalc.Label2.Text = "" Then
                    MVAT.Text = Val(FrmCalc.Text1.Text)
                Else
                    MVAT.Text = -Val(FrmCalc.Text1.Text)
                End If
            Else
                If FrmCalc.Label2.Text = "" Then
                    ' The percentage applies to Total, not TotalToDis, so the discount does not
                    ' reduce the VAT base here.
                    MVAT.Text = Math.Round(Total * Val(FrmCalc.Text1.Text) / 100, Users_Digits)
                Else
                    MVAT.Text = -Math.Round(Total * Val(FrmCalc.Text1.Text) / 100, Users_Digits)
                End If
            End If

            Pay = 0
            If POS_Rec.Check(30) = True Then
                SolNet.Text = Math.Round(Total + Val(MVAT.Text) - Val(SolH.Text) + Val(SolOther.Text) + Val(Pay), Users_Digits)
            Else
                SolNet.Text = Math.Round(Total + Val(MVAT.Text) - Val(SolH.Text) + Val(Pay), Users_Digits)
            End If
            Add_To_DG0()
        End If
        Me.BBarCode.Focus()
    End Sub

    ''' <summary>
    ''' Edits the other-charge amount. Only the sign in Label2 is read, so percentage mode in Label1
    ''' has no effect here.
    ''' </summary>
    Private Sub Label9_Click(sender As Object, e As EventArgs) Handles Label9.Click
        On Error Resume Next

        If SolOther.ReadOnly = True Or OpenHistory = True Then Exit Sub
        Dim FrmCalc As FrmCalc = New FrmCalc
        If Val(SolOther.Text) < 0 Then
            FrmCalc.Label2.Text = "-"
        Else
            FrmCalc.Label2.Text = ""
        End If
        FrmCalc.Label1.Text = ""
        FrmCalc.Text1.Text = SolOther.Text
        FrmCalc.ShowDialog(Me)
        If FrmCalc.DialogResult = DialogResult.OK Then
            If FrmCalc.Label2.Text = "" Then
                SolOther.Text = Val(FrmCalc.Text1.Text)
            Else
                SolOther.Text = -Val(FrmCalc.Text1.Text)
            End If

            Pay = 0
            If POS_Rec.Check(30) = True Then
                SolNet.Text = Math.Round(Total + Val(MVAT.Text) - Val(SolH.Text) + Val(SolOther.Text) + Val(Pay), Users_Digits)
            Else
                SolNet.Text = Math.Round(Total + Val(MVAT.Text) - Val(SolH.Text) + Val(Pay), Users_Digits)
            End If
            Add_To_DG0()
        End If
        Me.BBarCode.Focus()
    End Sub

    ''' <summary>
    ''' The gate checks Enabled rather than ReadOnly, and the name is capped at 50 characters. No
    ''' totals are recomputed.
    ''' </summary>
    Private Sub Label18_Click(sender As Object, e As EventArgs) Handles Label18.Click
        On Error Resume Next

        If SalesMan.Enabled = False Or OpenHistory = True Then Exit Sub
        Dim FrmKey As FrmKey = New FrmKey
        FrmKey.Text1.MaxLength = 50
        FrmKey.Text1.Text = SalesMan.Text
        FrmKey.ShowDialog(Me)
        If FrmKey.DialogResult = DialogResult.OK Then
            SalesMan.Text = FrmKey.Text1.Text
        End If
        Me.BBarCode.Focus()
    End Sub

    ''' <summary>
    ''' Free-text note up to 255 characters. Cancel leaves the note unchanged.
    ''' </summary>
    Private Sub Label17_Click(sender As Object, e As EventArgs) Handles Label17.Click
        On Error Resume Next

        If Note.ReadOnly = True Or OpenHistory = True Then Exit Sub
        Dim FrmKey As FrmKey = New FrmKey
        FrmKey.Text1.MaxLength = 255
        FrmKey.Text1.Text = Note.Text
        FrmKey.ShowDialog(Me)
        If FrmKey.DialogResult = DialogResult.OK Then
            Note.Text = FrmKey.Text1.Text
        End If
        Me.BBarCode.Focus()
    End Sub

    ''' <summary>
    ''' Lets the user type the wanted net total and turns the difference into a discount in SolH,
    ''' with any earlier percentage and other charge cleared. The zero check means SolNet is never 0
    ''' in the division below.
    ''' </summary>
    Private Sub SolNet_Click(sender As Object, e As EventArgs) Handles SolNet.Click
        If SolH.ReadOnly = True Or Val(SolNet.Text) = 0 Then Exit Sub

        ' The old values are saved because Discount, SolH and SolOther are zeroed before the
        ' prompt.
        Dim OldDiscount As Double = Discount
        Dim OldSolH As String = SolH.Text
        Dim OldSolOther As String = SolOther.Text
        Discount = 0

        SolH.Text = 0
        SolOther.Text = 0

        Dim NewTotal As Double = Val(InputBox(LMessage(204), STitle, SolNet.Text))
        ' A cancelled or zero entry returns 0, puts the three back and leaves the form.
        If NewTotal = 0 Then
            Discount = OldDiscount
            SolH.Text = OldSolH
            SolOther.Text = OldSolOther
            Exit Sub
        End If

        ' VAT is expressed as a percentage of the current net, so the reduction can be split
        ' between VAT and discount.
        Dim VatPresent As Double = (Val(MVAT.Text) * 100 / Val(SolNet.Text))
        Dim Amount As Double = (Val(SolNet.Text) - NewTotal) * (VatPresent / 100)

        ' Worked case: SolNet 230, MVAT 30, new total 115. VatPresent is about 13.04, Amount is
        ' 115 × 0.1304 ≈ 15, so SolH becomes 230 − 115 − 15 = 100. The VAT share of the reduction
        ' is left out of the discount.
        SolH.Text = Val(SolNet.Text) - NewTotal - Amount
        Add_To_DG0()
    End Sub

    ''' <summary>
    ''' Fills Id_Number with the UUIDs returned by the query text in GSearch(11), selects the
    ''' current UUID and shows the four navigation buttons. Nothing happens unless both UUID and
    ''' GSearch(11) are non-empty.
    ''' </summary>
    Private Sub FillDataSetAndView()
        On Error Resume Next
        If UUID <> "" And GSearch(11) <> "" Then
            ' Unsorted keeps the query's row order, so index steps follow that order.
            Id_Number.Sorted = False

            Read_To_DataSet(GSearch(11), "Stock_F", DS)

            Id_Number.Items.AddRange((From row In DS.Tables("Stock_F") Select row.Field(Of String)("UUID")).ToArray)

            ' FindString matches by prefix and returns -1 when nothing matches, which leaves no
            ' item selected.
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)

            DS.Clear()

            MoveNext.Visible = True
            MoveLast.Visible = True
            MoveFirst.Visible = True
            MovePrevious.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' One handler serves all four buttons and branches on the sender's Name. Ok records whether
    ''' the selection moved, so boundary clicks such as Previous at index 0 load nothing.
    ''' </summary>
    Private Sub MoveFirst_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MovePrevious.Click, MoveNext.Click, MoveFirst.Click, MoveLast.Click
        Ok = False
        If sender.Name = "MoveFirst" Then
            If Id_Number.Items.Count > 0 Then
                Id_Number.SelectedIndex = 0
                Ok = True
            End If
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
            ' Unlike the other three branches, MoveLast sets Ok without checking the item count.
            Id_Number.SelectedIndex = Id_Number.Items.Count - 1
            Ok = True
        End If

        If Ok = True Then
            ' Check_For_Edit runs before the new record is loaded, and UUID is taken from the new
            ' selection before Fill_Card is called.
            Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 9, True, TPayE.Text, True)
            NewEdit = New_Edit(18)
            UUID = Id_Number.Text
            Fill_Card()
        End If

    End Sub

End Class
