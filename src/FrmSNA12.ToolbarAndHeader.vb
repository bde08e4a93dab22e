' Runs the toolbar buttons, keyboard shortcuts, load and close flow, and header-field events of
' the FrmSNA12 stock document form. Me_Load copies the caller's hand-off values (tNoInv, tCodeInv,
' T_UUID) into form state, reads the layout record into Inv_Rec, fills the lists and the card,
' then wires each text box, combo box, check box and date picker to SomethingChanged. Header edits
' look up ACC_A and ACC_B rows by code or by name and push the found values into related fields.
' Recalculation through SumNumbers and Collect_Numbers is skipped while dano is False, which Load
' sets at its start. Child dialogs get their context through shared t-prefixed variables set just
' before ShowDialog, and some of those values are read back afterwards; the new-document and exit
' paths share one ask-to-save flow carried in Ok and SExit.
Imports System.ComponentModel
Imports System.Data.OleDb
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports Newtonsoft.Json

Partial Public Class FrmSNA12
    Inherits Form

    ''' <summary>
    ''' The layout record goes to FrmFixedA through Temp_Inv_Rec and is adopted back only when the
    ''' dialog leaves PassGo True, so cancelling keeps the current layout.
    ''' </summary>
    Private Sub CmdFields_Click(sender As Object, e As EventArgs) Handles CmdFields.Click
        Temp_Inv_Rec = Inv_Rec
        FrmFixedA.Tag = "A"
        T_NumRec = 8
        FrmFixedA.ShowDialog(Me)
        If PassGo Then
            Inv_Rec = Temp_Inv_Rec
            ' Column 10 is forced hidden with zero width, whatever the dialog chose.
            Inv_Rec.Items(10) = False
            Inv_Rec.ItemsWidth(10) = 0
            For I = 0 To Inv_Rec.ItemsSerial.Count - 2
                UpDateData("ACC_T", "[NumDoc] = '" & Inv_Rec.ItemsWidth(I) & "*" & Inv_Rec.ItemsSerial(I) & "', " &
                           "[Note] = '" & Replace(Inv_Rec.ItemsText(I), "'", "''") & "|" & Replace(Inv_Rec.OItemsText(I), "'", "''") & "'", " Where [T_UUID] = '0' " &
                           "And [Num] = " & I + 120 & " And [NumK] = " & Inv_Rec.Rec_Number & " And [Amount] = " & CodeInv)
            Next I
            Get_Fields()
            DG_Size(1)
            ' The RowCount guard is needed because Rows(0) would throw on an empty grid.
            If DG1.RowCount > 0 Then DG1.CurrentCell = DG1.Rows(0).Cells(CCell(DG1, -1))
        End If
    End Sub

    ''' <summary>
    ''' Sorts by column 3, drops leading rows whose column 3 is blank, then appends 50 empty rows
    ''' for entry. Errors are skipped because of On Error Resume Next.
    ''' </summary>
    Private Sub CmdRef_Click(sender As Object, e As EventArgs) Handles CmdRef.Click
        On Error Resume Next
        DG1.Sort(DG1.Columns(3), ComponentModel.ListSortDirection.Ascending)
        For I = 0 To DG1.RowCount - 1
            ' Row 0 is checked on every pass because each removal shifts the next row up; the loop
            ' ends at the first non-blank value.
            If DG1(3, 0).Value = "" Or DG1(3, 0).Value Is Nothing Then
                DG1.Rows.RemoveAt(0)
            Else
                Exit For
            End If
        Next I
        DG1.RowCount += 50
        SumNumbers(1, False)
        SomethingChanged()
    End Sub

    ''' <summary>
    ''' Loads the supplier, the customer, this document's Stock_F_G rows and two whole tables into
    ''' the shared DS, then prints report 70. DS.Clear afterwards empties the rows so the next use
    ''' starts from an empty set.
    ''' </summary>
    Private Sub CmdPrint_Click(sender As Object, e As EventArgs) Handles CmdPrint.Click
        On Error Resume Next
        Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & Replace(SCode.Text, "'", "''") & "'", "ACC_A", DS)
        Read_To_DataSet("SELECT * FROM ACC_B Where [Code] = '" & Replace(CCode.Text, "'", "''") & "'", "ACC_B", DS)
        Read_To_DataSet("SELECT * FROM Stock_F_G Where [UUID] = '" & UUID & "'", "Stock_F_G", DS)
        Read_To_DataSet("SELECT * FROM ACC_Y", "ACC_Y", DS)
        Read_To_DataSet("SELECT * FROM StockAB", "StockAB", DS)
        ' If ACC_A returned no row, EmailTo and NumbersTo are left empty.
        EmailTo = If(DS.Tables("ACC_A").Rows.Count > 0, DS.Tables("ACC_A").Rows(0)("EMail").ToString, "")
        ' NumbersTo is a one-element array holding the Phone3 value.
        NumbersTo = {If(DS.Tables("ACC_A").Rows.Count > 0, DS.Tables("ACC_A").Rows(0)("Phone3").ToString, "")}
        ClassReportA.Print_Crystal(DS, 70, True)
        DS.Clear()
    End Sub

    ''' <summary>
    ''' Ok is set True first, so the reset still runs when no save prompt is shown; after
    ''' S_Save(False) the reset runs only if Ok is still True.
    ''' </summary>
    Private Sub CmdNew_Click(sender As Object, e As EventArgs) Handles CmdNew.Click
        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then
            ' T_NumRec is reused to hold the MsgBox answer, where 6 is Yes; Cancel leaves before
            ' the wait cursor is set.
            T_NumRec = MsgBox(LMessage(18), vbYesNoCancel + vbQuestion, STitle)
            If T_NumRec = vbCancel Then Exit Sub
            Cursor = Cursors.WaitCursor
            If T_NumRec = 6 Then S_Save(False)
        End If
        If Ok Then
            ' Check_For_Edit is called for the current record before UUID is cleared, because it
            ' works on NumRec of the document being left.
            Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 4, True, TPayE.Text, True)
            NewEdit = True
            ' An empty UUID together with NewEdit = True marks the card as a new, unsaved document
            ' for Fill_Card.
            UUID = ""
            NumInv.Focus()
            Fill_Card(Not Inv_Rec.Check(0))
        End If
        Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        S_Save(True)
    End Sub

    ''' <summary>
    ''' FrmQNA1 is opened modeless when Users_Check(10) is set and modal otherwise; it receives this
    ''' document through T_UUID.
    ''' </summary>
    Private Sub CmdMaster_Click(sender As Object, e As EventArgs) Handles CmdMaster.Click
        On Error Resume Next
        Dim FrmXA2 As New FrmQNA1
        T_UUID = UUID

        GSearch(8) = ""
        New_Edit(10) = Users_CheckL(22)
        If Users_Check(10) Then FrmXA2.Show(Me) Else FrmXA2.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Works only on a record with a nonzero NumRec. A history entry 127 is logged with a summary
    ''' of name, net amount and currency before the context is copied into shared variables.
    ''' </summary>
    Private Sub CmdExp_Click(sender As Object, e As EventArgs) Handles CmdExp.Click
        If NumRec = 0 Then Exit Sub
        Dim FrmWS14 As New FrmSMA06

        History_Check(127, NumInv.Text, Inv_Rec.Shortcut1, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)
        T_UUID = UUID
        tTPay = NumInv.Text
        FrmWS14.STable = "Stock_F"
        FrmWS14.TNew_Edit = NewEdit
        tNoInv = NoInv

        tSolOther = Val(SolOther.Text)
        FrmWS14.ShowDialog(Me)
        ' tSolOther is written back into SolOther after the dialog closes. That TextChanged event
        ' is handled by SolH_TextChanged, which recomputes both totals when dano is set.
        SolOther.Text = tSolOther
    End Sub

    ''' <summary>
    ''' Same flow as CmdExp with FrmSMA07 and history code 136. It also passes the currency, its
    ''' rate and RMoney10.Checked (through Tag).
    ''' </summary>
    Private Sub CmdExp1_Click(sender As Object, e As EventArgs) Handles CmdExp1.Click
        If NumRec = 0 Then Exit Sub
        Dim FrmWS14 As New FrmSMA07

        History_Check(136, NumInv.Text, Inv_Rec.Shortcut1, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)
        T_UUID = UUID
        tTPay = NumInv.Text
        FrmWS14.STable = "Stock_F"
        FrmWS14.Tag = RMoney10.Checked
        FrmWS14.TNew_Edit = NewEdit
        tMoney = SMoney.Text
        tSolM = Val(SolM.Text)
        tNoInv = NoInv

        tSolOther = Val(SolOther.Text)
        FrmWS14.ShowDialog(Me)
        SolOther.Text = tSolOther
    End Sub

    ''' <summary>
    ''' Opens FrmDocA for this saved record after logging history 117; no value is read back.
    ''' </summary>
    Private Sub CmdImage_Click(sender As Object, e As EventArgs) Handles CmdImage.Click
        If NumRec = 0 Then Exit Sub
        Dim FrmWS14 As New FrmDocA

        History_Check(117, NumInv.Text, Inv_Rec.Shortcut1, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)
        tNoInv = NoInv
        tTPay = NumInv.Text
        T_UUID = UUID

        FrmWS14.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Shared by the exit button and FormClosing. The save prompt appears only when saving is
    ''' possible and Users_Check(3) is set; Cancel returns without touching SExit, so the form stays
    ''' open.
    ''' </summary>
    Private Sub Sub_Exit()
        If CmdSave.Enabled And Users_Check(3) Then
            Dim Answer As Integer = MsgBox(LMessage(17), vbYesNoCancel + vbQuestion, STitle)
            If Answer = vbCancel Then Exit Sub
            Ok = True
            Cursor = Cursors.WaitCursor
            If Answer = 6 Then S_Save(False)
            Cursor = Cursors.Default
            ' SExit carries the result to Me_FormClosing. Close raises that event, and because
            ' SExit is already True there, Sub_Exit does not run a second time.
            SExit = Ok
            If Ok Then Me.Close()
        Else
            SExit = True
            Me.Close()
        End If
    End Sub

    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        ' SExit is cleared so that a Cancel in Sub_Exit leaves it False.
        SExit = False
        Sub_Exit()
    End Sub

    ''' <summary>
    ''' F1 edits the layout through FrmSMA12, and Inv_Rec is taken back from Temp_Inv_Rec whether or
    ''' not anything changed. F10, F9 and F12 act only as their buttons allow, F11 finds the next
    ''' SFind match, and Alt underlines the labels.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F1 Then
            Dim FrmSMA12 As New FrmSMA12
            Temp_Inv_Rec = Inv_Rec
            FrmSMA12.SType = 1
            FrmSMA12.ShowDialog(Me)
            Inv_Rec = Temp_Inv_Rec
            Ins_To_Flex2()
            SomethingChanged()
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.PerformClick()
        ElseIf e.KeyCode = Keys.F11 And SFind <> "" Then
            If DG1.CurrentCell Is Nothing Then Exit Sub
            ' The search starts one column right of the current cell, and after the first row
            ' TColumns is reset to 0, so later rows are scanned from column 0. Hidden columns are
            ' skipped, and if nothing matches the selection stays where it was.
            Dim TColumns As Integer = DG1.CurrentCell.ColumnIndex + 1
            For I = DG1.CurrentRow.Index To DG1.RowCount - 1
                For J = TColumns To DG1.ColumnCount - 1
                    If DG1.Columns(J).Visible = False Then Continue For
                    ' Ok is the shared form field; the search overwrites it.
                    Ok = InStr(DG1.Rows(I).Cells(J).FormattedValue, SFind) <> 0
                    If Ok Then
                        DG1.CurrentCell = DG1.Rows(I).Cells(J)
                        DG1.Focus()
                        Exit Sub
                    End If
                Next J
                TColumns = 0
            Next I
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.PerformClick()
        ElseIf e.KeyCode = Keys.Menu And Users_CheckL(0) Then
            Label2.Font = New Font(Label2.Font, FontStyle.Underline)
            Label1.Font = New Font(Label1.Font, FontStyle.Underline)
            Label7.Font = New Font(Label7.Font, FontStyle.Underline)
            Label4.Font = New Font(Label4.Font, FontStyle.Underline)
            Label12.Font = New Font(Label12.Font, FontStyle.Underline)
            Label10.Font = New Font(Label10.Font, FontStyle.Underline)
            Label20.Font = New Font(Label20.Font, FontStyle.Underline)
            Label24.Font = New Font(Label24.Font, FontStyle.Underline)
            Label19.Font = New Font(Label19.Font, FontStyle.Underline)
            Label21.Font = New Font(Label21.Font, FontStyle.Underline)
            Label15.Font = New Font(Label15.Font, FontStyle.Underline)
            Label18.Font = New Font(Label18.Font, FontStyle.Underline)
            Label17.Font = New Font(Label17.Font, FontStyle.Underline)
        End If
    End Sub

    ''' <summary>
    ''' dano is cleared before any list is filled, so handlers raised while loading skip their
    ''' recalculation. NoInv and CodeInv must be set before Read_Inv_Rec and Read_FSalesMan, which
    ''' take them as arguments.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        dano = False
        NoInv = tNoInv
        CodeInv = tCodeInv

        UUID = T_UUID
        SFind = ""

        Read_Inv_Rec(0, NoInv, CodeInv, Inv_Rec)
        Auto_Size()
        Read_PartName(TPayE, "Stock_F", "TPayE")
        Read_TPay(TPay, True)
        Read_ProductStatus(SSend, False)
        Read_Money(SMoney, LSolM)
        Read_ContNoInv(ContType, EnNoInvContract, CodeInvContract)
        Read_FSalesMan(SalesMan, CodeInv)
        Read_TSale(TSale, False)

        Fill_Card(True)
        FillDataSetAndView()
        ShowPosition()
        ' Handlers are attached only after Fill_Card and FillDataSetAndView, so loading the card
        ' does not raise SomethingChanged through them. The lambdas cannot later be removed with
        ' RemoveHandler.
        For Each cControl As Control In GetAllControls(Controls)
            If TypeOf cControl Is TextBox Then
                AddHandler CType(cControl, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(cControl, TextBox).TextChanged, Sub() SomethingChanged()
            ElseIf TypeOf cControl Is ComboBox Then
                AddHandler CType(cControl, ComboBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(cControl, ComboBox).TextChanged, Sub() SomethingChanged()
                AddHandler CType(cControl, ComboBox).SelectedIndexChanged, Sub() SomethingChanged()
            ElseIf TypeOf cControl Is CheckBox Then
                AddHandler CType(cControl, CheckBox).CheckedChanged, Sub() SomethingChanged()
            ElseIf TypeOf cControl Is DateTimePicker Then
                AddHandler CType(cControl, DateTimePicker).ValueChanged, Sub() SomethingChanged()
            End If
            ' Only controls whose AccessibleName is "K" get Field_KeyDown.
            If cControl.AccessibleName = "K" Then AddHandler cControl.KeyDown, AddressOf Field_KeyDown
        Next cControl
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' A close started elsewhere, such as the title bar, arrives with SExit False and gets the
        ' save prompt. e.Cancel then keeps the form open after Cancel or when Ok ended False.
        If Not SExit Then Sub_Exit()
        e.Cancel = Not SExit
        If SExit Then Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 4, True, TPayE.Text, True)
    End Sub

    Private Sub SomethingChanged()
        ' Garsarex runs only on the first change until IsChanged is cleared again.
        If Not IsChanged Then
            IsChanged = True
            Garsarex()
        End If
    End Sub

    Private Sub SDate_ValueChanged(sender As Object, e As EventArgs) Handles SDate.ValueChanged
        ' Save is allowed only while Check_For_Quarter is False for the chosen date and NewEdit is
        ' True.
        CmdSave.Enabled = Not Check_For_Quarter(SDate.Value) And NewEdit
        ' This sets IsChanged directly, so a later SomethingChanged will not call Garsarex.
        IsChanged = True
    End Sub

    ''' <summary>
    ''' Each grid row is recomputed by Collect_Numbers with the new Audit state before both totals
    ''' are summed again.
    ''' </summary>
    Private Sub Audit_CheckedChanged(sender As Object, e As EventArgs) Handles Audit.CheckedChanged
        If Not dano Then Exit Sub
        For I = 0 To DG1.RowCount - 1
            Collect_Numbers(DG1, Audit.Checked, 0, I, Not TSaleE2.Checked, Inv_Rec.Check(30), 1)
        Next I
        SumNumbers(1, False)
        SumNumbers(2, False)
    End Sub

    Private Sub TSaleE1_CheckedChanged(sender As Object, e As EventArgs) Handles TSaleE1.CheckedChanged
        If Not dano Then Exit Sub
        SumNumbers(1, False)
        SumNumbers(2, False)
    End Sub

    Private Sub TSaleE2_CheckedChanged(sender As Object, e As EventArgs) Handles TSaleE2.CheckedChanged
        If Not dano Then Exit Sub
        ' Unlike TSaleE1, this handler also resizes the grid, calls Garsarex and recomputes every
        ' row, passing the inverse of TSaleE2.Checked.
        DG_Size(1)
        Garsarex()
        For I = 0 To DG1.RowCount - 1
            Collect_Numbers(DG1, Audit.Checked, 0, I, Not TSaleE2.Checked, Inv_Rec.Check(30), 1)
        Next I
        SumNumbers(1, False)
        SumNumbers(2, False)
    End Sub

    ''' <summary>
    ''' Resolves the supplier code against ACC_A, leaving out NoName rows. DatabaseType 1 compares
    ''' the flag as a bare False and other types as the text 'False'. An empty or unknown code
    ''' clears SName and NumCode.
    ''' </summary>
    Private Sub SCode_TextChanged(sender As Object, e As EventArgs) Handles SCode.TextChanged
        On Error Resume Next
        If SCode.Text <> "" Then
            Dim DS As New DataSet
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = DS.Tables("ACC_A").Rows(0)("UUID").ToString
                ' Setting SName raises SName_TextChanged, which acts only when SCode is empty, so
                ' the two handlers do not loop.
                SName.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
                ' TSale and TPay are taken from the account only when Inv_Rec.Check(6) is set.
                If Inv_Rec.Check(6) Then
                    TSale.Text = DS.Tables("ACC_A").Rows(0)("TSale").ToString
                    TPay.Text = DS.Tables("ACC_A").Rows(0)("TPay").ToString
                End If
                Discount.Text = DS.Tables("ACC_A").Rows(0)("Discount").ToString
                ' KindR and KindE replace SalesMan and CCode only when they are non-empty. Setting
                ' CCode raises the customer lookup.
                If DS.Tables("ACC_A").Rows(0)("KindR").ToString <> "" Then SalesMan.Text = DS.Tables("ACC_A").Rows(0)("KindR").ToString
                If DS.Tables("ACC_A").Rows(0)("KindE").ToString <> "" Then CCode.Text = DS.Tables("ACC_A").Rows(0)("KindE").ToString
                ' SolD is zeroed when the supplier is the account chosen in TPay (CodeD) or
                ' Inv_Rec.Code4.
                If SCode.Text = CodeD Or SCode.Text = Inv_Rec.Code4 Then SolD.Text = 0
            Else
                SName.Text = ""
                NumCode = ""
            End If
            DS.Clear()
        Else
            SName.Text = ""
            NumCode = ""
        End If
        If Inv_Rec.Check(13) Then Ins_To_Flex2()
    End Sub

    Private Sub SName_TextChanged(sender As Object, e As EventArgs) Handles SName.TextChanged
        On Error Resume Next
        ' Reverse lookup by name, run only while no code is entered; with duplicate names the
        ' first row returned wins. Writing SCode raises SCode_TextChanged, which refills SName
        ' from that row.
        If SName.Text <> "" And SCode.Text = "" Then
            Dim DS As New DataSet
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & Replace(SName.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & Replace(SName.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = DS.Tables("ACC_A").Rows(0)("UUID").ToString
                SCode.Text = DS.Tables("ACC_A").Rows(0)("Code").ToString
            Else
                NumCode = ""
            End If
            DS.Clear()
        End If
    End Sub

    Private Sub CCode_TextChanged(sender As Object, e As EventArgs) Handles CCode.TextChanged
        On Error Resume Next
        If CCode.Text <> "" Then
            Dim DS As New DataSet
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode.Text, "'", "''") & "' And [NoName] = False", "ACC_B", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_B", DS)
            End If
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                NCustomer = DS.Tables("ACC_B").Rows(0)("UUID").ToString
                Customer.Text = DS.Tables("ACC_B").Rows(0)("Name").ToString
                ' The customer's RMoney value fills the supplier code only when no supplier has
                ' been resolved yet (NumCode empty).
                If DS.Tables("ACC_B").Rows(0)("RMoney").ToString <> "" And NumCode = "" Then SCode.Text = DS.Tables("ACC_B").Rows(0)("RMoney").ToString
            Else
                Customer.Text = ""
                NCustomer = ""
            End If
            DS.Clear()
        Else
            Customer.Text = ""
            NCustomer = ""
        End If
        If Inv_Rec.Check(13) Then Ins_To_Flex2()
    End Sub

    Private Sub Customer_TextChanged(sender As Object, e As EventArgs) Handles Customer.TextChanged
        On Error Resume Next
        ' Mirror of SName_TextChanged for customers, resolving CCode from the name.
        If Customer.Text <> "" And CCode.Text = "" Then
            Dim DS As New DataSet
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] = '" & Replace(Customer.Text, "'", "''") & "' And [NoName] = False", "ACC_B", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] = '" & Replace(Customer.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_B", DS)
            End If
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                NCustomer = DS.Tables("ACC_B").Rows(0)("UUID").ToString
                CCode.Text = DS.Tables("ACC_B").Rows(0)("Code").ToString
            Else
                NCustomer = ""
            End If
            DS.Clear()
        End If
    End Sub

    Private Sub TPay_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TPay.SelectedIndexChanged
        On Error Resume Next
        If dano Then
            ' Index 0, or text whose leading number is nonzero, copies SolNet into SolD. Indexes 7
            ' to 10 set PayTime to 28, 45, 60 and 90 days; other indexes leave PayTime as it was.
            If TPay.SelectedIndex = 0 Or Val(TPay.Text) <> 0 Then
                SolD.Text = SolNet.Text
            Else
                If TPay.SelectedIndex = 7 Then
                    PayTime.Text = 28
                ElseIf TPay.SelectedIndex = 8 Then
                    PayTime.Text = 45
                ElseIf TPay.SelectedIndex = 9 Then
                    PayTime.Text = 60
                ElseIf TPay.SelectedIndex = 10 Then
                    PayTime.Text = 90
                End If
            End If
        End If
        ' CodeD and NameD are reset on every change and filled only when Val(TPay.Text) matches an
        ' ACC_A code; Val reads leading digits, so "1203 Bank" looks up 1203.
        CodeD = ""
        NameD = ""
        If Val(TPay.Text) <> 0 Then
            Dim DS As New DataSet
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Val(TPay.Text) & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Val(TPay.Text) & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                CodeD = DS.Tables("ACC_A").Rows(0)("Code").ToString
                NameD = DS.Tables("ACC_A").Rows(0)("Name").ToString
            End If
            DS.Clear()
        End If
        ' Zeroing SolD raises SolH_TextChanged, which recomputes the totals while dano is set.
        If SCode.Text = CodeD Or SCode.Text = Inv_Rec.Code4 Then SolD.Text = 0
        If dano And Inv_Rec.Check(13) Then Ins_To_Flex2()
    End Sub

    Private Sub Money_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SMoney.SelectedIndexChanged
        ' MSolM keeps the previous rate before the switch. LSolM is indexed in step with SMoney,
        ' so picking a currency copies its rate into SolM, whose TextChanged then recomputes total
        ' 2.
        MSolM = Val(SolM.Text)
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
    End Sub

    Private Sub SolM_TextChanged(sender As Object, e As EventArgs) Handles SolM.TextChanged
        If dano Then SumNumbers(2, False)
    End Sub

    Private Sub Discount_TextChanged(sender As Object, e As EventArgs) Handles Discount.TextChanged
        ' A positive discount sets SolH to Total times percent over 100, rounded to Users_Digits;
        ' Total 250 with 10 gives 25. A negative one clears SolH with dano off, so no
        ' recalculation runs for that step, then puts the amount in SolOther; -4 on 250 gives 10.
        ' A zero discount changes nothing.
        If Val(Discount.Text) > 0 And dano Then
            SolH.Text = Math.Round(Val(Total.Text) * Val(Discount.Text) / 100, Users_Digits)
        ElseIf Val(Discount.Text) < 0 And dano Then
            dano = False
            SolH.Text = 0
            dano = True
            SolOther.Text = Math.Round(Val(Total.Text) * Math.Abs(Val(Discount.Text)) / 100, Users_Digits)
        End If
    End Sub

    ''' <summary>
    ''' One handler serves SolH, SolOther and SolD, so a change to any of them recomputes both
    ''' totals.
    ''' </summary>
    Private Sub SolH_TextChanged(sender As Object, e As EventArgs) Handles SolH.TextChanged, SolOther.TextChanged, SolD.TextChanged
        If dano Then
            SumNumbers(1, False)
            SumNumbers(2, False)
        End If
    End Sub

    Private Sub ContType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ContType.SelectedIndexChanged
        ' The three contract combo boxes stay index-aligned. A user change after loading also
        ' clears the chosen contract number and CoN, CoD and CoUUID.
        EnNoInvContract.SelectedIndex = ContType.SelectedIndex
        CodeInvContract.SelectedIndex = ContType.SelectedIndex
        If dano Then
            ContractNo.Text = ""
            CoN = 0
            CoD = ""
            CoUUID = ""
        End If
    End Sub

    Private Sub NumInv_KeyDown(sender As Object, e As KeyEventArgs) Handles NumInv.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            ' Enter is turned into Tab so that focus moves to the next field.
            SendKeys.Send("{TAB}")
            Exit Sub
        End If
        ' F4 asks for a document number, searches only within the current NoInv and, if found,
        ' releases the current record through Check_For_Edit before loading the match. The entered
        ' text stays in SFind for the F11 search; if nothing is found the card does not change.
        If e.KeyCode = Keys.F4 And Not OpenHistory Then
            SFind = InputBox(LMessage(151), STitle, SFind, -1, -1)
            If SFind <> "" Then
                Read_To_DataSet("Select [UUID] From [Stock_F] Where [NumInv] = '" & Replace(SFind, "'", "''") & "' And [NoInv] = '" & NoInv & "'", "Stock_F", DS)
                If DS.Tables("Stock_F").Rows.Count > 0 Then
                    Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 4, True, TPayE.Text, True)
                    UUID = DS.Tables("Stock_F").Rows(0)("UUID").ToString
                    DS.Clear()
                    NewEdit = New_Edit(8)
                    Fill_Card(True)
                End If
                DS.Clear()
            End If
        End If
    End Sub

End Class
