''' <summary>
''' Shows an on-screen keyboard whose clicks are typed into Text1 through SendKeys. It can switch
''' between two label tables and keeps a list of saved notes. Me_Load builds every key as a Button
''' at run time, and the lettered keys get tags T0 to T46 that index into the row arrays;
''' Change_Kays_Text relabels those keys whenever Caps, the language toggle or an armed Shift
''' changes. Key_Click turns a button's tag or label into a SendKeys string, while Key_Special arms
''' or disarms one modifier in the shared Special field, which Key_Click clears after the next key.
''' Esc and Enter close the form with Cancel or OK, and Ctrl with certain keys stores Text1 as a
''' note in ACC_T.
''' </summary>
Public Class FrmKey
    ''' <summary>
    ''' Each row has four label sets: suffixes 1 and 2 read TKeyboard2, suffixes 3 and 4 read
    ''' TKeyboard1, and sets 1 and 3 are shown with Caps off, 2 and 4 with Caps on. Indices run in
    ''' blocks of normal then shifted, e.g. row one uses 0-12 and 13-25. These initializers run
    ''' while the form is constructed, so both tables must already hold indices up to 93 by then.
    ''' </summary>
    Private RowOne1 As String() = {TKeyboard2(0), TKeyboard2(1), TKeyboard2(2), TKeyboard2(3), TKeyboard2(4), TKeyboard2(5), TKeyboard2(6), TKeyboard2(7), TKeyboard2(8), TKeyboard2(9), TKeyboard2(10), TKeyboard2(11), TKeyboard2(12)}
    Private RowOne2 As String() = {TKeyboard2(13), TKeyboard2(14), TKeyboard2(15), TKeyboard2(16), TKeyboard2(17), TKeyboard2(18), TKeyboard2(19), TKeyboard2(20), TKeyboard2(21), TKeyboard2(22), TKeyboard2(23), TKeyboard2(24), TKeyboard2(25)}
    Private RowOne3 As String() = {TKeyboard1(0), TKeyboard1(1), TKeyboard1(2), TKeyboard1(3), TKeyboard1(4), TKeyboard1(5), TKeyboard1(6), TKeyboard1(7), TKeyboard1(8), TKeyboard1(9), TKeyboard1(10), TKeyboard1(11), TKeyboard1(12)}
    Private RowOne4 As String() = {TKeyboard1(13), TKeyboard1(14), TKeyboard1(15), TKeyboard1(16), TKeyboard1(17), TKeyboard1(18), TKeyboard1(19), TKeyboard1(20), TKeyboard1(21), TKeyboard1(22), TKeyboard1(23), TKeyboard1(24), TKeyboard1(25)}
    ''' <summary>
    ''' TagOne(i) marks the button that shows RowOne*(i). Tags T0 to T46 are distinct across all
    ''' four Tag arrays, so a button matches at most one row.
    ''' </summary>
    Private TagOne As String() = {"T0", "T1", "T2", "T3", "T4", "T5", "T6", "T7", "T8", "T9", "T10", "T11", "T12"}

    Private RowTwo1 As String() = {TKeyboard2(26), TKeyboard2(27), TKeyboard2(28), TKeyboard2(29), TKeyboard2(30), TKeyboard2(31), TKeyboard2(32), TKeyboard2(33), TKeyboard2(34), TKeyboard2(35), TKeyboard2(36), TKeyboard2(37), TKeyboard2(38)}
    Private RowTwo2 As String() = {TKeyboard2(39), TKeyboard2(40), TKeyboard2(41), TKeyboard2(42), TKeyboard2(43), TKeyboard2(44), TKeyboard2(45), TKeyboard2(46), TKeyboard2(47), TKeyboard2(48), TKeyboard2(49), TKeyboard2(50), TKeyboard2(51)}
    Private RowTwo3 As String() = {TKeyboard1(26), TKeyboard1(27), TKeyboard1(28), TKeyboard1(29), TKeyboard1(30), TKeyboard1(31), TKeyboard1(32), TKeyboard1(33), TKeyboard1(34), TKeyboard1(35), TKeyboard1(36), TKeyboard1(37), TKeyboard1(38)}
    Private RowTwo4 As String() = {TKeyboard1(39), TKeyboard1(40), TKeyboard1(41), TKeyboard1(42), TKeyboard1(43), TKeyboard1(44), TKeyboard1(45), TKeyboard1(46), TKeyboard1(47), TKeyboard1(48), TKeyboard1(49), TKeyboard1(50), TKeyboard1(51)}
    Private TagTwo As String() = {"T13", "T14", "T15", "T16", "T17", "T18", "T19", "T20", "T21", "T22", "T23", "T24", "T25"}

    ''' <summary>
    ''' Rows three and four have 11 and 10 keys; the loop bounds 0 To 10 and 0 To 9 in
    ''' Change_Kays_Text and Me_Load must match these lengths.
    ''' </summary>
    Private RowThree1 As String() = {TKeyboard2(52), TKeyboard2(53), TKeyboard2(54), TKeyboard2(55), TKeyboard2(56), TKeyboard2(57), TKeyboard2(58), TKeyboard2(59), TKeyboard2(60), TKeyboard2(61), TKeyboard2(62)}
    Private RowThree2 As String() = {TKeyboard2(63), TKeyboard2(64), TKeyboard2(65), TKeyboard2(66), TKeyboard2(67), TKeyboard2(68), TKeyboard2(69), TKeyboard2(70), TKeyboard2(71), TKeyboard2(72), TKeyboard2(73)}
    Private RowThree3 As String() = {TKeyboard1(52), TKeyboard1(53), TKeyboard1(54), TKeyboard1(55), TKeyboard1(56), TKeyboard1(57), TKeyboard1(58), TKeyboard1(59), TKeyboard1(60), TKeyboard1(61), TKeyboard1(62)}
    Private RowThree4 As String() = {TKeyboard1(63), TKeyboard1(64), TKeyboard1(65), TKeyboard1(66), TKeyboard1(67), TKeyboard1(68), TKeyboard1(69), TKeyboard1(70), TKeyboard1(71), TKeyboard1(72), TKeyboard1(73)}
    Private TagThree As String() = {"T26", "T27", "T28", "T29", "T30", "T31", "T32", "T33", "T34", "T35", "T36"}

    Private RowFour1 As String() = {TKeyboard2(74), TKeyboard2(75), TKeyboard2(76), TKeyboard2(77), TKeyboard2(78), TKeyboard2(79), TKeyboard2(80), TKeyboard2(81), TKeyboard2(82), TKeyboard2(83)}
    Private RowFour2 As String() = {TKeyboard2(84), TKeyboard2(85), TKeyboard2(86), TKeyboard2(87), TKeyboard2(88), TKeyboard2(89), TKeyboard2(90), TKeyboard2(91), TKeyboard2(92), TKeyboard2(93)}
    Private RowFour3 As String() = {TKeyboard1(74), TKeyboard1(75), TKeyboard1(76), TKeyboard1(77), TKeyboard1(78), TKeyboard1(79), TKeyboard1(80), TKeyboard1(81), TKeyboard1(82), TKeyboard1(83)}
    Private RowFour4 As String() = {TKeyboard1(84), TKeyboard1(85), TKeyboard1(86), TKeyboard1(87), TKeyboard1(88), TKeyboard1(89), TKeyboard1(90), TKeyboard1(91), TKeyboard1(92), TKeyboard1(93)}
    Private TagFour As String() = {"T37", "T38", "T39", "T40", "T41", "T42", "T43", "T44", "T45", "T46"}

    ''' <summary>
    ''' Key holds the string about to go to SendKeys. Special holds the armed modifier's tag ("+",
    ''' "^" or "%"), or "" when none is armed.
    ''' </summary>
    Private Key, Special As String
    ''' <summary>
    ''' Both are CheckBoxes given button appearance in Me_Load, so they stay pressed as toggle keys.
    ''' </summary>
    Private CapsLock As New CheckBox, xKeyLang As New CheckBox
    ''' <summary>
    ''' Walks every Button on the form and relabels those whose Tag is in a Tag array; ESC, Tab,
    ''' Shift and other keys match no tag and keep their text. Caps picks the shifted set, and the
    ''' caller passes the CapsLock state, possibly inverted by an armed Shift.
    ''' </summary>
    Private Sub Change_Kays_Text(ByVal Caps As Boolean)
        Dim xFound As Boolean = False
        For Each ctl As Control In Controls
            If TypeOf ctl Is Button Then
                ' A checked language toggle selects the TKeyboard1 sets and right-aligns Text1;
                ' unchecked selects the TKeyboard2 sets and left-aligns it.
                If xKeyLang.Checked = True Then
                    xFound = False
                    xKeyLang.Text = TKeyboard1(94)
                    Text1.TextAlign = HorizontalAlignment.Right
                    ' Example: a button tagged "T2" matches TagOne(2) and, with Caps off, gets
                    ' RowOne3(2), which is TKeyboard1(2).
                    For rOne As Integer = 0 To 12
                        If ctl.Tag = TagOne(rOne) Then
                            If Caps = True Then
                                ctl.Text = RowOne4(rOne)
                            Else
                                ctl.Text = RowOne3(rOne)
                            End If
                            xFound = True
                            Exit For
                        End If
                    Next
                    ' xFound stops the later row searches once a match is made, since a tag can
                    ' sit in only one row.
                    If xFound = False Then
                        For rTwo As Integer = 0 To 12
                            If ctl.Tag = TagTwo(rTwo) Then
                                If Caps = True Then
                                    ctl.Text = RowTwo4(rTwo)
                                Else
                                    ctl.Text = RowTwo3(rTwo)
                                End If
                                xFound = True
                                Exit For
                            End If
                        Next
                    End If
                    If xFound = False Then
                        For rThree As Integer = 0 To 10
                            If ctl.Tag = TagThree(rThree) Then
                                If Caps = True Then
                                    ctl.Text = RowThree4(rThree)
                                Else
                                    ctl.Text = RowThree3(rThree)
                                End If
                                xFound = True
                                Exit For
                            End If
                        Next
                    End If
                    If xFound = False Then
                        For rFour As Integer = 0 To 9
                            If ctl.Tag = TagFour(rFour) Then
                                If Caps = True Then
                                    ctl.Text = RowFour4(rFour)
                                Else
                                    ctl.Text = RowFour3(rFour)
                                End If
                                xFound = True
                                Exit For
                            End If
                        Next
                    End If
                Else
                    xFound = False
                    xKeyLang.Text = TKeyboard2(94)
                    Text1.TextAlign = HorizontalAlignment.Left
                    For rOne As Integer = 0 To 12
                        If ctl.Tag = TagOne(rOne) Then
                            If Caps = True Then
                                ctl.Text = RowOne2(rOne)
                            Else
                                ctl.Text = RowOne1(rOne)
                            End If
                            xFound = True
                            Exit For
                        End If
                    Next
                    If xFound = False Then
                        For rTwo As Integer = 0 To 12
                            If ctl.Tag = TagTwo(rTwo) Then
                                If Caps = True Then
                                    ctl.Text = RowTwo2(rTwo)
                                Else
                                    ctl.Text = RowTwo1(rTwo)
                                End If
                                xFound = True
                                Exit For
                            End If
                        Next
                    End If
                    If xFound = False Then
                        For rThree As Integer = 0 To 10
                            If ctl.Tag = TagThree(rThree) Then
                                If Caps = True Then
                                    ctl.Text = RowThree2(rThree)
                                Else
                                    ctl.Text = RowThree1(rThree)
                                End If
                                xFound = True
                                Exit For
                            End If
                        Next
                    End If
                    If xFound = False Then
                        For rFour As Integer = 0 To 9
                            If ctl.Tag = TagFour(rFour) Then
                                If Caps = True Then
                                    ctl.Text = RowFour2(rFour)
                                Else
                                    ctl.Text = RowFour1(rFour)
                                End If
                                xFound = True
                                Exit For
                            End If
                        Next
                    End If
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Top comes before Left in the parameters, but Location takes (Left, Top). Special routes the
    ''' click to Key_Special instead of Key_Click, so modifier keys never type anything themselves.
    ''' </summary>
    Private Sub KeyboardButton(ByVal Width As Integer, ByVal Height As Integer, ByVal Top As Integer, ByVal Left As Integer, Optional ByVal Text As String = "", Optional ByVal Tag As String = "", Optional ByVal Special As Boolean = False)
        Dim btn As New Button
        btn.Size = New Size(Width, Height)
        btn.Location = New Point(Left, Top)
        btn.BackColor = Color.Black
        btn.ForeColor = Color.White
        btn.Cursor = Cursors.Hand
        btn.Font = New Font("Tahoma", 12, FontStyle.Bold)
        btn.TextAlign = ContentAlignment.MiddleCenter
        btn.Text = Text
        btn.Tag = Tag
        If Special Then
            AddHandler btn.Click, AddressOf Key_Special
        Else
            AddHandler btn.Click, AddressOf Key_Click
        End If
        Controls.Add(btn)
    End Sub
    ''' <summary>
    ''' Gives the physical Esc and Enter keys the same Cancel and OK results as the on-screen ESC
    ''' and Enter buttons.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            DialogResult = Windows.Forms.DialogResult.Cancel
            Close()
        ElseIf e.KeyCode = Keys.Enter Then
            DialogResult = Windows.Forms.DialogResult.OK
            Close()
        End If
    End Sub

    ''' <summary>
    ''' Creates all keys in five rows 44 pixels apart (tops 60, 104, 148, 192, 236): 40-pixel
    ''' buttons with a 4-pixel gap.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If xLang = 0 Then
            Text = TKeyboard1(95) & " ..."
        Else
            Text = TKeyboard2(95) & " ..."
        End If

        KeyboardButton(65, 40, 60, 12, "ESC", "{ESC}")

        ' Lettered keys are 50 wide on a 55 step, leaving 5 pixels between them. Example: rOne 0
        ' sits at 81 and rOne 12 at 741.
        For rOne As Integer = 0 To 12
            If xLang = 0 Then
                KeyboardButton(50, 40, 60, 77 + (rOne * 55) + 4, RowOne3(rOne), TagOne(rOne))
            Else
                KeyboardButton(50, 40, 60, 77 + (rOne * 55) + 4, RowOne1(rOne), TagOne(rOne))
            End If
        Next
        ' BkSp starts at 77 + 715 + 4 = 796 and, at 95 wide, ends at 891. Del, Enter, the right
        ' Shift and the language toggle are sized so each row also ends at 891.
        KeyboardButton(95, 40, 60, 77 + (13 * 55) + 4, "BkSp", "{BACKSPACE}")

        KeyboardButton(85, 40, 104, 12, "Tab", "{TAB}")
        For rTwo As Integer = 0 To 12
            If xLang = 0 Then
                KeyboardButton(50, 40, 104, 97 + (rTwo * 55) + 4, RowTwo3(rTwo), TagTwo(rTwo))
            Else
                KeyboardButton(50, 40, 104, 97 + (rTwo * 55) + 4, RowTwo1(rTwo), TagTwo(rTwo))
            End If
        Next
        KeyboardButton(75, 40, 104, 97 + (13 * 55) + 4, "Del", "{Delete}")

        ' CapsLock is not a Button, so Change_Kays_Text never relabels it.
        CapsLock.Appearance = Appearance.Button
        CapsLock.Size = New Size(118, 40)
        CapsLock.Location = New Point(12, 104 + 44)
        CapsLock.BackColor = Color.Black
        CapsLock.ForeColor = Color.White
        CapsLock.Cursor = Cursors.Hand
        CapsLock.Font = New Font("Tahoma", 12, FontStyle.Bold)
        CapsLock.TextAlign = ContentAlignment.MiddleCenter
        CapsLock.Text = "Caps"
        Controls.Add(CapsLock)

        ' The handler is attached only after Checked is set, so this initial value does not
        ' trigger a relabel.
        CapsLock.Checked = False
        AddHandler CapsLock.CheckedChanged, AddressOf CapsLock_CheckedChanged


        For rThree As Integer = 0 To 10
            If xLang = 0 Then
                KeyboardButton(50, 40, 148, 130 + (rThree * 55) + 4, RowThree3(rThree), TagThree(rThree))
            Else
                KeyboardButton(50, 40, 148, 130 + (rThree * 55) + 4, RowThree1(rThree), TagThree(rThree))
            End If
        Next
        KeyboardButton(152, 40, 148, 130 + (11 * 55) + 4, "Enter", "{ENTER}")

        ' Shift's tag "+" is what Key_Special stores in Special; Ctrl and Alt below store "^" and
        ' "%".
        KeyboardButton(150, 40, 148 + 44, 12, "Shift", "+", True)
        For rFour As Integer = 0 To 9
            If xLang = 0 Then
                KeyboardButton(50, 40, 148 + 44, 162 + (rFour * 55) + 4, RowFour3(rFour), TagFour(rFour))
            Else
                KeyboardButton(50, 40, 148 + 44, 162 + (rFour * 55) + 4, RowFour1(rFour), TagFour(rFour))
            End If
        Next
        KeyboardButton(175, 40, 148 + 44, 162 + (10 * 55) + 4, "Shift", "+", True)

        KeyboardButton(75, 40, 148 + 88, 12, "Ctrl", "^", True)
        KeyboardButton(75, 40, 148 + 88, 91, "Alt", "%", True)
        KeyboardButton(404, 40, 148 + 88, 90 + 80, "Space", "{SPACE}")
        KeyboardButton(75, 40, 148 + 88, 578, "Alt", "%", True)
        KeyboardButton(75, 40, 148 + 88, 657, "Ctrl", "^", True)

        xKeyLang.Appearance = Appearance.Button
        xKeyLang.Size = New Size(155, 40)
        xKeyLang.Location = New Point(836 - 100, 148 + 88)
        xKeyLang.BackColor = Color.Black
        xKeyLang.ForeColor = Color.White
        xKeyLang.Cursor = Cursors.Hand
        xKeyLang.Font = New Font("Tahoma", 12, FontStyle.Bold)
        xKeyLang.TextAlign = ContentAlignment.MiddleCenter
        Controls.Add(xKeyLang)
        ' The initial toggle state mirrors the labels chosen in the loops above (RowX3 for xLang
        ' 0, RowX1 otherwise), so both agree before any relabel happens.
        If xLang = 0 Then
            xKeyLang.Text = TKeyboard1(94)
            xKeyLang.Checked = True
            Text1.TextAlign = HorizontalAlignment.Right
        Else
            xKeyLang.Text = TKeyboard2(94)
            xKeyLang.Checked = False
            Text1.TextAlign = HorizontalAlignment.Left
        End If

        ' The handler is attached after Checked is set for the same reason as CapsLock's.
        AddHandler xKeyLang.CheckedChanged, AddressOf xKeyLang_CheckedChanged

        ' Resets the result so the form opens with no answer chosen until Esc or Enter sets one.
        DialogResult = Windows.Forms.DialogResult.None
        Special = ""
        ' The filter T_UUID '-100' And Num 0 matches the values Key_Click inserts, so ComboBox1
        ' lists previously saved notes.
        Read_Text_Where(ComboBox1, "ACC_T", "Note", " Where T_UUID = '-100' And Num = 0")
    End Sub
    ''' <summary>
    ''' Named keys are recognised by their Tag. Ordinary keys send their current label, which
    ''' reflects whatever Change_Kays_Text last set.
    ''' </summary>
    Private Sub Key_Click(Sender As Button, e As EventArgs)
        Key = Sender.Tag
        If Key = "{ESC}" Then
            DialogResult = Windows.Forms.DialogResult.Cancel
            Close()
            Exit Sub
        ElseIf Key = "{ENTER}" Then
            DialogResult = Windows.Forms.DialogResult.OK
            Close()
            Exit Sub
        ElseIf Key = "{SPACE}" Then
            Key = " "
        ElseIf Key = "{TAB}" Then
            ' Tab is typed as six spaces instead of a tab keystroke.
            Key = "      "
        ElseIf Key = "{BACKSPACE}" Or Key = "{Delete}" Then
            ' Backspace and Delete keep their tags, which SendKeys already reads as key codes.
            Key = Sender.Tag
        Else
            Key = Sender.Text
            ' A label of "&&" displays as "&" on a button, so the single character is what gets
            ' sent.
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
            ElseIf Key = "~" Then
                Key = "{~}"
            ElseIf Key = "[" Then
                Key = "{[}"
            ElseIf Key = "]" Then
                Key = "{]}"
            End If
        End If
        If Key <> "{ESC}" And Key <> "{ENTER}" Then
            ' With Ctrl armed, certain keys save Text1 as a note instead of typing, but only when
            ' Text1 is not empty. Special is not cleared on this path, so Ctrl stays armed
            ' afterwards.
            If Special = "^" And (Key = TKeyboard2(53) Or Key = TKeyboard2(64) Or Key = TKeyboard1(53)) And Text1.Text <> "" Then
                ' Single quotes are doubled because the note is placed inside a quoted value
                ' string.
                InsertData("ACC_T", "[ACC_T] (T_UUID, [Num], [NumK], [NumDoc], [Amount], [Note]", "'-100', 0, 0, '', 0, '" & Text1.Text.Trim.Replace("'", "''") & "'")
                Read_Text_Where(ComboBox1, "ACC_T", "Note", " Where T_UUID = '-100' And Num = 0")
            Else
                ' Focus moves to Text1 first because SendKeys delivers to the focused control,
                ' which is otherwise the clicked button.
                Text1.Focus()
                SendKeys.Send(Key)
                ' A modifier applies to one key only. After sending, it is disarmed and the labels
                ' return to the plain CapsLock state.
                If Special <> "" Then
                    Special = ""
                    Change_Kays_Text(CapsLock.Checked)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clicking any modifier while one is armed disarms it, whatever key was clicked. Arming
    ''' Shift shows the opposite of the CapsLock state; otherwise the labels match CapsLock.
    ''' </summary>
    Private Sub Key_Special(Sender As Button, e As EventArgs)
        ' Special is shared with Key_Click, which also clears it after one typed key.
        If Special = "" Then
            Special = Sender.Tag
        Else
            Special = ""
        End If
        ' Example: with CapsLock off, clicking Shift arms "+" and shows the Caps-on labels. The
        ' next letter sends its shifted label, and Key_Click then restores the Caps-off labels.
        If Special = "+" Then
            Change_Kays_Text(Not CapsLock.Checked)
        Else
            Change_Kays_Text(CapsLock.Checked)
        End If
    End Sub

    ''' <summary>
    ''' Relabels with any armed Shift ignored, though Special itself stays armed.
    ''' </summary>
    Private Sub CapsLock_CheckedChanged(sender As Object, e As EventArgs)
        Change_Kays_Text(CapsLock.Checked)
    End Sub
    ''' <summary>
    ''' Relabels in the other table using the current CapsLock state; Change_Kays_Text reads the
    ''' toggle itself to choose the table.
    ''' </summary>
    Private Sub xKeyLang_CheckedChanged(sender As Object, e As EventArgs)
        Change_Kays_Text(CapsLock.Checked)
    End Sub

    ''' <summary>
    ''' Swallows apostrophes typed into Text1.
    ''' </summary>
    Private Sub Text1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Text1.KeyPress
        If e.KeyChar = "'" Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Picking a saved note copies it into Text1 so it can be edited or returned.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        Text1.Text = ComboBox1.Text
    End Sub
End Class
