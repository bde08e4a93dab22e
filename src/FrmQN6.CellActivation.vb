' Lets the user fill rows of two grids from lookup dialogs, routes keystrokes into in-place cell
' editors, rebuilds DG2's entry rows from the papers listed in DG1, loads the statement header
' from ACC_S, and checks whether the NoInv/NumInv pair is taken. Methods that query choose a
' SqlClient or OleDb path by DatabaseType and fill the shared dataset DS, which is cleared after
' each use so that Rows(0) of a freshly filled table is the row just looked up. Dialogs receive
' their context through shared fields set before ShowDialog. The shared counter i is reused across
' methods. Every method runs under On Error Resume Next.
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic.Compatibility
Imports System.Data

Partial Public Class FrmQN6
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens the account picker and writes the chosen account's code and name, and possibly its
    ''' currency details, into DG2's current row.
    ''' </summary>
    Private Sub Activation_FrmAL1(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_CheckL(1) = True Then

            Dim F As New FrmAL1
            tCode = ttCode
            tName = ttName
            i = F.ShowDialog(Me)
            ' Only a Yes or Ok result goes on; any other dialog result leaves DG2 unchanged.
            If i = MsgBoxResult.Yes Or i = MsgBoxResult.Ok Then
                ' The Row argument is replaced by DG2's current row, so the value passed in is
                ' never used.
                Row = DG2.CurrentRow.Index
                If DatabaseType = True Then
                    ' The account key is the first column of the dialog's current row, joined into
                    ' the SQL text.
                    Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_A] Where [Number] = " & F.DG.Item(0, F.DG.CurrentRow.Index).Value, GSQLConnection)
                    ' Fill appends rows to the named table, so Rows(0) is this account only
                    ' because DS.Clear at the end leaves the table empty for the next call.
                    Adapt.Fill(DS, "ACC_A")
                Else
                    AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Number] = " & F.DG.Item(0, F.DG.CurrentRow.Index).Value, AccessConnection)
                    AAdapt.Fill(DS, "ACC_A")
                End If

                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    ' The NoName text is compared with False through VB's string-to-Boolean
                    ' conversion, so only accounts whose NoName reads as false are written.
                    If DS.Tables("ACC_A").Rows(0)("NoName").ToString = False Then
                        DG2.Item(2, Row).Value = DS.Tables("ACC_A").Rows(0)("Code").ToString
                        DG2.Item(3, Row).Value = DS.Tables("ACC_A").Rows(0)("Name").ToString
                        ' The currency row is looked up only when the account's currency differs
                        ' from the statement's currency. Otherwise the currency and rate columns
                        ' 6 and 7 are emptied.
                        If DS.Tables("ACC_A").Rows(0)("Money").ToString <> SMoney.Text Then
                            If DatabaseType = True Then
                                Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = @Money", GSQLConnection)
                                Adapt.SelectCommand.Parameters.AddWithValue("@Money", DS.Tables("ACC_A").Rows(0)("Money").ToString)
                                Adapt.Fill(DS, "ACC_Y")
                            Else
                                AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = ?", AccessConnection)
                                AAdapt.SelectCommand.Parameters.AddWithValue("@Money", DS.Tables("ACC_A").Rows(0)("Money").ToString)
                                AAdapt.Fill(DS, "ACC_Y")
                            End If
                            If DS.Tables("ACC_Y").Rows.Count > 0 Then
                                DG2.Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0)("Money").ToString
                                DG2.Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0)("SolM").ToString
                                DG2.Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0)("RMoney").ToString
                            End If
                            ' ACC_Y is emptied right after use so a later lookup does not read
                            ' this currency row first.
                            DS.Tables("ACC_Y").Clear()
                        Else
                            DG2.Item(6, Row).Value = "" : DG2.Item(7, Row).Value = ""
                        End If
                    End If
                End If
                DS.Clear()
                ' DG2 totals are recomputed after the row change, even when the lookup found no
                ' account.
                SumNumbers(2, False)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens the paper picker and writes each selected paper into consecutive DG1 rows, starting at
    ''' the current row and inserting a new row between items.
    ''' </summary>
    Private Sub Activation_FrmQL5(ByVal tNumDoc As String, ByVal tName1 As String, ByVal tCustomer As String, ByVal tName2 As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_CheckL(41) = True Then

            Dim F As New FrmQL5
            ' The statement's accounts, names, NoInv and the parameters are copied into shared
            ' fields before the dialog opens, with FoFo set to 2.
            CardG_Code = Code1.Text
            CardG_Name = Name1.Text
            CardG_Mensure = Code2.Text
            CardG_Color = Name2.Text
            tGroup = ""
            tCodeR = tCustomer
            gStr = tNumDoc
            FoFo = 2
            tCode = ""
            tName = tName1
            tMensure = ""
            tColor = tName2
            tNoInv = NoInv.Text
            i = F.ShowDialog(Me)
            If i = MsgBoxResult.Yes Or i = MsgBoxResult.Ok Then
                ' i is reused as the count of selected rows processed so far; it is the same
                ' form-level variable that Ins_To_Flex2 uses.
                i = 0
                Row = DG1.CurrentRow.Index
                Dim Z As DataGridViewRow
                For Each Z In F.DG.SelectedRows
                    If DatabaseType = True Then
                        Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_K] Where [Number] = " & F.DG.Item(0, Z.Index).Value, GSQLConnection)
                        Adapt.Fill(DS, "ACC_K")
                        i = i + 1
                    Else
                        AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_K] Where [Number] = " & F.DG.Item(0, Z.Index).Value, AccessConnection)
                        AAdapt.Fill(DS, "ACC_K")
                        i = i + 1
                    End If

                    If DS.Tables("ACC_K").Rows.Count > 0 Then
                        DG1.Item(0, Row).Value = DS.Tables("ACC_K").Rows(0)("NumDoc").ToString
                        DG1.Item(1, Row).Value = DS.Tables("ACC_K").Rows(0)("Name1").ToString
                        DG1.Item(2, Row).Value = DS.Tables("ACC_K").Rows(0)("Customer").ToString
                        DG1.Item(3, Row).Value = DS.Tables("ACC_K").Rows(0)("Name2").ToString
                        ' The paper amount is converted from its own rate to the statement's rate
                        ' and rounded to Users_Digits, e.g. Amount 100 × SolM 3.75 ÷ statement
                        ' SolM 1 = 375.
                        DG1.Item(4, Row).Value = Math.Round(Val(DS.Tables("ACC_K").Rows(0)("Amount").ToString) * Val(DS.Tables("ACC_K").Rows(0)("SolM").ToString) / Val(SolM.Text), Users_Digits)
                        ' Both dates are parsed with CDate and shown as yyyy/MM/dd.
                        DG1.Item(5, Row).Value = Format(CDate(DS.Tables("ACC_K").Rows(0)("FDate").ToString), "yyyy/MM/dd")
                        DG1.Item(6, Row).Value = Format(CDate(DS.Tables("ACC_K").Rows(0)("TDate").ToString), "yyyy/MM/dd")
                        ' Column 7 is the unpaid remainder in the statement's rate, e.g. (Amount
                        ' 100 − SolPay 40) × 2 ÷ 1 = 120.
                        DG1.Item(7, Row).Value = Math.Round((Val(DS.Tables("ACC_K").Rows(0)("Amount").ToString) - Val(DS.Tables("ACC_K").Rows(0)("SolPay").ToString)) * Val(DS.Tables("ACC_K").Rows(0)("SolM").ToString) / Val(SolM.Text), Users_Digits)
                        DG1.Item(8, Row).Value = DS.Tables("ACC_K").Rows(0)("SPay").ToString
                        ' Column 10 keeps the paper's record Number; Ins_To_Flex2 uses a nonzero
                        ' value there to recognise paper rows.
                        DG1.Item(10, Row).Value = DS.Tables("ACC_K").Rows(0)("Number").ToString
                        DG1.Item(11, Row).Value = DS.Tables("ACC_K").Rows(0)("CCode").ToString
                        DG1.Item(12, Row).Value = DS.Tables("ACC_K").Rows(0)("NCustomer").ToString

                        SumNumbers(1, False)
                        SumNumbers(2, False)

                        ' A row is added only while selected items remain: with three selected,
                        ' rows are inserted after the first and second, none after the third.
                        If i < F.DG.SelectedRows.Count Then
                            Row = Row + 1
                            DG1.Rows.Insert(Row)
                            ' Moving the current cell keeps DG1.CurrentRow on the inserted row in
                            ' the same column.
                            DG1.CurrentCell = DG1.Rows.Item(Row).Cells(DG1.CurrentCell.ColumnIndex)
                        End If
                        ' Lets the grid repaint between items.
                        Application.DoEvents()
                    End If

                    DS.Clear()
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Index 1 edits DG1 through Text1; Index 2 edits DG2 through ACombo2 for columns 4 and 6 and
    ''' through Text2 for the rest. Key code 13 (Enter) and 27 (Escape) open no editor.
    ''' </summary>
    Private Sub pEditGrid(ByVal Index As Integer, ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Index = 1 Then
            ' DG1 columns 4, 5, 6 and 8 open no editor here.
            If Col = 4 Or Col = 5 Or Col = 6 Or Col = 8 Then Exit Sub
            If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then

                ' Code 0 (F2 from the KeyDown handlers) opens the editor holding the cell's value.
                ' Any other key opens it empty and replays that key into it.
                If Asc(KeyCode) = 0 Then
                    Activation_Item(1, 2)
                    Text1.Text = DG1.Item(Col, Row).Value
                    SendKeys.Send("{End}")
                Else
                    Activation_Item(1, 2)
                    Text1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                    SendKeys.Send("{End}")
                End If
            End If
        ElseIf Index = 2 Then

            If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then

                If Asc(KeyCode) = 0 Then
                    If Col = 4 Then
                        ' Column 4's combo list is loaded from the Note values of ACC_X before the
                        ' editor is shown.
                        Read_Text(ACombo2, "ACC_X", "Note")
                        Activation_Item(2, 1)
                        ACombo2.Text = DG2.Item(Col, Row).Value
                    ElseIf Col = 6 Then
                        ' Column 6's combo list is loaded by Read_SMoney.
                        Read_SMoney(ACombo2)
                        Activation_Item(2, 1)
                        ACombo2.Text = DG2.Item(Col, Row).Value
                    Else
                        Activation_Item(2, 2)
                        Text2.Text = DG2.Item(Col, Row).Value
                    End If
                    ' Sending End after the text is set puts the caret after the existing value.
                    SendKeys.Send("{End}")
                Else
                    If Col = 4 Then
                        Read_Text(ACombo2, "ACC_X", "Note")
                        Activation_Item(2, 1)
                        ACombo2.Text = ""
                        ' For the combo columns only the key itself is replayed; no End is sent.
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 6 Then
                        Read_SMoney(ACombo2)
                        Activation_Item(2, 1)
                        ACombo2.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    Else
                        Activation_Item(2, 2)
                        Text2.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                        SendKeys.Send("{End}")
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds DG2: row 0 is always the Code1 line with Total in column 0. When CH is True, the
    ''' paper rows after it are regenerated from DG1.
    ''' </summary>
    Private Sub Ins_To_Flex2(ByVal CH As Boolean)
        On Error Resume Next
        Dim k As Integer, j As Integer
        With DG2
            .Item(0, 0).Value = Val(Total.Text)
            .Item(1, 0).Value = ""
            .Item(2, 0).Value = Code1.Text
            .Item(3, 0).Value = Name1.Text
            .Item(4, 0).Value = "كشف أوراق مالية /" & NoInv.Text & "/ رقم " & NumInv.Text
            .Item(5, 0).Value = ""
            .Item(8, 0).Value = RMoney.Text
            .Item(9, 0).Value = 0
            .Item(10, 0).Value = ""
            .Item(11, 0).Value = ""
            .Item(12, 0).Value = 0
            ' For these two NoInv values, row 1 becomes the matching Code2 line with Total in
            ' column 1, so the two rows balance and no paper rows are generated.
            If NoInv.Text = "تظهير" Or NoInv.Text = "إعادة من التظهير" Then
                .Item(0, 1).Value = ""
                .Item(1, 1).Value = Val(Total.Text)
                .Item(2, 1).Value = Code2.Text
                .Item(3, 1).Value = Name2.Text
                .Item(4, 1).Value = "كشف أوراق مالية /" & NoInv.Text & "/ رقم " & NumInv.Text
                .Item(5, 1).Value = ""
                .Item(8, 1).Value = RMoney.Text
                .Item(9, 1).Value = 0
                .Item(10, 1).Value = ""
                .Item(11, 1).Value = ""
                .Item(12, 1).Value = 0
            End If
            If CH = True And NoInv.Text <> "تظهير" And NoInv.Text <> "إعادة من التظهير" Then
                'Remove Old Rows
                For k = 1 To .RowCount - 1 Step 1
                    If .Item(5, 1).Value <> "" Then
                        .Rows.RemoveAt(1)
                    End If
                Next
                'Add New Rows
                i = 1
                For j = 0 To DG1.RowCount - 1 Step 1
                    ' Only DG1 rows with a nonzero record Number qualify, e.g. column 10 values
                    ' 15, 0, 22 produce DG2 rows 1 and 2.
                    If Val(DG1.Item(10, j).Value) <> 0 Then
                        .Rows.Insert(i)
                        .Item(0, i).Value = ""
                        .Item(1, i).Value = Val(DG1.Item(7, j).Value)
                        .Item(2, i).Value = Code2.Text
                        .Item(3, i).Value = Name2.Text
                        ' The description uses the customer in column 2 when set, else the name in
                        ' column 1.
                        If DG1.Item(2, j).Value = "" Then
                            .Item(4, i).Value = NoInv.Text & " ورقة مالية رقم " & DG1.Item(0, j).Value & " - " & DG1.Item(1, j).Value
                        Else
                            .Item(4, i).Value = NoInv.Text & " ورقة مالية رقم " & DG1.Item(0, j).Value & " - " & DG1.Item(2, j).Value
                        End If
                        .Item(5, i).Value = DG1.Item(0, j).Value
                        .Item(6, i).Value = ""
                        .Item(7, i).Value = ""
                        .Item(8, i).Value = RMoney.Text
                        ' Columns 9 to 12 carry the paper's record Number, CCode, customer and
                        ' NCustomer from DG1.
                        .Item(9, i).Value = DG1.Item(10, j).Value
                        .Item(10, i).Value = DG1.Item(11, j).Value
                        .Item(11, i).Value = DG1.Item(2, j).Value
                        .Item(12, i).Value = DG1.Item(12, j).Value
                        i += 1
                    End If
                Next
            End If
        End With
    End Sub
    ''' <summary>
    ''' Resets the header and loads ACC_S record NumRec. MR True also resets accounts, currency and
    ''' rate to the user's defaults.
    ''' </summary>
    Private Sub Fill_Card(ByVal MR As Boolean)
        On Error Resume Next

        SP.Checked = False

        Note.Text = ""
        ' dano stays False while the fields are being filled and becomes True only after Garsarex.
        dano = False
        SDate.Value = Now.Date
        Audit.Checked = False
        Send = False
        NumB = 0
        NumInv.Text = ""
        NumQ = 0
        If MR = True Then
            SolM.Text = Users_SolM
            ' NoInv is set before the query so the new-record branch numbers by it; with MR False,
            ' NoInv keeps its current text.
            NoInv.Text = tNoInv
            NumCode1 = 0
            Code1.Text = ""
            Name1.Text = ""
            NumCode2 = 0
            Code2.Text = ""
            Name2.Text = ""
            SMoney.Text = Users_Money
            RMoney.Text = Users_RmzMoney
        End If
        If DatabaseType = True Then
            Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_S] Where [Number] = " & NumRec, GSQLConnection)
            Adapt.Fill(DS, "ACC_S")
            Adapt.Dispose()
        Else
            AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_S] Where [Number] = " & NumRec, AccessConnection)
            AAdapt.Fill(DS, "ACC_S")
            AAdapt.Dispose()
        End If

        If DS.Tables("ACC_S").Rows.Count > 0 Then
            ' Values are converted implicitly from their text; SP, Audit and Send rely on VB's
            ' string-to-Boolean conversion.
            NumB = DS.Tables("ACC_S").Rows(0)("NumB").ToString
            NumQ = DS.Tables("ACC_S").Rows(0)("NumRec").ToString
            NumInv.Text = DS.Tables("ACC_S").Rows(0)("NumInv").ToString
            NoInv.Text = DS.Tables("ACC_S").Rows(0)("NoInv").ToString
            SDate.Value = CDate(DS.Tables("ACC_S").Rows(0)("Date").ToString)
            NumCode1 = DS.Tables("ACC_S").Rows(0)("NumCode1").ToString
            Name1.Text = DS.Tables("ACC_S").Rows(0)("Name1").ToString
            Code1.Text = DS.Tables("ACC_S").Rows(0)("Code1").ToString
            NumCode2 = DS.Tables("ACC_S").Rows(0)("NumCode2").ToString
            Name2.Text = DS.Tables("ACC_S").Rows(0)("Name2").ToString
            Code2.Text = DS.Tables("ACC_S").Rows(0)("Code2").ToString
            SMoney.Text = DS.Tables("ACC_S").Rows(0)("Money").ToString
            RMoney.Text = DS.Tables("ACC_S").Rows(0)("RMoney").ToString
            SolM.Text = DS.Tables("ACC_S").Rows(0)("SolM").ToString
            ' LRMoney and LSolM keep copies of the saved currency symbol and rate beside the
            ' editable fields.
            LRMoney.Text = DS.Tables("ACC_S").Rows(0)("RMoney").ToString
            LSolM.Text = DS.Tables("ACC_S").Rows(0)("SolM").ToString
            Note.Text = DS.Tables("ACC_S").Rows(0)("Note").ToString

            SP.Checked = DS.Tables("ACC_S").Rows(0)("SP").ToString

            Audit.Checked = DS.Tables("ACC_S").Rows(0)("Audit").ToString
            Send = DS.Tables("ACC_S").Rows(0)("Send").ToString
            Me.Text = "كشف حركة الأوراق المالية / " & DS.Tables("ACC_S").Rows(0)("UserName").ToString & " - " & DS.Tables("ACC_S").Rows(0)("NumB").ToString
        Else
            ' With no saved record, Read_NumB_ACC_S is given NoInv and NumB, and NumB is then
            ' shown in the title and copied to NumInv when Users_Check(4) is True.
            Read_NumB_ACC_S(NoInv.Text, NumB)
            If Users_Check(4) = True Then NumInv.Text = NumB
            Me.Text = "كشف حركة الأوراق المالية / " & Users_UserName & " - جديد - " & NumB
        End If
        ' DS is emptied before Garsarex and the grid refresh run.
        DS.Clear()
        Garsarex()
        dano = True
        ' Grids are refreshed and summed whenever MR is True; with MR False only when
        ' Users_Check(24) is False.
        If MR = True Then
            Ref(1)
            Ref(2)
            SumNumbers(1, False)
            SumNumbers(2, False)
        Else
            If Users_Check(24) = False Then
                Ref(1)
                Ref(2)
                SumNumbers(1, False)
                SumNumbers(2, False)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Sets Ok True when no ACC_S row has this NoInv and NumInv, or when the first match is NumRec
    ''' itself; Ok is False when the pair belongs to another record.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next
        If DatabaseType = True Then
            GSQLCmd.CommandText = "Select [Number] from [ACC_S] Where [NoInv] = @NoInv And [NumInv] = @NumInv"
            ' The shared command's parameters are cleared before and after so no other query
            ' inherits them.
            GSQLCmd.Parameters.Clear()
            GSQLCmd.Parameters.AddWithValue("@NoInv", NoInv.Text)
            GSQLCmd.Parameters.AddWithValue("@NumInv", NumInv.Text)
            GDR = GSQLCmd.ExecuteReader
            ' Only the first matching row is read.
            GDR.Read()
            If GDR.HasRows = False Then
                Ok = True
            Else
                If GDR.Item("Number") = NumRec Then
                    Ok = True
                ElseIf GDR.Item("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            GDR.Close()
            GSQLCmd.Parameters.Clear()
        Else
            ' OleDb binds ? markers by position, so the parameters must be added NoInv first, then
            ' NumInv.
            AccessCmd.CommandText = "Select [Number] from [ACC_S] Where [NoInv] = ? And [NumInv] = ?"
            AccessCmd.Parameters.Clear()
            AccessCmd.Parameters.AddWithValue("@NoInv", NoInv.Text)
            AccessCmd.Parameters.AddWithValue("@NumInv", NumInv.Text)
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            If AccessDR.HasRows = False Then
                Ok = True
            Else
                If AccessDR.Item("Number") = NumRec Then
                    Ok = True
                ElseIf AccessDR.Item("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            AccessDR.Close()
            AccessCmd.Parameters.Clear()
        End If
    End Sub
End Class
