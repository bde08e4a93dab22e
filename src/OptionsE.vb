''' <summary>
''' Configures a parameter dialog whose layout is chosen by the numeric Tag value set before it is
''' shown. Load hides all six group panels and shows the one for that Tag. It fills captions from
''' TAdditional09 and LCommand, and fills the combos from ACC_T, ACC_A, Stock_V and Stock_D queries,
''' with Read_SNoInv filling each document-number combo. SStock and SCodeD carry values in for tags
''' 15 and 18 to 21. On OK, BtnOK_Click copies the chosen stock name and checkbox state into SStock
''' and Check for the caller to read after DialogResult.OK. SCode_TextChanged validates an account
''' code and toggles BtnOK, and SMoney selection keeps SolM in step through the hidden parallel list
''' LSolM.
''' </summary>
Public Class OptionsE
    ''' <summary>
    ''' Holds the FrmALE01 ShowDialog result in SCode_KeyDown; the For loops declare their own i,
    ''' which shadows this field.
    ''' </summary>
    Dim i As Integer
    ''' <summary>
    ''' One DataSet is shared by every query in the form, so each reader clears it after copying
    ''' rows into controls.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Extra ACC_A filter appended to the tag 18 to 20 queries; it stays empty when
    ''' Users_CheckL(10) is True.
    ''' </summary>
    Dim S1 As String = ""
    ''' <summary>
    ''' Never added to the form; Read_Money fills it alongside SMoney, so the same index in both
    ''' lists refers to the same entry.
    ''' </summary>
    Dim LSolM As New ListBox
    ''' <summary>
    ''' Input for tags 15 and 18 to 21 (shown in D_Money or SMoney), and output stock name for tags
    ''' 1 to 8.
    ''' </summary>
    Public SStock As String = ""
    ''' <summary>
    ''' For tags 18 to 20, a bare code on entry that Load replaces with the matching code-plus-name
    ''' item text; tag 15 shows it as the only CodeD item, and tag 21 puts it in SolM.
    ''' </summary>
    Public SCodeD As String = ""
    Public Check As Boolean = False

    ''' <summary>
    ''' Lists each distinct NumDoc of ACC_T rows with T_UUID '0', Num 102 and Amount equal to
    ''' CodeInv, ordered by NumK. CodeInv is a Byte, so it concatenates as plain digits without
    ''' quotes. Grouping on NumDoc and NumK makes each pair appear once. On Error Resume Next means
    ''' an empty result skips the failing SelectedIndex = 0 and leaves the combo with no selection.
    ''' </summary>
    Private Sub Read_SNoInv(ByRef ACombo1 As ComboBox, ByRef CodeInv As Byte)
        On Error Resume Next
        ACombo1.Items.Clear()
        ' Unsorted so items keep the NumK order produced by the query.
        ACombo1.Sorted = False
        Read_To_DataSet("SELECT [NumDoc], [NumK] FROM [ACC_T] Where T_UUID = '0' And [Amount] = " & CodeInv & " And [Num] = 102 Group By [NumDoc], [NumK] Order By [NumK]", "ACC_T", DS)
        For i As Integer = 0 To DS.Tables("ACC_T").Rows.Count - 1
            ACombo1.Items.Add(DS.Tables("ACC_T").Rows(i).Item("NumDoc").ToString)
        Next
        ' Empties DS so the next reader of the shared DataSet does not see these ACC_T rows.
        DS.Clear()
        ACombo1.SelectedIndex = 0
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Runs before any caption below reads TAdditional09.
        Read_TAdditional(9)
        ' Fills SMoney and LSolM in one pass, which SMoney_SelectedIndexChanged depends on to pair
        ' entries by index.
        Read_Money(SMoney, LSolM)

        ' Every group starts hidden, and each Tag branch below reveals only its own.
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

        ' With no part filter, rows are restricted to those whose Kind equals the user's part name
        ' or is empty, with single quotes doubled. Otherwise the filter text is used verbatim.
        ' When Users_CheckL(10) is True, S1 stays empty and no restriction applies.
        If Filter_Parts(0) = "" And Users_CheckL(10) = False Then
            S1 = " And ([Kind] = '" & Replace(Users_PartName, "'", "''") & "' Or Kind = '')"
        ElseIf Users_CheckL(10) = False Then
            S1 = Filter_Parts(0)
        End If

        ' Tag 0 derives a date range from t_NumInv according to FoFo, rewriting the shared
        ' CardG_Date1 to the start of its year first.
        If Me.Tag = 0 Then
            Group0.Visible = True
            Me.Text = TAdditional09(0)
            ' Day mode: t_NumInv 32 gives 1 January plus 31 days, so both FDate and TDate become 1
            ' February.
            If FoFo = 0 Then
                CardG_Date1 = "01/01/" & CardG_Date1.Year
                FDate.Value = DateAdd("D", t_NumInv - 1, CardG_Date1)
                TDate.Value = DateAdd("D", t_NumInv - 1, CardG_Date1)
            ElseIf FoFo = 1 Then
                CardG_Date1 = "01/01/" & CardG_Date1.Year
                CardG_Date1 = DateAdd(DateInterval.WeekOfYear, t_NumInv - 1, CardG_Date1)
                FDate.Value = DateAdd("D", 1, CardG_Date1)
                TDate.Value = DateAdd("D", 6, FDate.Value)
            ElseIf FoFo = 2 Then
                ' Month t_NumInv runs from its first day to its last day.
                FDate.Value = DateSerial(CardG_Date1.Year, t_NumInv, 1)
                ' CardG_Date1 moves to the month's first day so Days_In_Month is evaluated for
                ' that month and year.
                CardG_Date1 = FDate.Value
                TDate.Value = DateSerial(CardG_Date1.Year, t_NumInv, Days_In_Month(CardG_Date1))
            End If
            ' Check4 is shown only here; tag 17 hides it.
            Check4.Visible = True
        ElseIf Me.Tag = 1 Then
            ' Tags 1 to 3 share Group1 and its stock list; each fills three document combos with
            ' different Amount codes and captions.
            Group1.Visible = True
            Me.Text = TAdditional09(1)
            Read_Text(SStock1, "Stock_V", "Name")

            Read_SNoInv(NoInv1, 12)
            Option1.Text = TAdditional09(13)

            Read_SNoInv(NoInv2, 5)
            Option2.Text = TAdditional09(14)

            Read_SNoInv(NoInv3, 1)
            Option3.Text = TAdditional09(15)

        ElseIf Me.Tag = 2 Then
            Group1.Visible = True
            Me.Text = TAdditional09(1)
            Read_Text(SStock1, "Stock_V", "Name")

            Read_SNoInv(NoInv1, 15)
            Option1.Text = TAdditional09(16)

            Read_SNoInv(NoInv2, 4)
            Option2.Text = TAdditional09(17)

            Read_SNoInv(NoInv3, 0)
            Option3.Text = TAdditional09(18)

        ElseIf Me.Tag = 3 Then
            Group1.Visible = True
            Me.Text = TAdditional09(1)
            Read_Text(SStock1, "Stock_V", "Name")

            Read_SNoInv(NoInv1, 5)
            Option1.Text = TAdditional09(14)

            Read_SNoInv(NoInv2, 1)
            Option2.Text = TAdditional09(15)

            Read_SNoInv(NoInv3, 21)
            Option3.Text = TAdditional09(46)
            '-------------------------------
        ElseIf Me.Tag = 4 Then
            ' Tags 4 and 5 use Group2 with two document combos and the SStock2 list.
            Group2.Visible = True
            Me.Text = TAdditional09(1)
            Read_Text(SStock2, "Stock_V", "Name")

            Read_SNoInv(NoInv4, 4)
            Option4.Text = TAdditional09(17)

            Read_SNoInv(NoInv5, 0)
            Option5.Text = TAdditional09(18)
            '-----
        ElseIf Me.Tag = 5 Then
            Group2.Visible = True
            Me.Text = TAdditional09(1)
            Read_Text(SStock2, "Stock_V", "Name")

            Read_SNoInv(NoInv4, 6)
            Option4.Text = TAdditional09(19)

            Read_SNoInv(NoInv5, 3)
            Option5.Text = TAdditional09(20)

        ElseIf Me.Tag = 6 Then
            ' Tags 6 to 8 use Group3 with a single document combo.
            Group3.Visible = True
            Me.Text = TAdditional09(1)
            Read_Text(SStock3, "Stock_V", "Name")

            Read_SNoInv(NoInv6, 0)
            Option6.Text = TAdditional09(18)
            '-----
        ElseIf Me.Tag = 7 Then
            Group3.Visible = True
            Me.Text = TAdditional09(1)
            Read_Text(SStock3, "Stock_V", "Name")

            Read_SNoInv(NoInv6, 1)
            Option6.Text = TAdditional09(15)

        ElseIf Me.Tag = 8 Then
            Group3.Visible = True
            Me.Text = TAdditional09(1)
            Read_Text(SStock3, "Stock_V", "Name")

            Read_SNoInv(NoInv6, 3)
            Option6.Text = TAdditional09(20)

        ElseIf Me.Tag = 9 Then
            ' With the stock selector hidden, BtnOK reports only Check3 for this tag and SStock
            ' keeps its incoming value.
            Label4.Visible = False
            SStock3.Visible = False

            Group3.Visible = True
            Me.Text = TAdditional09(2)

            Read_SNoInv(NoInv6, 16)
            Option6.Text = TAdditional09(21)

        ElseIf Me.Tag = 10 Then
            ' Tags 10 and 13 show Group2 without a stock selector, and tags 11, 12 and 14 show
            ' Group3 the same way.
            Group2.Visible = True
            Me.Text = TAdditional09(1)
            SStock2.Visible = False
            Label3.Visible = False

            Read_SNoInv(NoInv4, 28)
            Option4.Text = TAdditional09(13)

            Read_SNoInv(NoInv5, 24)
            Option5.Text = TAdditional09(15)

        ElseIf Me.Tag = 11 Then
            Group3.Visible = True
            Me.Text = TAdditional09(1)
            SStock3.Visible = False
            Label4.Visible = False

            Read_SNoInv(NoInv6, 24)
            Option6.Text = TAdditional09(15)

        ElseIf Me.Tag = 12 Then
            Group3.Visible = True
            Me.Text = TAdditional09(1)
            SStock3.Visible = False
            Label4.Visible = False

            Read_SNoInv(NoInv6, 26)
            Option6.Text = TAdditional09(20)

        ElseIf Me.Tag = 13 Then
            Group2.Visible = True
            Me.Text = TAdditional09(1)
            SStock2.Visible = False
            Label3.Visible = False

            Read_SNoInv(NoInv4, 31)
            Option4.Text = TAdditional09(16)

            Read_SNoInv(NoInv5, 23)
            Option5.Text = TAdditional09(18)

        ElseIf Me.Tag = 14 Then
            Group3.Visible = True
            Me.Text = TAdditional09(1)
            SStock3.Visible = False
            Label4.Visible = False

            Read_SNoInv(NoInv6, 23)
            Option6.Text = TAdditional09(18)

        ElseIf Me.Tag = 15 Then

            Label20.Text = TAdditional09(4) & " : "
            Label8.Text = TAdditional09(5) & " : "
            Label21.Text = TAdditional09(6) & " : "
            Label11.Text = TAdditional09(27) & " : "
            Label18.Text = TAdditional09(7) & " : "

            Group4.Visible = True
            Me.Text = TAdditional09(3)

            ' The combo holds only the SCodeD value passed in, so there is nothing else to pick.
            CodeD.Items.Add(SCodeD)
            CodeD.SelectedIndex = 0

            ' D_Money lists Money values from Stock_D rows with CodeA 'AA', then shows SStock as
            ' its text.
            Read_Text_Where(D_Money, "Stock_D", "Money", " Where [CodeA] = 'AA'")
            D_Money.Text = SStock

        ElseIf Me.Tag = 16 Then
            ' Account-and-amount entry; SMoney and SolM move down to make room for the code
            ' fields.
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

            Me.Text = TAdditional09(24)

            ' BtnOK is not enabled for this tag; SCode_TextChanged enables it once SCode matches
            ' an ACC_A row.
            SMoney.Text = Users_LMoney

        ElseIf Me.Tag = 17 Then
            Group0.Visible = True
            Me.Text = TAdditional09(0)
            ' Tag 17 reuses the date group with dates supplied directly rather than derived.
            FDate.Value = F_Date
            TDate.Value = T_Date
            Check4.Visible = False

        ElseIf Me.Tag = 18 Then

            Label20.Text = TAdditional09(28) & " : "
            Label8.Text = TAdditional09(29) & " : "
            Label21.Text = TAdditional09(30) & " : "
            Label11.Text = TAdditional09(32) & " : "
            Label18.Text = TAdditional09(31) & " : "

            Group4.Visible = True
            Me.Text = TAdditional09(33)
            ' Tags 18 to 20 differ only in captions. Rows whose NoName converts to False become
            ' items formed by the code followed directly by the name. For code "1201" and name
            ' "Bank", the item is "1201Bank", and an SCodeD of "1201" becomes "1201Bank" so the
            ' assignment below selects it.
            Read_To_DataSet("SELECT [Code], [Name], [NoName] FROM ACC_A Where [SNoNameE] = '4'" & S1, "ACC_A", DS)
            For i As Integer = 0 To DS.Tables("ACC_A").Rows.Count - 1
                If DS.Tables("ACC_A").Rows(i).Item("NoName").ToString = False Then
                    CodeD.Items.Add(DS.Tables("ACC_A").Rows(i).Item("Code").ToString & DS.Tables("ACC_A").Rows(i).Item("Name").ToString)
                    If SCodeD = DS.Tables("ACC_A").Rows(i).Item("Code").ToString Then
                        SCodeD = (DS.Tables("ACC_A").Rows(i).Item("Code").ToString & DS.Tables("ACC_A").Rows(i).Item("Name").ToString)
                    End If
                End If
            Next
            DS.Clear()
            ' Selecting the item can fire CodeD_SelectedIndexChanged and overwrite D_Money, which
            ' is why D_Money is filled and set to SStock afterwards.
            CodeD.Text = SCodeD

            Read_Text_Where(D_Money, "Stock_D", "Money", " Where [CodeA] = 'AA'")
            D_Money.Text = SStock

        ElseIf Me.Tag = 19 Then

            Label20.Text = TAdditional09(34) & " : "
            Label8.Text = TAdditional09(35) & " : "
            Label21.Text = TAdditional09(36) & " : "
            Label11.Text = TAdditional09(38) & " : "
            Label18.Text = TAdditional09(37) & " : "

            Group4.Visible = True
            Me.Text = TAdditional09(39)
            Read_To_DataSet("SELECT [Code], [Name], [NoName] FROM ACC_A Where [SNoNameE] = '4'" & S1, "ACC_A", DS)
            For i As Integer = 0 To DS.Tables("ACC_A").Rows.Count - 1
                If DS.Tables("ACC_A").Rows(i).Item("NoName").ToString = False Then
                    CodeD.Items.Add(DS.Tables("ACC_A").Rows(i).Item("Code").ToString & DS.Tables("ACC_A").Rows(i).Item("Name").ToString)
                    If SCodeD = DS.Tables("ACC_A").Rows(i).Item("Code").ToString Then
                        SCodeD = (DS.Tables("ACC_A").Rows(i).Item("Code").ToString & DS.Tables("ACC_A").Rows(i).Item("Name").ToString)
                    End If
                End If
            Next
            DS.Clear()
            CodeD.Text = SCodeD

            Read_Text_Where(D_Money, "Stock_D", "Money", " Where [CodeA] = 'AA'")
            D_Money.Text = SStock

        ElseIf Me.Tag = 20 Then

            Label20.Text = TAdditional09(40) & " : "
            Label8.Text = TAdditional09(41) & " : "
            Label21.Text = TAdditional09(42) & " : "
            Label11.Text = TAdditional09(44) & " : "
            Label18.Text = TAdditional09(43) & " : "

            Group4.Visible = True
            Me.Text = TAdditional09(45)
            Read_To_DataSet("SELECT [Code], [Name], [NoName] FROM ACC_A Where [SNoNameE] = '4'" & S1, "ACC_A", DS)
            For i As Integer = 0 To DS.Tables("ACC_A").Rows.Count - 1
                If DS.Tables("ACC_A").Rows(i).Item("NoName").ToString = False Then
                    CodeD.Items.Add(DS.Tables("ACC_A").Rows(i).Item("Code").ToString & DS.Tables("ACC_A").Rows(i).Item("Name").ToString)
                    If SCodeD = DS.Tables("ACC_A").Rows(i).Item("Code").ToString Then
                        SCodeD = (DS.Tables("ACC_A").Rows(i).Item("Code").ToString & DS.Tables("ACC_A").Rows(i).Item("Name").ToString)
                    End If
                End If
            Next
            DS.Clear()
            CodeD.Text = SCodeD

            Read_Text_Where(D_Money, "Stock_D", "Money", " Where [CodeA] = 'AA'")
            D_Money.Text = SStock
        ElseIf Me.Tag = 21 Then

            ' Currency-only view: account fields are hidden, SMoney and SolM move up, and both are
            ' preloaded from SStock and SCodeD.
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

            Me.Text = TAdditional09(25) & " ..."

            SMoney.Text = SStock
            SolM.Text = SCodeD
        End If
        ' For tag 16, OK stays controlled by the SCode lookup.
        If Me.Tag <> 16 Then BtnOK.Enabled = True
        ' For the entry layouts (tags 15, 16 and 18 to 21), Enter is not bound to BtnOK, so
        ' pressing it in a field does not close the dialog.
        If Me.Tag <> 15 And Me.Tag <> 16 And Me.Tag <> 18 And Me.Tag <> 19 And Me.Tag <> 20 And Me.Tag <> 21 Then AcceptButton = BtnOK

        ' Each TextBox and ComboBox returned by GetAllControls gets Field_KeyPress, including
        ' controls inside the group panels if GetAllControls descends into them.
        For Each oControl As Control In GetAllControls(Me.Controls)
            If TypeOf oControl Is TextBox Then
                AddHandler CType(oControl, TextBox).KeyPress, AddressOf Field_KeyPress
            ElseIf TypeOf oControl Is ComboBox Then
                AddHandler CType(oControl, ComboBox).KeyPress, AddressOf Field_KeyPress

            End If
        Next
    End Sub
    ''' <summary>
    ''' Mirrors the index into LSolM and copies its text to SolM, which relies on both lists having
    ''' been filled in the same order.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SMoney.SelectedIndexChanged
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
    End Sub

    ''' <summary>
    ''' Val reads the leading numeric code, and its printed length marks where the name starts. For
    ''' "1201Bank", Val gives 1201, its length is 4, and Mid from position 5 yields "Bank" for
    ''' D_Money. An empty remainder leaves D_Money unchanged.
    ''' </summary>
    Private Sub CodeD_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CodeD.SelectedIndexChanged
        On Error Resume Next
        If Mid(CodeD.Text, Len(Val(CodeD.Text).ToString) + 1, 20) <> "" Then
            D_Money.Text = Mid(CodeD.Text, Len(Val(CodeD.Text).ToString) + 1, 20)
        End If
    End Sub
    ''' <summary>
    ''' Any text Val reads as zero, such as an empty string, letters or "0", becomes 1. The
    ''' reassignment fires this handler again, but Val("1") is 1, so it stops there.
    ''' </summary>
    Private Sub SolM_TextChanged(sender As Object, e As EventArgs) Handles SolM.TextChanged
        If Val(SolM.Text) = 0 Then
            SolM.Text = 1
        End If
    End Sub
    ''' <summary>
    ''' OK is enabled only while SCode exactly matches an ACC_A Code, with quotes doubled for the
    ''' query. SName shows the first match's name or is cleared.
    ''' </summary>
    Private Sub SCode_TextChanged(sender As Object, e As EventArgs) Handles SCode.TextChanged
        On Error Resume Next
        If SCode.Text <> "" Then
            Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & Replace(SCode.Text, "'", "''") & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                BtnOK.Enabled = True
                SName.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
            Else
                SName.Text = ""
                BtnOK.Enabled = False
            End If
            ' Clears only the ACC_A rows so later lookups start from an empty table.
            DS.Tables("ACC_A").Clear()
        Else
            SName.Text = ""
            BtnOK.Enabled = False
        End If
    End Sub

    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        ' Enter moves focus to Cash. F4, when Users_CheckL(1) allows it, opens FrmALE01 with the
        ' current code and name passed through tCode and tName.
        If e.KeyCode = Keys.Enter Then
            Cash.Focus()
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim Frm As New FrmALE01
            tCode = SCode.Text
            tName = SName.Text
            i = Frm.ShowDialog(Me)
            ' 1 and 6 are the DialogResult values OK and Yes. Column 1 of the search grid's
            ' current row goes into SCode, which triggers the lookup in SCode_TextChanged.
            If i = 1 Or i = 6 Then
                SCode.Text = Frm.DG(1, Frm.DG.CurrentRow.Index).Value
            End If
            Frm.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Copies the stock text and checkbox state from whichever group this Tag displayed. For tag 0
    ''' and tags 15 to 21, neither SStock nor Check is changed here.
    ''' </summary>
    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        If Me.Tag = 1 Or Me.Tag = 2 Or Me.Tag = 3 Then
            SStock = SStock1.Text
            Check = Check1.Checked
        ElseIf Me.Tag = 4 Or Me.Tag = 5 Then
            SStock = SStock2.Text
            Check = Check2.Checked
        ElseIf Me.Tag = 6 Or Me.Tag = 7 Or Me.Tag = 8 Then
            SStock = SStock3.Text
            Check = Check3.Checked
        ElseIf Me.Tag = 9 Or Me.Tag = 11 Or Me.Tag = 12 Or Me.Tag = 14 Then
            Check = Check3.Checked
        ElseIf Me.Tag = 10 Or Me.Tag = 13 Then
            Check = Check2.Checked
        End If

        ' DialogResult is set before Close so the ShowDialog caller receives OK.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub


    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
