Partial Public Class FrmANE4
    Inherits System.Windows.Forms.Form

    Private Sub P03_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P03.Click
        On Error GoTo ErrHandler
        Dim UG As String = DataName

        PassGo = True
        If PassGo = True Then
            If DatabaseType = 0 Then
                GSQLCmd.CommandText = "SELECT * FROM ACC_A Where [Code] = '" & Users_Code3 & "'"
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                If GDR.HasRows = False Then
                    PassGo = False
                    MsgBox("You may not rotating ...!  'Gains & Losses' account not found !", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, STitle)
                End If
                GDR.Close()
            ElseIf DatabaseType = 1 Then
                AccessCmd.CommandText = "SELECT * FROM ACC_A Where [Code] = '" & Users_Code3 & "'"
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows = False Then
                    PassGo = False
                    MsgBox("You may not rotating ...!  'Gains & Losses' account not found !", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, STitle)
                End If
                AccessDR.Close()
            ElseIf DatabaseType = 2 Then
                MySQLCmd.CommandText = "SELECT * FROM ACC_A Where Code = '" & Users_Code3 & "'"
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                If MyDR.HasRows = False Then
                    PassGo = False
                    MsgBox("You may not rotating ...!  'Gains & Losses' account not found !", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, STitle)
                End If
                MyDR.Close()
            End If
        End If
        If PassGo = True Then
            If DatabaseType = 0 Then
                GSQLCmd.CommandText = "SELECT * FROM ACC_A Where [Code] = '" & Users_Code13 & "'"
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                If GDR.HasRows = False Then
                    PassGo = False
                    MsgBox("You may not rotating ...!  'Capital' account not found !", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, STitle)
                End If
                GDR.Close()
            ElseIf DatabaseType = 1 Then
                AccessCmd.CommandText = "SELECT * FROM ACC_A Where [Code] = '" & Users_Code13 & "'"
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows = False Then
                    PassGo = False
                    MsgBox("You may not rotating ...!  'Capital' account not found !", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, STitle)
                End If
                AccessDR.Close()
            ElseIf DatabaseType = 2 Then
                MySQLCmd.CommandText = "SELECT * FROM ACC_A Where Code = '" & Users_Code13 & "'"
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                If MyDR.HasRows = False Then
                    PassGo = False
                    MsgBox("You may not rotating ...!  'Capital' account not found !", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, STitle)
                End If
                MyDR.Close()
            End If
        End If
        If PassGo = True Then
            If DatabaseType = 0 Then
                GSQLCmd.CommandText = "SELECT * FROM ACC_A Where [Code] = '" & Users_Code2 & "'"
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                If GDR.HasRows = False Then
                    PassGo = False
                    MsgBox("You may not rotating ...!  'Opening Inventory' account not found !", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, STitle)
                End If
                GDR.Close()
            ElseIf DatabaseType = 1 Then
                AccessCmd.CommandText = "SELECT * FROM ACC_A Where [Code] = '" & Users_Code2 & "'"
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows = False Then
                    PassGo = False
                    MsgBox("You may not rotating ...!  'Opening Inventory' account not found !", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, STitle)
                End If
                AccessDR.Close()
            ElseIf DatabaseType = 2 Then
                MySQLCmd.CommandText = "SELECT * FROM ACC_A Where Code = '" & Users_Code2 & "'"
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()
                If MyDR.HasRows = False Then
                    PassGo = False
                    MsgBox("You may not rotating ...!  'Opening Inventory' account not found !", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, STitle)
                End If
                MyDR.Close()
            End If
        End If
        If PassGo = False Then Exit Sub
        If FrmNDocE.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

            Dim DS1 As New DataSet
            Dim DT1 As New DataTable
            Dim Tempf1, TempCodA, TempCodB As String
            Dim DSMH As New DataSet
            Dim Temp1, Temp2, Temp3, NumA, NumB, NumC As String
            Cursor = Cursors.WaitCursor
            Bar1.Visible = True
            Betwen.Visible = False
            If SMoney.Text = "Currency Used : Different" Then
                TMoney = Users_Money
                RMoney = Users_RmzMoney
                SolM = Users_SolM
            Else
                TMoney = TMoney1
                RMoney = RMoney1
                SolM = SolM1
            End If
            Dim OldProduct As Boolean
            Dim CanCount, CanGet, TempSol As Double

            If DatabaseType <> 1 Then
                DataName = FrmNDocE.SFile.Text
                If DatabaseType = 0 Then
                    GSQLConnection.Close()
                    GSQLConnection.ConnectionString = SrvrConnectionString & "Initial Catalog=" & DataName & ";"
                    OldGSQLConnection.ConnectionString = SrvrConnectionString & "Initial Catalog=" & UG & ";"
                    GSQLConnection.Open()
                    OldGSQLConnection.Open()
                ElseIf DatabaseType = 2 Then
                    MySQLConnection.Close()
                    MySQLConnection.ConnectionString = SrvrConnectionString & "Database=" & DataName & ";"
                    OldMySQLConnection.ConnectionString = SrvrConnectionString & "Database=" & UG & ";"
                    MySQLConnection.Open()
                    OldMySQLConnection.Open()
                End If
                ToolText.Text = "Copying Accounts Table"
                Read_To_Old_DataSet("SELECT * FROM ACC_A Order By [Number]", "ACC_A", DS1)
                Bar1.Maximum = DS1.Tables("ACC_A").Rows.Count
                For I As Integer = 0 To DS1.Tables("ACC_A").Rows.Count - 1
                    T_NumRec = Add_Rec_Empty(10, "ACC_A")
                    Data_UpDate("ACC_A", "[Code] = '" & DS1.Tables("ACC_A").Rows(I).Item("Code").ToString & "', [Name] = '" & DS1.Tables("ACC_A").Rows(I).Item("Name").ToString.Replace("'", "''") & "', [CodeR] = '" & DS1.Tables("ACC_A").Rows(I).Item("CodeR").ToString & "', [NameR] = '" & DS1.Tables("ACC_A").Rows(I).Item("NameR").ToString & "', [Mos] = " & DS1.Tables("ACC_A").Rows(I).Item("Mos").ToString & ", [NoName] = " & Change_To_String(CBool(DS1.Tables("ACC_A").Rows(I).Item("NoName").ToString)) & ", [SNoName] = '" & DS1.Tables("ACC_A").Rows(I).Item("SNoName").ToString & "', [SNoNameE] = '" & DS1.Tables("ACC_A").Rows(I).Item("SNoNameE").ToString & "', [NameKh] = '" & DS1.Tables("ACC_A").Rows(I).Item("NameKh").ToString & "', [NameKhE] = '" & DS1.Tables("ACC_A").Rows(I).Item("NameKhE").ToString & "', [Sol] = " & DS1.Tables("ACC_A").Rows(I).Item("Sol").ToString & ", [Money] = '" & DS1.Tables("ACC_A").Rows(I).Item("Money").ToString & "', [RMoney] = '" & DS1.Tables("ACC_A").Rows(I).Item("RMoney").ToString & "', [Kind] = '" & DS1.Tables("ACC_A").Rows(I).Item("Kind").ToString & "', [KindE] = '" & DS1.Tables("ACC_A").Rows(I).Item("KindE").ToString & "', [KindR] = '" & DS1.Tables("ACC_A").Rows(I).Item("KindR").ToString & "', [Date] = '" & Format(CDate(DS1.Tables("ACC_A").Rows(I).Item("Date").ToString), S_Date) & "', [Note] = '" & DS1.Tables("ACC_A").Rows(I).Item("Note").ToString.Replace("'", "''") & "', [Nationality] = '" & DS1.Tables("ACC_A").Rows(I).Item("Nationality").ToString & "', [Phone1] = '" & DS1.Tables("ACC_A").Rows(I).Item("Phone1").ToString & "', [Phone2] = '" & DS1.Tables("ACC_A").Rows(I).Item("Phone2").ToString & "', [Phone3] = '" & DS1.Tables("ACC_A").Rows(I).Item("Phone3").ToString & "', [Fax] = '" & DS1.Tables("ACC_A").Rows(I).Item("Fax").ToString & "', [Identity] = '" & DS1.Tables("ACC_A").Rows(I).Item("Identity").ToString & "', [EMail] = '" & DS1.Tables("ACC_A").Rows(I).Item("EMail").ToString & "', [Web] = '" & DS1.Tables("ACC_A").Rows(I).Item("Web").ToString & "', [Addr1] = '" & DS1.Tables("ACC_A").Rows(I).Item("Addr1").ToString & "', [Addr2] = '" & DS1.Tables("ACC_A").Rows(I).Item("Addr2").ToString & "', [Addr3] = '" & DS1.Tables("ACC_A").Rows(I).Item("Addr3").ToString & "', [Addr4] = '" & DS1.Tables("ACC_A").Rows(I).Item("Addr4").ToString & "', [Addr5] = '" & DS1.Tables("ACC_A").Rows(I).Item("Addr5").ToString & "', [Addr6] = '" & DS1.Tables("ACC_A").Rows(I).Item("Addr6").ToString & "', [TSale] = '" & DS1.Tables("ACC_A").Rows(I).Item("TSale").ToString & "', [TSaleE] = '" & DS1.Tables("ACC_A").Rows(I).Item("TSaleE").ToString & "', [Discount] = " & DS1.Tables("ACC_A").Rows(I).Item("Discount").ToString & ", [Gift] = " & Change_To_String(CBool(DS1.Tables("ACC_A").Rows(I).Item("Gift").ToString)) & ", [TPay] = '" & DS1.Tables("ACC_A").Rows(I).Item("TPay").ToString & "', [TPayE] = '" & DS1.Tables("ACC_A").Rows(I).Item("TPayE").ToString & "', [Day] = '" & DS1.Tables("ACC_A").Rows(I).Item("Day").ToString & "', [PayPer] = " & DS1.Tables("ACC_A").Rows(I).Item("PayPer").ToString & ", [SP] = " & Change_To_String(CBool(DS1.Tables("ACC_A").Rows(I).Item("SP").ToString)) & ", [Tools] = " & Change_To_String(CBool(DS1.Tables("ACC_A").Rows(I).Item("Tools").ToString)) & ", [SSelect] = '" & DS1.Tables("ACC_A").Rows(I).Item("SSelect").ToString & "', [UserName] = '" & DS1.Tables("ACC_A").Rows(I).Item("UserName").ToString & "', [LastDate] = '" & Format(CDate(DS1.Tables("ACC_A").Rows(I).Item("LastDate").ToString), S_Date) & "'", " Where [Number] = " & T_NumRec)
                    Application.DoEvents()
                    Bar1.Value = I + 1
                Next I
                DS1.Clear()
                ToolText.Text = "Copying Projects Table"
                Read_To_Old_DataSet("SELECT * FROM ACC_B Order By [Number]", "ACC_B", DS1)
                Bar1.Maximum = DS1.Tables("ACC_B").Rows.Count
                For I As Integer = 0 To DS1.Tables("ACC_B").Rows.Count - 1
                    T_NumRec = Add_Rec_Empty(19, "ACC_B")
                    Data_UpDate("ACC_B", "[Code] = '" & DS1.Tables("ACC_B").Rows(I).Item("Code").ToString & "', [Name] = '" & DS1.Tables("ACC_B").Rows(I).Item("Name").ToString & "', [CodeR] = '" & DS1.Tables("ACC_B").Rows(I).Item("CodeR").ToString & "', [NameR] = '" & DS1.Tables("ACC_B").Rows(I).Item("NameR").ToString & "', [Mos] = " & DS1.Tables("ACC_B").Rows(I).Item("Mos").ToString & ", [NoName] = " & Change_To_String(CBool(DS1.Tables("ACC_B").Rows(I).Item("NoName").ToString)) & ", [SNoName] = '" & DS1.Tables("ACC_B").Rows(I).Item("SNoName").ToString & "', [SNoNameE] = '" & DS1.Tables("ACC_B").Rows(I).Item("SNoNameE").ToString & "', [SRased] = '" & DS1.Tables("ACC_B").Rows(I).Item("SRased").ToString & "', [SRasedE] = '" & DS1.Tables("ACC_B").Rows(I).Item("SRasedE").ToString & "', [FRased] = " & DS1.Tables("ACC_B").Rows(I).Item("Rased").ToString & ", [Money] = '" & DS1.Tables("ACC_B").Rows(I).Item("Money").ToString & "', [RMoney] = '" & DS1.Tables("ACC_B").Rows(I).Item("RMoney").ToString & "', [KindR] = '" & DS1.Tables("ACC_B").Rows(I).Item("KindR").ToString & "', [Note] = '" & DS1.Tables("ACC_B").Rows(I).Item("Note").ToString & "', [Nationality] = '" & DS1.Tables("ACC_B").Rows(I).Item("Nationality").ToString & "', [Phone1] = '" & DS1.Tables("ACC_B").Rows(I).Item("Phone1").ToString & "', [Phone2] = '" & DS1.Tables("ACC_B").Rows(I).Item("Phone2").ToString & "', [Phone3] = '" & DS1.Tables("ACC_B").Rows(I).Item("Phone3").ToString & "', [Fax] = '" & DS1.Tables("ACC_B").Rows(I).Item("Fax").ToString & "', [Identity] = '" & DS1.Tables("ACC_B").Rows(I).Item("Identity").ToString & "', [Addr1] = '" & DS1.Tables("ACC_B").Rows(I).Item("Addr1").ToString & "', [Addr2] = '" & DS1.Tables("ACC_B").Rows(I).Item("Addr2").ToString & "', [Addr3] = '" & DS1.Tables("ACC_B").Rows(I).Item("Addr3").ToString & "', [Addr4] = '" & DS1.Tables("ACC_B").Rows(I).Item("Addr4").ToString & "', [Addr5] = '" & DS1.Tables("ACC_B").Rows(I).Item("Addr5").ToString & "', [Addr6] = '" & DS1.Tables("ACC_B").Rows(I).Item("Addr6").ToString & "', [Allow] = " & DS1.Tables("ACC_B").Rows(I).Item("Allow").ToString & ", [SP] = " & Change_To_String(CBool(DS1.Tables("ACC_B").Rows(I).Item("SP").ToString)) & ", [SSelect] = '" & DS1.Tables("ACC_B").Rows(I).Item("SSelect").ToString & "', [UserName] = '" & DS1.Tables("ACC_B").Rows(I).Item("UserName").ToString & "', [LastDate] = '" & Format(CDate(DS1.Tables("ACC_B").Rows(I).Item("LastDate").ToString), S_Date) & "'", " Where [Number] = " & T_NumRec)
                    Application.DoEvents()
                    Bar1.Value = I + 1
                Next I
                DS1.Clear()
                ToolText.Text = "Copying Cheques Tables"
                Read_To_Old_DataSet("SELECT * FROM ACC_K Where [SPay] <> 'مسدد' And [SPay] <> 'مرتجع' Order By [Number]", "ACC_K", DS1)
                Bar1.Maximum = DS1.Tables("ACC_K").Rows.Count
                For I As Integer = 0 To DS1.Tables("ACC_K").Rows.Count - 1
                    T_NumRec = Add_Rec_Empty(3, "ACC_K")
                    MSolM = Math.Round(Val(DS1.Tables("ACC_K").Rows(I).Item("Amount").ToString) - Val(DS1.Tables("ACC_K").Rows(I).Item("SolPay").ToString), Users_Digits)
                    Data_UpDate("ACC_K", "[Amount] = " & MSolM & ", [NumB] = " & DS1.Tables("ACC_K").Rows(I).Item("NumB").ToString & ", [NumDoc] = '" & DS1.Tables("ACC_K").Rows(I).Item("NumDoc").ToString & "', [Type] = '" & DS1.Tables("ACC_K").Rows(I).Item("Type").ToString & "', [NoInv] = '" & DS1.Tables("ACC_K").Rows(I).Item("NoInv").ToString & "', [NoInvE] = '" & DS1.Tables("ACC_K").Rows(I).Item("NoInvE").ToString & "', [FDate] = '" & Format(CDate(DS1.Tables("ACC_K").Rows(I).Item("FDate").ToString), S_Date) & "', [TDate] = '" & Format(CDate(DS1.Tables("ACC_K").Rows(I).Item("TDate").ToString), S_Date) & "', [PDate] = '" & DS1.Tables("ACC_K").Rows(I).Item("PDate").ToString & "', [RDate] = '" & DS1.Tables("ACC_K").Rows(I).Item("RDate").ToString & "', [EnDate] = '" & DS1.Tables("ACC_K").Rows(I).Item("EnDate").ToString & "', [EmDate] = '" & DS1.Tables("ACC_K").Rows(I).Item("EmDate").ToString & "', [Part1] = " & Change_To_String(CBool(DS1.Tables("ACC_K").Rows(I).Item("Part1").ToString)) & ", [Money] = '" & DS1.Tables("ACC_K").Rows(I).Item("Money").ToString & "', [RMoney] = '" & DS1.Tables("ACC_K").Rows(I).Item("RMoney").ToString & "', [SolM] = " & DS1.Tables("ACC_K").Rows(I).Item("SolM").ToString & ", [NumCode1] = " & DS1.Tables("ACC_K").Rows(I).Item("NumCode1").ToString & ", [Code1] = '" & DS1.Tables("ACC_K").Rows(I).Item("Code1").ToString & "', [Name1] = '" & DS1.Tables("ACC_K").Rows(I).Item("Name1").ToString & "', [NumCode2] = " & DS1.Tables("ACC_K").Rows(I).Item("NumCode2").ToString & ", [Code2] = '" & DS1.Tables("ACC_K").Rows(I).Item("Code2").ToString & "', [Name2] = '" & DS1.Tables("ACC_K").Rows(I).Item("Name2").ToString & "', [NumCode3] = " & DS1.Tables("ACC_K").Rows(I).Item("NumCode3").ToString & ", [Code3] = '" & DS1.Tables("ACC_K").Rows(I).Item("Code3").ToString & "', [Name3] = '" & DS1.Tables("ACC_K").Rows(I).Item("Name3").ToString & "', [NCustomer] = " & DS1.Tables("ACC_K").Rows(I).Item("NCustomer").ToString & ", [CCode] = '" & DS1.Tables("ACC_K").Rows(I).Item("CCode").ToString & "', [Customer] = '" & DS1.Tables("ACC_K").Rows(I).Item("Customer").ToString & "', [Note] = '" & DS1.Tables("ACC_K").Rows(I).Item("Note").ToString & "', [TypeInv] = " & DS1.Tables("ACC_K").Rows(I).Item("TypeInv").ToString & ", [Audit] = " & Change_To_String(CBool(DS1.Tables("ACC_K").Rows(I).Item("Audit").ToString)) & ", [SP] = " & Change_To_String(CBool(DS1.Tables("ACC_K").Rows(I).Item("SP").ToString)) & ", [Send] = " & Change_To_String(CBool(DS1.Tables("ACC_K").Rows(I).Item("Send").ToString)) & ", [SSend] = '" & DS1.Tables("ACC_K").Rows(I).Item("SSend").ToString & "', [SSendE] = '" & DS1.Tables("ACC_K").Rows(I).Item("SSendE").ToString & "', [SPay] = '" & DS1.Tables("ACC_K").Rows(I).Item("SPay").ToString & "', [SPayE] = '" & DS1.Tables("ACC_K").Rows(I).Item("SPayE").ToString & "', [SAmount] = '" & DS1.Tables("ACC_K").Rows(I).Item("SAmount").ToString & "', [UserName] = '" & DS1.Tables("ACC_K").Rows(I).Item("UserName").ToString & "', [LastDate] = '" & Format(CDate(DS1.Tables("ACC_K").Rows(I).Item("LastDate").ToString), S_Date) & "'", " Where [Number] = " & T_NumRec)
                    Application.DoEvents()
                    Bar1.Value = I + 1
                Next I
                DS1.Clear()
                ToolText.Text = "Copying Abbreviation Special Table"
                Read_To_Old_DataSet("SELECT * FROM ACC_X Order By [Number]", "ACC_X", DS1)
                Bar1.Maximum = DS1.Tables("ACC_X").Rows.Count
                For I As Integer = 0 To DS1.Tables("ACC_X").Rows.Count - 1
                    T_NumRec = Add_Rec_Empty(18, "ACC_X")
                    Data_UpDate("ACC_X", "[Note] = '" & DS1.Tables("ACC_X").Rows(I).Item("Note").ToString & "', [UserName] = '" & DS1.Tables("ACC_X").Rows(I).Item("UserName").ToString & "', [LastDate] = '" & Format(CDate(DS1.Tables("ACC_X").Rows(I).Item("LastDate").ToString), S_Date) & "'", " Where [Number] = " & T_NumRec)
                    Application.DoEvents()
                    Bar1.Value = I + 1
                Next I
                DS1.Clear()
                ToolText.Text = "Copying Currencies Table"
                Read_To_Old_DataSet("SELECT * FROM ACC_Y Order By [Number]", "ACC_Y", DS1)
                Bar1.Maximum = DS1.Tables("ACC_Y").Rows.Count
                For I As Integer = 0 To DS1.Tables("ACC_Y").Rows.Count - 1
                    T_NumRec = Add_Rec_Empty(16, "ACC_Y")
                    Data_UpDate("ACC_Y", "[Money] = '" & DS1.Tables("ACC_Y").Rows(I).Item("Money").ToString & "', [RMoney] = '" & DS1.Tables("ACC_Y").Rows(I).Item("RMoney").ToString & "', [PMoney] = '" & DS1.Tables("ACC_Y").Rows(I).Item("PMoney").ToString & "', [SolM] = " & DS1.Tables("ACC_Y").Rows(I).Item("SolM").ToString & ", [SolN] = " & DS1.Tables("ACC_Y").Rows(I).Item("SolN").ToString & ", [SolO] = " & DS1.Tables("ACC_Y").Rows(I).Item("SolO").ToString & ", [UserName] = '" & DS1.Tables("ACC_Y").Rows(I).Item("UserName").ToString & "', [LastDate] = '" & Format(CDate(DS1.Tables("ACC_Y").Rows(I).Item("LastDate").ToString), S_Date) & "'", " Where [Number] = " & T_NumRec)
                    Application.DoEvents()
                    Bar1.Value = I + 1
                Next I
                DS1.Clear()
                ToolText.Text = "Copying Salesmen Table"
                Read_To_Old_DataSet("SELECT * FROM ACC_Z Order By [Number]", "ACC_Z", DS1)
                Bar1.Maximum = DS1.Tables("ACC_Z").Rows.Count
                For I As Integer = 0 To DS1.Tables("ACC_Z").Rows.Count - 1
                    T_NumRec = Add_Rec_Empty(9, "ACC_Z")
                    Data_UpDate("ACC_Z", "[Ras] = '" & DS1.Tables("ACC_Z").Rows(I).Item("Ras").ToString & "', [UserName] = '" & DS1.Tables("ACC_Z").Rows(I).Item("UserName").ToString & "', [LastDate] = '" & Format(CDate(DS1.Tables("ACC_Z").Rows(I).Item("LastDate").ToString), S_Date) & "'", " Where [Number] = " & T_NumRec)
                    Application.DoEvents()
                    Bar1.Value = I + 1
                Next I
                DS1.Clear()
                ToolText.Text = "Copying Shifts Table"
                Read_To_Old_DataSet("SELECT * FROM Emp_S Order By [Number]", "Emp_S", DS1)
                Bar1.Maximum = DS1.Tables("Emp_S").Rows.Count
                For I As Integer = 0 To DS1.Tables("Emp_S").Rows.Count - 1
                    T_NumRec = Add_Rec_Empty(11, "Emp_S")
                    Data_UpDate("Emp_S", "[Shift] = '" & DS1.Tables("Emp_S").Rows(I).Item("Shift").ToString & "', [Hour1] = '" & DS1.Tables("Emp_S").Rows(I).Item("Hour1").ToString & "', [Hour2] = '" & DS1.Tables("Emp_S").Rows(I).Item("Hour2").ToString & "', [Times] = " & DS1.Tables("Emp_S").Rows(I).Item("Times").ToString & ", [Hours] = '" & DS1.Tables("Emp_S").Rows(I).Item("Hours").ToString & "', [Rate1] = " & DS1.Tables("Emp_S").Rows(I).Item("Rate1").ToString & ", [Rate2] = " & DS1.Tables("Emp_S").Rows(I).Item("Rate2").ToString & ", [Note] = '" & DS1.Tables("Emp_S").Rows(I).Item("Note").ToString & "', [UserName] = '" & DS1.Tables("Emp_S").Rows(I).Item("UserName").ToString & "', [LastDate] = '" & Format(CDate(DS1.Tables("Emp_S").Rows(I).Item("LastDate").ToString), S_Date) & "'", " Where [Number] = " & T_NumRec)
                    Application.DoEvents()
                    Bar1.Value = I + 1
                Next I
                DS1.Clear()
                ToolText.Text = "Copying Private Operations Tables"
                Read_To_Old_DataSet("SELECT * FROM Users Order By [Number]", "Users", DS1)
                Bar1.Maximum = DS1.Tables("Users").Rows.Count
                For I As Integer = 0 To DS1.Tables("Users").Rows.Count - 1
                    T_NumRec = Add_Rec_Empty(2, "Users")
                    gStr = ""
                    For J As Integer = 1 To 168
                        gStr = gStr & "[U" & Trim(Str(J)) & "] = " & Change_To_String(CBool(DS1.Tables("Users").Rows(I).Item("U" & Trim(Str(J))).ToString)) & ", "
                    Next
                    Data_UpDate("Users", "[UserName] = '" & DS1.Tables("Users").Rows(I).Item("UserName").ToString & "', [PassWord] = '" & DS1.Tables("Users").Rows(I).Item("PassWord").ToString & "', [Code] = " & Change_To_String(CBool(DS1.Tables("Users").Rows(I).Item("Code").ToString)) & ", " & gStr & "[U169] = " & Change_To_String(CBool(DS1.Tables("Users").Rows(I).Item("U169").ToString)), " Where [Number] = " & T_NumRec)
                    Read_To_Old_DataSet("SELECT * FROM Constants Where [Number] = " & DS1.Tables("Users").Rows(I).Item("Number").ToString, "Constants", DS1)
                    T_NumRec = Add_Rec_Empty(4, "Constants")
                    gStr = ""
                    For L As Integer = 0 To 39
                        gStr = gStr & "[Check" & Trim(Str(L)) & "] = " & Change_To_String(CBool(DS1.Tables("Constants").Rows(0).Item("Check" & Trim(Str(L))).ToString)) & ", "
                    Next
                    Data_UpDate("Constants", gStr & "[Stock] = '" & DS1.Tables("Constants").Rows(0).Item("Stock").ToString & "', [SGroup] = '" & DS1.Tables("Constants").Rows(0).Item("SGroup").ToString & "', [Kind] = '" & DS1.Tables("Constants").Rows(0).Item("Kind").ToString & "', [Money] = '" & DS1.Tables("Constants").Rows(0).Item("Money").ToString & "', [SalePrice] = '" & DS1.Tables("Constants").Rows(0).Item("SalePrice").ToString & "', [SalePriceE] = '" & DS1.Tables("Constants").Rows(0).Item("SalePriceE").ToString & "', [PurPrice] = '" & DS1.Tables("Constants").Rows(0).Item("PurPrice").ToString & "', [PurPriceE] = '" & DS1.Tables("Constants").Rows(0).Item("PurPriceE").ToString & "', [Code1] = '" & DS1.Tables("Constants").Rows(0).Item("Code1").ToString & "', [Name1] = '" & DS1.Tables("Constants").Rows(0).Item("Name1").ToString & "', [Code2] = '" & DS1.Tables("Constants").Rows(0).Item("Code2").ToString & "', [Name2] = '" & DS1.Tables("Constants").Rows(0).Item("Name2").ToString & "', [Code3] = '" & DS1.Tables("Constants").Rows(0).Item("Code3").ToString & "', [Name3] = '" & DS1.Tables("Constants").Rows(0).Item("Name3").ToString & "', [Code4] = '" & DS1.Tables("Constants").Rows(0).Item("Code4").ToString & "', [Name4] = '" & DS1.Tables("Constants").Rows(0).Item("Name4").ToString & "', [Code5] = '" & DS1.Tables("Constants").Rows(0).Item("Code5").ToString & "', [Name5] = '" & DS1.Tables("Constants").Rows(0).Item("Name5").ToString & "', [Code6] = '" & DS1.Tables("Constants").Rows(0).Item("Code6").ToString & "', [Name6] = '" & DS1.Tables("Constants").Rows(0).Item("Name6").ToString & "', [Code7] = '" & DS1.Tables("Constants").Rows(0).Item("Code7").ToString & "', [Name7] = '" & DS1.Tables("Constants").Rows(0).Item("Name7").ToString & "', [Code8] = '" & DS1.Tables("Constants").Rows(0).Item("Code8").ToString & "', [Name8] = '" & DS1.Tables("Constants").Rows(0).Item("Name8").ToString & "', [Code9] = '" & DS1.Tables("Constants").Rows(0).Item("Code9").ToString & "', [Name9] = '" & DS1.Tables("Constants").Rows(0).Item("Name9").ToString & "', [Code10] = '" & DS1.Tables("Constants").Rows(0).Item("Code10").ToString & "', [Name10] = '" & DS1.Tables("Constants").Rows(0).Item("Name10").ToString & "', [Code11] = '" & DS1.Tables("Constants").Rows(0).Item("Code11").ToString & "', [Name11] = '" & DS1.Tables("Constants").Rows(0).Item("Name11").ToString & "', [Code12] = '" & DS1.Tables("Constants").Rows(0).Item("Code12").ToString & "', [Name12] = '" & DS1.Tables("Constants").Rows(0).Item("Name12").ToString & "', [Code13] = '" & DS1.Tables("Constants").Rows(0).Item("Code13").ToString & "', [Name13] = '" & DS1.Tables("Constants").Rows(0).Item("Name13").ToString & "', [Code14] = '" & DS1.Tables("Constants").Rows(0).Item("Code14").ToString & "', [Name14] = '" & DS1.Tables("Constants").Rows(0).Item("Name14").ToString & "', [Title1] = '" & DS1.Tables("Constants").Rows(0).Item("Title1").ToString & "', [Title2] = '" & DS1.Tables("Constants").Rows(0).Item("Title2").ToString & "', [Title3] = '" & DS1.Tables("Constants").Rows(0).Item("Title3").ToString & "', [SDataBase] = '" & DS1.Tables("Constants").Rows(0).Item("SDataBase").ToString & "', [UserName] = '" & DS1.Tables("Constants").Rows(0).Item("UserName").ToString & "'", " Where [Number] = " & T_NumRec)
                    Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & DS1.Tables("Constants").Rows(0).Item("Code1").ToString & "'", "ACC_A", DSMH)
                    If DSMH.Tables("ACC_A").Rows.Count > 0 Then
                        Data_UpDate("Constants", "[NumCode1] = " & DSMH.Tables("ACC_A").Rows(0).Item("Number").ToString, " Where [Number] = " & T_NumRec)
                    End If
                    DSMH.Clear()
                    Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & DS1.Tables("Constants").Rows(0).Item("Code2").ToString & "'", "ACC_A", DSMH)
                    If DSMH.Tables("ACC_A").Rows.Count > 0 Then
                        Data_UpDate("Constants", "[NumCode2] = " & DSMH.Tables("ACC_A").Rows(0).Item("Number").ToString, " Where [Number] = " & T_NumRec)
                    End If
                    DSMH.Clear()
                    Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & DS1.Tables("Constants").Rows(0).Item("Code3").ToString & "'", "ACC_A", DSMH)
                    If DSMH.Tables("ACC_A").Rows.Count > 0 Then
                        Data_UpDate("Constants", "[NumCode3] = " & DSMH.Tables("ACC_A").Rows(0).Item("Number").ToString, " Where [Number] = " & T_NumRec)
                    End If
                    DSMH.Clear()
                    Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & DS1.Tables("Constants").Rows(0).Item("Code4").ToString & "'", "ACC_A", DSMH)
                    If DSMH.Tables("ACC_A").Rows.Count > 0 Then
                        Data_UpDate("Constants", "[NumCode4] = " & DSMH.Tables("ACC_A").Rows(0).Item("Number").ToString, " Where [Number] = " & T_NumRec)
                    End If
                    DSMH.Clear()
                    Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & DS1.Tables("Constants").Rows(0).Item("Code5").ToString & "'", "ACC_A", DSMH)
                    If DSMH.Tables("ACC_A").Rows.Count > 0 Then
                        Data_UpDate("Constants", "[NumCode5] = " & DSMH.Tables("ACC_A").Rows(0).Item("Number").ToString, " Where [Number] = " & T_NumRec)
                    End If
                    DSMH.Clear()
                    Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & DS1.Tables("Constants").Rows(0).Item("Code6").ToString & "'", "ACC_A", DSMH)
                    If DSMH.Tables("ACC_A").Rows.Count > 0 Then
                        Data_UpDate("Constants", "[NumCode6] = " & DSMH.Tables("ACC_A").Rows(0).Item("Number").ToString, " Where [Number] = " & T_NumRec)
                    End If
                    DSMH.Clear()
                    Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & DS1.Tables("Constants").Rows(0).Item("Code7").ToString & "'", "ACC_A", DSMH)
                    If DSMH.Tables("ACC_A").Rows.Count > 0 Then
                        Data_UpDate("Constants", "[NumCode7] = " & DSMH.Tables("ACC_A").Rows(0).Item("Number").ToString, " Where [Number] = " & T_NumRec)
                    End If
                    DSMH.Clear()
                    Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & DS1.Tables("Constants").Rows(0).Item("Code8").ToString & "'", "ACC_A", DSMH)
                    If DSMH.Tables("ACC_A").Rows.Count > 0 Then
                        Data_UpDate("Constants", "[NumCode8] = " & DSMH.Tables("ACC_A").Rows(0).Item("Number").ToString, " Where [Number] = " & T_NumRec)
                    End If
                    DSMH.Clear()
                    Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & DS1.Tables("Constants").Rows(0).Item("Code9").ToString & "'", "ACC_A", DSMH)
                    If DSMH.Tables("ACC_A").Rows.Count > 0 Then
                        Data_UpDate("Constants", "[NumCode9] = " & DSMH.Tables("ACC_A").Rows(0).Item("Number").ToString, " Where [Number] = " & T_NumRec)
                    End If
                    DSMH.Clear()
                    Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & DS1.Tables("Constants").Rows(0).Item("Code10").ToString & "'", "ACC_A", DSMH)
                    If DSMH.Tables("ACC_A").Rows.Count > 0 Then
                        Data_UpDate("Constants", "[NumCode10] = " & DSMH.Tables("ACC_A").Rows(0).Item("Number").ToString, " Where [Number] = " & T_NumRec)
                    End If
                    DSMH.Clear()
                    Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & DS1.Tables("Constants").Rows(0).Item("Code11").ToString & "'", "ACC_A", DSMH)
                    If DSMH.Tables("ACC_A").Rows.Count > 0 Then
                        Data_UpDate("Constants", "[NumCode11] = " & DSMH.Tables("ACC_A").Rows(0).Item("Number").ToString, " Where [Number] = " & T_NumRec)
                    End If
                    DSMH.Clear()
                    Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & DS1.Tables("Constants").Rows(0).Item("Code12").ToString & "'", "ACC_A", DSMH)
                    If DSMH.Tables("ACC_A").Rows.Count > 0 Then
                        Data_UpDate("Constants", "[NumCode12] = " & DSMH.Tables("ACC_A").Rows(0).Item("Number").ToString, " Where [Number] = " & T_NumRec)
                    End If
                    DSMH.Clear()
                    Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & DS1.Tables("Constants").Rows(0).Item("Code13").ToString & "'", "ACC_A", DSMH)
                    If DSMH.Tables("ACC_A").Rows.Count > 0 Then
                        Data_UpDate("Constants", "[NumCode13] = " & DSMH.Tables("ACC_A").Rows(0).Item("Number").ToString, " Where [Number] = " & T_NumRec)
                    End If
                    DSMH.Clear()
                    Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & DS1.Tables("Constants").Rows(0).Item("Code14").ToString & "'", "ACC_A", DSMH)
                    If DSMH.Tables("ACC_A").Rows.Count > 0 Then
                        Data_UpDate("Constants", "[NumCode14] = " & DSMH.Tables("ACC_A").Rows(0).Item("Number").ToString, " Where [Number] = " & T_NumRec)
                    End If
                    DSMH.Clear()
                    DS1.Tables("Constants").Clear()
                    Read_To_Old_DataSet("SELECT * FROM Others Where [Number] = " & DS1.Tables("Users").Rows(I).Item("Number").ToString, "Others", DS1)
                    T_NumRec = Add_Rec_Empty(6, "Others")
                    Data_UpDate("Others", "[Text01] = '" & DS1.Tables("Others").Rows(0).Item("Text01").ToString & "', [Text02] = '" & DS1.Tables("Others").Rows(0).Item("Text02").ToString & "', [Text03] = '" & DS1.Tables("Others").Rows(0).Item("Text03").ToString & "', [Text04] = '" & DS1.Tables("Others").Rows(0).Item("Text04").ToString & "', [Text05] = '" & DS1.Tables("Others").Rows(0).Item("Text05").ToString & "', [Text06] = '" & DS1.Tables("Others").Rows(0).Item("Text06").ToString & "', [Text07] = '" & DS1.Tables("Others").Rows(0).Item("Text07").ToString & "', [Text08] = '" & DS1.Tables("Others").Rows(0).Item("Text08").ToString & "', [Text09] = '" & DS1.Tables("Others").Rows(0).Item("Text09").ToString & "', [Text10] = '" & DS1.Tables("Others").Rows(0).Item("Text10").ToString & "', [Text11] = '" & DS1.Tables("Others").Rows(0).Item("Text11").ToString & "', [Text12] = '" & DS1.Tables("Others").Rows(0).Item("Text12").ToString & "', [Text13] = '" & DS1.Tables("Others").Rows(0).Item("Text13").ToString & "', [Text14] = '" & DS1.Tables("Others").Rows(0).Item("Text14").ToString & "', [Text15] = '" & DS1.Tables("Others").Rows(0).Item("Text15").ToString & "', [Text16] = '" & DS1.Tables("Others").Rows(0).Item("Text16").ToString & "', [Text17] = '" & DS1.Tables("Others").Rows(0).Item("Text17").ToString & "', [Text18] = '" & DS1.Tables("Others").Rows(0).Item("Text18").ToString & "', [Text19] = '" & DS1.Tables("Others").Rows(0).Item("Text19").ToString & "', [Text20] = '" & DS1.Tables("Others").Rows(0).Item("Text20").ToString & "'", " Where [Number] = " & T_NumRec)
                    DS1.Tables("Others").Clear()
                    Read_To_Old_DataSet("SELECT * FROM Emp_Users Where [Number] = " & DS1.Tables("Users").Rows(I).Item("Number").ToString, "Emp_Users", DS1)
                    T_NumRec = Add_Rec_Empty(15, "Emp_Users")
                    gStr = ""
                    For L As Integer = 1 To 99
                        gStr = gStr & "[U" & Trim(Str(L)) & "] = " & Change_To_String(CBool(DS1.Tables("Emp_Users").Rows(0).Item("U" & Trim(Str(L))).ToString)) & ", "
                    Next
                    Data_UpDate("Emp_Users", gStr & "[U100] = " & Change_To_String(CBool(DS1.Tables("Emp_Users").Rows(0).Item("U100").ToString)), " Where [Number] = " & T_NumRec)
                    DS1.Tables("Emp_Users").Clear()
                    Application.DoEvents()
                    Bar1.Value = I + 1
                Next I
                DS1.Clear()
                ToolText.Text = "Copying Lists Tables"
                Read_To_Old_DataSet("SELECT * FROM [List]", "List", DS1)
                Bar1.Maximum = DS1.Tables("List").Rows.Count
                For I As Integer = 0 To DS1.Tables("List").Rows.Count - 1
                    Data_Insert("List", "[Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]", "" & DS1.Tables("List").Rows(I).Item("Table_Number").ToString & ", " & DS1.Tables("List").Rows(I).Item("Serial_Number").ToString & ", '" & DS1.Tables("List").Rows(I).Item("Field_Name").ToString & "', '" & DS1.Tables("List").Rows(I).Item("Field_Caption1").ToString & "', '" & DS1.Tables("List").Rows(I).Item("Field_Caption2").ToString & "', " & DS1.Tables("List").Rows(I).Item("Field_Width").ToString & ", '" & DS1.Tables("List").Rows(I).Item("Def_Field_Caption2").ToString & "', " & DS1.Tables("List").Rows(I).Item("Def_Field_Width").ToString & ", '" & DS1.Tables("List").Rows(I).Item("Field_Type").ToString & "'")
                    Application.DoEvents()
                    Bar1.Value = I + 1
                Next I
                Read_To_Old_DataSet("SELECT * FROM [Panel]", "Panel", DS1)
                Bar1.Maximum = DS1.Tables("Panel").Rows.Count
                For I As Integer = 0 To DS1.Tables("Panel").Rows.Count - 1
                    Data_Insert("Panel", "[SDesc], [Type], [Alert], [SAlert], [Date]", "'" & DS1.Tables("Panel").Rows(I).Item("SDesc").ToString & "', '" & DS1.Tables("Panel").Rows(I).Item("Type").ToString & "', " & DS1.Tables("Panel").Rows(I).Item("Alert").ToString & ", '" & DS1.Tables("Panel").Rows(I).Item("SAlert").ToString & "', '" & Format(CDate(DS1.Tables("Panel").Rows(I).Item("Date").ToString), S_Date) & "'")
                    Application.DoEvents()
                    Bar1.Value = I + 1
                Next I
                DS1.Clear()
                ToolText.Text = "Copying Telephone Book Table"
                Read_To_Old_DataSet("SELECT * FROM [Phones]", "Phones", DS1)
                Bar1.Maximum = DS1.Tables("Phones").Rows.Count
                For I As Integer = 0 To DS1.Tables("Phones").Rows.Count - 1
                    Data_Insert("Phones", "[Code], [FirstName], [LastName], [Father], [Mother], [Palce], [Birthday], [DateBegin], [DateEnd], [Nationality], [Phone1], [Phone2], [Phone3], [Fax], [EMail], [Web], [Addr1], [Addr2], [Addr3], [Addr4], [Addr5], [Addr6], [Job], [Mark], [ByName], [Note], [UserName], [LastDate]", "'" & DS1.Tables("Phones").Rows(I).Item("Code").ToString & "', '" & DS1.Tables("Phones").Rows(I).Item("FirstName").ToString & "', '" & DS1.Tables("Phones").Rows(I).Item("LastName").ToString & "', '" & DS1.Tables("Phones").Rows(I).Item("Father").ToString & "', '" & DS1.Tables("Phones").Rows(I).Item("Mother").ToString & "', '" & DS1.Tables("Phones").Rows(I).Item("Palce").ToString & "', '" & DS1.Tables("Phones").Rows(I).Item("Birthday").ToString & "', '" & DS1.Tables("Phones").Rows(I).Item("DateBegin").ToString & "', '" & DS1.Tables("Phones").Rows(I).Item("DateEnd").ToString & "', '" & DS1.Tables("Phones").Rows(I).Item("Nationality").ToString & "', '" & DS1.Tables("Phones").Rows(I).Item("Phone1").ToString & "', '" & DS1.Tables("Phones").Rows(I).Item("Phone2").ToString & "', '" & DS1.Tables("Phones").Rows(I).Item("Phone3").ToString & "', '" & DS1.Tables("Phones").Rows(I).Item("Fax").ToString & "', '" & DS1.Tables("Phones").Rows(I).Item("EMail").ToString & "', '" & DS1.Tables("Phones").Rows(I).Item("Web").ToString & "', '" & DS1.Tables("Phones").Rows(I).Item("Addr1").ToString & "', '" & DS1.Tables("Phones").Rows(I).Item("Addr2").ToString & "', '" & DS1.Tables("Phones").Rows(I).Item("Addr3").ToString & "', '" & DS1.Tables("Phones").Rows(I).Item("Addr4").ToString & "', '" & DS1.Tables("Phones").Rows(I).Item("Addr5").ToString & "', '" & DS1.Tables("Phones").Rows(I).Item("Addr6").ToString & "', '" & DS1.Tables("Phones").Rows(I).Item("Job").ToString & "', '" & DS1.Tables("Phones").Rows(I).Item("Mark").ToString & "', '" & DS1.Tables("Phones").Rows(I).Item("ByName").ToString & "', '" & DS1.Tables("Phones").Rows(I).Item("Note").ToString & "', '" & DS1.Tables("Phones").Rows(I).Item("UserName").ToString & "', '" & Format(CDate(DS1.Tables("Phones").Rows(I).Item("LastDate").ToString), S_Date) & "'")
                    Application.DoEvents()
                    Bar1.Value = I + 1
                Next I
                DS1.Clear()
                ToolText.Text = "Copying Employees Table"
                Read_To_Old_DataSet("SELECT * FROM [Employee]", "Employee", DS1)
                Bar1.Maximum = DS1.Tables("Employee").Rows.Count
                For I As Integer = 0 To DS1.Tables("Employee").Rows.Count - 1
                    Data_Insert("Employee", "[Mos], [Code], [NameA], [NameE], [Salary], [JobType], [Nationality], [PassportNo], [IDNumber], [ResidentFileNo], [JoiningDate], [LeavingDate], [PassportIssueDate], [PassportExpiryDate], [ResidentIssueDate], [ResidentExpiryDate], [IDIssueDate], [IDExpiryDate], [Notes], [Text01], [Text02], [Text03], [Text04], [Text05], [Text06], [Text07], [Text08], [Text09], [Text10], [UserName], [LastDate]", "" & DS1.Tables("Employee").Rows(I).Item("Mos").ToString & ", '" & DS1.Tables("Employee").Rows(I).Item("Code").ToString & "', '" & DS1.Tables("Employee").Rows(I).Item("NameA").ToString & "', '" & DS1.Tables("Employee").Rows(I).Item("NameE").ToString & "', " & DS1.Tables("Employee").Rows(I).Item("Salary").ToString & ", '" & DS1.Tables("Employee").Rows(I).Item("JobType").ToString & "', '" & DS1.Tables("Employee").Rows(I).Item("Nationality").ToString & "', '" & DS1.Tables("Employee").Rows(I).Item("PassportNo").ToString & "', '" & DS1.Tables("Employee").Rows(I).Item("IDNumber").ToString & "', '" & DS1.Tables("Employee").Rows(I).Item("ResidentFileNo").ToString & "', '" & Format(CDate(DS1.Tables("Employee").Rows(I).Item("JoiningDate").ToString), S_Date) & "', " & If(DS1.Tables("Employee").Rows(I).Item("LeavingDate").ToString = "", "NULL", "'" & Format(CDate(DS1.Tables("Employee").Rows(I).Item("LeavingDate").ToString), S_Date) & "'") & ", " & If(DS1.Tables("Employee").Rows(I).Item("PassportIssueDate").ToString = "", "NULL", "'" & Format(CDate(DS1.Tables("Employee").Rows(I).Item("PassportIssueDate").ToString), S_Date) & "'") & ", " & If(DS1.Tables("Employee").Rows(I).Item("PassportExpiryDate").ToString = "", "NULL", "'" & Format(CDate(DS1.Tables("Employee").Rows(I).Item("PassportExpiryDate").ToString), S_Date) & "'") & ", " & If(DS1.Tables("Employee").Rows(I).Item("ResidentIssueDate").ToString = "", "NULL", "'" & Format(CDate(DS1.Tables("Employee").Rows(I).Item("ResidentIssueDate").ToString), S_Date) & "'") & ", " & If(DS1.Tables("Employee").Rows(I).Item("ResidentExpiryDate").ToString = "", "NULL", "'" & Format(CDate(DS1.Tables("Employee").Rows(I).Item("ResidentExpiryDate").ToString), S_Date) & "'") & ", " & If(DS1.Tables("Employee").Rows(I).Item("IDIssueDate").ToString = "", "NULL", "'" & Format(CDate(DS1.Tables("Employee").Rows(I).Item("IDIssueDate").ToString), S_Date) & "'") & ", " & If(DS1.Tables("Employee").Rows(I).Item("IDExpiryDate").ToString = "", "NULL", "'" & Format(CDate(DS1.Tables("Employee").Rows(I).Item("IDExpiryDate").ToString), S_Date) & "'") & ", '" & DS1.Tables("Employee").Rows(I).Item("Notes").ToString & "', '" & DS1.Tables("Employee").Rows(I).Item("Text01").ToString & "', '" & DS1.Tables("Employee").Rows(I).Item("Text02").ToString & "', '" & DS1.Tables("Employee").Rows(I).Item("Text03").ToString & "', '" & DS1.Tables("Employee").Rows(I).Item("Text04").ToString & "', '" & DS1.Tables("Employee").Rows(I).Item("Text05").ToString & "', '" & DS1.Tables("Employee").Rows(I).Item("Text06").ToString & "', '" & DS1.Tables("Employee").Rows(I).Item("Text07").ToString & "', '" & DS1.Tables("Employee").Rows(I).Item("Text08").ToString & "', '" & DS1.Tables("Employee").Rows(I).Item("Text09").ToString & "', '" & DS1.Tables("Employee").Rows(I).Item("Text10").ToString & "', '" & DS1.Tables("Employee").Rows(I).Item("UserName").ToString & "', '" & Format(CDate(DS1.Tables("Employee").Rows(I).Item("LastDate").ToString), S_Date) & "'")
                    Application.DoEvents()
                    Bar1.Value = I + 1
                Next I
                DS1.Clear()
                ToolText.Text = "Copying Warehouses Tables"
                Read_To_Old_DataSet("SELECT * FROM [Stock_V]", "Stock_V", DS1)
                Bar1.Maximum = DS1.Tables("Stock_V").Rows.Count
                For I As Integer = 0 To DS1.Tables("Stock_V").Rows.Count - 1
                    T_NumRec = Add_Rec_Empty(17, "Stock_V")
                    Data_UpDate("Stock_V", "[Code] = '" & DS1.Tables("Stock_V").Rows(I).Item("Code").ToString & "', [Name] = '" & DS1.Tables("Stock_V").Rows(I).Item("Name").ToString & "', [Note] = '" & DS1.Tables("Stock_V").Rows(I).Item("Note").ToString & "', [UserName] = '" & DS1.Tables("Stock_V").Rows(I).Item("UserName").ToString & "', [LastDate] = '" & Format(CDate(DS1.Tables("Stock_V").Rows(I).Item("LastDate").ToString), S_Date) & "'", " Where [Number] = " & T_NumRec)
                    Application.DoEvents()
                    Bar1.Value = I + 1
                Next I
                DS1.Clear()
                ToolText.Text = "Copying Groups Tables"
                Read_To_Old_DataSet("SELECT * FROM [Stock_W]", "Stock_W", DS1)
                Bar1.Maximum = DS1.Tables("Stock_W").Rows.Count
                For I As Integer = 0 To DS1.Tables("Stock_W").Rows.Count - 1
                    T_NumRec = Add_Rec_Empty(17, "Stock_W")
                    Data_UpDate("Stock_W", "[Code] = '" & DS1.Tables("Stock_W").Rows(I).Item("Code").ToString & "', [Name] = '" & DS1.Tables("Stock_W").Rows(I).Item("Name").ToString & "', [Note] = '" & DS1.Tables("Stock_W").Rows(I).Item("Note").ToString & "', [UserName] = '" & DS1.Tables("Stock_W").Rows(I).Item("UserName").ToString & "', [LastDate] = '" & Format(CDate(DS1.Tables("Stock_W").Rows(I).Item("LastDate").ToString), S_Date) & "'", " Where [Number] = " & T_NumRec)
                    Application.DoEvents()
                    Bar1.Value = I + 1
                Next I
                DS1.Clear()
                ToolText.Text = "Copying Products Tables"
                Read_To_Old_DataSet("SELECT * FROM Stock_A Order By [Number]", "Stock_A", DS1)
                Bar1.Maximum = DS1.Tables("Stock_A").Rows.Count
                For I As Integer = 0 To DS1.Tables("Stock_A").Rows.Count - 1
                    T_NumRec = Add_Rec_Empty(1, "Stock_A")
                    Data_UpDate("Stock_A", "[Code] = '" & DS1.Tables("Stock_A").Rows(I).Item("Code").ToString & "', [NameA] = '" & DS1.Tables("Stock_A").Rows(I).Item("NameA").ToString & "', [NameE] = '" & DS1.Tables("Stock_A").Rows(I).Item("NameE").ToString & "', [NoPec] = '" & DS1.Tables("Stock_A").Rows(I).Item("NoPec").ToString & "', [NoPecE] = '" & DS1.Tables("Stock_A").Rows(I).Item("NoPecE").ToString & "', [Gather] = " & Change_To_String(CBool(DS1.Tables("Stock_A").Rows(I).Item("Gather").ToString)) & ", [FileName] = '" & DS1.Tables("Stock_A").Rows(I).Item("FileName").ToString & "', [GCode] = '" & DS1.Tables("Stock_A").Rows(I).Item("GCode").ToString & "', [SGroup] = '" & DS1.Tables("Stock_A").Rows(I).Item("SGroup").ToString & "', [GNum] = " & DS1.Tables("Stock_A").Rows(I).Item("GNum").ToString & ", [Quality] = '" & DS1.Tables("Stock_A").Rows(I).Item("Quality").ToString & "', [Mensure] = '" & DS1.Tables("Stock_A").Rows(I).Item("Mensure").ToString & "', [Source] = '" & DS1.Tables("Stock_A").Rows(I).Item("Source").ToString & "', [Place] = '" & DS1.Tables("Stock_A").Rows(I).Item("Place").ToString & "', [Maker] = '" & DS1.Tables("Stock_A").Rows(I).Item("Maker").ToString & "', [Color] = '" & DS1.Tables("Stock_A").Rows(I).Item("Color").ToString & "', [Origin] = '" & DS1.Tables("Stock_A").Rows(I).Item("Origin").ToString & "', [Style] = '" & DS1.Tables("Stock_A").Rows(I).Item("Style").ToString & "', [Type1] = '" & DS1.Tables("Stock_A").Rows(I).Item("Type1").ToString & "', [Type2] = '" & DS1.Tables("Stock_A").Rows(I).Item("Type2").ToString & "', [Serial1] = '" & DS1.Tables("Stock_A").Rows(I).Item("Serial1").ToString & "', [Serial2] = '" & DS1.Tables("Stock_A").Rows(I).Item("Serial2").ToString & "', [NumType] = " & DS1.Tables("Stock_A").Rows(I).Item("NumType").ToString & ", [DefType] = " & Change_To_String(CBool(DS1.Tables("Stock_A").Rows(I).Item("DefType").ToString)) & ", [NumLow] = " & DS1.Tables("Stock_A").Rows(I).Item("NumLow").ToString & ", [NumHigh] = " & DS1.Tables("Stock_A").Rows(I).Item("NumHigh").ToString & ", [NH] = " & DS1.Tables("Stock_A").Rows(I).Item("NH").ToString & ", [VAT] = " & DS1.Tables("Stock_A").Rows(I).Item("VAT").ToString & ", [Gift] = " & DS1.Tables("Stock_A").Rows(I).Item("Gift").ToString & ", [NumG] = " & DS1.Tables("Stock_A").Rows(I).Item("NumG").ToString & ", [CodeG] = '" & DS1.Tables("Stock_A").Rows(I).Item("CodeG").ToString & "', [TypeG1] = '" & DS1.Tables("Stock_A").Rows(I).Item("TypeG1").ToString & "', [NumT] = " & DS1.Tables("Stock_A").Rows(I).Item("NumT").ToString & ", [TypeG2] = '" & DS1.Tables("Stock_A").Rows(I).Item("TypeG2").ToString & "', [Money] = '" & DS1.Tables("Stock_A").Rows(I).Item("Money").ToString & "', [RMoney] = '" & DS1.Tables("Stock_A").Rows(I).Item("RMoney").ToString & "', [NoTK] = '" & DS1.Tables("Stock_A").Rows(I).Item("NoTK").ToString & "', [NoTKE] = '" & DS1.Tables("Stock_A").Rows(I).Item("NoTKE").ToString & "', [Pur01] = " & DS1.Tables("Stock_A").Rows(I).Item("Pur01").ToString & ", [Pur02] = " & DS1.Tables("Stock_A").Rows(I).Item("Pur02").ToString & ", [Pur03] = " & DS1.Tables("Stock_A").Rows(I).Item("Pur03").ToString & ", [Pur04] = " & DS1.Tables("Stock_A").Rows(I).Item("Pur04").ToString & ", [Pur05] = " & DS1.Tables("Stock_A").Rows(I).Item("Pur05").ToString & ", [Pur06] = " & DS1.Tables("Stock_A").Rows(I).Item("Pur06").ToString & ", [Pur11] = " & DS1.Tables("Stock_A").Rows(I).Item("Pur11").ToString & ", [Pur12] = " & DS1.Tables("Stock_A").Rows(I).Item("Pur12").ToString & ", [Pur13] = " & DS1.Tables("Stock_A").Rows(I).Item("Pur13").ToString & ", [Pur14] = " & DS1.Tables("Stock_A").Rows(I).Item("Pur14").ToString & ", [Pur15] = " & DS1.Tables("Stock_A").Rows(I).Item("Pur15").ToString & ", [Pur16] = " & DS1.Tables("Stock_A").Rows(I).Item("Pur16").ToString & ", [PurF11] = " & DS1.Tables("Stock_A").Rows(I).Item("PurF11").ToString & ", [PurF12] = " & DS1.Tables("Stock_A").Rows(I).Item("PurF12").ToString & ", [PurF21] = " & DS1.Tables("Stock_A").Rows(I).Item("PurF21").ToString & ", [PurF22] = " & DS1.Tables("Stock_A").Rows(I).Item("PurF22").ToString & ", [Sale01] = " & DS1.Tables("Stock_A").Rows(I).Item("Sale01").ToString & ", [Sale02] = " & DS1.Tables("Stock_A").Rows(I).Item("Sale02").ToString & ", [Sale03] = " & DS1.Tables("Stock_A").Rows(I).Item("Sale03").ToString & ", [Sale04] = " & DS1.Tables("Stock_A").Rows(I).Item("Sale04").ToString & ", [Sale05] = " & DS1.Tables("Stock_A").Rows(I).Item("Sale05").ToString & ", [Sale06] = " & DS1.Tables("Stock_A").Rows(I).Item("Sale06").ToString & ", [Sale11] = " & DS1.Tables("Stock_A").Rows(I).Item("Sale11").ToString & ", [Sale12] = " & DS1.Tables("Stock_A").Rows(I).Item("Sale12").ToString & ", [Sale13] = " & DS1.Tables("Stock_A").Rows(I).Item("Sale13").ToString & ", [Sale14] = " & DS1.Tables("Stock_A").Rows(I).Item("Sale14").ToString & ", [Sale15] = " & DS1.Tables("Stock_A").Rows(I).Item("Sale15").ToString & ", [Sale16] = " & DS1.Tables("Stock_A").Rows(I).Item("Sale16").ToString & ", [LSale1] = " & DS1.Tables("Stock_A").Rows(I).Item("LSale1").ToString & ", [OSale1] = " & DS1.Tables("Stock_A").Rows(I).Item("OSale1").ToString & ", [WSale1] = " & DS1.Tables("Stock_A").Rows(I).Item("WSale1").ToString & ", [ASale1] = " & DS1.Tables("Stock_A").Rows(I).Item("ASale1").ToString & ", [LSale2] = " & DS1.Tables("Stock_A").Rows(I).Item("LSale2").ToString & ", [OSale2] = " & DS1.Tables("Stock_A").Rows(I).Item("OSale2").ToString & ", [WSale2] = " & DS1.Tables("Stock_A").Rows(I).Item("WSale2").ToString & ", [ASale2] = " & DS1.Tables("Stock_A").Rows(I).Item("ASale2").ToString & ", [Note] = '" & DS1.Tables("Stock_A").Rows(I).Item("Note").ToString & "', [SP] = " & Change_To_String(CBool(DS1.Tables("Stock_A").Rows(I).Item("SP").ToString)) & ", [SSelect] = '" & DS1.Tables("Stock_A").Rows(I).Item("SSelect").ToString & "', [UserName] = '" & DS1.Tables("Stock_A").Rows(I).Item("UserName").ToString & "', [LastDate] = '" & Format(CDate(DS1.Tables("Stock_A").Rows(I).Item("LastDate").ToString), S_Date) & "'", " Where [Number] = " & T_NumRec)
                    Read_To_Old_DataSet("SELECT * FROM Stock_C Where [Number] = " & DS1.Tables("Stock_A").Rows(I).Item("Number").ToString, "Stock_C", DS1)
                    For J As Integer = 0 To DS1.Tables("Stock_C").Rows.Count - 1
                        Data_Insert("Stock_C", "[Number], [NumCode], [Code], [Name], [Mensure], [Color], [Type], [Qty], [TPrice], [UPrice], [Total]", "" & T_NumRec & ", " & DS1.Tables("Stock_C").Rows(J).Item("NumCode").ToString & ", '" & DS1.Tables("Stock_C").Rows(J).Item("Code").ToString & "', '" & DS1.Tables("Stock_C").Rows(J).Item("Name").ToString & "', '" & DS1.Tables("Stock_C").Rows(J).Item("Mensure").ToString & "', '" & DS1.Tables("Stock_C").Rows(J).Item("Color").ToString & "', '" & DS1.Tables("Stock_C").Rows(J).Item("Type").ToString & "', " & DS1.Tables("Stock_C").Rows(J).Item("Qty").ToString & ", '" & DS1.Tables("Stock_C").Rows(J).Item("TPrice").ToString & "', " & DS1.Tables("Stock_C").Rows(J).Item("UPrice").ToString & ", " & DS1.Tables("Stock_C").Rows(J).Item("Total").ToString)
                    Next
                    DS1.Tables("Stock_C").Clear()
                    Application.DoEvents()
                    Bar1.Value = I + 1
                Next I
                DS1.Clear()
                ToolText.Text = "Copying Prices Of Products Tables"
                Read_To_Old_DataSet("SELECT * FROM Stock_D Where [NumInv] <> 0 And [CodeA] <> '' And [CodeB] <> '' Order By [NumInv]", "Stock_D", DS1)
                Bar1.Maximum = DS1.Tables("Stock_D").Rows.Count
                For I As Integer = 0 To DS1.Tables("Stock_D").Rows.Count - 1
                    Data_Insert("Stock_D", "[NumInv], [CodeA], [CodeB], [Date], [UPrice], [Money], [SolM], [Type]", "0, '" & DS1.Tables("Stock_D").Rows(I).Item("CodeA").ToString & "', '" & DS1.Tables("Stock_D").Rows(I).Item("CodeB").ToString & "', '" & Format(CDate(DS1.Tables("Stock_D").Rows(I).Item("Date").ToString), S_Date) & "', " & DS1.Tables("Stock_D").Rows(I).Item("UPrice").ToString & ", '" & DS1.Tables("Stock_D").Rows(I).Item("Money").ToString & "', " & DS1.Tables("Stock_D").Rows(I).Item("SolM").ToString & ", '" & DS1.Tables("Stock_D").Rows(I).Item("Type").ToString & "'")
                    Application.DoEvents()
                    Bar1.Value = I + 1
                Next I
                DS1.Clear()

                SPrice1 = ""
                SPrice2 = ""
                Get_Prices(TSale)
                If SPrice1 = "" Then
                    If Users_Check(33) = True Then
                        SPrice1 = "Sum(CASE WHEN Stock_F_G.NoInv = 'أول المدة' THEN Stock_F_G.GG_Total * Stock_F_G.SolM / " & SolM & " ELSE 0 END + CASE WHEN Stock_F_G.NoInv <> 'أول المدة' And Stock_F_G.QtyOut = 0 THEN Stock_F_G.GG_Total * Stock_F_G.SolM / " & SolM & " ELSE 0 END - CASE WHEN Stock_F_G.NoInv <> 'أول المدة' And Stock_F_G.QtyIn = 0 THEN (Stock_F_G.GG_Total * Stock_F_G.SolM / " & SolM & ") - (Stock_F_G.G_SolRet * Stock_F_G.SolM / " & SolM & ") ELSE 0 END)"
                    Else
                        SPrice1 = "Sum(CASE WHEN Stock_F_G.NoInv = 'أول المدة' THEN Stock_F_G.GG_Total * " & SolM & " / Stock_F_G.SolM ELSE 0 END + CASE WHEN Stock_F_G.NoInv <> 'أول المدة' And Stock_F_G.QtyOut = 0 THEN Stock_F_G.GG_Total * " & SolM & " / Stock_F_G.SolM ELSE 0 END - CASE WHEN Stock_F_G.NoInv <> 'أول المدة' And Stock_F_G.QtyIn = 0 THEN (Stock_F_G.GG_Total * " & SolM & " / Stock_F_G.SolM) - (Stock_F_G.G_SolRet * " & SolM & " / Stock_F_G.SolM) ELSE 0 END)"
                    End If
                    SPrice2 = ""
                Else
                    If Users_Check(11) = True Then
                        If Users_Check(33) = True Then
                            SPrice1 = "CASE WHEN Stock_F_G.Type = Stock_A.Type1 THEN Stock_A." & SPrice1 & " * ACC_Y.SolM / " & SolM & " ELSE Stock_A." & SPrice2 & " * ACC_Y.SolM / " & SolM & " END"
                        Else
                            SPrice1 = "CASE WHEN Stock_F_G.Type = Stock_A.Type1 THEN Stock_A." & SPrice1 & " * " & SolM & " / ACC_Y.SolM ELSE Stock_A." & SPrice2 & " * " & SolM & " / ACC_Y.SolM END"
                        End If
                    Else
                        If Users_Check(33) = True Then
                            SPrice1 = "Stock_A." & SPrice1 & " * ACC_Y.SolM / " & SolM
                        Else
                            SPrice1 = "Stock_A." & SPrice1 & " * " & SolM & " / ACC_Y.SolM"
                        End If
                    End If
                    SPrice2 = ", " & SPrice1
                End If
                If DatabaseType = 0 Then
                    OldGSQLCmd.CommandType = CommandType.Text
                    OldGSQLCmd.Connection = OldGSQLConnection
                    OldGSQLCmd.CommandText = "Select Stock_F_G.G_NumCode AS SNumCode, Stock_F_G.G_Code AS SCode, Stock_F_G.G_Name AS SName, Stock_F_G.Mensure AS SMensure, Stock_F_G.Color AS SColor, Stock_F_G.Type AS SType, Stock_F_G.Stock AS SStock, Stock_F_G.SGroup AS SSGroup, Sum(Stock_F_G.QtyIn - Stock_F_G.QtyOut) AS QtyNow, " & SPrice1 & " AS SUPrice FROM (Stock_F_G INNER JOIN Stock_A ON Stock_F_G.G_Code = Stock_A.Code) INNER JOIN ACC_Y ON Stock_A.Money = ACC_Y.Money Where Stock_F_G.NoInv <> 'نموذج صنع' And Stock_F_G.NoInv <> 'تصحيح' And Stock_F_G.NoInv <> 'إدخال أمانات' And Stock_F_G.NoInv <> 'إخراج أمانات' And Stock_A.NoPec = 'مخزنية' And Stock_F_G.CodeInv <> 4 And Stock_F_G.Date Between '" & Format(F_Date, R_Date) & "' And '" & Format(T_Date, R_Date) & "' Group By Stock_F_G.G_NumCode, Stock_F_G.G_Code, Stock_F_G.G_Name, Stock_F_G.Mensure, Stock_F_G.Color, Stock_F_G.Type, Stock_F_G.Stock, Stock_F_G.SGroup , ACC_Y.Money, ACC_Y.SolM" & SPrice2 & " Having Sum(Stock_F_G.QtyIn - Stock_F_G.QtyOut) <> 0 Order By Stock_F_G.SGroup , Stock_F_G.G_Code, Stock_F_G.Stock"
                    If Users_Check(11) = False Then
                        OldGSQLCmd.CommandText = Replace(OldGSQLCmd.CommandText, "Stock_F_G.Type AS SType", "Sum(Stock_F_G.SerialIn - Stock_F_G.SerialOut) AS SerialNow")
                        OldGSQLCmd.CommandText = Replace(OldGSQLCmd.CommandText, ", Stock_F_G.Type", "")
                    End If
                    OldGDR = OldGSQLCmd.ExecuteReader
                    DT1.Load(OldGDR)
                    OldGDR.Close()
                ElseIf DatabaseType = 2 Then
                    OldMySQLCmd.CommandType = CommandType.Text
                    OldMySQLCmd.Connection = OldMySQLConnection
                    OldMySQLCmd.CommandText = "Select Stock_F_G.G_NumCode AS SNumCode, Stock_F_G.G_Code AS SCode, Stock_F_G.G_Name AS SName, Stock_F_G.Mensure AS SMensure, Stock_F_G.Color AS SColor, Stock_F_G.Type AS SType, Stock_F_G.Stock AS SStock, Stock_F_G.SGroup AS SSGroup, Sum(Stock_F_G.QtyIn - Stock_F_G.QtyOut) AS QtyNow, " & SPrice1 & " AS SUPrice FROM (Stock_F_G INNER JOIN Stock_A ON Stock_F_G.G_Code = Stock_A.Code) INNER JOIN ACC_Y ON Stock_A.Money = ACC_Y.Money Where Stock_F_G.NoInv <> 'نموذج صنع' And Stock_F_G.NoInv <> 'تصحيح' And Stock_F_G.NoInv <> 'إدخال أمانات' And Stock_F_G.NoInv <> 'إخراج أمانات' And Stock_A.NoPec = 'مخزنية' And Stock_F_G.CodeInv <> 4 And Stock_F_G.Date Between '" & Format(F_Date, R_Date) & "' And '" & Format(T_Date, R_Date) & "' Group By Stock_F_G.G_NumCode, Stock_F_G.G_Code, Stock_F_G.G_Name, Stock_F_G.Mensure, Stock_F_G.Color, Stock_F_G.Type, Stock_F_G.Stock, Stock_F_G.SGroup , ACC_Y.Money, ACC_Y.SolM" & SPrice2 & " Having Sum(Stock_F_G.QtyIn - Stock_F_G.QtyOut) <> 0 Order By Stock_F_G.SGroup , Stock_F_G.G_Code, Stock_F_G.Stock"
                    If Users_Check(11) = False Then
                        OldMySQLCmd.CommandText = Replace(OldMySQLCmd.CommandText, "Stock_F_G.Type AS SType", "Sum(Stock_F_G.SerialIn - Stock_F_G.SerialOut) AS SerialNow")
                        OldMySQLCmd.CommandText = Replace(OldMySQLCmd.CommandText, ", Stock_F_G.Type", "")
                    End If
                    OldMyDR = OldMySQLCmd.ExecuteReader
                    DT1.Load(OldMyDR)
                    OldMyDR.Close()
                End If
            ElseIf DatabaseType = 1 Then
                AccessConnection.Close()
                DataName = FrmNDocE.Folder.Text & FrmNDocE.SFile.Text & ".DAT"
                AccessConnection = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:DataBase Password=YOUR_DB_PASSWORD;Data Source=" & DataName & ";")
                OldAccessConnection = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:DataBase Password=YOUR_DB_PASSWORD;Data Source=" & UG & ";")
                AccessConnection.Open()
                OldAccessConnection.Open()
                ToolText.Text = "Copying Cheques Tables"
                Read_To_Old_DataSet("SELECT * FROM ACC_K Where [SPay] <> 'مسدد' And [SPay] <> 'مرتجع' Order By [Number]", "ACC_K", DS1)
                Bar1.Maximum = DS1.Tables("ACC_K").Rows.Count
                For I As Integer = 0 To DS1.Tables("ACC_K").Rows.Count - 1
                    T_NumRec = Add_Rec_Empty(3, "ACC_K")
                    MSolM = Math.Round(Val(DS1.Tables("ACC_K").Rows(I).Item("Amount").ToString) - Val(DS1.Tables("ACC_K").Rows(I).Item("SolPay").ToString), Users_Digits)
                    Data_UpDate("ACC_K", "[Amount] = " & MSolM & ", [NumB] = " & DS1.Tables("ACC_K").Rows(I).Item("NumB").ToString & ", [NumDoc] = '" & DS1.Tables("ACC_K").Rows(I).Item("NumDoc").ToString & "', [Type] = '" & DS1.Tables("ACC_K").Rows(I).Item("Type").ToString & "', [NoInv] = '" & DS1.Tables("ACC_K").Rows(I).Item("NoInv").ToString & "', [NoInvE] = '" & DS1.Tables("ACC_K").Rows(I).Item("NoInvE").ToString & "', [FDate] = '" & Format(CDate(DS1.Tables("ACC_K").Rows(I).Item("FDate").ToString), S_Date) & "', [TDate] = '" & Format(CDate(DS1.Tables("ACC_K").Rows(I).Item("TDate").ToString), S_Date) & "', [PDate] = '" & DS1.Tables("ACC_K").Rows(I).Item("PDate").ToString & "', [RDate] = '" & DS1.Tables("ACC_K").Rows(I).Item("RDate").ToString & "', [EnDate] = '" & DS1.Tables("ACC_K").Rows(I).Item("EnDate").ToString & "', [EmDate] = '" & DS1.Tables("ACC_K").Rows(I).Item("EmDate").ToString & "', [Part1] = " & CBool(DS1.Tables("ACC_K").Rows(I).Item("Part1").ToString) & ", [Money] = '" & DS1.Tables("ACC_K").Rows(I).Item("Money").ToString & "', [RMoney] = '" & DS1.Tables("ACC_K").Rows(I).Item("RMoney").ToString & "', [SolM] = " & DS1.Tables("ACC_K").Rows(I).Item("SolM").ToString & ", [NumCode1] = " & DS1.Tables("ACC_K").Rows(I).Item("NumCode1").ToString & ", [Code1] = '" & DS1.Tables("ACC_K").Rows(I).Item("Code1").ToString & "', [Name1] = '" & DS1.Tables("ACC_K").Rows(I).Item("Name1").ToString & "', [NumCode2] = " & DS1.Tables("ACC_K").Rows(I).Item("NumCode2").ToString & ", [Code2] = '" & DS1.Tables("ACC_K").Rows(I).Item("Code2").ToString & "', [Name2] = '" & DS1.Tables("ACC_K").Rows(I).Item("Name2").ToString & "', [NumCode3] = " & DS1.Tables("ACC_K").Rows(I).Item("NumCode3").ToString & ", [Code3] = '" & DS1.Tables("ACC_K").Rows(I).Item("Code3").ToString & "', [Name3] = '" & DS1.Tables("ACC_K").Rows(I).Item("Name3").ToString & "', [NCustomer] = " & DS1.Tables("ACC_K").Rows(I).Item("NCustomer").ToString & ", [CCode] = '" & DS1.Tables("ACC_K").Rows(I).Item("CCode").ToString & "', [Customer] = '" & DS1.Tables("ACC_K").Rows(I).Item("Customer").ToString & "', [Note] = '" & DS1.Tables("ACC_K").Rows(I).Item("Note").ToString & "', [TypeInv] = " & DS1.Tables("ACC_K").Rows(I).Item("TypeInv").ToString & ", [Audit] = " & CBool(DS1.Tables("ACC_K").Rows(I).Item("Audit").ToString) & ", [SP] = " & CBool(DS1.Tables("ACC_K").Rows(I).Item("SP").ToString) & ", [Send] = " & CBool(DS1.Tables("ACC_K").Rows(I).Item("Send").ToString) & ", [SSend] = '" & DS1.Tables("ACC_K").Rows(I).Item("SSend").ToString & "', [SSendE] = '" & DS1.Tables("ACC_K").Rows(I).Item("SSendE").ToString & "', [SPay] = '" & DS1.Tables("ACC_K").Rows(I).Item("SPay").ToString & "', [SPayE] = '" & DS1.Tables("ACC_K").Rows(I).Item("SPayE").ToString & "', [SAmount] = '" & DS1.Tables("ACC_K").Rows(I).Item("SAmount").ToString & "', [UserName] = '" & DS1.Tables("ACC_K").Rows(I).Item("UserName").ToString & "', [LastDate] = '" & Format(CDate(DS1.Tables("ACC_K").Rows(I).Item("LastDate").ToString), S_Date) & "'", " Where [Number] = " & T_NumRec)
                    Application.DoEvents()
                    Bar1.Value = I + 1
                Next I
                DS1.Clear()

                SPrice1 = ""
                SPrice2 = ""
                Get_Prices(TSale)
                If SPrice1 = "" Then
                    If Users_Check(33) = True Then
                        SPrice1 = "Sum(IIf(Stock_F_G.NoInv = 'أول المدة', Stock_F_G.GG_Total * Stock_F_G.SolM / " & SolM & ", 0) + IIf(Stock_F_G.NoInv <> 'أول المدة' And Stock_F_G.QtyOut = 0, Stock_F_G.GG_Total * Stock_F_G.SolM / " & SolM & ", 0) - IIf(Stock_F_G.NoInv <> 'أول المدة' And Stock_F_G.QtyIn = 0, (Stock_F_G.GG_Total * Stock_F_G.SolM / " & SolM & ") - (Stock_F_G.G_SolRet * Stock_F_G.SolM / " & SolM & "), 0))"
                    Else
                        SPrice1 = "Sum(IIf(Stock_F_G.NoInv = 'أول المدة', Stock_F_G.GG_Total * " & SolM & " / Stock_F_G.SolM, 0) + IIf(Stock_F_G.NoInv <> 'أول المدة' And Stock_F_G.QtyOut = 0, Stock_F_G.GG_Total * " & SolM & " / Stock_F_G.SolM, 0) - IIf(Stock_F_G.NoInv <> 'أول المدة' And Stock_F_G.QtyIn = 0, (Stock_F_G.GG_Total * " & SolM & " / Stock_F_G.SolM) - (Stock_F_G.G_SolRet * " & SolM & " / Stock_F_G.SolM), 0))"
                    End If
                    SPrice2 = ""
                Else
                    If Users_Check(11) = True Then
                        If Users_Check(33) = True Then
                            SPrice1 = "IIf(Stock_F_G.Type = Stock_A.Type1, Stock_A." & SPrice1 & " * ACC_Y.SolM / " & SolM & ", Stock_A." & SPrice2 & " * ACC_Y.SolM / " & SolM & ")"
                        Else
                            SPrice1 = "IIf(Stock_F_G.Type = Stock_A.Type1, Stock_A." & SPrice1 & " * " & SolM & " / ACC_Y.SolM, Stock_A." & SPrice2 & " * " & SolM & " / ACC_Y.SolM)"
                        End If
                    Else
                        If Users_Check(33) = True Then
                            SPrice1 = "Stock_A." & SPrice1 & " * ACC_Y.SolM / " & SolM
                        Else
                            SPrice1 = "Stock_A." & SPrice1 & " * " & SolM & " / ACC_Y.SolM"
                        End If
                    End If
                    SPrice2 = ", " & SPrice1
                End If

                OldAccessCmd.CommandType = CommandType.Text
                OldAccessCmd.Connection = OldAccessConnection
                OldAccessCmd.CommandText = "Select Stock_F_G.G_NumCode AS SNumCode, Stock_F_G.G_Code AS SCode, Stock_F_G.G_Name AS SName, Stock_F_G.Mensure AS SMensure, Stock_F_G.Color AS SColor, Stock_F_G.Type AS SType, Stock_F_G.Stock AS SStock, Stock_F_G.SGroup AS SSGroup, Sum(Stock_F_G.QtyIn - Stock_F_G.QtyOut) AS QtyNow, " & SPrice1 & " AS SUPrice FROM (Stock_F_G INNER JOIN Stock_A ON Stock_F_G.G_Code = Stock_A.Code) INNER JOIN ACC_Y ON Stock_A.Money = ACC_Y.Money Where Stock_F_G.NoInv <> 'نموذج صنع' And Stock_F_G.NoInv <> 'تصحيح' And Stock_F_G.NoInv <> 'إدخال أمانات' And Stock_F_G.NoInv <> 'إخراج أمانات' And Stock_A.NoPec = 'مخزنية' And Stock_F_G.CodeInv <> 4 And Stock_F_G.Date Between #" & Format(F_Date, R_Date) & "# And #" & Format(T_Date, R_Date) & "# Group By Stock_F_G.G_NumCode, Stock_F_G.G_Code, Stock_F_G.G_Name, Stock_F_G.Mensure, Stock_F_G.Color, Stock_F_G.Type, Stock_F_G.Stock, Stock_F_G.SGroup , ACC_Y.Money, ACC_Y.SolM" & SPrice2 & " Having Sum(Stock_F_G.QtyIn - Stock_F_G.QtyOut) <> 0 Order By Stock_F_G.SGroup, Stock_F_G.G_Code, Stock_F_G.Stock"
                If Users_Check(11) = False Then
                    OldAccessCmd.CommandText = Replace(OldAccessCmd.CommandText, "Stock_F_G.Type AS SType", "Sum(Stock_F_G.SerialIn - Stock_F_G.SerialOut) AS SerialNow")
                    OldAccessCmd.CommandText = Replace(OldAccessCmd.CommandText, ", Stock_F_G.Type", "")
                End If
                AccessDR = OldAccessCmd.ExecuteReader
                DT1.Load(AccessDR)
                AccessDR.Close()
            End If
            ToolText.Text = "Copying Secretariats And Produce Samples Tables"
            Read_To_Old_DataSet("SELECT * FROM Stock_F Where [NoInv] = 'نموذج صنع' Or [NoInv] = 'إدخال أمانات' Or [NoInv] = 'إخراج أمانات' Order By [Number]", "Stock_F", DS1)
            Bar1.Maximum = DS1.Tables("Stock_F").Rows.Count
            For I As Integer = 0 To DS1.Tables("Stock_F").Rows.Count - 1
                tNumInv = Add_Rec_Empty(13, "Stock_F")
                T_NumRec = 0
                If DS1.Tables("Stock_F").Rows(I).Item("NoInv").ToString <> "نموذج صنع" Then T_NumRec = Add_Rec_Empty(12, "ACC_D")
                Data_UpDate("Stock_F", "[NumB] = " & DS1.Tables("Stock_F").Rows(I).Item("NumB").ToString & ", [NumInv] = '" & DS1.Tables("Stock_F").Rows(I).Item("NumInv").ToString & "', [NumOrder] = '" & DS1.Tables("Stock_F").Rows(I).Item("NumOrder").ToString & "', [Date] = '" & Format(CDate(DS1.Tables("Stock_F").Rows(I).Item("Date").ToString), S_Date) & "', [NumRec] = " & T_NumRec & ", [CodeInv] = " & DS1.Tables("Stock_F").Rows(I).Item("CodeInv").ToString & ", [NoInv] = '" & DS1.Tables("Stock_F").Rows(I).Item("NoInv").ToString & "', [NoInvE] = '" & DS1.Tables("Stock_F").Rows(I).Item("NoInvE").ToString & "', [Total] = " & DS1.Tables("Stock_F").Rows(I).Item("Total").ToString & ", [SolNet] = " & DS1.Tables("Stock_F").Rows(I).Item("SolNet").ToString & ", [SolH] = " & DS1.Tables("Stock_F").Rows(I).Item("SolH").ToString & ", [SolOther] = " & DS1.Tables("Stock_F").Rows(I).Item("SolOther").ToString & ", [SolD] = " & DS1.Tables("Stock_F").Rows(I).Item("SolD").ToString & ", [SolPay] = " & DS1.Tables("Stock_F").Rows(I).Item("SolPay").ToString & ", [SolRet] = " & DS1.Tables("Stock_F").Rows(I).Item("SolRet").ToString & ", [MVAT] = " & DS1.Tables("Stock_F").Rows(I).Item("MVAT").ToString & ", [Discount] = " & DS1.Tables("Stock_F").Rows(I).Item("Discount").ToString & ", [Money] = '" & DS1.Tables("Stock_F").Rows(I).Item("Money").ToString & "', [RMoney] = '" & DS1.Tables("Stock_F").Rows(I).Item("RMoney").ToString & "', [SolM] = " & DS1.Tables("Stock_F").Rows(I).Item("SolM").ToString & ", [NumCode] = " & DS1.Tables("Stock_F").Rows(I).Item("NumCode").ToString & ", [Code] = '" & DS1.Tables("Stock_F").Rows(I).Item("Code").ToString & "', [Name] = '" & DS1.Tables("Stock_F").Rows(I).Item("Name").ToString & "', [NCustomer] = " & DS1.Tables("Stock_F").Rows(I).Item("NCustomer").ToString & ", [CCode] = '" & DS1.Tables("Stock_F").Rows(I).Item("CCode").ToString & "', [Customer] = '" & DS1.Tables("Stock_F").Rows(I).Item("Customer").ToString & "', [TSale] = '" & DS1.Tables("Stock_F").Rows(I).Item("TSale").ToString & "', [TSaleE] = '" & DS1.Tables("Stock_F").Rows(I).Item("TSaleE").ToString & "', [TPay] = '" & DS1.Tables("Stock_F").Rows(I).Item("TPay").ToString & "', [TPayE] = '" & DS1.Tables("Stock_F").Rows(I).Item("TPayE").ToString & "', [PayTime] = " & DS1.Tables("Stock_F").Rows(I).Item("PayTime").ToString & ", [Note] = '" & DS1.Tables("Stock_F").Rows(I).Item("Note").ToString & "', [SalesMan] = '" & DS1.Tables("Stock_F").Rows(I).Item("SalesMan").ToString & "', [Audit] = " & Change_To_String(CBool(DS1.Tables("Stock_F").Rows(I).Item("Audit").ToString)) & ", [SP] = " & Change_To_String(CBool(DS1.Tables("Stock_F").Rows(I).Item("SP").ToString)) & ", [Send] = " & Change_To_String(CBool(DS1.Tables("Stock_F").Rows(I).Item("Send").ToString)) & ", [SSend] = '" & DS1.Tables("Stock_F").Rows(I).Item("SSend").ToString & "', [SSendE] = '" & DS1.Tables("Stock_F").Rows(I).Item("SSendE").ToString & "', [Pay] = '" & DS1.Tables("Stock_F").Rows(I).Item("Pay").ToString & "', [PayE] = '" & DS1.Tables("Stock_F").Rows(I).Item("PayE").ToString & "', [Payment] = " & DS1.Tables("Stock_F").Rows(I).Item("Payment").ToString & ", [CPay] = " & DS1.Tables("Stock_F").Rows(I).Item("CPay").ToString & ", [FPay] = '" & Format(CDate(DS1.Tables("Stock_F").Rows(I).Item("FPay").ToString), S_Date) & "', [UserName] = '" & DS1.Tables("Stock_F").Rows(I).Item("UserName").ToString & "', [LastDate] = '" & Format(CDate(DS1.Tables("Stock_F").Rows(I).Item("LastDate").ToString), S_Date) & "'", " Where [Number] = " & tNumInv)
                Read_To_Old_DataSet("SELECT * FROM Stock_G Where [Number] = " & DS1.Tables("Stock_F").Rows(I).Item("Number").ToString & " Order By [Num]", "Stock_G", DS1)
                For J As Integer = 0 To DS1.Tables("Stock_G").Rows.Count - 1
                    If DS1.Tables("Stock_F").Rows(I).Item("NoInv").ToString <> "نموذج صنع" Then
                        If DS1.Tables("Stock_G").Rows(J).Item("TypeE").ToString = "" Then
                            If Val(DS1.Tables("Stock_F").Rows(I).Item("Total").ToString) <> 0 Then
                                TempSol = Math.Round(Val(DS1.Tables("Stock_G").Rows(J).Item("Total").ToString) * (Val(DS1.Tables("Stock_F").Rows(I).Item("SolOther").ToString) - Val(DS1.Tables("Stock_F").Rows(I).Item("SolH").ToString)) / Val(DS1.Tables("Stock_F").Rows(I).Item("Total").ToString), Users_Digits)
                            Else
                                TempSol = 0
                            End If
                            If Users_Check(11) = True Then
                                Add_Items_Balance(DS1.Tables("Stock_F").Rows(I).Item("NoInv").ToString, DS1.Tables("Stock_F").Rows(I).Item("Money").ToString, Val(DS1.Tables("Stock_F").Rows(I).Item("SolM").ToString), TempSol, CBool(DS1.Tables("Stock_F").Rows(I).Item("Send").ToString), DS1.Tables("Stock_G").Rows(J).Item("Code").ToString, DS1.Tables("Stock_G").Rows(J).Item("Stock").ToString, DS1.Tables("Stock_G").Rows(J).Item("Mensure").ToString, DS1.Tables("Stock_G").Rows(J).Item("Color").ToString, DS1.Tables("Stock_G").Rows(J).Item("Type").ToString, Val(DS1.Tables("Stock_G").Rows(J).Item("Qty").ToString), Val(DS1.Tables("Stock_G").Rows(J).Item("UPrice").ToString), Val(DS1.Tables("Stock_G").Rows(J).Item("Total").ToString), CardG_Maden, tNumInv, CDate(DS1.Tables("Stock_F").Rows(I).Item("Date").ToString))
                            Else
                                Add_Items_Balance11(DS1.Tables("Stock_F").Rows(I).Item("NoInv").ToString, DS1.Tables("Stock_F").Rows(I).Item("Money").ToString, Val(DS1.Tables("Stock_F").Rows(I).Item("SolM").ToString), TempSol, CBool(DS1.Tables("Stock_F").Rows(I).Item("Send").ToString), DS1.Tables("Stock_G").Rows(J).Item("Code").ToString, DS1.Tables("Stock_G").Rows(J).Item("Stock").ToString, DS1.Tables("Stock_G").Rows(J).Item("Mensure").ToString, DS1.Tables("Stock_G").Rows(J).Item("Color").ToString, Val(DS1.Tables("Stock_G").Rows(J).Item("Serial").ToString), Val(DS1.Tables("Stock_G").Rows(J).Item("Type").ToString), Val(DS1.Tables("Stock_G").Rows(J).Item("Qty").ToString), Val(DS1.Tables("Stock_G").Rows(J).Item("UPrice").ToString), Val(DS1.Tables("Stock_G").Rows(J).Item("Total").ToString), CardG_Maden, tNumInv, CDate(DS1.Tables("Stock_F").Rows(I).Item("Date").ToString))
                            End If
                        Else
                            If Users_Check(11) = True Then
                                Add_Items_Gather(tNumInv, DS1.Tables("Stock_F").Rows(I).Item("NoInv").ToString, DS1.Tables("Stock_F").Rows(I).Item("Money").ToString, Val(DS1.Tables("Stock_F").Rows(I).Item("SolM").ToString), CBool(DS1.Tables("Stock_F").Rows(I).Item("Send").ToString), Val(DS1.Tables("Stock_G").Rows(J).Item("NumCode").ToString), DS1.Tables("Stock_G").Rows(J).Item("Stock").ToString, DS1.Tables("Stock_G").Rows(J).Item("Mensure").ToString, DS1.Tables("Stock_G").Rows(J).Item("Color").ToString, DS1.Tables("Stock_G").Rows(J).Item("Type").ToString, Val(DS1.Tables("Stock_G").Rows(J).Item("Qty").ToString), CBool(DS1.Tables("Stock_G").Rows(J).Item("Gather").ToString), Val(DS1.Tables("Stock_G").Rows(J).Item("Total").ToString), False, CDate(DS1.Tables("Stock_F").Rows(I).Item("Date").ToString))
                            Else
                                Add_Items_Gather11(tNumInv, DS1.Tables("Stock_F").Rows(I).Item("NoInv").ToString, DS1.Tables("Stock_F").Rows(I).Item("Money").ToString, Val(DS1.Tables("Stock_F").Rows(I).Item("SolM").ToString), CBool(DS1.Tables("Stock_F").Rows(I).Item("Send").ToString), Val(DS1.Tables("Stock_G").Rows(J).Item("NumCode").ToString), DS1.Tables("Stock_G").Rows(J).Item("Stock").ToString, DS1.Tables("Stock_G").Rows(J).Item("Mensure").ToString, DS1.Tables("Stock_G").Rows(J).Item("Color").ToString, Val(DS1.Tables("Stock_G").Rows(J).Item("Serial").ToString), Val(DS1.Tables("Stock_G").Rows(J).Item("Type").ToString), Val(DS1.Tables("Stock_G").Rows(J).Item("Qty").ToString), CBool(DS1.Tables("Stock_G").Rows(J).Item("Gather").ToString), Val(DS1.Tables("Stock_G").Rows(J).Item("Total").ToString), False, CDate(DS1.Tables("Stock_F").Rows(I).Item("Date").ToString))
                            End If
                        End If
                    End If
                    Data_Insert("Stock_G", "[Number], [Num], [Stock], SGroup , [NumCode], [Code], [Name], [Serial], [BarCode], [Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]", "" & tNumInv & ", " & DS1.Tables("Stock_G").Rows(J).Item("Num").ToString & ", '" & DS1.Tables("Stock_G").Rows(J).Item("Stock").ToString & "', '" & DS1.Tables("Stock_G").Rows(J).Item("SGroup").ToString & "', " & DS1.Tables("Stock_G").Rows(J).Item("NumCode").ToString & ", '" & DS1.Tables("Stock_G").Rows(J).Item("Code").ToString & "', '" & DS1.Tables("Stock_G").Rows(J).Item("Name").ToString & "', '" & DS1.Tables("Stock_G").Rows(J).Item("Serial").ToString & "', '" & DS1.Tables("Stock_G").Rows(J).Item("BarCode").ToString & "', '" & DS1.Tables("Stock_G").Rows(J).Item("Note").ToString & "', '" & DS1.Tables("Stock_G").Rows(J).Item("Mensure").ToString & "', '" & DS1.Tables("Stock_G").Rows(J).Item("Color").ToString & "', '" & Format(CDate(DS1.Tables("Stock_G").Rows(J).Item("Date1").ToString), S_Date) & "', '" & Format(CDate(DS1.Tables("Stock_G").Rows(J).Item("Date2").ToString), S_Date) & "', '" & DS1.Tables("Stock_G").Rows(J).Item("Type").ToString & "', '" & DS1.Tables("Stock_G").Rows(J).Item("TypeE").ToString & "', " & DS1.Tables("Stock_G").Rows(J).Item("Discount").ToString & ", " & DS1.Tables("Stock_G").Rows(J).Item("VAT").ToString & ", " & DS1.Tables("Stock_G").Rows(J).Item("Qty").ToString & ", " & DS1.Tables("Stock_G").Rows(J).Item("UPrice").ToString & ", " & DS1.Tables("Stock_G").Rows(J).Item("Total").ToString & ", " & DS1.Tables("Stock_G").Rows(J).Item("TVAT").ToString & ", " & DS1.Tables("Stock_G").Rows(J).Item("SolRet").ToString & ", " & Change_To_String(CBool(DS1.Tables("Stock_G").Rows(J).Item("Gather").ToString)))
                Next
                DS1.Tables("Stock_G").Clear()
                If T_NumRec <> 0 Then
                    Read_To_Old_DataSet("SELECT * FROM ACC_D Where [Number] = " & DS1.Tables("Stock_F").Rows(I).Item("NumRec").ToString, "ACC_D", DS1)
                    If DS1.Tables("ACC_D").Rows.Count > 0 Then
                        Data_UpDate("ACC_D", "[Date] = '" & Format(CDate(DS1.Tables("ACC_D").Rows(0).Item("Date").ToString), S_Date) & "', [NumInv] = " & tNumInv & ", [NumB] = " & DS1.Tables("ACC_D").Rows(0).Item("NumB").ToString & ", [NumRec] = '" & DS1.Tables("ACC_D").Rows(0).Item("NumRec").ToString & "', [Code] = " & DS1.Tables("ACC_D").Rows(0).Item("Code").ToString & ", [NoInv] = '" & DS1.Tables("ACC_D").Rows(0).Item("NoInv").ToString & "', [NoInvE] = '" & DS1.Tables("ACC_D").Rows(0).Item("NoInvE").ToString & "', [Maden] = " & DS1.Tables("ACC_D").Rows(0).Item("Maden").ToString & ", [Daen] = " & DS1.Tables("ACC_D").Rows(0).Item("Daen").ToString & ", [Betwen] = " & DS1.Tables("ACC_D").Rows(0).Item("Betwen").ToString & ", [Money] = '" & DS1.Tables("ACC_D").Rows(0).Item("Money").ToString & "', [RMoney] = '" & DS1.Tables("ACC_D").Rows(0).Item("RMoney").ToString & "', [SolM] = " & DS1.Tables("ACC_D").Rows(0).Item("SolM").ToString & ", [Note] = '" & DS1.Tables("ACC_D").Rows(0).Item("Note").ToString & "', [SP] = " & Change_To_String(CBool(DS1.Tables("ACC_D").Rows(0).Item("SP").ToString)) & ", [Audit] = " & Change_To_String(CBool(DS1.Tables("ACC_D").Rows(0).Item("Audit").ToString)) & ", [Send] = " & Change_To_String(CBool(DS1.Tables("ACC_D").Rows(0).Item("Send").ToString)) & ", [SSend] = '" & DS1.Tables("ACC_D").Rows(0).Item("SSend").ToString & "', [SSendE] = '" & DS1.Tables("ACC_D").Rows(0).Item("SSendE").ToString & "', [UserName] = '" & DS1.Tables("ACC_D").Rows(0).Item("UserName").ToString & "', [LastDate] = '" & Format(CDate(DS1.Tables("ACC_D").Rows(0).Item("LastDate").ToString), S_Date) & "'", " Where [Number] = " & T_NumRec)
                    End If
                    DS1.Tables("ACC_D").Clear()
                    Read_To_Old_DataSet("SELECT * FROM ACC_E Where [Number] = " & DS1.Tables("Stock_F").Rows(I).Item("NumRec").ToString, "ACC_E", DS1)
                    For J As Integer = 0 To DS1.Tables("ACC_E").Rows.Count - 1
                        Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", "" & T_NumRec & ", " & DS1.Tables("ACC_E").Rows(J).Item("Num").ToString & ", '" & DS1.Tables("ACC_E").Rows(J).Item("Money").ToString & "', '" & DS1.Tables("ACC_E").Rows(J).Item("RMoney").ToString & "', " & DS1.Tables("ACC_E").Rows(J).Item("SolM").ToString & ", " & DS1.Tables("ACC_E").Rows(J).Item("NumCode").ToString & ", '" & DS1.Tables("ACC_E").Rows(J).Item("Code").ToString & "', '" & DS1.Tables("ACC_E").Rows(J).Item("Name").ToString & "', " & DS1.Tables("ACC_E").Rows(J).Item("Maden").ToString & ", " & DS1.Tables("ACC_E").Rows(J).Item("Daen").ToString & ", '" & DS1.Tables("ACC_E").Rows(J).Item("Note").ToString & "', " & Change_To_String(False) & ", '" & DS1.Tables("ACC_E").Rows(J).Item("SNumInv").ToString & "', " & DS1.Tables("ACC_E").Rows(J).Item("NumInv").ToString & ", '" & DS1.Tables("ACC_E").Rows(J).Item("SNumDoc").ToString & "', " & DS1.Tables("ACC_E").Rows(J).Item("NumDoc").ToString & ", 0, " & DS1.Tables("ACC_E").Rows(J).Item("NCustomer").ToString & ", '" & DS1.Tables("ACC_E").Rows(J).Item("CCode").ToString & "', '" & DS1.Tables("ACC_E").Rows(J).Item("Customer").ToString & "', '" & Format(CDate(DS1.Tables("ACC_E").Rows(J).Item("Date").ToString), S_Date) & "'")
                    Next
                    DS1.Tables("ACC_E").Clear()
                End If
                Application.DoEvents()
                Bar1.Value = I + 1
            Next I
            DS1.Clear()
            Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & Users_Code2 & "'", "ACC_A", DSMH)
            If DSMH.Tables("ACC_A").Rows.Count > 0 Then
                TempCodA = DSMH.Tables("ACC_A").Rows(0).Item("Code").ToString
                Temp2 = DSMH.Tables("ACC_A").Rows(0).Item("Name").ToString
                tCodeR = DSMH.Tables("ACC_A").Rows(0).Item("CodeR").ToString
                NumA = DSMH.Tables("ACC_A").Rows(0).Item("Number").ToString
            Else
                TempCodA = ""
                tCodeR = ""
                NumA = 0
                Temp2 = ""
            End If
            DSMH.Clear()
            Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & Users_Code3 & "'", "ACC_A", DSMH)
            If DSMH.Tables("ACC_A").Rows.Count > 0 Then
                TempCodB = DSMH.Tables("ACC_A").Rows(0).Item("Code").ToString
                Temp3 = DSMH.Tables("ACC_A").Rows(0).Item("Name").ToString
                NumB = DSMH.Tables("ACC_A").Rows(0).Item("Number").ToString
            Else
                TempCodB = ""
                NumB = 0
                Temp3 = ""
            End If
            DSMH.Clear()
            Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & Users_Code13 & "'", "ACC_A", DSMH)
            If DSMH.Tables("ACC_A").Rows.Count > 0 Then
                Tempf1 = DSMH.Tables("ACC_A").Rows(0).Item("Code").ToString
                Temp1 = DSMH.Tables("ACC_A").Rows(0).Item("Name").ToString
                NumC = DSMH.Tables("ACC_A").Rows(0).Item("Number").ToString
            Else
                Tempf1 = ""
                NumC = 0
                Temp1 = ""
            End If
            DSMH.Clear()
            Ok = False
            SumJ = 0
            ToolText.Text = "Creating Open Journal Voucher"
            T_NumRec = Add_Rec_Empty(12, "ACC_D")
            NumP = 1
            With DG
                Bar1.Maximum = .RowCount
                For I As Integer = 0 To .RowCount - 1
                    If Val(.Item(0, I).Value) = 0 Then
                        Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & Users_Code3 & "'", "ACC_A", DSMH)
                    Else
                        Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & .Item(4, I).Value & "'", "ACC_A", DSMH)
                    End If
                    If DSMH.Tables("ACC_A").Rows.Count > 0 Then
                        CardG_Maden = Val(.Item(1, I).Value.ToString)
                        CardG_Daen = Val(.Item(2, I).Value.ToString)
                        If DSMH.Tables("ACC_A").Rows(0).Item("Code").ToString = tCodeR Then SumJ = Math.Round(CardG_Maden - CardG_Daen, Users_Digits)
                        If DSMH.Tables("ACC_A").Rows(0).Item("Code").ToString = Tempf1 Then
                            If CardG_Daen > 0 Then
                                CardG_Daen = Math.Round(CardG_Daen - SumJ, Users_Digits)
                            Else
                                CardG_Maden = Math.Round(CardG_Maden + SumJ, Users_Digits)
                            End If
                            Ok = True
                        End If
                        If CBool(DSMH.Tables("ACC_A").Rows(0).Item("NoName").ToString) = False And CardG_Maden + CardG_Daen <> 0 Then
                            If SMoney.Text = "Currency Used : Different" Then
                                If .Item(6, I).Value <> "" Then
                                    Read_To_DataSet("SELECT * FROM ACC_Y Where [Money] = '" & .Item(6, I).Value & "'", "ACC_Y", DSMH)
                                Else
                                    Read_To_DataSet("SELECT * FROM ACC_Y Where [Money] = '" & Users_Money & "'", "ACC_Y", DSMH)
                                End If
                                SolM = DSMH.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                                TMoney = DSMH.Tables("ACC_Y").Rows(0).Item("Money").ToString
                                RMoney = DSMH.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                                DSMH.Tables("ACC_Y").Clear()
                            Else
                                SolM = SolM1
                                TMoney = TMoney1
                                RMoney = RMoney1
                            End If
                            If CardG_Maden <> 0 Then
                                Make_HR(CardG_Maden, SolM, TMoney, True, DSMH.Tables("ACC_A").Rows(0).Item("Code").ToString, T_NumRec, Now.Date)
                            Else
                                Make_HR(CardG_Daen, SolM, TMoney, False, DSMH.Tables("ACC_A").Rows(0).Item("Code").ToString, T_NumRec, Now.Date)
                            End If
                            Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", "" & T_NumRec & ", " & NumP & ", '" & TMoney & "', '" & RMoney & "', " & SolM & ", " & DSMH.Tables("ACC_A").Rows(0).Item("Number").ToString & ", '" & DSMH.Tables("ACC_A").Rows(0).Item("Code").ToString & "', '" & DSMH.Tables("ACC_A").Rows(0).Item("Name").ToString & "', " & CardG_Maden & ", " & CardG_Daen & ", 'Open Balance', " & Change_To_String(False) & ", '', 0, '', 0, 0, 0, '', '', '" & Format(Now.Date, S_Date) & "'")
                            NumP += 1
                        End If
                    End If
                    DSMH.Clear()
                    Bar1.Value = I + 1
                    Application.DoEvents()
                Next
                If Ok = False And SumJ <> 0 Then
                    Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & Users_Code13 & "'", "ACC_A", DSMH)
                    If DSMH.Tables("ACC_A").Rows.Count > 0 Then
                        If SumJ > 0 Then
                            CardG_Maden = SumJ
                            CardG_Daen = 0
                        Else
                            CardG_Daen = Math.Abs(SumJ)
                            CardG_Maden = 0
                        End If
                        If SMoney.Text = "Currency Used : Different" Then
                            Read_To_DataSet("SELECT * FROM ACC_Y Where [Money] = '" & DSMH.Tables("ACC_A").Rows(0).Item("Money").ToString & "'", "ACC_Y", DSMH)
                            SolM = DSMH.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                            TMoney = DSMH.Tables("ACC_Y").Rows(0).Item("Money").ToString
                            RMoney = DSMH.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                            DSMH.Tables("ACC_Y").Clear()
                        Else
                            SolM = SolM1
                            TMoney = TMoney1
                            RMoney = RMoney1
                        End If
                        If CardG_Maden <> 0 Then
                            Make_HR(CardG_Maden, SolM, TMoney, True, DSMH.Tables("ACC_A").Rows(0).Item("Code").ToString, T_NumRec, Now.Date)
                        Else
                            Make_HR(CardG_Daen, SolM, TMoney, False, DSMH.Tables("ACC_A").Rows(0).Item("Code").ToString, T_NumRec, Now.Date)
                        End If
                        Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", "" & T_NumRec & ", " & NumP & ", '" & TMoney & "', '" & RMoney & "', " & SolM & ", " & DSMH.Tables("ACC_A").Rows(0).Item("Number").ToString & ", '" & DSMH.Tables("ACC_A").Rows(0).Item("Code").ToString & "', '" & DSMH.Tables("ACC_A").Rows(0).Item("Name").ToString & "', " & CardG_Maden & ", " & CardG_Daen & ", 'Open Balance', " & Change_To_String(False) & ", '', 0, '', 0, 0, 0, '', '', '" & Format(Now.Date, S_Date) & "'")
                        NumP += 1
                    End If
                    DSMH.Clear()
                End If
            End With
            If SMoney.Text = "Currency Used : Different" Then
                TMoney = Users_Money
                RMoney = Users_RmzMoney
                SolM = Users_SolM
            Else
                TMoney = TMoney1
                RMoney = RMoney1
                SolM = SolM1
            End If
            Data_UpDate("ACC_D", "[NumB] = 1, [NumRec] = 'Open Balance', [Money] = '" & TMoney & "', [RMoney] = '" & RMoney & "', [SolM] = " & SolM & ", [Send] = " & Change_To_String(True) & ", [SSend] = 'مرحل', [SSendE] = 'Confirm'", " Where [Number] = " & T_NumRec)
            Application.DoEvents()
            ToolText.Text = "Creating First Period Inventory"
            tNumInv = Add_Rec_Empty(13, "Stock_F")
            T_NumRec = Add_Rec_Empty(12, "ACC_D")
            NumP = 1
            CardG_Note = Format(Now.Date, S_Date)
            Bar1.Maximum = DT1.Rows.Count
            OldProduct = False
            CanCount = 0
            CanGet = 0
            For I As Integer = 0 To DT1.Rows.Count - 1
                CardG_Code = DT1.Rows(I).Item("SCode").ToString
                CardG_Name = DT1.Rows(I).Item("SName").ToString
                CardG_Qty = Math.Round(Val(DT1.Rows(I).Item("QtyNow").ToString), Users_Digits)
                If Users_Check(11) = True Then
                    CardG_Type = DT1.Rows(I).Item("SType").ToString
                    CardG_Stock1 = ""
                Else
                    CardG_Stock1 = Math.Round(Val(DT1.Rows(I).Item("SerialNow").ToString), Users_Digits)
                    If Val(CardG_Stock1) <> 0 Then
                        CardG_Type = Math.Round(CardG_Qty / Val(CardG_Stock1), Users_Digits)
                    Else
                        CardG_Type = 0
                    End If
                End If
                CardG_Stock = DT1.Rows(I).Item("SStock").ToString
                CardG_Group = DT1.Rows(I).Item("SSGroup").ToString
                CardG_Color = DT1.Rows(I).Item("SColor").ToString
                CardG_SolM = DT1.Rows(I).Item("SNumCode").ToString
                CardG_Mensure = DT1.Rows(I).Item("SMensure").ToString
                If OldProduct = True And Users_Check(11) = True Then
                    Read_To_Old_DataSet("SELECT * FROM Stock_A Where [Code] = '" & CardG_Code & "'", "Stock_A", DS1)
                    If CardG_Type = DS1.Tables("Stock_A").Rows(0).Item("Type1").ToString Then
                        CanCount = CanGet / Val(DS1.Tables("Stock_A").Rows(0).Item("NumType").ToString)
                        CardG_Qty = Math.Round(CardG_Qty + CanCount, Users_Digits)
                    Else
                        If CardG_Type = DS1.Tables("Stock_A").Rows(0).Item("Type2").ToString Then
                            CanCount = CanGet * Val(DS1.Tables("Stock_A").Rows(0).Item("NumType").ToString)
                            CardG_Qty = Math.Round(CardG_Qty + CanCount, Users_Digits)
                        End If
                    End If
                    OldProduct = False
                    DS1.Tables("Stock_A").Clear()
                End If
                If I < DT1.Rows.Count - 1 And Users_Check(11) = True Then
                    If CardG_Code = DT1.Rows(I + 1).Item("SCode").ToString And CardG_Type <> DT1.Rows(I + 1).Item("SType").ToString And (CardG_Qty < 0 Or CDbl(DT1.Rows(I + 1).Item("QtyNow").ToString) < 0) Then
                        Read_To_Old_DataSet("SELECT * FROM Stock_A Where [Code] = '" & CardG_Code & "'", "Stock_A", DS1)
                        If CardG_Qty > 0 And CDbl(DT1.Rows(I + 1).Item("QtyNow").ToString) < 0 Then
                            If CardG_Type = DS1.Tables("Stock_A").Rows(0).Item("Type1").ToString Then
                                CanCount = Math.Abs(Val(DT1.Rows(I + 1).Item("QtyNow").ToString)) Mod Val(DS1.Tables("Stock_A").Rows(0).Item("NumType").ToString)
                                CanGet = Math.Abs(Val(DT1.Rows(I + 1).Item("QtyNow").ToString)) \ Val(DS1.Tables("Stock_A").Rows(0).Item("NumType").ToString)
                                If CanCount <> 0 Then
                                    CanGet += 1
                                End If
                                If CardG_Qty >= CanGet Then
                                    CardG_Qty = Math.Round(CardG_Qty - CanGet, Users_Digits)
                                Else
                                    CanGet = CardG_Qty
                                    CardG_Qty = 0
                                End If
                                OldProduct = True
                            Else
                                If CardG_Type = DS1.Tables("Stock_A").Rows(0).Item("Type2").ToString Then
                                    CanCount = Math.Abs(Val(DT1.Rows(I + 1).Item("QtyNow").ToString)) * Val(DS1.Tables("Stock_A").Rows(0).Item("NumType").ToString)
                                    If CardG_Qty >= CanCount Then
                                        CardG_Qty = Math.Round(CardG_Qty - CanCount, Users_Digits)
                                        CanGet = CanCount
                                    Else
                                        CanCount = Math.Round(CardG_Qty \ Val(DS1.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                        CanGet = Math.Round(CanCount * Val(DS1.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                        CardG_Qty = Math.Round(CardG_Qty - CanGet, Users_Digits)
                                    End If
                                    OldProduct = True
                                End If
                            End If
                        Else
                            If CardG_Qty < 0 And CDbl(DT1.Rows(I + 1).Item("QtyNow").ToString) > 0 Then
                                If CardG_Type = DS1.Tables("Stock_A").Rows(0).Item("Type1").ToString Then
                                    CanCount = Math.Abs(CardG_Qty) * Val(DS1.Tables("Stock_A").Rows(0).Item("NumType").ToString)
                                    If Val(DT1.Rows(I + 1).Item("QtyNow").ToString) >= CanCount Then
                                        CanCount = Math.Abs(CardG_Qty)
                                        CardG_Qty = 0
                                    Else
                                        CanCount = Math.Round(Val(DT1.Rows(I + 1).Item("QtyNow").ToString) \ Val(DS1.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                        CardG_Qty = Math.Round(CardG_Qty + CanCount, Users_Digits)
                                    End If
                                    CanGet = -CanCount
                                    OldProduct = True
                                Else
                                    If CardG_Type = DS1.Tables("Stock_A").Rows(0).Item("Type2").ToString Then
                                        CanCount = Math.Abs(CardG_Qty) Mod Val(DS1.Tables("Stock_A").Rows(0).Item("NumType").ToString)
                                        CanGet = Math.Abs(CardG_Qty) \ Val(DS1.Tables("Stock_A").Rows(0).Item("NumType").ToString)
                                        If CanCount <> 0 Then
                                            CanGet += 1
                                        End If
                                        If Val(DT1.Rows(I + 1).Item("QtyNow").ToString) >= CanGet Then
                                            CanCount = CanGet * Val(DS1.Tables("Stock_A").Rows(0).Item("NumType").ToString)
                                        Else
                                            CanCount = Val(DT1.Rows(I + 1).Item("QtyNow").ToString) * Val(DS1.Tables("Stock_A").Rows(0).Item("NumType").ToString)
                                        End If
                                        CardG_Qty = Math.Round(CardG_Qty + CanCount, Users_Digits)
                                        CanGet = -CanCount
                                        OldProduct = True
                                    End If
                                End If
                            End If
                        End If
                        DS1.Tables("Stock_A").Clear()
                    Else
                        OldProduct = False
                    End If
                End If
                If Users_Check(11) = False Then
                    Read_To_Old_DataSet("SELECT * FROM Stock_A Where [Code] = '" & CardG_Code & "'", "Stock_A", DS1)
                    CanCount = CardG_Qty
                    CanGet = Val(CardG_Stock1) * Val(DS1.Tables("Stock_A").Rows(0).Item("NumType").ToString)
                    If CanCount < 0 And CanGet < 0 Then
                    Else
                        If (CanCount - CanGet) \ Val(DS1.Tables("Stock_A").Rows(0).Item("NumType").ToString) <> 0 Then
                            CardG_Type = Val(DS1.Tables("Stock_A").Rows(0).Item("NumType").ToString)
                            CanCount = (CanCount - CanGet) \ Val(DS1.Tables("Stock_A").Rows(0).Item("NumType").ToString)
                            CardG_Stock1 = Val(CardG_Stock1) + CanCount
                        End If
                    End If
                    DS1.Tables("Stock_A").Clear()
                End If
                CardG_UPrice = 0
                CardG_Total = 0
                If CardG_Qty = 0 And Users_Check(11) = True Then
                ElseIf CardG_Qty = 0 And Val(CardG_Stock1) = 0 And Users_Check(11) = False Then
                Else
                    If TSale = "According Invoices" Then
                        CardG_Total = Math.Round(Val(DT1.Rows(I).Item("SUPrice").ToString), Users_Digits)
                        CardG_UPrice = Math.Round(CardG_Total / CardG_Qty, Users_Digits)
                    Else
                        CardG_UPrice = Math.Round(Val(DT1.Rows(I).Item("SUPrice").ToString), Users_Digits)
                        CardG_Total = Math.Round(CardG_UPrice * CardG_Qty, Users_Digits)
                    End If
                    If Users_Check(11) = True Then
                        Add_Items_Balance("أول المدة", TMoney1, SolM1, 0, True, CardG_Code, CardG_Stock, CardG_Mensure, CardG_Color, CardG_Type, CardG_Qty, CardG_UPrice, CardG_Total, 0, tNumInv, Now.Date)
                        Data_Insert("Stock_G", "[Number], [Num], [Stock], SGroup , [NumCode], [Code], [Name], [Serial], [BarCode], [Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]", "" & tNumInv & ", " & NumP & ", '" & CardG_Stock & "', '" & CardG_Group & "', " & CardG_SolM & ", '" & CardG_Code & "', '" & CardG_Name & "', '', '', '', '" & CardG_Mensure & "', '" & CardG_Color & "', '" & CardG_Note & "', '" & CardG_Note & "', '" & CardG_Type & "', '', 0, 0, " & CardG_Qty & ", " & CardG_UPrice & ", " & CardG_Total & ", 0, 0, " & Change_To_String(False))
                    Else
                        Add_Items_Balance11("أول المدة", TMoney1, SolM1, 0, True, CardG_Code, CardG_Stock, CardG_Mensure, CardG_Color, Val(CardG_Stock1), Val(CardG_Type), CardG_Qty, CardG_UPrice, CardG_Total, 0, tNumInv, Now.Date)
                        Data_Insert("Stock_G", "[Number], [Num], [Stock], SGroup , [NumCode], [Code], [Name], [Serial], [BarCode], [Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]", "" & tNumInv & ", " & NumP & ", '" & CardG_Stock & "', '" & CardG_Group & "', " & CardG_SolM & ", '" & CardG_Code & "', '" & CardG_Name & "', '" & CardG_Stock1 & "', '', '', '" & CardG_Mensure & "', '" & CardG_Color & "', '" & CardG_Note & "', '" & CardG_Note & "', '" & Val(CardG_Type) & "', '', 0, 0, " & CardG_Qty & ", " & CardG_UPrice & ", " & CardG_Total & ", 0, 0, " & Change_To_String(False))
                    End If
                    NumP += 1
                    Bar1.Value = I + 1
                    Application.DoEvents()
                End If
            Next I
            DT1.Clear()
            Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", "" & T_NumRec & ", 1, '" & TMoney & "', '" & RMoney & "', " & SolM & ", " & NumA & ", '" & TempCodA & "', '" & Temp2 & "', " & SumJ & ", 0, 'First Period Inventory No 1', " & Change_To_String(False) & ", '', 0, '', 0, 0, 0, '', '', '" & CardG_Note & "'")
            Make_HR(SumJ, SolM, TMoney, True, TempCodA, T_NumRec, Now.Date)
            Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Daen], [Maden], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", "" & T_NumRec & ", 2, '" & TMoney & "', '" & RMoney & "', " & SolM & ", " & NumC & ", '" & Tempf1 & "', '" & Temp1 & "', " & SumJ & ", 0, 'First Period Inventory No 1', " & Change_To_String(False) & ", '', 0, '', 0, 0, 0, '', '', '" & CardG_Note & "'")
            Make_HR(SumJ, SolM, TMoney, False, Tempf1, T_NumRec, Now.Date)
            Data_UpDate("ACC_D", "[NumB] = 2, [Code] = 10, [NoInv] = 'أول المدة', [NoInvE] = 'Opening Inventory', [NumRec] = '1', [NumInv] = " & tNumInv & ", [Maden] = " & SumJ & ", [Daen] = " & SumJ & ", [Money] = '" & TMoney & "', [RMoney] = '" & RMoney & "', [SolM] = " & SolM & ", [Send] = " & Change_To_String(True) & ", [SSend] = 'مرحل', [SSendE] = '" & To_English("مرحل") & "'", " Where [Number] = " & T_NumRec)
            Data_UpDate("Stock_F", "[NumB] = 1, [CodeInv] = 5, [NoInv] = 'أول المدة', [NoInvE] = 'Opening Inventory', [NumInv] = '1', [NumRec] = " & T_NumRec & ", [Total] = " & SumJ & ", [SolNet] = " & SumJ & ", [Money] = '" & TMoney & "', [RMoney] = '" & RMoney & "', [SolM] = " & SolM & ", [NumCode] = " & NumA & ", [Code] = '" & TempCodA & "', [Name] = '" & Temp2 & "', [TSale] = '" & TSale & "', [TSaleE] = '" & To_English(TSale) & "', [Send] = " & Change_To_String(True) & ", [SSend] = 'مرحل', [SSendE] = '" & To_English("مرحل") & "'", " Where [Number] = " & tNumInv)
            ToolText.Text = "Arrangement Accounts And Projects Numbers"
            Read_To_DataSet("SELECT * FROM [ACC_A]", "ACC_A", DS1)
            Read_To_DataSet("SELECT * FROM [ACC_B]", "ACC_B", DS1)
            Bar1.Maximum = DS1.Tables("ACC_A").Rows.Count
            For I As Integer = 0 To DS1.Tables("ACC_A").Rows.Count - 1
                tCode = DS1.Tables("ACC_A").Rows(I).Item("Code").ToString
                T_NumRec = DS1.Tables("ACC_A").Rows(I).Item("Number").ToString
                Data_UpDate("ACC_E", "[NumCode] = " & T_NumRec, " Where [Code] = '" & tCode & "'")
                Data_UpDate("ACC_K", "[NumCode1] = " & T_NumRec, " Where [Code1] = '" & tCode & "'")
                Data_UpDate("ACC_K", "[NumCode2] = " & T_NumRec, " Where [Code2] = '" & tCode & "'")
                Data_UpDate("ACC_K", "[NumCode3] = " & T_NumRec, " Where [Code3] = '" & tCode & "'")
                Data_UpDate("Constants", "[NumCode1] = " & T_NumRec, " Where [Code1] = '" & tCode & "'")
                Data_UpDate("Constants", "[NumCode2] = " & T_NumRec, " Where [Code2] = '" & tCode & "'")
                Data_UpDate("Constants", "[NumCode3] = " & T_NumRec, " Where [Code3] = '" & tCode & "'")
                Data_UpDate("Constants", "[NumCode4] = " & T_NumRec, " Where [Code4] = '" & tCode & "'")
                Data_UpDate("Constants", "[NumCode5] = " & T_NumRec, " Where [Code5] = '" & tCode & "'")
                Data_UpDate("Constants", "[NumCode6] = " & T_NumRec, " Where [Code6] = '" & tCode & "'")
                Data_UpDate("Constants", "[NumCode7] = " & T_NumRec, " Where [Code7] = '" & tCode & "'")
                Data_UpDate("Constants", "[NumCode8] = " & T_NumRec, " Where [Code8] = '" & tCode & "'")
                Data_UpDate("Constants", "[NumCode9] = " & T_NumRec, " Where [Code9] = '" & tCode & "'")
                Data_UpDate("Constants", "[NumCode10] = " & T_NumRec, " Where [Code10] = '" & tCode & "'")
                Data_UpDate("Constants", "[NumCode11] = " & T_NumRec, " Where [Code11] = '" & tCode & "'")
                Data_UpDate("Constants", "[NumCode12] = " & T_NumRec, " Where [Code12] = '" & tCode & "'")
                Data_UpDate("Constants", "[NumCode13] = " & T_NumRec, " Where [Code13] = '" & tCode & "'")
                Data_UpDate("Constants", "[NumCode14] = " & T_NumRec, " Where [Code14] = '" & tCode & "'")
                Data_UpDate("Stock_F", "[NumCode] = " & T_NumRec, " Where [Code] = '" & tCode & "'")
                Bar1.Value = I + 1
                Application.DoEvents()
            Next
            Bar1.Maximum = DS1.Tables("ACC_B").Rows.Count
            For I As Integer = 0 To DS1.Tables("ACC_B").Rows.Count - 1
                tCode = DS1.Tables("ACC_B").Rows(I).Item("Code").ToString
                T_NumRec = DS1.Tables("ACC_B").Rows(I).Item("Number").ToString
                Data_UpDate("ACC_E", "[NCustomer] = " & T_NumRec, " Where [CCode] = '" & tCode & "'")
                Data_UpDate("ACC_K", "[NCustomer] = " & T_NumRec, " Where [CCode] = '" & tCode & "'")
                Data_UpDate("Stock_F", "[NCustomer] = " & T_NumRec, " Where [CCode] = '" & tCode & "'")
                Bar1.Value = I + 1
                Application.DoEvents()
            Next
            DS1.Clear()
            ToolText.Text = "Arrangement Products And Groups Numbers"
            Read_To_DataSet("SELECT * FROM [Stock_A]", "Stock_A", DS1)
            Bar1.Maximum = DS1.Tables("Stock_A").Rows.Count
            For I As Integer = 0 To DS1.Tables("Stock_A").Rows.Count - 1
                tCode = DS1.Tables("Stock_A").Rows(I).Item("Code").ToString
                T_NumRec = DS1.Tables("Stock_A").Rows(I).Item("Number").ToString
                Data_UpDate("Stock_A", "[NumG] = " & T_NumRec, " Where [CodeG] = '" & tCode & "'")
                Data_UpDate("Stock_C", "[NumCode] = " & T_NumRec, " Where [Code] = '" & tCode & "' And [NumCode] <> 0")
                Data_UpDate("Stock_G", "[NumCode] = " & T_NumRec, " Where [Code] = '" & tCode & "'")
                Bar1.Value = I + 1
                Application.DoEvents()
            Next
            DS1.Clear()
            DataName = UG
            Betwen.Visible = True
            If DatabaseType = 0 Then
                OldGSQLConnection.Close()
                GSQLConnection.Close()
                GSQLConnection.ConnectionString = SrvrConnectionString & "Initial Catalog=" & DataName & ";"
                GSQLConnection.Open()
            ElseIf DatabaseType = 1 Then
                OldAccessConnection.Close()
                AccessConnection.Close()
                AccessConnection = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:DataBase Password=YOUR_DB_PASSWORD;Data Source=" & DataName & ";")
                AccessConnection.Open()
            ElseIf DatabaseType = 2 Then
                OldMySQLConnection.Close()
                MySQLConnection.Close()
                MySQLConnection.ConnectionString = SrvrConnectionString & "Database=" & DataName & ";"
                MySQLConnection.Open()
            End If
            Cursor = Cursors.Default
            ToolText.Text = ""
            Bar1.Visible = False
            MessageBox.Show(LMessage(29), STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        Exit Sub
ErrHandler:
        Cursor = Cursors.Default
        ToolText.Text = ""
        Bar1.Visible = False
        Betwen.Visible = True
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
        ' Back to the file that was open, as at the end of the rollover.
        OldGSQLConnection.Close() : OldAccessConnection.Close() : OldMySQLConnection.Close()
        DataName = UG
        GeneralConnection(DataName, False)
    End Sub
End Class
