Imports ADODB
Imports System.Data.OleDb
Partial Public Class FrmANE4
    Inherits System.Windows.Forms.Form

    '----------------Get_Fields-------------------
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

        If SMoney.Text = "Currency Used : Different" Then
            Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 149)
        Else
            Read_Records(STable, Field_List, Caption1_List, Caption2_List, Width_List, 148)
        End If

    End Sub
    '----------------Auto_Size-------------------
    Private Sub Auto_Size()
        On Error Resume Next
        Get_Fields()
        Me.Top = 20 : Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
    End Sub
    '----------------FrmANE4_SizeChanged-------------------
    Private Sub FrmANE4_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        On Error Resume Next
        Xi = GroupBox1.Width
        GroupBox1.Width = Me.Width - 40
        Xi = GroupBox1.Width - Xi
        DG.Width = DG.Width + Xi
        SubTotal.Width = SubTotal.Width + Xi

        DG.Height = Me.Height - ToolStrip1.Height - GroupBox1.Height - SubTotal.Height - 62

        Maden.Width = SubTotal.Width / 4
        Daen.Width = SubTotal.Width / 4
        Betwen.Width = SubTotal.Width / 4
        ToolText.Width = SubTotal.Width / 4

    End Sub
    '----------------S_Enabled-------------------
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
        If NameKh <> "Balance Sheet" Then P03.Enabled = False
    End Sub
    '----------------Flex_Ref-------------------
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

            Maden.Text = "Debits Total : " & DataSet2.Tables(TableName).Rows(0).Item("SMaden").ToString
            Daen.Text = "Credits Total : " & DataSet2.Tables(TableName).Rows(0).Item("SDaen").ToString
            Select Case NameKh
                Case "Operating Account"
                    Betwen.Text = "Cost Of Manufacture : " & Math.Round(Math.Abs(Val(DataSet2.Tables(TableName).Rows(0).Item("SMaden").ToString) - Val(DataSet2.Tables(TableName).Rows(0).Item("SDaen").ToString)), CInt(Users_Digits))
                Case "Trading Account"
                    If Val(DataSet2.Tables(TableName).Rows(0).Item("SMaden").ToString) < Val(DataSet2.Tables(TableName).Rows(0).Item("SDaen").ToString) Then
                        Betwen.Text = "Gross Gains : " & Math.Round(Math.Abs(Val(DataSet2.Tables(TableName).Rows(0).Item("SMaden").ToString) - Val(DataSet2.Tables(TableName).Rows(0).Item("SDaen").ToString)), CInt(Users_Digits))
                    ElseIf Val(DataSet2.Tables(TableName).Rows(0).Item("SMaden").ToString) > Val(DataSet2.Tables(TableName).Rows(0).Item("SDaen").ToString) Then
                        Betwen.Text = "Gross Losses : " & Math.Round(Math.Abs(Val(DataSet2.Tables(TableName).Rows(0).Item("SMaden").ToString) - Val(DataSet2.Tables(TableName).Rows(0).Item("SDaen").ToString)), CInt(Users_Digits))
                    Else
                        Betwen.Text = "Difference = 0"
                    End If
                Case "Gains & Losses", "Income Statement"
                    If Val(DataSet2.Tables(TableName).Rows(0).Item("SMaden").ToString) < Val(DataSet2.Tables(TableName).Rows(0).Item("SDaen").ToString) Then
                        Betwen.Text = "Net Gains : " & Math.Round(Math.Abs(Val(DataSet2.Tables(TableName).Rows(0).Item("SMaden").ToString) - Val(DataSet2.Tables(TableName).Rows(0).Item("SDaen").ToString)), CInt(Users_Digits))
                    ElseIf Val(DataSet2.Tables(TableName).Rows(0).Item("SMaden").ToString) > Val(DataSet2.Tables(TableName).Rows(0).Item("SDaen").ToString) Then
                        Betwen.Text = "Net Losses : " & Math.Round(Math.Abs(Val(DataSet2.Tables(TableName).Rows(0).Item("SMaden").ToString) - Val(DataSet2.Tables(TableName).Rows(0).Item("SDaen").ToString)), CInt(Users_Digits))
                    Else
                        Betwen.Text = "Difference = 0"
                    End If
                Case "Balance Sheet"
                    Betwen.Text = "Difference"

            End Select


            DataSet2.Clear()
        Else
            Maden.Text = "Debits Total : 0"
            Daen.Text = "Credits Total : 0"
            Betwen.Text = "Difference = 0"
        End If
        TempCon.Close()
        Me.Cursor = Cursors.Default
    End Sub
    '----------------FrmANE4_KeyDown-------------------
    Private Sub FrmANE4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
        If e.KeyCode = Keys.F5 Then Flex_Ref()
    End Sub
    '-----------------FrmANE4_Load---------------
    Private Sub FrmANE4_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SMoney.Text = SMoney.Text & CardG_Money
        NameKh = tName
        TSale = CardG_Code
        TableName = TTi

        Auto_Size()
        TSFilter = ""
        Flex_Ref()
        Me.Text = NameKh + " - From " + CStr(F_Date) + " To " + CStr(T_Date)
        TMoney1 = CardG_Money
        RMoney1 = CardG_RMoney
        SolM1 = CardG_SolM
    End Sub
    '-----------------FrmANE4_FormClosing---------------
    Private Sub FrmANE4_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Application.StartupPath + "\Temp\Temp.mdb")
        dbTemp.Execute("Drop table [" & TableName & "]")
        dbTemp.Close()
        DataSet1.Clear()
    End Sub
    Private Sub P01_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    Private Sub P02_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P02.Click
        If SMoney.Text = "Currency Used : Different" Then
            T_NumRec = 149
            FrmFilterE.ShowDialog(Me)
        Else
            T_NumRec = 148
            FrmFilterE.ShowDialog(Me)
        End If
        If PassGo Then TSFilter = SFilter : Flex_Ref()
    End Sub
    '-----------P04_Click----------
    Private Sub P04_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick

        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        tCodeR = ""
        DG.Focus()
        GSearch(0) = ""
        New_Edit(0) = P04.Enabled
        Is_Save(0) = False
        T_NumRec = Val(DG(0, DG.CurrentRow.Index).Value)

        '------------Reset--------------
        If T_NumRec = Nothing Then Exit Sub
        Dim FrmD As New FrmANE1
        If Users_Check(10) = True Then
            FrmD.Show(Me)
        Else
            FrmD.ShowDialog(Me)
        End If
    End Sub

End Class
