' Rebuilds stored cross-references and running balances from the raw ledger and invoice tables
' when the user confirms. The OK handler runs four phases in a fixed order: it copies each
' account, customer, item and group row's [Number] into the Num columns of every table that refers
' to it by code, then zeroes the stored balances, replays posted ledger entries through Make_HR,
' Make_HR_A and Ins_To_Pay, and finally replays invoice lines through the stock helpers. The same
' logic runs against SQL Server through SqlClient or against Access through OleDb, chosen by
' DatabaseType. Class fields carry working state between loop iterations, chiefly the current
' invoice Number and its accumulated SumRate.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

''' <summary>
''' Form with a progress bar Bar1, a status Label1 and OK and Cancel buttons; every piece of work
''' happens inside CmdOk_Click.
''' </summary>
Public Class FrmStr

    ''' <summary>
    ''' Holds the code tables for the renumbering phases; DS.Clear() empties their rows between
    ''' phases while the named tables stay in the set.
    ''' </summary>
    Dim DS As New DataSet
    Dim DT1 As New DataTable
    Dim DT2 As New DataTable
    ''' <summary>
    ''' Invoice Number whose lines are being accumulated; 0 means no invoice has been seen yet.
    ''' </summary>
    Dim Number As Integer = 0
    ''' <summary>
    ''' Per-line share computed for the current invoice line and passed to Add_Items_Balance or
    ''' Add_Balance_Items.
    ''' </summary>
    Dim R As Double
    ''' <summary>
    ''' Running total of SolRet for the invoice in Number, written to Stock_F each time Number
    ''' changes and once more after the loop.
    ''' </summary>
    Dim SumRate As Double
    Dim Adapt As New SqlClient.SqlDataAdapter
    Dim AAdapt As New OleDb.OleDbDataAdapter
    Dim SolRet As Double

    ''' <summary>
    ''' Runs every phase in order: the replays read Num columns that the renumbering writes, and
    ''' they start from balances that are zeroed just before them.
    ''' </summary>
    Private Sub CmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        ' Any statement that raises an error is skipped and execution goes on with the next one,
        ' so one failing update does not stop the run.
        On Error Resume Next

        Me.Cursor = Cursors.WaitCursor

        ' Opens the connections used by every query below; Close_Net at the end pairs with it.
        Call Open_Net()

        ' Disables both buttons because DoEvents inside the loops would otherwise let a second
        ' click start another run or close the form mid-run.
        CmdOk.Enabled = False
        CmdCancel.Enabled = False

        '''''''''''''''''''''''''''''''''''' ACC --------------------------------------

        Label1.Text = "ترتيب أرقام الحسابات والزبائن ..."

        ' True takes the SqlClient path on GSQLConnection; False uses OleDb on AccessConnection,
        ' with identical table names and SQL text.
        If DatabaseType = True Then

            Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_A]", GSQLConnection)
            Adapt.Fill(DS, "ACC_A")

            Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_B]", GSQLConnection)
            Adapt.Fill(DS, "ACC_B")

        Else

            AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_A]", AccessConnection)
            AAdapt.Fill(DS, "ACC_A")

            AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_B]", AccessConnection)
            AAdapt.Fill(DS, "ACC_B")

        End If

        ' Bar1 is rescaled before each loop so that it shows progress through the current table
        ' only.
        Bar1.Maximum = DS.Tables("ACC_A").Rows.Count

        ' For each ACC_A row, its [Number] is written into every NumCode-style column whose
        ' matching Code column holds this row's Code.
        For I = 0 To DS.Tables("ACC_A").Rows.Count - 1

            ' Single quotes are doubled so that the code can sit inside the quoted SQL literal of
            ' the WHERE clause.
            tCode = DS.Tables("ACC_A").Rows(I).Item("Code").ToString.Replace("'", "''")
            T_NumRec = DS.Tables("ACC_A").Rows(I).Item("Number").ToString

            ' Each call passes a table, a SET assignment and a WHERE clause; one account code can
            ' appear in many columns, hence one call per column pair.
            Call Data_UpDate("ACC_D", "[NumCodeD] = " & T_NumRec, " Where [CodeD] = '" & tCode & "'")
            Call Data_UpDate("ACC_E", "[NumCode] = " & T_NumRec, " Where [Code] = '" & tCode & "'")
            Call Data_UpDate("ACC_K", "[NumCode1] = " & T_NumRec, " Where [Code1] = '" & tCode & "'")
            Call Data_UpDate("ACC_K", "[NumCode2] = " & T_NumRec, " Where [Code2] = '" & tCode & "'")
            Call Data_UpDate("ACC_K", "[NumCode3] = " & T_NumRec, " Where [Code3] = '" & tCode & "'")
            Call Data_UpDate("ACC_S", "[NumCode1] = " & T_NumRec, " Where [Code1] = '" & tCode & "'")
            Call Data_UpDate("ACC_S", "[NumCode2] = " & T_NumRec, " Where [Code2] = '" & tCode & "'")
            ' Constants holds fourteen Code/NumCode column pairs, each refreshed on its own.
            Call Data_UpDate("Constants", "[NumCode1] = " & T_NumRec, " Where [Code1] = '" & tCode & "'")
            Call Data_UpDate("Constants", "[NumCode2] = " & T_NumRec, " Where [Code2] = '" & tCode & "'")
            Call Data_UpDate("Constants", "[NumCode3] = " & T_NumRec, " Where [Code3] = '" & tCode & "'")
            Call Data_UpDate("Constants", "[NumCode4] = " & T_NumRec, " Where [Code4] = '" & tCode & "'")
            Call Data_UpDate("Constants", "[NumCode5] = " & T_NumRec, " Where [Code5] = '" & tCode & "'")
            Call Data_UpDate("Constants", "[NumCode6] = " & T_NumRec, " Where [Code6] = '" & tCode & "'")
            Call Data_UpDate("Constants", "[NumCode7] = " & T_NumRec, " Where [Code7] = '" & tCode & "'")
            Call Data_UpDate("Constants", "[NumCode8] = " & T_NumRec, " Where [Code8] = '" & tCode & "'")
            Call Data_UpDate("Constants", "[NumCode9] = " & T_NumRec, " Where [Code9] = '" & tCode & "'")
            Call Data_UpDate("Constants", "[NumCode10] = " & T_NumRec, " Where [Code10] = '" & tCode & "'")
            Call Data_UpDate("Constants", "[NumCode11] = " & T_NumRec, " Where [Code11] = '" & tCode & "'")
            Call Data_UpDate("Constants", "[NumCode12] = " & T_NumRec, " Where [Code12] = '" & tCode & "'")
            Call Data_UpDate("Constants", "[NumCode13] = " & T_NumRec, " Where [Code13] = '" & tCode & "'")
            Call Data_UpDate("Constants", "[NumCode14] = " & T_NumRec, " Where [Code14] = '" & tCode & "'")

            Call Data_UpDate("Stock_F", "[NumCode] = " & T_NumRec, " Where [Code] = '" & tCode & "'")

            Call Data_UpDate("Stock_J", "[NumCode] = " & T_NumRec, " Where [Code] = '" & tCode & "'")

            Call Data_UpDate("Stock_L", "[NumCode] = " & T_NumRec, " Where [Code] = '" & tCode & "'")

            ' Set to I + 1 so that the bar reaches Maximum on the last row.
            Bar1.Value = I + 1

            ' Lets the form repaint the bar and label while the handler keeps the UI thread busy.
            Application.DoEvents()

        Next

        '''''''''''''''''''''''''''''''''''' CUS --------------------------------------

        Bar1.Maximum = DS.Tables("ACC_B").Rows.Count

        ' Same pattern for ACC_B: its [Number] goes into NCustomer wherever CCode matches its
        ' Code.
        For I = 0 To DS.Tables("ACC_B").Rows.Count - 1

            tCode = DS.Tables("ACC_B").Rows(I).Item("Code").ToString.Replace("'", "''")
            T_NumRec = DS.Tables("ACC_B").Rows(I).Item("Number").ToString

            ' The replay below reads NCustomer from ACC_D_E to decide whether to call Make_HR_A,
            ' so this value has to be current first.
            Call Data_UpDate("ACC_E", "[NCustomer] = " & T_NumRec, " Where [CCode] = '" & tCode & "'")
            Call Data_UpDate("ACC_K", "[NCustomer] = " & T_NumRec, " Where [CCode] = '" & tCode & "'")
            Call Data_UpDate("Stock_F", "[NCustomer] = " & T_NumRec, " Where [CCode] = '" & tCode & "'")
            Call Data_UpDate("Stock_L", "[NCustomer] = " & T_NumRec, " Where [CCode] = '" & tCode & "'")

            Bar1.Value = I + 1

            Application.DoEvents()

        Next

        ' Drops the ACC rows so that the Stock phase works on a fresh set.
        DS.Clear()

        '''''''''''''''''''''''''''''''''''' STO --------------------------------------

        Label1.Text = "ترتيب أرقام المواد والمجموعات ..."

        ' Loads the item table Stock_A and the group table Stock_W for the same code-to-number
        ' propagation.
        If DatabaseType = True Then

            Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_A]", GSQLConnection)
            Adapt.Fill(DS, "Stock_A")

            Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_W]", GSQLConnection)
            Adapt.Fill(DS, "Stock_W")

        Else

            AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_A]", AccessConnection)
            AAdapt.Fill(DS, "Stock_A")

            AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_W]", AccessConnection)
            AAdapt.Fill(DS, "Stock_W")

        End If

        Bar1.Maximum = DS.Tables("Stock_A").Rows.Count

        For I = 0 To DS.Tables("Stock_A").Rows.Count - 1

            tCode = DS.Tables("Stock_A").Rows(I).Item("Code").ToString.Replace("'", "''")
            T_NumRec = DS.Tables("Stock_A").Rows(I).Item("Number").ToString

            ' Stock_A points to itself: rows whose CodeG equals this item's Code take its Number
            ' as NumG.
            Call Data_UpDate("Stock_A", "[NumG] = " & T_NumRec, " Where [CodeG] = '" & tCode & "'")
            Call Data_UpDate("Stock_C", "[NumCode] = " & T_NumRec, " Where [Code] = '" & tCode & "'")
            Call Data_UpDate("Stock_G", "[NumCode] = " & T_NumRec, " Where [Code] = '" & tCode & "'")

            Bar1.Value = I + 1

            Application.DoEvents()

        Next

        Bar1.Maximum = DS.Tables("Stock_W").Rows.Count

        ' Each Stock_W group's Number is copied into Stock_A.GNum for the items whose GCode names
        ' that group.
        For I = 0 To DS.Tables("Stock_W").Rows.Count - 1

            tCode = DS.Tables("Stock_W").Rows(I).Item("Code").ToString.Replace("'", "''")
            T_NumRec = DS.Tables("Stock_W").Rows(I).Item("Number").ToString

            Call Data_UpDate("Stock_A", "[GNum] = " & T_NumRec, " Where [GCode] = '" & tCode & "'")

            Bar1.Value = I + 1

            Application.DoEvents()

        Next

        DS.Clear()

        '''''''''''''''''''''''''''''''''''' ACC & CUS ---------------------------------

        Label1.Text = "ترتيب أرصدة الحسابات والزبائن ..."

        ' Clears the SolPay columns before the replay, which rebuilds them through Ins_To_Pay.
        Call Data_UpDate("ACC_K", "[SolPay] = 0", "")

        Call Data_UpDate("Stock_F", "[SolPay] = 0", "")

        ' ACC_A balances restart from zero.
        Call Data_UpDate("ACC_A", "[Rased] = 0, [SRased] = '', [SRasedE] = '', [Maden] = 0, [Daen] = 0, [Bak] = 0", "")
        ' ACC_B balances restart from FRased rather than zero, so customer opening amounts carry
        ' into the replay.
        Call Data_UpDate("ACC_B", "[Rased] = [FRased], [SRased] = '', [SRasedE] = '', [Maden] = 0, [Daen] = 0", "")

        If DatabaseType = True Then

            ' Only ACC_D_E rows whose SSend equals the fixed literal are replayed, in Date,
            ' Number, Num order, so balances build up in chronological order.
            GSQLCmd = New SqlClient.SqlCommand("SELECT * From ACC_D_E WHERE [SSend] = '" & "" & "مرحل" & "" & "' Order By [Date], [Number], [Num]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT1.Load(GDR)
            GDR.Close()

        Else

            AccessCmd = New OleDb.OleDbCommand("SELECT * From ACC_D_E WHERE [SSend] = '" & "" & "مرحل" & "" & "' Order By [Date], [Number], [Num]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT1.Load(AccessDR)
            AccessDR.Close()

        End If

        Bar1.Maximum = DT1.Rows.Count

        ' Each entry is applied once on its E_Maden side or, when that is zero, on its E_Daen
        ' side; rows where both are zero change nothing.
        For I = 0 To DT1.Rows.Count - 1

            ' Val returns 0 for empty or non-numeric text, so missing amounts fall through to the
            ' E_Daen branch.
            If Val(DT1.Rows(I).Item("E_Maden").ToString) <> 0 Then

                Call Make_HR(Val(DT1.Rows(I).Item("E_Maden").ToString), Val(DT1.Rows(I).Item("E_SolM").ToString), DT1.Rows(I).Item("E_Money").ToString, True, DT1.Rows(I).Item("E_Code").ToString)

                ' A nonzero NumCodeD marks a second account on the entry, which gets the same
                ' amount with the opposite True/False flag.
                If Val(DT1.Rows(I).Item("NumCodeD").ToString) <> 0 Then

                    Call Make_HR(Val(DT1.Rows(I).Item("E_Maden").ToString), Val(DT1.Rows(I).Item("E_SolM").ToString), DT1.Rows(I).Item("E_Money").ToString, False, DT1.Rows(I).Item("CodeD").ToString)

                End If

                If Val(DT1.Rows(I).Item("NCustomer").ToString) <> 0 Then

                    Call Make_HR_A(Val(DT1.Rows(I).Item("E_Maden").ToString), Val(DT1.Rows(I).Item("E_SolM").ToString), DT1.Rows(I).Item("E_Money").ToString, True, DT1.Rows(I).Item("CCode").ToString)

                End If

                ' Rows tied to a document number also go to Ins_To_Pay; its fourth argument is
                ' False on this side and True on the E_Daen side.
                If Val(DT1.Rows(I).Item("NumDoc").ToString) <> 0 Then

                    Call Ins_To_Pay(Val(DT1.Rows(I).Item("E_Maden").ToString), Val(DT1.Rows(I).Item("Type").ToString), Val(DT1.Rows(I).Item("NumDoc").ToString), False, Val(DT1.Rows(I).Item("E_SolM").ToString), Val(DT1.Rows(I).Item("Number").ToString), DT1.Rows(I).Item("E_Date").ToString, DT1.Rows(I).Item("E_Code").ToString, DT1.Rows(I).Item("Name").ToString, Val(DT1.Rows(I).Item("NumCode").ToString))

                End If

            Else

                ' Only reached when E_Maden is 0, so a row with both amounts nonzero is handled on
                ' the E_Maden side alone.
                If Val(DT1.Rows(I).Item("E_Daen").ToString) <> 0 Then

                    Call Make_HR(Val(DT1.Rows(I).Item("E_Daen").ToString), Val(DT1.Rows(I).Item("E_SolM").ToString), DT1.Rows(I).Item("E_Money").ToString, False, DT1.Rows(I).Item("E_Code").ToString)

                    If Val(DT1.Rows(I).Item("NumCodeD").ToString) <> 0 Then

                        Call Make_HR(Val(DT1.Rows(I).Item("E_Daen").ToString), Val(DT1.Rows(I).Item("E_SolM").ToString), DT1.Rows(I).Item("E_Money").ToString, True, DT1.Rows(I).Item("CodeD").ToString)

                    End If

                    If Val(DT1.Rows(I).Item("NCustomer").ToString) <> 0 Then

                        Call Make_HR_A(Val(DT1.Rows(I).Item("E_Daen").ToString), Val(DT1.Rows(I).Item("E_SolM").ToString), DT1.Rows(I).Item("E_Money").ToString, False, DT1.Rows(I).Item("CCode").ToString)

                    End If

                    If Val(DT1.Rows(I).Item("NumDoc").ToString) <> 0 Then

                        Call Ins_To_Pay(Val(DT1.Rows(I).Item("E_Daen").ToString), Val(DT1.Rows(I).Item("Type").ToString), Val(DT1.Rows(I).Item("NumDoc").ToString), True, Val(DT1.Rows(I).Item("E_SolM").ToString), Val(DT1.Rows(I).Item("Number").ToString), DT1.Rows(I).Item("E_Date").ToString, DT1.Rows(I).Item("E_Code").ToString, DT1.Rows(I).Item("Name").ToString, Val(DT1.Rows(I).Item("NumCode").ToString))

                    End If

                End If

            End If

            Bar1.Value = I + 1

            Application.DoEvents()

        Next

        ' Frees the ledger rows before the stock phase loads DT2.
        DT1.Clear()

        '''''''''''''''''''''''''''''''''''' STO & INV ---------------------------------

        Label1.Text = "ترتيب أرصدة المواد والفواتير ..."

        ' Resets every quantity, value and price column of Stock_A so that the invoice replay
        ' rebuilds them from nothing.
        Call Data_UpDate("Stock_A", "FNum1 = 0, FNum2 = 0, NumIn1 = 0, NumIn2 = 0, NumOut1 = 0, NumOut2 = 0, NumNow1 = 0, NumNow2 = 0, UFNum1 = 0, UFNum2 = 0, UNumIn1 = 0, UNumIn2 = 0, UNumOut1 = 0, UNumOut2 = 0, UNumNow1 = 0, UNumNow2 = 0, Rased1 = 0, Rased2 = 0, SolRet = 0, Pur01 = 0, Pur02 = 0, Pur03 = 0, Pur04 = 0, Pur05 = 0, Pur11 = 0, Pur12 = 0, Pur13 = 0, Pur14 = 0, Pur15 = 0, PurF12 = 0, PurF22 = 0, LSale1 = 0, OSale1 = 0, WSale1 = 0, ASale1 = 0, LSale2 = 0, OSale2 = 0, WSale2 = 0, ASale2 = 0", "")

        ' An empty condition is passed, clearing Stock_B before the replay.
        Call Data_Delete("Stock_B", "")

        Call Data_UpDate("Stock_F", "SolRet = 0", "")

        Call Data_UpDate("Stock_G", "SolRet = 0", "")

        If DatabaseType = True Then

            ' Skips CodeInv 4 and rows whose NoInv equals the fixed literal; ordering by Date,
            ' then Number, keeps the lines of one invoice on one date next to each other, which
            ' the Number-change flush depends on.
            GSQLCmd = New SqlClient.SqlCommand("SELECT * From Stock_F_G WHERE [CodeInv] <> 4 And [NoInv] <> '" & "" & "نموذج صنع" & "" & "' Order By [Date], [Number], [Num]", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT2.Load(GDR)
            GDR.Close()

        Else

            AccessCmd = New OleDb.OleDbCommand("SELECT * From Stock_F_G WHERE [CodeInv] <> 4 And [NoInv] <> '" & "" & "نموذج صنع" & "" & "' Order By [Date], [Number], [Num]", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT2.Load(AccessDR)
            AccessDR.Close()

        End If

        Bar1.Maximum = DT2.Rows.Count

        For I = 0 To DT2.Rows.Count - 1

            ' CodeInv picks the replay routine; any value not listed matches no Case, and the row
            ' only advances the bar.
            Select Case Val(DT2.Rows(I).Item("CodeInv").ToString)

                Case 0, 1, 2, 5, 8, 9

                    ' The first qualifying line adopts its invoice Number with SumRate at 0.
                    If Number = 0 Then
                        Number = Val(DT2.Rows(I).Item("Number").ToString)
                        SumRate = 0
                    Else
                        ' A new Number closes the previous invoice: for lines numbered 5, 5, 7,
                        ' the 7 line writes invoice 5's SumRate to Stock_F and restarts the sum at
                        ' 0.
                        If Number <> Val(DT2.Rows(I).Item("Number").ToString) Then
                            Call Data_UpDate("Stock_F", "SolRet = " & Math.Round(SumRate, Users_Digits), " Where [Number] = " & Number)
                            Number = Val(DT2.Rows(I).Item("Number").ToString)
                            SumRate = 0
                        End If
                    End If

                    ' An empty TypeE marks an ordinary item line; any other value goes to the
                    ' Gather routines.
                    If DT2.Rows(I).Item("TypeE").ToString = "" Then

                        If Val(DT2.Rows(I).Item("Total").ToString) <> 0 Then
                            ' Spreads SolOther minus SolH over the invoice by line share: with
                            ' G_Total 200, SolOther 30, SolH 10 and Total 1000 the result is 200 ×
                            ' 20 / 1000 = 4. A zero Total gives R = 0 to avoid dividing by zero.
                            R = Math.Round(Val(DT2.Rows(I).Item("G_Total").ToString) * (Val(DT2.Rows(I).Item("SolOther").ToString) - Val(DT2.Rows(I).Item("SolH").ToString)) / Val(DT2.Rows(I).Item("Total").ToString), Users_Digits)
                        Else
                            R = 0
                        End If

                        Call Add_Items_Balance(DT2.Rows(I).Item("NoInv").ToString, DT2.Rows(I).Item("Money").ToString, Val(DT2.Rows(I).Item("SolM").ToString), R, DT2.Rows(I).Item("Send").ToString, DT2.Rows(I).Item("G_Code").ToString, DT2.Rows(I).Item("Stock").ToString, DT2.Rows(I).Item("Mensure").ToString, DT2.Rows(I).Item("Color").ToString, DT2.Rows(I).Item("Type").ToString, Val(DT2.Rows(I).Item("Qty").ToString), Val(DT2.Rows(I).Item("UPrice").ToString), Val(DT2.Rows(I).Item("G_Total").ToString), SolRet)

                        ' Stores this line's SolRet on the matching Stock_G row, keyed by the
                        ' current Number and the line's Num.
                        Call Data_UpDate("Stock_G", "SolRet = " & Math.Round(SolRet, Users_Digits), " Where [TypeE] = '' And [Number] = " & Number & " And [Num] = " & Val(DT2.Rows(I).Item("Num").ToString))

                        ' Rounded at each step to Users_Digits, so the stored invoice total equals
                        ' the sum of the rounded line values.
                        SumRate = Math.Round(SumRate + SolRet, Users_Digits)

                    Else

                        ' The gathered line uses the current Number, which has just been set or
                        ' confirmed above.
                        Call Add_Items_Gather(Number, DT2.Rows(I).Item("NoInv").ToString, DT2.Rows(I).Item("Money").ToString, Val(DT2.Rows(I).Item("SolM").ToString), DT2.Rows(I).Item("Send").ToString, Val(DT2.Rows(I).Item("G_NumCode").ToString), DT2.Rows(I).Item("Stock").ToString, DT2.Rows(I).Item("Mensure").ToString, DT2.Rows(I).Item("Color").ToString, DT2.Rows(I).Item("Type").ToString, Val(DT2.Rows(I).Item("Qty").ToString), DT2.Rows(I).Item("Gather").ToString, Val(DT2.Rows(I).Item("G_Total").ToString), False)

                    End If

                ' CodeInv 6 lines do not touch Number or SumRate, so they never trigger a Stock_F
                ' flush.
                Case 6

                    If DT2.Rows(I).Item("TypeE").ToString = "" Then

                        If Val(DT2.Rows(I).Item("SolNet").ToString) <> 0 Then
                            ' Same share idea on SolNet: G_Total 200, SolOther 30 and SolNet 600
                            ' give 200 × 30 / 600 = 10; a zero SolNet gives 0.
                            R = Math.Round(Val(DT2.Rows(I).Item("G_Total").ToString) * Val(DT2.Rows(I).Item("SolOther").ToString) / Val(DT2.Rows(I).Item("SolNet").ToString), Users_Digits)
                        Else
                            R = 0
                        End If

                        Call Add_Balance_Items(Val(DT2.Rows(I).Item("VAT").ToString), R, DT2.Rows(I).Item("Send").ToString, DT2.Rows(I).Item("G_Code").ToString, DT2.Rows(I).Item("Stock").ToString, DT2.Rows(I).Item("Mensure").ToString, DT2.Rows(I).Item("Color").ToString, DT2.Rows(I).Item("Type").ToString, Val(DT2.Rows(I).Item("Qty").ToString), Val(DT2.Rows(I).Item("UPrice").ToString), Val(DT2.Rows(I).Item("G_Total").ToString))

                    Else

                        Call Add_Gather_Items(Val(DT2.Rows(I).Item("Number").ToString), DT2.Rows(I).Item("Send").ToString, Val(DT2.Rows(I).Item("G_NumCode").ToString), DT2.Rows(I).Item("Stock").ToString, DT2.Rows(I).Item("Mensure").ToString, DT2.Rows(I).Item("Color").ToString, DT2.Rows(I).Item("Type").ToString, Val(DT2.Rows(I).Item("Qty").ToString), DT2.Rows(I).Item("Gather").ToString, Val(DT2.Rows(I).Item("G_Total").ToString), False)

                    End If

                ' A move takes two consecutive rows: the Stock of row I + 1 is passed as the
                ' second stock.
                Case 7

                    Call Add_Moving_Items(DT2.Rows(I).Item("Send").ToString, DT2.Rows(I).Item("G_Code").ToString, DT2.Rows(I).Item("Stock").ToString, DT2.Rows(I + 1).Item("Stock").ToString, DT2.Rows(I).Item("Mensure").ToString, DT2.Rows(I).Item("Color").ToString, DT2.Rows(I).Item("Type").ToString, Val(DT2.Rows(I).Item("Qty").ToString))

                    ' Skips the paired row so that it is not replayed as a line of its own; the
                    ' bar below then shows that row as done as well.
                    I += 1

            End Select

            Bar1.Value = I + 1

            Application.DoEvents()

        Next

        ' Flushes the last invoice, which has no following Number change to write it.
        If Number <> 0 Then
            Call Data_UpDate("Stock_F", "SolRet = " & Math.Round(SumRate, Users_Digits), " Where [Number] = " & Number)
        End If

        DT2.Clear()

        Me.Cursor = Cursors.Default

        ' Closes the connections opened at the start, after the last query.
        Call Close_Net()

        CmdOk.Enabled = True
        CmdCancel.Enabled = True

        ' The buttons are re-enabled first, then the form closes once the rebuild ends.
        Me.Close()

    End Sub

    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click

        Me.Close()

    End Sub

    Private Sub FrmStr_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Starts the bar empty each time the form opens.
        Bar1.Value = 0

    End Sub

End Class
