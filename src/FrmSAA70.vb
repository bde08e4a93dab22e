''' <summary>
''' Lists Stock_F records of one document type, fixed by NoInv and CodeInv at load, in the DG grid,
''' filtered by a date range, text boxes, combo boxes and check boxes, with a count and money totals
''' underneath. Flex_Ref is the single reload path: Reading_Record writes the WHERE text into
''' SWhere, the dialog filter TSFilter is appended, the query fills DT bound to DG, and the same
''' filter drives the totals query and GSearch(20). Is_SP stays False while Me_Load fills the
''' controls, so their change events cannot reload early, and turns True for the first load. Editing
''' forms report a save through Is_Save(31), which triggers a reload, while the delete and renumber
''' buttons write to Stock_F, ACC_D and related tables directly. Users_CheckL and Users_Check rights
''' decide which filters are forced and which buttons are enabled.
''' </summary>
Public Class FrmSAA70
    Private NoInv As String
    Private SColor As String
    Private MeText As String

    Private DS As New DataSet
    Private CodeInv As Integer
    Private Hor_Rec As Hor_Recs
    Private DT As New DataTable()

    Private Is_SP As Boolean = False
    Private Width_List As New ListBox
    Private Field_List As New ListBox
    Private Serial_List As New ListBox
    Private Caption1_List As New ListBox
    Private Caption2_List As New ListBox

    Private TSFilter As String
    Private SWhere As String
    Private STable As String

    Private Function Sql_Text(ByVal S As String) As String
        Return Replace(S, "'", "''")
    End Function

    Private Sub C_Labels()
        SetDoubleBuffered(DG)

        Label8.Text = TInvoices10(1) & " : "
        Label7.Text = TInvoices10(2) & " : "

        If CodeInv = 35 Or CodeInv = 37 Then
            Label4.Text = TInvoices10(3) & " : "
            Label1.Text = TInvoices10(8) & " : "
        Else
            Label4.Text = TInvoices10(23) & " : "
            Label1.Text = TInvoices10(63) & " : "
        End If

        Label5.Text = TInvoices10(4) & " : "
        Label3.Text = TInvoices10(5) & " : "
        Label9.Text = TInvoices10(6) & " : "
        Label2.Text = TInvoices10(7) & " : "
        CheckBox1.Text = TInvoices10(9)
        CheckBox2.Text = TInvoices10(10)
        CheckBox3.Text = TInvoices10(11)
        CheckBox4.Text = TInvoices10(12)
        CheckBox6.Text = TInvoices10(13)
        CheckBox5.Text = TInvoices10(14)
        TQty.ToolTipText = TInvoices10(15)
        STotal.ToolTipText = TInvoices10(16)
        SPaid.ToolTipText = TInvoices10(17)
        SBalance.ToolTipText = TInvoices10(18)

        GroupBox1.Text = " " & LCommand(24) & " "

        P01.Text = LCommand(1) : P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11) : P02.ToolTipText = LCommand(12)
        P03.Text = LCommand(4) : P03.ToolTipText = LCommand(4)
        P04.Text = LCommand(15) : P04.ToolTipText = LCommand(15)
        P05.Text = LCommand(2) : P05.ToolTipText = LCommand(2)
        P06.Text = LCommand(16) : P06.ToolTipText = LCommand(16)
        P07.Text = LCommand(23) : P07.ToolTipText = LCommand(23)
        P08.Text = LCommand(21) : P08.ToolTipText = LCommand(22)
        P09.Text = LCommand(19) : P09.ToolTipText = LCommand(20)
        P10.Text = LCommand(17) : P10.ToolTipText = LCommand(18)
        P11.Text = LCommand(75) : P11.ToolTipText = LCommand(87)
        P12.Text = LCommand(2) : P12.ToolTipText = LCommand(2)
    End Sub

    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        If DatabaseType = 1 Then
            S1 = " Where [Date] >= #" & Format$(FDate.Value, R_Date) & "# And [Date] <= #" & Format$(TDate.Value, R_Date) & "#"
        Else
            S1 = " Where [Date] >= '" & Format$(FDate.Value, R_Date) & "' And [Date] <= '" & Format$(TDate.Value, R_Date) & "'"
        End If
        S1 = S1 & " And [Code] Like '%" & Sql_Text(SCode.Text) & "%' And [Name] Like '%" & Sql_Text(SName.Text) & "%'" _
            & " And [Note] Like '%" & Sql_Text(Note.Text) & "%'" _
            & " And [CCode] Like '%" & Sql_Text(CCode.Text) & "%'" _
            & " And [Customer] Like '%" & Sql_Text(Customer.Text) & "%'" _
            & " And [SalesMan] Like '%" & Sql_Text(SalesMan.Text) & "%'" _
            & " And ([NumInv] Like '%" & Sql_Text(NumInv.Text) & "%' Or [NumOrder] Like '%" & Sql_Text(NumInv.Text) & "%')" _
            & " And [NoInv] = '" & NoInv & "' And [CodeInv] = " & CodeInv & SSP(12)

        If TPayE.Text <> "" Then
            S1 = S1 & " And [TPayE] = '" & Sql_Text(TPayE.Text) & "'"
        End If

        If Filter_Parts(7) = "" And Not Users_CheckL(130) Then
            S1 = S1 & " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '')"
        ElseIf Not Users_CheckL(130) Then
            S1 = S1 & Filter_Parts(7)
        End If

        If Not Users_CheckL(127) And DatabaseType <> 1 Then S1 = S1 & " And [Send] = 'False'"
        If Not Users_CheckL(127) And DatabaseType = 1 Then S1 = S1 & " And [Send] = False"
        If Not Users_CheckL(128) And DatabaseType <> 1 Then S1 = S1 & " And [Send] = 'True'"
        If Not Users_CheckL(128) And DatabaseType = 1 Then S1 = S1 & " And [Send] = True"

        If CheckBox1.Checked And DatabaseType <> 1 Then S1 = S1 & " And [Send] = 'True'"
        If CheckBox1.Checked And DatabaseType = 1 Then S1 = S1 & " And [Send] = True"
        If CheckBox2.Checked And DatabaseType <> 1 Then S1 = S1 & " And [Send] = 'False'"
        If CheckBox2.Checked And DatabaseType = 1 Then S1 = S1 & " And [Send] = False"
        If CheckBox3.Checked And DatabaseType <> 1 Then S1 = S1 & " And [Audit] = 'True'"
        If CheckBox3.Checked And DatabaseType = 1 Then S1 = S1 & " And [Audit] = True"
        If CheckBox4.Checked And DatabaseType <> 1 Then S1 = S1 & " And [Audit] = 'False'"
        If CheckBox4.Checked And DatabaseType = 1 Then S1 = S1 & " And [Audit] = False"

        If CheckBox5.Checked And DatabaseType <> 1 Then S1 = S1 & " And [SP] = 'True'"
        If CheckBox5.Checked And DatabaseType = 1 Then S1 = S1 & " And [SP] = True"
        If CheckBox6.Checked Then S1 = S1 & " And [SolNet] <> [SolPay]"

        If Not Is_SP Then S1 = S1 & " And [Number] = 0"
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub
    Private Sub Get_Fields()
        On Error Resume Next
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

        If CodeInv = 35 Or CodeInv = 37 Then
            Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 35)
        Else
            Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 36)
        End If
    End Sub
    Private Sub Auto_Size()
        Read_TInvoices(10)
        C_Labels()
        Get_Fields()

        Me.Top = 20 : Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        CheckBox5.Visible = Users_CheckL(126)
    End Sub

    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged
        TQty.Width = SubTotal.Width / 4
        STotal.Width = SubTotal.Width / 4
        SPaid.Width = SubTotal.Width / 4
        SBalance.Width = SubTotal.Width / 4
    End Sub
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_CheckL(123)
        P12.Enabled = Users_CheckL(123)

        If DG.RowCount > 0 Then
            P11.Enabled = Users_CheckL(0)
            P03.Enabled = Users_CheckL(124)
            P04.Enabled = Users_CheckL(122)
            P06.Enabled = Users_CheckL(125)
            P09.Enabled = Users_CheckL(125)
            P10.Enabled = Users_CheckL(125)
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
        If P06.Enabled = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
    Private Sub Flex_Ref()
        On Error Resume Next
        If Not Is_SP Then Exit Sub

        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing

        Cursor = Cursors.WaitCursor

        Reading_Record(SWhere)
        Read_To_DataTable("SELECT [UUID], " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", DT)
        GSearch(20) = "SELECT [UUID] FROM [Stock_F]" & SWhere & TSFilter & " Order By [Date], [NumB]"
        If DatabaseType <> 1 Then GSearch(20) = Replace_Sql(GSearch(20))
        DG.DataSource = DT

        S_Enabled()
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)

        If DG.RowCount > 0 Then
            TQty.Text = TInvoices10(15) & " : " & DG.Rows.Count
            Read_To_DataSet("Select Sum([SolNet]) AS STotal, Sum([SolPay]) AS SSolPay From [Stock_F]" & SWhere & TSFilter, "Stock_F", DS)
            If DS.Tables("Stock_F").Rows.Count > 0 Then
                STotal.Text = TInvoices10(16) & " : " & Format$(Math.Round(Val(DS.Tables("Stock_F").Rows(0)!STotal.ToString), Users_Digits), Users_Format)
                SPaid.Text = TInvoices10(17) & " : " & Format$(Math.Round(Val(DS.Tables("Stock_F").Rows(0)!SSolPay.ToString), Users_Digits), Users_Format)
                SBalance.Text = TInvoices10(18) & " : " & Format$(Math.Round(Val(DS.Tables("Stock_F").Rows(0)!STotal.ToString) - Val(DS.Tables("Stock_F").Rows(0)!SSolPay.ToString), Users_Digits), Users_Format)
            Else
                STotal.Text = TInvoices10(16) & " : 0"
                SPaid.Text = TInvoices10(17) & " : 0"
                SBalance.Text = TInvoices10(18) & " : 0"
            End If
            DS.Clear()
        Else
            TQty.Text = TInvoices10(15) & " : 0"
            STotal.Text = TInvoices10(16) & " : 0"
            SPaid.Text = TInvoices10(17) & " : 0"
            SBalance.Text = TInvoices10(18) & " : 0"
        End If

        Cursor = Cursors.Default
    End Sub

    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.FromArgb(CInt(SColor.Substring(0, 3)), CInt(SColor.Substring(5, 3)), CInt(SColor.Substring(10, 3)))
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub Me_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Read_Hor_Rec(0, tNoInv, tCodeInv, Hor_Rec)
        MeText = gStr : Is_SP = False
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 1)
        NoInv = Hor_Rec.Shortcut1 : SColor = tColor : CodeInv = tCodeInv
        Read_PartName(TPayE, "Stock_F", "TPayE")
        TSFilter = "" : Auto_Size()
        Read_FSalesMan(SalesMan, CodeInv)
        Me.Text = MeText & " ..." : Is_SP = True : Flex_Ref()
    End Sub

    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        If CodeInv = 35 Or CodeInv = 37 Then
            T_NumRec = 35
        Else
            T_NumRec = 36
        End If

        FrmFilterA.ShowDialog(Me)

        If PassGo Then
            TSFilter = SFilter : Flex_Ref()
        End If
    End Sub
    Private Sub P03_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P03.Click
        On Error Resume Next
        If Check_Sync(True) Then Exit Sub

        If Users_Check(1) Then
            T_NumRec = MsgBox(LMessage(6), vbCritical + vbYesNo, STitle)
        Else
            T_NumRec = 6
        End If
        If T_NumRec = 6 Then
            Cursor = Cursors.WaitCursor : Open_Net()
            For Each r As DataGridViewRow In Me.DG.SelectedRows
                If Check_For_Quarter(DG.Item(24, r.Index).Value) Then
                    MsgBox(LMessage(235), vbExclamation, STitle)
                ElseIf Not Check_For_PartName(DG.Item(23, r.Index).Value, True) Then
                    MsgBox(LMessage(229), vbExclamation, STitle)
                Else
                    T_UUID = DG.Item(0, r.Index).Value
                    Last_UUID_History = DG.Item(0, r.Index).Value
                    Read_To_DataSet("SELECT * FROM [Stock_F] Where UUID = '" & T_UUID & "'", "Stock_F", DS)
                    If DS.Tables("Stock_F").Rows.Count = 0 Then Continue For
                    tTPay = DS.Tables("Stock_F").Rows(0)!NumInv.ToString
                    tNoInv = DS.Tables("Stock_F").Rows(0)!NoInv.ToString
                    History_Check(110, tTPay, tNoInv, DS.Tables("Stock_F").Rows(0)!Name.ToString & " - " & DS.Tables("Stock_F").Rows(0)!SolNet.ToString & " " & DS.Tables("Stock_F").Rows(0)!Money.ToString)
                    RemoveItemsAndAccountsBalance((T_UUID), 0, 0, True)
                    RemoveContractLink(T_UUID, "")
                    DataDelete("ACC_D", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                    DataDelete("Stock_F", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                    DataDelete("Stock_H", " Where H_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                    DataDelete("Stock_D", " Where NumInv = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                    DataDelete("Stock_I", " Where I_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                    DataDelete("Stock_J", " Where NumInv = '" & T_UUID & "'", tTPay, tNoInv, 0, False)

                    Application.DoEvents() : DG.Rows.RemoveAt(r.Index) : Close_History() : DS.Clear()
                End If
            Next
            Cursor = Cursors.Default
            S_Enabled() : Close_Net()

            If DG.RowCount > 0 Then
                TQty.Text = TInvoices10(15) & " : " & DG.Rows.Count
                Read_To_DataSet("Select Sum([SolNet]) AS STotal, Sum([SolPay]) AS SSolPay From [Stock_F]" & SWhere & TSFilter, "Stock_F", DS)
                If DS.Tables("Stock_F").Rows.Count > 0 Then
                    STotal.Text = TInvoices10(16) & " : " & Format$(Math.Round(Val(DS.Tables("Stock_F").Rows(0)!STotal.ToString), Users_Digits), Users_Format)
                    SPaid.Text = TInvoices10(17) & " : " & Format$(Math.Round(Val(DS.Tables("Stock_F").Rows(0)!SSolPay.ToString), Users_Digits), Users_Format)
                    SBalance.Text = TInvoices10(18) & " : " & Format$(Math.Round(Val(DS.Tables("Stock_F").Rows(0)!STotal.ToString) - Val(DS.Tables("Stock_F").Rows(0)!SSolPay.ToString), Users_Digits), Users_Format)
                Else
                    STotal.Text = TInvoices10(16) & " : 0"
                    SPaid.Text = TInvoices10(17) & " : 0"
                    SBalance.Text = TInvoices10(18) & " : 0"
                End If
                DS.Clear()
            Else
                TQty.Text = TInvoices10(15) & " : 0"
                STotal.Text = TInvoices10(16) & " : 0"
                SPaid.Text = TInvoices10(17) & " : 0"
                SBalance.Text = TInvoices10(18) & " : 0"
            End If
        End If
    End Sub

    Private Sub P04_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub

        Dim StartISNA21 As New FrmSNA70
        DG.Focus() : tNoInv = NoInv : tCodeInv = CodeInv : Is_Save(31) = False
        New_Edit(31) = P04.Enabled
        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
        If Users_Check(10) Then
            StartISNA21.Show(Me)
        Else
            StartISNA21.ShowDialog(Me)
        End If
        If Is_Save(31) Then Flex_Ref()
    End Sub
    Private Sub P05_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim StartISNA1 As New FrmSNA70
        Is_Save(31) = False : New_Edit(31) = True : T_UUID = "" : tNoInv = NoInv : tCodeInv = CodeInv
        If Users_Check(10) Then
            StartISNA1.Show(Me)
        Else
            StartISNA1.ShowDialog(Me)
        End If
        If Is_Save(31) Then Flex_Ref()
    End Sub
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Header = "* " & MeText & " *"
        Footer = TQty.Text & "    " & STotal.Text & "    " & SPaid.Text & "    " & SBalance.Text
        ClassPrinterA.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        Flex_Ref()
    End Sub
    Private Sub P08_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P08.Click
        If CodeInv = 35 Or CodeInv = 37 Then
            T_NumRec = 35
        Else
            T_NumRec = 36
        End If
        FrmFixedA.ShowDialog(Me)
        If PassGo Then Get_Fields() : Flex_Ref()
    End Sub
    Private Sub P09_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P09.Click
        ExpExcelA.DG = DG : ExpExcelA.ViewHide = True : ExpExcelA.ShowDialog(Me)
    End Sub
    Private Sub P10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P10.Click
        F_Date = FDate.Value : T_Date = TDate.Value
        Read_To_DataSet("Select * FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", "Stock_F_G", DS)
        If CodeInv = 35 Or CodeInv = 37 Then
            ClassReportA.Print_Crystal(DS, 100, True) : DS.Clear()
        Else
            ClassReportA.Print_Crystal(DS, 101, True) : DS.Clear()
        End If
    End Sub
    Private Sub P11_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P11.Click
        On Error Resume Next
        If Check_Sync(True) Then Exit Sub
        If MsgBox(LMessage(19), vbQuestion + vbYesNo, STitle) = MsgBoxResult.Yes Then
            History_Check(111, "", "", "")
            Dim NumB As Integer = 1, ICount As Integer = 0, SNumB As Integer, SNum As String, SNumD As String, NumB_ACC_D As Integer
            Dim RNoInv As String, RNumInv As String
            Cursor = Cursors.WaitCursor
            Open_Net()

            If Hor_Rec.NumInv = "" And (CodeInv = 33 Or CodeInv = 36) Then
                Read_To_DataSet("Select * From [Stock_F] Where ([CodeInv] = 0 Or [CodeInv] = 2 Or [CodeInv] = 23 Or [CodeInv] = 25 Or [CodeInv] = 33 Or [CodeInv] = 36) And [TPayE] = '" & Replace(Users_PartName, "'", "''") & "' Order by [Date], [Number]", "Stock_F", DS)
            ElseIf Hor_Rec.NumInv = "" And (CodeInv = 35 Or CodeInv = 37) Then
                Read_To_DataSet("Select * From [Stock_F] Where ([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 24 Or [CodeInv] = 26 Or [CodeInv] = 35 Or [CodeInv] = 37) And [TPayE] = '" & Replace(Users_PartName, "'", "''") & "' Order by [Date], [Number]", "Stock_F", DS)
            ElseIf Hor_Rec.NumInv = "" Then
                Read_To_DataSet("Select * From [Stock_F] Where [CodeInv] = " & CodeInv & " And [TPayE] = '" & Replace(Users_PartName, "'", "''") & "' Order by [Date], [Number]", "Stock_F", DS)
            Else
                Read_To_DataSet("Select * From [Stock_F] Where ([NoInv] = '" & NoInv & "' Or [NoInvE] = '" & NoInv & "') And [TPayE] = '" & Replace(Users_PartName, "'", "''") & "' Order by [Date], [Number]", "Stock_F", DS)
            End If

            For ANo As Integer = 0 To DS.Tables("Stock_F").Rows.Count - 1
                T_UUID = DS.Tables("Stock_F").Rows(ANo)!UUID.ToString
                RNoInv = DS.Tables("Stock_F").Rows(ANo)!NoInv.ToString
                RNumInv = DS.Tables("Stock_F").Rows(ANo)!NumInv.ToString
                T_NumRec = DS.Tables("Stock_F").Rows(ANo)!Number.ToString

                If (DS.Tables("Stock_F").Rows(ANo)!CodeInv.ToString = 7 Or DS.Tables("Stock_F").Rows(ANo)!CodeInv.ToString = 8) And _
                    CDbl(DS.Tables("Stock_F").Rows(ANo)!NCustomer.ToString) = 1 Then
                    NumB = 0 : SNumB = DS.Tables("Stock_F").Rows(ANo)!Number.ToString
                Else
                    ICount += 1 : NumB = ICount : SNumB = ICount
                End If

                If Users_Year <> 0 And Hor_Rec.SInvQty <> "" Then
                    SNum = Users_Year & Users_PartCode & Hor_Rec.NumInv & SNumB.ToString(Hor_Rec.SInvQty)
                ElseIf Users_Year = 0 And Hor_Rec.SInvQty <> "" Then
                    SNum = Users_PartCode & Hor_Rec.NumInv & SNumB.ToString(Hor_Rec.SInvQty)
                ElseIf Users_Year <> 0 And Hor_Rec.SInvQty = "" Then
                    SNum = Users_Year & Users_PartCode & Hor_Rec.NumInv & SNumB
                Else
                    SNum = Users_PartCode & Hor_Rec.NumInv & SNumB
                End If
                Last_UUID_History = T_UUID : Read_To_DataSet("SELECT * FROM [ACC_D] Where [UUID] = '" & T_UUID & "'", "ACC_D", DS)
                If DS.Tables("ACC_D").Rows.Count = 0 Then
                    If DS.Tables("Stock_F").Rows(ANo)!CodeInv.ToString = 0 Or DS.Tables("Stock_F").Rows(ANo)!CodeInv.ToString = 2 Then
                        Read_NumB_ACC_D(16, "", "", "", NumB_ACC_D, 0, "") : tNumInv = Add_Empty_Rec(25, "ACC_D", 16, SNum, RNoInv, T_UUID)
                    ElseIf DS.Tables("Stock_F").Rows(ANo)!CodeInv.ToString = 1 Or DS.Tables("Stock_F").Rows(ANo)!CodeInv.ToString = 3 Then
                        Read_NumB_ACC_D(15, "", "", "", NumB_ACC_D, 0, "") : tNumInv = Add_Empty_Rec(25, "ACC_D", 15, SNum, RNoInv, T_UUID)
                    ElseIf DS.Tables("Stock_F").Rows(ANo)!CodeInv.ToString = 7 Or DS.Tables("Stock_F").Rows(ANo)!CodeInv.ToString = 8 Then
                        Read_NumB_ACC_D(18, "", "", "", NumB_ACC_D, 0, "") : tNumInv = Add_Empty_Rec(25, "ACC_D", 18, SNum, RNoInv, T_UUID)
                    ElseIf DS.Tables("Stock_F").Rows(ANo)!CodeInv.ToString = 23 Or DS.Tables("Stock_F").Rows(ANo)!CodeInv.ToString = 24 Or _
                           DS.Tables("Stock_F").Rows(ANo)!CodeInv.ToString = 25 Or DS.Tables("Stock_F").Rows(ANo)!CodeInv.ToString = 26 Then
                        Read_NumB_ACC_D(14, "", "", "", NumB_ACC_D, 0, "") : tNumInv = Add_Empty_Rec(25, "ACC_D", 14, SNum, RNoInv, T_UUID)
                    ElseIf DS.Tables("Stock_F").Rows(ANo)!CodeInv.ToString = 33 Or DS.Tables("Stock_F").Rows(ANo)!CodeInv.ToString = 34 Or _
                           DS.Tables("Stock_F").Rows(ANo)!CodeInv.ToString = 35 Or DS.Tables("Stock_F").Rows(ANo)!CodeInv.ToString = 36 Or _
                           DS.Tables("Stock_F").Rows(ANo)!CodeInv.ToString = 37 Then
                        Read_NumB_ACC_D(13, "", "", "", NumB_ACC_D, 0, "") : tNumInv = Add_Empty_Rec(25, "ACC_D", 13, SNum, RNoInv, T_UUID)
                    End If
                    DataUpDate("ACC_D", "[NumInv] = " & T_NumRec & ", [NumB] = " & NumB_ACC_D & ", [Date] = '" & Format$(CDate(DS.Tables("Stock_F").Rows(ANo)!Date.ToString), S_Date) & "'" & _
                               ", [NoInv] = '" & DS.Tables("Stock_F").Rows(ANo)!NoInv.ToString & "', [NoInvE] = '" & DS.Tables("Stock_F").Rows(ANo)!NoInvE.ToString & _
                               "', [Money] = '" & DS.Tables("Stock_F").Rows(ANo)!Money.ToString & "', [SolM] = " & DS.Tables("Stock_F").Rows(ANo)!SolM.ToString & ", [Note] = '" _
                               & Sql_Text(DS.Tables("Stock_F").Rows(ANo)!Note.ToString) & "'" & ", [NameD] = '" & DS.Tables("Stock_F").Rows(ANo)!TPayE.ToString & _
                               "', [SP] = " & Change_To_String(DS.Tables("Stock_F").Rows(ANo)!SP.ToString), " Where [UUID] = '" & T_UUID & "'", SNum, RNoInv, 0, False)
                Else
                    tNumInv = DS.Tables("ACC_D").Rows(0)!Number.ToString
                    DataUpDate("ACC_D", "NumRec = '" & SNum & "', NumInv = " & T_NumRec & ", [Note] = '" & Sql_Text(DS.Tables("Stock_F").Rows(ANo)!Note.ToString) & "'", " Where [UUID] = '" & T_UUID & "'", RNumInv, RNoInv, 0, False)
                End If
                SNumD = tNumInv

                DataUpDate("ACC_E", "[SNumDoc] = '" & SNum & "'", " Where [Type] = 0 And [NumDoc] = '" & T_UUID & "'", RNumInv, RNoInv, 0, False)
                DataUpDate("Stock_F", "[NumB] = " & NumB & ", [NumInv] = '" & SNum & "', [NumRec] = " & SNumD, " Where [UUID] = '" & T_UUID & "'", RNumInv, RNoInv, 0, False)
                DS.Tables("ACC_D").Clear()
                System.Windows.Forms.Application.DoEvents()
            Next
            DS.Clear() : Flex_Ref()
            Close_Net() : Cursor = Cursors.Default
        End If

    End Sub
    Private Sub P12_Click(ByVal sender As Object, ByVal e As EventArgs) Handles P12.Click
        On Error Resume Next
        Dim StartISMA08 As New FrmSMA08
        Is_Save(31) = False : New_Edit(31) = True : T_NumRec = 0 : tNoInv = NoInv : tCodeInv = CodeInv
        If Users_Check(10) Then
            StartISMA08.Show(Me)
        Else
            StartISMA08.ShowDialog(Me)
        End If
        If Is_Save(31) Then Flex_Ref()
    End Sub

    Private Sub SalesMan_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SalesMan.SelectedIndexChanged, TPayE.SelectedIndexChanged
        If Is_SP Then Flex_Ref()
    End Sub
    Private Sub SName_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown, SName.KeyDown, Note.KeyDown, SalesMan.KeyDown, _
        FDate.KeyDown, TDate.KeyDown, NumInv.KeyDown, Customer.KeyDown, CCode.KeyDown, TPayE.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, _
        CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox5.CheckedChanged, CheckBox6.CheckedChanged
        If Is_SP Then Flex_Ref()
    End Sub
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True : Dim StartISNA21 As New FrmSNA70
            tNoInv = NoInv : tCodeInv = CodeInv
            Is_Save(31) = False : New_Edit(31) = P04.Enabled
            T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
            If Users_Check(10) Then
                StartISNA21.Show(Me)
            Else
                StartISNA21.ShowDialog(Me)
            End If
            If Is_Save(31) Then Flex_Ref()
        End If
    End Sub

End Class
