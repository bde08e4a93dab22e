''' <summary>
''' Dialog that rebuilds stored balances. Each ticked box runs one step, in the fixed order of the
''' boxes, and the form closes when all ticked steps are done.
''' </summary>
Public Class FrmStrE
    ''' <summary>
    ''' DS and DT1 to DT4 are reused across steps and rows, so each step clears them before the next
    ''' one reads into them.
    ''' </summary>
    Dim DS As New DataSet, UUID As String = ""
    Dim DT1 As New DataTable, DT2 As New DataTable, DT3 As New DataTable, DT4 As New DataTable
    ''' <summary>
    ''' Rased1 and Rased2 are class fields, so a value stays from the previous row when a lookup
    ''' finds no ACC_B row.
    ''' </summary>
    Dim Rased1 As Double, Rased2 As Double, SumRate As Double, SolRet As Double
    ''' <summary>
    ''' All steps share the one connection opened by Open_Net and closed by Close_Net. With no box
    ''' ticked it still opens and closes the connection and then closes the form.
    ''' </summary>
    Private Sub CmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        ' A failing statement does not stop the run: execution goes on with the next statement, so
        ' the later steps and the re-enable at the end still run.
        On Error Resume Next
        ' When Check_Sync(True) is true the method leaves before any control is disabled or any
        ' table is reset.
        If Check_Sync(True) Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Open_Net()
        ' The loops below call Application.DoEvents, which lets clicks through. Disabling every
        ' box and both buttons keeps a second OK or a Cancel from starting or closing mid-run.
        Check1.Enabled = False : Check2.Enabled = False : Check3.Enabled = False : Check4.Enabled = False : Check5.Enabled = False : Check6.Enabled = False : CmdOk.Enabled = False : CmdCancel.Enabled = False

        '---------------------------------------------- ACC_A Rased حساب حركات المستندات الغير نهائية
        If Check1.Checked Then
            Dim SelectItem As String = ""
            Label1.Text = Check1.Text & " ..."
            ' Every account is zeroed first, so an account with no posted rows in Balance1 or
            ' Balance2 ends at zero.
            UpDateData("ACC_A", "[Rased] = 0, [SRased] = '', [SRasedE] = '', [Maden] = 0, [Daen] = 0, [Bak] = 0", "")
            For I As Integer = 1 To 2
                ' DatabaseType 1 takes IIf and an unquoted True. The other dialect needs CASE WHEN
                ' and compares Send to the text 'True'. Both branches must stay in step in this
                ' and every later query pair.
                If DatabaseType = 1 Then
                    ' Amounts in the account's own currency are summed as they are. Others are
                    ' converted, and Users_Check(33) picks the direction: with S_Maden 100, E_SolM
                    ' 4 and D_SolM 2 the first form gives 100 * 4 / 2 = 200 and the second gives
                    ' 100 / 4 * 2 = 50.
                    If Users_Check(33) Then SelectItem = "Sum(IIf([E_Money] = [Money], [S_Maden], [S_Maden] * [E_SolM] / [D_SolM])) AS SMaden, Sum(IIf([E_Money] = [Money], [S_Daen], [S_Daen] * [E_SolM] / [D_SolM])) AS SDaen" Else SelectItem = "Sum(IIf([E_Money] = [Money], [S_Maden], [S_Maden] / [E_SolM] * [D_SolM])) AS SMaden, Sum(IIf([E_Money] = [Money], [S_Daen], [S_Daen] / [E_SolM] * [D_SolM])) AS SDaen"
                    ' One row per account, currency and Y_SolM, so an account used in two
                    ' currencies gets two calls to Str_Make_HR.
                    Read_To_DataTable("Select [UUID], [SCode], [Money], [Y_SolM], " & SelectItem & " From [Balance" & I & "] WHERE [Send] = True Group By [UUID], [SCode], [Money], [Y_SolM] Order By [SCode]", DT1)
                Else
                    If Users_Check(33) Then SelectItem = "Sum(CASE WHEN [E_Money] = [Money] THEN [S_Maden] ELSE [S_Maden] * [E_SolM] / [D_SolM] END) AS SMaden, Sum(CASE WHEN [E_Money] = [Money] THEN [S_Daen] ELSE [S_Daen] * [E_SolM] / [D_SolM] END) AS SDaen" Else SelectItem = "Sum(CASE WHEN [E_Money] = [Money] THEN [S_Maden] ELSE [S_Maden] / [E_SolM] * [D_SolM] END) AS SMaden, Sum(CASE WHEN [E_Money] = [Money] THEN [S_Daen] ELSE [S_Daen] / [E_SolM] * [D_SolM] END) AS SDaen"
                    Read_To_DataTable("Select [UUID], [SCode], [Money], [Y_SolM], " & SelectItem & " From [Balance" & I & "] WHERE [Send] = 'True' Group By [UUID], [SCode], [Money], [Y_SolM] Order By [SCode]", DT1)
                End If

                ' Each pass sets its own maximum, overriding the designer's 1000. Bar1.Value = J +
                ' 1 reaches it exactly on the last row, and an empty result skips the loop.
                Bar1.Maximum = DT1.Rows.Count
                For J As Integer = 0 To DT1.Rows.Count - 1
                    Str_Make_HR(Val(DT1.Rows(J)("SMaden").ToString), Val(DT1.Rows(J)("SDaen").ToString), DT1.Rows(J)("SCode").ToString,
                                                  DT1.Rows(J)("Money").ToString, Val(DT1.Rows(J)("Y_SolM").ToString))
                    Bar1.Value = J + 1
                    Application.DoEvents()
                Next
                DT1.Clear()
            Next
        End If
        '---------------------------------------------- ACC_B
        If Check2.Checked Then
            Dim SelectItem As String = ""
            Label1.Text = Check2.Text & " ..."

            ' Unlike accounts, cost centres restart from FRased rather than zero, and the labels
            ' are blanked for the loop below to refill.
            UpDateData("ACC_B", "[Rased] = [FRased], [SRased] = '', [SRasedE] = '', [Maden] = 0, [Daen] = 0", "")
            Read_To_DataSet("SELECT * FROM [ACC_B] Where [Rased] <> 0", "ACC_B", DS)
            Bar1.Maximum = DS.Tables("ACC_B").Rows.Count
            For I As Integer = 0 To DS.Tables("ACC_B").Rows.Count - 1
                T_UUID = DS.Tables("ACC_B").Rows(I)("UUID").ToString
                ' Right after the reset Rased equals FRased, so the label follows the sign of the
                ' opening balance: index 2 for positive, index 3 for negative, and a zero balance
                ' keeps the empty label.
                If CDbl(DS.Tables("ACC_B").Rows(I)("Rased").ToString) > 0 Then
                    UpDateData("ACC_B", "[SRased] = '" & SqlText(BalanceType1(2)) & "', [SRasedE] = '" & SqlText(BalanceType2(2)) & "'",
                               " Where UUID = '" & SqlText(T_UUID) & "'")
                ElseIf CDbl(DS.Tables("ACC_B").Rows(I)("Rased").ToString) < 0 Then
                    UpDateData("ACC_B", "[SRased] = '" & SqlText(BalanceType1(3)) & "', [SRasedE] = '" & SqlText(BalanceType2(3)) & "'",
                               " Where UUID = '" & SqlText(T_UUID) & "'")
                End If
                Bar1.Value = I + 1
                Application.DoEvents()
            Next
            DS.Clear()

            If DatabaseType = 1 Then
                If Users_Check(33) Then SelectItem = "Sum(IIf([E_Money] = [Money], [S_Maden], [S_Maden] * [E_SolM] / [D_SolM])) AS SMaden, Sum(IIf([E_Money] = [Money], [S_Daen], [S_Daen] * [E_SolM] / [D_SolM])) AS SDaen" Else SelectItem = "Sum(IIf([E_Money] = [Money], [S_Maden], [S_Maden] / [E_SolM] * [D_SolM])) AS SMaden, Sum(IIf([E_Money] = [Money], [S_Daen], [S_Daen] / [E_SolM] * [D_SolM])) AS SDaen"
                Read_To_DataTable("Select [UUID], [SCode], [Money], [Y_SolM], " & SelectItem & " From [Balance5] WHERE [Send] = True Group By [UUID], [SCode], [Money], [Y_SolM] Order By [SCode]", DT1)
            Else
                If Users_Check(33) Then SelectItem = "Sum(CASE WHEN [E_Money] = [Money] THEN [S_Maden] ELSE [S_Maden] * [E_SolM] / [D_SolM] END) AS SMaden, Sum(CASE WHEN [E_Money] = [Money] THEN [S_Daen] ELSE [S_Daen] * [E_SolM] / [D_SolM] END) AS SDaen" Else SelectItem = "Sum(CASE WHEN [E_Money] = [Money] THEN [S_Maden] ELSE [S_Maden] / [E_SolM] * [D_SolM] END) AS SMaden, Sum(CASE WHEN [E_Money] = [Money] THEN [S_Daen] ELSE [S_Daen] / [E_SolM] * [D_SolM] END) AS SDaen"
                Read_To_DataTable("Select [UUID], [SCode], [Money], [Y_SolM], " & SelectItem & " From [Balance5] WHERE [Send] = 'True' Group By [UUID], [SCode], [Money], [Y_SolM] Order By [SCode]", DT1)
            End If

            Bar1.Maximum = DT1.Rows.Count
            For J As Integer = 0 To DT1.Rows.Count - 1
                Str_Make_HRA(Val(DT1.Rows(J)("SMaden").ToString), Val(DT1.Rows(J)("SDaen").ToString), DT1.Rows(J)("SCode").ToString,
                                              DT1.Rows(J)("Money").ToString, Val(DT1.Rows(J)("Y_SolM").ToString))
                Bar1.Value = J + 1
                Application.DoEvents()
            Next
            DT1.Clear()
        End If
        '---------------------------------------------- STOCK_D SOLPAY في STOCK_F
        If Check3.Checked Then
            ' INote starts at DataName. Exist becomes true only when Check_DatabaseName is called,
            ' and only then does GeneralConnection(DataName, False) run after the loop.
            Dim INote As String = DataName, Exist As Boolean = False
            Label1.Text = Check3.Text & " ..."

            ' Paid amounts are zeroed on all three tables before the payment passes below.
            UpDateData("Stock_L", "[SolD] = 0", "")
            UpDateData("ACC_K", "[SolPay] = 0", "")
            UpDateData("Stock_F", "[SolPay] = 0", "")

            ' Ordering by Note makes rows with an empty Note come first, so they use DataName.
            ' Each distinct non-empty Note then triggers Check_DatabaseName once.
            Read_To_DataSet("SELECT [I_UUID], [Num], [SDesc], [Amount], [Note] FROM Stock_I Where [Num] = -21 Group By [I_UUID], [Num], [SDesc], [Amount], [Note] Order By [Note]", "Stock_I", DS)
            Bar1.Maximum = DS.Tables("Stock_I").Rows.Count
            For I1 As Integer = 0 To DS.Tables("Stock_I").Rows.Count - 1
                ' A row with an empty Note keeps the INote of the row before it.
                If DS.Tables("Stock_I").Rows(I1)("Note").ToString <> INote And DS.Tables("Stock_I").Rows(I1)("Note").ToString <> "" Then
                    INote = DS.Tables("Stock_I").Rows(I1)("Note").ToString
                    Check_DatabaseName(INote, True)
                    Exist = True
                End If
                ' Entries are ordered by E_Date so Str_Ins_To_Pay receives them in date order.
                Read_To_DataSet("SELECT * FROM ACC_D_E Where [UUID] = '" & SqlText(DS.Tables("Stock_I").Rows(I1)("SDesc").ToString) & "' And " &
                                "[NumDoc] = '" & SqlText(DS.Tables("Stock_I").Rows(I1)("I_UUID").ToString) & "' Order By E_Date", "ACC_D_E", DS)

                For I As Integer = 0 To DS.Tables("ACC_D_E").Rows.Count - 1
                    ' Debit is tested first, so a row with both sides non-zero is passed as a
                    ' debit only. Debit passes False and credit passes True. Code 7 rows and rows
                    ' marked "ReturnDoc" are skipped on both sides.
                    If Val(DS.Tables("ACC_D_E").Rows(I)("E_Maden").ToString) <> 0 Then
                        If Val(DS.Tables("ACC_D_E").Rows(I)("Code").ToString) <> 7 And DS.Tables("ACC_D_E").Rows(I)("E_RMoney").ToString <> "ReturnDoc" Then Str_Ins_To_Pay(DS.Tables("ACC_D_E").Rows(I)("E_Maden").ToString, Val(DS.Tables("ACC_D_E").Rows(I)("Type").ToString), DS.Tables("ACC_D_E").Rows(I)("NumDoc").ToString, False, Val(DS.Tables("ACC_D_E").Rows(I)("E_SolM").ToString), DS.Tables("ACC_D_E").Rows(I)("UUID").ToString, DS.Tables("ACC_D_E").Rows(I)("E_Date").ToString, INote, 1)
                    ElseIf Val(DS.Tables("ACC_D_E").Rows(I)("E_Daen").ToString) <> 0 Then
                        If Val(DS.Tables("ACC_D_E").Rows(I)("Code").ToString) <> 7 And DS.Tables("ACC_D_E").Rows(I)("E_RMoney").ToString <> "ReturnDoc" Then Str_Ins_To_Pay(DS.Tables("ACC_D_E").Rows(I)("E_Daen").ToString, Val(DS.Tables("ACC_D_E").Rows(I)("Type").ToString), DS.Tables("ACC_D_E").Rows(I)("NumDoc").ToString, True, Val(DS.Tables("ACC_D_E").Rows(I)("E_SolM").ToString), DS.Tables("ACC_D_E").Rows(I)("UUID").ToString, DS.Tables("ACC_D_E").Rows(I)("E_Date").ToString, INote, 1)
                    End If
                Next
                DS.Tables("ACC_D_E").Clear()
                Bar1.Value = I1 + 1
                Application.DoEvents()
            Next
            DS.Clear()
            'اليومية الثابتة
            If Exist Then GeneralConnection(DataName, False)

            'ترتيب المستندات المسددة ومن ثم دفعات أخرى موجهة لهذه المستندات
            Read_To_DataSet("SELECT * FROM ACC_S Order By [Date]", "ACC_S", DS)
            Bar1.Maximum = DS.Tables("ACC_S").Rows.Count
            Dim I0 As Integer, I2 As Integer
            For I0 = 0 To DS.Tables("ACC_S").Rows.Count - 1
                T_UUID = DS.Tables("ACC_S").Rows(I0)("UUID").ToString
                If DS.Tables("ACC_S").Rows(I0)("Send").ToString Then
                    Read_To_DataSet("SELECT * FROM [ACC_T] Where [T_UUID] = '" & SqlText(T_UUID) & "' Order By [Num]", "ACC_T", DS)
                    For I2 = 0 To DS.Tables("ACC_T").Rows.Count - 1
                        ' The name depends only on the ACC_S row, yet it is read again for every
                        ' ACC_T row.
                        Read_To_DataSet("SELECT [Name] FROM [ACC_A] Where [Code] = '" & SqlText(DS.Tables("ACC_S").Rows(I0)("Code2").ToString) & "'", "ACC_A", DS)
                        Add_Doc_Balance(DS.Tables("ACC_S").Rows(I0)("CodeInv").ToString, DS.Tables("ACC_S").Rows(I0)("Date").ToString, DS.Tables("ACC_S").Rows(I0)("SolM").ToString,
                                        DS.Tables("ACC_T").Rows(I2)("Amount").ToString, DS.Tables("ACC_S").Rows(I0)("UUID").ToString, DS.Tables("ACC_S").Rows(I0)("Code2").ToString,
                                        DS.Tables("ACC_A").Rows(0)("Name").ToString, DS.Tables("ACC_T").Rows(I2)("Note").ToString, DS.Tables("ACC_T").Rows(I2)("NumDoc").ToString)
                        DS.Tables("ACC_A").Clear()
                    Next
                    DS.Tables("ACC_T").Clear()
                End If
                Bar1.Value = I0 + 1
                Application.DoEvents()
            Next
            DS.Clear()

            ' Each of the six passes deletes ACC_D headers of one code that have no owning row: 6
            ' in ACC_K, 7 in ACC_S, 8 in Stock_L, 10 and 12 in Emp_B.UUID, 11 in Emp_B.NumRec2,
            ' and 13 to 20 in Stock_F. The ACC_E, Stock_D and Stock_I rows under the same UUID are
            ' deleted with each header.
            Read_To_DataSet("SELECT ACC_D.UUID FROM ACC_D LEFT JOIN ACC_K ON ACC_D.UUID = ACC_K.UUID WHERE ACC_D.Code = 6 AND ACC_K.UUID Is Null", "ACC_D", DS)
            Bar1.Maximum = DS.Tables("ACC_D").Rows.Count
            For I As Integer = 0 To DS.Tables("ACC_D").Rows.Count - 1
                T_UUID = DS.Tables("ACC_D").Rows(I)("UUID").ToString
                DeleteData("ACC_D", " Where [UUID] = '" & SqlText(T_UUID) & "'")
                DeleteData("ACC_E", " Where E_UUID = '" & SqlText(T_UUID) & "'")
                DeleteData("Stock_D", " Where NumInv = '" & SqlText(T_UUID) & "'")
                DeleteData("Stock_I", " Where I_UUID = '" & SqlText(T_UUID) & "'")
                Bar1.Value = I + 1
                Application.DoEvents()
            Next

            Read_To_DataSet("SELECT ACC_D.UUID FROM ACC_D LEFT JOIN ACC_S ON ACC_D.UUID = ACC_S.UUID WHERE ACC_D.Code = 7 AND ACC_S.UUID Is Null", "ACC_D", DS)
            Bar1.Maximum = DS.Tables("ACC_D").Rows.Count
            For I As Integer = 0 To DS.Tables("ACC_D").Rows.Count - 1
                T_UUID = DS.Tables("ACC_D").Rows(I)("UUID").ToString
                DeleteData("ACC_D", " Where [UUID] = '" & SqlText(T_UUID) & "'")
                DeleteData("ACC_E", " Where E_UUID = '" & SqlText(T_UUID) & "'")
                DeleteData("Stock_D", " Where NumInv = '" & SqlText(T_UUID) & "'")
                DeleteData("Stock_I", " Where I_UUID = '" & SqlText(T_UUID) & "'")
                Bar1.Value = I + 1
                Application.DoEvents()
            Next

            Read_To_DataSet("SELECT ACC_D.UUID FROM ACC_D LEFT JOIN Stock_L ON ACC_D.UUID = Stock_L.UUID WHERE ACC_D.Code = 8 AND Stock_L.UUID Is Null", "ACC_D", DS)
            Bar1.Maximum = DS.Tables("ACC_D").Rows.Count
            For I As Integer = 0 To DS.Tables("ACC_D").Rows.Count - 1
                T_UUID = DS.Tables("ACC_D").Rows(I)("UUID").ToString
                DeleteData("ACC_D", " Where [UUID] = '" & SqlText(T_UUID) & "'")
                DeleteData("ACC_E", " Where E_UUID = '" & SqlText(T_UUID) & "'")
                DeleteData("Stock_D", " Where NumInv = '" & SqlText(T_UUID) & "'")
                DeleteData("Stock_I", " Where I_UUID = '" & SqlText(T_UUID) & "'")
                Bar1.Value = I + 1
                Application.DoEvents()
            Next

            Read_To_DataSet("SELECT ACC_D.UUID FROM ACC_D LEFT JOIN Emp_B ON ACC_D.UUID = Emp_B.UUID WHERE (ACC_D.Code = 10 Or ACC_D.Code = 12) AND Emp_B.UUID Is Null", "ACC_D", DS)
            Bar1.Maximum = DS.Tables("ACC_D").Rows.Count
            For I As Integer = 0 To DS.Tables("ACC_D").Rows.Count - 1
                T_UUID = DS.Tables("ACC_D").Rows(I)("UUID").ToString
                DeleteData("ACC_D", " Where [UUID] = '" & SqlText(T_UUID) & "'")
                DeleteData("ACC_E", " Where E_UUID = '" & SqlText(T_UUID) & "'")
                DeleteData("Stock_D", " Where NumInv = '" & SqlText(T_UUID) & "'")
                DeleteData("Stock_I", " Where I_UUID = '" & SqlText(T_UUID) & "'")
                Bar1.Value = I + 1
                Application.DoEvents()
            Next

            Read_To_DataSet("SELECT ACC_D.UUID FROM ACC_D LEFT JOIN Emp_B ON ACC_D.UUID = Emp_B.NumRec2 WHERE ACC_D.Code = 11 AND Emp_B.NumRec2 Is Null", "ACC_D", DS)
            Bar1.Maximum = DS.Tables("ACC_D").Rows.Count
            For I As Integer = 0 To DS.Tables("ACC_D").Rows.Count - 1
                T_UUID = DS.Tables("ACC_D").Rows(I)("UUID").ToString
                DeleteData("ACC_D", " Where [UUID] = '" & SqlText(T_UUID) & "'")
                DeleteData("ACC_E", " Where E_UUID = '" & SqlText(T_UUID) & "'")
                DeleteData("Stock_D", " Where NumInv = '" & SqlText(T_UUID) & "'")
                DeleteData("Stock_I", " Where I_UUID = '" & SqlText(T_UUID) & "'")
                Bar1.Value = I + 1
                Application.DoEvents()
            Next

            Read_To_DataSet("SELECT ACC_D.UUID FROM ACC_D LEFT JOIN Stock_F ON ACC_D.UUID = Stock_F.UUID WHERE ACC_D.Code >= 13 And ACC_D.Code <= 20 AND Stock_F.UUID Is Null", "ACC_D", DS)
            Bar1.Maximum = DS.Tables("ACC_D").Rows.Count
            For I As Integer = 0 To DS.Tables("ACC_D").Rows.Count - 1
                T_UUID = DS.Tables("ACC_D").Rows(I)("UUID").ToString
                DeleteData("ACC_D", " Where [UUID] = '" & SqlText(T_UUID) & "'")
                DeleteData("ACC_E", " Where E_UUID = '" & SqlText(T_UUID) & "'")
                DeleteData("Stock_D", " Where NumInv = '" & SqlText(T_UUID) & "'")
                DeleteData("Stock_I", " Where I_UUID = '" & SqlText(T_UUID) & "'")
                Bar1.Value = I + 1
                Application.DoEvents()
            Next
            DS.Clear()
        End If
        '---------------------------------------------- Stock_A
        If Check4.Checked Then
            Dim SelectItem As String = ""
            Label1.Text = Check4.Text & " ..."

            UpDateData("Stock_A", "FNum1 = 0, FNum2 = 0, NumIn1 = 0, NumIn2 = 0, NumOut1 = 0, NumOut2 = 0, NumNow1 = 0, NumNow2 = 0, " &
                       "UFNum1 = 0, UFNum2 = 0, UNumIn1 = 0, UNumIn2 = 0, UNumOut1 = 0, UNumOut2 = 0, UNumNow1 = 0, UNumNow2 = 0, Rased1 = 0, Rased2 = 0", "")
            UpDateData("Stock_B", "FNum1 = 0, NumIn1 = 0, NumOut1 = 0, NumNow1 = 0, UFNum1 = 0, UNumIn1 = 0, UNumOut1 = 0, UNumNow1 = 0", "")

            If DatabaseType = 1 Then
                ' Multiplying by 1 or 0 lets one grouped query return posted-only totals and
                ' all-row totals (the U names). For FQty 5 on a posted row and 3 on an unposted
                ' one, S_FQty is 5 and S_UFQty is 8.
                If Users_Check(33) Then SelectItem = "Sum(IIf([E_Money] = [Money], [SFQty], [SFQty] * [E_SolM] / [D_SolM]) * IIf([Send] = True, 1, 0)) AS S_SFQty, " &
                            "Sum(IIf([E_Money] = [Money], [SumIn], [SumIn] * [E_SolM] / [D_SolM]) * IIf([Send] = True, 1, 0)) AS S_SumIn, " &
                            "Sum(IIf([E_Money] = [Money], [SumOut], [SumOut] * [E_SolM] / [D_SolM]) * IIf([Send] = True, 1, 0)) AS S_SumOut" Else SelectItem = "Sum(IIf([E_Money] = [Money], [SFQty], [SFQty] / [E_SolM] * [D_SolM]) * IIf([Send] = True, 1, 0)) AS S_SFQty, " &
                            "Sum(IIf([E_Money] = [Money], [SumIn], [SumIn] / [E_SolM] * [D_SolM]) * IIf([Send] = True, 1, 0)) AS S_SumIn, " &
                            "Sum(IIf([E_Money] = [Money], [SumOut], [SumOut] / [E_SolM] * [D_SolM]) * IIf([Send] = True, 1, 0)) AS S_SumOut"
                SelectItem &= ", Sum([FQty] * IIf([Send] = True, 1, 0)) AS S_FQty, Sum([FQty]) AS S_UFQty, Sum([SQtyIn] * IIf([Send] = True, 1, 0)) AS S_SQtyIn, " &
                                          "Sum([SQtyIn]) AS S_USQtyIn, Sum([SQtyOut] * IIf([Send] = True, 1, 0)) AS S_SQtyOut, Sum([SQtyOut]) AS S_USQtyOut, " &
                                          "Sum([FSerial] * IIf([Send] = True, 1, 0)) AS S_FSerial, Sum([FSerial]) AS S_UFSerial, Sum([SSerialIn] * IIf([Send] = True, 1, 0))" &
                                          " AS S_SSerialIn, Sum([SSerialIn]) AS S_USSerialIn, Sum([SSerialOut] * IIf([Send] = True, 1, 0)) AS S_SSerialOut, " &
                                          "Sum([SSerialOut]) AS S_USSerialOut"
            Else
                If Users_Check(33) Then SelectItem = "Sum((CASE WHEN [E_Money] = [Money] THEN [SFQty] ELSE [SFQty] * [E_SolM] / [D_SolM] END) * (CASE WHEN [Send] = 'True' THEN 1 ELSE 0 END)) AS S_SFQty, " &
                            "Sum((CASE WHEN [E_Money] = [Money] THEN [SumIn] ELSE [SumIn] * [E_SolM] / [D_SolM] END) * (CASE WHEN [Send] = 'True' THEN 1 ELSE 0 END)) AS S_SumIn, " &
                            "Sum((CASE WHEN [E_Money] = [Money] THEN [SumOut] ELSE [SumOut] * [E_SolM] / [D_SolM] END) * (CASE WHEN [Send] = 'True' THEN 1 ELSE 0 END)) AS S_SumOut" Else SelectItem = "Sum((CASE WHEN [E_Money] = [Money] THEN [SFQty] ELSE [SFQty] / [E_SolM] * [D_SolM] END) * (CASE WHEN [Send] = 'True' THEN 1 ELSE 0 END)) AS S_SFQty, " &
                            "Sum((CASE WHEN [E_Money] = [Money] THEN [SumIn] ELSE [SumIn] / [E_SolM] * [D_SolM] END) * (CASE WHEN [Send] = 'True' THEN 1 ELSE 0 END)) AS S_SumIn, " &
                            "Sum((CASE WHEN [E_Money] = [Money] THEN [SumOut] ELSE [SumOut] / [E_SolM] * [D_SolM] END) * (CASE WHEN [Send] = 'True' THEN 1 ELSE 0 END)) AS S_SumOut"
                SelectItem &= ", Sum([FQty] * (CASE WHEN [Send] = 'True' THEN 1 ELSE 0 END)) AS S_FQty, Sum([FQty]) AS S_UFQty, Sum([SQtyIn] * (CASE WHEN [Send] = 'True' THEN 1 ELSE 0 END)) AS S_SQtyIn, " &
                                          "Sum([SQtyIn]) AS S_USQtyIn, Sum([SQtyOut] * (CASE WHEN [Send] = 'True' THEN 1 ELSE 0 END)) AS S_SQtyOut, Sum([SQtyOut]) AS S_USQtyOut, " &
                                          "Sum([FSerial] * (CASE WHEN [Send] = 'True' THEN 1 ELSE 0 END)) AS S_FSerial, Sum([FSerial]) AS S_UFSerial, Sum([SSerialIn] * (CASE WHEN [Send] = 'True' THEN 1 ELSE 0 END))" &
                                          " AS S_SSerialIn, Sum([SSerialIn]) AS S_USSerialIn, Sum([SSerialOut] * (CASE WHEN [Send] = 'True' THEN 1 ELSE 0 END)) AS S_SSerialOut, " &
                                          "Sum([SSerialOut]) AS S_USSerialOut"
            End If

            ' CodeInv 11 to 15, 19 and negatives are left out. The same filter appears in the
            ' invoice step, and the two must match.
            Read_To_DataTable("Select [SCode], [Type1], [Type2], [Type3], [NumType1], [NumType2], [Money], [Y_SolM], " & SelectItem & ", [Type] From [Balance7] WHERE " &
                                "([CodeInv] >= 0 And [CodeInv] <= 10) Or ([CodeInv] >= 16 And [CodeInv] <= 18) Or ([CodeInv] >= 20) " &
                                "Group By [SCode], [Type1], [Type2], [Type3], [NumType1], [NumType2], [Money], [Y_SolM], [Type] Order By [SCode]", DT2)
            Bar1.Maximum = DT2.Rows.Count

            Dim TmpSCode As String = ""
            For I As Integer = 0 To DT2.Rows.Count - 1
                ' The rows are sorted by SCode, so a change of SCode starts a new item. It loads
                ' that item's types from its first row and zeroes the shared Stock_A and Stock_B
                ' totals. Without the sort, an item's totals would be reset partway through.
                If TmpSCode <> DT2.Rows(I)("SCode").ToString Then
                    Stock_A_Type1 = DT2.Rows(I)("Type1").ToString
                    Stock_A_Type2 = DT2.Rows(I)("Type2").ToString
                    Stock_A_Type3 = DT2.Rows(I)("Type3").ToString
                    Stock_A_NumType1 = Val(DT2.Rows(I)("NumType1").ToString)
                    Stock_A_NumType2 = Val(DT2.Rows(I)("NumType2").ToString)
                    TmpSCode = DT2.Rows(I)("SCode").ToString
                    Stock_A_Rased1 = 0
                    Stock_A_Rased2 = 0
                    Stock_A_FNum1 = 0 : Stock_A_NumIn1 = 0 : Stock_A_NumOut1 = 0 : Stock_A_NumNow1 = 0
                    Stock_A_FNum2 = 0 : Stock_A_NumIn2 = 0 : Stock_A_NumOut2 = 0 : Stock_A_NumNow2 = 0

                    Stock_B_FNum1 = 0 : Stock_B_NumIn1 = 0 : Stock_B_NumOut1 = 0 : Stock_B_NumNow1 = 0

                    Stock_A_UFNum1 = 0 : Stock_A_UNumIn1 = 0 : Stock_A_UNumOut1 = 0 : Stock_A_UNumNow1 = 0
                    Stock_A_UFNum2 = 0 : Stock_A_UNumIn2 = 0 : Stock_A_UNumOut2 = 0 : Stock_A_UNumNow2 = 0

                    Stock_B_UFNum1 = 0 : Stock_B_UNumIn1 = 0 : Stock_B_UNumOut1 = 0 : Stock_B_UNumNow1 = 0
                End If
                Str_Add_Items_Balance(TmpSCode, I, DT2)
                Bar1.Value = I + 1
                Application.DoEvents()
            Next
            DT2.Clear()
        End If
        '---------------------------------------------- Stock_G
        If Check5.Checked Then
            Label1.Text = Check5.Text & " ..."

            UpDateData("Stock_F", "SolRet = 0", "")
            UpDateData("Stock_G", "SolRet = 0", "")
            ' These are the same counters the stock step resets, plus SolRet. With both boxes
            ' ticked, the stock step's values are reset here.
            UpDateData("Stock_A", "FNum1 = 0, FNum2 = 0, NumIn1 = 0, NumIn2 = 0, NumOut1 = 0, NumOut2 = 0, NumNow1 = 0, NumNow2 = 0, " &
                       "UFNum1 = 0, UFNum2 = 0, UNumIn1 = 0, UNumIn2 = 0, UNumOut1 = 0, UNumOut2 = 0, UNumNow1 = 0, UNumNow2 = 0, SolRet = 0, Rased1 = 0, Rased2 = 0", "")
            UpDateData("Stock_B", "FNum1 = 0, NumIn1 = 0, NumOut1 = 0, NumNow1 = 0, UFNum1 = 0, UNumIn1 = 0, UNumOut1 = 0, UNumNow1 = 0", "")

            ' SumRate is totalled over each run of equal UUID, so the sort must keep one invoice's
            ' rows adjacent.
            Read_To_DataTable("Select * From [Balance7] WHERE ([CodeInv] >= 0 And [CodeInv] <= 10) Or ([CodeInv] >= 16 And [CodeInv] <= 18) Or ([CodeInv] >= 20) Order By [Date], [CodeInv], [UUID], [Num]", DT3)
            Bar1.Maximum = DT3.Rows.Count

            UUID = ""
            For I As Integer = 0 To DT3.Rows.Count - 1
                If UUID <> DT3.Rows(I)("UUID").ToString Then
                    UUID = DT3.Rows(I)("UUID").ToString
                    SumRate = 0
                End If

                Str_UpDate_Stock_AB(DT3.Rows(I)("SCode").ToString, False, I, DT3, SolRet)

                ' When CostPrice is zero, the Stock_G line keeps the SolRet of 0 set by the reset
                ' above.
                If CostPrice <> 0 Then UpDateData("Stock_G", "SolRet = " & CostPrice, " Where G_UUID = '" & SqlText(UUID) & "' And [Num] = " & Val(DT3.Rows(I)("Num").ToString))

                ' The running total is rounded at each step, and Math.Round rounds halves to even:
                ' with Users_Digits 2, a total of 1.125 becomes 1.12.
                SumRate = Math.Round(SumRate + SolRet, Users_Digits)
                ' The invoice total is written on its last row, either the last row of the table
                ' or a row whose next row has another UUID. AndAlso keeps Rows(I + 1) from being
                ' read on the last row. A zero total is not written and stays 0.
                If SumRate <> 0 And I = DT3.Rows.Count - 1 Then
                    UpDateData("Stock_F", "SolRet = " & Math.Round(SumRate, Users_Digits), " Where [UUID] = '" & SqlText(UUID) & "'")

                ElseIf SumRate <> 0 And I < DT3.Rows.Count - 1 AndAlso UUID <> DT3.Rows(I + 1)("UUID").ToString Then
                    UpDateData("Stock_F", "SolRet = " & Math.Round(SumRate, Users_Digits), " Where [UUID] = '" & SqlText(UUID) & "'")
                End If
                Bar1.Value = I + 1
                Application.DoEvents()
            Next
            DT3.Clear()
        End If
        '----------------------------------------------
        'الموظفين---------------------------------------- فروقات الدوام  وقبض الموظفين في الدوام / رواتبهم ، فروقات مالية
        If Check6.Checked Then
            Label1.Text = Check6.Text & " ..."

            ' Only cost centres with Allow = 1 are reset, so only those are rebuilt from the
            ' entries below.
            UpDateData("ACC_B", "[Rased] = [FRased], [SRased] = '', [SRasedE] = '', [Maden] = 0, [Daen] = 0", " Where [Allow] = 1")
            UpDateData("Emp_C", "[Rased1] = 0, [Rased2] = 0", "")

            If DatabaseType = 1 Then
                Read_To_DataTable("Select * From [ACC_D_E] WHERE [Send] = True And [Code] >= 10 And [Code] <= 12 Order By [Date], [Code], [UUID], [Num]", DT4)
            Else
                Read_To_DataTable("Select * From [ACC_D_E] WHERE [Send] = 'True' And [Code] >= 10 And [Code] <= 12 Order By [Date], [Code], [UUID], [Num]", DT4)
            End If

            Bar1.Maximum = DT4.Rows.Count
            For I As Integer = 0 To DT4.Rows.Count - 1
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SqlText(DT4.Rows(I)("CCode").ToString) & "'", "ACC_B", DS)
                ' Rased1 is read before Make_HR_A and Rased2 after it, giving the cost centre's
                ' balance before and after this entry.
                If DS.Tables("ACC_B").Rows.Count > 0 Then Rased1 = CDbl(DS.Tables("ACC_B").Rows(0)("Rased").ToString)

                If Val(DT4.Rows(I)("E_Maden").ToString) <> 0 Then
                    If DT4.Rows(I)("CCode").ToString <> "" Then Make_HR_A(Val(DT4.Rows(I)("E_Maden").ToString), Val(DT4.Rows(I)("E_SolM").ToString), DT4.Rows(I)("E_Money").ToString, True,
                                                                          DT4.Rows(I)("CCode").ToString, DT4.Rows(I)("UUID").ToString, DT4.Rows(I)("Date").ToString)
                ElseIf Val(DT4.Rows(I)("E_Daen").ToString) <> 0 Then
                    If DT4.Rows(I)("CCode").ToString <> "" Then Make_HR_A(Val(DT4.Rows(I)("E_Daen").ToString), Val(DT4.Rows(I)("E_SolM").ToString), DT4.Rows(I)("E_Money").ToString, False,
                                                                   DT4.Rows(I)("CCode").ToString, DT4.Rows(I)("UUID").ToString, DT4.Rows(I)("Date").ToString)
                End If

                If DT4.Rows(I)("CCode").ToString <> "" Then
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SqlText(DT4.Rows(I)("CCode").ToString) & "'", "ACC_B", DS)
                    If DS.Tables("ACC_B").Rows.Count > 0 Then Rased2 = CDbl(DS.Tables("ACC_B").Rows(0)("Rased").ToString)
                    ' Code 10 stores both balances on its own Emp_C row. Code 11 stores only the
                    ' after balance, on the Emp_B record whose NumRec2 is this entry. Code 12
                    ' writes nothing to Emp_C.
                    If Val(DT4.Rows(I)("Code").ToString) = 10 Then
                        UpDateData("Emp_C", "[Rased1] = " & Rased1 & ", [Rased2] = " & Rased2, " Where [C_UUID] = '" & SqlText(DT4.Rows(I)("UUID").ToString) & "' And [CCode] = '" &
                                   SqlText(DT4.Rows(I)("CCode").ToString) & "'")
                    ElseIf Val(DT4.Rows(I)("Code").ToString) = 11 Then
                        Read_To_DataSet("SELECT UUID FROM [Emp_B] Where [NumRec2] = '" & SqlText(DT4.Rows(I)("UUID").ToString) & "'", "Emp_B", DS)
                        If DS.Tables("Emp_B").Rows.Count > 0 Then UpDateData("Emp_C", "[Rased2] = " & Rased2, " Where [C_UUID] = '" & SqlText(DS.Tables("Emp_B").Rows(0)("UUID").ToString) & "' And [CCode] = '" &
                                                                             SqlText(DT4.Rows(I)("CCode").ToString) & "'")
                    End If
                End If
                Bar1.Value = I + 1
                Application.DoEvents()
            Next
            DT4.Clear()
            DS.Clear()
        End If
        '----------------------------------------------
        Close_Net()
        Check1.Enabled = True : Check2.Enabled = True : Check3.Enabled = True : Check4.Enabled = True : Check5.Enabled = True : Check6.Enabled = True : CmdOk.Enabled = True : CmdCancel.Enabled = True
        Me.Cursor = Cursors.Default
        Me.Close()
    End Sub

    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Doubles single quotes so the value fits inside a quoted SQL literal. Nothing becomes an
    ''' empty string.
    ''' </summary>
    Private Shared Function SqlText(ByVal Value As String) As String
        Return If(Value, "").Replace("'", "''")
    End Function

    ''' <summary>
    ''' Designer captions are replaced here. The title and Label1 share entry 13, and each step
    ''' later sets Label1 to its own box's caption.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Read_TAdditional(5)
        Bar1.Value = 0
        CmdOk.Text = LCommand(37)
        Me.Text = TAdditional05(13)
        CmdCancel.Text = LCommand(9)
        Label1.Text = TAdditional05(13)
        Check1.Text = TAdditional05(14)
        Check2.Text = TAdditional05(15)
        Check3.Text = TAdditional05(16)
        Check4.Text = TAdditional05(17)
        Check5.Text = TAdditional05(18)
        Check6.Text = TAdditional05(19)
    End Sub
End Class
