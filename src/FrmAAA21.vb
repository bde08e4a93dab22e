' Builds a trial balance for a date range into a scratch table in a local Jet database and then
' opens a second form to show it. Mezan drives the run: it builds SQL filters from the form's
' controls and creates the scratch table. It can seed parent accounts, then reads the aggregated
' Balance1 and Balance2 sources in turn, and hands each batch in DT1 to Add_to_Mezan. Add_to_Mezan
' merges rows by account code and can roll the amounts up the parent chain. The shared recordset
' TDataRc and the counter CN carry state between the two methods. Right-clicking OK saves the
' option checkboxes to ACC_T, and loading the form restores them.
Imports ADODB
Public Class FrmAAA21
    ''' <summary>
    ''' Set for each DT1 row in Add_to_Mezan; it stays True only when the row's code lies inside the
    ''' Code1/Code2 range.
    ''' </summary>
    Private Ok As Boolean
    ''' <summary>
    ''' CN counts rows written and rollup steps; it supplies each new row's Number and the progress
    ''' count shown in the title bar.
    ''' </summary>
    Private CN, i As Integer
    Private S1, S2, S3 As String
    ''' <summary>
    ''' Hidden list of rates kept index-aligned with SMoney, so LSolM.Text is the rate of the
    ''' currency chosen in SMoney.
    ''' </summary>
    Private LSolM As New ListBox
    Private DT1 As New DataTable
    Private ArNoInv As New ComboBox
    ''' <summary>
    ''' Shared by Mezan and Add_to_Mezan; Add_to_Mezan reopens it for each code it looks up, so its
    ''' position changes on every call.
    ''' </summary>
    Private TDataRc As New Recordset
    Private Sub C_Labels()
        ' Captions come from entries in TAccounts08 and LCommand; Check07's caption is entry 37,
        ' not the next one in sequence.
        Me.Text = TAccounts08(0) & " ..."
        Label3.Text = TAccounts08(1) & " : "
        Label1.Text = TAccounts08(2) & " : "
        Label8.Text = TAccounts08(3) & " : "
        Label7.Text = TAccounts08(4) & " : "
        Label5.Text = TAccounts08(5) & " : "
        Label9.Text = TAccounts08(6) & " : "
        GroupBox2.Text = " " & TAccounts08(7) & " "
        GroupBox3.Text = " " & TAccounts08(8) & " "
        '-----------------------------------------------------------------------------------------------------
        Check01.Text = TAccounts08(9)
        Check02.Text = TAccounts08(10)
        Check03.Text = TAccounts08(11)
        Check04.Text = TAccounts08(12)
        Check05.Text = TAccounts08(13)
        Check06.Text = TAccounts08(14)
        Check07.Text = TAccounts08(37)
        CmdOk.Text = LCommand(68)
        CmdCancel.Text = LCommand(9)
    End Sub
    ''' <summary>
    ''' Merges the rows currently in DT1 into the scratch table TTi, keyed on account code. An
    ''' existing row has the new debit (SMaden) and credit (SDaen) added to it; otherwise a zero row
    ''' is created first.
    ''' </summary>
    Private Sub Add_to_Mezan()
        On Error Resume Next
        For i8 As Integer = 0 To DT1.Rows.Count - 1
            Ok = True
            ' The range test compares strings, not numbers: with Code1 "12" and Code2 "15", code
            ' "13" passes but "2" fails, because "2" sorts after "15".
            If Code1.Text <> "" And Code2.Text = "" Then
                If DT1.Rows(i8)("SCode").ToString < Code1.Text Then
                    Ok = False
                End If
            ElseIf Code1.Text = "" And Code2.Text <> "" Then
                If DT1.Rows(i8)("SCode").ToString > Code2.Text Then
                    Ok = False
                End If
            ElseIf Code1.Text <> "" And Code2.Text <> "" Then
                If DT1.Rows(i8)("SCode").ToString < Code1.Text Then
                    Ok = False
                End If
                If DT1.Rows(i8)("SCode").ToString > Code2.Text Then
                    Ok = False
                End If
            End If
            If Ok Then
                ' Open_Rec returns the match count; 0 means this code is not in the table yet, so
                ' a blank row is added and then filled by the same accumulation code as an
                ' existing row.
                If Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Where [Code] = '" & Replace(DT1.Rows(i8)("SCode").ToString, "'", "''") & "'") = 0 Then
                    TDataRc.AddNew()
                    CN += 1
                    TDataRc.Fields("Number").Value = CN
                    TDataRc.Fields("NoName").Value = False
                    TDataRc.Fields("UUID").Value = DT1.Rows(i8)("UUID").ToString
                    TDataRc.Fields("Code").Value = DT1.Rows(i8)("SCode").ToString
                    TDataRc.Fields("Name").Value = DT1.Rows(i8)("Name").ToString
                    TDataRc.Fields("CodeR").Value = DT1.Rows(i8)("CodeR").ToString
                    TDataRc.Fields("NameR").Value = DT1.Rows(i8)("NameR").ToString
                    TDataRc.Fields("Maden").Value = 0
                    TDataRc.Fields("Daen").Value = 0
                    ' SMoney index 0 keeps each account in its own currency and rate; any other
                    ' index stamps every row with the chosen currency and its LSolM rate.
                    If SMoney.SelectedIndex = 0 Then
                        TDataRc.Fields("Money").Value = DT1.Rows(i8)("Money").ToString
                        TDataRc.Fields("SolM").Value = DT1.Rows(i8)("Y_SolM").ToString
                    Else
                        TDataRc.Fields("Money").Value = SMoney.Text
                        TDataRc.Fields("SolM").Value = Val(LSolM.Text)
                    End If
                End If
                ' Amounts accumulate across both Balance passes, so an account found in Balance1
                ' and Balance2 ends up with one row holding both sums, rounded to Users_Digits
                ' places.
                TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT1.Rows(i8)("SMaden").ToString), Users_Digits)
                TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT1.Rows(i8)("SDaen").ToString), Users_Digits)
                TDataRc.Fields("RMaden").Value = 0
                TDataRc.Fields("RDaen").Value = 0
                ' Only the net side is kept. For example, Maden 150 and Daen 100 give RMaden 50
                ' and RDaen 0, while equal sides leave both at zero.
                If TDataRc.Fields("Maden").Value > TDataRc.Fields("Daen").Value Then
                    TDataRc.Fields("RMaden").Value = Math.Round(TDataRc.Fields("Maden").Value - TDataRc.Fields("Daen").Value, Users_Digits)
                ElseIf TDataRc.Fields("Maden").Value < TDataRc.Fields("Daen").Value Then
                    TDataRc.Fields("RDaen").Value = Math.Round(TDataRc.Fields("Daen").Value - TDataRc.Fields("Maden").Value, Users_Digits)
                End If
                TDataRc.Update()
                '-------------
                If Check05.Checked Then
                    tCode = DT1.Rows(i8)("CodeR").ToString
                    Do
                        If Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Where [Code] = '" & Replace(tCode, "'", "''") & "'") > 0 Then
                            If SMoney.SelectedIndex = 0 Then
                                ' Conversion applies only when the ancestor's currency differs
                                ' from the row's. With Users_Check(33), 100 at rate 3.75 into a
                                ' parent at rate 1 adds 375; without it, the ratio is inverted and
                                ' adds about 26.67.
                                If TDataRc.Fields("Money").Value <> DT1.Rows(i8)("Money").ToString Then
                                    If Users_Check(33) Then
                                        TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT1.Rows(i8)("SMaden").ToString) * (Val(DT1.Rows(i8)("Y_SolM").ToString) / TDataRc.Fields("SolM").Value), Users_Digits)
                                        TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT1.Rows(i8)("SDaen").ToString) * (Val(DT1.Rows(i8)("Y_SolM").ToString) / TDataRc.Fields("SolM").Value), Users_Digits)
                                    Else
                                        TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT1.Rows(i8)("SMaden").ToString) * (TDataRc.Fields("SolM").Value / Val(DT1.Rows(i8)("Y_SolM").ToString)), Users_Digits)
                                        TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT1.Rows(i8)("SDaen").ToString) * (TDataRc.Fields("SolM").Value / Val(DT1.Rows(i8)("Y_SolM").ToString)), Users_Digits)
                                    End If
                                Else
                                    TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT1.Rows(i8)("SMaden").ToString), Users_Digits)
                                    TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT1.Rows(i8)("SDaen").ToString), Users_Digits)
                                End If
                            Else
                                TDataRc.Fields("Maden").Value = Math.Round(TDataRc.Fields("Maden").Value + Val(DT1.Rows(i8)("SMaden").ToString), Users_Digits)
                                TDataRc.Fields("Daen").Value = Math.Round(TDataRc.Fields("Daen").Value + Val(DT1.Rows(i8)("SDaen").ToString), Users_Digits)
                            End If
                            TDataRc.Fields("RMaden").Value = 0
                            TDataRc.Fields("RDaen").Value = 0
                            If TDataRc.Fields("Maden").Value > TDataRc.Fields("Daen").Value Then
                                TDataRc.Fields("RMaden").Value = Math.Round(TDataRc.Fields("Maden").Value - TDataRc.Fields("Daen").Value, Users_Digits)
                            ElseIf TDataRc.Fields("Maden").Value < TDataRc.Fields("Daen").Value Then
                                TDataRc.Fields("RDaen").Value = Math.Round(TDataRc.Fields("Daen").Value - TDataRc.Fields("Maden").Value, Users_Digits)
                            End If
                            TDataRc.Update()
                            ' Moving to the parent's own CodeR climbs one level per pass.
                            tCode = TDataRc.Fields("CodeR").Value
                        Else
                            Exit Do
                        End If
                        ' DoEvents keeps the form repainting during long runs; CN also advances
                        ' here, so Number values of rows created later are not contiguous.
                        Application.DoEvents()
                        CN += 1
                        Me.Text = TAccounts08(0) & " ..." & CN
                    Loop Until tCode = ""
                End If
            End If
            '--------------------------------------------------
            Application.DoEvents()
            Me.Text = TAccounts08(0) & " ..." & CN
        Next
    End Sub

    ''' <summary>
    ''' Runs the whole trial balance. It opens the Jet scratch database, creates table TTi, and
    ''' builds S1 (code range on the accounts table) and S2 (code range plus entry filters on the
    ''' Balance sources). It then fills TTi and prunes zero rows.
    ''' </summary>
    Private Sub Mezan()
        On Error Resume Next
        S1 = ""
        S2 = ""
        Me.Cursor = Cursors.WaitCursor
        CN = 0
        ' State 1 means the connection is open; closing it first lets the Open below always start
        ' from a closed connection.
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
        '------------------------------------------------------------------------------
        TTi = Get_TableName()
        Create_Tables(TTi, 3)
        If Code1.Text <> "" And Code2.Text = "" Then
            ' S1 filters on [Code] and S2 on [SCode], the column names of the two different
            ' sources queried below.
            S1 = " And [Code] >= '" & Replace(Code1.Text, "'", "''") & "'"
            S2 = " And [SCode] >= '" & Replace(Code1.Text, "'", "''") & "'"
        ElseIf Code1.Text = "" And Code2.Text <> "" Then
            S1 = " And [Code] <= '" & Replace(Code2.Text, "'", "''") & "'"
            S2 = " And [SCode] <= '" & Replace(Code2.Text, "'", "''") & "'"
        ElseIf Code1.Text <> "" And Code2.Text <> "" Then
            S1 = " And [Code] >= '" & Replace(Code1.Text, "'", "''") & "' And [Code] <= '" & Replace(Code2.Text, "'", "''") & "'"
            S2 = " And [SCode] >= '" & Replace(Code1.Text, "'", "''") & "' And [SCode] <= '" & Replace(Code2.Text, "'", "''") & "'"
        End If
        ' Without Users_Check(36), rows with SP set are excluded; DatabaseType 1 uses Jet's
        ' boolean literal, other back ends compare against the text 'True'.
        If Not Users_Check(36) Then
            If DatabaseType = 1 Then
                S2 = S2 & " And [SP] = False"
            Else
                S2 = S2 & " And [SP] = 'False'"
            End If
        End If
        ' Check01 restricts entries to the chosen currency, but only when a real currency is
        ' selected (index above 0).
        If Check01.Checked And SMoney.SelectedIndex > 0 Then S2 = S2 & " And E_Money = '" & Replace(SMoney.Text, "'", "''") & "'"
        If NameD.Text <> "" Then S2 = S2 & " And [NameD] = '" & Replace(NameD.Text, "'", "''") & "'"
        ' With Check02 cleared, entries are limited either by Filter_Parts(2) when it is non-empty
        ' or to the user's own part name plus entries with no part name.
        If Filter_Parts(2) = "" And Not Check02.Checked Then
            S2 = S2 & " And (NameD = '" & Replace(Users_PartName, "'", "''") & "' Or NameD = '')"
        ElseIf Not Check02.Checked Then
            S2 = S2 & Filter_Parts(2)
        End If
        ' Unless Check06 is ticked, only entries with Send set are counted.
        If Not Check06.Checked Then
            If DatabaseType = 1 Then
                S2 = S2 & " And [Send] = True"
            Else
                S2 = S2 & " And [Send] = 'True'"
            End If
        End If
        ' Each unticked item in List1 or List2 adds an exclusion on NoInv or NoInvE, so ticking
        ' everything adds no filter.
        For i = 0 To List1.Items.Count - 1
            If Not List1.GetItemChecked(i) Then S2 = S2 & " And [NoInv] <> '" & Replace(List1.Items(i).ToString, "'", "''") & "'"
        Next
        For i = 0 To List2.Items.Count - 1
            If Not List2.GetItemChecked(i) Then S2 = S2 & " And [NoInvE] <> '" & Replace(List2.Items(i).ToString, "'", "''") & "'"
        Next
        ' The open on the whole table is what the seeding loop below appends to; Add_to_Mezan
        ' later reopens TDataRc for its own lookups.
        Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "]")
        ' With rollup on, every account flagged NoName inside the code range is inserted first
        ' with zero amounts, so the parent walk in Add_to_Mezan can find those rows.
        If Check05.Checked Then
            If DatabaseType = 1 Then
                Read_To_DataTable("Select ACC_A.UUID AS SUUID, ACC_A.Code AS SCode, ACC_A.Name AS SName, ACC_A.CodeR AS SCodeR, ACC_A.NameR AS SNameR, ACC_A.Money AS SMoney, ACC_Y.SolM AS SSolM FROM ACC_Y INNER JOIN ACC_A ON ACC_Y.Money = ACC_A.Money WHERE [NoName] = True" & S1, DT1)
            Else
                Read_To_DataTable("Select ACC_A.UUID AS SUUID, ACC_A.Code AS SCode, ACC_A.Name AS SName, ACC_A.CodeR AS SCodeR, ACC_A.NameR AS SNameR, ACC_A.Money AS SMoney, ACC_Y.SolM AS SSolM FROM ACC_Y INNER JOIN ACC_A ON ACC_Y.Money = ACC_A.Money WHERE [NoName] = 'True'" & S1, DT1)
            End If
            For i9 As Integer = 0 To DT1.Rows.Count - 1
                TDataRc.AddNew()
                CN += 1
                TDataRc.Fields("Number").Value = CN
                TDataRc.Fields("NoName").Value = True
                TDataRc.Fields("UUID").Value = DT1.Rows(i9)("SUUID").ToString
                TDataRc.Fields("Code").Value = DT1.Rows(i9)("SCode").ToString
                TDataRc.Fields("Name").Value = DT1.Rows(i9)("SName").ToString
                TDataRc.Fields("CodeR").Value = DT1.Rows(i9)("SCodeR").ToString
                TDataRc.Fields("NameR").Value = DT1.Rows(i9)("SNameR").ToString
                TDataRc.Fields("Maden").Value = 0
                TDataRc.Fields("Daen").Value = 0
                TDataRc.Fields("RMaden").Value = 0
                TDataRc.Fields("RDaen").Value = 0
                If SMoney.SelectedIndex = 0 Then
                    TDataRc.Fields("Money").Value = DT1.Rows(i9)("SMoney").ToString
                    TDataRc.Fields("SolM").Value = DT1.Rows(i9)("SSolM").ToString
                Else
                    TDataRc.Fields("Money").Value = SMoney.Text
                    TDataRc.Fields("SolM").Value = Val(LSolM.Text)
                End If
                Me.Text = TAccounts08(0) & " ..." & CN
                TDataRc.Update()
                Application.DoEvents()
            Next
            ' DT1 is emptied so the Balance reads below start from no rows.
            DT1.Clear()
        End If
        ' Two passes, over Balance1 and then Balance2, both feeding the same scratch table through
        ' Add_to_Mezan.
        For [iS] As Integer = 1 To 2
            If DatabaseType = 1 Then
                ' S3 sums debit and credit per account. Amounts already in the account's currency
                ' are taken as is; the rest are converted with the entry rate E_SolM and the
                ' target rate, which is D_SolM or, when a currency is chosen, the LSolM value
                ' written into the SQL.
                If SMoney.SelectedIndex = 0 Then
                    If Users_Check(33) Then
                        S3 = "Sum(IIf([E_Money] = [Money], [S_Maden], [S_Maden] * [E_SolM] / [D_SolM])) AS SMaden, Sum(IIf([E_Money] = [Money], [S_Daen], [S_Daen] * [E_SolM] / [D_SolM])) AS SDaen"
                    Else
                        S3 = "Sum(IIf([E_Money] = [Money], [S_Maden], [S_Maden] / [E_SolM] * [D_SolM])) AS SMaden, Sum(IIf([E_Money] = [Money], [S_Daen], [S_Daen] / [E_SolM] * [D_SolM])) AS SDaen"
                    End If
                Else
                    If Users_Check(33) Then
                        S3 = "Sum(IIf([E_Money] = '" & Replace(SMoney.Text, "'", "''") & "', [S_Maden], [S_Maden] * [E_SolM] / " & Val(LSolM.Text) & ")) AS SMaden, Sum(IIf([E_Money] = '" & Replace(SMoney.Text, "'", "''") & "', [S_Daen], [S_Daen] * [E_SolM] / " & Val(LSolM.Text) & ")) AS SDaen"
                    Else
                        S3 = "Sum(IIf([E_Money] = '" & Replace(SMoney.Text, "'", "''") & "', [S_Maden], [S_Maden] / [E_SolM] * " & Val(LSolM.Text) & ")) AS SMaden, Sum(IIf([E_Money] = '" & Replace(SMoney.Text, "'", "''") & "', [S_Daen], [S_Daen] / [E_SolM] * " & Val(LSolM.Text) & ")) AS SDaen"
                    End If
                End If
                ' Jet syntax: IIf in S3 and dates wrapped in #...# using the R_Date format; the
                ' other branch uses CASE and quoted dates.
                Read_To_DataTable("Select [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM], " & S3 & " From [Balance" & [iS] & "] WHERE E_Date >= #" & Format(FDate.Value, R_Date) & "# And E_Date <= #" & Format(TDate.Value, R_Date) & "#" & S2 & " Group By [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM] Order By [SCode]", DT1)
            Else
                If SMoney.SelectedIndex = 0 Then
                    If Users_Check(33) Then
                        S3 = "Sum(CASE WHEN [E_Money] = [Money] THEN [S_Maden] ELSE [S_Maden] * [E_SolM] / [D_SolM] END) AS SMaden, Sum(CASE WHEN [E_Money] = [Money] THEN [S_Daen] ELSE [S_Daen] * [E_SolM] / [D_SolM] END) AS SDaen"
                    Else
                        S3 = "Sum(CASE WHEN [E_Money] = [Money] THEN [S_Maden] ELSE [S_Maden] / [E_SolM] * [D_SolM] END) AS SMaden, Sum(CASE WHEN [E_Money] = [Money] THEN [S_Daen] ELSE [S_Daen] / [E_SolM] * [D_SolM] END) AS SDaen"
                    End If
                Else
                    If Users_Check(33) Then
                        S3 = "Sum(CASE WHEN [E_Money] = '" & Replace(SMoney.Text, "'", "''") & "' THEN [S_Maden] ELSE [S_Maden] * [E_SolM] / " & Val(LSolM.Text) & " END) AS SMaden, Sum(CASE WHEN [E_Money] = '" & Replace(SMoney.Text, "'", "''") & "' THEN [S_Daen] ELSE [S_Daen] * [E_SolM] / " & Val(LSolM.Text) & " END) AS SDaen"
                    Else
                        S3 = "Sum(CASE WHEN [E_Money] = '" & Replace(SMoney.Text, "'", "''") & "' THEN [S_Maden] ELSE [S_Maden] / [E_SolM] * " & Val(LSolM.Text) & " END) AS SMaden, Sum(CASE WHEN [E_Money] = '" & Replace(SMoney.Text, "'", "''") & "' THEN [S_Daen] ELSE [S_Daen] / [E_SolM] * " & Val(LSolM.Text) & " END) AS SDaen"
                    End If
                End If
                Read_To_DataTable("Select [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM], " & S3 & " From [Balance" & [iS] & "] WHERE E_Date >= '" & Format(FDate.Value, R_Date) & "' And E_Date <= '" & Format(TDate.Value, R_Date) & "'" & S2 & " Group By [UUID], [SCode], [Name], [CodeR], [NameR], [Money], [Y_SolM] Order By [SCode]", DT1)
            End If
            ' DT1 holds this pass's grouped rows, ordered by SCode, when Add_to_Mezan runs.
            Add_to_Mezan()
            DT1.Clear()
        Next
        TDataRc.Close()
        ' Check04 keeps zero rows; otherwise rows with all four amount columns at zero are deleted
        ' after both passes.
        If Not Check04.Checked Then dbTemp.Execute("Delete * From [" & TTi & "] Where [Maden] = 0 And [Daen] = 0 And [RMaden] = 0 And [RDaen] = 0")
        Me.Text = TAccounts08(0) & " ..."
        dbTemp.Close()
        Me.Cursor = Cursors.Default
        ' Check07 runs FrmAAA30.Khetam with this form's settings. It copies the row with code 'ZZ'
        ' from the table TTi names afterwards into this form's table T, drops that table and
        ' restores TTi to T.
        If Check07.Checked Then
            '------------------------------------
            Dim T As String = TTi
            Dim F As New FrmAAA30
            '----------------------------------------
            Read_TAccounts(9)
            ' The currency and part-name lists are copied as strings so the other form offers the
            ' same choices, including the index-0 entry inserted at load.
            Dim StrB(SMoney.Items.Count - 1) As Object
            SMoney.Items.CopyTo(StrB, 0)
            F.SMoney.Items.AddRange(Array.ConvertAll(Of Object, String)(StrB, New Converter(Of Object, String)(AddressOf Convert.ToString)))
            Dim StrN(NameD.Items.Count - 1) As Object
            NameD.Items.CopyTo(StrN, 0)
            F.NameD.Items.AddRange(Array.ConvertAll(Of Object, String)(StrN, New Converter(Of Object, String)(AddressOf Convert.ToString)))
            Read_TSale(F.TSale, True)
            F.Option3.Checked = True
            F.FDate.Value = FDate.Value
            F.TDate.Value = TDate.Value
            F.SMoney.Text = SMoney.Text
            F.NameD.Text = NameD.Text
            F.CFPeriod.Text = Users_CFPeriod
            F.CTPeriod.Text = Users_CTPeriod
            F.CCapital.Text = Users_CCapital
            F.CGainLoss.Text = Users_CGainLoss
            F.Depreciation.Text = Users_Depreciation
            F.TSale.Items.Add(TAccounts09(26))
            ' Only items 0, 1 and 8 of the other form's List1 are set, mirroring Check01, Check02
            ' and Check06.
            F.List1.SetItemChecked(0, Check01.Checked)
            F.List1.SetItemChecked(1, Check02.Checked)
            F.List1.SetItemChecked(8, Check06.Checked)
            F.Khetam()
            '----------------------------------------------
            dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")
            ' The copied row keeps the 'ZZ' row's amounts, currency and rate but gets no UUID or
            ' CodeR, so the rollup never treats it as a child.
            If Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Where [Code] = 'ZZ'") > 0 Then
                CardG_Code = TDataRc.Fields("Code").Value
                CardG_Name = TDataRc.Fields("Name").Value
                CardG_Maden = TDataRc.Fields("Maden").Value
                CardG_Daen = TDataRc.Fields("Daen").Value
                CardG_Type = TDataRc.Fields("RMaden").Value
                CardG_TypeE = TDataRc.Fields("RDaen").Value
                CardG_Money = TDataRc.Fields("Money").Value
                CardG_SolM = TDataRc.Fields("SolM").Value
                '----------------------------
                Open_Rec(dbTemp, TDataRc, "Select * From [" & T & "]")
                TDataRc.AddNew()
                CN += 1
                TDataRc.Fields("Number").Value = CN
                TDataRc.Fields("UUID").Value = ""
                TDataRc.Fields("Code").Value = CardG_Code
                TDataRc.Fields("Name").Value = CardG_Name
                TDataRc.Fields("CodeR").Value = ""
                TDataRc.Fields("NameR").Value = CardG_Name
                TDataRc.Fields("NoName").Value = False
                TDataRc.Fields("Maden").Value = CardG_Maden
                TDataRc.Fields("Daen").Value = CardG_Daen
                TDataRc.Fields("RMaden").Value = CardG_Type
                TDataRc.Fields("RDaen").Value = CardG_TypeE
                TDataRc.Fields("Money").Value = CardG_Money
                TDataRc.Fields("SolM").Value = CardG_SolM
                TDataRc.Update()
            End If
            ' The table dropped is the one TTi named after Khetam; TTi is then pointed back at
            ' this form's table for the viewer opened next.
            dbTemp.Execute("Drop table [" & TTi & "]")
            TDataRc.Close()
            dbTemp.Close()
            TTi = T
        End If
    End Sub
    ''' <summary>
    ''' Order matters: SMoney and LSolM each get an index-0 entry (the 'own currency' caption and
    ''' rate "1") so the two lists stay aligned. The saved options are restored last so they
    ''' override the defaults set here.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Read_TAccounts(8)
        C_Labels()
        ' Check02 is both defaulted and locked by Users_Check(17), so users without it can never
        ' include other parts' entries.
        Check02.Checked = Users_Check(17)
        Check02.Enabled = Users_Check(17)
        Get_Dates(FDate.Value, TDate.Value, "ACC_E", 0)
        Read_Money(SMoney, LSolM)
        Code1.Text = ""
        Read_PartName(NameD, "ACC_D", "NameD")
        Add_List1(List1, List2, ArNoInv, 1)
        SMoney.Items.Insert(0, TAccounts08(15))
        LSolM.Items.Insert(0, "1")
        Code2.Text = ""
        SMoney.Text = TAccounts08(15)
        Restore_CmdOk_MouseDown()
    End Sub

    ''' <summary>
    ''' The button is disabled while Mezan runs, because DoEvents inside it would otherwise let a
    ''' second click start another run on the same table.
    ''' </summary>
    Private Sub CmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        Dim F As New FrmANA21
        CmdOk.Enabled = False
        Mezan()
        CmdOk.Enabled = True
        ' The currency text, dates and Check03 are handed to FrmANA21 through globals and Tag
        ' before it opens; Users_Check(10) picks modeless over modal display.
        tCodeR = SMoney.Text
        F.Tag = Check03.Checked
        F_Date = FDate.Value
        T_Date = TDate.Value
        If Users_Check(10) Then
            F.Show(Me)
        Else
            F.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Right-click saves the options as rows in ACC_T under Number -88. Num 1 to 7 hold Check01 to
    ''' Check07 and Num 8 onward hold List1's items, each as the text True or False in Note.
    ''' </summary>
    Private Sub CmdOk_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CmdOk.MouseDown
        On Error Resume Next
        MyBase.OnMouseDown(e)
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            Me.Cursor = Cursors.WaitCursor
            ' Deleting the old -88 rows first leaves exactly one row per option.
            Data_POS_Delete("ACC_T", " Where [Number] = -88")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-88, 1, 0, '', 0, '" & Check01.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-88, 2, 0, '', 0, '" & Check02.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-88, 3, 0, '', 0, '" & Check03.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-88, 4, 0, '', 0, '" & Check04.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-88, 5, 0, '', 0, '" & Check05.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-88, 6, 0, '', 0, '" & Check06.Checked & "'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-88, 7, 0, '', 0, '" & Check07.Checked & "'")
            For i = 0 To List1.Items.Count - 1
                Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-88, " & i + 8 & ", 0, '', 0, '" & List1.GetItemChecked(i) & "'")
            Next
            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Reads back the -88 rows ordered by Num, so row index k matches Num k+1: rows 0 to 6 are the
    ''' checkboxes and row i+7 is List1 item i. Any statement that fails is skipped.
    ''' </summary>
    Private Sub Restore_CmdOk_MouseDown()
        On Error Resume Next
        Dim Ds As New DataSet
        DataPOSAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_T] Where [Number] = -88 Order By [Num]", POSCon)
        DataPOSAdapter.Fill(Ds, "ACC_T")
        If Ds.Tables("ACC_T").Rows.Count > 0 Then
            Check01.Checked = Ds.Tables("ACC_T").Rows(0).Item("Note").ToString
            ' Check02 is restored only when enabled, so a saved True cannot override the
            ' Users_Check(17) lock.
            If Check02.Enabled Then Check02.Checked = Ds.Tables("ACC_T").Rows(1).Item("Note").ToString
            Check03.Checked = Ds.Tables("ACC_T").Rows(2).Item("Note").ToString
            Check04.Checked = Ds.Tables("ACC_T").Rows(3).Item("Note").ToString
            Check05.Checked = Ds.Tables("ACC_T").Rows(4).Item("Note").ToString
            Check06.Checked = Ds.Tables("ACC_T").Rows(5).Item("Note").ToString
            Check07.Checked = Ds.Tables("ACC_T").Rows(6).Item("Note").ToString
            For i = 0 To List1.Items.Count - 1
                List1.SetItemChecked(i, Ds.Tables("ACC_T").Rows(i + 7).Item("Note").ToString)
            Next
        End If
        Ds.Clear()
    End Sub

    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub

    Private Sub Code1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code1.KeyDown
        ' F4 opens the account picker seeded with the current text through tCode; a result of 1
        ' (OK) or 6 (Yes) copies column 1 of the picker's current row.
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim F As New FrmALA01
            tCode = Code1.Text
            i = F.ShowDialog(Me)
            If i = 1 Or i = 6 Then Code1.Text = F.DG.Item(1, F.DG.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub Code2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Code2.KeyDown
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim F As New FrmALA01
            tCode = Code2.Text
            i = F.ShowDialog(Me)
            If i = 1 Or i = 6 Then Code2.Text = F.DG.Item(1, F.DG.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub SMoney_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        ' Keeps LSolM on the same index, so LSolM.Text always gives the rate of the currency shown
        ' in SMoney.
        LSolM.SelectedIndex = SMoney.SelectedIndex
    End Sub

    Private Sub List_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            ' Shift with a left click passes the list to Change_CheckedListBox; a plain click
            ' leaves normal checking alone.
            If (Control.ModifierKeys And Keys.Shift) = Keys.Shift Then
                sender = Change_CheckedListBox(sender)
            End If
        End If
    End Sub
End Class
