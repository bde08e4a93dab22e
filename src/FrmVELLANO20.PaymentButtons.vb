' Handles the buttons of a point-of-sale invoice form: finding or creating the invoice's customer,
' opening another invoice window, saving with a prompt before starting a new invoice, paying by
' cash, credit or other means, and saving a draft. The customer lookup fills the shared dataset DS
' and reads its first matching row, then clears it. The save handlers share the Ok flag. After a
' successful save they call Check_For_Edit, then set NewEdit, clear UUID and call Fill_Card, in
' that order, to start a fresh invoice.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Web
Imports System.Data.OleDb
Imports System.Drawing.Imaging
Imports Zatca.EInvoice.SDK.Contracts
Imports Zatca.EInvoice.SDK
Imports System.Security.Cryptography
Imports Newtonsoft.Json
Imports System.Net.Http
Imports Newtonsoft.Json.Linq
Imports System.Security.Cryptography.X509Certificates
Imports System.Data.SQLite
Imports UblLarsen.Ubl2
Imports System.Management
Imports System.Data.SqlTypes
Imports SDKNETFrameWorkLib
Imports System.Text.Json
Imports RestSharp
Imports RestSharp.Authenticators
Imports MySql.Data.MySqlClient
Imports System.Media
Imports System.Drawing.Drawing2D
Imports System.Net.Mail
Imports Microsoft.SqlServer.Management.Smo

