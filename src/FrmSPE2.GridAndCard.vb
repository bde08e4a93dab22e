Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient.MySqlConnection

Partial Public Class FrmSPE2
    Inherits System.Windows.Forms.Form

    Private Sub Ref()
        On Error Resume Next
        Dim A, B As Integer
        With Me.DG
            For A = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next
            If DatabaseType = 0 Then
                Adapt = New SqlDataAdapter("SELECT * FROM [Stock_J] Where [NumInv] = " & NumRec & " Order By [Date], [NumDoc]", GSQLConnection)
                Adapt.Fill(Me.DS, "Stock_J")
                DG_Size()
            ElseIf DatabaseType = 1 Then
                AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_J] Where [NumInv] = " & NumRec & " Order By [Date], [NumDoc]", AccessConnection)
                AAdapt.Fill(Me.DS, "Stock_J")
                DG_Size()
            ElseIf DatabaseType = 2 Then
                MAdapt = New MySql.Data.MySqlClient.MySqlDataAdapter("SELECT * FROM Stock_J Where NumInv = " & NumRec & " Order By Date, NumDoc", MySQLConnection)
                MAdapt.Fill(Me.DS, "Stock_J")
                DG_Size()
            End If
            For B = 0 To Me.DS.Tables("Stock_J").Rows.Count - 1
                .RowCount += 1

                .Item(0, B).Value = Me.DS.Tables("Stock_J").Rows(B).Item("Payment").ToString
                .Item(1, B).Value = Format(CDate(Me.DS.Tables("Stock_J").Rows(B).Item("Date").ToString), "dd/MM/yyyy")
                .Item(2, B).Value = Me.DS.Tables("Stock_J").Rows(B).Item("Note").ToString
                If Val(Me.DS.Tables("Stock_J").Rows(B).Item("NumDoc").ToString) <> 0 Then
                    If DatabaseType = 0 Then
                        Adapt = New SqlDataAdapter("SELECT * FROM [ACC_K] Where [Number] = " & Me.DS.Tables("Stock_J").Rows(B).Item("NumDoc").ToString, GSQLConnection)
                        Adapt.Fill(Me.DS, "ACC_K")
                    ElseIf DatabaseType = 1 Then
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_K] Where [Number] = " & Me.DS.Tables("Stock_J").Rows(B).Item("NumDoc").ToString, AccessConnection)
                        AAdapt.Fill(Me.DS, "ACC_K")
                    ElseIf DatabaseType = 2 Then
                        MAdapt = New MySql.Data.MySqlClient.MySqlDataAdapter("SELECT * FROM ACC_K Where Number = " & Me.DS.Tables("Stock_J").Rows(B).Item("NumDoc").ToString, MySQLConnection)
                        MAdapt.Fill(Me.DS, "ACC_K")
                    End If
                    If Me.DS.Tables("ACC_K").Rows.Count > 0 Then
                        .Item(3, B).Value = Me.DS.Tables("ACC_K").Rows(0).Item("NumDoc").ToString
                        .Item(4, B).Value = Me.DS.Tables("ACC_K").Rows(0).Item("Type").ToString
                        .Item(5, B).Value = Me.DS.Tables("ACC_K").Rows(0).Item("Code2").ToString
                        .Item(6, B).Value = Me.DS.Tables("ACC_K").Rows(0).Item("Name2").ToString
                        .Item(7, B).Value = Me.DS.Tables("ACC_K").Rows(0).Item("SPayE").ToString
                        .Item(9, B).Value = Me.DS.Tables("ACC_K").Rows(0).Item("NumRec2").ToString & Me.DS.Tables("ACC_K").Rows(0).Item("NumRec3").ToString & Me.DS.Tables("ACC_K").Rows(0).Item("NumRec4").ToString & Me.DS.Tables("ACC_K").Rows(0).Item("NumRec5").ToString
                        .Item(10, B).Value = Me.DS.Tables("ACC_K").Rows(0).Item("SolPay").ToString
                    End If
                    Me.DS.Tables("ACC_K").Clear()
                End If
                .Item(8, B).Value = Me.DS.Tables("Stock_J").Rows(B).Item("NumDoc").ToString
            Next
            .RowCount += 50
            Me.DS.Clear()
        End With
    End Sub

    Private Sub Check_Wafa(ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With Me.DG
            If Col = 5 And TextValue <> "" Then
                If DatabaseType = 0 Then
                    Adapt = New SqlDataAdapter("SELECT * FROM [ACC_A] Where [Code] = @Code", GSQLConnection)
                    Adapt.SelectCommand.Parameters.AddWithValue("@Code", TextValue)
                    Adapt.Fill(Me.DS, "ACC_A")
                ElseIf DatabaseType = 1 Then
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Code] = ?", AccessConnection)
                    AAdapt.SelectCommand.Parameters.AddWithValue("?", TextValue)
                    AAdapt.Fill(Me.DS, "ACC_A")
                ElseIf DatabaseType = 2 Then
                    MAdapt = New MySql.Data.MySqlClient.MySqlDataAdapter("SELECT * FROM ACC_A Where Code = @Code", MySQLConnection)
                    MAdapt.SelectCommand.Parameters.AddWithValue("@Code", TextValue)
                    MAdapt.Fill(Me.DS, "ACC_A")
                End If
                If Me.DS.Tables("ACC_A").Rows.Count > 0 Then
                    If Me.DS.Tables("ACC_A").Rows(0).Item("NoName").ToString Then
                        MsgBox("The account you entered is unacceptable, because it is a main account", MsgBoxStyle.Exclamation, STitle)
                    Else
                        .Item(5, Row).Value = Me.DS.Tables("ACC_A").Rows(0).Item("Code").ToString
                        .Item(6, Row).Value = Me.DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                    End If
                Else
                    Me.DS.Clear()
                    Call Activation_FrmAL1(TextValue, "", Row)
                End If
                Me.DS.Clear()
            ElseIf Col = 6 And TextValue <> "" Then
                If DatabaseType = 0 Then
                    Adapt = New SqlDataAdapter("SELECT * FROM [ACC_A] Where [Name] = @Name", GSQLConnection)
                    Adapt.SelectCommand.Parameters.AddWithValue("@Name", TextValue)
                    Adapt.Fill(Me.DS, "ACC_A")
                ElseIf DatabaseType = 1 Then
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Name] = ?", AccessConnection)
                    AAdapt.SelectCommand.Parameters.AddWithValue("?", TextValue)
                    AAdapt.Fill(Me.DS, "ACC_A")
                ElseIf DatabaseType = 2 Then
                    MAdapt = New MySql.Data.MySqlClient.MySqlDataAdapter("SELECT * FROM ACC_A Where Name = @Name", MySQLConnection)
                    MAdapt.SelectCommand.Parameters.AddWithValue("@Name", TextValue)
                    MAdapt.Fill(Me.DS, "ACC_A")
                End If
                If Me.DS.Tables("ACC_A").Rows.Count > 0 Then
                    If Me.DS.Tables("ACC_A").Rows(0).Item("NoName").ToString Then
                        MsgBox("The account you entered is unacceptable, because it is a main account", MsgBoxStyle.Exclamation, STitle)
                    Else
                        .Item(5, Row).Value = Me.DS.Tables("ACC_A").Rows(0).Item("Code").ToString
                        .Item(6, Row).Value = Me.DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                    End If
                Else
                    Me.DS.Clear()
                    Call Activation_FrmAL1("", TextValue, Row)
                End If
                Me.DS.Clear()
            Else
                .Item(Col, Row).Value = TextValue
            End If
        End With
    End Sub

    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With Me.DG
            If Me.Text1.Visible = True Then
                If Col = 0 Then
                    .Item(Col, Row).Value = Val(Text1.Text)
                    SumNumbers()
                Else
                    Check_Wafa(Text1.Text, Col, Row)
                End If
                Text1.Visible = False
            ElseIf Me.TDate.Visible = True Then
                .Item(Col, Row).Value = Format(TDate.Value, "dd/MM/yyyy")
                TDate.Visible = False
            ElseIf Me.ACombo1.Visible = True Then
                Check_Wafa(ACombo1.Text, Col, Row)
                ACombo1.Visible = False
            End If
            bDoNotEdit = False
        End With
    End Sub

    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        bDoNotEdit = True
        LastRow = Me.DG.CurrentCell.RowIndex
        LastCol = Me.DG.CurrentCell.ColumnIndex
        If A = 1 Then
            Dim V As DataGridViewCell
            Dim J As Rectangle
            V = DG.CurrentCell
            J = DG.GetCellDisplayRectangle(V.ColumnIndex, V.RowIndex, True)
            If LastCol = 2 Then
                ACombo1.MaxLength = 255
            ElseIf LastCol = 4 Then
                ACombo1.MaxLength = 30
            End If
            ACombo1.Size = DG.CurrentCell.Size
            ACombo1.Left = J.Left + DG.Left
            ACombo1.Top = J.Top + DG.Top
            ACombo1.BackColor = DG.CurrentCell.Style.BackColor
            ACombo1.ForeColor = DG.CurrentCell.Style.ForeColor
            ACombo1.Visible = True
            ACombo1.Focus()
        ElseIf A = 2 Then
            Dim V As DataGridViewCell
            Dim J As Rectangle
            V = DG.CurrentCell
            J = DG.GetCellDisplayRectangle(V.ColumnIndex, V.RowIndex, True)
            If LastCol = 0 Then
                Text1.MaxLength = 14
            ElseIf LastCol = 3 Then
                Text1.MaxLength = 15
            ElseIf LastCol = 5 Then
                Text1.MaxLength = 9
            ElseIf LastCol = 6 Then
                Text1.MaxLength = 50
            End If
            Text1.Size = DG.CurrentCell.Size
            Text1.Left = J.Left + DG.Left
            Text1.Top = J.Top + DG.Top
            Text1.BackColor = DG.CurrentCell.Style.BackColor
            Text1.ForeColor = DG.CurrentCell.Style.ForeColor
            Text1.Visible = True
            Text1.Focus()
        ElseIf A = 3 Then
            Dim V As DataGridViewCell
            Dim J As Rectangle
            V = DG.CurrentCell
            J = DG.GetCellDisplayRectangle(V.ColumnIndex, V.RowIndex, True)
            TDate.Size = DG.CurrentCell.Size
            TDate.Left = J.Left + DG.Left
            TDate.Top = J.Top + DG.Top
            TDate.BackColor = DG.CurrentCell.Style.BackColor
            TDate.ForeColor = DG.CurrentCell.Style.ForeColor
            TDate.Visible = True
            TDate.Focus()
        End If
    End Sub

    Private Sub Activation_FrmAL1(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_CheckL(1) Then
            With Me.DG
                Dim FrmAL11 As New FrmALE1
                tCode = ttCode
                tName = ttName
                i = FrmAL11.ShowDialog(Me)
                If i = vbYes Or i = vbOK Then
                    If Row < 0 Then Row = .CurrentRow.Index
                    Dim Sel As DataGridViewRow
                    For Each Sel In FrmAL11.DG.SelectedRows
                        .Item(5, Row).Value = FrmAL11.DG.Item(1, Sel.Index).Value
                        .Item(6, Row).Value = FrmAL11.DG.Item(2, Sel.Index).Value
                    Next
                End If
                FrmAL11.Dispose()
            End With
        End If
    End Sub

    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With Me.DG
            If Asc(KeyCode) <> Keys.Return And Asc(KeyCode) <> Keys.Escape Then
                If Asc(KeyCode) = 0 Then
                    If Col = 1 Then
                        Call Activation_Item(3)
                        If .Item(Col, Row).Value = "" Then
                            Me.TDate.Value = FPay.Value
                        Else
                            Me.TDate.Value = CDate(.Item(Col, Row).Value)
                        End If
                    ElseIf Col = 2 Then
                        Read_Text(Me.ACombo1, "Stock_J", "Note")
                        Call Activation_Item(1)
                        ACombo1.Text = .Item(Col, Row).Value
                    ElseIf Col = 4 Then
                        Read_Text(Me.ACombo1, "ACC_K", "Type")
                        Call Activation_Item(1)
                        ACombo1.Text = .Item(Col, Row).Value
                    ElseIf Col <> 7 And (.Item(7, Row).Value = "" Or .Item(7, Row).Value = "UnPaid") Then
                        Call Activation_Item(2)
                        Me.Text1.Text = .Item(Col, Row).Value
                    End If
                    If Col <> 1 Then SendKeys.Send("{End}")
                Else
                    If Col = 1 Then
                        Call Activation_Item(3)
                        If .Item(Col, Row).Value = "" Then
                            Me.TDate.Value = FPay.Value
                        Else
                            Me.TDate.Value = .Item(Col, Row).Value
                        End If
                    ElseIf Col = 2 Then
                        Read_Text(Me.ACombo1, "Stock_J", "Note")
                        Call Activation_Item(1)
                        ACombo1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 4 Then
                        Read_Text(Me.ACombo1, "ACC_K", "Type")
                        Call Activation_Item(1)
                        ACombo1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col <> 7 And (.Item(7, Row).Value = "" Or .Item(7, Row).Value = "UnPaid") Then
                        Call Activation_Item(2)
                        Me.Text1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                        SendKeys.Send("{End}")
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub Fill_Card()
        On Error Resume Next
        SolNet.Text = ""
        SolD.Text = ""
        Balance.Text = ""
        Soler.Text = ""
        Pay.Text = "Weekly"
        CPay.Text = ""
        Payment.Text = ""
        FPay.Value = Now.Date
        SNumInv = ""
        Total.Text = "0.00"
        Check21.Checked = Users_Check(21)
        Code11.Text = Users_Code11
        Name11.Text = Users_Name11
        If DatabaseType = 0 Then
            Adapt = New SqlDataAdapter("SELECT * FROM [Stock_F] Where [Number] = " & NumRec, GSQLConnection)
            Adapt.Fill(Me.DS, "Stock_F")
        ElseIf DatabaseType = 1 Then
            AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_F] Where [Number] = " & NumRec, AccessConnection)
            AAdapt.Fill(Me.DS, "Stock_F")
        ElseIf DatabaseType = 2 Then
            MAdapt = New MySql.Data.MySqlClient.MySqlDataAdapter("SELECT * FROM Stock_F Where Number = " & NumRec, MySQLConnection)
            MAdapt.Fill(Me.DS, "Stock_F")
        End If
        If Me.DS.Tables("Stock_F").Rows.Count > 0 Then
            NumQ = Me.DS.Tables("Stock_F").Rows(0).Item("NumRec").ToString
            SNumInv = Me.DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString
            SolNet.Text = Me.DS.Tables("Stock_F").Rows(0).Item("SolNet").ToString
            SolD.Text = Me.DS.Tables("Stock_F").Rows(0).Item("SolD").ToString
            Balance.Text = Math.Round(Val(SolNet.Text) - Val(SolD.Text), Users_Digits)
            Pay.Text = Me.DS.Tables("Stock_F").Rows(0).Item("PayE").ToString
            CPay.Text = Me.DS.Tables("Stock_F").Rows(0).Item("CPay").ToString
            Payment.Text = Me.DS.Tables("Stock_F").Rows(0).Item("Payment").ToString
            FPay.Value = CDate(Me.DS.Tables("Stock_F").Rows(0).Item("FPay").ToString)
        End If
        Me.DS.Clear()
        Call Garsarex()
        Call Ref()
        Call SumNumbers()
    End Sub

    Private Function SqlText(ByVal Value As Object) As String
        Return Convert.ToString(Value).Replace("'", "''")
    End Function

    Private Sub Add_Rec(ByVal Amount As Double, ByVal SCode As String, ByVal SName As String, ByVal NumCode As Integer, ByVal TF As Boolean)
        On Error Resume Next
        Dim NC As Integer
        Dim R As String
        Dim SC As Integer
        If Inv = True Then
            R = SNumInv
            NC = NumRec
        Else
            R = ""
            NC = 0
        End If
        If NumP < 100 Then
            SC = 0
        Else
            SC = 1
        End If
        If TF = True Then
            Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", tNumInv & ", " & NumP & ", '" & Me.DS.Tables("Stock_F").Rows(0).Item("Money").ToString & "', '" & Me.DS.Tables("Stock_F").Rows(0).Item("RMoney").ToString & "', " & Me.DS.Tables("Stock_F").Rows(0).Item("SolM").ToString & ", " & NumCode & ", '" & SqlText(SCode) & "', '" & SqlText(SName) & "', " & Amount & ", 0, '" & SqlText(gStr) & "', " & Change_To_String(False) & ", '', " & SC & ", '" & R & "', " & NC & ", 0, 0, '', '', '" & Format(CDate(Me.DS.Tables("Stock_F").Rows(0).Item("Date").ToString), S_Date) & "'")
            If Me.DS.Tables("Stock_F").Rows(0).Item("Send").ToString Then
                Call Make_HR(Amount, Val(Me.DS.Tables("Stock_F").Rows(0).Item("SolM").ToString), Me.DS.Tables("Stock_F").Rows(0).Item("Money").ToString, True, SCode, tNumInv, CDate(Me.DS.Tables("Stock_F").Rows(0).Item("Date").ToString))
                If Inv = True And NC <> 0 Then Call Ins_To_Pay(Amount, 0, NC, False, Val(Me.DS.Tables("Stock_F").Rows(0).Item("SolM").ToString), tNumInv, "", SCode, SName, NumCode)
            End If
        Else
            Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Daen], [Maden], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", tNumInv & ", " & NumP & ", '" & Me.DS.Tables("Stock_F").Rows(0).Item("Money").ToString & "', '" & Me.DS.Tables("Stock_F").Rows(0).Item("RMoney").ToString & "', " & Me.DS.Tables("Stock_F").Rows(0).Item("SolM").ToString & ", " & NumCode & ", '" & SqlText(SCode) & "', '" & SqlText(SName) & "', " & Amount & ", 0, '" & SqlText(gStr) & "', " & Change_To_String(False) & ", '', " & SC & ", '" & R & "', " & NC & ", 0, 0, '', '', '" & Format(CDate(Me.DS.Tables("Stock_F").Rows(0).Item("Date").ToString), S_Date) & "'")
            If Me.DS.Tables("Stock_F").Rows(0).Item("Send").ToString Then
                Call Make_HR(Amount, Val(Me.DS.Tables("Stock_F").Rows(0).Item("SolM").ToString), Me.DS.Tables("Stock_F").Rows(0).Item("Money").ToString, False, SCode, tNumInv, CDate(Me.DS.Tables("Stock_F").Rows(0).Item("Date").ToString))
                If Inv = True And NC <> 0 Then Call Ins_To_Pay(Amount, 0, NC, True, Val(Me.DS.Tables("Stock_F").Rows(0).Item("SolM").ToString), tNumInv, "", SCode, SName, NumCode)
            End If
        End If
        Inv = False
    End Sub

End Class
