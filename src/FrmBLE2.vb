''' <summary>
''' Shows an on-screen keyboard above a stock-item grid (DG) and lets the user pick an item; the
''' form closes with OK only when the grid has rows, or with Cancel. Me_Load builds the keys in code
''' from the row arrays and tag arrays and wires each key to Key_Click or Key_Special. Clicked keys
''' are typed into Text1 through SendKeys, and Text1_TextChanged then calls Flex_Ref, which gets its
''' WHERE clause from Reading_Record and reloads DG from StockAB. Pressing Enter in Text1 resolves a
''' scanned value to one item code in S2, which the next Flex_Ref uses once and then clears.
''' Change_Kays_Text relabels the letter keys whenever the Caps state, the pending Shift or the
''' language toggle changes.
''' </summary>
Public Class FrmBLE2
    ''' <summary>
    ''' Top-row key labels. Arrays 1 and 2 take indices 0-12 of TKeyboard2 and arrays 3 and 4 take
    ''' the same indices of TKeyboard1. Entry X belongs to the button tagged TagOne(X), and
    ''' Change_Kays_Text uses array 2 or 4 when Caps is true.
    ''' </summary>
    Private RowOne1() As String = {TKeyboard2(0), TKeyboard2(1), TKeyboard2(2), TKeyboard2(3),
                                   TKeyboard2(4), TKeyboard2(5), TKeyboard2(6), TKeyboard2(7),
                                   TKeyboard2(8), TKeyboard2(9), TKeyboard2(10), TKeyboard2(11),
                                   TKeyboard2(12)}
    Private RowOne2() As String = {TKeyboard2(13), TKeyboard2(14), TKeyboard2(15), TKeyboard2(16),
                                   TKeyboard2(17), TKeyboard2(18), TKeyboard2(19), TKeyboard2(20),
                                   TKeyboard2(21), TKeyboard2(22), TKeyboard2(23), TKeyboard2(24),
                                   TKeyboard2(25)}
    Private RowOne3() As String = {TKeyboard1(0), TKeyboard1(1), TKeyboard1(2), TKeyboard1(3),
                                   TKeyboard1(4), TKeyboard1(5), TKeyboard1(6), TKeyboard1(7),
                                   TKeyboard1(8), TKeyboard1(9), TKeyboard1(10), TKeyboard1(11),
                                   TKeyboard1(12)}
    Private RowOne4() As String = {TKeyboard1(13), TKeyboard1(14), TKeyboard1(15), TKeyboard1(16),
                                   TKeyboard1(17), TKeyboard1(18), TKeyboard1(19), TKeyboard1(20),
                                   TKeyboard1(21), TKeyboard1(22), TKeyboard1(23), TKeyboard1(24),
                                   TKeyboard1(25)}

    ''' <summary>
    ''' Position tags for the top-row keys. Change_Kays_Text finds a button's row and column by
    ''' matching its Tag against these four tag arrays, so every tag must be unique across them and
    ''' each array must be as long as its label arrays.
    ''' </summary>
    Private TagOne() As String = {"T0", "T1", "T2", "T3", "T4", "T5", "T6",
                                  "T7", "T8", "T9", "T10", "T11", "T12"}

    ''' <summary>
    ''' The second row has the same layout as the first, using indices 26-51 of each table.
    ''' </summary>
    Private RowTwo1() As String = {TKeyboard2(26), TKeyboard2(27), TKeyboard2(28), TKeyboard2(29),
                                   TKeyboard2(30), TKeyboard2(31), TKeyboard2(32), TKeyboard2(33),
                                   TKeyboard2(34), TKeyboard2(35), TKeyboard2(36), TKeyboard2(37),
                                   TKeyboard2(38)}

    Private RowTwo2() As String = {TKeyboard2(39), TKeyboard2(40), TKeyboard2(41), TKeyboard2(42),
                                   TKeyboard2(43), TKeyboard2(44), TKeyboard2(45), TKeyboard2(46),
                                   TKeyboard2(47), TKeyboard2(48), TKeyboard2(49), TKeyboard2(50),
                                   TKeyboard2(51)}

    Private RowTwo3() As String = {TKeyboard1(26), TKeyboard1(27), TKeyboard1(28), TKeyboard1(29),
                                   TKeyboard1(30), TKeyboard1(31), TKeyboard1(32), TKeyboard1(33),
                                   TKeyboard1(34), TKeyboard1(35), TKeyboard1(36), TKeyboard1(37),
                                   TKeyboard1(38)}

    Private RowTwo4() As String = {TKeyboard1(39), TKeyboard1(40), TKeyboard1(41), TKeyboard1(42),
                                   TKeyboard1(43), TKeyboard1(44), TKeyboard1(45), TKeyboard1(46),
                                   TKeyboard1(47), TKeyboard1(48), TKeyboard1(49), TKeyboard1(50),
                                   TKeyboard1(51)}

    Private TagTwo() As String = {"T13", "T14", "T15", "T16", "T17", "T18", "T19",
                                  "T20", "T21", "T22", "T23", "T24", "T25"}

    ''' <summary>
    ''' The third row has only 11 keys (indices 52-73), so its loops run 0 To 10 and TagThree has 11
    ''' entries.
    ''' </summary>
    Private RowThree1() As String = {TKeyboard2(52), TKeyboard2(53), TKeyboard2(54), TKeyboard2(55),
                                     TKeyboard2(56), TKeyboard2(57), TKeyboard2(58), TKeyboard2(59),
                                     TKeyboard2(60), TKeyboard2(61), TKeyboard2(62)}

    Private RowThree2() As String = {TKeyboard2(63), TKeyboard2(64), TKeyboard2(65), TKeyboard2(66),
                                     TKeyboard2(67), TKeyboard2(68), TKeyboard2(69), TKeyboard2(70),
                                     TKeyboard2(71), TKeyboard2(72), TKeyboard2(73)}

    Private RowThree3() As String = {TKeyboard1(52), TKeyboard1(53), TKeyboard1(54), TKeyboard1(55),
                                     TKeyboard1(56), TKeyboard1(57), TKeyboard1(58), TKeyboard1(59),
                                     TKeyboard1(60), TKeyboard1(61), TKeyboard1(62)}

    Private RowThree4() As String = {TKeyboard1(63), TKeyboard1(64), TKeyboard1(65), TKeyboard1(66),
                                     TKeyboard1(67), TKeyboard1(68), TKeyboard1(69), TKeyboard1(70),
                                     TKeyboard1(71), TKeyboard1(72), TKeyboard1(73)}

    Private TagThree() As String = {"T26", "T27", "T28", "T29", "T30", "T31", "T32",
                                    "T33", "T34", "T35", "T36"}

    ''' <summary>
    ''' The fourth row has 10 keys (indices 74-93). Index 94 of each table is not a key; it becomes
    ''' the caption of the language toggle.
    ''' </summary>
    Private RowFour1() As String = {TKeyboard2(74), TKeyboard2(75), TKeyboard2(76), TKeyboard2(77),
                                    TKeyboard2(78), TKeyboard2(79), TKeyboard2(80), TKeyboard2(81),
                                    TKeyboard2(82), TKeyboard2(83)}

    Private RowFour2() As String = {TKeyboard2(84), TKeyboard2(85), TKeyboard2(86), TKeyboard2(87),
                                    TKeyboard2(88), TKeyboard2(89), TKeyboard2(90), TKeyboard2(91),
                                    TKeyboard2(92), TKeyboard2(93)}

    Private RowFour3() As String = {TKeyboard1(74), TKeyboard1(75), TKeyboard1(76), TKeyboard1(77),
                                    TKeyboard1(78), TKeyboard1(79), TKeyboard1(80), TKeyboard1(81),
                                    TKeyboard1(82), TKeyboard1(83)}

    Private RowFour4() As String = {TKeyboard1(84), TKeyboard1(85), TKeyboard1(86), TKeyboard1(87),
                                    TKeyboard1(88), TKeyboard1(89), TKeyboard1(90), TKeyboard1(91),
                                    TKeyboard1(92), TKeyboard1(93)}

    Private TagFour() As String = {"T37", "T38", "T39", "T40", "T41", "T42", "T43",
                                   "T44", "T45", "T46"}

    ''' <summary>
    ''' Set to True right after an on-screen key is queued through SendKeys. Text1_TextChanged
    ''' refreshes the grid only while this flag is set, so typing on the physical keyboard does not
    ''' requery until Enter.
    ''' </summary>
    Private SKey As Boolean
    ''' <summary>
    ''' Scratch set for the barcode lookups in Text1_KeyDown. It is cleared after every lookup.
    ''' </summary>
    Private DS As New DataSet
    Private DT As New DataTable
    ''' <summary>
    ''' Spliced directly after "SELECT", which caps the grid at 200 rows.
    ''' </summary>
    Private Limit As String = " Top 200"
    ''' <summary>
    ''' These are check boxes drawn as toggle buttons. They are created here and placed on the form
    ''' in Me_Load.
    ''' </summary>
    Private CapsLock As New CheckBox
    Private xKeyLang As New CheckBox
    ''' <summary>
    ''' Key is the SendKeys string for the current click. Special holds a latched modifier tag ("+",
    ''' "^" or "%"), or "" when none is latched. S1 is the WHERE clause built by Reading_Record. S2
    ''' is an exact item code that Flex_Ref uses for one refresh only.
    ''' </summary>
    Private Key, Special, S1, S2 As String

    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a quoted SQL literal. For example, a'b
    ''' becomes a''b.
    ''' </summary>
    Private Function Sql_Text(Value As String) As String
        Return Replace(Value, "'", "''")
    End Function

    ''' <summary>
    ''' Walks every button on the form and relabels those whose Tag appears in a tag array; keys
    ''' tagged like "{ESC}" or "+" match nothing and keep their text. xKeyLang.Checked selects the
    ''' TKeyboard1-based arrays (3/4, right-aligned Text1) or the TKeyboard2-based ones (1/2,
    ''' left-aligned), and Caps selects the upper array of each pair.
    ''' </summary>
    Private Sub Change_Kays_Text(Caps As Boolean)
        ' Reset for each button. Once a row search finds the tag, it skips the remaining row
        ' searches for that button.
        Dim xFind As Boolean = False
        For Each xControl As Control In Me.Controls
            If TypeOf xControl Is Button Then
                If xKeyLang.Checked Then
                    xFind = False
                    xKeyLang.Text = TKeyboard1(94)
                    Text1.TextAlign = HorizontalAlignment.Right
                    For X As Integer = 0 To 12
                        If xControl.Tag = TagOne(X) Then
                            If Caps Then
                                xControl.Text = RowOne4(X)
                            Else
                                xControl.Text = RowOne3(X)
                            End If
                            xFind = True
                            Exit For
                        End If
                    Next
                    If xFind Then Continue For

                    For X As Integer = 0 To 12
                        If xControl.Tag = TagTwo(X) Then
                            If Caps Then
                                xControl.Text = RowTwo4(X)
                            Else
                                xControl.Text = RowTwo3(X)
                            End If
                            xFind = True
                            Exit For
                        End If
                    Next
                    If xFind Then Continue For

                    For X As Integer = 0 To 10
                        If xControl.Tag = TagThree(X) Then
                            If Caps Then
                                xControl.Text = RowThree4(X)
                            Else
                                xControl.Text = RowThree3(X)
                            End If
                            xFind = True
                            Exit For
                        End If
                    Next
                    If xFind Then Continue For

                    For X As Integer = 0 To 9
                        If xControl.Tag = TagFour(X) Then
                            If Caps Then
                                xControl.Text = RowFour4(X)
                            Else
                                xControl.Text = RowFour3(X)
                            End If
                            xFind = True
                            Exit For
                        End If
                    Next
                    If xFind Then Continue For

                Else
                    xFind = False
                    xKeyLang.Text = TKeyboard2(94)
                    Text1.TextAlign = HorizontalAlignment.Left
                    For X As Integer = 0 To 12
                        If xControl.Tag = TagOne(X) Then
                            If Caps Then
                                xControl.Text = RowOne2(X)
                            Else
                                xControl.Text = RowOne1(X)
                            End If
                            xFind = True
                            Exit For
                        End If
                    Next
                    If xFind Then Continue For

                    For X As Integer = 0 To 12
                        If xControl.Tag = TagTwo(X) Then
                            If Caps Then
                                xControl.Text = RowTwo2(X)
                            Else
                                xControl.Text = RowTwo1(X)
                            End If
                            xFind = True
                            Exit For
                        End If
                    Next
                    If xFind Then Continue For

                    For X As Integer = 0 To 10
                        If xControl.Tag = TagThree(X) Then
                            If Caps Then
                                xControl.Text = RowThree2(X)
                            Else
                                xControl.Text = RowThree1(X)
                            End If
                            xFind = True
                            Exit For
                        End If
                    Next
                    If xFind Then Continue For

                    For X As Integer = 0 To 9
                        If xControl.Tag = TagFour(X) Then
                            If Caps Then
                                xControl.Text = RowFour2(X)
                            Else
                                xControl.Text = RowFour1(X)
                            End If
                            xFind = True
                            Exit For
                        End If
                    Next
                    If xFind Then Continue For

                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Creates one black key at the given size and position. The Tag carries either the key's
    ''' position tag or the code it sends. Special keys (Shift, Ctrl, Alt) go to Key_Special, and
    ''' all other keys go to Key_Click.
    ''' </summary>
    Private Sub KeyboardButton(Width As Integer, Height As Integer, Top As Integer, Left As Integer,
                               Optional Text As String = "", Optional Tag As String = "", Optional Special As Boolean = False)
        Dim xButton As New Button With {
            .Size = New Size(Width, Height),
            .Location = New Point(Left, Top),
            .BackColor = Color.Black,
            .ForeColor = Color.White,
            .Cursor = Cursors.Hand,
            .Font = New Font("Tahoma", 12, FontStyle.Bold),
            .TextAlign = ContentAlignment.MiddleCenter,
            .Text = Text,
            .Tag = Tag
        }
        If Special Then
            AddHandler xButton.Click, AddressOf Key_Special
        Else
            AddHandler xButton.Click, AddressOf Key_Click
        End If
        Me.Controls.Add(xButton)
    End Sub

    ''' <summary>
    ''' Escape cancels the form. F5 drops any pending exact code and reloads the grid using the
    ''' current Text1 search.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            S2 = ""
            Flex_Ref()
        End If
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Read_TWarehouses(1)
        Text = TInvoices04(26) & " ..."

        Dim I As Integer
        KeyboardButton(65, 40, 60, 12, "ESC", "{ESC}")
        ' Each key is 50 pixels wide on a 55-pixel pitch. xLang = 0 starts the keys with the
        ' TKeyboard1 labels, which matches xKeyLang being checked further down.
        For I = 0 To 12
            If xLang = 0 Then
                KeyboardButton(50, 40, 60, 77 + (I * 55) + 4, RowOne3(I), TagOne(I))
            Else
                KeyboardButton(50, 40, 60, 77 + (I * 55) + 4, RowOne1(I), TagOne(I))
            End If
        Next
        KeyboardButton(95, 40, 60, 77 + (I * 55) + 4, "BkSp", "{BACKSPACE}")

        ' The Tab key is wider, so this row starts 20 pixels further right. Del lands at 97 +
        ' 13*55 + 4 = 816.
        KeyboardButton(85, 40, 104, 12, "Tab", "{TAB}")
        For I = 0 To 12
            If xLang = 0 Then
                KeyboardButton(50, 40, 104, 97 + (I * 55) + 4, RowTwo3(I), TagTwo(I))
            Else
                KeyboardButton(50, 40, 104, 97 + (I * 55) + 4, RowTwo1(I), TagTwo(I))
            End If
        Next
        KeyboardButton(75, 40, 104, 97 + (I * 55) + 4, "Del", "{Delete}")

        CapsLock.Appearance = Appearance.Button
        CapsLock.Size = New Size(118, 40)
        CapsLock.Location = New Point(12, 148)
        CapsLock.BackColor = Color.Black
        CapsLock.ForeColor = Color.White
        CapsLock.Cursor = Cursors.Hand
        CapsLock.Font = New Font("Tahoma", 12, FontStyle.Bold)
        CapsLock.TextAlign = ContentAlignment.MiddleCenter
        CapsLock.Text = "Caps"
        Me.Controls.Add(CapsLock)
        ' Checked is set before the handler is attached, so this assignment does not trigger a
        ' relabel.
        CapsLock.Checked = False
        AddHandler CapsLock.CheckedChanged, AddressOf CapsLock_CheckedChanged
        ' The row follows the 118-wide Caps toggle. Enter lands at 130 + 11*55 + 4 = 739 and is
        ' 152 wide.
        For I = 0 To 10
            If xLang = 0 Then
                KeyboardButton(50, 40, 148, 130 + (I * 55) + 4, RowThree3(I), TagThree(I))
            Else
                KeyboardButton(50, 40, 148, 130 + (I * 55) + 4, RowThree1(I), TagThree(I))
            End If
        Next
        KeyboardButton(152, 40, 148, 130 + (I * 55) + 4, "Enter", "{ENTER}")

        ' The Shift, Ctrl and Alt keys pass Special = True. Their tags are the SendKeys modifier
        ' prefixes "+", "^" and "%".
        KeyboardButton(150, 40, 192, 12, "Shift", "+", True)
        ' The right Shift key lands at 162 + 10*55 + 4 = 716.
        For I = 0 To 9
            If xLang = 0 Then
                KeyboardButton(50, 40, 192, 162 + (I * 55) + 4, RowFour3(I), TagFour(I))
            Else
                KeyboardButton(50, 40, 192, 162 + (I * 55) + 4, RowFour1(I), TagFour(I))
            End If
        Next
        KeyboardButton(175, 40, 192, 162 + (I * 55) + 4, "Shift", "+", True)

        KeyboardButton(75, 40, 236, 12, "Ctrl", "^", True)
        KeyboardButton(75, 40, 236, 91, "Alt", "%", True)

        KeyboardButton(404, 40, 236, 170, "Space", "{SPACE}")

        KeyboardButton(75, 40, 236, 578, "Alt", "%", True)
        KeyboardButton(75, 40, 236, 657, "Ctrl", "^", True)

        xKeyLang.Appearance = Appearance.Button
        xKeyLang.Size = New Size(155, 40)
        xKeyLang.Location = New Point(736, 236)
        xKeyLang.BackColor = Color.Black
        xKeyLang.ForeColor = Color.White
        xKeyLang.Cursor = Cursors.Hand
        xKeyLang.Font = New Font("Tahoma", 12, FontStyle.Bold)
        xKeyLang.TextAlign = ContentAlignment.MiddleCenter
        Me.Controls.Add(xKeyLang)

        ' The starting language follows xLang. The keys already carry the matching labels from the
        ' loops above, and the handler is attached only afterward, so setting Checked here causes
        ' no relabel.
        If xLang = 0 Then
            xKeyLang.Text = TKeyboard1(94)
            xKeyLang.Checked = True
            Text1.TextAlign = HorizontalAlignment.Right
        Else
            xKeyLang.Text = TKeyboard2(94)
            xKeyLang.Checked = False
            Text1.TextAlign = HorizontalAlignment.Left
        End If

        AddHandler xKeyLang.CheckedChanged, AddressOf XKeyLang_CheckedChanged

        ' Clears any latched modifier, and passes the form's own Tag to Get_Prices before the
        ' first Flex_Ref builds its price columns from SPrice1 to SPrice3.
        DialogResult = DialogResult.None
        Special = ""
        Get_Prices(Tag)
        SKey = False
        S2 = ""
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Converts a key click into a SendKeys string. Space becomes a literal space, and Tab becomes
    ''' six spaces. Backspace and Delete tags are already brace codes. Other keys send their
    ''' caption, with the characters SendKeys treats as special wrapped in braces; for example, "+"
    ''' is sent as "{+}". A "&amp;&amp;" caption is how a button displays a single "&amp;", so it is
    ''' turned back into "&amp;".
    ''' </summary>
    Private Sub Key_Click(Sender As Button, e As EventArgs)
        Key = Sender.Tag
        If Key = "{ESC}" Then
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        ElseIf Key = "{ENTER}" Then
            ' Enter confirms only when the grid shows at least one row; otherwise the click does
            ' nothing.
            If DG.RowCount > 0 Then
                Me.DialogResult = DialogResult.OK
                Me.Close()
            End If
        ElseIf Key = "{SPACE}" Then
            Key = " "
        ElseIf Key = "{TAB}" Then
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

        ' The closing keys are never sent as keystrokes.
        If Key <> "{ESC}" And Key <> "{ENTER}" Then
            ' Focus must return to Text1 first, because clicking the button took focus away and
            ' SendKeys types into the focused control.
            Text1.Focus()
            ' A latched Ctrl or Alt is prepended, so Special "^" and key "a" send "^a". Shift is
            ' not prepended, because the latched Shift has already switched the labels and the
            ' caption is the shifted character.
            If Special = "^" Or Special = "%" Then Key = Special & Key
            SendKeys.Send(Key)
            SKey = True
            ' Modifiers apply to one key only. After the key is sent, the latch is cleared and the
            ' labels return to the Caps state.
            If Special <> "" Then
                Special = ""
                Change_Kays_Text(CapsLock.Checked)
            End If
        End If

    End Sub

    ''' <summary>
    ''' The first modifier press latches its tag. A second modifier press of any kind clears the
    ''' latch and restores the labels, even if it is a different modifier.
    ''' </summary>
    Private Sub Key_Special(Sender As Button, e As EventArgs)
        If Special = "" Then
            Special = Sender.Tag
        Else
            Special = ""
            Change_Kays_Text(CapsLock.Checked)
        End If
        ' A latched Shift shows the opposite of the Caps state, so with Caps on, Shift displays
        ' the lower labels. This line does nothing after a clear, because Special is then "".
        If Special = "+" Then Change_Kays_Text(Not CapsLock.Checked)
    End Sub

    Private Sub CapsLock_CheckedChanged(sender As Object, e As EventArgs)
        Change_Kays_Text(CapsLock.Checked)
    End Sub

    ''' <summary>
    ''' Change_Kays_Text reads xKeyLang.Checked itself, so both toggles only need to pass the
    ''' current Caps state.
    ''' </summary>
    Private Sub XKeyLang_CheckedChanged(sender As Object, e As EventArgs)
        Change_Kays_Text(CapsLock.Checked)
    End Sub

    ''' <summary>
    ''' The flag is cleared before the refresh so that only one requery happens per on-screen key.
    ''' S2 is cleared so the refresh searches by the typed text.
    ''' </summary>
    Private Sub Text1_TextChanged(sender As Object, e As EventArgs) Handles Text1.TextChanged
        If SKey Then
            SKey = False
            S2 = ""
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' On Enter, Text1 is first rewritten by Check_Scale_BarCode. StockAB is then searched by
    ''' Serial1, Serial2 or NoTKE. If nothing matches, Stock_C is searched by Color with NumCode 0
    ''' and an empty Mensure. The first match's Code goes into S2 and the grid shows only that item.
    ''' Under On Error Resume Next, a failing statement is skipped and execution continues with the
    ''' next line.
    ''' </summary>
    Private Sub Text1_KeyDown(sender As Object, e As KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            Text1.Text = Check_Scale_BarCode(Text1.Text)
            Read_To_DataSet("SELECT * FROM [StockAB] Where ([Serial1] = '" & Sql_Text(Text1.Text) & "' Or " & "[Serial2] = '" & Sql_Text(Text1.Text) & "' Or [NoTKE] = '" & Sql_Text(Text1.Text) & "')" & SSP(1), "StockAB", DS)
            If DS.Tables("StockAB").Rows.Count > 0 Then
                S2 = DS.Tables("StockAB").Rows(0).Item("Code").ToString
            Else
                Read_To_DataSet("SELECT * FROM [Stock_C] Where [Color] = '" & Sql_Text(Text1.Text) & "' And [NumCode] = 0 And [Mensure] = ''", "Stock_C", DS)
                If DS.Tables("Stock_C").Rows.Count > 0 Then
                    S2 = DS.Tables("Stock_C").Rows(0).Item("Code").ToString
                Else
                    ' If neither lookup matches, S2 stays empty and the grid falls back to the
                    ' substring search on Text1.
                    S2 = ""
                End If
            End If
            ' Empties every table in DS so that rows from this lookup do not remain for the next
            ' one.
            DS.Clear()
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Builds S1. By default it matches Text1 as a substring in Code, NameA, NameE, Quality or
    ''' SGroup, followed by SSP(1). When S2 holds a code, it matches that code exactly instead. The
    ''' filters after this point are appended with " And".
    ''' </summary>
    Private Sub Reading_Record()
        On Error Resume Next
        S1 = " Where ([Code] Like '%" & Sql_Text(Text1.Text) & "%' Or [NameA] Like '%" & Sql_Text(Text1.Text) & "%' Or " & "[NameE] Like '%" & Sql_Text(Text1.Text) & "%' Or [Quality] Like '%" & Sql_Text(Text1.Text) & "%' Or [SGroup] Like '%" & Sql_Text(Text1.Text) & "%')" & SSP(1)
        If S2 <> "" Then
            S1 = " Where [Code] = '" & Sql_Text(S2) & "'" & SSP(1)
        End If
        ' Users_Check(20) limits the results to rows whose B_Mensure is empty.
        If Users_Check(20) Then S1 &= " And B_Mensure = ''"
        ' When Filter_Parts(6) is empty and Users_EmpChk(20) is false, only rows for the user's
        ' part name or with a blank NoTK are kept. The name's quotes are doubled the same way
        ' Sql_Text does.
        If Filter_Parts(6) = "" And Not Users_EmpChk(20) Then
            S1 &= " And ([NoTK] = '" & Replace(Users_PartName, "'", "''") & "' Or NoTK = '')"
        Else
            If Not Users_EmpChk(20) Then S1 &= Filter_Parts(6)
        End If
        ' An empty search box adds the condition Number = 0.
        If Text1.Text = "" Then S1 &= " And [Number] = 0"
        ' S1 is written in one SQL dialect and passed through Replace_Sql for any DatabaseType
        ' other than 1.
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub

    ''' <summary>
    ''' Unbinds the grid, queries StockAB, rebinds, and then sets headers, visibility, widths and
    ''' formats by column index. Those indexes follow the SELECT order: 0 UUID, 1 Code, 2 NameA, 3
    ''' SGroup, 4 NameE, 5 Exp1, 6 Type1, 7 Exp2, 8 Type2, 9 Exp3, 10 GCode.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Me.Cursor = Cursors.WaitCursor
        Reading_Record()
        ' The price columns are named by SPrice1 to SPrice3 and rounded in SQL. For example, with
        ' Users_Digits = 2 a price column becomes Round([name], 2). Limit makes the query start
        ' "SELECT Top 200 [UUID] ...".
        Read_To_DataTable("SELECT" & Limit & " [UUID], [Code], [NameA], [SGroup], [NameE], " & "Round([" & SPrice1 & "], " & Users_Digits & ") AS Exp1, [Type1], Round([" & SPrice2 & "], " & Users_Digits & ") AS Exp2, [Type2], Round([" & SPrice3 & "], " & Users_Digits & ") AS Exp3, [GCode] FROM StockAB" & S1 & " Order By [Code]", DT)
        DG.DataSource = DT
        ' An exact code is used for this one refresh only. The next refresh goes back to the text
        ' search.
        S2 = ""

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

        ' UUID is hidden. Columns 7-10 are shown only when Users_Check(9) is true.
        DG.Columns(0).Visible = False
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

        ' Users_Format is applied to the three price columns only.
        DG.Columns(5).DefaultCellStyle.Format = Users_Format
        DG.Columns(7).DefaultCellStyle.Format = Users_Format
        DG.Columns(9).DefaultCellStyle.Format = Users_Format

        ' The two name columns share whatever width the fixed-width columns leave.
        DG.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        DG.Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        ' Because of On Error Resume Next, this line runs even if an earlier step failed, so the
        ' wait cursor is always restored.
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) _
        Handles DG.CellFormatting
        ' Sets violet rows alternating with white rows. It reapplies the same grid-wide colours on
        ' every cell paint.
        DG.DefaultCellStyle.BackColor = Color.Violet
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Enter accepts the form only when there are rows. SuppressKeyPress stops the grid from
    ''' handling the key and moving to the next row before the form closes.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' A double-click accepts the form the same way as Enter, provided the grid has rows.
    ''' </summary>
    Private Sub DG_MouseDoubleClick(sender As Object, e As EventArgs) Handles DG.MouseDoubleClick
        If DG.RowCount > 0 Then
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

End Class
