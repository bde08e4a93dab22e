' Checks values typed into the grids DG1 and DG2 against database tables and fills the related
' cells of the edited row. PSetCellValue runs when an editing control placed over a cell is
' committed. It reads whichever of Text1, TDate and ACombo1 (DG1) or Text2 and ACombo2 (DG2) is
' visible, writes some columns directly and passes the rest to Check_Wafa. Check_Wafa picks a
' lookup by grid and column, queries through GSQLConnection or AccessConnection depending on
' DatabaseType, and copies the first matching row into the grid. It then recalculates with Sum_Qty
' or SumNumbers, filling DS for each lookup and clearing it afterwards.
Partial Public Class FrmBN3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Index selects the grid (1 for DG1, 2 for DG2), Col and Row the cell, and TextValue is the
    ''' edited text. Each recognised column runs a parameterised lookup and copies the first
    ''' returned row into the grid. Any other column, and any empty TextValue, falls to the final
    ''' Else and is stored as given, so an emptied cell is written as empty. Index values other than
    ''' 1 or 2 do nothing.
    ''' </summary>
    Private Sub Check_Wafa(ByVal Index As Integer, ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        ' With On Error Resume Next, a failing query or cell access does not reach the caller;
        ' execution carries on with the following statement.
        On Error Resume Next
        If Index = 1 Then
            With DG1
                If Col = 0 And TextValue <> "" Then
                    ' DatabaseType True uses SqlClient with the named @P1. Otherwise OleDb is
                    ' used, whose ? markers are bound by position, so the order of the
                    ' AddWithValue calls, not the names, decides which value fills which marker.
                    If DatabaseType Then
                        Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_V] Where [Name] = @P1", GSQLConnection)
                        Adapt.SelectCommand.Parameters.AddWithValue("@P1", TextValue)
                        Adapt.Fill(DS, "Stock_V")
                    Else
                        AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_V] Where [Name] = ?", AccessConnection)
                        AAdapt.SelectCommand.Parameters.AddWithValue("@P1", TextValue)
                        AAdapt.Fill(DS, "Stock_V")
                    End If
                    ' Column 0 takes the text only when a Stock_V row has exactly that Name; an
                    ' unknown name leaves the cell with its previous value.
                    If DS.Tables("Stock_V") IsNot Nothing AndAlso DS.Tables("Stock_V").Rows.Count > 0 Then
                        .Item(0, Row).Value = TextValue
                    End If
                    ' DS is cleared after every lookup, so the next Fill into the same table name
                    ' starts from no rows and Rows(0) is the current match.
                    DS.Clear()
                ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value = "" Then
                    If DatabaseType Then
                        Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_W] Where [Name] = @P1", GSQLConnection)
                        Adapt.SelectCommand.Parameters.AddWithValue("@P1", TextValue)
                        Adapt.Fill(DS, "Stock_W")
                    Else
                        AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_W] Where [Name] = ?", AccessConnection)
                        AAdapt.SelectCommand.Parameters.AddWithValue("@P1", TextValue)
                        AAdapt.Fill(DS, "Stock_W")
                    End If
                    If DS.Tables("Stock_W").Rows.Count > 0 Then
                        .Item(1, Row).Value = TextValue
                    End If
                    DS.Clear()
                ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                    If DatabaseType Then
                        Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = @P1", GSQLConnection)
                        Adapt.SelectCommand.Parameters.AddWithValue("@P1", CStr(.Item(2, Row).Value))
                        Adapt.Fill(DS, "Stock_A")
                    Else
                        AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = ?", AccessConnection)
                        AAdapt.SelectCommand.Parameters.AddWithValue("@P1", CStr(.Item(2, Row).Value))
                        AAdapt.Fill(DS, "Stock_A")
                    End If
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Group").ToString
                    End If
                    DS.Clear()
                ElseIf Col = 2 And TextValue <> "" Then
                    If DatabaseType Then
                        ' The text from SSP(1) is appended right after the code condition, so it
                        ' becomes part of the WHERE clause and can change which rows match.
                        Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = @P1" & SSP(1), GSQLConnection)
                        Adapt.SelectCommand.Parameters.AddWithValue("@P1", TextValue)
                        Adapt.Fill(DS, "Stock_A")
                    Else
                        AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = ?" & SSP(1), AccessConnection)
                        AAdapt.SelectCommand.Parameters.AddWithValue("@P1", TextValue)
                        AAdapt.Fill(DS, "Stock_A")
                    End If
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        ' Column 0 is defaulted to Users_Stock only when empty, so a value already
                        ' chosen on the row is kept.
                        If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Group").ToString
                        .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
                        .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                        ' DefType's text is converted to Boolean: "True" takes Type1 and Serial1,
                        ' "False" takes Type2 and Serial2, so columns 9 and 4 come from the same
                        ' pair.
                        If DS.Tables("Stock_A").Rows(0).Item("DefType").ToString Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
                        Else
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
                        End If
                        .Item(6, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Mensure").ToString
                        .Item(7, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Color").ToString
                        ' Val of an empty or non-numeric cell is 0, so a blank column 8 becomes 1
                        ' while an existing 5 is kept.
                        If Val(.Item(8, Row).Value) = 0 Then .Item(8, Row).Value = 1
                        ' The price is computed after column 9 is set, because Get_UPrice receives
                        ' that type together with the code, SCode, TSale, SolM and SMoney. Sum_Qty
                        ' runs only once column 10 holds the new price.
                        .Item(10, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode.Text, .Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text)
                        Sum_Qty(Col, Row)
                    Else
                        ' When no item matches, DS is cleared first. Activation_FrmBL1 then
                        ' receives the typed code as its first argument, with the row's group and
                        ' Row; the name and serial branches pass their text in other positions.
                        DS.Clear()
                        Activation_FrmBL1(TextValue, "", .Item(1, Row).Value, Row)
                    End If
                    DS.Clear()
                ElseIf Col = 3 And TextValue <> "" And .Item(2, Row).Value = "" Then
                    If DatabaseType Then
                        Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_A] Where [NameA] = @P1 Or [NameE] = @P2" & SSP(1), GSQLConnection)
                        Adapt.SelectCommand.Parameters.AddWithValue("@P1", TextValue)
                        Adapt.SelectCommand.Parameters.AddWithValue("@P2", TextValue)
                        Adapt.Fill(DS, "Stock_A")
                    Else
                        AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_A] Where [NameA] = ? Or [NameE] = ?" & SSP(1), AccessConnection)
                        AAdapt.SelectCommand.Parameters.AddWithValue("@P1", TextValue)
                        AAdapt.SelectCommand.Parameters.AddWithValue("@P2", TextValue)
                        AAdapt.Fill(DS, "Stock_A")
                    End If
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Group").ToString
                        .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
                        .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                        If DS.Tables("Stock_A").Rows(0).Item("DefType").ToString Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
                        Else
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
                        End If
                        .Item(6, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Mensure").ToString
                        .Item(7, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Color").ToString
                        If Val(.Item(8, Row).Value) = 0 Then .Item(8, Row).Value = 1
                        .Item(10, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode.Text, .Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text)
                        Sum_Qty(Col, Row)
                    Else
                        DS.Clear()
                        Activation_FrmBL1("", TextValue, .Item(1, Row).Value, Row)
                    End If
                    DS.Clear()
                ElseIf Col = 4 And TextValue <> "" And .Item(2, Row).Value = "" Then
                    If DatabaseType Then
                        Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_A] Where [Serial1] = @P1 Or [Serial2] = @P2" & SSP(1), GSQLConnection)
                        Adapt.SelectCommand.Parameters.AddWithValue("@P1", TextValue)
                        Adapt.SelectCommand.Parameters.AddWithValue("@P2", TextValue)
                        Adapt.Fill(DS, "Stock_A")
                    Else
                        AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Serial1] = ? Or [Serial2] = ?" & SSP(1), AccessConnection)
                        AAdapt.SelectCommand.Parameters.AddWithValue("@P1", TextValue)
                        AAdapt.SelectCommand.Parameters.AddWithValue("@P2", TextValue)
                        AAdapt.Fill(DS, "Stock_A")
                    End If
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Group").ToString
                        .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
                        .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                        If DS.Tables("Stock_A").Rows(0).Item("DefType").ToString Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
                        Else
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
                        End If
                        .Item(6, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Mensure").ToString
                        .Item(7, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Color").ToString
                        If Val(.Item(8, Row).Value) = 0 Then .Item(8, Row).Value = 1
                        .Item(10, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode.Text, .Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text)
                        Sum_Qty(Col, Row)
                    Else
                        DS.Clear()
                        ' Unlike the code and name branches, the typed serial is not passed on;
                        ' both text arguments are empty.
                        Activation_FrmBL1("", "", .Item(1, Row).Value, Row)
                    End If
                    DS.Clear()
                ElseIf Col = 9 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                    If DatabaseType Then
                        Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = @P1", GSQLConnection)
                        Adapt.SelectCommand.Parameters.AddWithValue("@P1", CStr(.Item(2, Row).Value))
                        Adapt.Fill(DS, "Stock_A")
                    Else
                        AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = ?", AccessConnection)
                        AAdapt.SelectCommand.Parameters.AddWithValue("@P1", CStr(.Item(2, Row).Value))
                        AAdapt.Fill(DS, "Stock_A")
                    End If
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        ' The typed type is kept only if it equals the item's Type1 or Type2. Any
                        ' other text is replaced by the default type, and the price is recomputed
                        ' either way.
                        If TextValue = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString Or TextValue = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString Then
                            .Item(9, Row).Value = TextValue
                        Else
                            If DS.Tables("Stock_A").Rows(0).Item("DefType").ToString Then
                                .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                            Else
                                .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                            End If
                        End If
                        .Item(10, Row).Value = Get_UPrice(.Item(2, Row).Value, SCode.Text, .Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text)
                        Sum_Qty(Col, Row)
                    End If
                    DS.Clear()
                Else
                    ' Columns without a lookup, and empty text in any column, are written exactly
                    ' as given.
                    .Item(Col, Row).Value = TextValue
                End If
            End With
        ElseIf Index = 2 Then
            With DG2
                ' Looks up the account code in ACC_A; the name branch below repeats the same steps
                ' keyed on Name.
                If Col = 2 And TextValue <> "" Then
                    If DatabaseType Then
                        Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_A] Where [Code] = @P1", GSQLConnection)
                        Adapt.SelectCommand.Parameters.AddWithValue("@P1", TextValue)
                        Adapt.Fill(DS, "ACC_A")
                    Else
                        AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Code] = ?", AccessConnection)
                        AAdapt.SelectCommand.Parameters.AddWithValue("@P1", TextValue)
                        AAdapt.Fill(DS, "ACC_A")
                    End If
                    If DS.Tables("ACC_A").Rows.Count > 0 Then
                        ' When NoName's text converts to True, the account is refused with a
                        ' warning box and none of the row's cells change.
                        If DS.Tables("ACC_A").Rows(0).Item("NoName").ToString Then
                            MsgBox("الحساب الذي أدخلته مرفوض ، لأنه حساب رئيسي", MsgBoxStyle.Exclamation, STitle)
                        Else
                            .Item(2, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
                            .Item(3, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                            ' Columns 6 to 8 are filled only when the account's Money differs from
                            ' SMoney.Text; for an account already in SMoney they keep whatever
                            ' they held before.
                            If DS.Tables("ACC_A").Rows(0).Item("Money").ToString <> SMoney.Text Then
                                If DatabaseType Then
                                    ' The ACC_Y rows are added to DS alongside ACC_A, and the
                                    ' single Clear after the branch empties both tables.
                                    Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = @P1", GSQLConnection)
                                    Adapt.SelectCommand.Parameters.AddWithValue("@P1", DS.Tables("ACC_A").Rows(0).Item("Money").ToString)
                                    Adapt.Fill(DS, "ACC_Y")
                                Else
                                    AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = ?", AccessConnection)
                                    AAdapt.SelectCommand.Parameters.AddWithValue("@P1", DS.Tables("ACC_A").Rows(0).Item("Money").ToString)
                                    AAdapt.Fill(DS, "ACC_Y")
                                End If
                                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                                    .Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                                    .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                                    .Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                                End If
                            End If
                            ' Totals are recalculated once code and name are set, even when the
                            ' ACC_Y lookup found nothing.
                            SumNumbers(2, False)
                        End If
                    Else
                        DS.Clear()
                        ' An unknown code is passed to Activation_FrmAL1 with Row; the name branch
                        ' passes its text as the second argument instead.
                        Activation_FrmAL1(TextValue, "", Row)
                    End If
                    DS.Clear()
                ElseIf Col = 3 And TextValue <> "" Then
                    If DatabaseType Then
                        Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_A] Where [Name] = @P1", GSQLConnection)
                        Adapt.SelectCommand.Parameters.AddWithValue("@P1", TextValue)
                        Adapt.Fill(DS, "ACC_A")
                    Else
                        AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Name] = ?", AccessConnection)
                        AAdapt.SelectCommand.Parameters.AddWithValue("@P1", TextValue)
                        AAdapt.Fill(DS, "ACC_A")
                    End If
                    If DS.Tables("ACC_A").Rows.Count > 0 Then
                        If DS.Tables("ACC_A").Rows(0).Item("NoName").ToString Then
                            MsgBox("الحساب الذي أدخلته مرفوض ، لأنه حساب رئيسي", MsgBoxStyle.Exclamation, STitle)
                        Else
                            .Item(2, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
                            .Item(3, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                            If DS.Tables("ACC_A").Rows(0).Item("Money").ToString <> SMoney.Text Then
                                If DatabaseType Then
                                    Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = @P1", GSQLConnection)
                                    Adapt.SelectCommand.Parameters.AddWithValue("@P1", DS.Tables("ACC_A").Rows(0).Item("Money").ToString)
                                    Adapt.Fill(DS, "ACC_Y")
                                Else
                                    AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = ?", AccessConnection)
                                    AAdapt.SelectCommand.Parameters.AddWithValue("@P1", DS.Tables("ACC_A").Rows(0).Item("Money").ToString)
                                    AAdapt.Fill(DS, "ACC_Y")
                                End If
                                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                                    .Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                                    .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                                    .Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                                End If
                            End If
                            SumNumbers(2, False)
                        End If
                    Else
                        DS.Clear()
                        Activation_FrmAL1("", TextValue, Row)
                    End If
                    DS.Clear()
                ElseIf Col = 6 And TextValue <> "" Then
                    If DatabaseType Then
                        Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = @P1", GSQLConnection)
                        Adapt.SelectCommand.Parameters.AddWithValue("@P1", TextValue)
                        Adapt.Fill(DS, "ACC_Y")
                    Else
                        AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = ?", AccessConnection)
                        AAdapt.SelectCommand.Parameters.AddWithValue("@P1", TextValue)
                        AAdapt.Fill(DS, "ACC_Y")
                    End If
                    If DS.Tables("ACC_Y").Rows.Count > 0 Then
                        .Item(6, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                        .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                        .Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                        SumNumbers(2, False)
                    End If
                    DS.Clear()
                Else
                    .Item(Col, Row).Value = TextValue
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Commits the value of the visible editor over the cell at Col, Row, then hides that editor.
    ''' Only the first visible editor is read, in the order Text1, TDate, ACombo1, or Text2,
    ''' ACombo2.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Index As Integer, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Index = 1 Then
            With DG1
                If Text1.Visible Then
                    ' Columns 8, 10 and 11 are stored as numbers without any database lookup; Val
                    ' turns non-numeric text into 0, and Sum_Qty runs afterwards.
                    If Col = 8 Or Col = 10 Or Col = 11 Then
                        .Item(Col, Row).Value = Val(Text1.Text)
                        Sum_Qty(Col, Row)
                    Else
                        Check_Wafa(1, Text1.Text, Col, Row)
                    End If
                    Text1.Visible = False
                ElseIf TDate.Visible Then
                    ' Dates are stored as text formatted yyyy/MM/dd, with no lookup or
                    ' recalculation.
                    .Item(Col, Row).Value = Format(TDate.Value, "yyyy/MM/dd")
                    TDate.Visible = False
                ElseIf ACombo1.Visible Then
                    Check_Wafa(1, ACombo1.Text, Col, Row)
                    ACombo1.Visible = False
                End If
                ' bDoNotEdit is reset after every call for this grid, whether or not an editor was
                ' visible.
                bDoNotEdit = False
            End With
        ElseIf Index = 2 Then
            With DG2
                If Text2.Visible Then
                    ' Columns 0 and 1 exclude each other: both are zeroed first, then only the
                    ' edited column gets the value. Entering 50 in column 1 of a row holding 30 in
                    ' column 0 leaves 0 and 50.
                    If Col < 2 Then
                        .Item(0, Row).Value = 0
                        .Item(1, Row).Value = 0
                        ' Typing "=" replaces the text with an amount taken from Betwen.
                        ' SumNumbers runs first, after both columns were zeroed, so Betwen is read
                        ' after that recalculation.
                        If Text2.Text = "=" Then
                            SumNumbers(2, False)
                            ' With no currency in column 6, no account code, or a currency equal
                            ' to SMoney, Betwen is only rounded; for example, 12.346 with
                            ' Users_Digits 2 gives 12.35.
                            If .Item(6, Row).Value = "" Or .Item(2, Row).Value = "" Or .Item(6, Row).Value = SMoney.Text Then
                                Text2.Text = Math.Round(Val(Betwen.Text), Users_Digits)
                            Else
                                ' Otherwise Betwen is converted with SolM and the row's column 7:
                                ' Betwen 100, SolM 1 and a column 7 of 0.5 give 100 * 1 / 0.5 =
                                ' 200.
                                Text2.Text = Math.Round(Val(Betwen.Text) * Val(SolM.Text) / Val(.Item(7, Row).Value), Users_Digits)
                            End If
                        End If
                        ' Val converts the computed or typed text before it is stored, so
                        ' non-numeric text stores 0; SumNumbers then recomputes the totals.
                        .Item(Col, Row).Value = Val(Text2.Text)
                        SumNumbers(2, False)
                    ElseIf Col = 7 Then
                        ' Column 7 accepts only a nonzero number, and only on a row with a
                        ' currency in column 6; otherwise the edit is dropped silently. This also
                        ' keeps column 7, the divisor in the "=" conversion, from being set to
                        ' zero here.
                        If .Item(6, Row).Value <> "" And Not Val(Text2.Text) = 0 Then
                            .Item(Col, Row).Value = Val(Text2.Text)
                            SumNumbers(2, False)
                        End If
                    Else
                        ' Other columns, such as account code, name and currency, go through
                        ' Check_Wafa's lookups.
                        Check_Wafa(2, Text2.Text, Col, Row)
                    End If
                    Text2.Visible = False
                Else
                    ' ACombo2 is read only while Text2 is hidden.
                    If ACombo2.Visible Then
                        Check_Wafa(2, ACombo2.Text, Col, Row)
                        ACombo2.Visible = False
                    End If
                End If
                bDoNotEdit = False
            End With
        End If
    End Sub
End Class
