' Edits one incoming-and-outgoing money transfer, kept as an ACC_F row, plus a linked ACC_D header
' and its ACC_E lines, against SQL Server or Access depending on DatabaseType. Load takes the
' record number from T_NumRec, and Fill_Card either copies that ACC_F row into the controls or
' resets them and reserves a new NumB. Saving runs from CmdSave, CmdNew or CmdExit through S_Save,
' which validates and settles the posting choice, into SS_Save, which undoes and deletes the old
' lines, creates missing header rows, writes fresh lines through Add_Rec and then updates both
' headers. The shared DS dataset and the fields NumRec, NumQ, NumP and Send carry state between
' these steps. CmdPrint copies the values shown on screen into a local report database for a
' Crystal report.
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports CrystalDecisions.Windows.Forms
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Drawing.Printing
Imports Microsoft.SqlServer

Public Class FrmQN8
    ''' <summary>
    ''' Single dataset reused by every query on the form. Fill appends rows to a table of the same
    ''' name, so each routine clears DS, or the ACC_A table, after reading it. Otherwise the next
    ''' Rows(0) would still see old rows.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Ok is set by S_Save and read by CmdNew and CmdExit to decide whether to go on. Send says
    ''' whether the transfer is posted: Add_Rec calls Make_HR only while it is True, and it is saved
    ''' into ACC_F and ACC_D.
    ''' </summary>
    Dim Ok As Boolean, Send As Boolean
    Dim Adapt As New SqlClient.SqlDataAdapter
    ''' <summary>
    ''' Parallel lists filled by Read_Money alongside SMoney and kept on the same index, so the
    ''' selected currency's symbol and rate can be read from their Text. Assigning their Text
    ''' selects the item with that text.
    ''' </summary>
    Dim LRMoney As New ListBox
    Dim LSolM As New ListBox
    Dim LRMoney1 As New ListBox
    Dim LSolM1 As New ListBox
    ''' <summary>
    ''' Access counterpart of Adapt, used whenever DatabaseType is False.
    ''' </summary>
    Dim AAdapt As New OleDb.OleDbDataAdapter
    ''' <summary>
    ''' Number of the ACC_A account resolved from SCode. 0 means no account, and SS_Save then writes
    ''' no settlement lines. NumCode1 to NumCode3 do the same for Code1 to Code3.
    ''' </summary>
    Dim NumCode As Integer
    Dim NumCode1 As Integer
    Dim NumCode2 As Integer
    Dim NumCode3 As Integer
    ''' <summary>
    ''' Number of the ACC_F row on screen; 0 means a new card that SS_Save has not yet created.
    ''' </summary>
    Dim NumRec As Integer
    ''' <summary>
    ''' Number of the linked ACC_D row, stored in the NumRec column of ACC_F; 0 until SS_Save
    ''' creates it.
    ''' </summary>
    Dim NumQ As Integer
    ''' <summary>
    ''' i is scratch space for the number read back from Read_NumB_ACC_F and for dialog results.
    ''' NumP is the line number Add_Rec writes into ACC_E.Num, raised before each extra line so
    ''' lines stay consecutive.
    ''' </summary>
    Dim i, NumP As Integer
    ''' <summary>
    ''' Number filled by Read_NumB_ACC_D when a new ACC_D row is made, and written to ACC_D.NumB. It
    ''' stays 0 when the card already had a header.
    ''' </summary>
    Dim ACC_D_NumB As Integer

    ''' <summary>
    ''' First resets every control to a blank card in the user's default currency, then overwrites
    ''' the controls from the ACC_F row whose Number is NumRec, if one exists. When no row matches,
    ''' it reserves the next NumB instead. It ends by clearing DS and calling Majed so the buttons
    ''' match the new state.
    ''' </summary>
    Private Sub Fill_Card()
        ' A failing assignment is skipped and the next one runs, so a column value that does not
        ' convert leaves the default set above in place.
        On Error Resume Next
        SDate.Value = Now.Date
        Amount.Text = 0
        SolPay.Text = 0
        SMoney.Text = Users_Money
        LRMoney.Text = Users_RmzMoney
        LSolM.Text = Users_SolM

        FSName.Text = ""
        FPhone.Text = ""
        City.Text = ""
        TSName.Text = ""
        TPhone.Text = ""

        ' Clearing SCode.Text also raises SCode_TextChanged, which zeroes NumCode and SName again;
        ' the same holds for Code1 to Code3.
        NumCode = 0
        SCode.Text = ""
        SName.Text = ""

        NumCode1 = 0
        Code1.Text = ""
        Name1.Text = ""

        NumCode2 = 0
        Code2.Text = ""
        Name2.Text = ""

        NumCode3 = 0
        Code3.Text = ""
        Name3.Text = ""

        Pay.Text = 0
        Note.Text = ""
        Send = False
        NumB.Text = ""
        Comm2.Text = 0
        NumQ = 0
        Comm1.Text = 0
        Comm.Text = 0
        ACC_D_NumB = 0

        SP.Checked = False
        Audit.Checked = False
        Comm3.Text = 0
        Money1.Text = Users_Money
        LRMoney1.Text = Users_RmzMoney
        LSolM1.Text = Users_SolM
        SolM1.Text = Users_SolM

        ' Every query on the form picks the SQL Server connection when DatabaseType is True and
        ' the Access connection otherwise.
        If DatabaseType = True Then
            Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_F] Where [Number] = " & NumRec, GSQLConnection)
            Adapt.Fill(DS, "ACC_F")
        Else
            AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_F] Where [Number] = " & NumRec, AccessConnection)
            AAdapt.Fill(DS, "ACC_F")
        End If

        If DS.Tables("ACC_F").Rows.Count > 0 Then
            ' ACC_F keeps the linked ACC_D number in its NumRec column, as SS_Save writes [NumRec]
            ' = NumQ.
            NumQ = DS.Tables("ACC_F").Rows(0).Item("NumRec").ToString
            NumB.Text = DS.Tables("ACC_F").Rows(0).Item("NumB").ToString
            SDate.Value = DS.Tables("ACC_F").Rows(0).Item("Date").ToString
            Amount.Text = DS.Tables("ACC_F").Rows(0).Item("Amount").ToString
            ' Amount_TextChanged has already recomputed SolPay from the new Amount. It runs again
            ' when Comm is set below, so whenever Comm's text changes the loaded SolPay ends up as
            ' Amount minus Comm.
            SolPay.Text = DS.Tables("ACC_F").Rows(0).Item("SolPay").ToString
            SMoney.Text = DS.Tables("ACC_F").Rows(0).Item("Money").ToString
            LRMoney.Text = DS.Tables("ACC_F").Rows(0).Item("RMoney").ToString
            LSolM.Text = DS.Tables("ACC_F").Rows(0).Item("SolM").ToString
            Comm.Text = DS.Tables("ACC_F").Rows(0).Item("Comm").ToString
            FSName.Text = DS.Tables("ACC_F").Rows(0).Item("FName").ToString
            FPhone.Text = DS.Tables("ACC_F").Rows(0).Item("FPhone").ToString
            City.Text = DS.Tables("ACC_F").Rows(0).Item("City").ToString
            TSName.Text = DS.Tables("ACC_F").Rows(0).Item("TName").ToString
            TPhone.Text = DS.Tables("ACC_F").Rows(0).Item("TPhone").ToString
            Comm1.Text = DS.Tables("ACC_F").Rows(0).Item("Comm1").ToString
            Comm2.Text = DS.Tables("ACC_F").Rows(0).Item("Comm2").ToString
            Comm3.Text = DS.Tables("ACC_F").Rows(0).Item("Comm3").ToString

            Pay.Text = DS.Tables("ACC_F").Rows(0).Item("Pay").ToString
            ' Setting Money1 can raise Money1_SelectedIndexChanged, which copies the list rate
            ' into SolM1. SolM1 is assigned from the row afterwards, so the stored rate wins over
            ' the list default.
            Money1.Text = DS.Tables("ACC_F").Rows(0).Item("Money1").ToString
            LRMoney1.Text = DS.Tables("ACC_F").Rows(0).Item("RMoney1").ToString
            LSolM1.Text = DS.Tables("ACC_F").Rows(0).Item("SolM1").ToString
            SolM1.Text = DS.Tables("ACC_F").Rows(0).Item("SolM1").ToString

            Note.Text = DS.Tables("ACC_F").Rows(0).Item("Note").ToString
            SP.Checked = DS.Tables("ACC_F").Rows(0).Item("SP").ToString
            Audit.Checked = DS.Tables("ACC_F").Rows(0).Item("Audit").ToString

            ' Loaded so that a later save knows the record was already posted; S_Save never resets
            ' a posted card to unposted.
            Send = DS.Tables("ACC_F").Rows(0).Item("Send").ToString
            Code1.Text = DS.Tables("ACC_F").Rows(0).Item("Code1").ToString
            Name1.Text = DS.Tables("ACC_F").Rows(0).Item("Name1").ToString
            ' Code1_TextChanged has already looked up NumCode1 from ACC_A; the stored number then
            ' replaces that result, and the same happens for NumCode, NumCode2 and NumCode3.
            NumCode1 = DS.Tables("ACC_F").Rows(0).Item("NumCode1").ToString
            SCode.Text = DS.Tables("ACC_F").Rows(0).Item("Code").ToString
            SName.Text = DS.Tables("ACC_F").Rows(0).Item("Name").ToString
            NumCode = DS.Tables("ACC_F").Rows(0).Item("NumCode").ToString
            Code2.Text = DS.Tables("ACC_F").Rows(0).Item("Code2").ToString
            Name2.Text = DS.Tables("ACC_F").Rows(0).Item("Name2").ToString
            NumCode2 = DS.Tables("ACC_F").Rows(0).Item("NumCode2").ToString
            Code3.Text = DS.Tables("ACC_F").Rows(0).Item("Code3").ToString
            Name3.Text = DS.Tables("ACC_F").Rows(0).Item("Name3").ToString
            NumCode3 = DS.Tables("ACC_F").Rows(0).Item("NumCode3").ToString
            ' Window caption shows the user who last saved and the settlement status text stored
            ' in SPay.
            Me.Text = "حوالة واردة صادرة / " & DS.Tables("ACC_F").Rows(0).Item("UserName").ToString & " - " & DS.Tables("ACC_F").Rows(0).Item("SPay").ToString
        Else
            ' New card: Read_NumB_ACC_F leaves the next serial for this transfer type in i, which
            ' is shown in NumB.
            Call Module2.Read_NumB_ACC_F("واردة صادرة", i)
            NumB.Text = i
            Me.Text = "حوالة واردة صادرة / " & Users_UserName & " - جديد"
        End If
        ' Empties every table in DS so the next Fill does not append to this row.
        DS.Clear()
        Majed()
    End Sub

    ''' <summary>
    ''' Doubles each single quote so text can sit inside a quoted SQL literal. For example ab'c
    ''' becomes ab''c, and Nothing becomes an empty string.
    ''' </summary>
    Private Function SqlStr(ByVal Value As String) As String
        If Value Is Nothing Then Return ""
        Return Value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Inserts line NumP of header NumQ into ACC_E, with gStr as its note, so callers must set gStr
    ''' and NumP first. TF True puts Sol in Maden with 0 in Daen; False puts Sol in Daen with 0 in
    ''' Maden. When Send is True, the same amount and side go to Make_HR, which SS_Save later undoes
    ''' with the negated amount.
    ''' </summary>
    Private Sub Add_Rec(ByVal Sol As Double, ByVal SCode As String, ByVal SName As String, ByVal NumCode As Integer, ByVal tMoney As String, ByVal tRMoney As String, ByVal tSolM As Double, ByVal TF As Boolean)
        On Error Resume Next
        ' Both value lists are the same; only the column list differs, with [Maden] and [Daen]
        ' swapped, so Sol lands in Maden for True and in Daen for False.
        If TF Then
            Call Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], [Note], [Abeer], [Date]", NumQ & ", " & NumP & ", '" & SqlStr(tMoney) & "', '" & SqlStr(tRMoney) & "', " & tSolM & ", " & NumCode & ", '" & SqlStr(SCode) & "', '" & SqlStr(SName) & "', " & Sol & ", 0, '" & SqlStr(gStr) & "', " & Change_To_String(False) & ", '" & Format(SDate.Value, S_Date) & "'")
        Else
            Call Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Daen], [Maden], [Note], [Abeer], [Date]", NumQ & ", " & NumP & ", '" & SqlStr(tMoney) & "', '" & SqlStr(tRMoney) & "', " & tSolM & ", " & NumCode & ", '" & SqlStr(SCode) & "', '" & SqlStr(SName) & "', " & Sol & ", 0, '" & SqlStr(gStr) & "', " & Change_To_String(False) & ", '" & Format(SDate.Value, S_Date) & "'")
        End If

        If Send Then
            If TF Then
                Sol = Make_HR(Sol, tSolM, tMoney, True, SCode)
            Else
                Sol = Make_HR(Sol, tSolM, tMoney, False, SCode)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the whole card. It first undoes and deletes the old ACC_E lines, then creates any
    ''' missing ACC_F or ACC_D row. Next it adds the lines for the amounts entered, builds the
    ''' amount in words, and finally updates ACC_D and ACC_F. Dv_Pay gathers the total of the lines
    ''' written on the Daen side.
    ''' </summary>
    Private Sub SS_Save()
        On Error Resume Next

        Dim Sta As String = ""
        Dim State As String

        Dim SpayEn, SPay As String
        Dim Fa As Integer
        Dim Dv_Pay As Double
        ' Running total written as both Maden and Daen of ACC_D. For example, Amount 100 and Comm
        ' 5 give SolPay 95. Comm1 of 2 raises it to 97, and a settlement account adds SolPay
        ' again, giving 192.
        Dv_Pay = Val(SolPay.Text)

        Me.Cursor = Cursors.WaitCursor

        ' An existing card with a header: its previous lines must be removed before new ones are
        ' written.
        If NumQ > 0 And NumRec > 0 Then
            If DatabaseType = True Then
                Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_F] Where [Number] = " & NumRec, GSQLConnection)
                Adapt.Fill(DS, "ACC_F")
            Else
                AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_F] Where [Number] = " & NumRec, AccessConnection)
                AAdapt.Fill(DS, "ACC_F")
            End If

            ' Uses the Send value stored in ACC_F rather than the current field, because the undo
            ' must match what Make_HR received at the last save.
            If CBool(DS.Tables("ACC_F").Rows(0).Item("Send").ToString) Then
                If DatabaseType = True Then
                    Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & NumQ & " Order By [Num]", GSQLConnection)
                    Adapt.Fill(DS, "ACC_E")
                Else
                    AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & NumQ & " Order By [Num]", AccessConnection)
                    AAdapt.Fill(DS, "ACC_E")
                End If
                For Fa = 0 To DS.Tables("ACC_E").Rows.Count - 1
                    ' A line with nonzero Maden was written with TF True, so it is undone with
                    ' True and the negated amount; any other line was a Daen line and is undone
                    ' with False.
                    If Val(DS.Tables("ACC_E").Rows(Fa).Item("Maden").ToString) <> 0 Then
                        Call Make_HR(-Val(DS.Tables("ACC_E").Rows(Fa).Item("Maden").ToString), Val(DS.Tables("ACC_E").Rows(Fa).Item("SolM").ToString), DS.Tables("ACC_E").Rows(Fa).Item("Money").ToString, True, DS.Tables("ACC_E").Rows(Fa).Item("Code").ToString)
                    Else
                        Call Make_HR(-Val(DS.Tables("ACC_E").Rows(Fa).Item("Daen").ToString), Val(DS.Tables("ACC_E").Rows(Fa).Item("SolM").ToString), DS.Tables("ACC_E").Rows(Fa).Item("Money").ToString, False, DS.Tables("ACC_E").Rows(Fa).Item("Code").ToString)
                    End If
                Next
            End If
            DS.Clear()
            ' All old lines of this header are deleted so the calls below can renumber from 1.
            Call Data_Delete("ACC_E", " Where [Number] = " & NumQ)
        End If

        ' New card: reserve its NumB and create an empty ACC_F row. Add_Rec_Empty gives back the
        ' new row's Number.
        If NumRec = 0 Then
            Call Module2.Read_NumB_ACC_F("واردة صادرة", i)
            NumB.Text = i
            NumRec = Add_Rec_Empty(3, "ACC_F")
        End If
        ' No header yet: reserve its NumB into ACC_D_NumB and create an empty ACC_D row. The Sta
        ' value is replaced below before it is saved.
        If NumQ = 0 Then
            Call Module2.Read_NumB_ACC_D("واردة صادرة", ACC_D_NumB, Sta)
            NumQ = Add_Rec_Empty(12, "ACC_D")
        End If

        NumP = 1
        gStr = "قيمة حوالة مع العمولة - من السيد : " & Name1.Text & " - لصالح السيد : " & TSName.Text & " - " & City.Text
        Call Add_Rec(Val(Amount.Text), Code1.Text, Name1.Text, NumCode1, SMoney.Text, LRMoney.Text, Val(LSolM.Text), True)

        NumP = 2
        Call Add_Rec(Val(SolPay.Text), Users_Code2, Users_Name2, Users_NumCode2, SMoney.Text, LRMoney.Text, Val(LSolM.Text), False)
        ' Commission line only when Comm1 is nonzero. With Comm1 at 0 and a settlement account
        ' set, the lines are numbered 1, 2, 3, 4.
        If Val(Comm1.Text) <> 0 Then
            NumP += 1
            gStr = "عمولة حوالة : " & SolPay.Text & " " & LRMoney.Text & " - لصالح السيد : " & TSName.Text & " - " & City.Text
            Call Add_Rec(Val(Comm1.Text), Code2.Text, Name2.Text, NumCode2, SMoney.Text, LRMoney.Text, Val(LSolM.Text), False)
            Dv_Pay = Math.Round(Dv_Pay + Val(Comm1.Text), Users_Digits)
        End If

        ' A resolved SCode account means the transfer is also settled. SolPay goes back on the
        ' Maden side of the user's account, and Pay plus Comm2 goes on the Daen side of the SCode
        ' account in the second currency Money1 at rate SolM1.
        If NumCode <> 0 Then
            NumP += 1
            gStr = "قيمة حوالة مع العمولة : " & Pay.Text & " " & LRMoney1.Text & " - لصالح السيد : " & TSName.Text & " - " & City.Text
            Call Add_Rec(Val(SolPay.Text), Users_Code2, Users_Name2, Users_NumCode2, SMoney.Text, LRMoney.Text, Val(LSolM.Text), True)

            NumP += 1
            Call Add_Rec(Val(Pay.Text) + Val(Comm2.Text), SCode.Text, SName.Text, NumCode, Money1.Text, LRMoney1.Text, Val(SolM1.Text), False)
            Dv_Pay = Math.Round(Dv_Pay + Val(SolPay.Text), Users_Digits)

            ' Needs both an account in Code3 and a nonzero Comm3; this line is recorded in the
            ' first currency.
            If NumCode3 <> 0 And Val(Comm3.Text) <> 0 Then
                NumP += 1
                gStr = "عمولة حوالة : " & Pay.Text & " " & LRMoney1.Text & " - لصالح السيد : " & TSName.Text & " - " & City.Text
                Call Add_Rec(Val(Comm3.Text), Code3.Text, Name3.Text, NumCode3, SMoney.Text, LRMoney.Text, Val(LSolM.Text), False)
                Dv_Pay = Math.Round(Dv_Pay + Val(Comm3.Text), Users_Digits)
            End If

            ' Commission difference in second-currency units, rounded to 2 places. With Comm 5,
            ' Comm1 2, Comm3 1, Comm2 1 and SolM1 2, it is 10 - 4 - 1 - 2 = 3.
            CardG_Maden = Math.Round(Val(Comm.Text) * Val(SolM1.Text) - Val(Comm1.Text) * Val(SolM1.Text) - Val(Comm2.Text) - Val(Comm3.Text) * Val(SolM1.Text), 2)

            ' The difference is booked only when a Code3 account exists; a negative result is
            ' written as a negative Daen amount.
            If NumCode3 <> 0 And CardG_Maden <> 0 Then
                NumP += 1
                gStr = "فروقات عمولة حوالة : " & Pay.Text & " " & LRMoney1.Text & " - لصالح السيد : " & TSName.Text & " - " & City.Text
                Call Add_Rec(CardG_Maden, Code3.Text, Name3.Text, NumCode3, Money1.Text, LRMoney1.Text, Val(SolM1.Text), False)
                Dv_Pay = Math.Round(Dv_Pay + CardG_Maden, Users_Digits)
            End If
        End If

        SPay = "" : SpayEn = "" : State = ""
        ' ACC_Y holds the currency row for SMoney, whose Money, PMoney and SolO columns are used
        ' to spell the amount.
        If DatabaseType = True Then
            Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = @Money", GSQLConnection)
            Adapt.SelectCommand.Parameters.AddWithValue("@Money", SMoney.Text)
            Adapt.Fill(DS, "ACC_Y")
        Else
            AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = ?", AccessConnection)
            AAdapt.SelectCommand.Parameters.AddWithValue("?", SMoney.Text)
            AAdapt.Fill(DS, "ACC_Y")
        End If

        ' Splits SolPay at the decimal point. For "95.25" with SolO 100, the whole part 95 is
        ' spelled with the Money name, and ".25" times 100 gives 25, spelled with the PMoney name.
        If SolPay.Text.Contains(".") Then
            SPay = SolPay.Text.Substring(0, SolPay.Text.IndexOf("."))
            SpayEn = (Val(SolPay.Text.Substring(SolPay.Text.IndexOf("."))) * Val(DS.Tables("ACC_Y").Rows(0).Item("SolO").ToString))
            SPay = NumberToArWord(Val(SPay), True) & " " & DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
            SpayEn = NumberToArWord(Val(SpayEn), True) & " " & DS.Tables("ACC_Y").Rows(0).Item("PMoney").ToString
            SPay = SPay & ", " & SpayEn
        Else
            ' No decimal point: the whole value is spelled with the Money name only.
            SPay = Val(SolPay.Text)
            SPay = NumberToArWord(Val(SPay), True) & " " & DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
        End If

        ' Sta mirrors Send and State mirrors whether a settlement account is set; both are saved
        ' as text beside the flags.
        If Send Then
            Sta = "مرحل"
        Else
            Sta = "غير مرحل"

        End If

        If NumCode <> 0 Then
            State = "مسدد"
        Else
            State = "غير مسدد"

        End If

        ' Header update: Maden and Daen both get Dv_Pay, NumInv points back to the ACC_F row, and
        ' its NumRec column holds the card's NumB text. The currency is the user's second default
        ' currency.
        Call Data_UpDate("ACC_D", "[NumB] = " & ACC_D_NumB & ", " & "[Date] = '" & Format(SDate.Value, S_Date) & "', " & "[NumRec] = '" & SqlStr(NumB.Text) & "', " & "[NumInv] = " & NumRec & ", " & "[NoInv] = 'واردة صادرة', " & "[Maden] = " & Dv_Pay & ", " & "[Daen] = " & Dv_Pay & ", " & "[Betwen] = 0, " & "[Code] = 5, " & "[Money] = '" & SqlStr(Users_Money1) & "', " & "[RMoney] = '" & SqlStr(Users_RmzMoney1) & "', " & "[SolM] = " & Users_SolM1 & ", " & "[Note] = '" & SqlStr(Note.Text) & "', " & "[SP] = " & Change_To_String(SP.Checked) & ", " & "[Audit] = " & Change_To_String(Audit.Checked) & ", " & "[Send] = " & Change_To_String(Send) & ", " & "[SSend] = '" & SqlStr(Sta) & "', " & "[UserName] = '" & SqlStr(Users_UserName) & "', " & "[LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumQ)

        ' Card update. Every control is saved, along with the link to NumQ, the posting and
        ' settlement texts, and the amount in words built above.
        Call Data_UpDate("ACC_F", "[NumB] = " & Val(NumB.Text) & ", " & "[NumRec] = " & NumQ & ", " & "[NoInv] = 'واردة صادرة', " & "[Date] = '" & Format(SDate.Value, S_Date) & "', " & "[Amount] = " & Val(Amount.Text) & ", " & "[SolPay] = " & Val(SolPay.Text) & ", " & "[Comm] = " & Val(Comm.Text) & ", " & "[Comm1] = " & Val(Comm1.Text) & ", " & "[Comm2] = " & Val(Comm2.Text) & ", " & "[Comm3] = " & Val(Comm3.Text) & ", " & "[Pay] = " & Val(Pay.Text) & ", " & "[Money] = '" & SqlStr(SMoney.Text) & "', " & "[RMoney] = '" & SqlStr(LRMoney.Text) & "', " & "[SolM] = " & Val(LSolM.Text) & ", " & "[Money1] = '" & SqlStr(Money1.Text) & "', " & "[RMoney1] = '" & SqlStr(LRMoney1.Text) & "', " & "[SolM1] = " & Val(SolM1.Text) & ", " & "[NumCode1] = " & NumCode1 & ", " & "[Code1] = '" & SqlStr(Code1.Text) & "', " & "[Name1] = '" & SqlStr(Name1.Text) & "', " & "[NumCode] = " & NumCode & ", " & "[Code] = '" & SqlStr(SCode.Text) & "', " & "[Name] = '" & SqlStr(SName.Text) & "', " & "[FName] = '" & SqlStr(FSName.Text) & "', " & "[FPhone] = '" & SqlStr(FPhone.Text) & "', " & "[TName] = '" & SqlStr(TSName.Text) & "', " & "[TPhone] = '" & SqlStr(TPhone.Text) & "', " & "[City] = '" & SqlStr(City.Text) & "', " & "[NumCode2] = " & NumCode2 & ", " & "[Code2] = '" & SqlStr(Code2.Text) & "', " & "[Name2] = '" & SqlStr(Name2.Text) & "', " & "[NumCode3] = " & NumCode3 & ", " & "[Code3] = '" & SqlStr(Code3.Text) & "', " & "[Name3] = '" & SqlStr(Name3.Text) & "', " & "[Note] = '" & SqlStr(Note.Text) & "', " & "[Audit] = " & Change_To_String(Audit.Checked) & ", " & "[SP] = " & Change_To_String(SP.Checked) & ", " & "[Send] = " & Change_To_String(Send) & ", " & "[SSend] = '" & SqlStr(Sta) & "', " & "[SPay] = '" & SqlStr(State) & "', " & "[UserName] = '" & SqlStr(Users_UserName) & "', " & "[LastDate] = '" & Format(Now.Date, S_Date) & "', " & "[SAmount] = '" & SqlStr(SPay) & "'", " Where [Number] = " & NumRec)
        Call Majed()
        Me.Cursor = Cursors.Default
        ' The caption drops the status suffix that Fill_Card added.
        Me.Text = "حوالة واردة صادرة / " & Users_UserName
    End Sub

    ''' <summary>
    ''' Runs the checks before saving and settles Send. A Code1 account is always required, and a
    ''' Code2 account is required once Comm1 is nonzero. Each exit path calls Close_Net after
    ''' Open_Net. Ok is left False on a failed check or Cancel, so callers can stay on the card.
    ''' </summary>
    Private Sub S_Save()
        On Error Resume Next
        Call Open_Net()
        Ok = True
        If NumCode1 = 0 Then
            MsgBox("لا تستطيع التخزين والترحيل دون إدخال حساب الوكيل", MsgBoxStyle.Exclamation, STitle)
            Ok = False
            Code1.Focus()
            GoTo Lm1
        End If
        If NumCode2 = 0 And Val(Comm1.Text) <> 0 Then
            MsgBox("لا تستطيع التخزين والترحيل دون إدخال حساب العمولة", MsgBoxStyle.Exclamation, STitle)
            Ok = False
            Code2.Focus()
            GoTo Lm1
        End If
        ' The question appears only when Users_Check(12) is False and the card is not already
        ' posted. Without Users_Check(37) the answer is taken as No. In every other case the card
        ' is posted.
        If Users_Check(12) = False And Send = False Then
            If Users_Check(37) Then
                i = MsgBox("هل تريد ترحيل الحوالة ؟", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            Else
                i = MsgBoxResult.No
            End If
            If i = MsgBoxResult.Cancel Then
                Ok = False
                Call Close_Net()
                Exit Sub
            ElseIf i = MsgBoxResult.Yes Then
                Send = True
            Else
                Send = False
            End If
        Else
            Send = True
        End If
        ' After a successful save, Is_Save(23) is raised and focus returns to Amount for the next
        ' entry.
        If Ok Then
            Call SS_Save()
            Majed()
            Is_Save(23) = True
            Amount.Focus()
        End If

Lm1:    Call Close_Net()
    End Sub

    ''' <summary>
    ''' Enables the command buttons from the user's permission slots, and CmdSave from New_Edit(23).
    ''' CmdMaster is also turned off while the card has not been saved, because NumRec is still 0.
    ''' </summary>
    Private Sub Majed()
        On Error Resume Next
        CmdNew.Enabled = Users_CheckL(13)
        CmdPrint.Enabled = Users_CheckL(15)
        CmdMaster.Enabled = Users_CheckL(0)
        CmdSave.Enabled = New_Edit(23)
        EditAC.Enabled = Users_CheckL(2)
        MoveAC.Enabled = Users_CheckL(153)
        If NumRec = 0 Then
            CmdMaster.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Prints the values shown on screen, not the stored row, so unsaved edits appear too. It
    ''' spells SolPay as SS_Save does and rewrites one ACC_F row and one Constants row in the local
    ''' Report.mdb. It then loads that ACC_F table into DataReportSet for report 13.
    ''' </summary>
    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        On Error Resume Next
        Dim SPay, SpayEn As String
        Dim rs As New ADODB.Recordset
        SPay = "" : SpayEn = ""

        If DatabaseType = True Then
            Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = @Money", GSQLConnection)
            Adapt.SelectCommand.Parameters.AddWithValue("@Money", SMoney.Text)
            Adapt.Fill(DS, "ACC_Y")
        Else
            AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = ?", AccessConnection)
            AAdapt.SelectCommand.Parameters.AddWithValue("?", SMoney.Text)
            AAdapt.Fill(DS, "ACC_Y")
        End If

        If SolPay.Text.Contains(".") Then
            SPay = SolPay.Text.Substring(0, SolPay.Text.IndexOf("."))
            SpayEn = (Val(SolPay.Text.Substring(SolPay.Text.IndexOf("."))) * Val(DS.Tables("ACC_Y").Rows(0).Item("SolO").ToString))
            SPay = NumberToArWord(Val(SPay), True) & " " & DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
            SpayEn = NumberToArWord(Val(SpayEn), True) & " " & DS.Tables("ACC_Y").Rows(0).Item("PMoney").ToString
            SPay = SPay & ", " & SpayEn
        Else
            SPay = Val(SolPay.Text)
            SPay = NumberToArWord(Val(SPay), True) & " " & DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
        End If
        ' ADODB state 1 means the connection is already open, so it is closed before reopening on
        ' the report database.
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb")
        ' Emptied first so the report holds only this transfer and one set of constants.
        dbTemp.Execute("Delete * From [ACC_F]")
        dbTemp.Execute("Delete * From [Constants]")

        ' The row is added only when Open_Rec returns 0.
        If Open_Rec(dbTemp, rs, "Select * From [ACC_F]") = 0 Then
            rs.AddNew()
            rs.Fields("Number").Value = NumRec
            rs.Fields("NumB").Value = NumB.Text
            rs.Fields("NoInv").Value = "واردة صادرة"
            rs.Fields("Date").Value = SDate.Value
            rs.Fields("Amount").Value = Val(Amount.Text)
            rs.Fields("SolPay").Value = Val(SolPay.Text)
            rs.Fields("Pay").Value = Val(Pay.Text)
            rs.Fields("Comm").Value = Val(Comm.Text)
            rs.Fields("Comm1").Value = Val(Comm1.Text)
            rs.Fields("Comm2").Value = Val(Comm2.Text)
            rs.Fields("Comm3").Value = Val(Comm3.Text)
            rs.Fields("Money").Value = SMoney.Text
            rs.Fields("RMoney").Value = LRMoney.Text
            rs.Fields("SolM").Value = LSolM.Text
            rs.Fields("Money1").Value = Money1.Text
            rs.Fields("RMoney1").Value = LRMoney1.Text
            rs.Fields("SolM1").Value = SolM1.Text
            rs.Fields("Code1").Value = Code1.Text
            rs.Fields("Name1").Value = Name1.Text
            rs.Fields("Code").Value = SCode.Text
            rs.Fields("Name").Value = SName.Text
            rs.Fields("Code2").Value = Code2.Text
            rs.Fields("Name2").Value = Name2.Text
            rs.Fields("Code3").Value = Code3.Text
            rs.Fields("Name3").Value = Name3.Text
            rs.Fields("Note").Value = Note.Text
            rs.Fields("FName").Value = FSName.Text
            rs.Fields("FPhone").Value = FPhone.Text
            rs.Fields("TName").Value = TSName.Text
            rs.Fields("TPhone").Value = TPhone.Text
            rs.Fields("City").Value = City.Text
            rs.Fields("SAmount").Value = SPay
            rs.Update()
        End If
        If Open_Rec(dbTemp, rs, "Select * From [Constants]") = 0 Then
            rs.AddNew()
            rs.Fields("Title1").Value = Users_Title1
            rs.Fields("Title2").Value = Users_Title2
            rs.Fields("Title3").Value = Users_Title3
            rs.Fields("Digits").Value = Users_Digits
            rs.Update()
        End If
        rs.Close()
        dbTemp.Close()
        ' Drops the ACC_Y row read above so later lookups start empty.
        DS.Clear()
        ReportCon.Open()
        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_F]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "ACC_F")
        ReportCon.Close()

        Call ClassReport.Print_Crystal(DataReportSet, 13, False)
        ' Cleared so the next print does not append to this transfer's row.
        DataReportSet.Clear()
    End Sub

    ''' <summary>
    ''' Starts a new card, offering to save first when saving is allowed and Users_Check(0) is set.
    ''' Cancel leaves the card untouched. A save that fails its checks sets Ok to False, so the
    ''' current card stays on screen.
    ''' </summary>
    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then
            i = MsgBox("هل تريد الحفظ فبل إنشاء بطاقة جديدة ؟", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            If i = MsgBoxResult.Cancel Then
                Exit Sub
            End If
            Me.Cursor = Cursors.WaitCursor
            If i = MsgBoxResult.Yes Then
                Call S_Save()
            End If
        End If

        If Ok Then
            ' Marks the card as new and editable. Fill_Card sees NumRec 0, reserves a NumB, and
            ' Majed enables CmdSave.
            New_Edit(23) = True
            NumRec = 0
            Call Fill_Card()
            Amount.Focus()
        End If

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Call S_Save()
    End Sub

    ''' <summary>
    ''' Opens FrmQN1 on this card's header: T_NumRec is set to NumQ, and permission 22 decides
    ''' whether it can be edited. Users_Check(10) picks a modeless window over a modal one, the same
    ''' as in EditAC and MoveAC.
    ''' </summary>
    Private Sub CmdMaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMaster.Click
        On Error Resume Next
        Dim Frm As New FrmQN1
        T_NumRec = NumQ
        New_Edit(10) = Users_CheckL(22)
        If Users_Check(10) Then
            Frm.Show(Me)
        Else
            Frm.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Closes the form, offering to save first under the same conditions as CmdNew. A save that
    ''' fails its checks keeps the form open.
    ''' </summary>
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        If CmdSave.Enabled And Users_Check(3) Then
            i = MsgBox("هل تريد الحفظ قبل الإغلاق ؟", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            If i = MsgBoxResult.Cancel Then
                Exit Sub
            End If
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If i = MsgBoxResult.Yes Then
                Call S_Save()
            End If
            Me.Cursor = Cursors.Default
            If Ok Then
                Me.Close()
            End If
        Else
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Shortcut keys move focus to a button and send Enter, so they run the button's own click
    ''' handler. F9 and F10 act only while that button is enabled; Escape always goes to CmdExit.
    ''' </summary>
    Private Sub FrmQN8_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F9 And CmdNew.Enabled = True Then
            CmdNew.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.Escape Then
            CmdExit.Focus()
            SendKeys.Send("{Enter}")
        End If
    End Sub

    ''' <summary>
    ''' The currency lists must be filled before Fill_Card sets SMoney and Money1 by text. NumRec
    ''' comes from T_NumRec, set by whoever opens the form, and 0 opens a blank card.
    ''' </summary>
    Private Sub FrmQN8_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call Read_Text(Note, "ACC_X", "Note")
        Call Read_Text(City, "ACC_F", "City")
        Call Read_Money(SMoney, LRMoney, LSolM)
        Call Read_Money(Money1, LRMoney1, LSolM1)
        NumRec = T_NumRec
        Call Fill_Card()
    End Sub

    ''' <summary>
    ''' Keeps the symbol and rate lists on the same index as the chosen currency and shows its
    ''' symbol in the two labels.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        LRMoney.SelectedIndex = SMoney.SelectedIndex
        LSolM.SelectedIndex = SMoney.SelectedIndex
        Label17.Text = LRMoney.Text
        Label19.Text = LRMoney.Text

    End Sub

    ''' <summary>
    ''' Also copies the chosen currency's rate into SolM1, which raises SolM1_TextChanged and
    ''' recomputes Pay.
    ''' </summary>
    Private Sub Money1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Money1.SelectedIndexChanged
        LRMoney1.SelectedIndex = Money1.SelectedIndex
        LSolM1.SelectedIndex = Money1.SelectedIndex
        SolM1.Text = LSolM1.Text
        Label18.Text = LRMoney1.Text
    End Sub

    ''' <summary>
    ''' Shared by Amount and Comm: SolPay is Amount minus Comm, so 100 and 5 give 95. The change to
    ''' SolPay then recomputes Pay.
    ''' </summary>
    Private Sub Amount_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Amount.TextChanged, Comm.TextChanged
        SolPay.Text = Val(Amount.Text) - Val(Comm.Text)
    End Sub

    ''' <summary>
    ''' A zero or blank rate is replaced by 1, which re-enters this handler once with a nonzero
    ''' rate. Pay is SolPay times the rate rounded to 2 places, so 95 at 1.5 gives 142.5.
    ''' </summary>
    Private Sub SolM1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SolM1.TextChanged, SolPay.TextChanged
        If Val(SolM1.Text) = 0 Then SolM1.Text = 1
        Pay.Text = Math.Round(Val(SolPay.Text) * Val(SolM1.Text), 2)
    End Sub

    ''' <summary>
    ''' Resolves Code1 to an ACC_A account whose NoName is False, filling Name1 and NumCode1. No
    ''' match or a blank code sets both to empty and 0, which S_Save rejects.
    ''' </summary>
    Private Sub Code1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Code1.TextChanged
        On Error Resume Next
        If Code1.Text <> "" Then
            If DatabaseType = True Then
                Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_A] Where [Code] = @Code And [NoName] = 'False'", GSQLConnection)
                Adapt.SelectCommand.Parameters.AddWithValue("@Code", Code1.Text)
                Adapt.Fill(DS, "ACC_A")
            Else
                AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Code] = ? And [NoName] = False", AccessConnection)
                AAdapt.SelectCommand.Parameters.AddWithValue("?", Code1.Text)
                AAdapt.Fill(DS, "ACC_A")
            End If

            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode1 = Val(DS.Tables("ACC_A").Rows(0).Item("Number").ToString)

                Name1.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
            Else
                Name1.Text = ""
                NumCode1 = 0
            End If
            ' Only the ACC_A table is emptied, so the next lookup does not read this row again.
            DS.Tables("ACC_A").Clear()
        Else
            Name1.Text = ""
            NumCode1 = 0

        End If
    End Sub
    ''' <summary>
    ''' Same lookup for the settlement account. A resolved NumCode is what makes SS_Save write the
    ''' settlement lines.
    ''' </summary>
    Private Sub SCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SCode.TextChanged
        On Error Resume Next
        If SCode.Text <> "" Then
            If DatabaseType = True Then
                Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_A] Where [Code] = @Code And [NoName] = 'False'", GSQLConnection)
                Adapt.SelectCommand.Parameters.AddWithValue("@Code", SCode.Text)
                Adapt.Fill(DS, "ACC_A")
            Else
                AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Code] = ? And [NoName] = False", AccessConnection)
                AAdapt.SelectCommand.Parameters.AddWithValue("?", SCode.Text)
                AAdapt.Fill(DS, "ACC_A")
            End If

            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = Val(DS.Tables("ACC_A").Rows(0).Item("Number").ToString)

                SName.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
            Else
                SName.Text = ""
                NumCode = 0
            End If
            DS.Tables("ACC_A").Clear()
        Else
            SName.Text = ""
            NumCode = 0
        End If
    End Sub
    ''' <summary>
    ''' Same lookup for the first commission account. Its NumCode2 is required once Comm1 is
    ''' nonzero.
    ''' </summary>
    Private Sub Code2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Code2.TextChanged
        On Error Resume Next
        If Code2.Text <> "" Then
            If DatabaseType = True Then
                Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_A] Where [Code] = @Code And [NoName] = 'False'", GSQLConnection)
                Adapt.SelectCommand.Parameters.AddWithValue("@Code", Code2.Text)
                Adapt.Fill(DS, "ACC_A")
            Else
                AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Code] = ? And [NoName] = False", AccessConnection)
                AAdapt.SelectCommand.Parameters.AddWithValue("?", Code2.Text)
                AAdapt.Fill(DS, "ACC_A")
            End If

            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode2 = Val(DS.Tables("ACC_A").Rows(0).Item("Number").ToString)
                Name2.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
            Else
                Name2.Text = ""

                NumCode2 = 0
            End If
            DS.Tables("ACC_A").Clear()
        Else
            Name2.Text = ""

            NumCode2 = 0
        End If
    End Sub
    ''' <summary>
    ''' Same lookup for the second commission account. NumCode3 gates both the Comm3 line and the
    ''' difference line.
    ''' </summary>
    Private Sub Code3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Code3.TextChanged
        On Error Resume Next
        If Code3.Text <> "" Then
            If DatabaseType = True Then
                Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_A] Where [Code] = @Code And [NoName] = 'False'", GSQLConnection)
                Adapt.SelectCommand.Parameters.AddWithValue("@Code", Code3.Text)
                Adapt.Fill(DS, "ACC_A")
            Else
                AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Code] = ? And [NoName] = False", AccessConnection)
                AAdapt.SelectCommand.Parameters.AddWithValue("?", Code3.Text)
                AAdapt.Fill(DS, "ACC_A")
            End If

            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode3 = Val(DS.Tables("ACC_A").Rows(0).Item("Number").ToString)
                Name3.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
            Else
                Name3.Text = ""

                NumCode3 = 0
            End If
            DS.Tables("ACC_A").Clear()
        Else
            Name3.Text = ""

            NumCode3 = 0
        End If
    End Sub

    ''' <summary>
    ''' Enter moves to the next field in tab order for the plain input fields.
    ''' </summary>
    Private Sub NumB_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Money1.KeyDown, SP.KeyDown, NumB.KeyDown, Amount.KeyDown, FSName.KeyDown, Comm.KeyDown, City.KeyDown, SMoney.KeyDown, SDate.KeyDown, Pay.KeyDown, TSName.KeyDown, TPhone.KeyDown, FPhone.KeyDown, Comm1.KeyDown, Comm2.KeyDown, Comm3.KeyDown, SolM1.KeyDown, SolPay.KeyDown
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        End If
    End Sub

    ''' <summary>
    ''' With an unresolved code, Enter opens the FrmAL1 search using the typed text as tName. F4,
    ''' when permission 1 allows it, opens the search with the current code and name. A Yes or OK
    ''' result copies column 1 of the chosen row into Code1, which raises Code1_TextChanged to
    ''' resolve the account.
    ''' </summary>
    Private Sub Code1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code1.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And NumCode1 = 0 And Code1.Text <> "" Then
            Dim Frm As New FrmAL1
            tName = Code1.Text
            tCode = ""
            i = Frm.ShowDialog(Me)
            If i = MsgBoxResult.Yes Or i = MsgBoxResult.Ok Then
                Code1.Text = Frm.DG.Item(1, Frm.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim Frm As New FrmAL1
            tCode = Code1.Text
            tName = Name1.Text
            i = Frm.ShowDialog(Me)
            If i = MsgBoxResult.Yes Or i = MsgBoxResult.Ok Then
                Code1.Text = Frm.DG.Item(1, Frm.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same search behaviour for the settlement account code.
    ''' </summary>
    Private Sub SCode_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And NumCode = 0 And SCode.Text <> "" Then
            Dim Frm As New FrmAL1
            tName = SCode.Text
            tCode = ""
            i = Frm.ShowDialog(Me)
            If i = MsgBoxResult.Yes Or i = MsgBoxResult.Ok Then
                SCode.Text = Frm.DG.Item(1, Frm.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim Frm As New FrmAL1
            tCode = SCode.Text
            tName = SName.Text
            i = Frm.ShowDialog(Me)
            If i = MsgBoxResult.Yes Or i = MsgBoxResult.Ok Then
                SCode.Text = Frm.DG.Item(1, Frm.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same search behaviour for the first commission account code.
    ''' </summary>
    Private Sub Code2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code2.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And NumCode2 = 0 And Code2.Text <> "" Then
            Dim Frm As New FrmAL1
            tName = Code2.Text
            tCode = ""
            i = Frm.ShowDialog(Me)
            If i = MsgBoxResult.Yes Or i = MsgBoxResult.Ok Then
                Code2.Text = Frm.DG.Item(1, Frm.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim Frm As New FrmAL1
            tCode = Code2.Text
            tName = Name2.Text
            i = Frm.ShowDialog(Me)
            If i = MsgBoxResult.Yes Or i = MsgBoxResult.Ok Then
                Code2.Text = Frm.DG.Item(1, Frm.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same search behaviour for the second commission account code.
    ''' </summary>
    Private Sub Code3_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code3.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And NumCode3 = 0 And Code3.Text <> "" Then
            Dim Frm As New FrmAL1
            tName = Code3.Text
            tCode = ""
            i = Frm.ShowDialog(Me)
            If i = MsgBoxResult.Yes Or i = MsgBoxResult.Ok Then
                Code3.Text = Frm.DG.Item(1, Frm.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim Frm As New FrmAL1
            tCode = Code3.Text
            tName = Name3.Text
            i = Frm.ShowDialog(Me)
            If i = MsgBoxResult.Yes Or i = MsgBoxResult.Ok Then
                Code3.Text = Frm.DG.Item(1, Frm.DG.CurrentRow.Index).Value
            End If
        End If
    End Sub

    ''' <summary>
    ''' The apostrophe is swallowed in text fields that end up in SQL text.
    ''' </summary>
    Private Sub Note_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Note.KeyPress, Code2.KeyPress, Code1.KeyPress, SCode.KeyPress, FSName.KeyPress, City.KeyPress, Code3.KeyPress, FPhone.KeyPress, TSName.KeyPress, TPhone.KeyPress
        If e.KeyChar = "'" Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Amount fields accept only backspace, minus (45), the decimal point (46) and the digits 0 to
    ''' 9.
    ''' </summary>
    Private Sub SolM_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SolM1.KeyPress, Comm.KeyPress, Comm2.KeyPress, Comm1.KeyPress, Comm3.KeyPress, Amount.KeyPress
        If Asc(e.KeyChar) = Keys.Back Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' A right click on the label opens PopMnu for the Code1 account. T_NumRec and tCode are set on
    ''' any click once an account is resolved; the menu's EditAC and MoveAC forms read them.
    ''' </summary>
    Private Sub Label20_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label20.MouseDown
        If NumCode1 = 0 Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then PopMnu.Show(MousePosition.X, MousePosition.Y)
        T_NumRec = NumCode1
        tCode = Code1.Text
    End Sub

    ''' <summary>
    ''' Same menu for the settlement account.
    ''' </summary>
    Private Sub Label10_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label10.MouseDown
        If NumCode = 0 Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then PopMnu.Show(MousePosition.X, MousePosition.Y)
        T_NumRec = NumCode
        tCode = SCode.Text
    End Sub

    ''' <summary>
    ''' Same menu for the first commission account.
    ''' </summary>
    Private Sub Label23_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label23.MouseDown
        If NumCode2 = 0 Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then PopMnu.Show(MousePosition.X, MousePosition.Y)
        T_NumRec = NumCode2
        tCode = Code2.Text
    End Sub
    ''' <summary>
    ''' Same menu for the second commission account.
    ''' </summary>
    Private Sub Label14_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label14.MouseDown
        If NumCode3 = 0 Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then PopMnu.Show(MousePosition.X, MousePosition.Y)
        T_NumRec = NumCode3
        tCode = Code3.Text
    End Sub

    ''' <summary>
    ''' Opens FrmAN1 after clearing tCodeR and Is_Save(0). Permission 2 decides New_Edit(0).
    ''' </summary>
    Private Sub EditAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditAC.Click
        On Error Resume Next
        Dim Frm As New FrmAN1
        tCodeR = "" : Is_Save(0) = False : New_Edit(0) = Users_CheckL(2)
        If Users_Check(10) Then
            Frm.Show(Me)
        Else
            Frm.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Opens FrmAA2, modeless or modal according to Users_Check(10).
    ''' </summary>
    Private Sub MoveAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        Dim Frm As New FrmAA2
        If Users_Check(10) Then
            Frm.Show(Me)
        Else
            Frm.ShowDialog(Me)
        End If

    End Sub

End Class
