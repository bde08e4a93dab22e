' Loads one ACC_K record into the FrmQN5 card, checks that its NumDoc is not already used by
' another record with the same NoInv, and inserts entry rows into ACC_E. Fill_Card resets the
' controls and form-level fields, then fills them from the ACC_K row whose Number equals NumRec;
' when no such row exists, it gets a new NumB from Read_NumB_ACC_K. Add_Rec later reads values
' that Fill_Card leaves behind, such as NumQ, Send, NumInv and the customer fields, so Fill_Card
' has to run first. Each query goes to SQL Server or to Access depending on DatabaseType, and
' every method carries on past errors.
Option Strict Off
Option Explicit On
Imports ADODB
Imports VB = Microsoft.VisualBasic
Partial Public Class FrmQN5
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
#End Region 
    ''' <summary>
    ''' When MR is True, the account, customer, currency and NoInv fields are also reset to the
    ''' current user's defaults, not just the document fields.
    ''' </summary>
    Private Sub Fill_Card(ByVal MR As Boolean)
        ' Any column that fails to convert is skipped, so its control keeps the default set just
        ' below.
        On Error Resume Next
        If MR = True Then
            SolM.Text = Users_SolM : NoInv.Text = tNoInv : NumCode1 = 0 : Code1.Text = "" : Name1.Text = ""
            NumCode3 = 0 : Code3.Text = "" : Name3.Text = "" : NCustomer = 0 : CCode.Text = "" : Customer.Text = ""
            Code2.Text = Users_Code11 : Name2.Text = Users_Name11 : SMoney.Text = Users_Money : RMoney.Text = Users_RmzMoney
        End If
        ' These defaults are what a new record shows, and also what stays on screen when a stored
        ' column cannot be converted.
        Note.Text = "" : Send = False : NumDoc.Text = "" : FDate.Value = Date.Now.Date : NumB.Text = "" : Amount.Text = 0 : NumInv = 0 : NumQ = 0
        SolPay.Text = 0 : SType.Text = "" : TDate.Value = Date.Now.Date : EmDate.Text = "" : PDate.Text = "" : SP.Checked = False : Audit.Checked = False
        SNumInv.Text = "" : EnDate.Text = "" : RDate.Text = "" : ACC_D_NumB = 0 : SPay = ""

        If DatabaseType Then
            ' NumRec is concatenated without quotes, so it must hold a number for the query to
            ' parse.
            Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_K] Where [Number] = " & NumRec, GSQLConnection)
            Adapt.Fill(DS, "ACC_K")
        Else
            AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_K] Where [Number] = " & NumRec, AccessConnection)
            AAdapt.Fill(DS, "ACC_K")
        End If

        ' Zero rows means NumRec names no stored record, so the card is set up as a new one.
        If DS.Tables("ACC_K").Rows.Count > 0 Then
            SPay = DS.Tables("ACC_K").Rows(0)("SPay").ToString
            ' NumQ comes from NumRec1, and Add_Rec writes it as the [Number] of every ACC_E row.
            NumQ = DS.Tables("ACC_K").Rows(0)("NumRec1").ToString
            NumRec2 = DS.Tables("ACC_K").Rows(0)("NumRec2").ToString
            NumRec3 = DS.Tables("ACC_K").Rows(0)("NumRec3").ToString
            NumRec4 = DS.Tables("ACC_K").Rows(0)("NumRec4").ToString
            NumRec5 = DS.Tables("ACC_K").Rows(0)("NumRec5").ToString
            NumB.Text = DS.Tables("ACC_K").Rows(0)("NumB").ToString
            NumDoc.Text = DS.Tables("ACC_K").Rows(0)("NumDoc").ToString
            ' Option Strict Off lets the string convert to a Date at run time. An empty or invalid
            ' value throws, and that line is skipped.
            FDate.Value = DS.Tables("ACC_K").Rows(0)("FDate").ToString
            TDate.Value = DS.Tables("ACC_K").Rows(0)("TDate").ToString
            SMoney.Text = DS.Tables("ACC_K").Rows(0)("Money").ToString
            RMoney.Text = DS.Tables("ACC_K").Rows(0)("RMoney").ToString
            SolM.Text = DS.Tables("ACC_K").Rows(0)("SolM").ToString
            LRMoney.Text = DS.Tables("ACC_K").Rows(0)("RMoney").ToString
            LSolM.Text = DS.Tables("ACC_K").Rows(0)("SolM").ToString
            NoInv.Text = DS.Tables("ACC_K").Rows(0)("NoInv").ToString
            SType.Text = DS.Tables("ACC_K").Rows(0)("Type").ToString
            Note.Text = DS.Tables("ACC_K").Rows(0)("Note").ToString
            Amount.Text = DS.Tables("ACC_K").Rows(0)("Amount").ToString
            SolPay.Text = DS.Tables("ACC_K").Rows(0)("SolPay").ToString
            ' "True" and "False" strings convert to Boolean. An empty value fails, so the box
            ' stays unchecked.
            SP.Checked = DS.Tables("ACC_K").Rows(0)("SP").ToString
            Audit.Checked = DS.Tables("ACC_K").Rows(0)("Audit").ToString
            Send = DS.Tables("ACC_K").Rows(0)("Send").ToString
            Code1.Text = DS.Tables("ACC_K").Rows(0)("Code1").ToString
            Name1.Text = DS.Tables("ACC_K").Rows(0)("Name1").ToString
            NumCode1 = DS.Tables("ACC_K").Rows(0)("NumCode1").ToString
            Code2.Text = DS.Tables("ACC_K").Rows(0)("Code2").ToString
            Name2.Text = DS.Tables("ACC_K").Rows(0)("Name2").ToString
            NumCode2 = DS.Tables("ACC_K").Rows(0)("NumCode2").ToString
            Code3.Text = DS.Tables("ACC_K").Rows(0)("Code3").ToString
            Name3.Text = DS.Tables("ACC_K").Rows(0)("Name3").ToString
            NumCode3 = DS.Tables("ACC_K").Rows(0)("NumCode3").ToString
            CCode.Text = DS.Tables("ACC_K").Rows(0)("CCode").ToString
            Customer.Text = DS.Tables("ACC_K").Rows(0)("Customer").ToString
            NCustomer = DS.Tables("ACC_K").Rows(0)("NCustomer").ToString
            SNumInv.Text = DS.Tables("ACC_K").Rows(0)("SNumInv").ToString
            NumInv = DS.Tables("ACC_K").Rows(0)("NumInv").ToString
            EnDate.Text = DS.Tables("ACC_K").Rows(0)("EnDate").ToString
            EmDate.Text = DS.Tables("ACC_K").Rows(0)("EmDate").ToString
            PDate.Text = DS.Tables("ACC_K").Rows(0)("PDate").ToString
            RDate.Text = DS.Tables("ACC_K").Rows(0)("RDate").ToString
            Me.Text = "مستند مالي / " & DS.Tables("ACC_K").Rows(0)("UserName").ToString & " - " & DS.Tables("ACC_K").Rows(0)("SPay").ToString
        Else
            ' In this branch, i receives the number produced for NoInv, and that number is shown
            ' in NumB.
            Read_NumB_ACC_K(NoInv.Text, i)
            NumB.Text = i
            ' Users_Check(4) decides whether a new record's NumDoc starts out equal to NumB.
            If Users_Check(4) = True Then NumDoc.Text = NumB.Text
            Me.Text = "مستند مالي / " & Users_UserName & " - " & "جديد"
        End If

        ' Fill adds rows to the existing ACC_K table. Without clearing it, Rows(0) on the next
        ' call would still be this record.
        DS.Clear()
        Majed()
    End Sub
    ''' <summary>
    ''' Sets Ok to False only when some other ACC_K record already has the same NoInv and NumDoc.
    ''' Otherwise Ok is set to True.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next
        If DatabaseType Then
            ' Single quotes are doubled so the typed text stays inside the SQL string literals.
            gSQLCmd.CommandText = "Select [Number] From [ACC_K] Where [NoInv] = '" & NoInv.Text.Replace("'", "''") & "' And [NumDoc] = '" & NumDoc.Text.Replace("'", "''") & "'"
            gDR = gSQLCmd.ExecuteReader
            ' Only the first matching row is examined.
            gDR.Read()
            If gDR.HasRows = False Then
                Ok = True
            ElseIf gDR("Number") = NumRec Then
                Ok = True
            ElseIf gDR("Number") <> NumRec Then
                Ok = False
            End If
            ' The reader must be closed before the shared command or connection can run another
            ' query.
            gDR.Close()
        Else
            AccessCmd.CommandText = "Select [Number] From [ACC_K] Where [NoInv] = '" & NoInv.Text.Replace("'", "''") & "' And [NumDoc] = '" & NumDoc.Text.Replace("'", "''") & "'"
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            If AccessDR.HasRows = False Then
                Ok = True
            ElseIf AccessDR("Number") = NumRec Then
                Ok = True
            ElseIf AccessDR("Number") <> NumRec Then
                Ok = False
            End If
            AccessDR.Close()
        End If
    End Sub
    ''' <summary>
    ''' Inserts one ACC_E row for account SCode. TF puts Amount on the Maden side when True and on
    ''' the Daen side when False. When Send is set, balances are updated as well.
    ''' </summary>
    Private Sub Add_Rec(ByVal SCode As String, ByVal SName As String, ByVal NumCode As Integer, ByVal TF As Boolean)
        On Error Resume Next
        Dim NNumInv, NNCode, SNCode As String
        Dim INNumInv, NNCust As Integer

        ' In a single-line If, every statement joined by colons belongs to its branch. The invoice
        ' link is therefore kept only while Inv is True.
        If Inv = True Then NNumInv = SNumInv.Text : INNumInv = NumInv Else NNumInv = "" : INNumInv = 0
        ' Customer fields are written only on the Code1 line and only when no invoice is linked.
        If SCode = Code1.Text And INNumInv = 0 Then NNCode = CCode.Text : SNCode = Customer.Text : NNCust = NCustomer Else NNCode = "" : SNCode = "" : NNCust = 0

        ' The two inserts differ only in the order of [Maden] and [Daen]. For example, with Amount
        ' "150", TF True stores Maden 150 and Daen 0, while TF False stores Daen 150 and Maden 0.
        If TF = True Then
            Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", NumQ & ", " & NumP & ", " & "'" & SMoney.Text.Replace("'", "''") & "', '" & RMoney.Text.Replace("'", "''") & "', " & Val(SolM.Text) & ", " & NumCode & ", '" & SCode.Replace("'", "''") & "', '" & SName.Replace("'", "''") & "', " & Val(Amount.Text) & ", 0, '" & CStr(gStr).Replace("'", "''") & "', " & Change_To_String(False) & ", " & "'', 0, '" & NNumInv.Replace("'", "''") & "', " & INNumInv & ", 0, " & NNCust & ", '" & NNCode.Replace("'", "''") & "', '" & SNCode.Replace("'", "''") & "', '" & Format(FDate.Value, S_Date) & "'")
        Else
            Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Daen], [Maden], [Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], [Date]", NumQ & ", " & NumP & ", " & "'" & SMoney.Text.Replace("'", "''") & "', '" & RMoney.Text.Replace("'", "''") & "', " & Val(SolM.Text) & ", " & NumCode & ", '" & SCode.Replace("'", "''") & "', '" & SName.Replace("'", "''") & "', " & Val(Amount.Text) & ", 0, '" & CStr(gStr).Replace("'", "''") & "', " & Change_To_String(False) & ", " & "'', 0, '" & NNumInv.Replace("'", "''") & "', " & INNumInv & ", 0, " & NNCust & ", '" & NNCode.Replace("'", "''") & "', '" & SNCode.Replace("'", "''") & "', '" & Format(FDate.Value, S_Date) & "'")
        End If

        ' Send comes from the loaded record, so balance updates happen only for records stored
        ' with Send set.
        If Send = True Then
            If TF = True Then
                ' NNCode is non-empty only when INNumInv is 0, so at most one of Make_HR_A and
                ' Ins_To_Pay runs per call.
                If NNCode <> "" Then Make_HR_A(Val(Amount.Text), Val(SolM.Text), SMoney.Text, True, NNCode)
                ' A negative result only triggers a warning. The row has already been inserted,
                ' and processing continues.
                If Make_HR(Val(Amount.Text), Val(SolM.Text), SMoney.Text, True, SCode) < 0 Then MsgBox("تجاوز الحساب " & SCode & " - " & SName & " اعتماده المخصص", MsgBoxStyle.Exclamation, STitle)
                ' The Boolean passed here is the opposite of TF.
                If Inv = True And INNumInv <> 0 Then Ins_To_Pay(Val(Amount.Text), 0, INNumInv, False, Val(SolM.Text), NumQ, "", SCode, SName, NumCode)
            Else
                If NNCode <> "" Then Make_HR_A(Val(Amount.Text), Val(SolM.Text), SMoney.Text, False, NNCode)
                If Make_HR(Val(Amount.Text), Val(SolM.Text), SMoney.Text, False, SCode) < 0 Then MsgBox("تجاوز الحساب " & SCode & " - " & SName & " اعتماده المخصص", MsgBoxStyle.Exclamation, STitle)
                If Inv = True And INNumInv <> 0 Then Ins_To_Pay(Val(Amount.Text), 0, INNumInv, True, Val(SolM.Text), NumQ, "", SCode, SName, NumCode)
            End If
        End If
        ' Inv is cleared, so the caller must set it again before each line that should carry the
        ' invoice.
        Inv = False
    End Sub


End Class