Partial Public Class FrmVELLANO20
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The mobile number is tried first and the name only when the mobile box is empty. If a mobile
    ''' is typed but matches nothing, the name is never tried and the new-customer form opens.
    ''' </summary>
    Private Sub CmdACCB_Click(sender As Object, e As EventArgs) Handles CmdACCB.Click
        ' With On Error Resume Next, any failing step is skipped silently, so a missing column
        ' leaves the fields it would have filled unchanged.
        On Error Resume Next
        If CustomerMobile.Text <> "" Then
            ' The same number is matched against all three phone columns. Doubling apostrophes
            ' keeps a value that contains one a valid SQL literal.
            Read_To_DataSet("SELECT * FROM [ACC_B] Where [Phone1] = '" & Replace(CustomerMobile.Text, "'", "''") & "' Or [Phone2] = '" & Replace(CustomerMobile.Text, "'", "''") & "' Or [Phone3] = '" & Replace(CustomerMobile.Text, "'", "''") & "'", "ACC_B", DS)
            Label8.Text = TInvoices04(5) & " : "
            Label8.Tag = ""
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                CCode = DS.Tables("ACC_B").Rows(0).Item("Code").ToString
                Customer.Text = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
                ' Identity becomes the discount only when no discount is set yet and its value is
                ' strictly between 0 and 100. For example, "15" gives 15, while "0" or "150"
                ' leaves Discount as it is.
                If Discount = 0 And Val(DS.Tables("ACC_B").Rows(0).Item("Identity").ToString) < 100 And Val(DS.Tables("ACC_B").Rows(0).Item("Identity").ToString) > 0 Then Discount = Val(DS.Tables("ACC_B").Rows(0).Item("Identity").ToString)
                CustomerBalance.Text = DS.Tables("ACC_B").Rows(0).Item("Maden").ToString
                ' The balance text goes into the tooltip only when Users_EmpChk(76) is true.
                ' Otherwise the tooltip stays empty, because Tag was reset above.
                If Users_EmpChk(76) = True Then Label8.Tag = DS.Tables("ACC_B").Rows(0).Item("Rased").ToString & " " & DS.Tables("ACC_B").Rows(0).Item("SRasedE").ToString
                Label8.Text = TInvoices04(5) & " : " & DS.Tables("ACC_B").Rows(0).Item("Identity").ToString
                ' Clearing DS before leaving stops the next lookup from seeing this customer's
                ' rows.
                DS.Clear()
                ToolTip1.SetToolTip(Label8, Label8.Tag)
                Exit Sub
            Else
                DS.Clear()
            End If
        ElseIf Customer.Text <> "" Then
            Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] = '" & Replace(Customer.Text, "'", "''") & "'", "ACC_B", DS)
            Label8.Text = TInvoices04(5) & " : "
            Label8.Tag = ""
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                CCode = DS.Tables("ACC_B").Rows(0).Item("Code").ToString
                ' The mobile box prefers Phone3, then Phone1, then Phone2, and is left unchanged
                ' when all three are empty.
                If DS.Tables("ACC_B").Rows(0).Item("Phone3").ToString <> "" Then
                    CustomerMobile.Text = DS.Tables("ACC_B").Rows(0).Item("Phone3").ToString
                ElseIf DS.Tables("ACC_B").Rows(0).Item("Phone1").ToString <> "" Then
                    CustomerMobile.Text = DS.Tables("ACC_B").Rows(0).Item("Phone1").ToString
                ElseIf DS.Tables("ACC_B").Rows(0).Item("Phone2").ToString <> "" Then
                    CustomerMobile.Text = DS.Tables("ACC_B").Rows(0).Item("Phone2").ToString
                End If
                If Discount = 0 And Val(DS.Tables("ACC_B").Rows(0).Item("Identity").ToString) < 100 And Val(DS.Tables("ACC_B").Rows(0).Item("Identity").ToString) > 0 Then Discount = Val(DS.Tables("ACC_B").Rows(0).Item("Identity").ToString)
                CustomerBalance.Text = DS.Tables("ACC_B").Rows(0).Item("Maden").ToString
                If Users_EmpChk(76) = True Then Label8.Tag = DS.Tables("ACC_B").Rows(0).Item("Rased").ToString & " " & DS.Tables("ACC_B").Rows(0).Item("SRasedE").ToString
                Label8.Text = TInvoices04(5) & " : " & DS.Tables("ACC_B").Rows(0).Item("Identity").ToString
                DS.Clear()
                ToolTip1.SetToolTip(Label8, Label8.Tag)
                Exit Sub
            Else
                DS.Clear()
            End If
        ElseIf CCode <> "" Then
            Exit Sub
        End If
        ' The customer form receives the typed name and mobile through the shared tColor and
        ' tMensure. Is_Save(1) is reset so that only a save inside the dialog makes it true.
        Dim xForm As New FrmANE04
        tColor = Customer.Text
        xForm.Tag = 1
        tMensure = CustomerMobile.Text
        tCodeR = Users_CCustomer
        T_UUID = ""
        Is_Save(1) = False
        New_Edit(1) = True
        xForm.ShowDialog(Me)
        If Is_Save(1) = True Then
            Label8.Text = TInvoices04(5) & " : "
            Label8.Tag = ""

            CCode = xForm.SCode.Text
            Customer.Text = xForm.SName.Text
            If xForm.Phone3.Text <> "" Then
                CustomerMobile.Text = xForm.Phone3.Text
            ElseIf xForm.Phone1.Text <> "" Then
                CustomerMobile.Text = xForm.Phone1.Text
            ElseIf xForm.Phone2.Text <> "" Then
                CustomerMobile.Text = xForm.Phone2.Text
            End If

            If Discount = 0 And Val(xForm.Identity.Text) < 100 And Val(xForm.Identity.Text) > 0 Then Discount = Val(xForm.Identity.Text)
            ' A newly created customer starts with a balance shown as 0.
            CustomerBalance.Text = 0

            ToolTip1.SetToolTip(Label8, Label8.Tag)
            Label8.Text = TInvoices04(5) & " : " & xForm.Identity.Text
        End If
        xForm.Dispose()
    End Sub
    ''' <summary>
    ''' Opens a second copy of this form, handing it the current NoInv and CodeInv through tNoInv
    ''' and tCodeInv. It is modeless when Users_Check(10) is true and modal otherwise.
    ''' </summary>
    Private Sub CmdNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdNew.Click
        On Error Resume Next
        Dim xForm As New FrmVELLANO20
        New_Edit(18) = True
        T_UUID = ""
        tNoInv = NoInv
        tCodeInv = CodeInv
        If Users_Check(10) = True Then
            xForm.Show(Me)
        Else
            xForm.ShowDialog(Me)
        End If
    End Sub
    ''' <summary>
    ''' Ok starts true, so answering No, or having neither save path apply, still resets the form.
    ''' Only Cancel leaves it untouched.
    ''' </summary>
    Private Sub CmdSaveNew_Click(sender As Object, e As EventArgs) Handles CmdSaveNew.Click
        On Error Resume Next
        Ok = True
        If CmdDraftSave.Enabled = True And Users_Check(0) = True Then
            T_NumRec = MsgBox(LMessage(18), vbYesNoCancel + vbQuestion, STitle)
            If T_NumRec = MsgBoxResult.Cancel Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If T_NumRec = MsgBoxResult.Yes Then
                ' A draft save uses NCustomer 1 and clears Send and RMoney10, exactly as
                ' CmdDraftSave does.
                NCustomer = 1 : Send.Checked = False : RMoney10.Checked = False : S_Save(True)
            End If
        ElseIf CmdPCash.Enabled = True And Users_Check(0) = True Then
            T_NumRec = MsgBox(LMessage(18), vbYesNoCancel + vbQuestion, STitle)
            If T_NumRec = MsgBoxResult.Cancel Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If T_NumRec = MsgBoxResult.Yes Then
                S_Save(False)
            End If
        End If
        If Ok = True Then
            Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 9, True, TPayE.Text, True)
            NewEdit = True : UUID = "" : Fill_Card()
        End If
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' One handler serves all three pay buttons. The sender's name selects PayE, and CmdPOther maps
    ''' to "Debit".
    ''' </summary>
    Private Sub CmdPaid_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdPCash.Click, CmdPCredit.Click, CmdPOther.Click
        If IsNum = False Then Exit Sub
        If sender.Name = "CmdPCash" Then
            PayE = "Cash"
        ElseIf sender.Name = "CmdPCredit" Then
            PayE = "Credit"
        ElseIf sender.Name = "CmdPOther" Then
            PayE = "Debit"
        End If
        ' Both checkboxes take their values from POS_Rec settings before Save runs.
        RMoney10.Checked = POS_Rec.Check(29)
        Send.Checked = POS_Rec.Check(34)
        Save()
        ' Upload happens only when Users_Check(32) is set, the invoice is not yet uploaded, the
        ' save succeeded, and the payment text equals Users_PartName. The message appears only
        ' when the upload reports success.
        If Users_Check(32) And Is_Upload = False And Ok = True And TPayE.Text = Users_PartName Then
            If UpLoad_Invoice(UUID) = True Then
                MessageBox.Show(LMessage(47), STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If
        ' POS_Rec.Check(4) decides the outcome of a successful payment: false starts a new
        ' invoice, true closes the form with SExit set.
        If Ok = True And POS_Rec.Check(4) = False Then
            Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 9, True, TPayE.Text, True)
            NewEdit = True : UUID = "" : Fill_Card()
        ElseIf Ok = True And POS_Rec.Check(4) = True Then
            SExit = True : Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Saves as a draft without asking, using the same settings as the draft branch of
    ''' save-and-new.
    ''' </summary>
    Private Sub CmdDraftSave_Click(sender As Object, e As EventArgs) Handles CmdDraftSave.Click
        NCustomer = 1 : Send.Checked = False : RMoney10.Checked = False : S_Save(True)
    End Sub
End Class
