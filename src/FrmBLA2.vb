''' <summary>
''' An on-screen keyboard dialog that types into Text1 and lists matching StockAB items for the
''' caller to pick, closing with OK or Cancel. Me_Load builds the key buttons from four label sets
''' per row, and Change_Kays_Text relabels them whenever the language toggle, Caps Lock or a Shift
''' press changes state. A click is turned into a SendKeys string and typed into Text1. The SKey
''' flag makes the TextChanged that follows call Flex_Ref, which builds its WHERE clause in
''' Reading_Record and rebinds DG. Pressing Enter inside Text1 first looks up an exact code and
''' stores it in S2, so the next refresh shows only that code.
''' </summary>
Public Class FrmBLA2
    '001
    Private RowOne1() As String = {TKeyboard2(0), TKeyboard2(1), TKeyboard2(2), TKeyboard2(3), TKeyboard2(4), TKeyboard2(5), TKeyboard2(6), TKeyboard2(7), TKeyboard2(8), TKeyboard2(9), TKeyboard2(10), TKeyboard2(11), TKeyboard2(12)}
    Private RowOne2() As String = {TKeyboard2(13), TKeyboard2(14), TKeyboard2(15), TKeyboard2(16), TKeyboard2(17), TKeyboard2(18), TKeyboard2(19), TKeyboard2(20), TKeyboard2(21), TKeyboard2(22), TKeyboard2(23), TKeyboard2(24), TKeyboard2(25)}
    Private RowOne3() As String = {TKeyboard1(0), TKeyboard1(1), TKeyboard1(2), TKeyboard1(3), TKeyboard1(4), TKeyboard1(5), TKeyboard1(6), TKeyboard1(7), TKeyboard1(8), TKeyboard1(9), TKeyboard1(10), TKeyboard1(11), TKeyboard1(12)}
    Private RowOne4() As String = {TKeyboard1(13), TKeyboard1(14), TKeyboard1(15), TKeyboard1(16), TKeyboard1(17), TKeyboard1(18), TKeyboard1(19), TKeyboard1(20), TKeyboard1(21), TKeyboard1(22), TKeyboard1(23), TKeyboard1(24), TKeyboard1(25)}
    ''' <summary>
    ''' Tag "Ti" pairs a button with element i of RowOne1..RowOne4. The 1 and 2 arrays hold
    ''' TKeyboard2 entries 0-12 and 13-25, used when xKeyLang is unchecked, without and with caps.
    ''' The 3 and 4 arrays hold the same indexes of TKeyboard1, used when xKeyLang is checked.
    ''' </summary>
    Private TagOne() As String = {"T0", "T1", "T2", "T3", "T4", "T5", "T6", "T7", "T8", "T9", "T10", "T11", "T12"}
    '002
    Private RowTwo1() As String = {TKeyboard2(26), TKeyboard2(27), TKeyboard2(28), TKeyboard2(29), TKeyboard2(30), TKeyboard2(31), TKeyboard2(32), TKeyboard2(33), TKeyboard2(34), TKeyboard2(35), TKeyboard2(36), TKeyboard2(37), TKeyboard2(38)}
    Private RowTwo2() As String = {TKeyboard2(39), TKeyboard2(40), TKeyboard2(41), TKeyboard2(42), TKeyboard2(43), TKeyboard2(44), TKeyboard2(45), TKeyboard2(46), TKeyboard2(47), TKeyboard2(48), TKeyboard2(49), TKeyboard2(50), TKeyboard2(51)}
    Private RowTwo3() As String = {TKeyboard1(26), TKeyboard1(27), TKeyboard1(28), TKeyboard1(29), TKeyboard1(30), TKeyboard1(31), TKeyboard1(32), TKeyboard1(33), TKeyboard1(34), TKeyboard1(35), TKeyboard1(36), TKeyboard1(37), TKeyboard1(38)}
    Private RowTwo4() As String = {TKeyboard1(39), TKeyboard1(40), TKeyboard1(41), TKeyboard1(42), TKeyboard1(43), TKeyboard1(44), TKeyboard1(45), TKeyboard1(46), TKeyboard1(47), TKeyboard1(48), TKeyboard1(49), TKeyboard1(50), TKeyboard1(51)}
    ''' <summary>
    ''' The second row continues the numbering: tags T13-T25 map to entries 26-38 (plain) and 39-51
    ''' (caps) of each label table.
    ''' </summary>
    Private TagTwo() As String = {"T13", "T14", "T15", "T16", "T17", "T18", "T19", "T20", "T21", "T22", "T23", "T24", "T25"}
    '003
    Private RowThree1() As String = {TKeyboard2(52), TKeyboard2(53), TKeyboard2(54), TKeyboard2(55), TKeyboard2(56), TKeyboard2(57), TKeyboard2(58), TKeyboard2(59), TKeyboard2(60), TKeyboard2(61), TKeyboard2(62)}
    Private RowThree2() As String = {TKeyboard2(63), TKeyboard2(64), TKeyboard2(65), TKeyboard2(66), TKeyboard2(67), TKeyboard2(68), TKeyboard2(69), TKeyboard2(70), TKeyboard2(71), TKeyboard2(72), TKeyboard2(73)}
    Private RowThree3() As String = {TKeyboard1(52), TKeyboard1(53), TKeyboard1(54), TKeyboard1(55), TKeyboard1(56), TKeyboard1(57), TKeyboard1(58), TKeyboard1(59), TKeyboard1(60), TKeyboard1(61), TKeyboard1(62)}
    Private RowThree4() As String = {TKeyboard1(63), TKeyboard1(64), TKeyboard1(65), TKeyboard1(66), TKeyboard1(67), TKeyboard1(68), TKeyboard1(69), TKeyboard1(70), TKeyboard1(71), TKeyboard1(72), TKeyboard1(73)}
    ''' <summary>
    ''' The third row has only 11 keys, so its loops run from 0 to 10; entries are 52-62 (plain) and
    ''' 63-73 (caps).
    ''' </summary>
    Private TagThree() As String = {"T26", "T27", "T28", "T29", "T30", "T31", "T32", "T33", "T34", "T35", "T36"}
    '004
    Private RowFour1() As String = {TKeyboard2(74), TKeyboard2(75), TKeyboard2(76), TKeyboard2(77), TKeyboard2(78), TKeyboard2(79), TKeyboard2(80), TKeyboard2(81), TKeyboard2(82), TKeyboard2(83)}
    Private RowFour2() As String = {TKeyboard2(84), TKeyboard2(85), TKeyboard2(86), TKeyboard2(87), TKeyboard2(88), TKeyboard2(89), TKeyboard2(90), TKeyboard2(91), TKeyboard2(92), TKeyboard2(93)}
    Private RowFour3() As String = {TKeyboard1(74), TKeyboard1(75), TKeyboard1(76), TKeyboard1(77), TKeyboard1(78), TKeyboard1(79), TKeyboard1(80), TKeyboard1(81), TKeyboard1(82), TKeyboard1(83)}
    Private RowFour4() As String = {TKeyboard1(84), TKeyboard1(85), TKeyboard1(86), TKeyboard1(87), TKeyboard1(88), TKeyboard1(89), TKeyboard1(90), TKeyboard1(91), TKeyboard1(92), TKeyboard1(93)}
    ''' <summary>
    ''' The fourth row has 10 keys, with entries 74-83 (plain) and 84-93 (caps); entry 94 of each
    ''' table is the language button's caption.
    ''' </summary>
    Private TagFour() As String = {"T37", "T38", "T39", "T40", "T41", "T42", "T43", "T44", "T45", "T46"}
    ''' <summary>
    ''' Set True just before a SendKeys call so the TextChanged it causes triggers a refresh; text
    ''' typed on the physical keyboard leaves it False and does not refresh until Enter is pressed.
    ''' </summary>
    Private SKey As Boolean
    Private DS As New DataSet
    Private DT As New DataTable
    ''' <summary>
    ''' Spliced directly after SELECT, so the list query returns at most 200 rows.
    ''' </summary>
    Dim Limit As String = " Top 200"
    ''' <summary>
    ''' Shown as a toggle button; its Checked state picks the caps label set and is re-applied after
    ''' every one-shot modifier.
    ''' </summary>
    Dim CapsLock As New CheckBox
    Dim xKeyLang As New CheckBox
    ''' <summary>
    ''' Key holds the SendKeys string being built. Special holds a pending modifier tag ("+", "^" or
    ''' "%") or is empty. S1 is the WHERE clause from Reading_Record. S2 is an exact code from the
    ''' Enter lookup, used for one refresh only.
    ''' </summary>
    Dim Key, Special As String, S1, S2 As String
    ''' <summary>
    ''' Walks every Button on the form and sets its text from the label set chosen by
    ''' xKeyLang.Checked and Caps. For example, tag "T14" with xKeyLang checked and Caps True
    ''' matches TagTwo(1), so the button shows RowTwo4(1), which is TKeyboard1(40). Buttons whose
    ''' tags match no table, such as ESC or Shift, keep their text.
    ''' </summary>
    Private Sub Change_Kays_Text(ByVal Caps As Boolean)
        Dim Fi As Boolean = False
        For Each T As Control In Controls
            If TypeOf T Is Button Then
                If xKeyLang.Checked = True Then
                    Fi = False
                    xKeyLang.Text = TKeyboard1(94)
                    Text1.TextAlign = HorizontalAlignment.Right
                    For i As Integer = 0 To 12
                        If T.Tag = TagOne(i) Then
                            If Caps = True Then
                                T.Text = RowOne4(i)
                            Else
                                T.Text = RowOne3(i)
                            End If
                            Fi = True
                            Exit For
                        End If
                    Next
                    ' Fi marks that this button already matched a table, so the remaining tables
                    ' are skipped and the next control is processed.
                    If Fi = True Then Continue For
                    For i As Integer = 0 To 12
                        If T.Tag = TagTwo(i) Then
                            If Caps = True Then
                                T.Text = RowTwo4(i)
                            Else
                                T.Text = RowTwo3(i)
                            End If
                            Fi = True
                            Exit For
                        End If
                    Next
                    If Fi = True Then Continue For
                    For i As Integer = 0 To 10
                        If T.Tag = TagThree(i) Then
                            If Caps = True Then
                                T.Text = RowThree4(i)
                            Else
                                T.Text = RowThree3(i)
                            End If
                            Fi = True
                            Exit For
                        End If
                    Next
                    If Fi = True Then Continue For
                    For i As Integer = 0 To 9
                        If T.Tag = TagFour(i) Then
                            If Caps = True Then
                                T.Text = RowFour4(i)
                            Else
                                T.Text = RowFour3(i)
                            End If
                            Fi = True
                            Exit For
                        End If
                    Next
                    If Fi = True Then Continue For
                Else
                    Fi = False
                    xKeyLang.Text = TKeyboard2(94)
                    Text1.TextAlign = HorizontalAlignment.Left
                    For i As Integer = 0 To 12
                        If T.Tag = TagOne(i) Then
                            If Caps = True Then
                                T.Text = RowOne2(i)
                            Else
                                T.Text = RowOne1(i)
                            End If
                            Fi = True
                            Exit For
                        End If
                    Next
                    If Fi = True Then Continue For
                    For i As Integer = 0 To 12
                        If T.Tag = TagTwo(i) Then
                            If Caps = True Then
                                T.Text = RowTwo2(i)
                            Else
                                T.Text = RowTwo1(i)
                            End If
                            Fi = True
                            Exit For
                        End If
                    Next
                    If Fi = True Then Continue For
                    For i As Integer = 0 To 10
                        If T.Tag = TagThree(i) Then
                            If Caps = True Then
                                T.Text = RowThree2(i)
                            Else
                                T.Text = RowThree1(i)
                            End If
                            Fi = True
                            Exit For
                        End If
                    Next
                    If Fi = True Then Continue For
                    For i As Integer = 0 To 9
                        If T.Tag = TagFour(i) Then
                            If Caps = True Then
                                T.Text = RowFour2(i)
                            Else
                                T.Text = RowFour1(i)
                            End If
                            Fi = True
                            Exit For
                        End If
                    Next
                    If Fi = True Then Continue For
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Tag is what Key_Click sends for named keys such as "{TAB}". Special routes the click to
    ''' Key_Special, which handles the modifier keys, instead of Key_Click.
    ''' </summary>
    Private Sub KeyboardButton(ByVal Width As Integer, ByVal Height As Integer, ByVal Top As Integer, ByVal Left As Integer, Optional ByVal Text As String = "", Optional ByVal Tag As String = "", Optional ByVal Special As Boolean = False)
        Dim Key As New Button
        Key.Size = New System.Drawing.Size(Width, Height)
        Key.Location = New System.Drawing.Point(Left, Top)
        Key.BackColor = Color.Black
        Key.ForeColor = Color.White
        Key.Cursor = Cursors.Hand
        Key.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Key.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Key.Text = Text
        Key.Tag = Tag
        If Special = True Then
            AddHandler Key.Click, AddressOf Key_Special
        Else
            AddHandler Key.Click, AddressOf Key_Click
        End If
        Me.Controls.Add(Key)
    End Sub
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel : Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            ' F5 clears any exact-code filter and re-queries with the current text.
            S2 = "" : Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Lays the keys out in rows at y = 60, 104, 148, 192 and 236, with character keys 50 wide on a
    ''' 55-pixel pitch. xLang = 0 starts with the TKeyboard1 (3/4) labels, and the language toggle
    ''' is set to match.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        Call Read_TWarehouses(1)
        Text = TInvoices04(26) & " ..."
        Call KeyboardButton(65, 40, 60, 12, "ESC", "{ESC}", False)
        Dim i As Integer
        For i = 0 To 12
            If xLang = 0 Then
                Call KeyboardButton(50, 40, 60, 77 + i * 55 + 4, RowOne3(i), TagOne(i))
            Else
                Call KeyboardButton(50, 40, 60, 77 + i * 55 + 4, RowOne1(i), TagOne(i))
            End If
        Next
        ' After the loop i is 13, so BkSp sits just past the last key: 77 + 13*55 + 4 = 796.
        Call KeyboardButton(95, 40, 60, 77 + i * 55 + 4, "BkSp", "{BACKSPACE}", False)
        Call KeyboardButton(85, 40, 104, 12, "Tab", "{TAB}", False)
        For i = 0 To 12
            If xLang = 0 Then
                Call KeyboardButton(50, 40, 104, 97 + i * 55 + 4, RowTwo3(i), TagTwo(i))
            Else
                Call KeyboardButton(50, 40, 104, 97 + i * 55 + 4, RowTwo1(i), TagTwo(i))
            End If
        Next
        ' i is 13 again here, so Del goes at 97 + 715 + 4 = 816.
        Call KeyboardButton(75, 40, 104, 97 + i * 55 + 4, "Del", "{Delete}", False)
        CapsLock.Appearance = Appearance.Button
        CapsLock.Size = New System.Drawing.Size(118, 40)
        CapsLock.Location = New System.Drawing.Point(12, 148)
        CapsLock.BackColor = Color.Black
        CapsLock.ForeColor = Color.White
        CapsLock.Cursor = Cursors.Hand
        CapsLock.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        CapsLock.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        CapsLock.Text = "Caps"
        Me.Controls.Add(CapsLock)
        CapsLock.Checked = False
        ' The handler is attached only after Checked is set, so the initial value does not trigger
        ' a relabel.
        AddHandler CapsLock.CheckedChanged, AddressOf CapsLock_CheckedChanged
        For i = 0 To 10
            If xLang = 0 Then
                Call KeyboardButton(50, 40, 148, 130 + i * 55 + 4, RowThree3(i), TagThree(i))
            Else
                Call KeyboardButton(50, 40, 148, 130 + i * 55 + 4, RowThree1(i), TagThree(i))
            End If
        Next
        ' The third-row loop leaves i at 11, so Enter is placed at 130 + 605 + 4 = 739.
        Call KeyboardButton(152, 40, 148, 130 + i * 55 + 4, "Enter", "{ENTER}", False)
        Call KeyboardButton(150, 40, 192, 12, "Shift", "+", True)
        For i = 0 To 9
            If xLang = 0 Then
                Call KeyboardButton(50, 40, 192, 162 + i * 55 + 4, RowFour3(i), TagFour(i))
            Else
                Call KeyboardButton(50, 40, 192, 162 + i * 55 + 4, RowFour1(i), TagFour(i))
            End If
        Next
        ' The fourth-row loop leaves i at 10, so the right Shift lands at 162 + 550 + 4 = 716.
        ' Both Shift keys share tag "+".
        Call KeyboardButton(175, 40, 192, 162 + i * 55 + 4, "Shift", "+", True)
        Call KeyboardButton(75, 40, 236, 12, "Ctrl", "^", True)
        Call KeyboardButton(75, 40, 236, 91, "Alt", "%", True)
        Call KeyboardButton(404, 40, 236, 170, "Space", "{SPACE}", False)
        Call KeyboardButton(75, 40, 236, 578, "Alt", "%", True)
        Call KeyboardButton(75, 40, 236, 657, "Ctrl", "^", True)
        xKeyLang.Appearance = Appearance.Button
        xKeyLang.Size = New System.Drawing.Size(155, 40)
        xKeyLang.Location = New System.Drawing.Point(736, 236)
        xKeyLang.BackColor = Color.Black
        xKeyLang.ForeColor = Color.White
        xKeyLang.Cursor = Cursors.Hand
        xKeyLang.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        xKeyLang.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Controls.Add(xKeyLang)
        ' This must agree with the label set chosen in the loops above, because Change_Kays_Text
        ' later picks the set from this Checked value. The handler is attached afterwards for the
        ' same reason as CapsLock's.
        If xLang = 0 Then
            xKeyLang.Text = TKeyboard1(94) : xKeyLang.Checked = True : Text1.TextAlign = HorizontalAlignment.Right
        Else
            xKeyLang.Text = TKeyboard2(94) : xKeyLang.Checked = False : Text1.TextAlign = HorizontalAlignment.Left
        End If
        AddHandler xKeyLang.CheckedChanged, AddressOf xKeyLang_CheckedChanged
        Me.DialogResult = DialogResult.None
        Special = ""
        ' The form's own Tag is passed to Get_Prices before the first query; Flex_Ref reads
        ' SPrice1-SPrice3 for its price columns.
        Call Get_Prices(Tag)
        SKey = False
        ' With Text1 empty, Reading_Record adds "[Number] = 0", so the first list is limited to
        ' those rows.
        S2 = "" : Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Named keys send their tag, while character keys send their current label. SendKeys
    ''' metacharacters ( ) ^ + % { } are wrapped in braces so they are typed literally. The label
    ''' "&amp;&amp;" stands for "&amp;", because a single &amp; in button text marks a mnemonic.
    ''' </summary>
    Private Sub Key_Click(ByVal Sender As Button, ByVal e As EventArgs)
        Key = Sender.Tag
        If Key = "{ESC}" Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel : Me.Close()
        ElseIf Key = "{ENTER}" Then
            ' Enter returns OK only when DG has rows; otherwise nothing happens, because the send
            ' below is skipped for "{ENTER}".
            If DG.RowCount > 0 Then Me.DialogResult = Windows.Forms.DialogResult.OK : Me.Close()
        ElseIf Key = "{SPACE}" Then
            Key = " "
        ElseIf Key = "{TAB}" Then
            ' Tab is typed as six spaces, not as a tab keystroke, so focus stays in Text1.
            Key = "      "
        ElseIf Key = "{BACKSPACE}" Or Key = "{Delete}" Then
            Key = Sender.Tag
        Else
            Key = Sender.Text
            If Key = "&&" Then
                Key = "&"
            ElseIf Key = "(" Then
                Key = "{(}"
            ElseIf Key = ")" Then
                Key = "{)}"
            ElseIf Key = "^" Then
                Key = "{^}"
            ElseIf Key = "+" Then
                Key = "{+}"
            ElseIf Key = "%" Then
                Key = "{%}"
            ElseIf Key = "{" Then
                Key = "{{}"
            ElseIf Key = "}" Then
                Key = "{}}"
            End If
        End If
        If Key <> "{ESC}" And Key <> "{ENTER}" Then
            ' Focus must be in Text1 before SendKeys, otherwise the keystrokes go to whichever
            ' control was clicked.
            Text1.Focus()
            ' A pending Ctrl or Alt is prefixed, for example "^" and "a" give "^a". Shift is never
            ' prefixed: the shifted label itself is sent, since Key_Special already swapped the
            ' labels.
            If Special = "^" Or Special = "%" Then Key = Special & Key
            SendKeys.Send(Key)
            SKey = True
            ' Modifiers are one-shot: after one key the modifier is cleared and the labels return
            ' to the Caps Lock state.
            If Special <> "" Then
                Special = ""
                Call Change_Kays_Text(CapsLock.Checked)
            End If
        End If
    End Sub
    ''' <summary>
    ''' A first modifier press arms the modifier from the button's tag. Any second modifier press,
    ''' even a different one, disarms it and restores the labels instead of arming the new one.
    ''' Shift shows the opposite of Caps Lock, so with Caps on, Shift shows the lower set.
    ''' </summary>
    Private Sub Key_Special(ByVal Sender As Button, ByVal e As EventArgs)
        If Special = "" Then
            Special = Sender.Tag
        Else
            Special = ""
            Call Change_Kays_Text(CapsLock.Checked)
        End If
        If Special = "+" Then
            Call Change_Kays_Text(Not CapsLock.Checked)
        End If
    End Sub
    Private Sub CapsLock_CheckedChanged(sender As Object, e As EventArgs)
        Call Change_Kays_Text(CapsLock.Checked)
    End Sub
    ''' <summary>
    ''' Change_Kays_Text reads xKeyLang.Checked itself, so only the caps state needs to be passed.
    ''' </summary>
    Private Sub xKeyLang_CheckedChanged(sender As Object, e As EventArgs)
        Call Change_Kays_Text(CapsLock.Checked)
    End Sub
    ''' <summary>
    ''' Only text from on-screen keys triggers a refresh; SKey is reset first so each send refreshes
    ''' exactly once.
    ''' </summary>
    Private Sub Text1_TextChanged(sender As Object, e As EventArgs) Handles Text1.TextChanged
        If SKey = True Then
            SKey = False
            S2 = "" : Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' On Enter, the text is first passed through Check_Scale_BarCode. It is then matched exactly
    ''' against StockAB's Serial1, Serial2 or NoTKE, and if nothing matches, against Stock_C's Color
    ''' where NumCode is 0 and Mensure is empty. The first match's Code goes into S2, so Flex_Ref
    ''' lists only that code. With On Error Resume Next, a failing step does not stop the later
    ''' ones.
    ''' </summary>
    Private Sub Text1_KeyDown(sender As Object, e As KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            Text1.Text = Check_Scale_BarCode(Text1.Text)
            Dim Txt As String = Replace(Text1.Text, "'", "''")
            Call Read_To_DataSet("SELECT * FROM [StockAB] Where ([Serial1] = '" & Txt & "' Or [Serial2] = '" & Txt & "' Or [NoTKE] = '" & Txt & "')" & SSP(1), "StockAB", DS)
            If DS.Tables("StockAB").Rows.Count > 0 Then
                S2 = DS.Tables("StockAB").Rows(0)("Code").ToString
            Else
                Call Read_To_DataSet("SELECT * FROM [Stock_C] Where [Color] = '" & Txt & "' And [NumCode] = 0 And [Mensure] = ''", "Stock_C", DS)
                If DS.Tables("Stock_C").Rows.Count > 0 Then
                    S2 = DS.Tables("Stock_C").Rows(0)("Code").ToString
                Else
                    S2 = ""
                End If
            End If
            ' Emptying the DataSet keeps rows from this lookup from being read by the next Enter.
            DS.Clear()
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Builds S1. By default it is a substring match of Text1 against five columns; for example
    ''' "ab" gives "[Code] Like '%ab%' Or [NameA] Like '%ab%' …". A non-empty S2 replaces it with an
    ''' exact Code match. Permission and part filters are then appended, and single quotes are
    ''' doubled before splicing.
    ''' </summary>
    Private Sub Reading_Record()
        On Error Resume Next
        Dim Txt As String = Replace(Text1.Text, "'", "''")
        S1 = " Where ([Code] Like '%" & Txt & "%' Or [NameA] Like '%" & Txt & "%' Or [NameE] Like '%" & Txt & "%' Or [Quality] Like '%" & Txt & "%' Or [SGroup] Like '%" & Txt & "%')" & SSP(1)
        If S2 <> "" Then S1 = " Where [Code] = '" & Replace(S2, "'", "''") & "'" & SSP(1)
        If Users_Check(20) = True Then S1 &= " And B_Mensure = ''"
        ' If Users_EmpChk(20) is True, no part filter is added. Otherwise Filter_Parts(6) is
        ' appended, or, when that is empty, the rows are limited to NoTK equal to Users_PartName
        ' or empty.
        If Filter_Parts(6) = "" And Users_EmpChk(20) = False Then
            S1 &= " And ([NoTK] = '" & Replace(Users_PartName, "'", "''") & "' Or NoTK = '')"
        Else
            If Users_EmpChk(20) = False Then
                S1 &= Filter_Parts(6)
            End If
        End If
        If Text1.Text = "" Then S1 &= " And [Number] = 0"
        ' For DatabaseType values other than 1, the finished clause is passed through Replace_Sql.
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub
    ''' <summary>
    ''' The old binding is cleared before the query so DG does not keep the previous table. Column
    ''' indexes below follow the SELECT order: 0 UUID, 1 Code, 2 NameA, 3 SGroup, 4 NameE, 5 Exp1, 6
    ''' Type1, 7 Exp2, 8 Type2, 9 Exp3, 10 GCode.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Me.Cursor = Cursors.WaitCursor
        Call Reading_Record()
        ' The three price columns are named by SPrice1-SPrice3 and rounded to Users_Digits places;
        ' the result is sorted by Code.
        Call Read_To_DataTable("SELECT" & Limit & " [UUID], [Code], [NameA], [SGroup], [NameE], Round([" & SPrice1 & "], " & Users_Digits & ") AS Exp1, [Type1], Round([" & SPrice2 & "], " & Users_Digits & ") AS Exp2, [Type2], Round([" & SPrice3 & "], " & Users_Digits & ") AS Exp3, [GCode] FROM StockAB" & S1 & " Order By [Code]", DT)
        ' S2 is cleared right after binding, so an exact-code filter applies to this one refresh
        ' only.
        DG.DataSource = DT : S2 = ""
        DG.Columns(1).HeaderText = TWarehouses01(7)
        DG.Columns(2).HeaderText = TWarehouses01(8)
        DG.Columns(3).HeaderText = TWarehouses01(11)
        DG.Columns(4).HeaderText = TWarehouses01(9)
        DG.Columns(5).HeaderText = TWarehouses01(109)
        DG.Columns(6).HeaderText = TWarehouses01(64)
        DG.Columns(7).HeaderText = TWarehouses01(109)
        DG.Columns(8).HeaderText = TWarehouses01(64)
        DG.Columns(9).HeaderText = TWarehouses01(109)
        DG.Columns(10).HeaderText = TWarehouses01(64)
        DG.Columns(0).Visible = False
        ' Columns 7 to 10, which hold the second and third prices and the columns that follow
        ' them, are shown only when Users_Check(9) is True.
        DG.Columns(7).Visible = Users_Check(9)
        DG.Columns(8).Visible = Users_Check(9)
        DG.Columns(9).Visible = Users_Check(9)
        DG.Columns(10).Visible = Users_Check(9)
        DG.Columns(1).Width = 80
        DG.Columns(3).Width = 120
        DG.Columns(5).Width = 60
        DG.Columns(6).Width = 60
        DG.Columns(7).Width = 60
        DG.Columns(8).Width = 60
        DG.Columns(9).Width = 60
        DG.Columns(10).Width = 60
        DG.Columns(5).DefaultCellStyle.Format = Users_Format
        DG.Columns(7).DefaultCellStyle.Format = Users_Format
        DG.Columns(9).DefaultCellStyle.Format = Users_Format
        DG.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        DG.Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' This runs on every cell-formatting event and sets grid-wide styles, giving rows that
    ''' alternate violet and white.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Violet
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' SuppressKeyPress stops DG's default Enter move to the next row before the dialog
            ' closes with OK.
            e.SuppressKeyPress = True
            Me.DialogResult = Windows.Forms.DialogResult.OK : Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' A double click accepts only when DG has at least one row.
    ''' </summary>
    Private Sub DG_MouseDoubleClick(sender As Object, e As EventArgs) Handles DG.MouseDoubleClick
        If DG.RowCount > 0 Then
            Me.DialogResult = Windows.Forms.DialogResult.OK : Me.Close()
        End If
    End Sub
End Class
