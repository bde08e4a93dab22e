' Creates a new document with invoice code 16 from the data on this form. After a sync check, an
' options dialog and a yes/no prompt, it adds empty Stock_F and ACC_D header records tied to
' T_UUID. It then saves the item rows of DG1 and DG2 and the account rows of DG0 against those
' records, copies the Stock_I lines of the current UUID, and fills in both headers with UPDATE
' statements. Last, it opens a fresh FrmVELLANO30 and closes this one.
Imports ACCOUNT.MdlConnection
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class FrmVELLANO30
    Inherits System.Windows.Forms.Form

    Private Sub CmdMake_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMake.Click
        ' Any runtime error after this skips only the failing statement and execution carries on,
        ' so a failed save or conversion does not stop the later steps.
        On Error Resume Next
        ' When Check_Sync(True) returns True, the method exits before any dialog is shown or any
        ' row is written.
        If Check_Sync(True) = True Then
            Exit Sub
        End If
        OptionsE.Tag = 9
        OptionsE.ShowDialog(Me)
        If OptionsE.DialogResult = Windows.Forms.DialogResult.Cancel Then Exit Sub
        If MsgBox(LMessage(8), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            Dim NumB As Integer = 0
            Dim Q_Coll_Rec As Coll_Recs = Coll_Rec
            Dim Check As Byte = 0
            Dim NumStockF As Integer = 0
            Dim Solice As Double
            Dim Sol As Double
            Dim SNumRec, SInv As String
            ' SDateN keeps the date on the form, because the options check may set SDate to today;
            ' it is put back after the headers are saved.
            Dim SDateN As DateTime = SDate.Value
            Dim NumStockI As Integer = 0
            Dim i As Integer
            Call Open_Net()
            Me.Cursor = Cursors.WaitCursor
            tNoInv = OptionsE.NoInv6.Text
            ' SInv is a ten-character flag string that is stored in Stock_F.RMoney. For example,
            ' Check(11) true, Check(12) false and Check(7) true give "00000" + "100" + "0" + "1" =
            ' "0000010001".
            SInv = "00000"
            If OptionsE.Check = True Then
                SDate.Value = Now.Date
                NumP = 1
            End If
            Read_Coll_Rec(0, tNoInv, 16, Q_Coll_Rec)
            ' From here on the document uses Shortcut1 of the record read for the option's NoInv6
            ' value, not the text typed in the dialog.
            tNoInv = Q_Coll_Rec.Shortcut1
            If Q_Coll_Rec.Check(11) Then SInv += "100" Else SInv += "000"
            If Q_Coll_Rec.Check(12) Then SInv += "1" Else SInv += "0"
            If Q_Coll_Rec.Check(7) Then SInv += "1" Else SInv += "0"
            SumNumbers(1)
            SumNumbers(2)
            SNumRec = ""
            TPayE.Text = Users_PartName
            If Q_Coll_Rec.Check(6) Then
                Ins_To_Coll_Flex(DG0, Q_Coll_Rec, 16, Val(Total1.Text), Val(Total2.Text), Val(SolOther.Text), SCode.Text, SName.Text, CCode.Text, Customer.Text, SMoney.Text, Val(SolM.Text), SDate.Value)
                SumNumbers(0)
            End If

            ' NumStockF and SNumRec are filled here for the new document; SNumRec is cleared just
            ' before this call.
            Read_NumB_StockF(16, tNoInv, Q_Coll_Rec.NumInv, Q_Coll_Rec.SInvQty, NumStockF, SNumRec)
            History_Check(89, NumInv.Text, Q_Coll_Rec.Shortcut2, SName.Text & " - " & Total1.Text & " - " & Total2.Text)

            ' A blank Stock_F row is reserved first. The number it returns is written later into
            ' the ACC_D header as NumInv.
            T_NumRec = Add_Empty_Rec(13, "Stock_F", 16, SNumRec, tNoInv, T_UUID)

            Read_NumB_ACC_D(20, "", "", "", NumB, 0, "")
            ' NumStockI is 0 when no ACC_D row was added. In that case neither the DG0 vouchers
            ' nor the ACC_D header update are written.
            NumStockI = Add_Empty_Rec(25, "ACC_D", 20, SNumRec, tNoInv, T_UUID)

            ' Pass 1 saves DG1 with Check = 1 against Total1, and pass 2 saves DG2 with Check = 0
            ' against Total2.
            For k = 1 To 2
                If k = 1 Then
                    Check = 1
                    Solice = Val(Total1.Text)
                ElseIf k = 2 Then
                    Check = 0
                    Solice = Val(Total2.Text)
                End If

                ' Controls.Find searches child containers as well. The cast to Object makes the
                ' grid calls late-bound.
                With CType(Controls.Find("DG" & CStr(k), True).FirstOrDefault, Object)
                    For j = 0 To .RowCount - 1
                        ' Column 11 of the row is passed as two separate arguments.
                        Call Save_Items_To_Invoices(.Item(0, j).Value, .Item(1, j).Value, .Item(2, j).Value, .Item(3, j).Value, .Item(4, j).Value, .Item(5, j).Value, .Item(6, j).Value, .Item(7, j).Value, Val(.Item(8, j).Value), .Item(9, j).Value, 0, Val(.Item(10, j).Value), Check, 0, Val(.Item(11, j).Value), Val(.Item(11, j).Value), .Item(12, j).Value, .Item(14, j).Value, .Item(15, j).Value, Val(.Item(19, j).Value), .Item(20, j).Value, Val(.Item(22, j).Value), T_UUID, SDate.Value, 16, tNoInv, SNumRec, TPayE.Text, SMoney.Text, SolM.Text, SInv, Q_Coll_Rec.Check(13), Val(.Item(21, j).Value), Solice, Val(SolOther.Text), 0, 0, SCode.Text, SName.Text, False)
                    Next
                End With
            Next

            ' Copies each Stock_I line of the current UUID under the new T_UUID and keeps the
            ' original Num order.
            Read_To_DataSet("SELECT * FROM [Stock_I]" & " Where I_UUID = '" & UUID & "' Order By Num", "Stock_I", DS)
            For i = 0 To DS.Tables("Stock_I").Rows.Count - 1
                DataInsert("Stock_I", "[I_UUID], [Num], [SDesc], [Amount], [Note]", "'" & T_UUID & "', " & DS.Tables("Stock_I").Rows(i)("Num").ToString & ", '" & SqlText(DS.Tables("Stock_I").Rows(i)("SDesc").ToString) & "', " & DS.Tables("Stock_I").Rows(i)("Amount").ToString & ", '" & SqlText(DS.Tables("Stock_I").Rows(i)("Note").ToString) & "'", SNumRec, tNoInv, 0, False)
            Next
            ' The Stock_I table in DS is emptied so later reads into it start fresh.
            DS.Tables("Stock_I").Clear()

            If NumStockI <> 0 Then
                NumP = 1
                With DG0
                    For j = 0 To .RowCount - 1
                        ' A row that has text in column 2 but no date in column 9 takes the form
                        ' date. CDate then converts that column when the voucher is saved.
                        If .Item(9, j).Value = "" And .Item(2, j).Value <> "" Then .Item(9, j).Value = Format(SDate.Value, "dd/MM/yyyy")
                        ' Column 11 is set to T_UUID only when column 10 has a value; otherwise it
                        ' is cleared.
                        If Trim(.Item(10, j).Value) = "" Then
                            .Item(11, j).Value = ""
                        End If
                        If Trim(.Item(10, j).Value) <> "" Then
                            .Item(11, j).Value = T_UUID
                        End If

                        Save_Accounts_To_Vouchers(Val(.Item(0, j).Value), Val(.Item(1, j).Value), .Item(2, j).Value, .Item(3, j).Value, .Item(4, j).Value, .Item(5, j).Value, .Item(6, j).Value, .Item(7, j).Value, Val(.Item(8, j).Value), .Item(13, j).Value, tNoInv, 16, .Item(10, j).Value, .Item(11, j).Value, 0, CDate(.Item(9, j).Value), T_UUID, SNumRec, tNoInv, SMoney.Text, SolM.Text, Q_Coll_Rec.Check(7), "", 0, "", 20)
                    Next
                End With
            End If

            If NumStockI <> 0 Then
                ' Fills the reserved ACC_D row with the voucher header: the NumB read earlier,
                ' code 20, and the debit, credit and balance totals.
                DataUpDate("ACC_D", "[NumRec] = '" & SqlText(SNumRec) & "', [Date] = '" & Format(SDate.Value, S_Date) & "', [NumB] = " & NumB & ", [Code] = 20, [NoInv] = '" & SqlText(tNoInv) & "', [SSendE] = '', [NoInvE] = '" & SqlText(Q_Coll_Rec.Shortcut2) & "', [NumInv] = " & T_NumRec & ", [Maden] = " & Val(Maden.Text) & ", [Daen] = " & Val(Daen.Text) & ", [Betwen] = " & Val(Betwen.Text) & ", [Money] = '" & SqlText(SMoney.Text) & "', [SolM] = " & Val(SolM.Text) & ", [NameD] = '" & SqlText(TPayE.Text.Trim()) & "', [Note] = '" & SqlText(Note.Text.Trim) & "', [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(Q_Coll_Rec.Check(7)) & ", [UserName] = '" & SqlText(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & T_UUID & "'", SNumRec, tNoInv, 0, False)
            End If
            Solice = Val(Total1.Text)
            Sol = Val(Total2.Text)
            ' Fills the reserved Stock_F row. NumRec holds NumStockI and RMoney holds the SInv
            ' flags.
            DataUpDate("Stock_F", "[NumInv] = '" & SqlText(SNumRec) & "', [Date] = '" & Format(SDate.Value, S_Date) & "', [NumB] = " & NumStockF & ", [NumRec] = " & NumStockI & ", [SSendE] = '', [CodeInv] = 16, [NoInv] = '" & SqlText(tNoInv) & "', [NoInvE] = '" & SqlText(Q_Coll_Rec.Shortcut2) & "', [Total] = " & Solice & ", [SolNet] = " & Sol & ", [SolOther] = " & Val(SolOther.Text) & ", [Money] = '" & SqlText(SMoney.Text) & "', [RMoney] = '" & SInv & "', [SolM] = " & Val(SolM.Text) & ", [Code] = '" & SqlText(SCode.Text.Trim()) & "', [Name] = '" & SqlText(SName.Text.Trim()) & "', [CCode] = '" & SqlText(CCode.Text.Trim()) & "', [Customer] = '" & SqlText(Customer.Text.Trim()) & "', [TSale] = '" & SqlText(Convert_TSale(TSale.Text, "A")) & "', [TPayE] = '" & SqlText(TPayE.Text.Trim()) & "', [Note] = '" & SqlText(Note.Text.Trim()) & "', [SalesMan] = '" & SqlText(SalesMan.Text.Trim()) & "', [Audit] = " & Change_To_String(Audit.Checked) & ", [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(Q_Coll_Rec.Check(13)) & ", [UserName] = '" & SqlText(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & T_UUID & "'", SNumRec, tNoInv, 0, False)
            Me.Cursor = Cursors.Default
            SDate.Value = SDateN
            Close_Net()
            ' Check_For_Edit is called after Close_Net, with the form date already put back.
            Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 7, True, TPayE.Text, True)
            Dim Frm As New FrmVELLANO30
            ' Users_Check(10) is turned off while the new form is shown modally and is set back to
            ' its old value afterwards.
            Ok = Users_Check(10)
            Users_Check(10) = False
            tCodeInv = 16
            GSearch(14) = ""
            New_Edit(15) = Users_CheckL(82)
            Frm.ShowDialog(Me)
            Users_Check(10) = Ok
            ' SExit is set before Close so the closing code can tell this exit apart from others.
            SExit = True
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Doubles each single quote so text can sit inside the quoted SQL literals built above; for
    ''' example, it's becomes it''s. Nothing gives an empty string.
    ''' </summary>
    Private Shared Function SqlText(ByVal Value As String) As String
        If Value Is Nothing Then Return ""
        Return Value.Replace("'", "''")
    End Function
End Class
