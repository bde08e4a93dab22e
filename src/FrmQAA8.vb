''' <summary>
''' Lists rows of ACC_D_E joined to Stock_D and Stock_F for the voucher kind chosen at open, within
''' a date range and narrowed by text boxes, combo boxes and check boxes, and offers add, edit,
''' delete, print, export, report and renumber commands on them. Me_Load reads the voucher record
''' and fills the combo lists, then sets Is_SP and calls Flex_Ref. Flex_Ref has Reading_Record build
''' the WHERE clause into SWhere, appends the user filter TSFilter, binds the result to DG and
''' recomputes the count and sum labels. Is_SP stays False while Load fills controls, so their
''' change events cannot start queries early. Child forms exchange data through shared globals such
''' as tNoInv, tCodeInv, T_UUID, Is_Save and New_Edit.
''' </summary>
Public Class FrmQAA8
    Dim NoInv As String
    Dim S As String = ""
    Dim SColor As String
    Dim MeText As String

    Dim DS As New DataSet
    Dim CodeInv As Integer
    Dim DT As New DataTable
    Dim Cash_Rec As Cash_Recs

    Dim ArNoInv As New ComboBox
    Dim LCodeInv As New ComboBox
    Dim Is_SP As Boolean = False

    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox

    Dim TSFilter As String
    Dim SWhere As String
    Dim STable As String

    Private Sub C_Labels()
        SetDoubleBuffered(DG)

        Me.Text = TVoucher07(0)
        Label3.Text = TVoucher07(1) & " : "
        Label4.Text = TVoucher07(2) & " : "
        Label7.Text = TVoucher07(3) & " : "
        Label1.Text = TVoucher07(4) & " : "
        Label6.Text = TVoucher07(5) & " : "
        Label10.Text = TVoucher07(6) & " : "
        Label8.Text = TVoucher07(7) & " : "
        Label2.Text = TVoucher07(8) & " : "
        Label5.Text = TVoucher07(9) & " : "
        Label9.Text = TVoucher07(10) & " : "
        Label11.Text = TVoucher07(11) & " : "
        Label12.Text = TVoucher07(12) & " : "

        CheckBox1.Text = TVoucher07(13)
        CheckBox2.Text = TVoucher07(14)
        CheckBox3.Text = TVoucher07(15)
        CheckBox4.Text = TVoucher07(16)
        CheckBox5.Text = TVoucher07(17)

        TQty.ToolTipText = TVoucher07(18)
        STotal.ToolTipText = TVoucher07(19)
        SPaid.ToolTipText = TVoucher07(20)
        GroupBox1.Text = " " & LCommand(24) & " "

        P01.Text = LCommand(1)
        P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11)
        P02.ToolTipText = LCommand(12)
        P03.Text = LCommand(4)
        P03.ToolTipText = LCommand(4)
        P04.Text = LCommand(15)
        P04.ToolTipText = LCommand(15)
        P05.Text = LCommand(2)
        P05.ToolTipText = LCommand(2)
        P06.Text = LCommand(16)
        P06.ToolTipText = LCommand(16)
        P07.Text = LCommand(23)
        P07.ToolTipText = LCommand(23)
        P08.Text = LCommand(21)
        P08.ToolTipText = LCommand(22)
        P09.Text = LCommand(19)
        P09.ToolTipText = LCommand(20)
        P10.Text = LCommand(17)
        P10.ToolTipText = LCommand(18)
        P11.Text = LCommand(75)
        P11.ToolTipText = LCommand(78)
    End Sub

    Private Sub Reading_Record(ByRef S1 As String)
        'On Error Resume Next
        If DatabaseType = 1 Then
            S1 = " Where ACC_D_E.E_Date Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "#"
        Else
            S1 = " Where ACC_D_E.E_Date Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        End If

        S1 &= " And ACC_D_E.NumRec Like '%" & Replace(SNumRec.Text, "'", "''") & "%' " & _
              "And (Stock_F.Code Like '%" & Replace(SName.Text, "'", "''") & "%' Or Stock_F.Name Like '%" & Replace(SName.Text, "'", "''") & "%') " & _
              "And (Stock_F.Ccode Like '%" & Replace(Customer.Text, "'", "''") & "%' Or Stock_F.Customer Like '%" & Replace(Customer.Text, "'", "''") & "%') " & _
              "And (ACC_D_E.Note Like '%" & Replace(Note.Text, "'", "''") & "%' Or ACC_D_E.E_Note Like '%" & Replace(Note.Text, "'", "''") & "%') " & _
              "And Stock_F.NumInv Like '%" & Replace(SNumDoc.Text, "'", "''") & "%' " & _
              "And Stock_D.CodeB Like '%" & Replace(D_CodeB.Text, "'", "''") & "%' " & _
              "And Stock_D.Money Like '%" & Replace(D_Money.Text, "'", "''") & "%' " & _
              "And Stock_D.CodeA = 'AA' And ACC_D_E.NoInv = '" & Replace(NoInv, "'", "''") & "'" & SSP(18)

        If F_NoInv.Text <> "" Then S1 &= " And Stock_F.NoInv = '" & Replace(F_NoInv.Text, "'", "''") & "'"
        If NameD.Text <> "" Then S1 &= " And ACC_D_E.NameD = '" & Replace(NameD.Text, "'", "''") & "'"

        If Filter_Parts(2) = "" And Not Users_EmpChk(100) Then
            S1 &= " And (ACC_D_E.NameD = '" & Replace(Users_PartName, "'", "''") & "' Or ACC_D_E.NameD = '')"
        Else
            If Not Users_EmpChk(100) Then S1 &= Filter_Parts(2)
        End If

        If D_SolM.Text <> "" And DatabaseType = 1 Then S1 &= " And (IIf (Stock_D.SolM = 0, '" & Replace(MethodOfPay1(0), "'", "''") & "', " & _
                                                                    "IIf(Stock_D.SolM = 1, '" & Replace(MethodOfPay1(1), "'", "''") & "', " & _
                                                                    "IIf(Stock_D.SolM = 2, '" & Replace(MethodOfPay1(2), "'", "''") & "', " & _
                                                                    "IIf(Stock_D.SolM = 3, '" & Replace(MethodOfPay1(3), "'", "''") & "', " & _
                                                                                          "'" & Replace(MethodOfPay1(4), "'", "''") & "'))))) = '" & Replace(D_SolM.Text, "'", "''") & "'"
        If D_SolM.Text <> "" And DatabaseType <> 1 Then S1 &= " And (CASE Stock_D.SolM WHEN 0 THEN '" & Replace(MethodOfPay1(0), "'", "''") & "' " & _
                                                                                   "WHEN 1 THEN '" & Replace(MethodOfPay1(1), "'", "''") & "' " & _
                                                                                   "WHEN 2 THEN '" & Replace(MethodOfPay1(2), "'", "''") & "' " & _
                                                                                   "WHEN 3 THEN '" & Replace(MethodOfPay1(3), "'", "''") & "' " & _
                                                                                   "ELSE '" & Replace(MethodOfPay1(4), "'", "''") & "' END) = '" & Replace(D_SolM.Text, "'", "''") & "'"

        If Not Users_EmpChk(97) And DatabaseType <> 1 Then S1 &= " And ACC_D_E.Send = 'False'"
        If Not Users_EmpChk(97) And DatabaseType = 1 Then S1 &= " And ACC_D_E.Send = False"

        If Not Users_EmpChk(98) And DatabaseType <> 1 Then S1 &= " And ACC_D_E.Send = 'True'"
        If Not Users_EmpChk(98) And DatabaseType = 1 Then S1 &= " And ACC_D_E.Send = True"

        If CheckBox1.Checked And DatabaseType <> 1 Then S1 &= " And ACC_D_E.Send = 'True'"
        If CheckBox1.Checked And DatabaseType = 1 Then S1 &= " And ACC_D_E.Send = True"

        If CheckBox2.Checked And DatabaseType <> 1 Then S1 &= " And ACC_D_E.Send = 'False'"
        If CheckBox2.Checked And DatabaseType = 1 Then S1 &= " And ACC_D_E.Send = False"

        If CheckBox3.Checked And DatabaseType <> 1 Then S1 &= " And ACC_D_E.Audit = 'True'"
        If CheckBox3.Checked And DatabaseType = 1 Then S1 &= " And ACC_D_E.Audit = True"

        If CheckBox4.Checked And DatabaseType <> 1 Then S1 &= " And ACC_D_E.Audit = 'False'"
        If CheckBox4.Checked And DatabaseType = 1 Then S1 &= " And ACC_D_E.Audit = False"

        If CheckBox5.Checked And DatabaseType <> 1 Then S1 &= " And ACC_D_E.SP = 'True'"
        If CheckBox5.Checked And DatabaseType = 1 Then S1 &= " And ACC_D_E.SP = True"

        If Not Is_SP Then S1 &= " And ACC_D_E.Number = 0"

        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub

    Private Sub Get_Fields()
        'On Error Resume Next
        Serial_List.Items.Clear()
        Serial_List.Items.Add("0")

        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()

        Field_List.Items.Add("UUID")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 37)
    End Sub

    Private Sub Auto_Size()
        Read_TVoucher(7)
        C_Labels()
        Get_Fields()

        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40

        CheckBox5.Visible = Users_EmpChk(96)
    End Sub

    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        TQty.Width = SubTotal.Width / 3
        SPaid.Width = SubTotal.Width / 3
        STotal.Width = SubTotal.Width / 3
    End Sub

    Private Sub S_Enabled()
        'On Error Resume Next
        P05.Enabled = Users_EmpChk(93)
        If DG.RowCount > 0 Then
            P03.Enabled = Users_EmpChk(94)
            P04.Enabled = Users_EmpChk(92)
            P06.Enabled = Users_EmpChk(95)
            P09.Enabled = Users_EmpChk(95)
            P10.Enabled = Users_EmpChk(95)
            P11.Enabled = Users_CheckL(0)
        Else
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
            P11.Enabled = False
        End If
        P08.Enabled = Users_CheckL(0)

        If P06.Enabled Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub

    Private Sub Flex_Ref()
        'On Error Resume Next
        If Not Is_SP Then Exit Sub

        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing

        Cursor = Cursors.WaitCursor

        Reading_Record(SWhere)
        Read_To_DataTable("SELECT ACC_D_E.UUID, " & STable & _
                          " FROM (ACC_D_E LEFT JOIN Stock_D ON ACC_D_E.UUID = Stock_D.NumInv) " & _
                          "INNER JOIN Stock_F ON ACC_D_E.NumDoc = Stock_F.UUID " & SWhere & TSFilter & " Order By ACC_D_E.E_Date, ACC_D_E.UUID", DT)

        GSearch(10) = "SELECT ACC_D_E.UUID, ACC_D_E.E_Date FROM (ACC_D_E LEFT JOIN Stock_D ON ACC_D_E.UUID = Stock_D.NumInv) " & _
                      "INNER JOIN Stock_F ON ACC_D_E.NumDoc = Stock_F.UUID" & SWhere & TSFilter & " Group By ACC_D_E.E_Date, ACC_D_E.UUID Order By ACC_D_E.E_Date, ACC_D_E.UUID"
        If DatabaseType <> 1 Then GSearch(10) = Replace_Sql(GSearch(10))

        DG.DataSource = DT

        S_Enabled()
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)

        If Me.DG.RowCount > 0 Then
            TQty.Text = TVoucher07(18) & " : " & DG.Rows.Count
            ' Right 33 multiplies by SolM and otherwise divides, e.g. SolNet 100 with SolM 2 gives
            ' 200 or 50. These totals use the grid's own filter (SWhere and TSFilter).
            If Users_Check(33) Then
                Read_To_DataSet("Select Sum(Stock_F.SolNet * Stock_F.SolM) AS STotal, " & _
                                "Sum((ACC_D_E.E_Maden + ACC_D_E.E_Daen) * ACC_D_E.SolM) AS SPaid " & _
                                "From (ACC_D_E LEFT JOIN Stock_D ON ACC_D_E.UUID = Stock_D.NumInv) " & _
                                "INNER JOIN Stock_F ON ACC_D_E.NumDoc = Stock_F.UUID" & SWhere & TSFilter, "ACC_D", DS)
            Else
                Read_To_DataSet("Select Sum(Stock_F.SolNet / Stock_F.SolM) AS STotal, " & _
                                "Sum((ACC_D_E.E_Maden + ACC_D_E.E_Daen) / ACC_D_E.SolM) AS SPaid " & _
                                "From (ACC_D_E LEFT JOIN Stock_D ON ACC_D_E.UUID = Stock_D.NumInv) " & _
                                "INNER JOIN Stock_F ON ACC_D_E.NumDoc = Stock_F.UUID" & SWhere & TSFilter, "ACC_D", DS)
            End If
            If DS.Tables("ACC_D").Rows.Count > 0 Then
                STotal.Text = TVoucher07(19) & " : " & Format(Math.Round(Val(DS.Tables("ACC_D").Rows(0).Item("STotal").ToString), Users_Digits), Users_Format)
                SPaid.Text = TVoucher07(20) & " : " & Format(Math.Round(Val(DS.Tables("ACC_D").Rows(0).Item("SPaid").ToString), Users_Digits), Users_Format)
            Else
                STotal.Text = TVoucher07(19) & " : 0"
                SPaid.Text = TVoucher07(20) & " : 0"
            End If
            DS.Clear()
        Else
            TQty.Text = TVoucher07(18) & " : 0"
            STotal.Text = TVoucher07(19) & " : 0"
            SPaid.Text = TVoucher07(20) & " : 0"
        End If
        Cursor = Cursors.Default
    End Sub

    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.FromArgb(SColor.Substring(0, 3), SColor.Substring(5, 3), SColor.Substring(10, 3))
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()

        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()

        End If
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call Read_Cash_Rec(0, tNoInv, tCodeInv, Cash_Rec)
        MeText = gStr
        Is_SP = False

        Get_Dates(FDate.Value, TDate.Value, "ACC_D", 1)
        NoInv = Cash_Rec.Shortcut1
        SColor = tColor
        CodeInv = tCodeInv

        Read_MOfPay(D_SolM)
        D_SolM.Items.Insert(0, "")
        TSFilter = ""
        Read_PartName(NameD, "ACC_D", "NameD")
        Auto_Size()

        Read_SNoInv(F_NoInv, ArNoInv, LCodeInv, 0)
        F_NoInv.Items.Insert(0, "")

        Text = Text & " - " & MeText & " ..."
        Is_SP = True
        Flex_Ref()
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        T_NumRec = 37
        FrmFilterA.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub

    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        'On Error Resume Next
        If Check_Sync(True) Then Exit Sub

        If Users_Check(1) Then T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle) Else T_NumRec = 6
        If T_NumRec = 6 Then
            Dim XRef As Boolean = False

            Cursor = Cursors.WaitCursor

            Open_Net()
            For Each Sr As DataGridViewRow In DG.SelectedRows
                If Check_For_Quarter(DG(10, Sr.Index).Value) Then
                    MsgBox(LMessage(235), MsgBoxStyle.Exclamation, STitle)
                    Continue For
                End If
                If Not Check_For_PartName(DG(22, Sr.Index).Value, True) Then
                    MsgBox(LMessage(229), MsgBoxStyle.Exclamation, STitle)
                    Continue For
                End If
                tTPay = DG(9, Sr.Index).Value
                T_UUID = DG(0, Sr.Index).Value
                Last_UUID_History = DG(0, Sr.Index).Value
                History_Check(63, tTPay, Cash_Rec.Shortcut1, DG(5, Sr.Index).Value & " - " & DG(12, Sr.Index).Value & " " & DG(13, Sr.Index).Value)
                If RemoveVouchersAccountsBalance(T_UUID, 0, "") <> "Add New ACC_D" Then
                    DataDelete("ACC_D", " Where [UUID] = '" & T_UUID & "'", tTPay, NoInv, 0, False)
                    DataDelete("Stock_D", " Where NumInv = '" & T_UUID & "'", tTPay, NoInv, 0, False)
                    DataDelete("Stock_I", " Where I_UUID = '" & T_UUID & "'", tTPay, NoInv, 0, False)
                    Close_History()
                Else
                    XRef = True
                End If
                DG.Rows.RemoveAt(Sr.Index)
                Application.DoEvents()
            Next

            Cursor = Cursors.Default

            S_Enabled()
            Close_Net()

            If DG.RowCount > 0 And Not XRef Then
                TQty.Text = TVoucher07(18) & " : " & DG.Rows.Count
                If Users_Check(33) Then
                    Read_To_DataSet("Select Sum(Stock_F.SolNet * Stock_F.SolM) AS STotal, " & _
                                    "Sum((ACC_D_E.E_Maden + ACC_D_E.E_Daen) * ACC_D_E.SolM) AS SPaid " & _
                                    "From (ACC_D_E LEFT JOIN Stock_D ON ACC_D_E.UUID = Stock_D.NumInv) " & _
                                    "INNER JOIN Stock_F ON ACC_D_E.NumDoc = Stock_F.UUID" & SWhere & TSFilter, "ACC_D", DS)
                Else
                    Read_To_DataSet("Select Sum(Stock_F.SolNet / Stock_F.SolM) AS STotal, " & _
                                    "Sum((ACC_D_E.E_Maden + ACC_D_E.E_Daen) / ACC_D_E.SolM) AS SPaid " & _
                                    "From (ACC_D_E LEFT JOIN Stock_D ON ACC_D_E.UUID = Stock_D.NumInv) " & _
                                    "INNER JOIN Stock_F ON ACC_D_E.NumDoc = Stock_F.UUID" & SWhere & TSFilter, "ACC_D", DS)
                End If
                If DS.Tables("ACC_D").Rows.Count > 0 Then
                    STotal.Text = TVoucher07(19) & " : " & Format(Math.Round(Val(DS.Tables("ACC_D").Rows(0).Item("STotal").ToString), Users_Digits), Users_Format)
                    SPaid.Text = TVoucher07(20) & " : " & Format(Math.Round(Val(DS.Tables("ACC_D").Rows(0).Item("SPaid").ToString), Users_Digits), Users_Format)
                Else
                    STotal.Text = TVoucher07(19) & " : 0"
                    SPaid.Text = TVoucher07(20) & " : 0"
                End If
                DS.Clear()
            ElseIf XRef Then
                Flex_Ref()
            Else
                TQty.Text = TVoucher07(18) & " : 0"
                STotal.Text = TVoucher07(19) & " : 0"
                SPaid.Text = TVoucher07(20) & " : 0"
            End If
        End If
    End Sub
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles DG.MouseDoubleClick, P04.Click
        'On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub

        Dim F As New FrmQNA3

        DG.Focus()
        tNoInv = NoInv
        tCodeInv = CodeInv
        New_Edit(12) = P04.Enabled
        Is_Save(12) = False
        T_UUID = DG(0, DG.CurrentRow.Index).Value
        If Users_Check(10) Then F.Show(Me) Else F.ShowDialog(Me)
        If Is_Save(12) Then Flex_Ref()
    End Sub

    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        'On Error Resume Next
        Dim F As New FrmQNA8

        Is_Save(32) = False
        New_Edit(32) = True
        tNoInv = NoInv
        tCodeInv = CodeInv
        If Users_Check(10) Then F.Show(Me) Else F.ShowDialog(Me)
        If Is_Save(32) Then Flex_Ref()
    End Sub

    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Header = "* " & TVoucher07(0) & " - " & MeText & " *"
        Footer = TQty.Text & "    " & STotal.Text & "    " & SPaid.Text
        ClassPrinterA.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Get_Dates(FDate.Value, TDate.Value, "ACC_D", 0)
        Flex_Ref()
    End Sub

    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        T_NumRec = 37
        FrmFixedA.ShowDialog(Me)
        If PassGo Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelA.DG = DG
        ExpExcelA.ViewHide = True
        ExpExcelA.ShowDialog(Me)
    End Sub

    Private Sub P10_Click(sender As Object, e As EventArgs) Handles P10.Click
        F_Date = FDate.Value
        T_Date = TDate.Value
        Read_To_DataSet("SELECT *, " & _
                        "Stock_D.NumInv AS D_NumInv, " & _
                        "Stock_D.Date AS D_Date, " & _
                        "Stock_D.UPrice AS D_UPrice, " & _
                        "Stock_D.Money AS D_Money, " & _
                        "Stock_D.SolM AS D_SolM, " & _
                        "Stock_D.Type AS D_Type, " & _
                        "Stock_F.Date AS F_Date, " & _
                        "Stock_F.NumB AS F_NumB, " & _
                        "Stock_F.NumInv AS F_NumInv, " & _
                        "Stock_F.NumRec AS F_NumRec, " & _
                        "Stock_F.NoInv AS F_NoInv, " & _
                        "Stock_F.NoInvE AS F_NoInvE, " & _
                        "Stock_F.Money AS F_Money, " & _
                        "Stock_F.RMoney AS F_RMoney, " & _
                        "Stock_F.SolM AS F_SolM, " & _
                        "Stock_F.Code AS F_Code, " & _
                        "Stock_F.Name AS F_Name, " & _
                        "Stock_F.CCode AS F_CCode, " & _
                        "Stock_F.Customer AS F_Customer, " & _
                        "Stock_F.Note AS F_Note " & _
                        "FROM (ACC_D_E LEFT JOIN Stock_D ON ACC_D_E.UUID = Stock_D.NumInv) " & _
                        "INNER JOIN Stock_F ON ACC_D_E.NumDoc = Stock_F.UUID" & SWhere & TSFilter & " Order By ACC_D_E.E_Date, ACC_D_E.UUID", _
                        "ACC_D_E_Stock_D_F", DS)
        ClassReportA.Print_Crystal(DS, 15, True)
        DS.Clear()
    End Sub

    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        'On Error Resume Next
        If Check_Sync(True) Then Exit Sub

        If MsgBox(LMessage(19), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = vbYes Then
            History_Check(64, "", "", "")

            Cursor = Cursors.WaitCursor

            Open_Net()
            If Cash_Rec.NumInv = "" Then
                Read_To_DataSet("Select * From ACC_D_E Where [Code] = " & CodeInv & " And [NameD] = '" & Replace(Users_PartName, "'", "''") & "' And [Num] = 1 Order by [Date], [Number]", "ACC_D", DS)
            Else
                Read_To_DataSet("Select * From ACC_D_E Where ([NoInv] = '" & Replace(NoInv, "'", "''") & "' Or [NoInvE] = '" & Replace(NoInv, "'", "''") & "') And [NameD] = '" & Replace(Users_PartName, "'", "''") & "' And [Num] = 1 Order by [Date], [Number]", "ACC_D", DS)
            End If
            Dim SNumRec, SNoInv As String
            For i As Integer = 0 To DS.Tables("ACC_D").Rows.Count - 1
                T_UUID = DS.Tables("ACC_D").Rows(i).Item("UUID").ToString
                SNoInv = DS.Tables("ACC_D").Rows(i).Item("NoInv").ToString
                SNumRec = DS.Tables("ACC_D").Rows(i).Item("NumRec").ToString
                If Users_Year <> 0 And Cash_Rec.SInvQty <> "" Then
                    S = Users_Year & Users_PartCode & Cash_Rec.NumInv & (i + 1).ToString(Cash_Rec.SInvQty)
                ElseIf Users_Year = 0 And Cash_Rec.SInvQty <> "" Then
                    S = Users_PartCode & Cash_Rec.NumInv & (i + 1).ToString(Cash_Rec.SInvQty)
                ElseIf Users_Year <> 0 And Cash_Rec.SInvQty = "" Then
                    S = Users_Year & Users_PartCode & Cash_Rec.NumInv & (i + 1)
                Else
                    S = Users_PartCode & Cash_Rec.NumInv & (i + 1)
                End If
                Last_UUID_History = T_UUID
                Application.DoEvents()
                DataUpDate("ACC_D", "[NumCodeD] = " & i + 1 & ", [NumRec] = '" & S & "'", " Where UUID = '" & T_UUID & "'", SNumRec, SNoInv, 0, False)
            Next
            DS.Clear()
            Flex_Ref()

            Close_Net()

            Cursor = Cursors.Default
        End If
    End Sub

    Private Sub NameD_SelectedIndexChanged(sender As Object, e As EventArgs) Handles NameD.SelectedIndexChanged, F_NoInv.SelectedIndexChanged, D_SolM.SelectedIndexChanged
        If Is_SP Then Flex_Ref()
    End Sub

    Private Sub SName_KeyDown(sender As Object, e As KeyEventArgs) Handles SName.KeyDown, SNumRec.KeyDown, Customer.KeyDown, D_Money.KeyDown, D_CodeB.KeyDown, SNumDoc.KeyDown, FDate.KeyDown, TDate.KeyDown, Note.KeyDown, F_NoInv.KeyDown, NameD.KeyDown, D_SolM.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged, CheckBox4.CheckedChanged, CheckBox5.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged
        If Is_SP Then Flex_Ref()
    End Sub

    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        'On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Dim F As New FrmQNA3

            tNoInv = NoInv
            tCodeInv = CodeInv
            Is_Save(12) = False
            New_Edit(12) = P04.Enabled
            T_UUID = DG(0, DG.CurrentRow.Index).Value
            If Users_Check(10) Then F.Show(Me) Else F.ShowDialog(Me)
            If Is_Save(12) Then Flex_Ref()
        End If
    End Sub

End Class
