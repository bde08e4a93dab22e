''' <summary>
''' A dialog whose Tag value (0 to 21) picks one of six groups of controls to show and fill: a date
''' range, document-number lists with a stock selector, an account and money selector, or a currency
''' and account entry. Me_Load reads captions from TAdditional09, builds the Kind filter in S1, and
''' fills the chosen group's combos through Read_SNoInv or direct ACC_A queries, all sharing the DS
''' dataset. The caller sets Tag, and for some tags SStock and SCodeD, before showing the form.
''' BtnOK copies the chosen stock text and check state back into SStock and Check for tags 1 to 14
''' and closes with DialogResult.OK.
''' </summary>
Public Class OptionsA

    Dim i As Integer
    ''' <summary>
    ''' Every query in the form fills this one dataset and clears its rows afterwards, so the next
    ''' query starts from empty tables.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' An extra WHERE clause fragment appended to the ACC_A queries for tags 18 to 20; it stays
    ''' empty when Users_CheckL(10) is True.
    ''' </summary>
    Dim S1 As String = ""
    ''' <summary>
    ''' A hidden list kept in step with SMoney by Read_Money, so that an index in SMoney picks the
    ''' matching entry here.
    ''' </summary>
    Dim LSolM As New ListBox

    ''' <summary>
    ''' Input for tags 15 and 18 to 21, where it presets D_Money or SMoney; output from BtnOK for
    ''' tags 1 to 8.
    ''' </summary>
    Public SStock As String = ""
    Public SCodeD As String = ""
    Public Check As Boolean = False

    ''' <summary>
    ''' Lists the NumDoc values of ACC_T rows with Num 101, T_UUID '0' and an Amount equal to
    ''' CodeInv, one per NumDoc/NumK pair in NumK order, then selects the first entry.
    ''' </summary>
    Private Sub Read_SNoInv(ByRef ACombo1 As ComboBox, ByRef CodeInv As Byte)
        ' When the query returns no rows, the combo stays empty and the error from setting
        ' SelectedIndex to 0 is skipped.
        On Error Resume Next
        ACombo1.Items.Clear()
        ACombo1.Sorted = False
        Read_To_DataSet("SELECT [NumDoc], [NumK] FROM [ACC_T] Where T_UUID = '0' And [Amount] = " & CodeInv & " And [Num] = 101 Group By [NumDoc], [NumK] Order By [NumK]", "ACC_T", DS)
        For I = 0 To DS.Tables("ACC_T").Rows.Count - 1
            ACombo1.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString)
        Next
        DS.Clear()
        ACombo1.SelectedIndex = 0
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' TAdditional09 is loaded here, and all captions below read from it, so this call must
        ' come first.
        Read_TAdditional(9)
        Read_Money(SMoney, LSolM)
        ' All six groups start hidden, and exactly one branch of the Tag dispatch below shows its
        ' own group.
        Group0.Visible = False
        Group1.Visible = False
        Group2.Visible = False
        Group3.Visible = False
        Group4.Visible = False
        Group5.Visible = False
        Label1.Text = TAdditional09(8) & " : "
        Label2.Text = TAdditional09(9) & " : "
        Label4.Text = TAdditional09(12) & " : "
        Label3.Text = TAdditional09(12) & " : "
        Label7.Text = TAdditional09(12) & " : "
        Label9.Text = TAdditional09(22) & " : "
        Label5.Text = TAdditional09(23) & " : "
        Label6.Text = TAdditional09(25) & " : "
        Label10.Text = TAdditional09(26) & " : "
        Check1.Text = TAdditional09(11)
        Check2.Text = TAdditional09(11)
        Check3.Text = TAdditional09(11)
        Check4.Text = TAdditional09(10)
        BtnOK.Text = LCommand(37)
        BtnCancel.Text = LCommand(9)
        ' With no part filter and Users_CheckL(10) False, accounts are limited to the user's part
        ' name or an empty Kind; single quotes are doubled so the name cannot end the SQL literal.
        If Filter_Parts(0) = "" And Users_CheckL(10) = False Then
            S1 = " And ([Kind] = '" & Replace(Users_PartName, "'", "''") & "' Or Kind = '')"
        ElseIf Users_CheckL(10) = False Then
            S1 = Filter_Parts(0)
        End If

        If Tag = 0 Then
            Group0.Visible = True
            Text = TAdditional09(0)
            ' FoFo 0 treats t_NumInv as a day of the year: for t_NumInv 32, both dates become 1
            ' February of CardG_Date1's year.
            If FoFo = 0 Then
                ' Day and month are both 1, so the string parses to 1 January whichever day/month
                ' order the culture uses.
                CardG_Date1 = "01/01/" & CardG_Date1.Year
                FDate.Value = DateAdd("D", t_NumInv - 1, CardG_Date1)
                TDate.Value = DateAdd("D", t_NumInv - 1, CardG_Date1)
            ElseIf FoFo = 1 Then
                CardG_Date1 = "01/01/" & CardG_Date1.Year
                CardG_Date1 = DateAdd(DateInterval.WeekOfYear, t_NumInv - 1, CardG_Date1)
                FDate.Value = DateAdd("D", 1, CardG_Date1)
                TDate.Value = DateAdd("D", 6, FDate.Value)
            ElseIf FoFo = 2 Then
                ' FoFo 2 means t_NumInv is a month. The range runs from its first day to its
                ' last day.
                FDate.Value = DateSerial(CardG_Date1.Year, t_NumInv, 1)
                ' CardG_Date1 has to hold the chosen month before Days_In_Month is called, so that
                ' TDate lands on that month's last day.
                CardG_Date1 = FDate.Value
                TDate.Value = DateSerial(CardG_Date1.Year, t_NumInv, Days_In_Month(CardG_Date1))
            End If
            ' The Check4 option is offered only for this computed range and is hidden for tag 17.
            Check4.Visible = True
            'Tag = 1 *******************************
        ElseIf Tag = 1 Then
            ' Tags 1 to 3 share Group1 and fill three document lists, each with its own Amount
            ' code.
            Group1.Visible = True
            Text = TAdditional09(1)
            Read_Text(SStock1, "Stock_V", "Name")
            Read_SNoInv(NoInv1, 12)
            Option1.Text = TAdditional09(13)
            Read_SNoInv(NoInv2, 5)
            Option2.Text = TAdditional09(14)
            Read_SNoInv(NoInv3, 1)
            Option3.Text = TAdditional09(15)
            'Tag = 2 *******************************
        ElseIf Tag = 2 Then
            Group1.Visible = True
            Text = TAdditional09(1)
            Read_Text(SStock1, "Stock_V", "Name")
            Read_SNoInv(NoInv1, 15)
            Option1.Text = TAdditional09(16)
            Read_SNoInv(NoInv2, 4)
            Option2.Text = TAdditional09(17)
            Read_SNoInv(NoInv3, 0)
            Option3.Text = TAdditional09(18)
            'Tag = 3 *******************************
        ElseIf Tag = 3 Then
            Group1.Visible = True
            Text = TAdditional09(1)
            Read_Text(SStock1, "Stock_V", "Name")
            Read_SNoInv(NoInv1, 5)
            Option1.Text = TAdditional09(14)
            Read_SNoInv(NoInv2, 1)
            Option2.Text = TAdditional09(15)
            Read_SNoInv(NoInv3, 21)
            Option3.Text = TAdditional09(46)
            'Tag = 4 *******************************
        ElseIf Tag = 4 Then
            ' Tags 4, 5, 10 and 13 use Group2, with two document lists.
            Group2.Visible = True
            Text = TAdditional09(1)
            Read_Text(SStock2, "Stock_V", "Name")
            Read_SNoInv(NoInv4, 4)
            Option4.Text = TAdditional09(17)
            Read_SNoInv(NoInv5, 0)
            Option5.Text = TAdditional09(18)
            'Tag = 5 *******************************
        ElseIf Tag = 5 Then
            Group2.Visible = True
            Text = TAdditional09(1)
            Read_Text(SStock2, "Stock_V", "Name")
            Read_SNoInv(NoInv4, 6)
            Option4.Text = TAdditional09(19)
            Read_SNoInv(NoInv5, 3)
            Option5.Text = TAdditional09(20)
            'Tag = 6 *******************************
        ElseIf Tag = 6 Then
            ' Tags 6 to 9, 11, 12 and 14 use Group3, with a single document list.
            Group3.Visible = True
            Text = TAdditional09(1)
            Read_Text(SStock3, "Stock_V", "Name")
            Read_SNoInv(NoInv6, 0)
            Option6.Text = TAdditional09(18)
            'Tag = 7 *******************************
        ElseIf Tag = 7 Then
            Group3.Visible = True
            Text = TAdditional09(1)
            Read_Text(SStock3, "Stock_V", "Name")
            Read_SNoInv(NoInv6, 1)
            Option6.Text = TAdditional09(15)
            'Tag = 8 *******************************
        ElseIf Tag = 8 Then
            Group3.Visible = True
            Text = TAdditional09(1)
            Read_Text(SStock3, "Stock_V", "Name")
            Read_SNoInv(NoInv6, 3)
            Option6.Text = TAdditional09(20)
            'Tag = 9 *******************************
        ElseIf Tag = 9 Then
            ' From tag 9 on, the document-list branches hide the stock selector, and BtnOK then
            ' leaves SStock as the caller set it.
            Label4.Visible = False
            SStock3.Visible = False
            Group3.Visible = True
            Text = TAdditional09(2)
            Read_SNoInv(NoInv6, 16)
            Option6.Text = TAdditional09(21)
            'Tag = 10 *******************************
        ElseIf Tag = 10 Then
            Group2.Visible = True
            Text = TAdditional09(1)
            SStock2.Visible = False
            Label3.Visible = False
            Read_SNoInv(NoInv4, 28)
            Option4.Text = TAdditional09(13)
            Read_SNoInv(NoInv5, 24)
            Option5.Text = TAdditional09(15)
            'Tag = 11 *******************************
        ElseIf Tag = 11 Then
            Group3.Visible = True
            Text = TAdditional09(1)
            SStock3.Visible = False
            Label4.Visible = False
            Read_SNoInv(NoInv6, 24)
            Option6.Text = TAdditional09(15)
            'Tag = 12 *******************************
        ElseIf Tag = 12 Then
            Group3.Visible = True
            Text = TAdditional09(1)
            SStock3.Visible = False
            Label4.Visible = False
            Read_SNoInv(NoInv6, 26)
            Option6.Text = TAdditional09(20)
            'Tag = 13 *******************************
        ElseIf Tag = 13 Then
            Group2.Visible = True
            Text = TAdditional09(1)
            SStock2.Visible = False
            Label3.Visible = False
            Read_SNoInv(NoInv4, 31)
            Option4.Text = TAdditional09(16)
            Read_SNoInv(NoInv5, 23)
            Option5.Text = TAdditional09(18)
            'Tag = 14 *******************************
        ElseIf Tag = 14 Then
            Group3.Visible = True
            Text = TAdditional09(1)
            SStock3.Visible = False
            Label4.Visible = False
            Read_SNoInv(NoInv6, 23)
            Option6.Text = TAdditional09(18)
            'Tag = 15 *******************************
        ElseIf Tag = 15 Then
            ' Tag 15 offers only the caller's SCodeD as the account and presets the money choice
            ' from SStock.
            Label20.Text = TAdditional09(4) & " : "
            Label8.Text = TAdditional09(5) & " : "
            Label21.Text = TAdditional09(6) & " : "
            Label11.Text = TAdditional09(27) & " : "

            Label18.Text = TAdditional09(7) & " : "
            Group4.Visible = True
            Text = TAdditional09(3)
            CodeD.Items.Add(SCodeD)
            CodeD.SelectedIndex = 0
            ' D_Money's list comes from Stock_D rows with CodeA 'AA'; the next line then
            ' overwrites the text with the caller's value.
            Read_Text_Where(D_Money, "Stock_D", "Money", " Where [CodeA] = 'AA'")
            D_Money.Text = SStock
            'Tag = 16 *******************************
        ElseIf Tag = 16 Then
            ' Tag 16 shows the account code, name and cash fields and moves the currency controls
            ' below them.
            Group5.Visible = True
            Label9.Visible = True
            SCode.Visible = True
            SName.Visible = True
            Label5.Visible = True
            Cash.Visible = True
            Label6.Top = 119
            SMoney.Top = 115
            Label10.Top = 156
            SolM.Top = 152
            Text = TAdditional09(24)
            ' BtnOK stays disabled for this tag until SCode_TextChanged finds the entered code in
            ' ACC_A.
            SMoney.Text = Users_LMoney
            'Tag = 17 *******************************
        ElseIf Tag = 17 Then
            Group0.Visible = True
            Text = TAdditional09(0)
            ' Tag 17 shows the caller's own F_Date to T_Date range without computing one.
            FDate.Value = F_Date
            TDate.Value = T_Date
            Check4.Visible = False
            'Tag = 18 *******************************
        ElseIf Tag = 18 Then
            Label20.Text = TAdditional09(28) & " : "
            Label8.Text = TAdditional09(29) & " : "
            Label21.Text = TAdditional09(30) & " : "
            Label11.Text = TAdditional09(32) & " : "

            Label18.Text = TAdditional09(31) & " : "
            Group4.Visible = True
            Text = TAdditional09(33)
            ' Tags 18 to 20 list ACC_A accounts with SNoNameE '4' plus the S1 filter, and differ
            ' only in their captions.
            Read_To_DataSet("SELECT [Code], [Name], [NoName] FROM ACC_A Where [SNoNameE] = '4'" & S1, "ACC_A", DS)
            For R As Integer = 0 To DS.Tables("ACC_A").Rows.Count - 1
                ' Only rows whose NoName compares equal to False are listed, as code and name
                ' joined with no separator.
                If DS.Tables("ACC_A").Rows(R)("NoName").ToString = False Then
                    CodeD.Items.Add(DS.Tables("ACC_A").Rows(R)("Code").ToString & DS.Tables("ACC_A").Rows(R)("Name").ToString)
                    ' When SCodeD holds a bare code, it is rewritten to the joined text, so
                    ' assigning it to CodeD.Text below selects the matching entry.
                    If SCodeD = DS.Tables("ACC_A").Rows(R)("Code").ToString Then SCodeD = DS.Tables("ACC_A").Rows(R)("Code").ToString & DS.Tables("ACC_A").Rows(R)("Name").ToString
                End If
            Next
            DS.Clear()
            CodeD.Text = SCodeD
            Read_Text_Where(D_Money, "Stock_D", "Money", " Where [CodeA] = 'AA'")
            D_Money.Text = SStock
            'Tag = 19 *******************************
        ElseIf Tag = 19 Then
            Label20.Text = TAdditional09(34) & " : "
            Label8.Text = TAdditional09(35) & " : "
            Label21.Text = TAdditional09(36) & " : "
            Label11.Text = TAdditional09(38) & " : "

            Label18.Text = TAdditional09(37) & " : "
            Group4.Visible = True
            Text = TAdditional09(39)
            ' The same account fill as tag 18, with captions 34 to 39.
            Read_To_DataSet("SELECT [Code], [Name], [NoName] FROM ACC_A Where [SNoNameE] = '4'" & S1, "ACC_A", DS)
            For R As Integer = 0 To DS.Tables("ACC_A").Rows.Count - 1
                If DS.Tables("ACC_A").Rows(R)("NoName").ToString = False Then
                    CodeD.Items.Add(DS.Tables("ACC_A").Rows(R)("Code").ToString & DS.Tables("ACC_A").Rows(R)("Name").ToString)
                    If SCodeD = DS.Tables("ACC_A").Rows(R)("Code").ToString Then SCodeD = DS.Tables("ACC_A").Rows(R)("Code").ToString & DS.Tables("ACC_A").Rows(R)("Name").ToString
                End If
            Next
            DS.Clear()
            CodeD.Text = SCodeD
            Read_Text_Where(D_Money, "Stock_D", "Money", " Where [CodeA] = 'AA'")
            D_Money.Text = SStock
            'Tag = 20 *******************************
        ElseIf Tag = 20 Then
            Label20.Text = TAdditional09(40) & " : "
            Label8.Text = TAdditional09(41) & " : "
            Label21.Text = TAdditional09(42) & " : "
            Label11.Text = TAdditional09(44) & " : "

            Label18.Text = TAdditional09(43) & " : "
            Group4.Visible = True
            Text = TAdditional09(45)
            ' The same account fill as tag 18, with captions 40 to 45.
            Read_To_DataSet("SELECT [Code], [Name], [NoName] FROM ACC_A Where [SNoNameE] = '4'" & S1, "ACC_A", DS)
            For R As Integer = 0 To DS.Tables("ACC_A").Rows.Count - 1
                If DS.Tables("ACC_A").Rows(R)("NoName").ToString = False Then
                    CodeD.Items.Add(DS.Tables("ACC_A").Rows(R)("Code").ToString & DS.Tables("ACC_A").Rows(R)("Name").ToString)
                    If SCodeD = DS.Tables("ACC_A").Rows(R)("Code").ToString Then SCodeD = DS.Tables("ACC_A").Rows(R)("Code").ToString & DS.Tables("ACC_A").Rows(R)("Name").ToString
                End If
            Next
            DS.Clear()
            CodeD.Text = SCodeD
            Read_Text_Where(D_Money, "Stock_D", "Money", " Where [CodeA] = 'AA'")
            D_Money.Text = SStock
            'Tag = 21 *******************************
        ElseIf Tag = 21 Then
            ' Tag 21 hides the account fields, moves the currency controls up, and presets
            ' currency and SolM from SStock and SCodeD.
            Group5.Visible = True
            Label9.Visible = False
            SCode.Visible = False
            SName.Visible = False
            Label5.Visible = False
            Cash.Visible = False
            Label6.Top = 48
            SMoney.Top = 45
            Label10.Top = 106
            SolM.Top = 103
            Text = TAdditional09(25) & " ..."
            SMoney.Text = SStock
            SolM.Text = SCodeD
        End If
        ' Tag 16 is left out so its OK button stays tied to a valid account code.
        If Tag <> 16 Then BtnOK.Enabled = True
        ' Enter closes the form with OK only for the range and document-list tags; the money and
        ' account tags must click OK.
        If Tag <> 15 And Tag <> 16 And Tag <> 18 And Tag <> 19 And Tag <> 20 And Tag <> 21 Then AcceptButton = BtnOK
        ' Every TextBox and ComboBox found by GetAllControls, including nested ones, gets the
        ' shared Field_KeyPress handler.
        For Each ControlName As Control In GetAllControls(Controls)
            If TypeOf ControlName Is TextBox Then
                AddHandler CType(ControlName, TextBox).KeyPress, AddressOf Field_KeyPress
            ElseIf TypeOf ControlName Is ComboBox Then
                AddHandler CType(ControlName, ComboBox).KeyPress, AddressOf Field_KeyPress
            End If
        Next
    End Sub

    Private Sub SMoney_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SMoney.SelectedIndexChanged
        ' Moving the hidden list to the same index keeps SolM showing the value that belongs to
        ' the chosen currency.
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
    End Sub

    Private Sub CodeD_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CodeD.SelectedIndexChanged
        On Error Resume Next
        ' Val reads the leading number, and Mid takes up to 20 characters after its printed
        ' length: "1203Cash" gives Val 1203, length 4, so "Cash" goes to D_Money. Empty remainders
        ' are ignored.
        If Mid(CodeD.Text, Len(Val(CodeD.Text).ToString) + 1, 20) <> "" Then D_Money.Text = Mid(CodeD.Text, Len(Val(CodeD.Text).ToString) + 1, 20)
    End Sub

    Private Sub SolM_TextChanged(sender As Object, e As EventArgs) Handles SolM.TextChanged
        ' An empty, non-numeric or zero value becomes 1; the change raises this event again, but
        ' Val("1") stops it there.
        If Val(SolM.Text) = 0 Then SolM.Text = 1
    End Sub

    Private Sub SCode_TextChanged(sender As Object, e As EventArgs) Handles SCode.TextChanged
        On Error Resume Next
        If SCode.Text <> "" Then
            ' An exact code lookup with quotes doubled; a match fills the name and enables OK, no
            ' match clears the name and disables it.
            Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & SCode.Text.Replace("'", "''") & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                BtnOK.Enabled = True
                SName.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                SName.Text = ""
                BtnOK.Enabled = False
            End If
            ' Only ACC_A's rows are removed, so the next keystroke's query fills the table afresh.
            DS.Tables("ACC_A").Clear()
        Else
            SName.Text = ""
            BtnOK.Enabled = False
        End If
    End Sub

    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            ' Enter moves to the Cash field instead of pressing a default button, since tag 16
            ' sets no AcceptButton.
            Cash.Focus()
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            ' F4 opens the account search dialog only when Users_CheckL(1) allows it; the current
            ' code and name go out through tCode and tName.
            Dim FrmALA As New FrmALA01
            tCode = SCode.Text
            tName = SName.Text
            i = FrmALA.ShowDialog(Me)
            ' The values 1 and 6 are DialogResult.OK and DialogResult.Yes; either one takes column
            ' 1 of the selected grid row as the code.
            If i = 1 Or i = 6 Then
                ' Setting SCode.Text fires SCode_TextChanged, which fills the name and enables OK
                ' for the picked code.
                SCode.Text = FrmALA.DG.Item(1, FrmALA.DG.CurrentRow.Index).Value
            End If
            FrmALA.Dispose()
        End If
    End Sub

    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        ' Each group's stock combo and check box map back to the public fields; tags 0 and 15 to
        ' 21 set neither, so those keep their previous values.
        If Tag = 1 Or Tag = 2 Or Tag = 3 Then
            SStock = SStock1.Text
            Check = Check1.Checked
        ElseIf Tag = 4 Or Tag = 5 Then
            SStock = SStock2.Text
            Check = Check2.Checked
        ElseIf Tag = 6 Or Tag = 7 Or Tag = 8 Then
            SStock = SStock3.Text
            Check = Check3.Checked
        ElseIf Tag = 9 Or Tag = 11 Or Tag = 12 Or Tag = 14 Then
            Check = Check3.Checked
        ElseIf Tag = 10 Or Tag = 13 Then
            Check = Check2.Checked
        End If
        ' The caller sees OK here and Cancel from BtnCancel, and reads the public fields only
        ' after OK.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub


End Class
