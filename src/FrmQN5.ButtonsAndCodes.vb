' Event handlers for a financial document form. They print the document, start, save or close it,
' and open related documents in FrmQN1. They also turn typed account, customer and invoice codes
' into names and record numbers. Each lookup goes to SQL Server through GSQLConnection or to
' AccessConnection through OLE DB, chosen by DatabaseType, and fills the shared DS. DS is cleared
' afterwards because Fill adds to rows already there. Printing copies the form's data into
' Report\Report.mdb, reads it back through ReportCon into DataReportSet and passes that to
' ClassReport.Print_Crystal.
Imports System.Data.OleDb
Imports System.Data.SqlClient

Partial Public Class FrmQN5
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds a one-document report. It writes one row each into ACC_A, ACC_B, ACC_K and Constants
    ''' of the report database, reads three of those tables back and prints them. The amount is also
    ''' written out in words, using the ACC_Y currency row that matches the SMoney text.
    ''' </summary>
    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        ' With this in force, a statement that raises an error is skipped and the handler carries
        ' on with the next one.
        On Error Resume Next
        Dim rsTemp As ADODB.Recordset = New ADODB.Recordset
        ' These locals hide the Amount text box, so the box is reached below as Me.Amount.
        Dim Amount As String = ""
        Dim SAmount As String = ""
        If DatabaseType Then
            ' Only Rows(0) of the matched currency row is read, for its SolO factor and its Money
            ' and PMoney names.
            Adapt = New SqlDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = @Money", GSQLConnection)
            Adapt.SelectCommand.Parameters.AddWithValue("@Money", SMoney.Text)
            Adapt.Fill(DS, "ACC_Y")
        Else
            AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = ?", AccessConnection)
            AAdapt.SelectCommand.Parameters.AddWithValue("Money", SMoney.Text)
            AAdapt.Fill(DS, "ACC_Y")
        End If
        ' Example: Amount "12.5" with SolO 100. The whole part "12" becomes words plus the Money
        ' name. ".5" gives Val 0.5 × 100 = 50, which becomes words plus the PMoney name. The two
        ' parts are joined as "whole, fraction".
        If Me.Amount.Text.Contains(".") = True Then
            Amount = Me.Amount.Text.Substring(0, Me.Amount.Text.IndexOf("."))
            ' Val reads the substring that begins with the dot, so ".5" gives 0.5 and ".25" gives
            ' 0.25 before scaling by SolO.
            SAmount = Val(Me.Amount.Text.Substring(Me.Amount.Text.IndexOf("."))) * Val(DS.Tables("ACC_Y").Rows(0)("SolO").ToString)
            Amount = NumberToArWord(Val(Amount), True) & " " & DS.Tables("ACC_Y").Rows(0)("Money").ToString
            SAmount = NumberToArWord(Val(SAmount), True) & " " & DS.Tables("ACC_Y").Rows(0)("PMoney").ToString
            Amount = Amount & ", " & SAmount
        Else
            ' With no dot, only the whole amount is spelled out, followed by the Money name.
            Amount = Val(Me.Amount.Text)
            Amount = NumberToArWord(Val(Amount), True) & " " & DS.Tables("ACC_Y").Rows(0)("Money").ToString
        End If

        If DatabaseType Then
            ' LIKE with % on both sides matches any code containing the typed text. Only the first
            ' row returned is used later for address and phones.
            Adapt = New SqlDataAdapter("SELECT * FROM [ACC_A] Where [Code] Like '%' + @Code + '%'", GSQLConnection)
            Adapt.SelectCommand.Parameters.AddWithValue("@Code", Me.Code1.Text)
            Adapt.Fill(DS, "ACC_A")
            Adapt = New SqlDataAdapter("SELECT * FROM [ACC_B] Where [Code] Like '%' + @CCode + '%'", GSQLConnection)
            Adapt.SelectCommand.Parameters.AddWithValue("@CCode", Me.CCode.Text)
            Adapt.Fill(DS, "ACC_B")
        Else
            AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Code] Like '%' & ? & '%'", AccessConnection)
            AAdapt.SelectCommand.Parameters.AddWithValue("Code", Me.Code1.Text)
            AAdapt.Fill(DS, "ACC_A")
            AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_B] Where [Code] Like '%' & ? & '%'", AccessConnection)
            AAdapt.SelectCommand.Parameters.AddWithValue("Code", Me.CCode.Text)
            AAdapt.Fill(DS, "ACC_B")
        End If

        ' dbTemp is shared. State 1 means it is already open, so it is closed before being
        ' reopened on the report file.
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb")
        ' Emptying all four tables first leaves the report holding only this document's rows.
        dbTemp.Execute("Delete * From [ACC_A]")
        dbTemp.Execute("Delete * From [ACC_B]")
        dbTemp.Execute("Delete * From [ACC_K]")
        dbTemp.Execute("Delete * From [Constants]")
        ' A row is appended only when Open_Rec returns 0.
        If Open_Rec(dbTemp, rsTemp, "Select * From [ACC_A]") = 0 Then

            rsTemp.AddNew()
            ' NumCode1 holds the number found by Code1_TextChanged, or 0 when the code matched
            ' nothing.
            rsTemp("Number").Value = NumCode1
            rsTemp("Code").Value = Code1.Text
            rsTemp("Name").Value = Name1.Text
            ' Address and phone fields are filled only if the LIKE query above found an account.
            ' Otherwise only number, code and name are stored.
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                rsTemp("Addr1").Value = DS.Tables("ACC_A").Rows(0)("Addr1").ToString
                rsTemp("Addr2").Value = DS.Tables("ACC_A").Rows(0)("Addr2").ToString
                rsTemp("Addr3").Value = DS.Tables("ACC_A").Rows(0)("Addr3").ToString
                rsTemp("Addr4").Value = DS.Tables("ACC_A").Rows(0)("Addr4").ToString
                rsTemp("Addr5").Value = DS.Tables("ACC_A").Rows(0)("Addr5").ToString
                rsTemp("Addr6").Value = DS.Tables("ACC_A").Rows(0)("Addr6").ToString
                rsTemp("Phone1").Value = DS.Tables("ACC_A").Rows(0)("Phone1").ToString
                rsTemp("Phone2").Value = DS.Tables("ACC_A").Rows(0)("Phone2").ToString
                rsTemp("Phone3").Value = DS.Tables("ACC_A").Rows(0)("Phone3").ToString
            End If
            rsTemp.Update()
        End If

        If Open_Rec(dbTemp, rsTemp, "Select * From [ACC_B]") = 0 Then

            rsTemp.AddNew()
            ' NCustomer is the customer number resolved by CCode_TextChanged.
            rsTemp("Number").Value = NCustomer
            rsTemp("Code").Value = CCode.Text
            rsTemp("Name").Value = Customer.Text
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                rsTemp("Addr1").Value = DS.Tables("ACC_B").Rows(0)("Addr1").ToString
                rsTemp("Addr2").Value = DS.Tables("ACC_B").Rows(0)("Addr2").ToString
                rsTemp("Addr3").Value = DS.Tables("ACC_B").Rows(0)("Addr3").ToString
                rsTemp("Addr4").Value = DS.Tables("ACC_B").Rows(0)("Addr4").ToString
                rsTemp("Addr5").Value = DS.Tables("ACC_B").Rows(0)("Addr5").ToString
                rsTemp("Addr6").Value = DS.Tables("ACC_B").Rows(0)("Addr6").ToString
                rsTemp("Phone1").Value = DS.Tables("ACC_B").Rows(0)("Phone1").ToString
                rsTemp("Phone2").Value = DS.Tables("ACC_B").Rows(0)("Phone2").ToString
                rsTemp("Phone3").Value = DS.Tables("ACC_B").Rows(0)("Phone3").ToString
            End If

            rsTemp.Update()
        End If

        If Open_Rec(dbTemp, rsTemp, "Select * From [ACC_K]") = 0 Then
            rsTemp.AddNew()
            rsTemp("Number").Value = NumRec
            rsTemp("NumB").Value = NumB.Text
            rsTemp("NumDoc").Value = NumDoc.Text
            rsTemp("Type").Value = SType.Text
            rsTemp("NoInv").Value = NoInv.Text
            rsTemp("FDate").Value = FDate.Value
            rsTemp("TDate").Value = TDate.Value
            ' The numeric amount goes into Amount, while SAmount receives the words text built
            ' above.
            rsTemp("Amount").Value = Val(Me.Amount.Text)
            rsTemp("Money").Value = SMoney.Text
            rsTemp("RMoney").Value = RMoney.Text
            rsTemp("SolM").Value = SolM.Text
            rsTemp("Code1").Value = Code1.Text
            rsTemp("Name1").Value = Name1.Text
            rsTemp("Code2").Value = Code2.Text
            rsTemp("Name2").Value = Name2.Text
            rsTemp("Code3").Value = Code3.Text
            rsTemp("Name3").Value = Name3.Text
            rsTemp("CCode").Value = CCode.Text
            rsTemp("Customer").Value = Customer.Text
            rsTemp("Note").Value = Note.Text
            rsTemp("SNumInv").Value = SNumInv.Text
            rsTemp("SPay").Value = SPay
            rsTemp("SAmount").Value = Amount
            rsTemp.Update()
        End If
        If Open_Rec(dbTemp, rsTemp, "Select * From [Constants]") = 0 Then
            rsTemp.AddNew()
            ' User titles and digit setting are stored for the report alongside the document row.
            rsTemp("Title1").Value = Users_Title1
            rsTemp("Title2").Value = Users_Title2
            rsTemp("Title3").Value = Users_Title3
            rsTemp("Digits").Value = Users_Digits
            rsTemp.Update()
        End If
        ' DS is cleared here so that the lookup handlers, which also fill DS, start from empty
        ' tables.
        rsTemp.Close()
        dbTemp.Close()
        DS.Clear()

        ReportCon.Open()

        ' Only ACC_A, ACC_B and ACC_K are loaded into DataReportSet. The Constants row written
        ' above is not read back here.
        DataReportAdapter = New OleDbDataAdapter("SELECT * FROM [ACC_A]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "ACC_A")

        DataReportAdapter = New OleDbDataAdapter("SELECT * FROM [ACC_B]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "ACC_B")

        DataReportAdapter = New OleDbDataAdapter("SELECT * FROM [ACC_K]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "ACC_K")

        ReportCon.Close()

        ClassReport.Print_Crystal(DataReportSet, 8, False)
        ' DataReportSet is cleared after printing so the next print does not add to these rows.
        DataReportSet.Clear()
    End Sub

    ''' <summary>
    ''' Starts a new document, first offering to save the current one when saving is possible.
    ''' </summary>
    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        ' Ok is set True before the prompt. The new document is started only if Ok is still True
        ' after S_Save returns.
        Ok = True
        Dim Answer As Integer
        ' The prompt appears only while CmdSave is enabled and Users_Check(0) is set; otherwise
        ' the form resets without asking.
        If CmdSave.Enabled = True And Users_Check(0) = True Then
            ' 32 + 3 shows a question icon with Yes, No and Cancel. The result is 6 for Yes, 7 for
            ' No and 2 for Cancel.
            Answer = MsgBox("هل تريد حفظ المستند قبل إنشاء مستند مالي جديد ؟", 32 + 3, STitle)
            If Answer = 2 Then
                Exit Sub
            End If
            Me.Cursor = Cursors.WaitCursor
            ' Answering No skips saving but still goes on to the reset below.
            If Answer = 6 Then S_Save()
        End If
        If Ok = True Then
            New_Edit(14) = True
            ' NumRec 0 is set before Fill_Card.
            NumRec = 0
            Fill_Card(Not Users_Check(24))
            NumDoc.Focus()
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub

    ''' <summary>
    ''' Opens FrmQN1 for the record number held in NumQ.
    ''' </summary>
    Private Sub CmdMaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMaster.Click
        On Error Resume Next
        Dim Frm As New FrmQN1
        ' The target number is passed through the shared T_NumRec, the same way this form's Load
        ' takes its own NumRec from T_NumRec.
        T_NumRec = NumQ
        New_Edit(10) = Users_CheckL(22)
        ' Users_Check(10) decides between a modeless window and a modal dialog owned by this form.
        If Users_Check(10) = True Then
            Frm.Show(Me)
        Else
            Frm.ShowDialog(Me)
        End If
    End Sub

    Private Sub Cmd2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd2.Click
        On Error Resume Next
        ' A zero NumRec2 means no linked record, so nothing is opened. Cmd3 to Cmd5 follow the
        ' same pattern with NumRec3 to NumRec5.
        If NumRec2 = 0 Then Exit Sub
        Dim Frm As New FrmQN1
        T_NumRec = NumRec2
        New_Edit(10) = Users_CheckL(22)
        If Users_Check(10) = True Then
            Frm.Show(Me)
        Else
            Frm.ShowDialog(Me)
        End If
    End Sub

    Private Sub Cmd3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd3.Click
        On Error Resume Next
        If NumRec3 = 0 Then Exit Sub
        Dim Frm As New FrmQN1
        T_NumRec = NumRec3
        New_Edit(10) = Users_CheckL(22)
        If Users_Check(10) = True Then
            Frm.Show(Me)
        Else
            Frm.ShowDialog(Me)
        End If
    End Sub

    Private Sub Cmd4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd4.Click
        On Error Resume Next
        If NumRec4 = 0 Then Exit Sub
        Dim Frm As New FrmQN1
        T_NumRec = NumRec4
        New_Edit(10) = Users_CheckL(22)
        If Users_Check(10) = True Then
            Frm.Show(Me)
        Else
            Frm.ShowDialog(Me)
        End If
    End Sub

    Private Sub Cmd5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd5.Click
        On Error Resume Next
        If NumRec5 = 0 Then Exit Sub
        Dim Frm As New FrmQN1
        T_NumRec = NumRec5
        New_Edit(10) = Users_CheckL(22)
        If Users_Check(10) = True Then
            Frm.Show(Me)
        Else
            Frm.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Closes the form, first offering to save when CmdSave is enabled and Users_Check(3) is set.
    ''' </summary>
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Dim Answer As Integer
        If CmdSave.Enabled = True And Users_Check(3) = True Then
            Answer = MsgBox("هل تريد حفظ المستند قبل الإغلاق ؟", 32 + 3, STitle)
            ' Cancel (2) leaves the form open. Yes (6) saves first and No (7) closes without
            ' saving.
            If Answer = 2 Then
                Exit Sub
            Else
                Ok = True
                Me.Cursor = Cursors.WaitCursor
                If Answer = 6 Then S_Save()
                Me.Cursor = Cursors.Default
                ' The form closes only if Ok is still True after any save attempt.
                If Ok = True Then Me.Close()
            End If
        Else
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Keyboard shortcuts: F9 starts a new document, F10 saves and Escape exits. Each focuses the
    ''' button and sends Enter to it, so the button's own Click handler does the work.
    ''' </summary>
    Private Sub FrmQN5_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F9 And CmdNew.Enabled = True Then
            CmdNew.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.Escape Then
            CmdExit.Focus()
            SendKeys.Send("{Enter}")
        End If
    End Sub

    ''' <summary>
    ''' The type and note lists and the three parallel currency lists are filled before Fill_Card
    ''' runs. NumRec comes from T_NumRec, set by the form that opened this one.
    ''' </summary>
    Private Sub FrmQN5_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Read_Text(SType, "ACC_K", "Type")
        Read_Text(Note, "ACC_X", "Note")
        Read_Money(SMoney, LRMoney, LSolM)
        NumRec = T_NumRec
        Fill_Card(True)
    End Sub

    Private Sub SMoney_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        ' LRMoney and LSolM are filled by Read_Money together with SMoney, so the same index picks
        ' the matching entry in each.
        LRMoney.SelectedIndex = SMoney.SelectedIndex
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
        RMoney.Text = LRMoney.Text
    End Sub

    Private Sub SolM_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SolM.TextChanged
        ' Zero or non-numeric text is replaced by 1. Setting the text raises this event again,
        ' which then sees 1 and stops.
        If Val(SolM.Text) = 0 Then SolM.Text = 1
    End Sub

    ''' <summary>
    ''' Resolves the typed account code to its name and number. Blank text or no match clears Name1
    ''' and sets NumCode1 to 0, which Code1_KeyDown uses to decide whether to open the picker.
    ''' </summary>
    Private Sub Code1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Code1.TextChanged
        On Error Resume Next
        If Code1.Text <> "" Then
            If DatabaseType Then
                ' NoName is compared with the text 'False' in the SQL Server query and with the
                ' Boolean False in the OLE DB query. Only accounts with NoName false are matched.
                Adapt = New SqlDataAdapter("SELECT * FROM [ACC_A] Where [Code] = @Code And [NoName] = 'False'", GSQLConnection)
                Adapt.SelectCommand.Parameters.AddWithValue("@Code", Code1.Text)
                Adapt.Fill(DS, "ACC_A")
            Else
                AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Code] = ? And [NoName] = False", AccessConnection)
                AAdapt.SelectCommand.Parameters.AddWithValue("Code", Code1.Text)
                AAdapt.Fill(DS, "ACC_A")
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode1 = Val(DS.Tables("ACC_A").Rows(0)("Number").ToString)
                Name1.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                Name1.Text = ""
                NumCode1 = 0
            End If
            ' Cleared because Fill adds to existing rows. Without this, Rows(0) on the next lookup
            ' would still be this result.
            DS.Tables("ACC_A").Clear()
        Else
            Name1.Text = ""
            NumCode1 = 0
        End If
    End Sub

    ''' <summary>
    ''' Same lookup as Code1_TextChanged, feeding Name2 and NumCode2.
    ''' </summary>
    Private Sub Code2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Code2.TextChanged
        On Error Resume Next
        If Code2.Text <> "" Then
            If DatabaseType Then
                Adapt = New SqlDataAdapter("SELECT * FROM [ACC_A] Where [Code] = @Code And [NoName] = 'False'", GSQLConnection)
                Adapt.SelectCommand.Parameters.AddWithValue("@Code", Code2.Text)
                Adapt.Fill(DS, "ACC_A")
            Else
                AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Code] = ? And [NoName] = False", AccessConnection)
                AAdapt.SelectCommand.Parameters.AddWithValue("Code", Code2.Text)
                AAdapt.Fill(DS, "ACC_A")
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode2 = Val(DS.Tables("ACC_A").Rows(0)("Number").ToString)
                Name2.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                Name2.Text = ""
                NumCode2 = 0
            End If
            DS.Tables("ACC_A").Clear()
        Else
            Name2.Text = ""
            NumCode2 = 0
        End If
    End Sub

    ''' <summary>
    ''' Same lookup as Code1_TextChanged, feeding Name3 and NumCode3.
    ''' </summary>
    Private Sub Code3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Code3.TextChanged
        On Error Resume Next
        If Code3.Text <> "" Then
            If DatabaseType Then
                Adapt = New SqlDataAdapter("SELECT * FROM [ACC_A] Where [Code] = @Code And [NoName] = 'False'", GSQLConnection)
                Adapt.SelectCommand.Parameters.AddWithValue("@Code", Code3.Text)
                Adapt.Fill(DS, "ACC_A")
            Else
                AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Code] = ? And [NoName] = False", AccessConnection)
                AAdapt.SelectCommand.Parameters.AddWithValue("Code", Code3.Text)
                AAdapt.Fill(DS, "ACC_A")
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode3 = Val(DS.Tables("ACC_A").Rows(0)("Number").ToString)
                Name3.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                Name3.Text = ""
                NumCode3 = 0
            End If
            DS.Tables("ACC_A").Clear()
        Else
            Name3.Text = ""
            NumCode3 = 0
        End If
    End Sub

    ''' <summary>
    ''' Resolves the customer code against ACC_B into Customer and NCustomer, which the print
    ''' handler copies into the report.
    ''' </summary>
    Private Sub CCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CCode.TextChanged
        On Error Resume Next
        If CCode.Text <> "" Then
            If DatabaseType Then
                Adapt = New SqlDataAdapter("SELECT * FROM [ACC_B] Where [Code] = @Code And [NoName] = 'False'", GSQLConnection)
                Adapt.SelectCommand.Parameters.AddWithValue("@Code", CCode.Text)
                Adapt.Fill(DS, "ACC_B")
            Else
                AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_B] Where [Code] = ? And [NoName] = False", AccessConnection)
                AAdapt.SelectCommand.Parameters.AddWithValue("Code", CCode.Text)
                AAdapt.Fill(DS, "ACC_B")
            End If
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                NCustomer = Val(DS.Tables("ACC_B").Rows(0)("Number").ToString)
                Customer.Text = DS.Tables("ACC_B").Rows(0)("Name").ToString
            Else
                Customer.Text = ""
                NCustomer = 0
            End If
            DS.Tables("ACC_B").Clear()
        Else
            Customer.Text = ""
            NCustomer = 0
        End If
    End Sub

    ''' <summary>
    ''' Looks up the typed invoice number in Stock_F and keeps its Number in NumInv. Blank text or
    ''' no match gives 0.
    ''' </summary>
    Private Sub SNumInv_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SNumInv.TextChanged
        On Error Resume Next
        If SNumInv.Text <> "" Then
            If DatabaseType Then
                Adapt = New SqlDataAdapter("SELECT * FROM [Stock_F] Where [NumInv] = @NumInv", GSQLConnection)
                Adapt.SelectCommand.Parameters.AddWithValue("@NumInv", SNumInv.Text)
                Adapt.Fill(DS, "Stock_F")
            Else
                AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_F] Where [NumInv] = ?", AccessConnection)
                AAdapt.SelectCommand.Parameters.AddWithValue("NumInv", SNumInv.Text)
                AAdapt.Fill(DS, "Stock_F")
            End If
            If DS.Tables("Stock_F").Rows.Count > 0 Then
                NumInv = DS.Tables("Stock_F").Rows(0)("Number").ToString
            Else
                NumInv = 0
            End If
            DS.Tables("Stock_F").Clear()
        Else
            NumInv = 0
        End If
    End Sub

    ''' <summary>
    ''' Enter (key code 13) in any of these fields moves to the next control by sending Tab.
    ''' </summary>
    Private Sub NumDoc_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles NumB.KeyDown, FDate.KeyDown, SMoney.KeyDown, SP.KeyDown, SolM.KeyDown, Audit.KeyDown, Amount.KeyDown, RMoney.KeyDown, NumDoc.KeyDown, NoInv.KeyDown, SType.KeyDown
        If e.KeyCode = 13 Then
            SendKeys.Send("{TAB}")
        End If
    End Sub

    ''' <summary>
    ''' Enter in TDate jumps straight to NoInv rather than to the next tab stop.
    ''' </summary>
    Private Sub TDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TDate.KeyDown
        If e.KeyCode = 13 Then
            NoInv.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Enter on a resolved code (NumCode1 not 0) moves on. F4 (115), or Enter on an unresolved
    ''' code, opens the FrmAL1 picker, but only when Users_CheckL(1) allows it.
    ''' </summary>
    Private Sub Code1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code1.KeyDown
        On Error Resume Next
        If e.KeyCode = 13 And NumCode1 <> 0 Then
            SendKeys.Send("{TAB}")
        ElseIf (e.KeyCode = 115 Or (e.KeyCode = 13 And NumCode1 = 0)) And Users_CheckL(1) = True Then
            Dim Frm As New FrmAL1
            ' The current code and name are handed to the picker through the shared tCode and
            ' tName.
            tCode = Code1.Text
            tName = Name1.Text
            i = Frm.ShowDialog(Me)
            ' A result of 1 (OK) or 6 (Yes) copies column 1 of the picker's current DG row into
            ' Code1. That retriggers Code1_TextChanged, which fills Name1 and NumCode1.
            If i = 1 Or i = 6 Then
                Code1.Text = Frm.DG(1, Frm.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same Enter/F4 handling as Code1_KeyDown, using NumCode2 and writing the picked code into
    ''' Code2.
    ''' </summary>
    Private Sub Code2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code2.KeyDown
        On Error Resume Next
        If e.KeyCode = 13 And NumCode2 <> 0 Then
            SendKeys.Send("{TAB}")
        ElseIf (e.KeyCode = 115 Or (e.KeyCode = 13 And NumCode2 = 0)) And Users_CheckL(1) = True Then
            Dim Frm As New FrmAL1
            tCode = Code2.Text
            tName = Name2.Text
            i = Frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                Code2.Text = Frm.DG(1, Frm.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub
End Class
