' Looks up typed cell text in the database and fills two editable grids on the form with the
' matching record. Activation_Item places a floating TextBox or ComboBox over the current cell,
' sets bDoNotEdit and records LastRow and LastCol. PSetCellValue later reads that editor and
' either stores a number directly or passes the text to Check_Wafa. Check_Wafa queries ACC_K,
' ACC_A or ACC_Y through SQL Server or OleDb, as DatabaseType selects, into the shared DataSet DS,
' copies the first row into the grid and then calls SumNumbers. Each lookup clears DS again before
' the next one.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Partial Public Class FrmQN6
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Index picks the grid: 1 is DG1 and uses ACC_K, 2 is DG2 and uses ACC_A and ACC_Y. Col and
    ''' Row give the target cell. Only the first matching row is used, so duplicate keys resolve to
    ''' whichever row the database returns first. An empty TextValue never queries and falls through
    ''' to a plain store in the final Else.
    ''' </summary>
    Private Sub Check_Wafa(ByVal Index As Integer, ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        ' Any failing statement, such as CDate on an empty date or a missing column, is skipped
        ' and the next statement runs, so a row can end up only partly filled.
        On Error Resume Next
        If Index = 1 Then
            With DG1
                ' Column 0 is always searched by NumDoc, even when the row already holds a
                ' document. Columns 1 to 3 are searched only while column 0 of the row is still
                ' empty.
                If Col = 0 And TextValue <> "" Then
                    If DatabaseType Then
                        ' Both branches run the same parameterised query and fill the same DS
                        ' table name, so the code after them does not depend on which database is
                        ' in use.
                        Adapt = New SqlDataAdapter("SELECT * FROM [ACC_K] Where [NumDoc] = @Value", GSQLConnection)
                        Adapt.SelectCommand.Parameters.AddWithValue("@Value", TextValue)
                        Adapt.Fill(DS, "ACC_K")
                    Else
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_K] Where [NumDoc] = ?", AccessConnection)
                        AAdapt.SelectCommand.Parameters.AddWithValue("?", TextValue)
                        AAdapt.Fill(DS, "ACC_K")
                    End If
                    ' Fill appends to any rows already in DS, so this test and Rows(0) rely on DS
                    ' having been cleared after the previous lookup.
                    If DS.Tables("ACC_K").Rows.Count > 0 Then
                        .Item(0, Row).Value = DS.Tables("ACC_K").Rows(0).Item("NumDoc").ToString
                        .Item(1, Row).Value = DS.Tables("ACC_K").Rows(0).Item("Name1").ToString
                        .Item(2, Row).Value = DS.Tables("ACC_K").Rows(0).Item("Customer").ToString
                        .Item(3, Row).Value = DS.Tables("ACC_K").Rows(0).Item("Name2").ToString
                        ' Converts the record's Amount into the form's rate: Amount × record SolM
                        ' ÷ SolM.Text, rounded to Users_Digits places. For example, 1000 × 3.75 ÷
                        ' 1 gives 3750.
                        .Item(4, Row).Value = Math.Round(Val(DS.Tables("ACC_K").Rows(0).Item("Amount").ToString) * Val(DS.Tables("ACC_K").Rows(0).Item("SolM").ToString) / Val(SolM.Text), Users_Digits)
                        ' CDate parses the stored text, and Format rewrites it as yyyy/MM/dd
                        ' whatever the stored layout was.
                        .Item(5, Row).Value = Format(CDate(DS.Tables("ACC_K").Rows(0).Item("FDate").ToString), "yyyy/MM/dd")
                        .Item(6, Row).Value = Format(CDate(DS.Tables("ACC_K").Rows(0).Item("TDate").ToString), "yyyy/MM/dd")
                        ' Remaining amount: (Amount − SolPay) × record SolM ÷ SolM.Text. For
                        ' example, (1000 − 400) × 2 ÷ 1 gives 1200.
                        .Item(7, Row).Value = Math.Round((Val(DS.Tables("ACC_K").Rows(0).Item("Amount").ToString) - Val(DS.Tables("ACC_K").Rows(0).Item("SolPay").ToString)) * Val(DS.Tables("ACC_K").Rows(0).Item("SolM").ToString) / Val(SolM.Text), Users_Digits)
                        .Item(8, Row).Value = DS.Tables("ACC_K").Rows(0).Item("SPay").ToString
                        ' Column 9 is skipped, so whatever the user typed there stays in place
                        ' when the row is filled from a record.
                        .Item(10, Row).Value = DS.Tables("ACC_K").Rows(0).Item("Number").ToString
                        .Item(11, Row).Value = DS.Tables("ACC_K").Rows(0).Item("CCode").ToString
                        .Item(12, Row).Value = DS.Tables("ACC_K").Rows(0).Item("NCustomer").ToString
                        ' Both totals are recalculated because the filled row changes the amounts
                        ' in columns 4 and 7.
                        SumNumbers(1, False)
                        SumNumbers(2, False)
                    Else
                        ' Clearing before Activation_FrmQL5 means that method starts with an empty
                        ' DS. The typed text is passed in the argument slot that matches the
                        ' searched column.
                        DS.Clear()
                        Activation_FrmQL5(TextValue, "", "", "", Row)
                    End If
                    ' Runs after both outcomes, so the next lookup starts from an empty ACC_K
                    ' table.
                    DS.Clear()
                Else
                    ' Name1 lookup. It fills the whole row in the same way as the NumDoc lookup
                    ' and differs only in the WHERE column and the argument slot used when nothing
                    ' matches.
                    If Col = 1 And TextValue <> "" And .Item(0, Row).Value = "" Then
                        If DatabaseType Then
                            Adapt = New SqlDataAdapter("SELECT * FROM [ACC_K] Where [Name1] = @Value", GSQLConnection)
                            Adapt.SelectCommand.Parameters.AddWithValue("@Value", TextValue)
                            Adapt.Fill(DS, "ACC_K")
                        Else
                            AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_K] Where [Name1] = ?", AccessConnection)
                            AAdapt.SelectCommand.Parameters.AddWithValue("?", TextValue)
                            AAdapt.Fill(DS, "ACC_K")
                        End If
                        If DS.Tables("ACC_K").Rows.Count > 0 Then
                            .Item(0, Row).Value = DS.Tables("ACC_K").Rows(0).Item("NumDoc").ToString
                            .Item(1, Row).Value = DS.Tables("ACC_K").Rows(0).Item("Name1").ToString
                            .Item(2, Row).Value = DS.Tables("ACC_K").Rows(0).Item("Customer").ToString
                            .Item(3, Row).Value = DS.Tables("ACC_K").Rows(0).Item("Name2").ToString
                            .Item(4, Row).Value = Math.Round(Val(DS.Tables("ACC_K").Rows(0).Item("Amount").ToString) * Val(DS.Tables("ACC_K").Rows(0).Item("SolM").ToString) / Val(SolM.Text), Users_Digits)
                            .Item(5, Row).Value = Format(CDate(DS.Tables("ACC_K").Rows(0).Item("FDate").ToString), "yyyy/MM/dd")
                            .Item(6, Row).Value = Format(CDate(DS.Tables("ACC_K").Rows(0).Item("TDate").ToString), "yyyy/MM/dd")
                            .Item(7, Row).Value = Math.Round((Val(DS.Tables("ACC_K").Rows(0).Item("Amount").ToString) - Val(DS.Tables("ACC_K").Rows(0).Item("SolPay").ToString)) * Val(DS.Tables("ACC_K").Rows(0).Item("SolM").ToString) / Val(SolM.Text), Users_Digits)
                            .Item(8, Row).Value = DS.Tables("ACC_K").Rows(0).Item("SPay").ToString
                            .Item(10, Row).Value = DS.Tables("ACC_K").Rows(0).Item("Number").ToString
                            .Item(11, Row).Value = DS.Tables("ACC_K").Rows(0).Item("CCode").ToString
                            .Item(12, Row).Value = DS.Tables("ACC_K").Rows(0).Item("NCustomer").ToString
                            SumNumbers(1, False)
                            SumNumbers(2, False)
                        Else
                            DS.Clear()
                            Activation_FrmQL5("", TextValue, "", "", Row)
                        End If
                        DS.Clear()
                    Else
                        ' Customer lookup; the unmatched text goes into the third argument of
                        ' Activation_FrmQL5.
                        If Col = 2 And TextValue <> "" And .Item(0, Row).Value = "" Then
                            If DatabaseType Then
                                Adapt = New SqlDataAdapter("SELECT * FROM [ACC_K] Where [Customer] = @Value", GSQLConnection)
                                Adapt.SelectCommand.Parameters.AddWithValue("@Value", TextValue)
                                Adapt.Fill(DS, "ACC_K")
                            Else
                                AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_K] Where [Customer] = ?", AccessConnection)
                                AAdapt.SelectCommand.Parameters.AddWithValue("?", TextValue)
                                AAdapt.Fill(DS, "ACC_K")
                            End If
                            If DS.Tables("ACC_K").Rows.Count > 0 Then
                                .Item(0, Row).Value = DS.Tables("ACC_K").Rows(0).Item("NumDoc").ToString
                                .Item(1, Row).Value = DS.Tables("ACC_K").Rows(0).Item("Name1").ToString
                                .Item(2, Row).Value = DS.Tables("ACC_K").Rows(0).Item("Customer").ToString
                                .Item(3, Row).Value = DS.Tables("ACC_K").Rows(0).Item("Name2").ToString
                                .Item(4, Row).Value = Math.Round(Val(DS.Tables("ACC_K").Rows(0).Item("Amount").ToString) * Val(DS.Tables("ACC_K").Rows(0).Item("SolM").ToString) / Val(SolM.Text), Users_Digits)
                                .Item(5, Row).Value = Format(CDate(DS.Tables("ACC_K").Rows(0).Item("FDate").ToString), "yyyy/MM/dd")
                                .Item(6, Row).Value = Format(CDate(DS.Tables("ACC_K").Rows(0).Item("TDate").ToString), "yyyy/MM/dd")
                                .Item(7, Row).Value = Math.Round((Val(DS.Tables("ACC_K").Rows(0).Item("Amount").ToString) - Val(DS.Tables("ACC_K").Rows(0).Item("SolPay").ToString)) * Val(DS.Tables("ACC_K").Rows(0).Item("SolM").ToString) / Val(SolM.Text), Users_Digits)
                                .Item(8, Row).Value = DS.Tables("ACC_K").Rows(0).Item("SPay").ToString
                                .Item(10, Row).Value = DS.Tables("ACC_K").Rows(0).Item("Number").ToString
                                .Item(11, Row).Value = DS.Tables("ACC_K").Rows(0).Item("CCode").ToString
                                .Item(12, Row).Value = DS.Tables("ACC_K").Rows(0).Item("NCustomer").ToString
                                SumNumbers(1, False)
                                SumNumbers(2, False)
                            Else
                                DS.Clear()
                                Activation_FrmQL5("", "", TextValue, "", Row)
                            End If
                            DS.Clear()
                        Else
                            ' Name2 lookup; the unmatched text goes into the fourth argument of
                            ' Activation_FrmQL5.
                            If Col = 3 And TextValue <> "" And .Item(0, Row).Value = "" Then
                                If DatabaseType Then
                                    Adapt = New SqlDataAdapter("SELECT * FROM [ACC_K] Where [Name2] = @Value", GSQLConnection)
                                    Adapt.SelectCommand.Parameters.AddWithValue("@Value", TextValue)
                                    Adapt.Fill(DS, "ACC_K")
                                Else
                                    AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_K] Where [Name2] = ?", AccessConnection)
                                    AAdapt.SelectCommand.Parameters.AddWithValue("?", TextValue)
                                    AAdapt.Fill(DS, "ACC_K")
                                End If
                                If DS.Tables("ACC_K").Rows.Count > 0 Then
                                    .Item(0, Row).Value = DS.Tables("ACC_K").Rows(0).Item("NumDoc").ToString
                                    .Item(1, Row).Value = DS.Tables("ACC_K").Rows(0).Item("Name1").ToString
                                    .Item(2, Row).Value = DS.Tables("ACC_K").Rows(0).Item("Customer").ToString
                                    .Item(3, Row).Value = DS.Tables("ACC_K").Rows(0).Item("Name2").ToString
                                    .Item(4, Row).Value = Math.Round(Val(DS.Tables("ACC_K").Rows(0).Item("Amount").ToString) * Val(DS.Tables("ACC_K").Rows(0).Item("SolM").ToString) / Val(SolM.Text), Users_Digits)
                                    .Item(5, Row).Value = Format(CDate(DS.Tables("ACC_K").Rows(0).Item("FDate").ToString), "yyyy/MM/dd")
                                    .Item(6, Row).Value = Format(CDate(DS.Tables("ACC_K").Rows(0).Item("TDate").ToString), "yyyy/MM/dd")
                                    .Item(7, Row).Value = Math.Round((Val(DS.Tables("ACC_K").Rows(0).Item("Amount").ToString) - Val(DS.Tables("ACC_K").Rows(0).Item("SolPay").ToString)) * Val(DS.Tables("ACC_K").Rows(0).Item("SolM").ToString) / Val(SolM.Text), Users_Digits)
                                    .Item(8, Row).Value = DS.Tables("ACC_K").Rows(0).Item("SPay").ToString
                                    .Item(10, Row).Value = DS.Tables("ACC_K").Rows(0).Item("Number").ToString
                                    .Item(11, Row).Value = DS.Tables("ACC_K").Rows(0).Item("CCode").ToString
                                    .Item(12, Row).Value = DS.Tables("ACC_K").Rows(0).Item("NCustomer").ToString
                                    SumNumbers(1, False)
                                    SumNumbers(2, False)
                                Else
                                    DS.Clear()
                                    Activation_FrmQL5("", "", "", TextValue, Row)
                                End If
                                DS.Clear()
                            Else
                                ' Reached for every other column, and for columns 1 to 3 once
                                ' column 0 already holds a document number. The text is stored
                                ' unchanged, with no lookup.
                                .Item(Col, Row).Value = TextValue
                            End If
                        End If
                    End If
                End If
            End With
        Else
            ' Any Index other than 1 or 2 does nothing.
            If Index = 2 Then
                With DG2
                    ' Account code lookup in ACC_A. Unlike DG1, the search runs whatever is
                    ' already in the row.
                    If Col = 2 And TextValue <> "" Then
                        If DatabaseType Then
                            Adapt = New SqlDataAdapter("SELECT * FROM [ACC_A] Where [Code] = @Value", GSQLConnection)
                            Adapt.SelectCommand.Parameters.AddWithValue("@Value", TextValue)
                            Adapt.Fill(DS, "ACC_A")
                        Else
                            AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Code] = ?", AccessConnection)
                            AAdapt.SelectCommand.Parameters.AddWithValue("?", TextValue)
                            AAdapt.Fill(DS, "ACC_A")
                        End If
                        If DS.Tables("ACC_A").Rows.Count > 0 Then
                            ' A true NoName flag means the account is refused with a message
                            ' saying it is a main account. The row is left unchanged, and
                            ' SumNumbers is not called.
                            If CBool(DS.Tables("ACC_A").Rows(0).Item("NoName").ToString) Then
                                MsgBox("الحساب الذي أدخلته مرفوض ، لأنه حساب رئيسي", MsgBoxStyle.Exclamation, STitle)
                            Else
                                .Item(2, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
                                .Item(3, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                                ' check money
                                If DS.Tables("ACC_A").Rows(0).Item("Money").ToString <> SMoney.Text Then
                                    ' This only runs when the account's currency differs from the
                                    ' working currency in SMoney. For a same-currency account,
                                    ' the currency and rate in columns 6 and 7 are emptied.
                                    If DatabaseType Then
                                        ' The account's currency is looked up in ACC_Y. That row's
                                        ' Money, SolM and RMoney fill columns 6, 7 and 8, which
                                        ' PSetCellValue later uses for conversion.
                                        Adapt = New SqlDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = @Value", GSQLConnection)
                                        Adapt.SelectCommand.Parameters.AddWithValue("@Value", DS.Tables("ACC_A").Rows(0).Item("Money").ToString)
                                        Adapt.Fill(DS, "ACC_Y")
                                    Else
                                        AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = ?", AccessConnection)
                                        AAdapt.SelectCommand.Parameters.AddWithValue("?", DS.Tables("ACC_A").Rows(0).Item("Money").ToString)
                                        AAdapt.Fill(DS, "ACC_Y")
                                    End If
                                    ' If the currency has no ACC_Y row, columns 6 to 8 keep their
                                    ' previous values.
                                    If DS.Tables("ACC_Y").Rows.Count > 0 Then
                                        .Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                                        .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                                        .Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                                    End If
                                Else
                                    .Item(6, Row).Value = "" : .Item(7, Row).Value = ""
                                End If
                                ' Runs for both the foreign-currency and same-currency cases, but
                                ' not for a refused main account.
                                SumNumbers(2, False)
                            End If
                        Else
                            DS.Clear()
                            ' No matching account code: DS is emptied first, then the code is
                            ' passed as the first argument of Activation_FrmAL1 together with Row.
                            Activation_FrmAL1(TextValue, "", Row)
                        End If
                        ' Clears ACC_A and ACC_Y together, because a foreign-currency account
                        ' fills both tables during one lookup.
                        DS.Clear()
                    Else
                        ' Account name lookup. It follows the code lookup exactly, except that an
                        ' unmatched name goes into the second argument of Activation_FrmAL1.
                        If Col = 3 And TextValue <> "" Then
                            If DatabaseType Then
                                Adapt = New SqlDataAdapter("SELECT * FROM [ACC_A] Where [Name] = @Value", GSQLConnection)
                                Adapt.SelectCommand.Parameters.AddWithValue("@Value", TextValue)
                                Adapt.Fill(DS, "ACC_A")
                            Else
                                AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Name] = ?", AccessConnection)
                                AAdapt.SelectCommand.Parameters.AddWithValue("?", TextValue)
                                AAdapt.Fill(DS, "ACC_A")
                            End If
                            If DS.Tables("ACC_A").Rows.Count > 0 Then
                                If CBool(DS.Tables("ACC_A").Rows(0).Item("NoName").ToString) Then
                                    MsgBox("الحساب الذي أدخلته مرفوض ، لأنه حساب رئيسي", MsgBoxStyle.Exclamation, STitle)
                                Else
                                    .Item(2, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
                                    .Item(3, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                                    ' check money
                                    If DS.Tables("ACC_A").Rows(0).Item("Money").ToString <> SMoney.Text Then
                                        ' Same currency step as for a looked-up code: the ACC_Y
                                        ' row for the account's Money fills columns 6 to 8.
                                        If DatabaseType Then
                                            Adapt = New SqlDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = @Value", GSQLConnection)
                                            Adapt.SelectCommand.Parameters.AddWithValue("@Value", DS.Tables("ACC_A").Rows(0).Item("Money").ToString)
                                            Adapt.Fill(DS, "ACC_Y")
                                        Else
                                            AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = ?", AccessConnection)
                                            AAdapt.SelectCommand.Parameters.AddWithValue("?", DS.Tables("ACC_A").Rows(0).Item("Money").ToString)
                                            AAdapt.Fill(DS, "ACC_Y")
                                        End If
                                        If DS.Tables("ACC_Y").Rows.Count > 0 Then
                                            .Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                                            .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                                            .Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                                        End If
                                    Else
                                        .Item(6, Row).Value = "" : .Item(7, Row).Value = ""
                                    End If
                                    SumNumbers(2, False)
                                End If
                            Else
                                DS.Clear()
                                Activation_FrmAL1("", TextValue, Row)
                            End If
                            DS.Clear()
                        Else
                            ' A currency typed directly into column 6 is checked against ACC_Y.
                            ' Without a match, the typed text is not written, and the cell keeps
                            ' its previous value.
                            If Col = 6 And TextValue <> "" Then
                                If DatabaseType Then
                                    Adapt = New SqlDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = @Value", GSQLConnection)
                                    Adapt.SelectCommand.Parameters.AddWithValue("@Value", TextValue)
                                    Adapt.Fill(DS, "ACC_Y")
                                Else
                                    AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = ?", AccessConnection)
                                    AAdapt.SelectCommand.Parameters.AddWithValue("?", TextValue)
                                    AAdapt.Fill(DS, "ACC_Y")
                                End If
                                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                                    .Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                                    .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                                    .Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                                    ' Only a matched currency triggers recalculation, since only
                                    ' then can the rate in column 7 have changed.
                                    SumNumbers(2, False)
                                End If
                                DS.Clear()
                            Else
                                ' Other DG2 columns, for example column 4, take the text as typed.
                                .Item(Col, Row).Value = TextValue
                            End If
                        End If
                    End If
                End With
            End If
        End If
    End Sub
    ''' <summary>
    ''' Commits the floating editor that Activation_Item opened, using the Col and Row saved there.
    ''' It hides the editor and resets bDoNotEdit, and if no editor is visible it only resets the
    ''' flag.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Index As Integer, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Index = 1 Then
            With DG1
                If Text1.Visible = True Then
                    ' In DG1, column 7 is stored as a number through Val, so non-numeric text
                    ' becomes 0, and it bypasses Check_Wafa. Both totals are refreshed because
                    ' column 7 feeds them.
                    If Col = 7 Then
                        .Item(Col, Row).Value = Val(Text1.Text)
                        SumNumbers(1, False)
                        SumNumbers(2, False)
                    Else
                        ' Every other DG1 column goes through the lookup logic, which may fill the
                        ' whole row.
                        Check_Wafa(1, Text1.Text, Col, Row)
                    End If
                    ' Hidden after the value is written, so Text1.Text is still readable during
                    ' Check_Wafa.
                    Text1.Visible = False
                End If
                bDoNotEdit = False
            End With
        Else
            If Index = 2 Then
                With DG2
                    If Text2.Visible = True Then
                        ' Columns 0 and 1 hold the row's two amounts. Both are zeroed first, so
                        ' after the edit only the edited column carries a value.
                        If Col < 2 Then
                            .Item(0, Row).Value = 0
                            .Item(1, Row).Value = 0
                            ' Typing "=" asks for a computed amount. SumNumbers(2, False) runs
                            ' after the zeroing and before Betwen.Text is read, so the row's old
                            ' amount is no longer counted.
                            If Text2.Text = "=" Then
                                SumNumbers(2, False)
                                ' If the row has no currency, no account, or the working currency,
                                ' Betwen is used as it is. Otherwise it is converted as Betwen ×
                                ' SolM.Text ÷ column 7 rate. For example, 500 × 1 ÷ 3.75 rounded
                                ' to 2 digits gives 133.33.
                                If .Item(6, Row).Value = "" Or .Item(2, Row).Value = "" Or .Item(6, Row).Value = SMoney.Text Then
                                    Text2.Text = Math.Round(Val(Betwen.Text), Users_Digits)
                                Else : Text2.Text = Math.Round(Val(Betwen.Text) * Val(SolM.Text) / Val(.Item(7, Row).Value), Users_Digits)
                                End If
                            End If
                            ' Val turns the text, or the computed "=" result, into a number, so
                            ' anything that is not a number is stored as 0.
                            .Item(Col, Row).Value = Val(Text2.Text)
                            SumNumbers(2, False)
                        Else
                            If Col = 7 Then
                                ' A rate is accepted only when the row has a currency and the
                                ' value is non-zero. Otherwise the old rate stays, and the typed
                                ' text is dropped when the editor is hidden.
                                If .Item(6, Row).Value <> "" And Val(Text2.Text) <> 0 Then
                                    .Item(Col, Row).Value = Val(Text2.Text)
                                    SumNumbers(2, False)
                                End If
                            Else
                                ' Columns 2, 3, 6 and the rest go through Check_Wafa for account
                                ' or currency lookup.
                                Check_Wafa(2, Text2.Text, Col, Row)
                            End If
                        End If
                        Text2.Visible = False
                    Else
                        ' The ComboBox is the editor opened with A = 1. Its text always goes
                        ' through Check_Wafa, whatever the column.
                        If ACombo2.Visible = True Then
                            Check_Wafa(2, ACombo2.Text, Col, Row)
                            ACombo2.Visible = False
                        End If
                    End If
                    ' Resetting here pairs with the True set in Activation_Item, whether or not an
                    ' editor was visible.
                    bDoNotEdit = False
                End With
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens an editor over the current cell of the grid chosen by Index: A = 2 gives a TextBox,
    ''' and A = 1 gives the ComboBox, which exists only for DG2. LastRow and LastCol keep the cell
    ''' for PSetCellValue to write back to.
    ''' </summary>
    Private Sub Activation_Item(ByVal Index As Integer, ByVal A As Byte)
        On Error Resume Next
        ' Set before anything else, so it stays True even when A opens no editor, for example A =
        ' 1 on DG1. It is reset only by PSetCellValue.
        bDoNotEdit = True
        If Index = 1 Then
            ' The position is recorded for every A value, so a later PSetCellValue always has a
            ' cell to target.
            LastRow = DG1.CurrentCell.RowIndex
            LastCol = DG1.CurrentCell.ColumnIndex
            If A = 2 Then
                With DG1.CurrentCell
                    Dim Rect As Rectangle = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    ' Input length depends on the column: 15 for column 0, 50 for columns 1 to 3,
                    ' 255 for column 9 and 12 for every other column.
                    If LastCol = 0 Then Text1.MaxLength = 15 Else If LastCol = 1 Or LastCol = 2 Or LastCol = 3 Then Text1.MaxLength = 50 Else If LastCol = 9 Then Text1.MaxLength = 255 Else Text1.MaxLength = 12
                    Text1.Size = DG1.CurrentCell.Size
                    ' GetCellDisplayRectangle is relative to the grid, so the grid's Left and Top
                    ' are added to place the editor exactly over the cell in the grid's container.
                    Text1.Left = Rect.Left + DG1.Left
                    Text1.Top = Rect.Top + DG1.Top
                    ' Copying the cell's colours makes the editor blend with the cell it covers.
                    Text1.BackColor = DG1.CurrentCell.Style.BackColor
                    Text1.ForeColor = DG1.CurrentCell.Style.ForeColor
                    Text1.Visible = True
                    Text1.Focus()
                End With
            End If
        Else
            If Index = 2 Then
                LastRow = DG2.CurrentCell.RowIndex
                LastCol = DG2.CurrentCell.ColumnIndex
                ' The ComboBox path for DG2 columns uses the same placement steps as the TextBox
                ' path.
                If A = 1 Then
                    With DG2.CurrentCell
                        Dim Rect As Rectangle = DG2.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                        ' MaxLength is set only for column 4 (255) and column 6 (25). For any
                        ' other column, the ComboBox keeps the limit from its previous use.
                        If LastCol = 4 Then ACombo2.MaxLength = 255 Else If LastCol = 6 Then ACombo2.MaxLength = 25
                        ACombo2.Size = DG2.CurrentCell.Size
                        ACombo2.Left = Rect.Left + DG2.Left
                        ACombo2.Top = Rect.Top + DG2.Top
                        ACombo2.BackColor = DG2.CurrentCell.Style.BackColor
                        ACombo2.ForeColor = DG2.CurrentCell.Style.ForeColor
                        ACombo2.Visible = True
                        ACombo2.Focus()
                    End With
                Else
                    If A = 2 Then
                        With DG2.CurrentCell
                            Dim Rect As Rectangle = DG2.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                            ' Limits are 9 for the account code in column 2, 50 for the name in
                            ' column 3, 15 for column 5 and 12 otherwise, which includes the
                            ' amount and rate columns.
                            If LastCol = 2 Then Text2.MaxLength = 9 Else If LastCol = 3 Then Text2.MaxLength = 50 Else If LastCol = 5 Then Text2.MaxLength = 15 Else Text2.MaxLength = 12
                            Text2.Size = DG2.CurrentCell.Size
                            Text2.Left = Rect.Left + DG2.Left
                            Text2.Top = Rect.Top + DG2.Top
                            Text2.BackColor = DG2.CurrentCell.Style.BackColor
                            Text2.ForeColor = DG2.CurrentCell.Style.ForeColor
                            Text2.Visible = True
                            Text2.Focus()
                        End With
                    End If
                End If
            End If
        End If
    End Sub

End Class
