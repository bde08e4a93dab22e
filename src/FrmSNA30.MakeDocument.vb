' Builds a new document of code 16 from what the form currently shows, once a sync check, the
' options dialog and a Yes confirmation have all passed. It reads settings into BAcc and composes
' the RMoney flag string from them. It then reserves empty Stock_F and ACC_D records that share
' T_UUID and saves the item rows of DG1 and DG2 under that key. Next it copies the Stock_I rows of
' the loaded document and saves the DG0 account rows as vouchers. Both reserved records are then
' filled by UPDATE statements. Last, it restores the date, opens a fresh FrmSNA30 modally and
' closes itself.
Imports System.Data.OleDb
Imports ACCOUNT.MdlConnection
Imports ACCOUNT.Module01
Imports Microsoft.SqlServer.Management.Smo
Imports System.Data.SqlClient
Partial Public Class FrmSNA30
    Inherits Form

    '----------------------------------------------------------
    Private Sub CmdMake_Click(sender As Object, e As EventArgs) Handles CmdMake.Click
        ' From here on, any runtime error is skipped and the next statement runs, so later saves
        ' still execute after an earlier step fails.
        On Error Resume Next
        ' A True result from Check_Sync ends the handler before the connection is opened or
        ' anything is written.
        If Check_Sync(True) Then Exit Sub

        OptionsA.Tag = 9
        OptionsA.ShowDialog(Me)
        ' The Tag value 9 is set before the dialog opens, and a Cancel result ends the handler
        ' here.
        If OptionsA.DialogResult = DialogResult.Cancel Then Exit Sub

        ' Only an explicit Yes continues; No returns without changes.
        If (MsgBox(LMessage(8), MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) = MsgBoxResult.Yes) = False Then
            Exit Sub
        End If

        Dim PartyNumE As Integer = 0
        Dim BAcc As Coll_Recs = Coll_Rec
        Dim Sol As Byte = 0
        Dim NumAcc As Integer = 0
        ' nDate keeps the entered date so SDate can be restored at the end, after OptionsA.Check
        ' may have replaced it with today.
        Dim nDate As Date = SDate.Value
        Dim tNumRec As Integer = 0

        Open_Net()

        Cursor = Cursors.WaitCursor

        tNoInv = OptionsA.NoInv6.Text

        ' RMoney becomes a 10-character flag string: five zeros, then "100" or "000" from
        ' Check(11), then one digit each for Check(12) and Check(7). For example, Check(11) and
        ' Check(7) set with Check(12) clear gives "0000010001".
        Dim RMoney As String = "00000"

        If OptionsA.Check Then
            SDate.Value = Now.Date
        End If

        NumP = 1

        ' The Check flags, Shortcut2, NumInv and SInvQty read from BAcc below all come from this
        ' call with index 0, the invoice number and code 16.
        Read_Coll_Rec(0, tNoInv, 16, BAcc)

        If BAcc.Check(11) Then
            RMoney &= "100"
        Else
            RMoney &= "000"
        End If

        If BAcc.Check(12) Then
            RMoney &= "1"
        Else
            RMoney &= "0"
        End If

        If BAcc.Check(7) Then
            RMoney &= "1"
        Else
            RMoney &= "0"
        End If

        SumNumbers(1)
        SumNumbers(2)

        Dim NumR As String = ""

        TPayE.Text = Users_PartName

        If BAcc.Check(6) Then
            ' When Check(6) is set, a row built from the totals and party fields is added to DG0,
            ' so it is saved with the other DG0 rows in the voucher loop.
            Ins_To_Coll_Flex(DG0, BAcc, 16, Val(Total1.Text), Val(Total2.Text), Val(SolOther.Text), SCode.Text, SName.Text, CCode.Text, Customer.Text, SMoney.Text, Val(SolM.Text), SDate.Value)
            SumNumbers(0)
        End If

        ' NumR and NumAcc come back from this call; NumR is passed to every insert and update that
        ' follows.
        Read_NumB_StockF(16, tNoInv, BAcc.NumInv, BAcc.SInvQty, NumAcc, NumR)

        History_Check(89, NumInv.Text, BAcc.Shortcut1, SName.Text & " - " & Total1.Text & " - " & Total2.Text)

        '--------------
        T_NumRec = Add_Empty_Rec(13, "Stock_F", 16, NumR, tNoInv, T_UUID)

        ' PartyNumE is filled here and later written as the NumB of the ACC_D record.
        Read_NumB_ACC_D(20, "", "", "", PartyNumE, 0, "")

        ' If this returns 0, the voucher loop and the ACC_D update are both skipped, and Stock_F
        ' is still updated with NumRec 0.
        tNumRec = Add_Empty_Rec(25, "ACC_D", 20, NumR, tNoInv, T_UUID)

        ' --------------
        For T = 1 To 2
            Dim tMaden As Double

            ' Pass 1 saves DG1 with Sol 1 and Total1 as tMaden; pass 2 saves DG2 with Sol 0 and
            ' Total2.
            If T = 1 Then
                Sol = 1
                tMaden = Val(Total1.Text)
            ElseIf T = 2 Then
                Sol = 0
                tMaden = Val(Total2.Text)
            End If

            ' The grid is looked up by name among all child controls and typed as Object, so
            ' RowCount and Item are resolved late-bound.
            Dim InfDG As Object = Controls.Find("DG" & T, True).FirstOrDefault

            For R = 0 To InfDG.RowCount - 1
                Save_Items_To_Invoices(InfDG.Item(0, R).Value, InfDG.Item(1, R).Value,
                InfDG.Item(2, R).Value, InfDG.Item(3, R).Value, InfDG.Item(4, R).Value,
                InfDG.Item(5, R).Value, InfDG.Item(6, R).Value, InfDG.Item(7, R).Value,
                 Val(InfDG.Item(8, R).Value), InfDG.Item(9, R).Value, 0, Val(InfDG.Item(10, R).Value), Sol,
                0, Val(InfDG.Item(11, R).Value), Val(InfDG.Item(11, R).Value), InfDG.Item(12, R).Value,
                InfDG.Item(14, R).Value, InfDG.Item(15, R).Value, Val(InfDG.Item(19, R).Value), InfDG.Item(20, R).Value,
                Val(InfDG.Item(22, R).Value), T_UUID, SDate.Value, 16,
                tNoInv, NumR, TPayE.Text, SMoney.Text, SolM.Text, RMoney, BAcc.Check(13), Val(InfDG.Item(21, R).Value), tMaden, Val(SolOther.Text), 0, 0,
                SCode.Text, SName.Text, False)
            Next

        Next

        ' ------------------------------------------
        Read_To_DataSet("SELECT * FROM [Stock_I] Where I_UUID = '" & UUID & "' Order By Num", "Stock_I", DS)

        ' Each Stock_I row of the loaded document (UUID) is copied under T_UUID, with single
        ' quotes doubled in text columns and Num and Amount inserted unquoted.
        For R = 0 To DS.Tables("Stock_I").Rows.Count - 1
            DataInsert("Stock_I", "[I_UUID], [Num], [SDesc], [Amount], [Note]",
                       "'" & T_UUID & "', " & DS.Tables("Stock_I").Rows(R)("Num").ToString &
                ", '" & DS.Tables("Stock_I").Rows(R)("SDesc").ToString.Replace("'", "''") &
                "', " & DS.Tables("Stock_I").Rows(R)("Amount").ToString &
                ", '" & DS.Tables("Stock_I").Rows(R)("Note").ToString.Replace("'", "''") & "'", NumR, tNoInv, 0, False)
        Next

        ' Clearing the table stops a later load into DS from appending to these rows.
        DS.Tables("Stock_I").Clear()

        ' --------------
        If tNumRec <> 0 Then
            NumP = 1

            With DG0
                For R = 0 To .RowCount - 1
                    ' A row with an account code but no date gets the document date, so that CDate
                    ' below has a value to convert.
                    If .Item(9, R).Value = "" And .Item(2, R).Value <> "" Then .Item(9, R).Value = Format(SDate.Value, "yyyy/MM/dd")

                    ' Column 11 is emptied when column 10 is blank and is set to T_UUID otherwise.
                    If Trim(.Item(10, R).Value) = "" Then
                        .Item(11, R).Value = ""
                    End If

                    If Trim(.Item(10, R).Value) <> "" Then
                        .Item(11, R).Value = T_UUID
                    End If

                    Save_Accounts_To_Vouchers(Val(.Item(0, R).Value), Val(.Item(1, R).Value), .Item(2, R).Value, .Item(3, R).Value,
                                              .Item(4, R).Value, .Item(5, R).Value, .Item(6, R).Value, .Item(7, R).Value, Val(.Item(8, R).Value),
                                              .Item(13, R).Value, tNoInv, 16, .Item(10, R).Value, .Item(11, R).Value, 0, CDate(.Item(9, R).Value),
                                             T_UUID, NumR, tNoInv, SMoney.Text, SolM.Text, BAcc.Check(7), "", 0, "", 20)
                Next
            End With
        End If

        ' -----------------
        If tNumRec <> 0 Then
            ' This fills the reserved ACC_D record, linking it to the Stock_F record through
            ' NumInv = T_NumRec and stamping the user and today's date.
            DataUpDate("ACC_D", "[NumRec] = '" & NumR & "', [Date] = '" & Format(SDate.Value, S_Date) &
                        "', [NumB] = " & PartyNumE & ", [Code] = 20, [NoInv] = '" & tNoInv.Replace("'", "''") &
                        "', [SSendE] = '', [NoInvE] = '" & BAcc.Shortcut2.Replace("'", "''") & "', [NumInv] = " & T_NumRec &
                        ", [Maden] = " & Val(Maden.Text) &
                        ", [Daen] = " & Val(Daen.Text) &
                        ", [Betwen] = " & Val(Betwen.Text) &
                        ", [Money] = '" & SMoney.Text.Replace("'", "''") & "', [SolM] = " & Val(SolM.Text) &
                        ", [NameD] = '" & TPayE.Text.Trim.Replace("'", "''") + "', [Note] = '" & Note.Text.Trim.Replace("'", "''") & "', [SP] = " & Change_To_String(SP.Checked) &
                        ", [Send] = " & Change_To_String(BAcc.Check(7)) & ", [UserName] = '" & Users_UserName.Replace("'", "''") &
                        "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & T_UUID & "'", NumR, tNoInv, 0, False)
        End If

        ' ------------------
        Dim maden1 As Double = Val(Total1.Text)
        ' net from Total2 is stored as SolNet and maden1 from Total1 as Total.
        Dim net As Double = Val(Total2.Text)


        ' This fills the Stock_F record, linking back to ACC_D through NumRec = tNumRec; its Send
        ' follows Check(13), while ACC_D used Check(7).
        DataUpDate("Stock_F", "[NumInv] = '" & NumR & "', [Date] = '" & Format(SDate.Value, S_Date) &
                    "', [NumB] = " & NumAcc & ", [NumRec] = " & tNumRec & ", [SSendE] = '', [CodeInv] = 16, [NoInv] = '" & tNoInv.Replace("'", "''") &
                    "', [NoInvE] = '" & BAcc.Shortcut2.Replace("'", "''") & "', [Total] = " & maden1 &
                    ", [SolNet] = " & net &
                    ", [SolOther] = " & Val(SolOther.Text) &
                    ", [Money] = '" & SMoney.Text.Replace("'", "''") & "', [RMoney] = '" & RMoney & "', [SolM] = " & Val(SolM.Text) &
                    ", [Code] = '" & SCode.Text.Trim.Replace("'", "''") & "', [Name] = '" & SName.Text.Trim.Replace("'", "''") &
                    "', [CCode] = '" & CCode.Text.Trim.Replace("'", "''") & "', [Customer] = '" & Customer.Text.Trim.Replace("'", "''") &
                    "', [TSale] = '" & TSale.Text.Trim.Replace("'", "''") & "', [TPayE] = '" & TPayE.Text.Trim.Replace("'", "''") + "', [Note] = '" & Note.Text.Trim.Replace("'", "''") &
                    "', [SalesMan] = '" & SalesMan.Text.Trim.Replace("'", "''") & "', [Audit] = " & Change_To_String(Audit.Checked) &
                    ", [SP] = " & Change_To_String(SP.Checked) &
                    ", [Send] = " & Change_To_String(BAcc.Check(13)) & ", [UserName] = '" & Users_UserName.Replace("'", "''") &
                    "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & T_UUID & "'", NumR, tNoInv, 0, False)
        ' --------------
        Cursor = Cursors.Default

        ' The date entered before OptionsA.Check could override it is put back.
        SDate.Value = nDate

        ' This closes the connection opened by Open_Net near the start.
        Close_Net()

        Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Tag, 7, True, TPayE.Text, True)

        '------------------
        Dim NewFaktura As New FrmSNA30

        ' Users_Check(10) is cleared while the new form is shown modally and restored afterwards
        ' from Ok.
        Ok = Users_Check(10)
        Users_Check(10) = False

        ' tCodeInv, GSearch(14) and New_Edit(15) are set before ShowDialog, so the new form opens
        ' with these values.
        tCodeInv = 16

        GSearch(14) = ""

        New_Edit(15) = Users_CheckL(82)

        NewFaktura.ShowDialog(Me)

        Users_Check(10) = Ok

        ' SExit is set just before Close so the closing path can tell this exit apart.
        SExit = True

        Close()
    End Sub

End Class
