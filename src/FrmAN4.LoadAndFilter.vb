Partial Public Class FrmAN4
    Inherits System.Windows.Forms.Form

#Region "  Variables    "
#End Region
    Private Sub Get_Fields()
        On Error Resume Next
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        Field_List.Items.Add("Number")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        If SMoney.Text = "العملة المستخدمة : مختلفة" Then
            Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 49)
        Else
            Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 48)
        End If
    End Sub
    Private Sub Auto_Size()
        On Error Resume Next
        Get_Fields()
        Me.Top = 20
        Me.Left = 20

        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
    End Sub
    Private Sub FrmAN4_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi
        DG.Width = DG.Width + Xi
        SMoney.Left = SMoney.Left + Xi
        SubTotal.Width = SubTotal.Width + Xi

        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62
        Maden.Width = CInt(SubTotal.Width / 4)
        Daen.Width = CInt(SubTotal.Width / 4)
        Betwen.Width = CInt(SubTotal.Width / 4)
        ToolText.Width = CInt(SubTotal.Width / 4)
    End Sub
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P03.Enabled = Users_CheckL(0)
            P04.Enabled = Users_CheckL(2)
            P06.Enabled = Users_CheckL(160)
            P09.Enabled = Users_CheckL(160)
            P10.Enabled = Users_CheckL(153)
            P12.Enabled = Users_CheckL(160)
        Else
            P03.Enabled = False
            P04.Enabled = False
            P12.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
        End If
        P08.Enabled = Users_CheckL(0)
        If NameKh <> "الميزانية" Then
            P03.Enabled = False
        End If

    End Sub
    Private Sub Flex_Ref()
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DataSet1.Clear()
        TempCon.Open()
        DataRc = New OleDb.OleDbDataAdapter("SELECT [Number], " & STable & " FROM [" & TableName & "] Where [Number] >= 0" & TSFilter & " Order By [Code]", TempCon)
        DataRc.Fill(DataSet1, TableName)
        If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical) : Err.Clear()
        DG.DataSource = DataSet1
        DG.DataMember = TableName
        S_Enabled()
        Flex_Size_Caption(DG, Field_List, Caption2_List, Width_List)
        If DG.RowCount > 0 Then
            DataRc = New OleDb.OleDbDataAdapter("Select Sum([Maden]) AS SMaden, Sum([Daen]) AS SDaen FROM [" & TableName & "] Where [NoName] = 0" & TSFilter, TempCon)
            DataRc.Fill(DataSet2, TableName)
            If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical) : Err.Clear()
            Maden.Text = "مجموع مدين : " & DataSet2.Tables(TableName).Rows(0)("SMaden").ToString
            Daen.Text = "مجموع دائن : " & DataSet2.Tables(TableName).Rows(0)("SDaen").ToString
            Select Case NameKh
                Case "التشغيل"
                    Betwen.Text = "تكلفة الصنع : " & Math.Round(Math.Abs(Val(DataSet2.Tables(TableName).Rows(0)("SMaden").ToString) - Val(DataSet2.Tables(TableName).Rows(0)("SDaen").ToString)), Users_Digits)
                Case "المتاجرة"
                    If Val(DataSet2.Tables(TableName).Rows(0)("SMaden").ToString) < Val(DataSet2.Tables(TableName).Rows(0)("SDaen").ToString) Then
                        Betwen.Text = "إجمالي الربح : " & Math.Round(Math.Abs(Val(DataSet2.Tables(TableName).Rows(0)("SMaden").ToString) - Val(DataSet2.Tables(TableName).Rows(0)("SDaen").ToString)), Users_Digits)
                    ElseIf Val(DataSet2.Tables(TableName).Rows(0)("SMaden").ToString) > Val(DataSet2.Tables(TableName).Rows(0)("SDaen").ToString) Then
                        Betwen.Text = "إجمالي الخسارة : " & Math.Round(Math.Abs(Val(DataSet2.Tables(TableName).Rows(0)("SMaden").ToString) - Val(DataSet2.Tables(TableName).Rows(0)("SDaen").ToString)), Users_Digits)
                    Else
                        Betwen.Text = "الفرق = 0"
                    End If
                Case "الأرباح والخسائر"
                    If Val(DataSet2.Tables(TableName).Rows(0)("SMaden").ToString) < Val(DataSet2.Tables(TableName).Rows(0)("SDaen").ToString) Then
                        Betwen.Text = "صافي الربح : " & Math.Round(Math.Abs(Val(DataSet2.Tables(TableName).Rows(0)("SMaden").ToString) - Val(DataSet2.Tables(TableName).Rows(0)("SDaen").ToString)), Users_Digits)
                    ElseIf Val(DataSet2.Tables(TableName).Rows(0)("SMaden").ToString) > Val(DataSet2.Tables(TableName).Rows(0)("SDaen").ToString) Then
                        Betwen.Text = "صافي الخسارة : " & Math.Round(Math.Abs(Val(DataSet2.Tables(TableName).Rows(0)("SMaden").ToString) - Val(DataSet2.Tables(TableName).Rows(0)("SDaen").ToString)), Users_Digits)
                    Else
                        Betwen.Text = "الفرق = 0"
                    End If
                Case "الميزانية"
                    Betwen.Text = "الفرق"
            End Select
            DataSet2.Clear()
        Else
            Maden.Text = "مجموع مدين : 0"
            Daen.Text = "مجموع دائن : 0"
            Betwen.Text = "الفرق = 0"
        End If
        TempCon.Close()
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub FrmAN4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    Private Sub FrmAN4_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SMoney.Text = SMoney.Text & CardG_Money
        NameKh = tName
        TSale = CardG_Code
        TableName = TTi
        Auto_Size()
        TSFilter = ""
        Flex_Ref()
        Me.Text = NameKh & " - خلال الفترة من " & F_Date & " ولغاية " & T_Date
        TMoney1 = CardG_Money
        RMoney1 = CardG_RMoney
        SolM1 = CardG_SolM
    End Sub

    Private Sub FrmAN4_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If dbTemp.State = 1 Then
            dbTemp.Close()
        End If
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        dbTemp.Execute("Drop table [" & TableName & "]")
        dbTemp.Close()
        DataSet1.Clear()
    End Sub
    Private Sub P01_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    Private Sub P02_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P02.Click
        If SMoney.Text = "العملة المستخدمة : مختلفة" Then
            T_NumRec = 49
            FrmFilter.ShowDialog(Me)
        Else
            T_NumRec = 48
            FrmFilter.ShowDialog(Me)
        End If
        If PassGo = True Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub


    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        tCodeR = ""
        DG.Focus()
        New_Edit(0) = P04.Enabled : Is_Save(0) = False
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        If T_NumRec = 0 Then Exit Sub
        Dim FrmAN1 As FrmAN1
        FrmAN1 = New FrmAN1
        If Users_Check(10) = True Then
            FrmAN1.Show(Me)
        Else
            FrmAN1.ShowDialog(Me)
        End If
    End Sub
End Class
