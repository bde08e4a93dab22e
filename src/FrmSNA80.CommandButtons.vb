Imports CrystalDecisions.CrystalReports.Engine
Partial Public Class FrmSNA80
    Inherits System.Windows.Forms.Form

#Disable Warning IDE1006 ' Naming Styles

    Private NewEdit As Boolean

    Private Sub CmdQty_Click(sender As Object, e As EventArgs) Handles CmdQty.Click
        On Error Resume Next
        If DG1.RowCount <= 0 Then Exit Sub
        j = Val(InputBox(LMessage(23), STitle, "1"))
        If j = 0 Then Exit Sub
        With DG1
            For i = 0 To .RowCount - 1
                If DG1_Type = 0 Then .Item(1, i).Value = Val(.Item(1, i).Value) * j : Collect_Numbers(DG1, False, 0, i, False, False, 6)
                If DG1_Type = 1 Then
                    If .Item(23, i).Value <> "G" Then
                        If Users_Check(11) Then .Item(8, i).Value = Val(.Item(8, i).Value) * j Else .Item(7, i).Value = Val(.Item(7, i).Value) * j : .Item(8, i).Value = Math.Round(Val(.Item(7, i).Value) * Val(.Item(24, i).Value), Users_Digits)
                        Collect_Numbers(DG1, InvAudit.Checked, 0, i, Inv_Rec.Check(27), Inv_Rec.Check(30), 1)
                    End If
                End If
                If DG1_Type = 2 Then .Item(3, i).Value = Val(.Item(3, i).Value) * j : Collect_Numbers(DG1, InvAudit.Checked, 0, i, Sum_Rec.Check(14), False, 5)
            Next
        End With
        SumNumbers(1, False)
        SumNumbers(2, False)
        SomethingChanged()
    End Sub

    Private Sub CmdXls_Click(sender As Object, e As EventArgs) Handles CmdXls.Click
        On Error Resume Next

        Dim XFrm As New FrmExcelA
        If XFrm.ShowDialog(Me) = DialogResult.Yes Then
            Cursor = Cursors.WaitCursor

            If DG1.RowCount = 0 Then i = 0 Else i = DG1.CurrentRow.Index

            For v As Integer = 0 To XFrm.DG.RowCount - 1

                If DG1.RowCount = 0 Then DG1.Rows.Insert(0) Else i += 1 : DG1.Rows.Insert(i)

                j = 0
                For s As Integer = 0 To DG1.ColumnCount - 1
                    For I1 As Integer = 0 To DG1.ColumnCount - 1
                        If DG1.Columns(I1).DisplayIndex = s And DG1.Columns(I1).Visible Then DG1.Item(I1, i).Value = XFrm.DG.Item(j, v).Value.ToString : j += 1 : Exit For
                    Next
                Next

                Application.DoEvents()

            Next

            SumNumbers(1, False)
            SumNumbers(2, False)

            Cursor = Cursors.Default

            SomethingChanged()

        End If

    End Sub

    Private Sub CmdXls1_Click(sender As Object, e As EventArgs) Handles CmdXls1.Click
        With ExpExcelA
            .DG = DG1
            .ViewHide = False
            .ShowDialog(Me)
        End With
    End Sub

    Private Sub CmdFields_Click(sender As Object, e As EventArgs) Handles CmdFields.Click

        If DG1_Type = 0 Then
            Temp_Con_Rec = Con_Rec
            FrmFixedA.Tag = "I"
            T_NumRec = 40
            FrmFixedA.ShowDialog(Me)
            If PassGo Then
                Con_Rec = Temp_Con_Rec
                For S As Integer = 0 To Con_Rec.ItemsSerial.Count - 2
                    UpDateData("ACC_T", "[NumDoc] = '" & Con_Rec.ItemsWidth(S) & "*" & Con_Rec.ItemsSerial(S) & "', [Note] = '" & Con_Rec.ItemsText(S) & "|" & Con_Rec.OItemsText(S) & "'", " Where [T_UUID] = '0' And [Num] = " & 113 + S & " And [NumK] = " & Con_Rec.Rec_Number & " And [Amount] = " & CodeInv)
                Next
                Get_Fields()
                DG_Size(1)
                If DG1.RowCount > 0 Then DG1.CurrentCell = DG1.Rows(0).Cells(CCell(DG1, -1))
            End If

        ElseIf DG1_Type = 1 Then
            Temp_Inv_Rec = Inv_Rec
            FrmFixedA.Tag = "A"
            T_NumRec = 8
            FrmFixedA.ShowDialog(Me)
            If PassGo Then
                Inv_Rec = Temp_Inv_Rec
                For S As Integer = 0 To Inv_Rec.ItemsSerial.Count - 2
                    UpDateData("ACC_T", "[NumDoc] = '" & Inv_Rec.ItemsWidth(S) & "*" & Inv_Rec.ItemsSerial(S) & "', [Note] = '" & Inv_Rec.ItemsText(S) & "|" & Inv_Rec.OItemsText(S) & "'", " Where [T_UUID] = '0' And [Num] = " & 120 + S & " And [NumK] = " & Inv_Rec.Rec_Number & " And [Amount] = " & InvCodeInv)
                Next
                Get_Fields()
                DG_Size(1)
                If DG1.RowCount > 0 Then DG1.CurrentCell = DG1.Rows(0).Cells(CCell(DG1, -1))
            End If

        ElseIf DG1_Type = 2 Then
            Temp_Sum_Rec = Sum_Rec
            FrmFixedA.Tag = "G"
            T_NumRec = 28
            FrmFixedA.ShowDialog(Me)
            If PassGo Then
                Sum_Rec = Temp_Sum_Rec
                For S As Integer = 0 To Sum_Rec.ItemsSerial.Count - 2
                    UpDateData("ACC_T", "[NumDoc] = '" & Sum_Rec.ItemsWidth(S) & "*" & Sum_Rec.ItemsSerial(S) & "', [Note] = '" & Sum_Rec.ItemsText(S) & "|" & Sum_Rec.OItemsText(S) & "'", " Where [T_UUID] = '0' And [Num] = " & 114 + S & " And [NumK] = " & Sum_Rec.Rec_Number & " And [Amount] = " & InvCodeInv)
                Next
                Get_Fields()
                DG_Size(1)
                If DG1.RowCount > 0 Then DG1.CurrentCell = DG1.Rows(0).Cells(CCell(DG1, -1))
            End If
        End If

    End Sub

    Private Sub CmdRef_Click(sender As Object, e As EventArgs) Handles CmdRef.Click
        On Error Resume Next
        If DG1_Type = 1 Then DG1.Sort(DG1.Columns(3), System.ComponentModel.ListSortDirection.Ascending) Else DG1.Sort(DG1.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
        For i = 0 To DG1.RowCount - 1
            If DG1_Type = 1 And (DG1(3, 0).Value = "" Or DG1(3, 0).Value Is Nothing) Then DG1.Rows.RemoveAt(0) : Continue For
            If DG1_Type <> 1 And (DG1(0, 0).Value = "" Or DG1(0, 0).Value Is Nothing) Then DG1.Rows.RemoveAt(0) : Continue For
            Exit For
        Next
        DG1.RowCount += 50
        SumNumbers(1, False)
        SomethingChanged()
    End Sub

    Private Sub CmdPrint_Click(sender As Object, e As EventArgs) Handles CmdPrint.Click
        On Error Resume Next

        Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & SCode.Text.Replace("'", "''") & "'", "ACC_A", DS)
        Read_To_DataSet("SELECT * FROM ACC_B Where [Code] = '" & CCode.Text.Replace("'", "''") & "'", "ACC_B", DS)

        If DG1_Type = 0 Then
            Read_To_DataSet("SELECT * FROM Stock_L_M Where [UUID] = '" & UUID & "'", "Stock_L_M", DS)
        ElseIf DG1_Type = 1 Then
            Read_To_DataSet("SELECT * FROM [Stock_L] Where [UUID] = '" & UUID & "'", "Stock_L_M", DS)
            Read_To_DataSet("SELECT * FROM Stock_F_G Where [UUID] = '" & F_UUID & "'", "Stock_F_G", DS)
            Read_To_DataSet("SELECT * FROM StockAB", "StockAB", DS)
        ElseIf DG1_Type = 2 Then
            Read_To_DataSet("SELECT * FROM [Stock_L] Where [UUID] = '" & UUID & "'", "Stock_L_M", DS)
            Read_To_DataSet("SELECT * FROM Stock_F_G Where [UUID] = '" & F_UUID & "'", "Stock_F_G", DS)
        End If

        Read_To_DataSet("SELECT * FROM ACC_Y", "ACC_Y", DS)

        EmailTo = DS.Tables("ACC_A").Rows(0).Item("EMail").ToString
        NumbersTo = {DS.Tables("ACC_A").Rows(0).Item("Phone3").ToString}

        If CodeInv = 1 And DG1_Type = 0 Then ClassReportA.Print_Crystal(DS, 103, True) : DS.Clear() : Exit Sub
        If CodeInv = 1 And DG1_Type = 1 Then ClassReportA.Print_Crystal(DS, 104, True) : DS.Clear() : Exit Sub
        If CodeInv = 1 And DG1_Type = 2 Then ClassReportA.Print_Crystal(DS, 105, True) : DS.Clear() : Exit Sub

        If CodeInv = 0 And DG1_Type = 0 Then ClassReportA.Print_Crystal(DS, 107, True) : DS.Clear() : Exit Sub
        If CodeInv = 0 And DG1_Type = 1 Then ClassReportA.Print_Crystal(DS, 108, True) : DS.Clear() : Exit Sub
        If CodeInv = 0 And DG1_Type = 2 Then ClassReportA.Print_Crystal(DS, 109, True) : DS.Clear() : Exit Sub

    End Sub

    Private Sub CmdNew_Click(sender As Object, e As EventArgs) Handles CmdNew.Click
        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then
            T_NumRec = MsgBox(LMessage(18), vbQuestion + vbYesNoCancel, STitle)
            If T_NumRec = vbCancel Then Exit Sub
            Cursor = Cursors.WaitCursor
            If T_NumRec = vbYes Then S_Save(False)
        End If
        If Ok Then Check_For_Edit("Stock_L", NumRec, NewEdit, False, SDate.Value, Tag, 12, True, SalesMan.Text, True) : NewEdit = True : UUID = "" : NumInv.Focus() : Fill_Card(Not Con_Rec.Check(0))
        Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        S_Save(True)
    End Sub

    Private Sub CmdMaster_Click(sender As Object, e As EventArgs) Handles CmdMaster.Click
        On Error Resume Next
        Dim QFrm As New FrmQNA1
        T_UUID = UUID
        GSearch(8) = ""
        New_Edit(10) = Users_CheckL(22)
        If Users_Check(10) Then QFrm.Show(Me) Else QFrm.ShowDialog(Me)
    End Sub

    Private Sub CmdExp_Click(sender As Object, e As EventArgs) Handles CmdExp.Click
        If NumRec = 0 Then Exit Sub
        Dim BarCodeFrm As New FrmSMA06()
        History_Check(134, NumInv.Text, Con_Rec.Shortcut1, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)
        T_UUID = UUID
        tTPay = NumInv.Text
        BarCodeFrm.STable = "Stock_L"
        BarCodeFrm.TNew_Edit = NewEdit
        tNoInv = NoInv
        tSolOther = Val(Discount.Text)
        BarCodeFrm.ShowDialog(Me)
        Discount.Text = tSolOther
    End Sub

    Private Sub CmdExp1_Click(sender As Object, e As EventArgs) Handles CmdExp1.Click
        If NumRec = 0 Then Exit Sub
        Dim BarCodeFrm As New FrmSMA07()
        History_Check(141, NumInv.Text, Con_Rec.Shortcut1, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)
        T_UUID = UUID
        tTPay = NumInv.Text
        BarCodeFrm.Tag = Send.Checked
        BarCodeFrm.STable = "Stock_L"
        BarCodeFrm.TNew_Edit = NewEdit
        tMoney = SMoney.Text
        tSolM = Val(SolM.Text)
        tNoInv = NoInv
        tSolOther = Val(Discount.Text)
        BarCodeFrm.ShowDialog(Me)
        Discount.Text = tSolOther
    End Sub
    Private Sub CmdClose_Click(sender As Object, e As EventArgs) Handles CmdClose.Click

        On Error Resume Next
        If Check_Sync(True) Then Exit Sub
        If NumInv.Text = "" Then MsgBox(LMessage(173), 48 + 0, STitle) : NumInv.Focus() : Ok = False : Exit Sub
        If tNumCode = "" Then MsgBox(LMessage(150), 48 + 0, STitle) : Ok = False : SCode.Focus() : Exit Sub
        If NCustomer = "" And Con_Rec.Check(14) Then MsgBox(LMessage(134), 48 + 0, STitle) : Ok = False : CCode.Focus() : Exit Sub
        If Val(Betwen.Text) <> 0 Then MsgBox(LMessage(128), 48 + 0, STitle) : Ok = False : DG2.Focus() : Exit Sub

        Dim Soler_I As New FrmSMA11
        Soler_I.Tag = Con_Rec.Code4
        If Soler_I.ShowDialog(Me) <> DialogResult.OK Then Exit Sub

        Cursor = Cursors.WaitCursor

        Open_Net()
        Last_UUID_History = UUID
        History_Check(167, NumInv.Text, Con_Rec.Shortcut1, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)
        If Con_Rec.Check(4) And Val(Soler_I.Soler.Text) <> 0 Then
            Ins_To_Flex2(Val(Soler_I.Soler.Text), Soler_I.SCode.Text, Soler_I.SName.Text, Soler_I.RMoney.Value)
            SumNumbers(2, True)
            NumP = 1
            RemoveVouchersAccountsBalance(UUID, ACC_D_NumB, "Contract")
            If NumQ = 0 Or ACC_D_NumB = -1 Then Read_NumB_ACC_D(8, "", "", "", ACC_D_NumB, 0, "") : NumQ = Add_Empty_Rec(25, "ACC_D", 8, NumInv.Text, NoInv, UUID)
            With DG2
                For S As Integer = 0 To .RowCount - 1
                    If .Item(9, S).Value = "" And .Item(2, S).Value <> "" Then .Item(9, S).Value = Format(SDate.Value, "yyyy/MM/dd")
                    If Trim(.Item(10, S).Value) = "" Then .Item(11, S).Value = ""
                    If Trim(.Item(10, S).Value) <> "" Then .Item(11, S).Value = UUID
                    Save_Accounts_To_Vouchers(Val(.Item(0, S).Value), Val(.Item(1, S).Value), .Item(2, S).Value, .Item(3, S).Value, .Item(4, S).Value, .Item(5, S).Value, .Item(6, S).Value, .Item(7, S).Value, Val(.Item(8, S).Value), .Item(13, S).Value, NoInv, CodeInv, .Item(10, S).Value, .Item(11, S).Value, 0, .Item(9, S).Value, UUID, NumInv.Text, NoInv, SMoney.Text, Val(SolM.Text), Send.Checked, "", 0, "", 14)
                Next
            End With
            DataUpDate("ACC_D", "[NumRec] = '" & NumInv.Text.Trim & "', [Date] = '" & Format(SDate.Value, S_Date) & "', [NumB] = " & ACC_D_NumB & ", [Code] = 8, " &
                   "[NoInv] = '" & NoInv & "', [SSendE] = '', [NoInvE] = '" & Con_Rec.Shortcut2 & "', [NumInv] = " & NumRec & ", [Maden] = " & Val(Maden.Text) & ", " &
                   "[Daen] = " & Val(Daen.Text) & ", [Betwen] = " & Val(Betwen.Text) & ", [Money] = '" & SMoney.Text & "', [SolM] = " & Val(SolM.Text) & ", " &
                   "[NameD] = '" & SalesMan.Text.Trim.Replace("'", "''") & "', [Note] = '" & Note.Text.Trim.Replace("'", "''") & "', [SP] = " & Change_To_String(SP.Checked) & ", " &
                   "[Send] = " & Change_To_String(Send.Checked) & ", " &
                   "[UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'",
                   " Where [UUID] = '" & UUID & "'", NumInv.Text, NoInv, 0, False)
        End If

        DataUpDate("Stock_L", "[NumInv] = '" & NumInv.Text.Trim & "', [RMoney] = '" & Format(Soler_I.RMoney.Value, "dd/MM/yyyy") & "', [SSend] = '1', [Date] = '" & Format(SDate.Value, S_Date) & "', " &
               "[NumB] = " & NumB & ", [NumRec] = " & NumQ & ", [NoInv] = '" & NoInv & "', [NoInvE] = '" & Con_Rec.Shortcut2 & "', [SSendE] = '', " &
               "[NCustomer] = " & CodeInv & ", [Total] = " & Val(Total.Text) & ", " &
               "[SolNet] = " & Val(SolNet.Text) & ", [SolH] = " & Val(SolH.Text) & ", [Discount] = " & Val(Discount.Text) & ", [Money] = '" & SMoney.Text & "', [SolM] = " & Val(SolM.Text) & ", " &
               "[NumCode] = " & Val(NumCode.Text) & ", " &
               "[Code] = '" & SCode.Text.Trim.Replace("'", "''") & "', [Name] = '" & SName.Text.Trim.Replace("'", "''") & "', [CCode] = '" & CCode.Text.Trim.Replace("'", "''") & "', [Customer] = '" & Customer.Text.Trim.Replace("'", "''") & "', " &
               "[Note] = '" & Note.Text.Trim.Replace("'", "''") & "', [SalesMan] = '" & SalesMan.Text.Trim.Replace("'", "''") & "', [Audit] = " & Change_To_String(Audit.Checked) & ", " &
               "[SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(Send.Checked) & ", " &
               "[UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'",
               " Where [UUID] = '" & UUID & "'", NumInv.Text, NoInv, 0, False)

        Is_Save(33) = True : IsChanged = False : IsClose = 1 : NumInv.Focus() : Majed() : Close_Net() : Cursor = Cursors.Default

    End Sub

    Private Sub CmdImage_Click(sender As Object, e As EventArgs) Handles CmdImage.Click
        If NumRec = 0 Then Exit Sub
        Dim BarCodeFrm As New FrmDocA
        History_Check(125, NumInv.Text, Con_Rec.Shortcut1, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)
        tNoInv = NoInv
        tTPay = NumInv.Text
        T_UUID = UUID
        BarCodeFrm.ShowDialog(Me)
    End Sub

End Class
