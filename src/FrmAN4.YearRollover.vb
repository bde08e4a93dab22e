Imports Microsoft.Office
Imports Microsoft.Office.Interop

Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.ControlChars
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.VisualBasic.FileIO.FileSystem


Imports CrystalDecisions
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports
Imports CrystalDecisions.CrystalReports.Engine

Imports System
Imports System.Xml.XPath
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient

Imports System.Math
Imports System.Drawing.Color

Imports ReportsX

Partial Public Class FrmAN4
    Inherits System.Windows.Forms.Form

    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        On Error GoTo ErrHandler

        Dim AccCode2, AccName2, AccNum2 As String
        Dim AccCode3, AccName3, AccNum3 As String
        Dim AccCode13, AccName13, AccNum13 As String

        Dim k As Integer
        Dim j As Integer

        Dim NewDDSet As DataSet
        Dim NewD As DataTable
        Dim gDDSet As New DataSet
        Dim gDAdapter As SqlDataAdapter
        Dim gCmd As SqlCommand

        Dim OleDbAdapter As OleDbDataAdapter
        Dim OleDbOpen As OleDbConnection
        Dim oCmd As OleDbCommand
        Dim DataB As String = DataName


        PassGo = True

        If PassGo = True Then
            If DatabaseType = True Then
                GSQLCmd.CommandText = "SELECT * FROM ACC_A Where [Code] = '" & Users_Code3 & "'"
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                If GDR.HasRows = False Then
                    PassGo = False
                    MsgBox("لا تستطيع التدوير لعدم وجود حساب الأرباح والخسائر المدورة", MsgBoxStyle.Exclamation, STitle)
                End If
                GDR.Close()
            Else
                AccessCmd.CommandText = "SELECT * FROM ACC_A Where [Code] = '" & Users_Code3 & "'"
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows = False Then
                    PassGo = False
                    MsgBox("لا تستطيع التدوير لعدم وجود حساب الأرباح والخسائر المدورة", MsgBoxStyle.Exclamation, STitle)
                End If
                AccessDR.Close()
            End If
        End If

        If PassGo = True Then
            If DatabaseType = True Then
                GSQLCmd.CommandText = "SELECT * FROM ACC_A Where [Code] = '" & Users_Code13 & "'"
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                If GDR.HasRows = False Then
                    PassGo = False
                    MsgBox("لا تستطيع التدوير لعدم وجود حساب رأس المال", MsgBoxStyle.Exclamation, STitle)
                End If
                GDR.Close()
            Else
                AccessCmd.CommandText = "SELECT * FROM ACC_A Where [Code] = '" & Users_Code13 & "'"
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows = False Then
                    PassGo = False
                    MsgBox("لا تستطيع التدوير لعدم وجود حساب رأس المال", MsgBoxStyle.Exclamation, STitle)
                End If
                AccessDR.Close()
            End If
        End If

        If PassGo = True Then
            If DatabaseType = True Then
                GSQLCmd.CommandText = "SELECT * FROM ACC_A Where [Code] = '" & Users_Code2 & "'"
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()
                If GDR.HasRows = False Then
                    PassGo = False
                    MsgBox("لا تستطيع التدوير لعدم وجود حساب بضاعة أول المدة", MsgBoxStyle.Exclamation, STitle)
                End If
                GDR.Close()
            Else
                AccessCmd.CommandText = "SELECT * FROM ACC_A Where [Code] = '" & Users_Code2 & "'"
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()
                If AccessDR.HasRows = False Then
                    PassGo = False
                    MsgBox("لا تستطيع التدوير لعدم وجود حساب بضاعة أول المدة", MsgBoxStyle.Exclamation, STitle)
                End If
                AccessDR.Close()
            End If
        End If

        If PassGo = False Then Exit Sub

        If FrmNDoc.ShowDialog(Me) = DialogResult.OK Then

            NewDDSet = New DataSet
            NewD = New DataTable

            gDAdapter = New SqlDataAdapter()
            OleDbAdapter = New OleDbDataAdapter()

            Dim gConn1 As New SqlConnection
            OleDbOpen = New OleDbConnection
            gCmd = gConn1.CreateCommand
            oCmd = OleDbOpen.CreateCommand

            Me.Cursor = Cursors.WaitCursor

            Bar1.Visible = True
            Betwen.Visible = False

            If SMoney.Text = "العملة المستخدمة : مختلفة" Then
                TMoney = Users_Money
                RMoney = Users_RmzMoney
                SolM = Users_SolM
            Else
                TMoney = TMoney1
                RMoney = RMoney1
                SolM = SolM1
            End If

            Dim h1 As Integer
            Dim HSol As Double

            If DatabaseType = True Then
                GSQLConnection.Close()

                DataName = FrmNDoc.SFile.Text
                GSQLConnection.ConnectionString = SrvrConnectionString & "Initial Catalog=" & DataName & ";"

                gConn1.ConnectionString = SrvrConnectionString & "Initial Catalog=" & DataB & ";"

                GSQLConnection.Open()
                gConn1.Open()

                ToolText.Text = "جاري نسخ جدول الحسابات"

                gDAdapter = New SqlDataAdapter("SELECT * FROM ACC_A Order By [Number]", gConn1)
                gDAdapter.Fill(NewDDSet, "ACC_A")
                Bar1.Maximum = NewDDSet.Tables("ACC_A").Rows.Count

                For k = 0 To NewDDSet.Tables("ACC_A").Rows.Count - 1
                    T_NumRec = Add_Rec_Empty(10, "ACC_A")
                    Data_UpDate("ACC_A", "[Code] = '" & NewDDSet.Tables("ACC_A").Rows(k).Item("Code").ToString & "', " & _
                        "[Name] = '" & NewDDSet.Tables("ACC_A").Rows(k).Item("Name").ToString.Replace("'", "''") & "', " & _
                        "[CodeR] = '" & NewDDSet.Tables("ACC_A").Rows(k).Item("CodeR").ToString & "', " & _
                        "[NameR] = '" & NewDDSet.Tables("ACC_A").Rows(k).Item("NameR").ToString & "', " & _
                        "[Mos] = " & NewDDSet.Tables("ACC_A").Rows(k).Item("Mos").ToString & ", " & _
                        "[NoName] = '" & CBool(NewDDSet.Tables("ACC_A").Rows(k).Item("NoName").ToString) & "', " & _
                        "[SNoName] = '" & NewDDSet.Tables("ACC_A").Rows(k).Item("SNoName").ToString & "', " & _
                        "[SNoNameE] = '" & NewDDSet.Tables("ACC_A").Rows(k).Item("SNoNameE").ToString & "', " & _
                        "[NameKh] = '" & NewDDSet.Tables("ACC_A").Rows(k).Item("NameKh").ToString & "', " & _
                        "[NameKhE] = '" & NewDDSet.Tables("ACC_A").Rows(k).Item("NameKhE").ToString & "', " & _
                        "[Sol] = " & NewDDSet.Tables("ACC_A").Rows(k).Item("Sol").ToString & ", " & _
                        "[Money] = '" & NewDDSet.Tables("ACC_A").Rows(k).Item("Money").ToString & "', " & _
                        "[RMoney] = '" & NewDDSet.Tables("ACC_A").Rows(k).Item("RMoney").ToString & "', " & _
                        "[Kind] = '" & NewDDSet.Tables("ACC_A").Rows(k).Item("Kind").ToString & "', " & _
                        "[KindE] = '" & NewDDSet.Tables("ACC_A").Rows(k).Item("KindE").ToString & "', " & _
                        "[KindR] = '" & NewDDSet.Tables("ACC_A").Rows(k).Item("KindR").ToString & "', " & _
                        "[Date] = '" & Format(CDate(NewDDSet.Tables("ACC_A").Rows(k).Item("Date").ToString), S_Date) & "', " & _
                        "[Note] = '" & NewDDSet.Tables("ACC_A").Rows(k).Item("Note").ToString.Replace("'", "''") & "', " & _
                        "[Nationality] = '" & NewDDSet.Tables("ACC_A").Rows(k).Item("Nationality").ToString & "', " & _
                        "[Phone1] = '" & NewDDSet.Tables("ACC_A").Rows(k).Item("Phone1").ToString & "', " & _
                        "[Phone2] = '" & NewDDSet.Tables("ACC_A").Rows(k).Item("Phone2").ToString & "', " & _
                        "[Phone3] = '" & NewDDSet.Tables("ACC_A").Rows(k).Item("Phone3").ToString & "', " & _
                        "[Fax] = '" & NewDDSet.Tables("ACC_A").Rows(k).Item("Fax").ToString & "', " & _
                        "[Identity] = '" & NewDDSet.Tables("ACC_A").Rows(k).Item("Identity").ToString & "', " & _
                        "[EMail] = '" & NewDDSet.Tables("ACC_A").Rows(k).Item("EMail").ToString & "', " & _
                        "[Web] = '" & NewDDSet.Tables("ACC_A").Rows(k).Item("Web").ToString & "', " & _
                        "[Addr1] = '" & NewDDSet.Tables("ACC_A").Rows(k).Item("Addr1").ToString & "', " & _
                        "[Addr2] = '" & NewDDSet.Tables("ACC_A").Rows(k).Item("Addr2").ToString & "', " & _
                        "[Addr3] = '" & NewDDSet.Tables("ACC_A").Rows(k).Item("Addr3").ToString & "', " & _
                        "[Addr4] = '" & NewDDSet.Tables("ACC_A").Rows(k).Item("Addr4").ToString & "', " & _
                        "[Addr5] = '" & NewDDSet.Tables("ACC_A").Rows(k).Item("Addr5").ToString & "', " & _
                        "[Addr6] = '" & NewDDSet.Tables("ACC_A").Rows(k).Item("Addr6").ToString & "', " & _
                        "[TSale] = '" & NewDDSet.Tables("ACC_A").Rows(k).Item("TSale").ToString & "', " & _
                        "[TSaleE] = '" & NewDDSet.Tables("ACC_A").Rows(k).Item("TSaleE").ToString & "', " & _
                        "[Discount] = " & NewDDSet.Tables("ACC_A").Rows(k).Item("Discount").ToString & ", " & _
                        "[Gift] = '" & CBool(NewDDSet.Tables("ACC_A").Rows(k).Item("Gift").ToString) & "', " & _
                        "[TPay] = '" & NewDDSet.Tables("ACC_A").Rows(k).Item("TPay").ToString & "', " & _
                        "[TPayE] = '" & NewDDSet.Tables("ACC_A").Rows(k).Item("TPayE").ToString & "', " & _
                        "[Day] = '" & NewDDSet.Tables("ACC_A").Rows(k).Item("Day").ToString & "', " & _
                        "[PayPer] = " & NewDDSet.Tables("ACC_A").Rows(k).Item("PayPer").ToString & ", " & _
                        "[SP] = '" & CBool(NewDDSet.Tables("ACC_A").Rows(k).Item("SP").ToString) & "', " & _
                        "[Tools] = '" & CBool(NewDDSet.Tables("ACC_A").Rows(k).Item("Tools").ToString) & "', " & _
                        "[Select] = '" & NewDDSet.Tables("ACC_A").Rows(k).Item("Select").ToString & "', " & _
                        "[UserName] = '" & NewDDSet.Tables("ACC_A").Rows(k).Item("UserName").ToString & "', " & _
                        "[LastDate] = '" & Format(CDate(NewDDSet.Tables("ACC_A").Rows(k).Item("LastDate").ToString), S_Date) & "'", _
                        " Where [Number] = " & T_NumRec)
                    Application.DoEvents()
                    Bar1.Value = k + 1
                Next
                NewDDSet.Clear()

                ToolText.Text = "جاري نسخ جدول الزبائن"

                gDAdapter = New SqlDataAdapter("SELECT * FROM ACC_B Order By [Number]", gConn1)
                gDAdapter.Fill(NewDDSet, "ACC_B")
                Bar1.Maximum = NewDDSet.Tables("ACC_B").Rows.Count

                For k = 0 To NewDDSet.Tables("ACC_B").Rows.Count - 1
                    T_NumRec = Add_Rec_Empty(19, "ACC_B")
                    Data_UpDate("ACC_B", "[Code] = '" & NewDDSet.Tables("ACC_B").Rows(k).Item("Code").ToString & "', " & _
                        "[Name] = '" & NewDDSet.Tables("ACC_B").Rows(k).Item("Name").ToString & "', " & _
                        "[CodeR] = '" & NewDDSet.Tables("ACC_B").Rows(k).Item("CodeR").ToString & "', " & _
                        "[NameR] = '" & NewDDSet.Tables("ACC_B").Rows(k).Item("NameR").ToString & "', " & _
                        "[Mos] = " & NewDDSet.Tables("ACC_B").Rows(k).Item("Mos").ToString & ", " & _
                        "[NoName] = '" & CBool(NewDDSet.Tables("ACC_B").Rows(k).Item("NoName").ToString) & "', " & _
                        "[SNoName] = '" & NewDDSet.Tables("ACC_B").Rows(k).Item("SNoName").ToString & "', " & _
                        "[SNoNameE] = '" & NewDDSet.Tables("ACC_B").Rows(k).Item("SNoNameE").ToString & "', " & _
                        "[SRased] = '" & NewDDSet.Tables("ACC_B").Rows(k).Item("SRased").ToString & "', " & _
                        "[SRasedE] = '" & NewDDSet.Tables("ACC_B").Rows(k).Item("SRasedE").ToString & "', " & _
                        "[FRased] = " & NewDDSet.Tables("ACC_B").Rows(k).Item("Rased").ToString & ", " & _
                        "[Money] = '" & NewDDSet.Tables("ACC_B").Rows(k).Item("Money").ToString & "', " & _
                        "[RMoney] = '" & NewDDSet.Tables("ACC_B").Rows(k).Item("RMoney").ToString & "', " & _
                        "[KindR] = '" & NewDDSet.Tables("ACC_B").Rows(k).Item("KindR").ToString & "', " & _
                        "[Note] = '" & NewDDSet.Tables("ACC_B").Rows(k).Item("Note").ToString & "', " & _
                        "[Nationality] = '" & NewDDSet.Tables("ACC_B").Rows(k).Item("Nationality").ToString & "', " & _
                        "[Phone1] = '" & NewDDSet.Tables("ACC_B").Rows(k).Item("Phone1").ToString & "', " & _
                        "[Phone2] = '" & NewDDSet.Tables("ACC_B").Rows(k).Item("Phone2").ToString & "', " & _
                        "[Phone3] = '" & NewDDSet.Tables("ACC_B").Rows(k).Item("Phone3").ToString & "', " & _
                        "[Fax] = '" & NewDDSet.Tables("ACC_B").Rows(k).Item("Fax").ToString & "', " & _
                        "[Identity] = '" & NewDDSet.Tables("ACC_B").Rows(k).Item("Identity").ToString & "', " & _
                        "[Addr1] = '" & NewDDSet.Tables("ACC_B").Rows(k).Item("Addr1").ToString & "', " & _
                        "[Addr2] = '" & NewDDSet.Tables("ACC_B").Rows(k).Item("Addr2").ToString & "', " & _
                        "[Addr3] = '" & NewDDSet.Tables("ACC_B").Rows(k).Item("Addr3").ToString & "', " & _
                        "[Addr4] = '" & NewDDSet.Tables("ACC_B").Rows(k).Item("Addr4").ToString & "', " & _
                        "[Addr5] = '" & NewDDSet.Tables("ACC_B").Rows(k).Item("Addr5").ToString & "', " & _
                        "[Addr6] = '" & NewDDSet.Tables("ACC_B").Rows(k).Item("Addr6").ToString & "', " & _
                        "[Allow] = " & NewDDSet.Tables("ACC_B").Rows(k).Item("Allow").ToString & ", " & _
                        "[SP] = '" & CBool(NewDDSet.Tables("ACC_B").Rows(k).Item("SP").ToString) & "', " & _
                        "[Select] = '" & NewDDSet.Tables("ACC_B").Rows(k).Item("Select").ToString & "', " & _
                        "[UserName] = '" & NewDDSet.Tables("ACC_B").Rows(k).Item("UserName").ToString & "', " & _
                        "[LastDate] = '" & Format(CDate(NewDDSet.Tables("ACC_B").Rows(k).Item("LastDate").ToString), S_Date) & "'", _
                        " Where [Number] = " & T_NumRec)
                    Application.DoEvents()
                    Bar1.Value = k + 1
                Next
                NewDDSet.Clear()

                ToolText.Text = "جاري نسخ جدول الأوراق المالية"

                gDAdapter = New SqlDataAdapter("SELECT * FROM ACC_K Where [SPay] <> 'مسدد' And [SPay] <> 'مرتجع' Order By [Number]", gConn1)
                gDAdapter.Fill(NewDDSet, "ACC_K")
                Bar1.Maximum = NewDDSet.Tables("ACC_K").Rows.Count

                For k = 0 To NewDDSet.Tables("ACC_K").Rows.Count - 1
                    T_NumRec = Add_Rec_Empty(3, "ACC_K")
                    MSolM = Round(Val(NewDDSet.Tables("ACC_K").Rows(k).Item("Amount").ToString) - Val(NewDDSet.Tables("ACC_K").Rows(k).Item("SolPay").ToString), Users_Digits)
                    Data_UpDate("ACC_K", "[Amount] = " & MSolM & ", " & _
                        "[NumB] = " & NewDDSet.Tables("ACC_K").Rows(k).Item("NumB").ToString & ", " & _
                        "[NumDoc] = '" & NewDDSet.Tables("ACC_K").Rows(k).Item("NumDoc").ToString & "', " & _
                        "[Type] = '" & NewDDSet.Tables("ACC_K").Rows(k).Item("Type").ToString & "', " & _
                        "[NoInv] = '" & NewDDSet.Tables("ACC_K").Rows(k).Item("NoInv").ToString & "', " & _
                        "[NoInvE] = '" & NewDDSet.Tables("ACC_K").Rows(k).Item("NoInvE").ToString & "', " & _
                        "[FDate] = '" & Format(CDate(NewDDSet.Tables("ACC_K").Rows(k).Item("FDate").ToString), S_Date) & "', " & _
                        "[TDate] = '" & Format(CDate(NewDDSet.Tables("ACC_K").Rows(k).Item("TDate").ToString), S_Date) & "', " & _
                        "[PDate] = '" & NewDDSet.Tables("ACC_K").Rows(k).Item("PDate").ToString & "', " & _
                        "[RDate] = '" & NewDDSet.Tables("ACC_K").Rows(k).Item("RDate").ToString & "', " & _
                        "[EnDate] = '" & NewDDSet.Tables("ACC_K").Rows(k).Item("EnDate").ToString & "', " & _
                        "[EmDate] = '" & NewDDSet.Tables("ACC_K").Rows(k).Item("EmDate").ToString & "', " & _
                        "[Part1] = '" & CBool(NewDDSet.Tables("ACC_K").Rows(k).Item("Part1").ToString) & "', " & _
                        "[Money] = '" & NewDDSet.Tables("ACC_K").Rows(k).Item("Money").ToString & "', " & _
                        "[RMoney] = '" & NewDDSet.Tables("ACC_K").Rows(k).Item("RMoney").ToString & "', " & _
                        "[SolM] = " & NewDDSet.Tables("ACC_K").Rows(k).Item("SolM").ToString & ", " & _
                        "[NumCode1] = " & NewDDSet.Tables("ACC_K").Rows(k).Item("NumCode1").ToString & ", " & _
                        "[Code1] = '" & NewDDSet.Tables("ACC_K").Rows(k).Item("Code1").ToString & "', " & _
                        "[Name1] = '" & NewDDSet.Tables("ACC_K").Rows(k).Item("Name1").ToString & "', " & _
                        "[NumCode2] = " & NewDDSet.Tables("ACC_K").Rows(k).Item("NumCode2").ToString & ", " & _
                        "[Code2] = '" & NewDDSet.Tables("ACC_K").Rows(k).Item("Code2").ToString & "', " & _
                        "[Name2] = '" & NewDDSet.Tables("ACC_K").Rows(k).Item("Name2").ToString & "', " & _
                        "[NumCode3] = " & NewDDSet.Tables("ACC_K").Rows(k).Item("NumCode3").ToString & ", " & _
                        "[Code3] = '" & NewDDSet.Tables("ACC_K").Rows(k).Item("Code3").ToString & "', " & _
                        "[Name3] = '" & NewDDSet.Tables("ACC_K").Rows(k).Item("Name3").ToString & "', " & _
                        "[NCustomer] = " & NewDDSet.Tables("ACC_K").Rows(k).Item("NCustomer").ToString & ", " & _
                        "[CCode] = '" & NewDDSet.Tables("ACC_K").Rows(k).Item("CCode").ToString & "', " & _
                        "[Customer] = '" & NewDDSet.Tables("ACC_K").Rows(k).Item("Customer").ToString & "', " & _
                        "[Note] = '" & NewDDSet.Tables("ACC_K").Rows(k).Item("Note").ToString & "', " & _
                        "[TypeInv] = " & NewDDSet.Tables("ACC_K").Rows(k).Item("TypeInv").ToString & ", " & _
                        "[Audit] = '" & CBool(NewDDSet.Tables("ACC_K").Rows(k).Item("Audit").ToString) & "', " & _
                        "[SP] = '" & CBool(NewDDSet.Tables("ACC_K").Rows(k).Item("SP").ToString) & "', " & _
                        "[Send] = '" & CBool(NewDDSet.Tables("ACC_K").Rows(k).Item("Send").ToString) & "', " & _
                        "[SSend] = '" & NewDDSet.Tables("ACC_K").Rows(k).Item("SSend").ToString & "', " & _
                        "[SSendE] = '" & NewDDSet.Tables("ACC_K").Rows(k).Item("SSendE").ToString & "', " & _
                        "[SPay] = '" & NewDDSet.Tables("ACC_K").Rows(k).Item("SPay").ToString & "', " & _
                        "[SPayE] = '" & NewDDSet.Tables("ACC_K").Rows(k).Item("SPayE").ToString & "', " & _
                        "[SAmount] = '" & NewDDSet.Tables("ACC_K").Rows(k).Item("SAmount").ToString & "', " & _
                        "[UserName] = '" & NewDDSet.Tables("ACC_K").Rows(k).Item("UserName").ToString & "', " & _
                        "[LastDate] = '" & Format(CDate(NewDDSet.Tables("ACC_K").Rows(k).Item("LastDate").ToString), S_Date) & "'", _
                        " Where [Number] = " & T_NumRec)
                    Application.DoEvents()
                    Bar1.Value = k + 1
                Next
                NewDDSet.Clear()

                ToolText.Text = "جاري نسخ جدول الإختصارات الخاصة"

                gDAdapter = New SqlDataAdapter("SELECT * FROM ACC_X Order By [Number]", gConn1)
                gDAdapter.Fill(NewDDSet, "ACC_X")
                Bar1.Maximum = NewDDSet.Tables("ACC_X").Rows.Count

                For k = 0 To NewDDSet.Tables("ACC_X").Rows.Count - 1
                    T_NumRec = Add_Rec_Empty(18, "ACC_X")
                    Data_UpDate("ACC_X", "[Note] = '" & NewDDSet.Tables("ACC_X").Rows(k).Item("Note").ToString & "', " & _
                        "[UserName] = '" & NewDDSet.Tables("ACC_X").Rows(k).Item("UserName").ToString & "', " & _
                        "[LastDate] = '" & Format(CDate(NewDDSet.Tables("ACC_X").Rows(k).Item("LastDate").ToString), S_Date) & "'", _
                        " Where [Number] = " & T_NumRec)
                    Application.DoEvents()
                    Bar1.Value = k + 1
                Next
                NewDDSet.Clear()

                ToolText.Text = "جاري نسخ جدول العملات"

                gDAdapter = New SqlDataAdapter("SELECT * FROM ACC_Y Order By [Number]", gConn1)
                gDAdapter.Fill(NewDDSet, "ACC_Y")
                Bar1.Maximum = NewDDSet.Tables("ACC_Y").Rows.Count

                For k = 0 To NewDDSet.Tables("ACC_Y").Rows.Count - 1
                    T_NumRec = Add_Rec_Empty(16, "ACC_Y")
                    Data_UpDate("ACC_Y", "[Money] = '" & NewDDSet.Tables("ACC_Y").Rows(k).Item("Money").ToString & "', " & _
                        "[RMoney] = '" & NewDDSet.Tables("ACC_Y").Rows(k).Item("RMoney").ToString & "', " & _
                        "[PMoney] = '" & NewDDSet.Tables("ACC_Y").Rows(k).Item("PMoney").ToString & "', " & _
                        "[SolM] = " & NewDDSet.Tables("ACC_Y").Rows(k).Item("SolM").ToString & ", " & _
                        "[SolN] = " & NewDDSet.Tables("ACC_Y").Rows(k).Item("SolN").ToString & ", " & _
                        "[SolO] = " & NewDDSet.Tables("ACC_Y").Rows(k).Item("SolO").ToString & ", " & _
                        "[UserName] = '" & NewDDSet.Tables("ACC_Y").Rows(k).Item("UserName").ToString & "', " & _
                        "[LastDate] = '" & Format(CDate(NewDDSet.Tables("ACC_Y").Rows(k).Item("LastDate").ToString), S_Date) & "'", _
                        " Where [Number] = " & T_NumRec)
                    Application.DoEvents()
                    Bar1.Value = k + 1
                Next
                NewDDSet.Clear()

                ToolText.Text = "جاري نسخ جدول الأرصدة الخاصة"

                gDAdapter = New SqlDataAdapter("SELECT * FROM ACC_Z Order By [Number]", gConn1)
                gDAdapter.Fill(NewDDSet, "ACC_Z")
                Bar1.Maximum = NewDDSet.Tables("ACC_Z").Rows.Count

                For k = 0 To NewDDSet.Tables("ACC_Z").Rows.Count - 1
                    T_NumRec = Add_Rec_Empty(9, "ACC_Z")
                    Data_UpDate("ACC_Z", "[Ras] = '" & NewDDSet.Tables("ACC_Z").Rows(k).Item("Ras").ToString & "', " & _
                        "[UserName] = '" & NewDDSet.Tables("ACC_Z").Rows(k).Item("UserName").ToString & "', " & _
                        "[LastDate] = '" & Format(CDate(NewDDSet.Tables("ACC_Z").Rows(k).Item("LastDate").ToString), S_Date) & "'", _
                        " Where [Number] = " & T_NumRec)
                    Application.DoEvents()
                    Bar1.Value = k + 1
                Next
                NewDDSet.Clear()

                ToolText.Text = "جاري نسخ جدول أذونات المستثمرين"

                gDAdapter = New SqlDataAdapter("SELECT * FROM [Users] Order By [Number]", gConn1)
                gDAdapter.Fill(NewDDSet, "Users")
                Bar1.Maximum = NewDDSet.Tables("Users").Rows.Count

                For k = 0 To NewDDSet.Tables("Users").Rows.Count - 1
                    T_NumRec = Add_Rec_Empty(2, "Users")
                    gStr = ""
                    For j = 1 To 168
                        gStr = gStr & "[" & Trim(Str(j)) & "] = '" & NewDDSet.Tables("Users").Rows(k).Item(Trim(Str(j))).ToString & "', "
                    Next
                    Data_UpDate("Users", "[UserName] = '" & NewDDSet.Tables("Users").Rows(k).Item("UserName").ToString & "', " & _
                        "[PassWord] = '" & NewDDSet.Tables("Users").Rows(k).Item("PassWord").ToString & "', " & _
                        "[Code] = '" & NewDDSet.Tables("Users").Rows(k).Item("Code").ToString & "', " & _
                        gStr & "[169] = '" & NewDDSet.Tables("Users").Rows(k).Item("169").ToString & "'", _
                        " Where [Number] = " & T_NumRec)

                    gDAdapter = New SqlDataAdapter("SELECT * FROM Constants Where [Number] = " & NewDDSet.Tables("Users").Rows(k).Item("Number").ToString, gConn1)
                    gDAdapter.Fill(NewDDSet, "Constants")

                    T_NumRec = Add_Rec_Empty(4, "Constants")

                    gStr = ""
                    For j = 0 To 39
                        gStr = gStr & "[Check" & Trim(Str(j)) & "] = '" & NewDDSet.Tables("Constants").Rows(0).Item("Check" & Trim(Str(j))).ToString & "', "
                    Next
                    Data_UpDate("Constants", gStr & "[Stock] = '" & NewDDSet.Tables("Constants").Rows(0).Item("Stock").ToString & "', " & _
                        "[Group] = '" & NewDDSet.Tables("Constants").Rows(0).Item("Group").ToString & "', " & _
                        "[Kind] = '" & NewDDSet.Tables("Constants").Rows(0).Item("Kind").ToString & "', " & _
                        "[Money] = '" & NewDDSet.Tables("Constants").Rows(0).Item("Money").ToString & "', " & _
                        "[SalePrice] = '" & NewDDSet.Tables("Constants").Rows(0).Item("SalePrice").ToString & "', " & _
                        "[SalePriceE] = '" & NewDDSet.Tables("Constants").Rows(0).Item("SalePriceE").ToString & "', " & _
                        "[PurPrice] = '" & NewDDSet.Tables("Constants").Rows(0).Item("PurPrice").ToString & "', " & _
                        "[PurPriceE] = '" & NewDDSet.Tables("Constants").Rows(0).Item("PurPriceE").ToString & "', " & _
                        "[Code1] = '" & NewDDSet.Tables("Constants").Rows(0).Item("Code1").ToString & "', " & _
                        "[Name1] = '" & NewDDSet.Tables("Constants").Rows(0).Item("Name1").ToString & "', " & _
                        "[Code2] = '" & NewDDSet.Tables("Constants").Rows(0).Item("Code2").ToString & "', " & _
                        "[Name2] = '" & NewDDSet.Tables("Constants").Rows(0).Item("Name2").ToString & "', " & _
                        "[Code3] = '" & NewDDSet.Tables("Constants").Rows(0).Item("Code3").ToString & "', " & _
                        "[Name3] = '" & NewDDSet.Tables("Constants").Rows(0).Item("Name3").ToString & "', " & _
                        "[Code4] = '" & NewDDSet.Tables("Constants").Rows(0).Item("Code4").ToString & "', " & _
                        "[Name4] = '" & NewDDSet.Tables("Constants").Rows(0).Item("Name4").ToString & "', " & _
                        "[Code5] = '" & NewDDSet.Tables("Constants").Rows(0).Item("Code5").ToString & "', " & _
                        "[Name5] = '" & NewDDSet.Tables("Constants").Rows(0).Item("Name5").ToString & "', " & _
                        "[Code6] = '" & NewDDSet.Tables("Constants").Rows(0).Item("Code6").ToString & "', " & _
                        "[Name6] = '" & NewDDSet.Tables("Constants").Rows(0).Item("Name6").ToString & "', " & _
                        "[Code7] = '" & NewDDSet.Tables("Constants").Rows(0).Item("Code7").ToString & "', " & _
                        "[Name7] = '" & NewDDSet.Tables("Constants").Rows(0).Item("Name7").ToString & "', " & _
                        "[Code8] = '" & NewDDSet.Tables("Constants").Rows(0).Item("Code8").ToString & "', " & _
                        "[Name8] = '" & NewDDSet.Tables("Constants").Rows(0).Item("Name8").ToString & "', " & _
                        "[Code9] = '" & NewDDSet.Tables("Constants").Rows(0).Item("Code9").ToString & "', " & _
                        "[Name9] = '" & NewDDSet.Tables("Constants").Rows(0).Item("Name9").ToString & "', " & _
                        "[Code10] = '" & NewDDSet.Tables("Constants").Rows(0).Item("Code10").ToString & "', " & _
                        "[Name10] = '" & NewDDSet.Tables("Constants").Rows(0).Item("Name10").ToString & "', " & _
                        "[Code11] = '" & NewDDSet.Tables("Constants").Rows(0).Item("Code11").ToString & "', " & _
                        "[Name11] = '" & NewDDSet.Tables("Constants").Rows(0).Item("Name11").ToString & "', " & _
                        "[Code12] = '" & NewDDSet.Tables("Constants").Rows(0).Item("Code12").ToString & "', " & _
                        "[Name12] = '" & NewDDSet.Tables("Constants").Rows(0).Item("Name12").ToString & "', " & _
                        "[Code13] = '" & NewDDSet.Tables("Constants").Rows(0).Item("Code13").ToString & "', " & _
                        "[Name13] = '" & NewDDSet.Tables("Constants").Rows(0).Item("Name13").ToString & "', " & _
                        "[Code14] = '" & NewDDSet.Tables("Constants").Rows(0).Item("Code14").ToString & "', " & _
                        "[Name14] = '" & NewDDSet.Tables("Constants").Rows(0).Item("Name14").ToString & "', " & _
                        "[Title1] = '" & NewDDSet.Tables("Constants").Rows(0).Item("Title1").ToString & "', " & _
                        "[Title2] = '" & NewDDSet.Tables("Constants").Rows(0).Item("Title2").ToString & "', " & _
                        "[Title3] = '" & NewDDSet.Tables("Constants").Rows(0).Item("Title3").ToString & "', " & _
                        "[UserName] = '" & NewDDSet.Tables("Constants").Rows(0).Item("UserName").ToString & "'", _
                        " Where [Number] = " & T_NumRec)

                    gDAdapter = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & NewDDSet.Tables("Constants").Rows(0).Item("Code1").ToString & "'", GSQLConnection)
                    gDAdapter.Fill(gDDSet, "ACC_A")
                    If gDDSet.Tables("ACC_A").Rows.Count > 0 Then
                        Data_UpDate("Constants", "[NumCode1] = " & gDDSet.Tables("ACC_A").Rows(0).Item("Number").ToString, _
                            " Where [Number] = " & T_NumRec)
                    End If
                    gDDSet.Clear()
                    gDAdapter = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & NewDDSet.Tables("Constants").Rows(0).Item("Code2").ToString & "'", GSQLConnection)
                    gDAdapter.Fill(gDDSet, "ACC_A")
                    If gDDSet.Tables("ACC_A").Rows.Count > 0 Then
                        Data_UpDate("Constants", "[NumCode2] = " & gDDSet.Tables("ACC_A").Rows(0).Item("Number").ToString, _
                            " Where [Number] = " & T_NumRec)
                    End If
                    gDDSet.Clear()
                    gDAdapter = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & NewDDSet.Tables("Constants").Rows(0).Item("Code3").ToString & "'", GSQLConnection)
                    gDAdapter.Fill(gDDSet, "ACC_A")
                    If gDDSet.Tables("ACC_A").Rows.Count > 0 Then
                        Data_UpDate("Constants", "[NumCode3] = " & gDDSet.Tables("ACC_A").Rows(0).Item("Number").ToString, _
                            " Where [Number] = " & T_NumRec)
                    End If
                    gDDSet.Clear()
                    gDAdapter = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & NewDDSet.Tables("Constants").Rows(0).Item("Code4").ToString & "'", GSQLConnection)
                    gDAdapter.Fill(gDDSet, "ACC_A")
                    If gDDSet.Tables("ACC_A").Rows.Count > 0 Then
                        Data_UpDate("Constants", "[NumCode4] = " & gDDSet.Tables("ACC_A").Rows(0).Item("Number").ToString, _
                            " Where [Number] = " & T_NumRec)
                    End If
                    gDDSet.Clear()
                    gDAdapter = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & NewDDSet.Tables("Constants").Rows(0).Item("Code5").ToString & "'", GSQLConnection)
                    gDAdapter.Fill(gDDSet, "ACC_A")
                    If gDDSet.Tables("ACC_A").Rows.Count > 0 Then
                        Data_UpDate("Constants", "[NumCode5] = " & gDDSet.Tables("ACC_A").Rows(0).Item("Number").ToString, _
                            " Where [Number] = " & T_NumRec)
                    End If
                    gDDSet.Clear()
                    gDAdapter = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & NewDDSet.Tables("Constants").Rows(0).Item("Code6").ToString & "'", GSQLConnection)
                    gDAdapter.Fill(gDDSet, "ACC_A")
                    If gDDSet.Tables("ACC_A").Rows.Count > 0 Then
                        Data_UpDate("Constants", "[NumCode6] = " & gDDSet.Tables("ACC_A").Rows(0).Item("Number").ToString, _
                            " Where [Number] = " & T_NumRec)
                    End If
                    gDDSet.Clear()
                    gDAdapter = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & NewDDSet.Tables("Constants").Rows(0).Item("Code7").ToString & "'", GSQLConnection)
                    gDAdapter.Fill(gDDSet, "ACC_A")
                    If gDDSet.Tables("ACC_A").Rows.Count > 0 Then
                        Data_UpDate("Constants", "[NumCode7] = " & gDDSet.Tables("ACC_A").Rows(0).Item("Number").ToString, _
                            " Where [Number] = " & T_NumRec)
                    End If
                    gDDSet.Clear()
                    gDAdapter = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & NewDDSet.Tables("Constants").Rows(0).Item("Code8").ToString & "'", GSQLConnection)
                    gDAdapter.Fill(gDDSet, "ACC_A")
                    If gDDSet.Tables("ACC_A").Rows.Count > 0 Then
                        Data_UpDate("Constants", "[NumCode8] = " & gDDSet.Tables("ACC_A").Rows(0).Item("Number").ToString, _
                            " Where [Number] = " & T_NumRec)
                    End If
                    gDDSet.Clear()
                    gDAdapter = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & NewDDSet.Tables("Constants").Rows(0).Item("Code9").ToString & "'", GSQLConnection)
                    gDAdapter.Fill(gDDSet, "ACC_A")
                    If gDDSet.Tables("ACC_A").Rows.Count > 0 Then
                        Data_UpDate("Constants", "[NumCode9] = " & gDDSet.Tables("ACC_A").Rows(0).Item("Number").ToString, _
                            " Where [Number] = " & T_NumRec)
                    End If
                    gDDSet.Clear()
                    gDAdapter = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & NewDDSet.Tables("Constants").Rows(0).Item("Code10").ToString & "'", GSQLConnection)
                    gDAdapter.Fill(gDDSet, "ACC_A")
                    If gDDSet.Tables("ACC_A").Rows.Count > 0 Then
                        Data_UpDate("Constants", "[NumCode10] = " & gDDSet.Tables("ACC_A").Rows(0).Item("Number").ToString, _
                            " Where [Number] = " & T_NumRec)
                    End If
                    gDDSet.Clear()
                    gDAdapter = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & NewDDSet.Tables("Constants").Rows(0).Item("Code11").ToString & "'", GSQLConnection)
                    gDAdapter.Fill(gDDSet, "ACC_A")
                    If gDDSet.Tables("ACC_A").Rows.Count > 0 Then
                        Data_UpDate("Constants", "[NumCode11] = " & gDDSet.Tables("ACC_A").Rows(0).Item("Number").ToString, _
                            " Where [Number] = " & T_NumRec)
                    End If
                    gDDSet.Clear()
                    gDAdapter = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & NewDDSet.Tables("Constants").Rows(0).Item("Code12").ToString & "'", GSQLConnection)
                    gDAdapter.Fill(gDDSet, "ACC_A")
                    If gDDSet.Tables("ACC_A").Rows.Count > 0 Then
                        Data_UpDate("Constants", "[NumCode12] = " & gDDSet.Tables("ACC_A").Rows(0).Item("Number").ToString, _
                            " Where [Number] = " & T_NumRec)
                    End If
                    gDDSet.Clear()
                    gDAdapter = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & NewDDSet.Tables("Constants").Rows(0).Item("Code13").ToString & "'", GSQLConnection)
                    gDAdapter.Fill(gDDSet, "ACC_A")
                    If gDDSet.Tables("ACC_A").Rows.Count > 0 Then
                        Data_UpDate("Constants", "[NumCode13] = " & gDDSet.Tables("ACC_A").Rows(0).Item("Number").ToString, _
                            " Where [Number] = " & T_NumRec)
                    End If
                    gDDSet.Clear()
                    gDAdapter = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & NewDDSet.Tables("Constants").Rows(0).Item("Code14").ToString & "'", GSQLConnection)
                    gDAdapter.Fill(gDDSet, "ACC_A")
                    If gDDSet.Tables("ACC_A").Rows.Count > 0 Then
                        Data_UpDate("Constants", "[NumCode14] = " & gDDSet.Tables("ACC_A").Rows(0).Item("Number").ToString, _
                            " Where [Number] = " & T_NumRec)
                    End If
                    gDDSet.Clear()
                    NewDDSet.Tables("Constants").Clear()

                    Application.DoEvents()
                    Bar1.Value = k + 1
                Next
                NewDDSet.Clear()

                ToolText.Text = "جاري نسخ جدول القوائم"

                gDAdapter = New SqlDataAdapter("SELECT * FROM [List]", gConn1)
                gDAdapter.Fill(NewDDSet, "List")
                Bar1.Maximum = NewDDSet.Tables("List").Rows.Count
                For k = 0 To NewDDSet.Tables("List").Rows.Count - 1
                    Data_Insert("List", _
                        "[Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type]", _
                        NewDDSet.Tables("List").Rows(k).Item("Table_Number").ToString & ", " & _
                        NewDDSet.Tables("List").Rows(k).Item("Serial_Number").ToString & ", '" & _
                        NewDDSet.Tables("List").Rows(k).Item("Field_Name").ToString & "', '" & _
                        NewDDSet.Tables("List").Rows(k).Item("Field_Caption1").ToString & "', '" & _
                        NewDDSet.Tables("List").Rows(k).Item("Field_Caption2").ToString & "', " & _
                        NewDDSet.Tables("List").Rows(k).Item("Field_Width").ToString & ", '" & _
                        NewDDSet.Tables("List").Rows(k).Item("Def_Field_Caption2").ToString & "', " & _
                        NewDDSet.Tables("List").Rows(k).Item("Def_Field_Width").ToString & ", '" & _
                        NewDDSet.Tables("List").Rows(k).Item("Field_Type").ToString & "'")
                    Application.DoEvents()
                    Bar1.Value = k + 1
                Next

                gDAdapter = New SqlDataAdapter("SELECT * FROM [Panel]", gConn1)
                gDAdapter.Fill(NewDDSet, "Panel")
                Bar1.Maximum = NewDDSet.Tables("Panel").Rows.Count
                For k = 0 To NewDDSet.Tables("Panel").Rows.Count - 1
                    Data_Insert("Panel", _
                        "[Desc], [Type], [Alert], [SAlert], [Date]", _
                        "'" & NewDDSet.Tables("Panel").Rows(k).Item("Desc").ToString & "', '" & _
                        NewDDSet.Tables("Panel").Rows(k).Item("Type").ToString & "', " & _
                        NewDDSet.Tables("Panel").Rows(k).Item("Alert").ToString & ", '" & _
                        NewDDSet.Tables("Panel").Rows(k).Item("SAlert").ToString & "', '" & _
                        Format(CDate(NewDDSet.Tables("Panel").Rows(k).Item("Date").ToString), S_Date) & "'")
                    Application.DoEvents()
                    Bar1.Value = k + 1
                Next
                NewDDSet.Clear()

                ToolText.Text = "جاري نسخ جدول دليل الهاتف"

                gDAdapter = New SqlDataAdapter("SELECT * FROM Phones", gConn1)
                gDAdapter.Fill(NewDDSet, "Phones")
                Bar1.Maximum = NewDDSet.Tables("Phones").Rows.Count

                For k = 0 To NewDDSet.Tables("Phones").Rows.Count - 1
                    Data_Insert("Phones", _
                        "[Code], [FirstName], [LastName], [Father], [Mother], [Palce], [Birthday], [DateBegin], [DateEnd], [Nationality], [Phone1], " & _
                        "[Phone2], [Phone3], [Fax], [EMail], [Web], [Addr1], [Addr2], [Addr3], [Addr4], [Addr5], [Addr6], [Job], [Mark], " & _
                        "[ByName], [Note], [UserName], [LastDate]", _
                        "'" & NewDDSet.Tables("Phones").Rows(k).Item("Code").ToString & "', '" & _
                        NewDDSet.Tables("Phones").Rows(k).Item("FirstName").ToString & "', '" & _
                        NewDDSet.Tables("Phones").Rows(k).Item("LastName").ToString & "', '" & _
                        NewDDSet.Tables("Phones").Rows(k).Item("Father").ToString & "', '" & _
                        NewDDSet.Tables("Phones").Rows(k).Item("Mother").ToString & "', '" & _
                        NewDDSet.Tables("Phones").Rows(k).Item("Palce").ToString & "', '" & _
                        NewDDSet.Tables("Phones").Rows(k).Item("Birthday").ToString & "', '" & _
                        NewDDSet.Tables("Phones").Rows(k).Item("DateBegin").ToString & "', '" & _
                        NewDDSet.Tables("Phones").Rows(k).Item("DateEnd").ToString & "', '" & _
                        NewDDSet.Tables("Phones").Rows(k).Item("Nationality").ToString & "', '" & _
                        NewDDSet.Tables("Phones").Rows(k).Item("Phone1").ToString & "', '" & _
                        NewDDSet.Tables("Phones").Rows(k).Item("Phone2").ToString & "', '" & _
                        NewDDSet.Tables("Phones").Rows(k).Item("Phone3").ToString & "', '" & _
                        NewDDSet.Tables("Phones").Rows(k).Item("Fax").ToString & "', '" & _
                        NewDDSet.Tables("Phones").Rows(k).Item("EMail").ToString & "', '" & _
                        NewDDSet.Tables("Phones").Rows(k).Item("Web").ToString & "', '" & _
                        NewDDSet.Tables("Phones").Rows(k).Item("Addr1").ToString & "', '" & _
                        NewDDSet.Tables("Phones").Rows(k).Item("Addr2").ToString & "', '" & _
                        NewDDSet.Tables("Phones").Rows(k).Item("Addr3").ToString & "', '" & _
                        NewDDSet.Tables("Phones").Rows(k).Item("Addr4").ToString & "', '" & _
                        NewDDSet.Tables("Phones").Rows(k).Item("Addr5").ToString & "', '" & _
                        NewDDSet.Tables("Phones").Rows(k).Item("Addr6").ToString & "', '" & _
                        NewDDSet.Tables("Phones").Rows(k).Item("Job").ToString & "', '" & _
                        NewDDSet.Tables("Phones").Rows(k).Item("Mark").ToString & "', '" & _
                        NewDDSet.Tables("Phones").Rows(k).Item("ByName").ToString & "', '" & _
                        NewDDSet.Tables("Phones").Rows(k).Item("Note").ToString & "', '" & _
                        NewDDSet.Tables("Phones").Rows(k).Item("UserName").ToString & "', '" & _
                        Format(CDate(NewDDSet.Tables("Phones").Rows(k).Item("LastDate").ToString), S_Date) & "'")
                    Application.DoEvents()
                    Bar1.Value = k + 1
                Next
                NewDDSet.Clear()

                ToolText.Text = "جاري نسخ جدول المستودعات"

                gDAdapter = New SqlDataAdapter("SELECT * FROM Stock_V Order By [Number]", gConn1)
                gDAdapter.Fill(NewDDSet, "Stock_V")
                Bar1.Maximum = NewDDSet.Tables("Stock_V").Rows.Count

                For k = 0 To NewDDSet.Tables("Stock_V").Rows.Count - 1
                    T_NumRec = Add_Rec_Empty(17, "Stock_V")
                    Data_UpDate("Stock_V", "[Code] = '" & NewDDSet.Tables("Stock_V").Rows(k).Item("Code").ToString & "', " & _
                        "[Name] = '" & NewDDSet.Tables("Stock_V").Rows(k).Item("Name").ToString & "', " & _
                        "[Note] = '" & NewDDSet.Tables("Stock_V").Rows(k).Item("Note").ToString & "', " & _
                        "[UserName] = '" & NewDDSet.Tables("Stock_V").Rows(k).Item("UserName").ToString & "', " & _
                        "[LastDate] = '" & Format(CDate(NewDDSet.Tables("Stock_V").Rows(k).Item("LastDate").ToString), S_Date) & "'", _
                        " Where [Number] = " & T_NumRec)
                    Application.DoEvents()
                    Bar1.Value = k + 1
                Next
                NewDDSet.Clear()

                ToolText.Text = "جاري نسخ جدول المجموعات"

                gDAdapter = New SqlDataAdapter("SELECT * FROM Stock_W Order By [Number]", gConn1)
                gDAdapter.Fill(NewDDSet, "Stock_W")
                Bar1.Maximum = NewDDSet.Tables("Stock_W").Rows.Count

                For k = 0 To NewDDSet.Tables("Stock_W").Rows.Count - 1
                    T_NumRec = Add_Rec_Empty(17, "Stock_W")
                    Data_UpDate("Stock_W", "[Code] = '" & NewDDSet.Tables("Stock_W").Rows(k).Item("Code").ToString & "', " & _
                        "[Name] = '" & NewDDSet.Tables("Stock_W").Rows(k).Item("Name").ToString & "', " & _
                        "[Note] = '" & NewDDSet.Tables("Stock_W").Rows(k).Item("Note").ToString & "', " & _
                        "[UserName] = '" & NewDDSet.Tables("Stock_W").Rows(k).Item("UserName").ToString & "', " & _
                        "[LastDate] = '" & Format(CDate(NewDDSet.Tables("Stock_W").Rows(k).Item("LastDate").ToString), S_Date) & "'", _
                        " Where [Number] = " & T_NumRec)
                    Application.DoEvents()
                    Bar1.Value = k + 1
                Next
                NewDDSet.Clear()

                ToolText.Text = "جاري نسخ جداول المواد"

                gDAdapter = New SqlDataAdapter("SELECT * FROM Stock_A Order By [Number]", gConn1)
                gDAdapter.Fill(NewDDSet, "Stock_A")
                Bar1.Maximum = NewDDSet.Tables("Stock_A").Rows.Count
                For k = 0 To NewDDSet.Tables("Stock_A").Rows.Count - 1
                    gDAdapter = New SqlDataAdapter("SELECT * FROM Stock_W Where [Code] = '" & NewDDSet.Tables("Stock_A").Rows(k).Item("GCode").ToString & "'", _
                        GSQLConnection)
                    gDAdapter.Fill(gDDSet, "Stock_W")
                    If gDDSet.Tables("Stock_W").Rows.Count > 0 Then
                        tNumInv = gDDSet.Tables("Stock_W").Rows(0).Item("Number").ToString
                    Else
                        tNumInv = 0
                    End If
                    gDDSet.Clear()
                    T_NumRec = Add_Rec_Empty(1, "Stock_A")
                    Data_UpDate("Stock_A", _
                        "[GNum] = " & tNumInv & ", " & _
                        "[Code] = '" & NewDDSet.Tables("Stock_A").Rows(k).Item("Code").ToString & "', " & _
                        "[NameA] = '" & NewDDSet.Tables("Stock_A").Rows(k).Item("NameA").ToString & "', " & _
                        "[NameE] = '" & NewDDSet.Tables("Stock_A").Rows(k).Item("NameE").ToString & "', " & _
                        "[NoPec] = '" & NewDDSet.Tables("Stock_A").Rows(k).Item("NoPec").ToString & "', " & _
                        "[NoPecE] = '" & NewDDSet.Tables("Stock_A").Rows(k).Item("NoPecE").ToString & "', " & _
                        "[Gather] = '" & CBool(NewDDSet.Tables("Stock_A").Rows(k).Item("Gather").ToString) & "', " & _
                        "[FileName] = '" & NewDDSet.Tables("Stock_A").Rows(k).Item("FileName").ToString & "', " & _
                        "[GCode] = '" & NewDDSet.Tables("Stock_A").Rows(k).Item("GCode").ToString & "', " & _
                        "[Group] = '" & NewDDSet.Tables("Stock_A").Rows(k).Item("Group").ToString & "', " & _
                        "[Quality] = '" & NewDDSet.Tables("Stock_A").Rows(k).Item("Quality").ToString & "', " & _
                        "[Mensure] = '" & NewDDSet.Tables("Stock_A").Rows(k).Item("Mensure").ToString & "', " & _
                        "[Source] = '" & NewDDSet.Tables("Stock_A").Rows(k).Item("Source").ToString & "', " & _
                        "[Place] = '" & NewDDSet.Tables("Stock_A").Rows(k).Item("Place").ToString & "', " & _
                        "[Maker] = '" & NewDDSet.Tables("Stock_A").Rows(k).Item("Maker").ToString & "', " & _
                        "[Color] = '" & NewDDSet.Tables("Stock_A").Rows(k).Item("Color").ToString & "', " & _
                        "[Origin] = '" & NewDDSet.Tables("Stock_A").Rows(k).Item("Origin").ToString & "', " & _
                        "[Style] = '" & NewDDSet.Tables("Stock_A").Rows(k).Item("Style").ToString & "', " & _
                        "[Type1] = '" & NewDDSet.Tables("Stock_A").Rows(k).Item("Type1").ToString & "', " & _
                        "[Type2] = '" & NewDDSet.Tables("Stock_A").Rows(k).Item("Type2").ToString & "', " & _
                        "[Serial1] = '" & NewDDSet.Tables("Stock_A").Rows(k).Item("Serial1").ToString & "', " & _
                        "[Serial2] = '" & NewDDSet.Tables("Stock_A").Rows(k).Item("Serial2").ToString & "', " & _
                        "[NumType] = " & NewDDSet.Tables("Stock_A").Rows(k).Item("NumType").ToString & ", " & _
                        "[DefType] = '" & CBool(NewDDSet.Tables("Stock_A").Rows(k).Item("DefType").ToString) & "', " & _
                        "[NumLow] = " & NewDDSet.Tables("Stock_A").Rows(k).Item("NumLow").ToString & ", " & _
                        "[NumHigh] = " & NewDDSet.Tables("Stock_A").Rows(k).Item("NumHigh").ToString & ", " & _
                        "[NH] = " & NewDDSet.Tables("Stock_A").Rows(k).Item("NH").ToString & ", " & _
                        "[VAT] = " & NewDDSet.Tables("Stock_A").Rows(k).Item("VAT").ToString & ", " & _
                        "[Gift] = " & NewDDSet.Tables("Stock_A").Rows(k).Item("Gift").ToString & ", " & _
                        "[NumG] = " & NewDDSet.Tables("Stock_A").Rows(k).Item("NumG").ToString & ", " & _
                        "[CodeG] = '" & NewDDSet.Tables("Stock_A").Rows(k).Item("CodeG").ToString & "', " & _
                        "[TypeG1] = '" & NewDDSet.Tables("Stock_A").Rows(k).Item("TypeG1").ToString & "', " & _
                        "[NumT] = " & NewDDSet.Tables("Stock_A").Rows(k).Item("NumT").ToString & ", " & _
                        "[TypeG2] = '" & NewDDSet.Tables("Stock_A").Rows(k).Item("TypeG2").ToString & "', " & _
                        "[Money] = '" & NewDDSet.Tables("Stock_A").Rows(k).Item("Money").ToString & "', " & _
                        "[RMoney] = '" & NewDDSet.Tables("Stock_A").Rows(k).Item("RMoney").ToString & "', " & _
                        "[NoTK] = '" & NewDDSet.Tables("Stock_A").Rows(k).Item("NoTK").ToString & "', " & _
                        "[NoTKE] = '" & NewDDSet.Tables("Stock_A").Rows(k).Item("NoTKE").ToString & "', " & _
                        "[Pur01] = " & NewDDSet.Tables("Stock_A").Rows(k).Item("Pur01").ToString & ", " & _
                        "[Pur02] = " & NewDDSet.Tables("Stock_A").Rows(k).Item("Pur02").ToString & ", " & _
                        "[Pur03] = " & NewDDSet.Tables("Stock_A").Rows(k).Item("Pur03").ToString & ", " & _
                        "[Pur04] = " & NewDDSet.Tables("Stock_A").Rows(k).Item("Pur04").ToString & ", " & _
                        "[Pur05] = " & NewDDSet.Tables("Stock_A").Rows(k).Item("Pur05").ToString & ", " & _
                        "[Pur06] = " & NewDDSet.Tables("Stock_A").Rows(k).Item("Pur06").ToString & ", " & _
                        "[Pur11] = " & NewDDSet.Tables("Stock_A").Rows(k).Item("Pur11").ToString & ", " & _
                        "[Pur12] = " & NewDDSet.Tables("Stock_A").Rows(k).Item("Pur12").ToString & ", " & _
                        "[Pur13] = " & NewDDSet.Tables("Stock_A").Rows(k).Item("Pur13").ToString & ", " & _
                        "[Pur14] = " & NewDDSet.Tables("Stock_A").Rows(k).Item("Pur14").ToString & ", " & _
                        "[Pur15] = " & NewDDSet.Tables("Stock_A").Rows(k).Item("Pur15").ToString & ", " & _
                        "[Pur16] = " & NewDDSet.Tables("Stock_A").Rows(k).Item("Pur16").ToString & ", " & _
                        "[PurF11] = " & NewDDSet.Tables("Stock_A").Rows(k).Item("PurF11").ToString & ", " & _
                        "[PurF12] = " & NewDDSet.Tables("Stock_A").Rows(k).Item("PurF12").ToString & ", " & _
                        "[PurF21] = " & NewDDSet.Tables("Stock_A").Rows(k).Item("PurF21").ToString & ", " & _
                        "[PurF22] = " & NewDDSet.Tables("Stock_A").Rows(k).Item("PurF22").ToString & ", " & _
                        "[Sale01] = " & NewDDSet.Tables("Stock_A").Rows(k).Item("Sale01").ToString & ", " & _
                        "[Sale02] = " & NewDDSet.Tables("Stock_A").Rows(k).Item("Sale02").ToString & ", " & _
                        "[Sale03] = " & NewDDSet.Tables("Stock_A").Rows(k).Item("Sale03").ToString & ", " & _
                        "[Sale04] = " & NewDDSet.Tables("Stock_A").Rows(k).Item("Sale04").ToString & ", " & _
                        "[Sale05] = " & NewDDSet.Tables("Stock_A").Rows(k).Item("Sale05").ToString & ", " & _
                        "[Sale06] = " & NewDDSet.Tables("Stock_A").Rows(k).Item("Sale06").ToString & ", " & _
                        "[Sale11] = " & NewDDSet.Tables("Stock_A").Rows(k).Item("Sale11").ToString & ", " & _
                        "[Sale12] = " & NewDDSet.Tables("Stock_A").Rows(k).Item("Sale12").ToString & ", " & _
                        "[Sale13] = " & NewDDSet.Tables("Stock_A").Rows(k).Item("Sale13").ToString & ", " & _
                        "[Sale14] = " & NewDDSet.Tables("Stock_A").Rows(k).Item("Sale14").ToString & ", " & _
                        "[Sale15] = " & NewDDSet.Tables("Stock_A").Rows(k).Item("Sale15").ToString & ", " & _
                        "[Sale16] = " & NewDDSet.Tables("Stock_A").Rows(k).Item("Sale16").ToString & ", " & _
                        "[LSale1] = " & NewDDSet.Tables("Stock_A").Rows(k).Item("LSale1").ToString & ", " & _
                        "[OSale1] = " & NewDDSet.Tables("Stock_A").Rows(k).Item("OSale1").ToString & ", " & _
                        "[WSale1] = " & NewDDSet.Tables("Stock_A").Rows(k).Item("WSale1").ToString & ", " & _
                        "[ASale1] = " & NewDDSet.Tables("Stock_A").Rows(k).Item("ASale1").ToString & ", " & _
                        "[LSale2] = " & NewDDSet.Tables("Stock_A").Rows(k).Item("LSale2").ToString & ", " & _
                        "[OSale2] = " & NewDDSet.Tables("Stock_A").Rows(k).Item("OSale2").ToString & ", " & _
                        "[WSale2] = " & NewDDSet.Tables("Stock_A").Rows(k).Item("WSale2").ToString & ", " & _
                        "[ASale2] = " & NewDDSet.Tables("Stock_A").Rows(k).Item("ASale2").ToString & ", " & _
                        "[Note] = '" & NewDDSet.Tables("Stock_A").Rows(k).Item("Note").ToString & "', " & _
                        "[SP] = '" & CBool(NewDDSet.Tables("Stock_A").Rows(k).Item("SP").ToString) & "', " & _
                        "[Select] = '" & NewDDSet.Tables("Stock_A").Rows(k).Item("Select").ToString & "', " & _
                        "[UserName] = '" & NewDDSet.Tables("Stock_A").Rows(k).Item("UserName").ToString & "', " & _
                        "[LastDate] = '" & Format(CDate(NewDDSet.Tables("Stock_A").Rows(k).Item("LastDate").ToString), S_Date) & "'", _
                        " Where [Number] = " & T_NumRec)

                    gDAdapter = New SqlDataAdapter("SELECT * FROM Stock_C Where [Number] = " & NewDDSet.Tables("Stock_A").Rows(k).Item("Number").ToString, gConn1)
                    gDAdapter.Fill(NewDDSet, "Stock_C")

                    For h1 = 0 To NewDDSet.Tables("Stock_C").Rows.Count - 1
                        Data_Insert("Stock_C", _
                            "[Number], [NumCode], [Code], [Name], [Mensure], [Color], [Type], [Qty], [TPrice], [UPrice], [Total]", _
                            T_NumRec & ", " & _
                            NewDDSet.Tables("Stock_C").Rows(h1).Item("NumCode").ToString & ", '" & _
                            NewDDSet.Tables("Stock_C").Rows(h1).Item("Code").ToString & "', '" & _
                            NewDDSet.Tables("Stock_C").Rows(h1).Item("Name").ToString & "', '" & _
                            NewDDSet.Tables("Stock_C").Rows(h1).Item("Mensure").ToString & "', '" & _
                            NewDDSet.Tables("Stock_C").Rows(h1).Item("Color").ToString & "', '" & _
                            NewDDSet.Tables("Stock_C").Rows(h1).Item("Type").ToString & "', " & _
                            NewDDSet.Tables("Stock_C").Rows(h1).Item("Qty").ToString & ", '" & _
                            NewDDSet.Tables("Stock_C").Rows(h1).Item("TPrice").ToString & "', " & _
                            NewDDSet.Tables("Stock_C").Rows(h1).Item("UPrice").ToString & ", " & _
                            NewDDSet.Tables("Stock_C").Rows(h1).Item("Total").ToString)
                    Next
                    NewDDSet.Tables("Stock_C").Clear()

                    Application.DoEvents()
                    Bar1.Value = k + 1
                Next
                NewDDSet.Clear()

                ToolText.Text = "جاري نسخ جدول أسعار المواد"

                gDAdapter = New SqlDataAdapter("SELECT * FROM Stock_D Where [NumInv] <> 0 Order By [NumInv]", gConn1)
                gDAdapter.Fill(NewDDSet, "Stock_D")
                Bar1.Maximum = NewDDSet.Tables("Stock_D").Rows.Count

                For k = 0 To NewDDSet.Tables("Stock_D").Rows.Count - 1
                    Data_Insert("Stock_D", _
                        "[NumInv], [CodeA], [CodeB], [Date], [UPrice], [Money], [SolM], [Type]", _
                        "0, '" & NewDDSet.Tables("Stock_D").Rows(k).Item("CodeA").ToString & "', '" & _
                        NewDDSet.Tables("Stock_D").Rows(k).Item("CodeB").ToString & "', '" & _
                        Format(CDate(NewDDSet.Tables("Stock_D").Rows(k).Item("Date").ToString), S_Date) & "', " & _
                        NewDDSet.Tables("Stock_D").Rows(k).Item("UPrice").ToString & ", '" & _
                        NewDDSet.Tables("Stock_D").Rows(k).Item("Money").ToString & "', " & _
                        NewDDSet.Tables("Stock_D").Rows(k).Item("SolM").ToString & ", '" & _
                        NewDDSet.Tables("Stock_D").Rows(k).Item("Type").ToString & "'")
                    Application.DoEvents()
                    Bar1.Value = k + 1
                Next
                NewDDSet.Clear()

                Select Case TSale
                    Case "جملة"
                        SPrice1 = "CASE WHEN Stock_F_G.Type = Stock_A.Type1 THEN Stock_A.Sale01 * ACC_Y.SolM / " & SolM & " ELSE Stock_A.Sale11 * ACC_Y.SolM / " & SolM & " END"
                        SPrice2 = ", " & SPrice1
                    Case "نصف جملة"
                        SPrice1 = "CASE WHEN Stock_F_G.Type = Stock_A.Type1 THEN Stock_A.Sale02 * ACC_Y.SolM / " & SolM & " ELSE Stock_A.Sale12 * ACC_Y.SolM / " & SolM & " END"
                        SPrice2 = ", " & SPrice1
                    Case "موزع"
                        SPrice1 = "CASE WHEN Stock_F_G.Type = Stock_A.Type1 THEN Stock_A.Sale03 * ACC_Y.SolM / " & SolM & " ELSE Stock_A.Sale13 * ACC_Y.SolM / " & SolM & " END"
                        SPrice2 = ", " & SPrice1
                    Case "تصدير"
                        SPrice1 = "CASE WHEN Stock_F_G.Type = Stock_A.Type1 THEN Stock_A.Sale04 * ACC_Y.SolM / " & SolM & " ELSE Stock_A.Sale14 * ACC_Y.SolM / " & SolM & " END"
                        SPrice2 = ", " & SPrice1
                    Case "مفرق"
                        SPrice1 = "CASE WHEN Stock_F_G.Type = Stock_A.Type1 THEN Stock_A.Sale05 * ACC_Y.SolM / " & SolM & " ELSE Stock_A.Sale15 * ACC_Y.SolM / " & SolM & " END"
                        SPrice2 = ", " & SPrice1
                    Case "المستهلك"
                        SPrice1 = "CASE WHEN Stock_F_G.Type = Stock_A.Type1 THEN Stock_A.Sale06 * ACC_Y.SolM / " & SolM & " ELSE Stock_A.Sale16 * ACC_Y.SolM / " & SolM & " END"
                        SPrice2 = ", " & SPrice1
                    Case "آخر سعر مبيع"
                        SPrice1 = "CASE WHEN Stock_F_G.Type = Stock_A.Type1 THEN Stock_A.LSale1 * ACC_Y.SolM / " & SolM & " ELSE Stock_A.LSale2 * ACC_Y.SolM / " & SolM & " END"
                        SPrice2 = ", " & SPrice1
                    Case "أعلى سعر مبيع"
                        SPrice1 = "CASE WHEN Stock_F_G.Type = Stock_A.Type1 THEN Stock_A.OSale1 * ACC_Y.SolM / " & SolM & " ELSE Stock_A.OSale2 * ACC_Y.SolM / " & SolM & " END"
                        SPrice2 = ", " & SPrice1
                    Case "أدنى سعر مبيع"
                        SPrice1 = "CASE WHEN Stock_F_G.Type = Stock_A.Type1 THEN Stock_A.WSale1 * ACC_Y.SolM / " & SolM & " ELSE Stock_A.WSale2 * ACC_Y.SolM / " & SolM & " END"
                        SPrice2 = ", " & SPrice1
                    Case "وسطي سعر المبيع"
                        SPrice1 = "CASE WHEN Stock_F_G.Type = Stock_A.Type1 THEN Stock_A.ASale1 * ACC_Y.SolM / " & SolM & " ELSE Stock_A.ASale2 * ACC_Y.SolM / " & SolM & " END"
                        SPrice2 = ", " & SPrice1
                    Case "آخر سعر شراء"
                        SPrice1 = "CASE WHEN Stock_F_G.Type = Stock_A.Type1 THEN Stock_A.Pur01 * ACC_Y.SolM / " & SolM & " ELSE Stock_A.Pur11 * ACC_Y.SolM / " & SolM & " END"
                        SPrice2 = ", " & SPrice1
                    Case "آخر سعر تكلفة"
                        SPrice1 = "CASE WHEN Stock_F_G.Type = Stock_A.Type1 THEN Stock_A.Pur02 * ACC_Y.SolM / " & SolM & " ELSE Stock_A.Pur12 * ACC_Y.SolM / " & SolM & " END"
                        SPrice2 = ", " & SPrice1
                    Case "أعلى سعر تكلفة"
                        SPrice1 = "CASE WHEN Stock_F_G.Type = Stock_A.Type1 THEN Stock_A.Pur03 * ACC_Y.SolM / " & SolM & " ELSE Stock_A.Pur13 * ACC_Y.SolM / " & SolM & " END"
                        SPrice2 = ", " & SPrice1
                    Case "وسطي التكلفة"
                        SPrice1 = "CASE WHEN Stock_F_G.Type = Stock_A.Type1 THEN Stock_A.Pur04 * ACC_Y.SolM / " & SolM & " ELSE Stock_A.Pur14 * ACC_Y.SolM / " & SolM & " END"
                        SPrice2 = ", " & SPrice1
                    Case "أدنى سعر تكلفة"
                        SPrice1 = "CASE WHEN Stock_F_G.Type = Stock_A.Type1 THEN Stock_A.Pur05 * ACC_Y.SolM / " & SolM & " ELSE Stock_A.Pur15 * ACC_Y.SolM / " & SolM & " END"
                        SPrice2 = ", " & SPrice1
                    Case "سعر تكلفة ثابت"
                        SPrice1 = "CASE WHEN Stock_F_G.Type = Stock_A.Type1 THEN Stock_A.Pur06 * ACC_Y.SolM / " & SolM & " ELSE Stock_A.Pur16 * ACC_Y.SolM / " & SolM & " END"
                        SPrice2 = ", " & SPrice1
                    Case Else
                        SPrice1 = "Sum(CASE WHEN Stock_F_G.NoInv = 'أول المدة' THEN Stock_F_G.GG_Total * Stock_F_G.SolM / " & SolM & " ELSE 0 END + " & _
                        "CASE WHEN Stock_F_G.NoInv <> 'أول المدة' And Stock_F_G.QtyOut = 0 THEN Stock_F_G.GG_Total * Stock_F_G.SolM / " & SolM & " ELSE 0 END - " & _
                        "CASE WHEN Stock_F_G.NoInv <> 'أول المدة' And Stock_F_G.QtyIn = 0 THEN (Stock_F_G.GG_Total * Stock_F_G.SolM / " & SolM & ") - " & _
                        "(Stock_F_G.G_SolRet * Stock_F_G.SolM / " & SolM & ") ELSE 0 END)"
                        SPrice2 = ""
                End Select

                gCmd.CommandType = CommandType.Text
                gCmd.Connection = gConn1

                With gCmd
                    .CommandText = "Select Stock_F_G.G_NumCode AS SNumCode, Stock_F_G.G_Code AS SCode, Stock_F_G.G_Name AS SName, Stock_F_G.Mensure AS SMensure, " & _
                        "Stock_F_G.Color AS SColor, Stock_F_G.Type AS SType, Stock_F_G.Stock AS SStock, Stock_F_G.[Group] AS SGroup, Sum(Stock_F_G.QtyIn - " & _
                        "Stock_F_G.QtyOut) AS QtyNow, " & SPrice1 & " AS SUPrice FROM (Stock_F_G INNER JOIN Stock_A ON Stock_F_G.G_Code = " & _
                        "Stock_A.Code) INNER JOIN ACC_Y ON Stock_A.Money = ACC_Y.Money Where Stock_F_G.NoInv <> 'نموذج صنع' And Stock_F_G.NoInv <> " & _
                        "'تصحيح' And Stock_F_G.NoInv <> 'إدخال أمانات' And Stock_F_G.NoInv <> 'إخراج أمانات' And Stock_A.NoPec = 'مخزنية' And " & _
                        "Stock_F_G.CodeInv <> 4 And Stock_F_G.Date Between '" & Format(F_Date, R_Date) & "' And '" & Format(T_Date, R_Date) & "' " & _
                        "Group By Stock_F_G.G_NumCode, Stock_F_G.G_Code, Stock_F_G.G_Name, Stock_F_G.Mensure, Stock_F_G.Color, Stock_F_G.Type, Stock_F_G.Stock, " & _
                        "Stock_F_G.[Group], ACC_Y.Money, ACC_Y.SolM" & SPrice2 & " Having Sum(Stock_F_G.QtyIn - Stock_F_G.QtyOut) <> 0 Order By Stock_F_G.[Group], " & _
                        "Stock_F_G.G_Code, Stock_F_G.Stock"
                    OldGDR = .ExecuteReader
                    NewD.Load(OldGDR)
                    OldGDR.Close()
                End With
            Else
                AccessConnection.Close()
                DataName = FrmNDoc.Folder.Text & FrmNDoc.SFile.Text & ".DAT"
                AccessConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:DataBase Password=YOUR_DB_PASSWORD;Data Source=" & DataName & ";")

                OleDbOpen = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:DataBase Password=YOUR_DB_PASSWORD;Data Source=" & DataB & ";")

                AccessConnection.Open()
                OleDbOpen.Open()

                ToolText.Text = "جاري نسخ جدول الأوراق المالية"

                OleDbAdapter = New OleDbDataAdapter("SELECT * FROM ACC_K Where [SPay] <> 'مسدد' And [SPay] <> 'مرتجع' Order By [Number]", OleDbOpen)
                OleDbAdapter.Fill(NewDDSet, "ACC_K")
                Bar1.Maximum = NewDDSet.Tables("ACC_K").Rows.Count

                For k = 0 To NewDDSet.Tables("ACC_K").Rows.Count - 1
                    T_NumRec = Add_Rec_Empty(3, "ACC_K")
                    MSolM = Round(Val(NewDDSet.Tables("ACC_K").Rows(k).Item("Amount").ToString) - Val(NewDDSet.Tables("ACC_K").Rows(k).Item("SolPay").ToString), Users_Digits)
                    Data_UpDate("ACC_K", "[Amount] = " & MSolM & ", " & _
                        "[NumB] = " & NewDDSet.Tables("ACC_K").Rows(k).Item("NumB").ToString & ", " & _
                        "[NumDoc] = '" & NewDDSet.Tables("ACC_K").Rows(k).Item("NumDoc").ToString & "', " & _
                        "[Type] = '" & NewDDSet.Tables("ACC_K").Rows(k).Item("Type").ToString & "', " & _
                        "[NoInv] = '" & NewDDSet.Tables("ACC_K").Rows(k).Item("NoInv").ToString & "', " & _
                        "[NoInvE] = '" & NewDDSet.Tables("ACC_K").Rows(k).Item("NoInvE").ToString & "', " & _
                        "[FDate] = '" & Format(CDate(NewDDSet.Tables("ACC_K").Rows(k).Item("FDate").ToString), S_Date) & "', " & _
                        "[TDate] = '" & Format(CDate(NewDDSet.Tables("ACC_K").Rows(k).Item("TDate").ToString), S_Date) & "', " & _
                        "[PDate] = '" & NewDDSet.Tables("ACC_K").Rows(k).Item("PDate").ToString & "', " & _
                        "[RDate] = '" & NewDDSet.Tables("ACC_K").Rows(k).Item("RDate").ToString & "', " & _
                        "[EnDate] = '" & NewDDSet.Tables("ACC_K").Rows(k).Item("EnDate").ToString & "', " & _
                        "[EmDate] = '" & NewDDSet.Tables("ACC_K").Rows(k).Item("EmDate").ToString & "', " & _
                        "[Part1] = " & CBool(NewDDSet.Tables("ACC_K").Rows(k).Item("Part1").ToString) & ", " & _
                        "[Money] = '" & NewDDSet.Tables("ACC_K").Rows(k).Item("Money").ToString & "', " & _
                        "[RMoney] = '" & NewDDSet.Tables("ACC_K").Rows(k).Item("RMoney").ToString & "', " & _
                        "[SolM] = " & NewDDSet.Tables("ACC_K").Rows(k).Item("SolM").ToString & ", " & _
                        "[NumCode1] = " & NewDDSet.Tables("ACC_K").Rows(k).Item("NumCode1").ToString & ", " & _
                        "[Code1] = '" & NewDDSet.Tables("ACC_K").Rows(k).Item("Code1").ToString & "', " & _
                        "[Name1] = '" & NewDDSet.Tables("ACC_K").Rows(k).Item("Name1").ToString & "', " & _
                        "[NumCode2] = " & NewDDSet.Tables("ACC_K").Rows(k).Item("NumCode2").ToString & ", " & _
                        "[Code2] = '" & NewDDSet.Tables("ACC_K").Rows(k).Item("Code2").ToString & "', " & _
                        "[Name2] = '" & NewDDSet.Tables("ACC_K").Rows(k).Item("Name2").ToString & "', " & _
                        "[NumCode3] = " & NewDDSet.Tables("ACC_K").Rows(k).Item("NumCode3").ToString & ", " & _
                        "[Code3] = '" & NewDDSet.Tables("ACC_K").Rows(k).Item("Code3").ToString & "', " & _
                        "[Name3] = '" & NewDDSet.Tables("ACC_K").Rows(k).Item("Name3").ToString & "', " & _
                        "[NCustomer] = " & NewDDSet.Tables("ACC_K").Rows(k).Item("NCustomer").ToString & ", " & _
                        "[CCode] = '" & NewDDSet.Tables("ACC_K").Rows(k).Item("CCode").ToString & "', " & _
                        "[Customer] = '" & NewDDSet.Tables("ACC_K").Rows(k).Item("Customer").ToString & "', " & _
                        "[Note] = '" & NewDDSet.Tables("ACC_K").Rows(k).Item("Note").ToString & "', " & _
                        "[TypeInv] = " & NewDDSet.Tables("ACC_K").Rows(k).Item("TypeInv").ToString & ", " & _
                        "[Audit] = " & CBool(NewDDSet.Tables("ACC_K").Rows(k).Item("Audit").ToString) & ", " & _
                        "[SP] = " & CBool(NewDDSet.Tables("ACC_K").Rows(k).Item("SP").ToString) & ", " & _
                        "[Send] = " & CBool(NewDDSet.Tables("ACC_K").Rows(k).Item("Send").ToString) & ", " & _
                        "[SSend] = '" & NewDDSet.Tables("ACC_K").Rows(k).Item("SSend").ToString & "', " & _
                        "[SSendE] = '" & NewDDSet.Tables("ACC_K").Rows(k).Item("SSendE").ToString & "', " & _
                        "[SPay] = '" & NewDDSet.Tables("ACC_K").Rows(k).Item("SPay").ToString & "', " & _
                        "[SPayE] = '" & NewDDSet.Tables("ACC_K").Rows(k).Item("SPayE").ToString & "', " & _
                        "[SAmount] = '" & NewDDSet.Tables("ACC_K").Rows(k).Item("SAmount").ToString & "', " & _
                        "[UserName] = '" & NewDDSet.Tables("ACC_K").Rows(k).Item("UserName").ToString & "', " & _
                        "[LastDate] = '" & Format(CDate(NewDDSet.Tables("ACC_K").Rows(k).Item("LastDate").ToString), S_Date) & "'", _
                        " Where [Number] = " & T_NumRec)
                    Application.DoEvents()
                    Bar1.Value = k + 1
                Next
                NewDDSet.Clear()

                Select Case TSale
                    Case "جملة"
                        SPrice1 = "IIf(Stock_F_G.Type = Stock_A.Type1, Stock_A.Sale01 * ACC_Y.SolM / " & SolM & ", Stock_A.Sale11 * ACC_Y.SolM / " & SolM & ")"
                        SPrice2 = ", " & SPrice1
                    Case "نصف جملة"
                        SPrice1 = "IIf(Stock_F_G.Type = Stock_A.Type1, Stock_A.Sale02 * ACC_Y.SolM / " & SolM & ", Stock_A.Sale12 * ACC_Y.SolM / " & SolM & ")"
                        SPrice2 = ", " & SPrice1
                    Case "موزع"
                        SPrice1 = "IIf(Stock_F_G.Type = Stock_A.Type1, Stock_A.Sale03 * ACC_Y.SolM / " & SolM & ", Stock_A.Sale13 * ACC_Y.SolM / " & SolM & ")"
                        SPrice2 = ", " & SPrice1
                    Case "تصدير"
                        SPrice1 = "IIf(Stock_F_G.Type = Stock_A.Type1, Stock_A.Sale04 * ACC_Y.SolM / " & SolM & ", Stock_A.Sale14 * ACC_Y.SolM / " & SolM & ")"
                        SPrice2 = ", " & SPrice1
                    Case "مفرق"
                        SPrice1 = "IIf(Stock_F_G.Type = Stock_A.Type1, Stock_A.Sale05 * ACC_Y.SolM / " & SolM & ", Stock_A.Sale15 * ACC_Y.SolM / " & SolM & ")"
                        SPrice2 = ", " & SPrice1
                    Case "المستهلك"
                        SPrice1 = "IIf(Stock_F_G.Type = Stock_A.Type1, Stock_A.Sale06 * ACC_Y.SolM / " & SolM & ", Stock_A.Sale16 * ACC_Y.SolM / " & SolM & ")"
                        SPrice2 = ", " & SPrice1
                    Case "آخر سعر مبيع"
                        SPrice1 = "IIf(Stock_F_G.Type = Stock_A.Type1, Stock_A.LSale1 * ACC_Y.SolM / " & SolM & ", Stock_A.LSale2 * ACC_Y.SolM / " & SolM & ")"
                        SPrice2 = ", " & SPrice1
                    Case "أعلى سعر مبيع"
                        SPrice1 = "IIf(Stock_F_G.Type = Stock_A.Type1, Stock_A.OSale1 * ACC_Y.SolM / " & SolM & ", Stock_A.OSale2 * ACC_Y.SolM / " & SolM & ")"
                        SPrice2 = ", " & SPrice1
                    Case "أدنى سعر مبيع"
                        SPrice1 = "IIf(Stock_F_G.Type = Stock_A.Type1, Stock_A.WSale1 * ACC_Y.SolM / " & SolM & ", Stock_A.WSale2 * ACC_Y.SolM / " & SolM & ")"
                        SPrice2 = ", " & SPrice1
                    Case "وسطي سعر المبيع"
                        SPrice1 = "IIf(Stock_F_G.Type = Stock_A.Type1, Stock_A.ASale1 * ACC_Y.SolM / " & SolM & ", Stock_A.ASale2 * ACC_Y.SolM / " & SolM & ")"
                        SPrice2 = ", " & SPrice1
                    Case "آخر سعر شراء"
                        SPrice1 = "IIf(Stock_F_G.Type = Stock_A.Type1, Stock_A.Pur01 * ACC_Y.SolM / " & SolM & ", Stock_A.Pur11 * ACC_Y.SolM / " & SolM & ")"
                        SPrice2 = ", " & SPrice1
                    Case "آخر سعر تكلفة"
                        SPrice1 = "IIf(Stock_F_G.Type = Stock_A.Type1, Stock_A.Pur02 * ACC_Y.SolM / " & SolM & ", Stock_A.Pur12 * ACC_Y.SolM / " & SolM & ")"
                        SPrice2 = ", " & SPrice1
                    Case "أعلى سعر تكلفة"
                        SPrice1 = "IIf(Stock_F_G.Type = Stock_A.Type1, Stock_A.Pur03 * ACC_Y.SolM / " & SolM & ", Stock_A.Pur13 * ACC_Y.SolM / " & SolM & ")"
                        SPrice2 = ", " & SPrice1
                    Case "وسطي التكلفة"
                        SPrice1 = "IIf(Stock_F_G.Type = Stock_A.Type1, Stock_A.Pur04 * ACC_Y.SolM / " & SolM & ", Stock_A.Pur14 * ACC_Y.SolM / " & SolM & ")"
                        SPrice2 = ", " & SPrice1
                    Case "أدنى سعر تكلفة"
                        SPrice1 = "IIf(Stock_F_G.Type = Stock_A.Type1, Stock_A.Pur05 * ACC_Y.SolM / " & SolM & ", Stock_A.Pur15 * ACC_Y.SolM / " & SolM & ")"
                        SPrice2 = ", " & SPrice1
                    Case "سعر تكلفة ثابت"
                        SPrice1 = "IIf(Stock_F_G.Type = Stock_A.Type1, Stock_A.Pur06 * ACC_Y.SolM / " & SolM & ", Stock_A.Pur16 * ACC_Y.SolM / " & SolM & ")"
                        SPrice2 = ", " & SPrice1
                    Case Else
                        SPrice1 = "Sum(IIf(Stock_F_G.NoInv = 'أول المدة', Stock_F_G.GG_Total * Stock_F_G.SolM / " & SolM & ", 0) + " & _
                        "IIf(Stock_F_G.NoInv <> 'أول المدة' And Stock_F_G.QtyOut = 0, Stock_F_G.GG_Total * Stock_F_G.SolM / " & SolM & ", 0) - " & _
                        "IIf(Stock_F_G.NoInv <> 'أول المدة' And Stock_F_G.QtyIn = 0, (Stock_F_G.GG_Total * Stock_F_G.SolM / " & SolM & ") - " & _
                        "(Stock_F_G.G_SolRet * Stock_F_G.SolM / " & SolM & "), 0))"
                        SPrice2 = ""
                End Select

                oCmd.CommandType = CommandType.Text
                oCmd.Connection = OleDbOpen

                With oCmd
                    .CommandText = "Select Stock_F_G.G_NumCode AS SNumCode, Stock_F_G.G_Code AS SCode, Stock_F_G.G_Name AS SName, Stock_F_G.Mensure AS SMensure, " & _
                        "Stock_F_G.Color AS SColor, Stock_F_G.Type AS SType, Stock_F_G.Stock AS SStock, Stock_F_G.[Group] AS SGroup, Sum(Stock_F_G.QtyIn - " & _
                        "Stock_F_G.QtyOut) AS QtyNow, " & SPrice1 & " AS SUPrice FROM (Stock_F_G INNER JOIN Stock_A ON Stock_F_G.G_Code = " & _
                        "Stock_A.Code) INNER JOIN ACC_Y ON Stock_A.Money = ACC_Y.Money Where Stock_F_G.NoInv <> 'نموذج صنع' And Stock_F_G.NoInv <> " & _
                        "'تصحيح' And Stock_F_G.NoInv <> 'إدخال أمانات' And Stock_F_G.NoInv <> 'إخراج أمانات' And Stock_A.NoPec = 'مخزنية' And " & _
                        "Stock_F_G.CodeInv <> 4 And Stock_F_G.Date Between #" & Format(F_Date, R_Date) & "# And #" & Format(T_Date, R_Date) & "# " & _
                        "Group By Stock_F_G.G_NumCode, Stock_F_G.G_Code, Stock_F_G.G_Name, Stock_F_G.Mensure, Stock_F_G.Color, Stock_F_G.Type, Stock_F_G.Stock, " & _
                        "Stock_F_G.[Group], ACC_Y.Money, ACC_Y.SolM" & SPrice2 & " Having Sum(Stock_F_G.QtyIn - Stock_F_G.QtyOut) <> 0 Order By Stock_F_G.[Group], " & _
                        "Stock_F_G.G_Code, Stock_F_G.Stock"
                    AccessDR = .ExecuteReader
                    NewD.Load(AccessDR)
                    AccessDR.Close()
                End With

            End If

            ToolText.Text = "جاري نسخ جداول الأمانات ونماذج الصنع"

            If DatabaseType = True Then
                gDAdapter = New SqlDataAdapter("SELECT * FROM Stock_F Where [NoInv] = 'نموذج صنع' Or [NoInv] = 'إدخال أمانات' Or [NoInv] = 'إخراج أمانات' Order By [Number]", gConn1)
                gDAdapter.Fill(NewDDSet, "Stock_F")
            Else
                OleDbAdapter = New OleDbDataAdapter("SELECT * FROM Stock_F Where [NoInv] = 'نموذج صنع' Or [NoInv] = 'إدخال أمانات' Or [NoInv] = 'إخراج أمانات' Order By [Number]", OleDbOpen)
                OleDbAdapter.Fill(NewDDSet, "Stock_F")
            End If

            Bar1.Maximum = NewDDSet.Tables("Stock_F").Rows.Count

            For k = 0 To NewDDSet.Tables("Stock_F").Rows.Count - 1
                tNumInv = Add_Rec_Empty(13, "Stock_F")
                T_NumRec = 0
                If NewDDSet.Tables("Stock_F").Rows(k).Item("NoInv").ToString <> "نموذج صنع" Then T_NumRec = Add_Rec_Empty(12, "ACC_D")

                Data_UpDate("Stock_F", "[NumB] = " & NewDDSet.Tables("Stock_F").Rows(k).Item("NumB").ToString & ", " & _
                    "[NumInv] = '" & NewDDSet.Tables("Stock_F").Rows(k).Item("NumInv").ToString & "', " & _
                    "[NumOrder] = '" & NewDDSet.Tables("Stock_F").Rows(k).Item("NumOrder").ToString & "', " & _
                    "[Date] = '" & Format(CDate(NewDDSet.Tables("Stock_F").Rows(k).Item("Date").ToString), S_Date) & "', " & _
                    "[NumRec] = " & T_NumRec & ", " & _
                    "[CodeInv] = " & NewDDSet.Tables("Stock_F").Rows(k).Item("CodeInv").ToString & ", " & _
                    "[NoInv] = '" & NewDDSet.Tables("Stock_F").Rows(k).Item("NoInv").ToString & "', " & _
                    "[NoInvE] = '" & NewDDSet.Tables("Stock_F").Rows(k).Item("NoInvE").ToString & "', " & _
                    "[Total] = " & NewDDSet.Tables("Stock_F").Rows(k).Item("Total").ToString & ", " & _
                    "[SolNet] = " & NewDDSet.Tables("Stock_F").Rows(k).Item("SolNet").ToString & ", " & _
                    "[SolH] = " & NewDDSet.Tables("Stock_F").Rows(k).Item("SolH").ToString & ", " & _
                    "[SolOther] = " & NewDDSet.Tables("Stock_F").Rows(k).Item("SolOther").ToString & ", " & _
                    "[SolD] = " & NewDDSet.Tables("Stock_F").Rows(k).Item("SolD").ToString & ", " & _
                    "[SolPay] = " & NewDDSet.Tables("Stock_F").Rows(k).Item("SolPay").ToString & ", " & _
                    "[SolRet] = " & NewDDSet.Tables("Stock_F").Rows(k).Item("SolRet").ToString & ", " & _
                    "[MVAT] = " & NewDDSet.Tables("Stock_F").Rows(k).Item("MVAT").ToString & ", " & _
                    "[Discount] = " & NewDDSet.Tables("Stock_F").Rows(k).Item("Discount").ToString & ", " & _
                    "[Money] = '" & NewDDSet.Tables("Stock_F").Rows(k).Item("Money").ToString & "', " & _
                    "[RMoney] = '" & NewDDSet.Tables("Stock_F").Rows(k).Item("RMoney").ToString & "', " & _
                    "[SolM] = " & NewDDSet.Tables("Stock_F").Rows(k).Item("SolM").ToString & ", " & _
                    "[NumCode] = " & NewDDSet.Tables("Stock_F").Rows(k).Item("NumCode").ToString & ", " & _
                    "[Code] = '" & NewDDSet.Tables("Stock_F").Rows(k).Item("Code").ToString & "', " & _
                    "[Name] = '" & NewDDSet.Tables("Stock_F").Rows(k).Item("Name").ToString & "', " & _
                    "[NCustomer] = " & NewDDSet.Tables("Stock_F").Rows(k).Item("NCustomer").ToString & ", " & _
                    "[CCode] = '" & NewDDSet.Tables("Stock_F").Rows(k).Item("CCode").ToString & "', " & _
                    "[Customer] = '" & NewDDSet.Tables("Stock_F").Rows(k).Item("Customer").ToString & "', " & _
                    "[TSale] = '" & NewDDSet.Tables("Stock_F").Rows(k).Item("TSale").ToString & "', " & _
                    "[TSaleE] = '" & NewDDSet.Tables("Stock_F").Rows(k).Item("TSaleE").ToString & "', " & _
                    "[TPay] = '" & NewDDSet.Tables("Stock_F").Rows(k).Item("TPay").ToString & "', " & _
                    "[TPayE] = '" & NewDDSet.Tables("Stock_F").Rows(k).Item("TPayE").ToString & "', " & _
                    "[PayTime] = " & NewDDSet.Tables("Stock_F").Rows(k).Item("PayTime").ToString & ", " & _
                    "[Note] = '" & NewDDSet.Tables("Stock_F").Rows(k).Item("Note").ToString & "', " & _
                    "[SalesMan] = '" & NewDDSet.Tables("Stock_F").Rows(k).Item("SalesMan").ToString & "', " & _
                    "[Audit] = " & Change_To_String(CBool(NewDDSet.Tables("Stock_F").Rows(k).Item("Audit").ToString)) & ", " & _
                    "[SP] = " & Change_To_String(CBool(NewDDSet.Tables("Stock_F").Rows(k).Item("SP").ToString)) & ", " & _
                    "[Send] = " & Change_To_String(CBool(NewDDSet.Tables("Stock_F").Rows(k).Item("Send").ToString)) & ", " & _
                    "[SSend] = '" & NewDDSet.Tables("Stock_F").Rows(k).Item("SSend").ToString & "', " & _
                    "[SSendE] = '" & NewDDSet.Tables("Stock_F").Rows(k).Item("SSendE").ToString & "', " & _
                    "[Pay] = '" & NewDDSet.Tables("Stock_F").Rows(k).Item("Pay").ToString & "', " & _
                    "[PayE] = '" & NewDDSet.Tables("Stock_F").Rows(k).Item("PayE").ToString & "', " & _
                    "[Payment] = " & NewDDSet.Tables("Stock_F").Rows(k).Item("Payment").ToString & ", " & _
                    "[CPay] = " & NewDDSet.Tables("Stock_F").Rows(k).Item("CPay").ToString & ", " & _
                    "[FPay] = '" & Format(CDate(NewDDSet.Tables("Stock_F").Rows(k).Item("FPay").ToString), S_Date) & "', " & _
                    "[UserName] = '" & NewDDSet.Tables("Stock_F").Rows(k).Item("UserName").ToString & "', " & _
                    "[LastDate] = '" & Format(CDate(NewDDSet.Tables("Stock_F").Rows(k).Item("LastDate").ToString), S_Date) & "'", _
                    " Where [Number] = " & tNumInv)

                If DatabaseType = True Then
                    gDAdapter = New SqlDataAdapter("SELECT * FROM Stock_G Where [Number] = " & NewDDSet.Tables("Stock_F").Rows(k).Item("Number").ToString, gConn1)
                    gDAdapter.Fill(NewDDSet, "Stock_G")
                Else
                    OleDbAdapter = New OleDbDataAdapter("SELECT * FROM Stock_G Where [Number] = " & NewDDSet.Tables("Stock_F").Rows(k).Item("Number").ToString, OleDbOpen)
                    OleDbAdapter.Fill(NewDDSet, "Stock_G")
                End If

                For h1 = 0 To NewDDSet.Tables("Stock_G").Rows.Count - 1

                    If NewDDSet.Tables("Stock_F").Rows(k).Item("NoInv").ToString <> "نموذج صنع" Then
                        If NewDDSet.Tables("Stock_G").Rows(h1).Item("TypeE").ToString = "" Then
                            If Val(NewDDSet.Tables("Stock_F").Rows(k).Item("Total").ToString) <> 0 Then
                                HSol = Round(Val(NewDDSet.Tables("Stock_G").Rows(h1).Item("Total").ToString) * _
                                    (Val(NewDDSet.Tables("Stock_F").Rows(k).Item("SolOther").ToString) - _
                                    Val(NewDDSet.Tables("Stock_F").Rows(k).Item("SolH").ToString)) / Val(NewDDSet.Tables("Stock_F").Rows(k).Item("Total").ToString), Users_Digits)
                            Else
                                HSol = 0
                            End If
                            Add_Items_Balance(NewDDSet.Tables("Stock_F").Rows(k).Item("NoInv").ToString, _
                                NewDDSet.Tables("Stock_F").Rows(k).Item("Money").ToString, _
                                Val(NewDDSet.Tables("Stock_F").Rows(k).Item("SolM").ToString), _
                                HSol, _
                                CBool(NewDDSet.Tables("Stock_F").Rows(k).Item("Send").ToString), _
                                NewDDSet.Tables("Stock_G").Rows(h1).Item("Code").ToString, _
                                NewDDSet.Tables("Stock_G").Rows(h1).Item("Stock").ToString, _
                                NewDDSet.Tables("Stock_G").Rows(h1).Item("Mensure").ToString, _
                                NewDDSet.Tables("Stock_G").Rows(h1).Item("Color").ToString, _
                                NewDDSet.Tables("Stock_G").Rows(h1).Item("Type").ToString, _
                                Val(NewDDSet.Tables("Stock_G").Rows(h1).Item("Qty").ToString), _
                                Val(NewDDSet.Tables("Stock_G").Rows(h1).Item("UPrice").ToString), _
                                Val(NewDDSet.Tables("Stock_G").Rows(h1).Item("Total").ToString), CardG_Maden)
                        Else
                            Add_Items_Gather( _
                                tNumInv, _
                                NewDDSet.Tables("Stock_F").Rows(k).Item("NoInv").ToString, _
                                NewDDSet.Tables("Stock_F").Rows(k).Item("Money").ToString, _
                                Val(NewDDSet.Tables("Stock_F").Rows(k).Item("SolM").ToString), _
                                CBool(NewDDSet.Tables("Stock_F").Rows(k).Item("Send").ToString), _
                                Val(NewDDSet.Tables("Stock_G").Rows(h1).Item("NumCode").ToString), _
                                NewDDSet.Tables("Stock_G").Rows(h1).Item("Stock").ToString, _
                                NewDDSet.Tables("Stock_G").Rows(h1).Item("Mensure").ToString, _
                                NewDDSet.Tables("Stock_G").Rows(h1).Item("Color").ToString, _
                                NewDDSet.Tables("Stock_G").Rows(h1).Item("Type").ToString, _
                                Val(NewDDSet.Tables("Stock_G").Rows(h1).Item("Qty").ToString), _
                                CBool(NewDDSet.Tables("Stock_G").Rows(h1).Item("Gather").ToString), _
                                Val(NewDDSet.Tables("Stock_G").Rows(h1).Item("Total").ToString), _
                                False)
                        End If
                    End If

                    Data_Insert("Stock_G", _
                        "[Number], [Num], [Stock], [Group], [NumCode], [Code], [Name], [Serial], [BarCode], [Note], [Mensure], [Color], " & _
                        "[Date1], [Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]", _
                        tNumInv & ", " & _
                        NewDDSet.Tables("Stock_G").Rows(h1).Item("Num").ToString & ", '" & _
                        NewDDSet.Tables("Stock_G").Rows(h1).Item("Stock").ToString & "', '" & _
                        NewDDSet.Tables("Stock_G").Rows(h1).Item("Group").ToString & "', " & _
                        NewDDSet.Tables("Stock_G").Rows(h1).Item("NumCode").ToString & ", '" & _
                        NewDDSet.Tables("Stock_G").Rows(h1).Item("Code").ToString & "', '" & _
                        NewDDSet.Tables("Stock_G").Rows(h1).Item("Name").ToString & "', '" & _
                        NewDDSet.Tables("Stock_G").Rows(h1).Item("Serial").ToString & "', '" & _
                        NewDDSet.Tables("Stock_G").Rows(h1).Item("BarCode").ToString & "', '" & _
                        NewDDSet.Tables("Stock_G").Rows(h1).Item("Note").ToString & "', '" & _
                        NewDDSet.Tables("Stock_G").Rows(h1).Item("Mensure").ToString & "', '" & _
                        NewDDSet.Tables("Stock_G").Rows(h1).Item("Color").ToString & "', '" & _
                        Format(CDate(NewDDSet.Tables("Stock_G").Rows(h1).Item("Date1").ToString), S_Date) & "', '" & _
                        Format(CDate(NewDDSet.Tables("Stock_G").Rows(h1).Item("Date2").ToString), S_Date) & "', '" & _
                        NewDDSet.Tables("Stock_G").Rows(h1).Item("Type").ToString & "', '" & _
                        NewDDSet.Tables("Stock_G").Rows(h1).Item("TypeE").ToString & "', " & _
                        NewDDSet.Tables("Stock_G").Rows(h1).Item("Discount").ToString & ", " & _
                        NewDDSet.Tables("Stock_G").Rows(h1).Item("VAT").ToString & ", " & _
                        NewDDSet.Tables("Stock_G").Rows(h1).Item("Qty").ToString & ", " & _
                        NewDDSet.Tables("Stock_G").Rows(h1).Item("UPrice").ToString & ", " & _
                        NewDDSet.Tables("Stock_G").Rows(h1).Item("Total").ToString & ", " & _
                        NewDDSet.Tables("Stock_G").Rows(h1).Item("TVAT").ToString & ", " & _
                        NewDDSet.Tables("Stock_G").Rows(h1).Item("SolRet").ToString & ", " & _
                        Change_To_String(CBool(NewDDSet.Tables("Stock_G").Rows(h1).Item("Gather").ToString)))

                Next
                NewDDSet.Tables("Stock_G").Clear()

                If T_NumRec <> 0 Then
                    If DatabaseType = True Then
                        gDAdapter = New SqlDataAdapter("SELECT * FROM ACC_D Where [Number] = " & NewDDSet.Tables("Stock_F").Rows(k).Item("NumRec").ToString, gConn1)
                        gDAdapter.Fill(NewDDSet, "ACC_D")
                    Else
                        OleDbAdapter = New OleDbDataAdapter("SELECT * FROM ACC_D Where [Number] = " & NewDDSet.Tables("Stock_F").Rows(k).Item("NumRec").ToString, OleDbOpen)
                        OleDbAdapter.Fill(NewDDSet, "ACC_D")
                    End If

                    If NewDDSet.Tables("ACC_D").Rows.Count > 0 Then
                        Data_UpDate("ACC_D", "[Date] = '" & Format(CDate(NewDDSet.Tables("ACC_D").Rows(0).Item("Date").ToString), S_Date) & "', " & _
                            "[NumInv] = " & tNumInv & ", " & _
                            "[NumB] = " & NewDDSet.Tables("ACC_D").Rows(0).Item("NumB").ToString & ", " & _
                            "[NumRec] = '" & NewDDSet.Tables("ACC_D").Rows(0).Item("NumRec").ToString & "', " & _
                            "[Code] = " & NewDDSet.Tables("ACC_D").Rows(0).Item("Code").ToString & ", " & _
                            "[NoInv] = '" & NewDDSet.Tables("ACC_D").Rows(0).Item("NoInv").ToString & "', " & _
                            "[NoInvE] = '" & NewDDSet.Tables("ACC_D").Rows(0).Item("NoInvE").ToString & "', " & _
                            "[Maden] = " & NewDDSet.Tables("ACC_D").Rows(0).Item("Maden").ToString & ", " & _
                            "[Daen] = " & NewDDSet.Tables("ACC_D").Rows(0).Item("Daen").ToString & ", " & _
                            "[Betwen] = " & NewDDSet.Tables("ACC_D").Rows(0).Item("Betwen").ToString & ", " & _
                            "[Money] = '" & NewDDSet.Tables("ACC_D").Rows(0).Item("Money").ToString & "', " & _
                            "[RMoney] = '" & NewDDSet.Tables("ACC_D").Rows(0).Item("RMoney").ToString & "', " & _
                            "[SolM] = " & NewDDSet.Tables("ACC_D").Rows(0).Item("SolM").ToString & ", " & _
                            "[Note] = '" & NewDDSet.Tables("ACC_D").Rows(0).Item("Note").ToString & "', " & _
                            "[SP] = " & Change_To_String(CBool(NewDDSet.Tables("ACC_D").Rows(0).Item("SP").ToString)) & ", " & _
                            "[Audit] = " & Change_To_String(CBool(NewDDSet.Tables("ACC_D").Rows(0).Item("Audit").ToString)) & ", " & _
                            "[Send] = " & Change_To_String(CBool(NewDDSet.Tables("ACC_D").Rows(0).Item("Send").ToString)) & ", " & _
                            "[SSend] = '" & NewDDSet.Tables("ACC_D").Rows(0).Item("SSend").ToString & "', " & _
                            "[SSendE] = '" & NewDDSet.Tables("ACC_D").Rows(0).Item("SSendE").ToString & "', " & _
                            "[UserName] = '" & NewDDSet.Tables("ACC_D").Rows(0).Item("UserName").ToString & "', " & _
                            "[LastDate] = '" & Format(CDate(NewDDSet.Tables("ACC_D").Rows(0).Item("LastDate").ToString), S_Date) & "'", _
                            " Where [Number] = " & T_NumRec)
                    End If
                    NewDDSet.Tables("ACC_D").Clear()

                    If DatabaseType = True Then
                        gDAdapter = New SqlDataAdapter("SELECT * FROM ACC_E Where [Number] = " & NewDDSet.Tables("Stock_F").Rows(k).Item("NumRec").ToString, gConn1)
                        gDAdapter.Fill(NewDDSet, "ACC_E")
                    Else
                        OleDbAdapter = New OleDbDataAdapter("SELECT * FROM ACC_E Where [Number] = " & NewDDSet.Tables("Stock_F").Rows(k).Item("NumRec").ToString, OleDbOpen)
                        OleDbAdapter.Fill(NewDDSet, "ACC_E")
                    End If
                    For h1 = 0 To NewDDSet.Tables("ACC_E").Rows.Count - 1
                        Data_Insert("ACC_E", _
                            "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], " & _
                            "[SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", _
                            T_NumRec & ", " & _
                            NewDDSet.Tables("ACC_E").Rows(h1).Item("Num").ToString & ", '" & _
                            NewDDSet.Tables("ACC_E").Rows(h1).Item("Money").ToString & "', '" & _
                            NewDDSet.Tables("ACC_E").Rows(h1).Item("RMoney").ToString & "', " & _
                            NewDDSet.Tables("ACC_E").Rows(h1).Item("SolM").ToString & ", " & _
                            NewDDSet.Tables("ACC_E").Rows(h1).Item("NumCode").ToString & ", '" & _
                            NewDDSet.Tables("ACC_E").Rows(h1).Item("Code").ToString & "', '" & _
                            NewDDSet.Tables("ACC_E").Rows(h1).Item("Name").ToString & "', " & _
                            NewDDSet.Tables("ACC_E").Rows(h1).Item("Maden").ToString & ", " & _
                            NewDDSet.Tables("ACC_E").Rows(h1).Item("Daen").ToString & ", '" & _
                            NewDDSet.Tables("ACC_E").Rows(h1).Item("Note").ToString & "', " & _
                            Change_To_String(False) & ", '" & _
                            NewDDSet.Tables("ACC_E").Rows(h1).Item("SNumInv").ToString & "', " & _
                            NewDDSet.Tables("ACC_E").Rows(h1).Item("NumInv").ToString & ", '" & _
                            NewDDSet.Tables("ACC_E").Rows(h1).Item("SNumDoc").ToString & "', " & _
                            NewDDSet.Tables("ACC_E").Rows(h1).Item("NumDoc").ToString & ", " & _
                            "0, " & _
                            NewDDSet.Tables("ACC_E").Rows(h1).Item("NCustomer").ToString & ", '" & _
                            NewDDSet.Tables("ACC_E").Rows(h1).Item("CCode").ToString & "', '" & _
                            NewDDSet.Tables("ACC_E").Rows(h1).Item("Customer").ToString & "', '" & _
                            Format(CDate(NewDDSet.Tables("ACC_E").Rows(h1).Item("Date").ToString), S_Date) & "'")
                    Next
                    NewDDSet.Tables("ACC_E").Clear()
                End If

                Application.DoEvents()
                Bar1.Value = k + 1
            Next

            NewDDSet.Clear()

            If DatabaseType = True Then
                gDAdapter = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & Users_Code2 & "'", GSQLConnection)
                gDAdapter.Fill(gDDSet, "ACC_A")
            Else
                OleDbAdapter = New OleDbDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & Users_Code2 & "'", AccessConnection)
                OleDbAdapter.Fill(gDDSet, "ACC_A")
            End If
            If gDDSet.Tables("ACC_A").Rows.Count > 0 Then
                AccCode2 = gDDSet.Tables("ACC_A").Rows(0).Item("Code").ToString
                AccName2 = gDDSet.Tables("ACC_A").Rows(0).Item("Name").ToString
                tCodeR = gDDSet.Tables("ACC_A").Rows(0).Item("CodeR").ToString
                AccNum2 = gDDSet.Tables("ACC_A").Rows(0).Item("Number").ToString
            Else
                AccCode2 = ""
                tCodeR = ""
                AccNum2 = 0
                AccName2 = ""
            End If
            gDDSet.Clear()

            If DatabaseType = True Then
                gDAdapter = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & Users_Code3 & "'", GSQLConnection)
                gDAdapter.Fill(gDDSet, "ACC_A")
            Else
                OleDbAdapter = New OleDbDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & Users_Code3 & "'", AccessConnection)
                OleDbAdapter.Fill(gDDSet, "ACC_A")
            End If
            If gDDSet.Tables("ACC_A").Rows.Count > 0 Then
                AccCode3 = gDDSet.Tables("ACC_A").Rows(0).Item("Code").ToString
                AccName3 = gDDSet.Tables("ACC_A").Rows(0).Item("Name").ToString
                AccNum3 = gDDSet.Tables("ACC_A").Rows(0).Item("Number").ToString
            Else
                AccCode3 = ""
                AccNum3 = 0
                AccName3 = ""
            End If
            gDDSet.Clear()

            If DatabaseType = True Then
                gDAdapter = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & Users_Code13 & "'", GSQLConnection)
                gDAdapter.Fill(gDDSet, "ACC_A")
            Else
                OleDbAdapter = New OleDbDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & Users_Code13 & "'", AccessConnection)
                OleDbAdapter.Fill(gDDSet, "ACC_A")
            End If
            If gDDSet.Tables("ACC_A").Rows.Count > 0 Then
                AccCode13 = gDDSet.Tables("ACC_A").Rows(0).Item("Code").ToString
                AccName13 = gDDSet.Tables("ACC_A").Rows(0).Item("Name").ToString
                AccNum13 = gDDSet.Tables("ACC_A").Rows(0).Item("Number").ToString
            Else
                AccCode13 = ""
                AccNum13 = 0
                AccName13 = ""
            End If
            gDDSet.Clear()

            Ok = False

            SumJ = 0

            ToolText.Text = "جاري إنشاء القيد الإفتتاحي"

            T_NumRec = Add_Rec_Empty(12, "ACC_D")

            NumP = 1
            With DG
                Bar1.Maximum = .RowCount
                For k = 0 To .RowCount - 1
                    If DatabaseType = True Then
                        If Val(.Item(0, k).Value) = 0 Then
                            gDAdapter = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & Users_Code3 & "'", GSQLConnection)
                        Else
                            gDAdapter = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & .Item(4, k).Value & "'", GSQLConnection)
                        End If
                        gDAdapter.Fill(gDDSet, "ACC_A")
                    Else
                        If Val(.Item(0, k).Value) = 0 Then
                            OleDbAdapter = New OleDbDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & Users_Code3 & "'", AccessConnection)
                        Else
                            OleDbAdapter = New OleDbDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & .Item(4, k).Value & "'", AccessConnection)
                        End If
                        OleDbAdapter.Fill(gDDSet, "ACC_A")
                    End If
                    If gDDSet.Tables("ACC_A").Rows.Count > 0 Then
                        CardG_Maden = (Val(.Item(1, k).Value.ToString))
                        CardG_Daen = (Val(.Item(2, k).Value.ToString))

                        If gDDSet.Tables("ACC_A").Rows(0).Item("Code").ToString = tCodeR Then SumJ = Round(CardG_Maden - CardG_Daen, Users_Digits)

                        If gDDSet.Tables("ACC_A").Rows(0).Item("Code").ToString = AccCode13 Then
                            If CardG_Daen > 0 Then
                                CardG_Daen = Round(CardG_Daen - SumJ, Users_Digits)
                            Else
                                CardG_Maden = Round(CardG_Maden + SumJ, Users_Digits)
                            End If
                            Ok = True
                        End If

                        If CBool(gDDSet.Tables("ACC_A").Rows(0).Item("NoName").ToString) = False And _
                            CardG_Maden + CardG_Daen <> 0 Then

                            If SMoney.Text = "العملة المستخدمة : مختلفة" Then
                                If DatabaseType = True Then
                                    If .Item(6, k).Value <> "" Then
                                        gDAdapter = New SqlDataAdapter("SELECT * FROM ACC_Y Where [Money] = '" & .Item(6, k).Value & "'", GSQLConnection)
                                    Else
                                        gDAdapter = New SqlDataAdapter("SELECT * FROM ACC_Y Where [Money] = '" & Users_Money & "'", GSQLConnection)
                                    End If
                                    gDAdapter.Fill(gDDSet, "ACC_Y")
                                Else
                                    If .Item(6, k).Value <> "" Then
                                        OleDbAdapter = New OleDbDataAdapter("SELECT * FROM ACC_Y Where [Money] = '" & .Item(6, k).Value & "'", AccessConnection)
                                    Else
                                        OleDbAdapter = New OleDbDataAdapter("SELECT * FROM ACC_Y Where [Money] = '" & Users_Money & "'", AccessConnection)
                                    End If
                                    OleDbAdapter.Fill(gDDSet, "ACC_Y")
                                End If

                                SolM = gDDSet.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                                TMoney = gDDSet.Tables("ACC_Y").Rows(0).Item("Money").ToString
                                RMoney = gDDSet.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                                gDDSet.Tables("ACC_Y").Clear()
                            Else
                                SolM = SolM1
                                TMoney = TMoney1
                                RMoney = RMoney1
                            End If

                            If CardG_Maden <> 0 Then
                                Make_HR(CardG_Maden, SolM, TMoney, True, gDDSet.Tables("ACC_A").Rows(0).Item("Code").ToString)
                            Else
                                Make_HR(CardG_Daen, SolM, TMoney, False, gDDSet.Tables("ACC_A").Rows(0).Item("Code").ToString)
                            End If
                            Data_Insert("ACC_E", _
                                "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], " & _
                                "[SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", _
                                T_NumRec & ", " & _
                                NumP & ", '" & _
                                TMoney & "', '" & _
                                RMoney & "', " & _
                                SolM & ", " & _
                                gDDSet.Tables("ACC_A").Rows(0).Item("Number").ToString & ", '" & _
                                gDDSet.Tables("ACC_A").Rows(0).Item("Code").ToString & "', '" & _
                                gDDSet.Tables("ACC_A").Rows(0).Item("Name").ToString & "', " & _
                                CardG_Maden & ", " & _
                                CardG_Daen & ", 'رصيد مدور', " & _
                                Change_To_String(False) & ", '', 0, '', 0, 0, 0, '', '', '" & Format(Now.Date, S_Date) & "'")
                            NumP = NumP + 1
                        End If
                    End If
                    gDDSet.Clear()
                    Bar1.Value = k + 1
                    Application.DoEvents()
                Next
                If Ok = False And SumJ <> 0 Then
                    If DatabaseType = True Then
                        gDAdapter = New SqlDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & Users_Code13 & "'", GSQLConnection)
                        gDAdapter.Fill(gDDSet, "ACC_A")
                    Else
                        OleDbAdapter = New OleDbDataAdapter("SELECT * FROM ACC_A Where [Code] = '" & Users_Code13 & "'", AccessConnection)
                        OleDbAdapter.Fill(gDDSet, "ACC_A")
                    End If
                    If gDDSet.Tables("ACC_A").Rows.Count > 0 Then
                        If SumJ > 0 Then
                            CardG_Maden = SumJ
                            CardG_Daen = 0
                        Else
                            CardG_Daen = Abs(SumJ)
                            CardG_Maden = 0
                        End If
                        If SMoney.Text = "العملة المستخدمة : مختلفة" Then
                            If DatabaseType = True Then
                                gDAdapter = New SqlDataAdapter("SELECT * FROM ACC_Y Where [Money] = '" & gDDSet.Tables("ACC_A").Rows(0).Item("Money").ToString & "'", GSQLConnection)
                                gDAdapter.Fill(gDDSet, "ACC_Y")
                            Else
                                OleDbAdapter = New OleDbDataAdapter("SELECT * FROM ACC_Y Where [Money] = '" & gDDSet.Tables("ACC_A").Rows(0).Item("Money").ToString & "'", AccessConnection)
                                OleDbAdapter.Fill(gDDSet, "ACC_Y")
                            End If
                            SolM = gDDSet.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                            TMoney = gDDSet.Tables("ACC_Y").Rows(0).Item("Money").ToString
                            RMoney = gDDSet.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                            gDDSet.Tables("ACC_Y").Clear()
                        Else
                            SolM = SolM1
                            TMoney = TMoney1
                            RMoney = RMoney1
                        End If
                        If CardG_Maden <> 0 Then
                            Make_HR(CardG_Maden, SolM, TMoney, True, gDDSet.Tables("ACC_A").Rows(0).Item("Code").ToString)
                        Else
                            Make_HR(CardG_Daen, SolM, TMoney, False, gDDSet.Tables("ACC_A").Rows(0).Item("Code").ToString)
                        End If
                        Data_Insert("ACC_E", _
                            "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], " & _
                            "[SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", _
                            T_NumRec & ", " & _
                            NumP & ", '" & _
                            TMoney & "', '" & _
                            RMoney & "', " & _
                            SolM & ", " & _
                            gDDSet.Tables("ACC_A").Rows(0).Item("Number").ToString & ", '" & _
                            gDDSet.Tables("ACC_A").Rows(0).Item("Code").ToString & "', '" & _
                            gDDSet.Tables("ACC_A").Rows(0).Item("Name").ToString & "', " & _
                            CardG_Maden & ", " & _
                            CardG_Daen & ", 'رصيد مدور', " & _
                            Change_To_String(False) & ", '', 0, '', 0, 0, 0, '', '', '" & Format(Now.Date, S_Date) & "'")
                        NumP = NumP + 1
                    End If
                    gDDSet.Clear()
                End If
            End With

            If SMoney.Text = "العملة المستخدمة : مختلفة" Then
                TMoney = Users_Money
                RMoney = Users_RmzMoney
                SolM = Users_SolM
            Else
                TMoney = TMoney1
                RMoney = RMoney1
                SolM = SolM1
            End If

            Data_UpDate("ACC_D", "[NumB] = 1, [NumRec] = 'قيد افتتاحي', " & _
                "[Money] = '" & TMoney & "', " & _
                "[RMoney] = '" & RMoney & "', " & _
                "[SolM] = " & SolM & ", " & _
                "[Send] = " & Change_To_String(True) & ", [SSend] = 'مرحل', [SSendE] = 'Send'", _
                " Where [Number] = " & T_NumRec)

            Application.DoEvents()

            ToolText.Text = "جاري إنشاء جرد بضاعة أول المدة"

            tNumInv = Add_Rec_Empty(13, "Stock_F")

            T_NumRec = Add_Rec_Empty(12, "ACC_D")

            NumP = 1
            CardG_Note = Format(Now.Date, S_Date)

            With NewD
                Bar1.Maximum = .Rows.Count
                For k = 0 To .Rows.Count - 1
                    CardG_UPrice = 0
                    CardG_Total = 0

                    CardG_Qty = Round(Val(.Rows(k).Item("QtyNow").ToString), Users_Digits)
                    If TSale = "حسب الفواتير" Then
                        CardG_Total = Round(Val(.Rows(k).Item("SUPrice").ToString), Users_Digits)
                        CardG_UPrice = Round(CardG_Total / CardG_Qty, Users_Digits)
                    Else
                        CardG_UPrice = Round(Val(.Rows(k).Item("SUPrice").ToString), Users_Digits)
                        CardG_Total = Round(CardG_UPrice * CardG_Qty, Users_Digits)
                    End If
                    CardG_Code = .Rows(k).Item("SCode").ToString
                    CardG_Name = .Rows(k).Item("SName").ToString
                    CardG_Type = .Rows(k).Item("SType").ToString
                    CardG_Stock = .Rows(k).Item("SStock").ToString
                    CardG_Group = .Rows(k).Item("SGroup").ToString
                    CardG_Color = .Rows(k).Item("SColor").ToString
                    CardG_SolM = .Rows(k).Item("SNumCode").ToString
                    CardG_Mensure = .Rows(k).Item("SMensure").ToString

                    Add_Items_Balance("أول المدة", _
                        TMoney1, _
                        SolM1, _
                        0, _
                        True, _
                        CardG_Code, _
                        CardG_Stock, _
                        CardG_Mensure, _
                        CardG_Color, _
                        CardG_Type, _
                        CardG_Qty, _
                        CardG_UPrice, _
                        CardG_Total, _
                        0)

                    Data_Insert("Stock_G", _
                        "[Number], [Num], [Stock], [Group], [NumCode], [Code], [Name], [Serial], [BarCode], [Note], [Mensure], [Color], " & _
                        "[Date1], [Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]", _
                        tNumInv & ", " & _
                        NumP & ", '" & _
                        CardG_Stock & "', '" & _
                        CardG_Group & "', " & _
                        CardG_SolM & ", '" & _
                        CardG_Code & "', '" & _
                        CardG_Name & "', '', '', '', '" & _
                        CardG_Mensure & "', '" & _
                        CardG_Color & "', '" & _
                        CardG_Note & "', '" & _
                        CardG_Note & "', '" & _
                        CardG_Type & "', '', 0, 0, " & _
                        CardG_Qty & ", " & _
                        CardG_UPrice & ", " & _
                        CardG_Total & ", 0, 0, " & _
                        Change_To_String(False))
                    NumP = NumP + 1
                    Bar1.Value = k + 1
                    Application.DoEvents()
                Next
            End With
            NewD.Clear()

            Data_Insert("ACC_E", _
                "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], " & _
                "[SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", _
                T_NumRec & ", 1, '" & _
                TMoney & "', '" & _
                RMoney & "', " & _
                SolM & ", " & _
                AccNum2 & ", '" & _
                AccCode2 & "', '" & _
                AccName2 & "', " & _
                SumJ & ", " & _
                0 & ", 'جرد كمية أول المدة رقم 1', " & _
                Change_To_String(False) & ", '', 0, '', 0, 0, 0, '', '', '" & CardG_Note & "'")
            Make_HR(SumJ, SolM, TMoney, True, AccCode2)

            Data_Insert("ACC_E", _
                "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Daen], [Maden], [Note], [Abeer], " & _
                "[SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", _
                T_NumRec & ", 2, '" & _
                TMoney & "', '" & _
                RMoney & "', " & _
                SolM & ", " & _
                AccNum13 & ", '" & _
                AccCode13 & "', '" & _
                AccName13 & "', " & _
                SumJ & ", " & _
                0 & ", 'جرد كمية أول المدة رقم 1', " & _
                Change_To_String(False) & ", '', 0, '', 0, 0, 0, '', '', '" & CardG_Note & "'")
            Make_HR(SumJ, SolM, TMoney, False, AccCode13)

            Data_UpDate("ACC_D", "[NumB] = 2, " & _
                "[Code] = 10, [NoInv] = 'أول المدة', [NoInvE] = 'Opening Inventory', " & _
                "[NumRec] = '1', " & _
                "[NumInv] = " & tNumInv & ", " & _
                "[Maden] = " & SumJ & ", " & _
                "[Daen] = " & SumJ & ", " & _
                "[Money] = '" & TMoney & "', " & _
                "[RMoney] = '" & RMoney & "', " & _
                "[SolM] = " & SolM & ", " & _
                "[Send] = " & Change_To_String(True) & ", [SSend] = 'مرحل', [SSendE] = '" & To_English("مرحل") & "'", _
                " Where [Number] = " & T_NumRec)

            Data_UpDate("Stock_F", "[NumB] = 1, [CodeInv] = 5, [NoInv] = 'أول المدة', [NoInvE] = 'Opening Inventory', " & _
                "[NumInv] = '1', [NumRec] = " & T_NumRec & ", " & _
                "[Total] = " & SumJ & ", " & _
                "[SolNet] = " & SumJ & ", " & _
                "[Money] = '" & TMoney & "', " & _
                "[RMoney] = '" & RMoney & "', " & _
                "[SolM] = " & SolM & ", " & _
                "[NumCode] = " & AccNum2 & ", [Code] = '" & AccCode2 & "', [Name] = '" & AccName2 & "', " & _
                "[TSale] = '" & TSale & "', [TSaleE] = '" & To_English(TSale) & "', " & _
                "[Send] = " & Change_To_String(True) & ", [SSend] = 'مرحل', [SSendE] = '" & To_English("مرحل") & "'", _
                " Where [Number] = " & tNumInv)

            ToolText.Text = "جاري ترتيب أرقام الحسابات والزبائن"

            If DatabaseType = True Then
                gDAdapter = New SqlDataAdapter("SELECT * FROM [ACC_A]", GSQLConnection)
                gDAdapter.Fill(NewDDSet, "ACC_A")

                gDAdapter = New SqlDataAdapter("SELECT * FROM [ACC_B]", GSQLConnection)
                gDAdapter.Fill(NewDDSet, "ACC_B")
            Else
                OleDbAdapter = New OleDbDataAdapter("SELECT * FROM [ACC_A]", AccessConnection)
                OleDbAdapter.Fill(NewDDSet, "ACC_A")

                OleDbAdapter = New OleDbDataAdapter("SELECT * FROM [ACC_B]", AccessConnection)
                OleDbAdapter.Fill(NewDDSet, "ACC_B")
            End If

            Bar1.Maximum = NewDDSet.Tables("ACC_A").Rows.Count

            For k = 0 To NewDDSet.Tables("ACC_A").Rows.Count - 1
                tCode = NewDDSet.Tables("ACC_A").Rows(k).Item("Code").ToString
                T_NumRec = NewDDSet.Tables("ACC_A").Rows(k).Item("Number").ToString
                Data_UpDate("ACC_E", "[NumCode] = " & T_NumRec, _
                    " Where [Code] = '" & tCode & "'")
                Data_UpDate("ACC_K", "[NumCode1] = " & T_NumRec, _
                    " Where [Code1] = '" & tCode & "'")
                Data_UpDate("ACC_K", "[NumCode2] = " & T_NumRec, _
                    " Where [Code2] = '" & tCode & "'")
                Data_UpDate("ACC_K", "[NumCode3] = " & T_NumRec, _
                    " Where [Code3] = '" & tCode & "'")
                Data_UpDate("Constants", "[NumCode1] = " & T_NumRec, _
                    " Where [Code1] = '" & tCode & "'")
                Data_UpDate("Constants", "[NumCode2] = " & T_NumRec, _
                    " Where [Code2] = '" & tCode & "'")
                Data_UpDate("Constants", "[NumCode3] = " & T_NumRec, _
                    " Where [Code3] = '" & tCode & "'")
                Data_UpDate("Constants", "[NumCode4] = " & T_NumRec, _
                    " Where [Code4] = '" & tCode & "'")
                Data_UpDate("Constants", "[NumCode5] = " & T_NumRec, _
                    " Where [Code5] = '" & tCode & "'")
                Data_UpDate("Constants", "[NumCode6] = " & T_NumRec, _
                    " Where [Code6] = '" & tCode & "'")
                Data_UpDate("Constants", "[NumCode7] = " & T_NumRec, _
                    " Where [Code7] = '" & tCode & "'")
                Data_UpDate("Constants", "[NumCode8] = " & T_NumRec, _
                    " Where [Code8] = '" & tCode & "'")
                Data_UpDate("Constants", "[NumCode9] = " & T_NumRec, _
                    " Where [Code9] = '" & tCode & "'")
                Data_UpDate("Constants", "[NumCode10] = " & T_NumRec, _
                    " Where [Code10] = '" & tCode & "'")
                Data_UpDate("Constants", "[NumCode11] = " & T_NumRec, _
                    " Where [Code11] = '" & tCode & "'")
                Data_UpDate("Constants", "[NumCode12] = " & T_NumRec, _
                    " Where [Code12] = '" & tCode & "'")
                Data_UpDate("Constants", "[NumCode13] = " & T_NumRec, _
                    " Where [Code13] = '" & tCode & "'")
                Data_UpDate("Constants", "[NumCode14] = " & T_NumRec, _
                    " Where [Code14] = '" & tCode & "'")
                Data_UpDate("Stock_F", "[NumCode] = " & T_NumRec, _
                    " Where [Code] = '" & tCode & "'")

                Bar1.Value = k + 1
                Application.DoEvents()
            Next

            Bar1.Maximum = NewDDSet.Tables("ACC_B").Rows.Count

            For k = 0 To NewDDSet.Tables("ACC_B").Rows.Count - 1
                tCode = NewDDSet.Tables("ACC_B").Rows(k).Item("Code").ToString
                T_NumRec = NewDDSet.Tables("ACC_B").Rows(k).Item("Number").ToString
                Data_UpDate("ACC_E", "[NCustomer] = " & T_NumRec, _
                    " Where [CCode] = '" & tCode & "'")
                Data_UpDate("ACC_K", "[NCustomer] = " & T_NumRec, _
                    " Where [CCode] = '" & tCode & "'")
                Data_UpDate("Stock_F", "[NCustomer] = " & T_NumRec, _
                    " Where [CCode] = '" & tCode & "'")
                Bar1.Value = k + 1
                Application.DoEvents()
            Next
            NewDDSet.Clear()

            ToolText.Text = "جاري ترتيب أرقام المواد والمجموعات"

            If DatabaseType = True Then
                gDAdapter = New SqlDataAdapter("SELECT * FROM [Stock_A]", GSQLConnection)
                gDAdapter.Fill(NewDDSet, "Stock_A")

                gDAdapter = New SqlDataAdapter("SELECT * FROM [Stock_W]", GSQLConnection)
                gDAdapter.Fill(NewDDSet, "Stock_W")
            Else
                OleDbAdapter = New OleDbDataAdapter("SELECT * FROM [Stock_A]", AccessConnection)
                OleDbAdapter.Fill(NewDDSet, "Stock_A")

                OleDbAdapter = New OleDbDataAdapter("SELECT * FROM [Stock_W]", AccessConnection)
                OleDbAdapter.Fill(NewDDSet, "Stock_W")
            End If

            Bar1.Maximum = NewDDSet.Tables("Stock_A").Rows.Count

            For k = 0 To NewDDSet.Tables("Stock_A").Rows.Count - 1
                tCode = NewDDSet.Tables("Stock_A").Rows(k).Item("Code").ToString
                T_NumRec = NewDDSet.Tables("Stock_A").Rows(k).Item("Number").ToString
                Data_UpDate("Stock_A", "[NumG] = " & T_NumRec, _
                    " Where [CodeG] = '" & tCode & "'")
                Data_UpDate("Stock_C", "[NumCode] = " & T_NumRec, _
                    " Where [Code] = '" & tCode & "'")
                Data_UpDate("Stock_G", "[NumCode] = " & T_NumRec, _
                    " Where [Code] = '" & tCode & "'")

                Bar1.Value = k + 1
                Application.DoEvents()
            Next
            Bar1.Maximum = NewDDSet.Tables("Stock_W").Rows.Count

            For k = 0 To NewDDSet.Tables("Stock_W").Rows.Count - 1
                tCode = NewDDSet.Tables("Stock_W").Rows(k).Item("Code").ToString
                T_NumRec = NewDDSet.Tables("Stock_W").Rows(k).Item("Number").ToString
                Data_UpDate("Stock_A", "[GNum] = " & T_NumRec, _
                    " Where [GCode] = '" & tCode & "'")
                Bar1.Value = k + 1
                Application.DoEvents()
            Next
            NewDDSet.Clear()

            DataName = DataB

            Betwen.Visible = True

            If DatabaseType = True Then
                gConn1.Close()

                GSQLConnection.Close()

                GSQLConnection.ConnectionString = SrvrConnectionString & "Initial Catalog=" & DataName & ";"
                GSQLConnection.Open()
            Else
                OleDbOpen.Close()
                AccessConnection.Close()

                AccessConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:DataBase Password=YOUR_DB_PASSWORD;Data Source=" & DataName & ";")
                AccessConnection.Open()
            End If

            Me.Cursor = Cursors.Default
            ToolText.Text = ""
            Bar1.Visible = False
            MessageBox.Show("تمت عملية تدوير القيود بنجاح", STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        Exit Sub
ErrHandler:
        Me.Cursor = Cursors.Default
        ToolText.Text = ""
        Bar1.Visible = False
        Betwen.Visible = True
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
        ' Back to the file that was open, as at the end of the rollover.
        Close_DataBaseAccess(OleDbOpen)
        DataName = DataB
        GeneralConnection(DataName, False)
    End Sub
End Class
