' Opens a lookup dialog for a line in the DG grid and copies the record the user picks back into
' that line. The dialog is chosen by the numeric document code in column 5. The picked record is
' read from Stock_F, Stock_L or ACC_K into the shared dataset DS, written into the row by
' Read_From_Invoices_Documents, and then SumNumbers and SomethingChanged run. pEditGrid starts
' in-place editing of a cell. Fill_Card resets the form and loads the record keyed by UUID, or
' numbers a new one. Is_Older sets Ok from whether another ACC_D row already holds the typed
' receipt number.
Imports System.Data.Common
Imports MySql.Data.MySqlClient

Partial Public Class FrmQNE3
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' The Row argument is not used as passed: it is replaced by the grid's current row. The ElseIf
    ''' chain picks one dialog from the code in column 5. Codes 1 or 3 with right 61 open FrmSLE11,
    ''' and 0 or 2 with right 51 open FrmSLE12. Codes 4–6 with right 71 open FrmSLE13, 23–26 and
    ''' 33–37 (both right 121) open FrmSLE61 and FrmSLE70, and 51–52 with Users_EmpChk(81) open
    ''' FrmSLE80. Any other code opens nothing.
    ''' </summary>
    Private Sub Activation_FrmSL1(SNumInv As String, Row As Integer)
        ' With this in place, a failing statement does not leave the procedure; execution goes on
        ' to the next statement.
        On Error Resume Next

        ' Nothing opens when the row's first cell is blank or the form is showing history data.
        If (DG(0, DG.CurrentRow.Index).Value = "") Or OpenHistory Then Exit Sub

        Row = DG.CurrentRow.Index
        gStr = SNumInv
        tCode = SCode.Text
        tName = SName.Text
        tGroup = CCode.Text
        tCodeR = Customer.Text
        ' The t-prefixed variables are filled before any dialog is shown, and the row number and
        ' document code are taken from columns 7 and 5.
        tNoInv = CStr(DG(7, Row).Value)
        ' Val gives 0 for empty or non-numeric text, so a blank code takes the 0-or-2 branch
        ' below.
        tCodeInv = Val(DG(5, Row).Value)

        ' Example: code 3 with right 61 opens FrmSLE11. If the user lacks right 61, code 3 fails
        ' every later test, so no dialog opens.
        If (Val(DG(5, Row).Value) = 1 Or Val(DG(5, Row).Value) = 3) And Users_CheckL(61) Then
            Dim X As New FrmSLE11

            X.Tag = DG(9, Row).Value.ToString
            If X.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' The query matches both the UUID in the dialog's selected grid row and the item
                ' code in SCode. Single quotes are doubled so the text stays inside the SQL
                ' literals.
                Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(Convert.ToString(X.DG(0, X.DG.CurrentRow.Index).Value), "'", "''") & "' And [Code] = '" & Replace(SCode.Text, "'", "''") & "'", "Stock_F", DS)

                Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 1)

                ' An empty LastDataBase clears column 9. Otherwise GeneralConnection is called
                ' with DataName before the chosen name is stored.
                If X.LastDataBase.Text = "" Then
                    DG(9, Row).Value = ""
                Else
                    GeneralConnection(DataName, False)
                    DG(9, Row).Value = X.LastDataBase.Text
                End If
                ' Totals are recomputed only after the row has been filled, so they include the
                ' new values. SomethingChanged then flags the edit.
                SumNumbers()

                SomethingChanged()
            End If
        ElseIf (Val(DG(5, Row).Value) = 0 Or Val(DG(5, Row).Value) = 2) And Users_CheckL(51) Then
            Dim X As New FrmSLE12

            X.Tag = DG(9, Row).Value.ToString
            If X.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(Convert.ToString(X.DG(0, X.DG.CurrentRow.Index).Value), "'", "''") & "' And [Code] = '" & Replace(SCode.Text, "'", "''") & "'", "Stock_F", DS)

                Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 1)

                If X.LastDataBase.Text = "" Then
                    DG(9, Row).Value = ""
                Else
                    GeneralConnection(DataName, False)
                    DG(9, Row).Value = X.LastDataBase.Text
                End If
                SumNumbers()

                SomethingChanged()
            End If
        ElseIf Val(DG(5, Row).Value) >= 4 And Val(DG(5, Row).Value) <= 6 And Users_CheckL(71) Then
            Dim X As New FrmSLE13

            X.Tag = DG(9, Row).Value.ToString
            If X.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(Convert.ToString(X.DG(0, X.DG.CurrentRow.Index).Value), "'", "''") & "' And [Code] = '" & Replace(SCode.Text, "'", "''") & "'", "Stock_F", DS)

                Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 1)

                If X.LastDataBase.Text = "" Then
                    DG(9, Row).Value = ""
                Else
                    GeneralConnection(DataName, False)
                    DG(9, Row).Value = X.LastDataBase.Text
                End If
                SumNumbers()

                SomethingChanged()
            End If
        ElseIf Val(DG(5, Row).Value) >= 23 And Val(DG(5, Row).Value) <= 26 And Users_CheckL(121) Then
            Dim X As New FrmSLE61

            X.Tag = DG(9, Row).Value.ToString
            If X.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(Convert.ToString(X.DG(0, X.DG.CurrentRow.Index).Value), "'", "''") & "' And [Code] = '" & Replace(SCode.Text, "'", "''") & "'", "Stock_F", DS)

                Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 1)

                If X.LastDataBase.Text = "" Then
                    DG(9, Row).Value = ""
                Else
                    GeneralConnection(DataName, False)
                    DG(9, Row).Value = X.LastDataBase.Text
                End If
                SumNumbers()

                SomethingChanged()
            End If
        ElseIf Val(DG(5, Row).Value) >= 33 And Val(DG(5, Row).Value) <= 37 And Users_CheckL(121) Then
            Dim X As New FrmSLE70

            X.Tag = DG(9, Row).Value.ToString
            If X.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(Convert.ToString(X.DG(0, X.DG.CurrentRow.Index).Value), "'", "''") & "' And [Code] = '" & Replace(SCode.Text, "'", "''") & "'", "Stock_F", DS)

                Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 1)

                If X.LastDataBase.Text = "" Then
                    DG(9, Row).Value = ""
                Else
                    GeneralConnection(DataName, False)
                    DG(9, Row).Value = X.LastDataBase.Text
                End If
                SumNumbers()

                SomethingChanged()
            End If
        ElseIf Val(DG(5, Row).Value) >= 51 And Val(DG(5, Row).Value) <= 52 And Users_EmpChk(81) Then

            Dim X As New FrmSLE80

            ' For this branch the code is rebased to start at zero: 51 becomes 0 and 52 becomes 1.
            ' The record is then read from Stock_L instead of Stock_F.
            tCodeInv = Val(DG(5, Row).Value) - 51
            X.Tag = DG(9, Row).Value.ToString
            If X.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                Read_To_DataSet("SELECT * FROM [Stock_L] Where [UUID] = '" & Replace(Convert.ToString(X.DG(0, X.DG.CurrentRow.Index).Value), "'", "''") & "' And [Code] = '" & Replace(SCode.Text, "'", "''") & "'", "Stock_L", DS)

                Read_From_Invoices_Documents(DG, Row, DS, "Stock_L", Val(SolM.Text), 0, 1)

                If X.LastDataBase.Text = "" Then
                    DG(9, Row).Value = ""
                Else
                    GeneralConnection(DataName, False)
                    DG(9, Row).Value = X.LastDataBase.Text
                End If
                SumNumbers()

                SomethingChanged()
            End If
        End If

        ' Runs whether or not a dialog was confirmed. It empties every table in DS, so the next
        ' Read_To_DataSet starts from nothing.
        DS.Clear()
    End Sub

    ''' <summary>
    ''' Opens FrmQLE5 only under right 41, without checking the code range. The code is rebased by
    ''' 44, so 45 becomes 1. tCode and tName are blanked, while the item code and name go into
    ''' tMensure and tColor, and FoFo is set to 1. The picked ACC_K record is matched on Code2
    ''' instead of Code.
    ''' </summary>
    Private Sub Activation_FrmQL5(SNumDoc As String, Row As Integer)
        On Error Resume Next
        If (DG(0, DG.CurrentRow.Index).Value = "") Or OpenHistory Then Exit Sub

        If Users_CheckL(41) Then
            Dim X As New FrmQLE5

            Row = DG.CurrentRow.Index
            gStr = SNumDoc
            tCode = ""
            tName = ""
            tMensure = SCode.Text
            tColor = SName.Text
            tGroup = CCode.Text
            tCodeR = Customer.Text
            tNoInv = CStr(DG(7, Row).Value)
            tCodeInv = Val(DG(5, Row).Value) - 44
            FoFo = 1

            X.Tag = DG(9, Row).Value.ToString
            If X.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                Read_To_DataSet("SELECT * FROM [ACC_K] Where [UUID] = '" & Replace(Convert.ToString(X.DG(0, X.DG.CurrentRow.Index).Value), "'", "''") & "' And [Code2] = '" & Replace(SCode.Text, "'", "''") & "'", "ACC_K", DS)

                Read_From_Invoices_Documents(DG, Row, DS, "ACC_K", Val(SolM.Text), 0, 1)

                If X.LastDataBase.Text = "" Then
                    DG(9, Row).Value = ""
                Else
                    GeneralConnection(DataName, False)
                    DG(9, Row).Value = X.LastDataBase.Text
                End If
                SumNumbers()

                SomethingChanged()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Column 2 is never edited, and Enter (13) and Escape (27) start no edit. Column 0 edits
    ''' through ACombo1 filled by Read_SNoInv, and column 4 through ACombo1 filled from the Note
    ''' field of ACC_X. Every other column uses the text box Text1. Activation_Item is called with 1
    ''' before the combo is used and with 2 before Text1.
    ''' </summary>
    Private Sub pEditGrid(KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next

        If Col = 2 Then Exit Sub
        If Asc(KeyCode) = 13 Or Asc(KeyCode) = 27 Then Exit Sub
        ' Code 0 (F2 from DG_KeyDown) opens the editor holding the cell's current value. Any other key
        ' opens it empty and sends the key on, so typing replaces the cell.
        If Asc(KeyCode) = 0 Then
            If Col = 0 Then
                Read_SNoInv(ACombo1, ArNoInv, LCodeInv, 3)
                Activation_Item(1)
                ACombo1.Text = DG(Col, Row).Value
            ElseIf Col = 4 Then
                Read_Text(ACombo1, "ACC_X", "Note")
                Activation_Item(1)
                ACombo1.Text = DG(Col, Row).Value
            Else

                Activation_Item(2)
                Text1.Text = DG(Col, Row).Value
            End If
            ' Sending End puts the caret after the existing text, so further typing adds to the
            ' old value instead of selecting over it.
            SendKeys.Send("{End}")
        Else
            If Col = 0 Then
                Read_SNoInv(ACombo1, ArNoInv, LCodeInv, 3)
                Activation_Item(1)
                ACombo1.Text = ""
                ' The key that started the edit is replayed into the now-empty combo through
                ' Key_Text, so the first character typed is kept.
                SendKeys.Send(Key_Text(KeyCode))

            ElseIf Col = 4 Then
                Read_Text(ACombo1, "ACC_X", "Note")
                Activation_Item(1)
                ACombo1.Text = ""
                SendKeys.Send(Key_Text(KeyCode))
            Else

                Activation_Item(2)
                Text1.Text = ""
                SendKeys.Send(Key_Text(KeyCode))
                ' Only the text-box path sends End after the replayed key.
                SendKeys.Send("{End}")
            End If

        End If


    End Sub


    ''' <summary>
    ''' MR True also resets the header fields: cash box, money, item, customer and equation code.
    ''' Every call resets the detail fields and then loads the stored record if one exists. Loading
    ''' ends with IsChanged False, so filling the form does not count as a user edit.
    ''' </summary>
    Private Sub Fill_Card(MR As Boolean)
        On Error Resume Next
        If MR Then
            ND = ""

            CodeD.Text = ""
            ' Users_CPOSBox takes precedence. Cash_Rec.Code1 is used only when it is empty.
            If Users_CPOSBox = "" Then
                CodeD.Text = Cash_Rec.Code1
            Else
                CodeD.Text = Users_CPOSBox
            End If
            SMoney.Text = Cash_Rec.Money

            NumCodeD = 0
            NumCode = ""

            SCode.Text = ""
            SName.Text = ""
            NCustomer = ""
            CCode.Text = ""
            Customer.Text = ""

            CCode.Text = Cash_Rec.CCode
            NameD.Text = Users_PartName

            NameH.Text = ""
            NameH.Text = ""
            CodeH.Text = Users_CEquation
        End If

        dano = False
        D_Date.Value = Now.Date
        LCode = ""
        NoInv = Cash_Rec.Shortcut1
        D_Money.Text = ""
        D_SolM.SelectedIndex = 0
        D_CodeB.Text = ""
        Note.Text = ""
        Send.Checked = Cash_Rec.Check(0)
        Amount.Text = 0
        RMoney.Text = ""
        SNumRec.Text = ""
        SDate.Value = Now.Date
        NumB.Text = ""
        NumRec = 0
        SP.Checked = Users_Check(19)
        Audit.Checked = False


        SPaid.Text = 0
        Advance.Text = 0
        Discount.Text = 0

        ' Outside history mode, rows are fetched by this form's UUID: Stock_D.NumInv holds the
        ' UUID and CodeA is 'AA'. In history mode the history tables are read unfiltered, and only
        ' their first rows are used below.
        If Not OpenHistory Then
            Read_To_DataSet("SELECT * FROM ACC_D_E Where UUID = '" & Replace(Convert.ToString(UUID), "'", "''") & "'", "ACC_D_E", DS)

            Read_To_DataSet("SELECT * FROM Stock_D Where [NumInv] = '" & Replace(Convert.ToString(UUID), "'", "''") & "' And [CodeA] = 'AA'", "Stock_D", DS)
        Else
            Read_To_His_DataSet("SELECT * FROM ACC_D_E", "ACC_D_E", DS)
            Read_To_His_DataSet("SELECT * FROM Stock_D Where [CodeA] = 'AA'", "Stock_D", DS)
        End If

        ' A row in ACC_D_E means an existing record, so every field is taken from its first row.
        ' If Stock_D came back empty, reading row 0 fails and execution moves on, leaving the D_
        ' fields at their reset values.
        If DS.Tables("ACC_D_E").Rows.Count > 0 Then
            NoInv = DS.Tables("ACC_D_E").Rows(0).Item("NoInv").ToString
            CodeInv = DS.Tables("ACC_D_E").Rows(0).Item("Code").ToString
            NumRec = DS.Tables("ACC_D_E").Rows(0).Item("Number").ToString
            NumB.Text = DS.Tables("ACC_D_E").Rows(0).Item("NumB").ToString
            SNumRec.Text = DS.Tables("ACC_D_E").Rows(0).Item("NumRec").ToString
            SDate.Value = DS.Tables("ACC_D_E").Rows(0).Item("Date").ToString
            SMoney.Text = DS.Tables("ACC_D_E").Rows(0).Item("Money").ToString
            SolM.Text = DS.Tables("ACC_D_E").Rows(0).Item("SolM").ToString
            LSolM.Text = DS.Tables("ACC_D_E").Rows(0).Item("SolM").ToString
            Notes.Text = DS.Tables("ACC_D_E").Rows(0).Item("Note").ToString
            Note.Text = DS.Tables("ACC_D_E").Rows(0).Item("E_Note").ToString
            ' Amount is the sum of the debit and credit columns. For example, Maden 0 and Daen 150
            ' give 150.
            Amount.Text = Val(DS.Tables("ACC_D_E").Rows(0).Item("Maden").ToString) + Val(DS.Tables("ACC_D_E").Rows(0).Item("Daen").ToString)
            SP.Checked = DS.Tables("ACC_D_E").Rows(0).Item("SP").ToString
            Audit.Checked = DS.Tables("ACC_D_E").Rows(0).Item("Audit").ToString
            Send.Checked = DS.Tables("ACC_D_E").Rows(0).Item("Send").ToString

            D_SolM.SelectedIndex = DS.Tables("Stock_D").Rows(0).Item("SolM").ToString
            D_CodeB.Text = DS.Tables("Stock_D").Rows(0).Item("CodeB").ToString
            D_Date.Value = DS.Tables("Stock_D").Rows(0).Item("Date").ToString
            D_Money.Text = DS.Tables("Stock_D").Rows(0).Item("Money").ToString

            CodeD.Text = DS.Tables("ACC_D_E").Rows(0).Item("CodeD").ToString
            NameD.Text = DS.Tables("ACC_D_E").Rows(0).Item("NameD").ToString
            NumCodeD = DS.Tables("ACC_D_E").Rows(0).Item("NumCodeD").ToString

            SCode.Text = DS.Tables("ACC_D_E").Rows(0).Item("E_Code").ToString
            SName.Text = DS.Tables("ACC_D_E").Rows(0).Item("Name").ToString
            CCode.Text = DS.Tables("ACC_D_E").Rows(0).Item("CCode").ToString
            Customer.Text = DS.Tables("ACC_D_E").Rows(0).Item("Customer").ToString
            RMoney.Text = DS.Tables("ACC_D_E").Rows(0).Item("E_RMoney").ToString
            ' The title is built as Shortcut2 / last user - last change date formatted with
            ' R_Date.
            Text = Cash_Rec.Shortcut2 & " / " & DS.Tables("ACC_D_E").Rows(0).Item("UserName").ToString & " - " & Format(CDate(DS.Tables("ACC_D_E").Rows(0).Item("LastDate").ToString), R_Date)
        Else
            ' With no stored record, Read_NumB_ACC_D works out the numbering for a new one, and i
            ' is then shown in NumB.
            Read_NumB_ACC_D(CodeInv, NoInv, Cash_Rec.NumInv, Cash_Rec.SInvQty, i, NumCodeD, SNumRec.Text)
            NumB.Text = i
            Text = Cash_Rec.Shortcut2 & " / " & Users_UserName & " - " & LCommand(2)
        End If

        ' Check_For_Edit receives the current NewEdit along with the record number, date, tag,
        ' send flag and cash box name. Its result replaces NewEdit.
        NewEdit = Check_For_Edit("ACC_D", NumRec, NewEdit, True, SDate.Value, Me.Tag, 1, Send.Checked, NameD.Text, True)

        dano = True
        DS.Clear()

        ' Ref runs before IsChanged is cleared, so any change it causes is discarded. Majed runs
        ' last.
        Ref()
        IsChanged = False
        Majed()
    End Sub

    ''' <summary>
    ''' Ok reports whether the typed receipt number is free for this record. When Cash_Rec.NumInv is
    ''' empty, the search is limited by the numeric CodeInv, unquoted; otherwise it is limited by
    ''' NoInv.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next


        If Cash_Rec.NumInv = "" Then
            Read_To_DataSet("Select [Number] From [ACC_D] Where [Code] = " & CodeInv & " And [NumRec] = '" & Replace(SNumRec.Text, "'", "''") & "'", "ACC_D", DS)
        Else
            Read_To_DataSet("Select [Number] From [ACC_D] Where [NoInv] = '" & Replace(Convert.ToString(NoInv), "'", "''") & "' And [NumRec] = '" & Replace(SNumRec.Text, "'", "''") & "'", "ACC_D", DS)
        End If

        ' No match, or a match whose Number equals NumRec (the record itself), gives True.
        ' Example: NumRec 12 and a found Number 15 give False.
        If DS.Tables("ACC_D").Rows.Count = 0 Then
            Ok = True
        ElseIf DS.Tables("ACC_D").Rows(0).Item("Number").ToString = NumRec Then
            Ok = True
        ElseIf Not DS.Tables("ACC_D").Rows(0).Item("Number").ToString = NumRec Then
            Ok = False
        End If

        ' Only the ACC_D table is emptied; other tables in DS are left as they are.
        DS.Tables("ACC_D").Clear()
    End Sub

End Class
