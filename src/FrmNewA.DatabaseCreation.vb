' Registers a new company data file when the user confirms, creating or attaching it first.
' Depending on DatabaseType, the file is a server database named by SFile, a Jet .DAT copied from
' a template in the startup folder, or an .MDF path. A history database is prepared first in the
' same way, and only when its connection has not succeeded. The method then records the file in
' the Files table of DataBase.Mdb. Only when the data file is new does it fill currencies, stock,
' constants, ledger settings and accounts, taking template rows chosen by the Option buttons from
' DataPOSSet.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common
Imports System.Data.SQLite
Imports System.IO

Partial Public Class FrmNewA
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Creates and registers a new company file once the user confirms, seeding it from templates
    ''' only when the file is newly created. A failing statement (such as the template copy) is
    ''' shown and stops the creation.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Any runtime error anywhere below, including inside the retry loops, jumps to ErrHandler,
        ' which shows the message, closes OCn and leaves the form open.
        On Error GoTo ErrHandler
        Dim CreateTables As Boolean
        Dim UnitPriceInOut As String
        Dim UnitPriceInOutE As String
        Dim MyType As String
        Dim MyType2 As String

        ' Answering No leaves the form open and unchanged; every exit path after this point
        ' restores the default cursor.
        If MsgBox(LMessage(8), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            Me.Cursor = Cursors.WaitCursor

            ' The retry loops below treat HistoryVer = True as a working history connection, so
            ' the block under it runs only while that connection has not succeeded.
            His_GeneralConnection(False)

            If HistoryVer = False Then
                If DatabaseType = 1 Then
                    ' Folder.Text is joined directly to the file name, so it must end with a path
                    ' separator. CompactDatabase writes a new file from the template, so the
                    ' template in the startup folder is left unchanged; a History.DAT already in
                    ' the folder is kept and connected, as an existing MDF is attached below.
                    If Not File.Exists(Folder.Text & "History.DAT") Then
                        Dim Access As Object
                        ' JRO.JetEngine is created late-bound through COM, so CompactDatabase is
                        ' resolved at run time and needs the Jet components installed.
                        Access = CreateObject("JRO.JetEngine")
                        Access.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\History.dat", "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Folder.Text & "History.DAT")
                    End If

                    ' HistoryVer is reset so the retry loop below makes at least one connection
                    ' attempt, unless HistoryUpdate sets it.
                    HistoryVer = False
                    HistoryUpdate()
                    ' Retries the connection until HistoryVer becomes True or the user cancels.
                    Do While HistoryVer = False
                        His_GeneralConnection(False)
                        If HistoryVer = False AndAlso MsgBox(LMessage(181), MsgBoxStyle.Exclamation + MsgBoxStyle.RetryCancel, STitle) = MsgBoxResult.Cancel Then Exit Do
                    Loop
                Else
                    ' Dir returns an empty string when no file matches. A missing .MDF is created
                    ' empty and marked for table creation. An existing one is attached with its
                    ' tables kept on the local computer, but created anew with tables on a remote
                    ' one.
                    If Dir(Folder.Text & "History.MDF") = "" Then
                        PassGo = CreateDatabase("History", Folder.Text)
                        CreateTables = True
                    Else
                        If LocalComputer = True Then
                            PassGo = AttachDatabase("History", Folder.Text)
                        Else
                            PassGo = CreateDatabase("History", Folder.Text)
                            CreateTables = True
                        End If
                    End If

                    If PassGo = True Then
                        HistoryVer = False
                        HistoryUpdate()
                        Do While HistoryVer = False
                            His_GeneralConnection(False)
                            If HistoryVer = False AndAlso MsgBox(LMessage(181), MsgBoxStyle.Exclamation + MsgBoxStyle.RetryCancel, STitle) = MsgBoxResult.Cancel Then Exit Do
                        Loop

                        ' Tables are built only after the retry loop, so on Cancel they are still
                        ' attempted against whatever connection state remains.
                        If CreateTables = True Then
                            Create_Tables_History()
                        End If

                    End If
                End If
            End If
            ' Both history connections are closed before OCn is reused for the file registry.
            His_GSQLConnection.Close()
            His_AccessConnection.Close()

            CreateTables = False
            ' PassGo is overwritten here with the registry open result. For types 0 and 2 it is
            ' then replaced by GeneralConnection's result.
            PassGo = Open_DatabaseAccess(OCn, Application.StartupPath & "\DataBase.Mdb")

            Cmd.Connection = OCn
            Cmd.CommandType = CommandType.Text

            ' The three DatabaseType branches each set S_Date, connect or create the file, and
            ' prepare the Files insert. Types 0 and 2 write month first in date literals and type
            ' 1 writes day first.
            If DatabaseType = 0 Then

                S_Date = "MM/dd/yyyy"

                ' Type 0 passes only SFile.Text, a database name, while type 2 passes the full
                ' folder path with .MDF.
                GeneralConnection(SFile.Text, False)    'SSE.mdf
                ' The create or attach path runs only when the first connection attempt failed, so
                ' an already reachable database is registered without seeding.
                If PassGo = False Then
                    If Dir(Folder.Text & SFile.Text & ".MDF") = "" Then
                        PassGo = CreateDatabase(SFile.Text, Folder.Text)
                        CreateTables = True
                    Else
                        If LocalComputer = True Then
                            PassGo = AttachDatabase(SFile.Text, Folder.Text)
                        Else
                            PassGo = CreateDatabase(SFile.Text, Folder.Text)
                            CreateTables = True
                        End If
                    End If

                    If PassGo = True Then
                        PassGo = False
                        ' Keeps reconnecting until GeneralConnection sets PassGo to True or the user
                        ' cancels.
                        Do While PassGo = False
                            GeneralConnection(SFile.Text, False)
                            If PassGo = False AndAlso MsgBox(Folder.Text & SFile.Text, MsgBoxStyle.RetryCancel + MsgBoxStyle.Exclamation, STitle) = MsgBoxResult.Cancel Then OCn.Close() : Me.Cursor = Cursors.Default : Exit Sub
                        Loop

                        If CreateTables = True Then
                            Create_Tables_Data(False, False)
                        End If

                    End If
                End If


                ' Without a working connection nothing is registered and no seeding happens.
                If PassGo = False Then
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If

                ' Apostrophes in user text are doubled so they stay inside the SQL string
                ' literals. SType stores the branch's DatabaseType, and for type 0 FileName keeps
                ' only the bare name.
                Cmd.CommandText = "INSERT INTO [Files] ([DataName], [FileName], [Type], [SType]) Values ('" & Replace(SName.Text, "'", "''") & "', '" & Replace(SFile.Text, "'", "''") & "', False, 0)"

            Else

                If DatabaseType = 1 Then

                    S_Date = "dd/MM/yyyy"

                    ' CreateTables is set only when the .DAT was just copied from Data.dat. An
                    ' existing .DAT is registered without a connection attempt here and without
                    ' seeding.
                    If Not File.Exists(Folder.Text & SFile.Text & ".DAT") Then

                        Dim Access As Object
                        Access = CreateObject("JRO.JetEngine")
                        Access.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Data.dat", "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Folder.Text & SFile.Text & ".DAT")

                        PassGo = False
                        Do While PassGo = False
                            GeneralConnection(Folder.Text & SFile.Text & ".DAT", False)
                            CreateTables = True
                            If PassGo = False AndAlso MsgBox(Folder.Text & SFile.Text & ".DAT", MsgBoxStyle.RetryCancel + MsgBoxStyle.Exclamation, STitle) = MsgBoxResult.Cancel Then OCn.Close() : Me.Cursor = Cursors.Default : Exit Sub
                        Loop

                    End If

                    ' FileName keeps the full path with the .DAT extension, so the registry entry
                    ' does not depend on the current folder.
                    Cmd.CommandText = "INSERT INTO [Files] ([DataName], [FileName], [Type], [SType]) Values ('" & Replace(SName.Text, "'", "''") & "', '" & Replace(Folder.Text & SFile.Text, "'", "''") & ".DAT', False, 1)"

                Else

                    If DatabaseType = 2 Then

                        S_Date = "MM/dd/yyyy"

                        ' This follows the same create, attach and retry steps as type 0, but
                        ' connects by full .MDF path.
                        GeneralConnection(Folder.Text & SFile.Text & ".MDF", False)
                        If PassGo = False Then
                            If Dir(Folder.Text & SFile.Text & ".MDF") = "" Then
                                PassGo = CreateDatabase(SFile.Text, Folder.Text)
                                CreateTables = True
                            Else
                                If LocalComputer = True Then
                                    PassGo = AttachDatabase(SFile.Text, Folder.Text)
                                Else
                                    PassGo = CreateDatabase(SFile.Text, Folder.Text)
                                    CreateTables = True
                                End If
                            End If

                            If PassGo = True Then
                                PassGo = False
                                Do While PassGo = False
                                    GeneralConnection(Folder.Text & SFile.Text & ".MDF", False)
                                    If PassGo = False AndAlso MsgBox(Folder.Text & SFile.Text & ".MDF", MsgBoxStyle.RetryCancel + MsgBoxStyle.Exclamation, STitle) = MsgBoxResult.Cancel Then OCn.Close() : Me.Cursor = Cursors.Default : Exit Sub
                                Loop

                                If CreateTables = True Then
                                    Create_Tables_Data(False, False)
                                End If

                            End If
                        End If

                        If PassGo = False Then
                            Me.Cursor = Cursors.Default
                            Exit Sub
                        End If

                        ' The extension is appended after the apostrophe doubling, so only the
                        ' folder and name text is escaped.
                        Cmd.CommandText = "INSERT INTO [Files] ([DataName], [FileName], [Type], [SType]) Values ('" & Replace(SName.Text, "'", "''") & "', '" & Replace(Folder.Text & SFile.Text, "'", "''") & ".MDF', False, 2)"

                    End If
                End If
            End If

            ' Cmd runs on OCn, so the Files row goes into DataBase.Mdb, not into the new data
            ' file.
            Cmd.ExecuteNonQuery()
            OCn.Close()

            ' Everything below seeds only a newly created file; an attached or existing one keeps
            ' its own contents.
            If CreateTables Then
                ' The first ACC_Y row holds the Money, RMoney and PMoney currency names. A second
                ' row for LMoney is added only when it differs from Money, so equal names give one
                ' row.
                InsertData("ACC_Y", "[Money], [RMoney], [PMoney], [SolM], [SolN], [SolO], [UserName], [LastDate], [UUID]", "'" & Replace(Money.Text.Trim, "'", "''") & "', '" & Replace(RMoney.Text.Trim, "'", "''") & "', '" & Replace(PMoney.Text.Trim, "'", "''") & "', 1, 1, " & Val(LSO.Text) & ", '', '" & Format(Now.Date, S_Date) & "', '" & New_UUID("acc_y") & "'")
                If Money.Text <> LMoney.Text Then
                    InsertData("ACC_Y", "[Money], [RMoney], [PMoney], [SolM], [SolN], [SolO], [UserName], [LastDate], [UUID]", "'" & Replace(LMoney.Text.Trim, "'", "''") & "', '" & Replace(LRMoney.Text.Trim, "'", "''") & "', '" & Replace(LPMoney.Text.Trim, "'", "''") & "', 1, 1, " & Val(LLSO.Text) & ", '', '" & Format(Now.Date, S_Date) & "', '" & New_UUID("acc_y") & "'")
                End If

                ' The stock code is "1", then the numeric value of PartCode, then "0001". PartCode
                ' "5" gives 150001, and non-numeric text gives 100001 because Val returns 0.
                InsertData("Stock_V", "[Code], [Name], [Note], [UserName], [LastDate], [UUID]", "'1" & Val(PartCode.Text) & "0001', '" & Replace(Stock.Text.Trim, "'", "''") & "', '', '', '" & Format(Now.Date, S_Date) & "', '" & New_UUID("stock_v") & "'")

                ' Blank Users, Others, Constants and Emp_Users records are created first so the
                ' UpDateData calls below have a row to fill.
                T_NumRec = Add_Empty_Rec(2, "Users", 0, "", "", T_UUID)
                T_NumRec = Add_Empty_Rec(6, "Others", 0, "", "", T_UUID)
                T_NumRec = Add_Empty_Rec(4, "Constants", 0, "", "", T_UUID)
                T_NumRec = Add_Empty_Rec(15, "Emp_Users", 0, "", "", T_UUID)

                Read_From_POS_To_DataSet("Select * From [0Others]", "0Others", DataPOSSet)

                ' The template row index is 0 when Option1 is checked and 1 otherwise, so the
                ' template tables need at least two rows for the other options.
                XX = 0 : If Option1.Checked = False Then XX += 1

                With DataPOSSet.Tables("0Others")
                    ' Text01 to Text20 are copied unchanged from the chosen template row into the
                    ' new Others record.
                    UpDateData("Others", "[Text01] = '" & .Rows(XX)("Text01").ToString & "', [Text02] = '" & .Rows(XX)("Text02").ToString & "', [Text03] = '" & .Rows(XX)("Text03").ToString & "', [Text04] = '" & .Rows(XX)("Text04").ToString & "', [Text05] = '" & .Rows(XX)("Text05").ToString & "', [Text06] = '" & .Rows(XX)("Text06").ToString & "', [Text07] = '" & .Rows(XX)("Text07").ToString & "', [Text08] = '" & .Rows(XX)("Text08").ToString & "', [Text09] = '" & .Rows(XX)("Text09").ToString & "', [Text10] = '" & .Rows(XX)("Text10").ToString & "', [Text11] = '" & .Rows(XX)("Text11").ToString & "', [Text12] = '" & .Rows(XX)("Text12").ToString & "', [Text13] = '" & .Rows(XX)("Text13").ToString & "', [Text14] = '" & .Rows(XX)("Text14").ToString & "', [Text15] = '" & .Rows(XX)("Text15").ToString & "', [Text16] = '" & .Rows(XX)("Text16").ToString & "', [Text17] = '" & .Rows(XX)("Text17").ToString & "', [Text18] = '" & .Rows(XX)("Text18").ToString & "', [Text19] = '" & .Rows(XX)("Text19").ToString & "', [Text20] = '" & .Rows(XX)("Text20").ToString & "'", "")
                End With

                Read_From_POS_To_DataSet("Select * From [0Constants]", "0Constants", DataPOSSet)

                gStr = ""

                XX = 0 : If Option1.Checked = False Then XX += 1

                With DataPOSSet.Tables("0Constants")
                    ' Each of Check0 to Check39 is copied from the template row, except Check11
                    ' and Check33, which come from the form's checkboxes. Each fragment ends in ",
                    ' ", so the update text below is appended directly.
                    For i = 0 To 39
                        If i = 11 Then
                            gStr = gStr & "[Check" & Trim(Str(i)) & "] = " & Change_To_String(Check11.Checked) & ", "
                        Else
                            If i = 33 Then
                                gStr = gStr & "[Check" & Trim(Str(i)) & "] = " & Change_To_String(Check33.Checked) & ", "
                            Else
                                gStr = gStr & "[Check" & Trim(Str(i)) & "] = " & Change_To_String(CBool(.Rows(XX)("Check" & Trim(Str(i))).ToString)) & ", "
                            End If
                        End If
                    Next
                    ' Most Constants columns come from the template row, but Money, SalePrice,
                    ' Name6 and NumCode1 take the form's Money, LMoney, Stock and the numeric
                    ' value of SYear.
                    UpDateData("Constants", gStr & "[Stock] = '" & .Rows(XX)("Stock").ToString & "', [SGroup] = '" & .Rows(XX)("SGroup").ToString & "', [Kind] = '" & .Rows(XX)("Kind").ToString & "', [Money] = '" & Replace(Money.Text.Trim, "'", "''") & "', [SalePrice] = '" & Replace(LMoney.Text.Trim, "'", "''") & "', [SalePriceE] = '" & .Rows(XX)("SalePriceE").ToString & "', [PurPrice] = '" & .Rows(XX)("PurPrice").ToString & "', [PurPriceE] = '" & .Rows(XX)("PurPriceE").ToString & "', [Code1] = '" & .Rows(XX)("Code1").ToString & "', [Name1] = '" & .Rows(XX)("Name1").ToString & "', [Code2] = '" & .Rows(XX)("Code2").ToString & "', [Name2] = '" & .Rows(XX)("Name2").ToString & "', [Code3] = '" & .Rows(XX)("Code3").ToString & "', [Name3] = '" & .Rows(XX)("Name3").ToString & "', [Code4] = '" & .Rows(XX)("Code4").ToString & "', [Name4] = '" & .Rows(XX)("Name4").ToString & "', [Code5] = '" & .Rows(XX)("Code5").ToString & "', [Name5] = '" & .Rows(XX)("Name5").ToString & "', [Code6] = '" & .Rows(XX)("Code6").ToString & "', [Name6] = '" & Replace(Stock.Text.Trim, "'", "''") & "', [Code7] = '" & .Rows(XX)("Code7").ToString & "', [Name7] = '" & .Rows(XX)("Name7").ToString & "', [Code8] = '" & .Rows(XX)("Code8").ToString & "', [Name8] = '" & .Rows(XX)("Name8").ToString & "', [Code9] = '" & .Rows(XX)("Code9").ToString & "', [Name9] = '" & .Rows(XX)("Name9").ToString & "', [Code10] = '" & .Rows(XX)("Code10").ToString & "', [Name10] = '" & .Rows(XX)("Name10").ToString & "', [Code11] = '" & .Rows(XX)("Code11").ToString & "', [Name11] = '" & .Rows(XX)("Name11").ToString & "', [Code12] = '" & .Rows(XX)("Code12").ToString & "', [Name12] = '" & .Rows(XX)("Name12").ToString & "', [Code13] = '" & .Rows(XX)("Code13").ToString & "', [Name13] = '" & .Rows(XX)("Name13").ToString & "', [Code14] = '" & .Rows(XX)("Code14").ToString & "', [Name14] = '" & .Rows(XX)("Name14").ToString & "', [NumCode1] = " & Val(SYear.Text) & ", [NumCode2] = " & .Rows(XX)("NumCode2").ToString & ", [NumCode3] = " & .Rows(XX)("NumCode3").ToString & ", [NumCode4] = " & .Rows(XX)("NumCode4").ToString & ", [NumCode5] = " & .Rows(XX)("NumCode5").ToString & ", [NumCode6] = " & .Rows(XX)("NumCode6").ToString & ", [NumCode7] = " & .Rows(XX)("NumCode7").ToString & ", [NumCode8] = " & .Rows(XX)("NumCode8").ToString & ", [NumCode9] = " & .Rows(XX)("NumCode9").ToString & ", [NumCode10] = " & .Rows(XX)("NumCode10").ToString & ", [NumCode11] = " & .Rows(XX)("NumCode11").ToString & ", [NumCode12] = " & .Rows(XX)("NumCode12").ToString & ", [NumCode13] = " & .Rows(XX)("NumCode13").ToString & ", [NumCode14] = " & .Rows(XX)("NumCode14").ToString & ", [UserName] = '" & .Rows(XX)("UserName").ToString & "', [Title1] = '" & .Rows(XX)("Title1").ToString & "', [Title2] = '" & .Rows(XX)("Title2").ToString & "', [Title3] = '" & .Rows(XX)("Title3").ToString & "', [Digits] = " & .Rows(XX)("Digits").ToString, "")

                    ' NumCode2 and NumCode3 are kept because they later pick the price entry for
                    ' each account.
                    Users_CusPrice = .Rows(XX)("NumCode2").ToString
                    Users_SupPrice = .Rows(XX)("NumCode3").ToString
                End With

                ' Ver_Number is stored in the Note of the T_UUID -109 row, and the -110 row
                ' carries PartCode in NumDoc and PartName in Note.
                InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", "'-109', 0, 0, '', 0, '" & Ver_Number & "'")

                InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", "'-110', 0, 0, '" & Replace(PartCode.Text.Trim, "'", "''") & "', " & 0 & ", '" & Replace(PartName.Text.Trim, "'", "''") & "'")

                Users_PartName = PartName.Text.Trim
                Users_PartCode = PartCode.Text.Trim

                ' Option2 takes its ledger settings from [0ACC_T2] and every other choice from
                ' [0ACC_T1], limited to Number 0 and Number -3 to -6.
                If Option2.Checked = True Then
                    Read_From_POS_To_DataSet("Select * From [0ACC_T2] Where ([Number] <= -3 And [Number] >= -6) Or [Number] = 0 Order By [Number], [NumK], [Amount], [Num]", "0ACC_T", DataPOSSet)
                Else
                    Read_From_POS_To_DataSet("Select * From [0ACC_T1] Where ([Number] <= -3 And [Number] >= -6) Or [Number] = 0 Order By [Number], [NumK], [Amount], [Num]", "0ACC_T", DataPOSSet)
                End If

                With DataPOSSet.Tables("0ACC_T")
                    For i = 0 To .Rows.Count - 1
                        gStr = .Rows(i)("Note").ToString

                        ' For Number 0 rows, the first caption's note is replaced by LMoney and
                        ' the other listed captions' notes by Stock.Text, so the defaults point at
                        ' the currency and stock just created.
                        If .Rows(i)("Number").ToString = 0 And .Rows(i)("NumDoc").ToString = "نوع العملة" Then
                            gStr = LMoney.Text.Trim
                        Else
                            If .Rows(i)("Number").ToString = 0 And (.Rows(i)("NumDoc").ToString = "المستودع" Or .Rows(i)("NumDoc").ToString = "مستودع الإخراج" Or .Rows(i)("NumDoc").ToString = "مستودع الإدخال" Or .Rows(i)("NumDoc").ToString = "مستودع المصدر" Or .Rows(i)("NumDoc").ToString = "مستودع الهدف") Then
                                gStr = Stock.Text.Trim
                            End If
                        End If

                        ' Number -3 and -4 rows fill UnitPrice1 and UnitPrice2 at index Num. For
                        ' example, Number -3 with Num 2 sets UnitPrice1(2). This must run before
                        ' the account loop, which reads those arrays.
                        If .Rows(i)("Number").ToString = -3 Then
                            UnitPrice1(.Rows(i)("Num").ToString) = gStr
                        Else
                            If .Rows(i)("Number").ToString = -4 Then
                                UnitPrice2(.Rows(i)("Num").ToString) = gStr
                            End If
                        End If

                        ' Every selected row is copied into ACC_T with Number stored as T_UUID,
                        ' carrying the possibly replaced note.
                        InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", "'" & .Rows(i)("Number").ToString & "', " & .Rows(i)("Num").ToString & ", " & .Rows(i)("NumK").ToString & ", '" & .Rows(i)("NumDoc").ToString & "', " & .Rows(i)("Amount").ToString & ", '" & Replace(gStr, "'", "''") & "'")
                    Next
                End With

                ' gStr1 holds the database's literal for False and is used for each boolean column
                ' of the new accounts.
                gStr1 = Change_To_String(False)

                ' Option1 copies all of [0ACC_AA], Option2 all of [0ACC_SA], and Option3 only the
                ' [0ACC_SA] rows with Number 0.
                If Option1.Checked = True Then
                    Read_From_POS_To_DataSet("Select * From [0ACC_AA] Order By [Code]", "0ACC_A", DataPOSSet)
                Else
                    If Option2.Checked = True Then
                        Read_From_POS_To_DataSet("Select * From [0ACC_SA] Order By [Code]", "0ACC_A", DataPOSSet)
                    Else
                        If Option3.Checked = True Then
                            Read_From_POS_To_DataSet("Select * From [0ACC_SA] Where [Number] = 0", "0ACC_A", DataPOSSet)
                        End If
                    End If
                End If

                With DataPOSSet.Tables("0ACC_A")
                    For i = 0 To .Rows.Count - 1
                        ' Accounts with SNoNameE "2" use the NumCode3 price entry and all others
                        ' the NumCode2 entry, offset by one. NumCode3 of 2 therefore selects
                        ' UnitPrice1(3) and UnitPrice2(3).
                        If .Rows(i)("SNoNameE").ToString = "2" Then
                            UnitPriceInOut = UnitPrice1(Users_SupPrice + 1)
                            UnitPriceInOutE = UnitPrice2(Users_SupPrice + 1)
                        Else
                            UnitPriceInOut = UnitPrice1(Users_CusPrice + 1)
                            UnitPriceInOutE = UnitPrice2(Users_CusPrice + 1)
                        End If

                        ' The same entry 5 of the payment type arrays is given to every account.
                        MyType = PaymentType1(5)
                        MyType2 = PaymentType2(5)
                        ' Each template account is inserted with zero amounts, empty contact
                        ' fields, Money as its currency, PartName, today's date, the chosen price
                        ' texts and a fresh UUID.
                        InsertData("ACC_A", "[Code], [Name], [CodeR], [NameR], [Mos], [NoName], [SNoName], [SNoNameE], [NameKh], [NameKhE], [Maden], [Daen], [Sol], [Bak], [Rased], [SRased], [SRasedE], [Money], [RMoney], [Kind], [KindE], [KindR], [Date], [Note], [Nationality], [Phone1], [Phone2], [Phone3], [Fax], [Identity], [EMail], [Web], [Addr1], [Addr2], [Addr3], [Addr4], [Addr5], [Addr6], [TSale], [TSaleE], [Discount], [Gift], [TPay], [TPayE], [Day], [PayPer], [SP], [Tools], [SSelect], [UserName], [LastDate], [UUID]", "'" & .Rows(i)("Code").ToString & "', '" & .Rows(i)("Name").ToString & "', '" & .Rows(i)("CodeR").ToString & "', '" & .Rows(i)("NameR").ToString & "', " & .Rows(i)("Mos").ToString & ", " & Change_To_String(CBool(.Rows(i)("NoName").ToString)) & ", '" & .Rows(i)("SNoName").ToString & "', '" & .Rows(i)("SNoNameE").ToString & "', '', '', 0, 0, 0, 0, 0, '', '', '" & Replace(Money.Text.Trim, "'", "''") & "', '0', '" & Replace(PartName.Text.Trim, "'", "''") & "', '', '', '" & Format(Now.Date, S_Date) & "', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '" & UnitPriceInOut & "', '" & UnitPriceInOutE & "', 0, " & gStr1 & ", '" & MyType & "', '" & MyType2 & "', '', 20, " & gStr1 & ", " & gStr1 & ", '', '', '" & Format(Now.Date, S_Date) & "', '" & New_UUID("acc_a") & "'")
                    Next
                End With

                ' The template tables are emptied so a later run does not see these rows.
                DataPOSSet.Clear()
            End If

            AccessConnection.Close()
            GSQLConnection.Close()

            Me.Cursor = Cursors.Default

            ' DataName is cleared before the form closes, so no data file is treated as current.
            DataName = ""
            Me.Close()
        End If

        Exit Sub
' Only OCn is closed here; the history and data connections keep whatever state they had when the
' error occurred.
ErrHandler:
        Me.Cursor = Cursors.Default
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
        Close_DataBaseAccess(OCn)
    End Sub

End Class
