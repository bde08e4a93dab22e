' Applies the signed-in user's permission checks to the main form's menus, then labels the form
' for the open database. Each header menu's If tests the same codes its items use, and inside it
' every item and separator is set from its own code. Several submenus are rebuilt from ACC_T rows:
' each query is read back from the ACC_T table of DS, and each pair of rows becomes one clickable
' item whose Tag comes from Up_mTag. All items of one list share a single click handler, so the
' Tag is what tells them apart. Everything depends on DataName being set first, and the status
' texts, Read_Tools and the window title are set only after the menus.
Imports System.Linq
Imports System.Net.Mail
Imports System.Net.NetworkInformation
Imports ACCOUNT.MdlMain
Imports ACCOUNT.MdlConnection
Imports System.Security.Cryptography
Imports ACCOUNT.Module01
Imports RestSharp

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets each menu's visibility from the signed-in user's permission codes and fills the
    ''' document-type submenus from ACC_T. A header menu is shown when any of its items is allowed.
    ''' Inside it, each item and separator follows its own code.
    ''' </summary>
    Private Sub UnMajeda()
        ' Without a database name nothing below runs, so every menu keeps whatever state it had
        ' before.
        If DataName = "" Then Exit Sub

        ' MenuF1 is greyed out rather than hidden, so it stays in place for users without code
        ' 169.
        MenuF1.Enabled = Users_CheckL(169)
        ' MenuF3, MenuF4 and the separator above MenuF4 are shown to every user.
        MenuF3.Enabled = True
        ToolStripSeparator101.Visible = True
        MenuF4.Visible = True
        ' Everything from here to MenuF7 follows code 169, the same code that enables MenuF1, so a
        ' user without it sees MenuF1 greyed and this whole group hidden, separators included.
        ToolStripSeparator102.Visible = Users_CheckL(169)
        MenuF5.Visible = Users_CheckL(169)
        MenuF6.Visible = Users_CheckL(169)
        MenuF8.Visible = Users_CheckL(169)
        ToolStripSeparator103.Visible = Users_CheckL(169)
        MenuF7.Visible = Users_CheckL(169)

        ' Or evaluates every operand, so each Users_CheckL call runs even when an earlier one is
        ' already true. This list must stay in step with the item codes below, or a header can
        ' appear with nothing in it, or stay hidden over allowed items.
        If Users_CheckL(167) Or Users_CheckL(0) Or Users_CheckL(139) Or Users_CheckL(135) Or Users_CheckL(131) Or Users_CheckL(143) Or Users_CheckL(147) Then
            ' Each item checks its own code again after the header test, so code 167, for example,
            ' is looked up three times in this block: in the If, for MenuC1 and for its separator.
            HMenu2.Visible = True
            MenuC1.Visible = Users_CheckL(167)
            ToolStripSeparator201.Visible = Users_CheckL(167)
            ' Code 0 also drives MenuZ50 and the MenuZ80 group at the end of this method, so one
            ' code controls items in two places.
            MenuC2.Visible = Users_CheckL(0)
            ToolStripSeparator202.Visible = Users_CheckL(0)
            MenuC4.Visible = Users_CheckL(139)
            ToolStripSeparator203.Visible = Users_CheckL(139)
            MenuC3.Visible = Users_CheckL(135)
            MenuC6.Visible = Users_CheckL(131)
            ' Shared by MenuC3 and MenuC6, so it shows when either of them does.
            ToolStripSeparator204.Visible = Users_CheckL(135) Or Users_CheckL(131)
            ' MenuC7 and MenuC5 follow codes 143 and 147 and have no separator between them or
            ' after them.
            MenuC7.Visible = Users_CheckL(143)
            MenuC5.Visible = Users_CheckL(147)
        Else
            ' Only the header is hidden here. The items inside keep whatever visibility they had,
            ' which can't be seen while the header is hidden and is set again from the codes the
            ' next time a call shows the header.
            HMenu2.Visible = False
        End If

        ' The numbers 51, 61 and 71 in this test go to Users_EmpChk, while HMenu6 passes 51, 61
        ' and 71 to Users_CheckL, so the two groups are checked by different functions even though
        ' the numbers match.
        If Users_CheckL(1) Or Users_EmpChk(51) Or Users_EmpChk(61) Or Users_EmpChk(71) Or Users_CheckL(153) Or Users_CheckL(157) Or Users_CheckL(159) Or Users_CheckL(155) Then
            HMenu3.Visible = True

            MenuA01.Visible = Users_CheckL(1)
            MenuA02.Visible = Users_EmpChk(51)

            MenuA03.Visible = Users_EmpChk(61)
            ' Shown when any of the three items above it is shown.
            ToolStripSeparator301.Visible = Users_CheckL(1) Or Users_EmpChk(51) Or Users_EmpChk(61)

            MenuA04.Visible = Users_EmpChk(71)
            ToolStripSeparator302.Visible = Users_EmpChk(71)

            ' From MenuA10 on, each item and the separator under it follow one code, so a hidden
            ' item takes its separator with it. MenuA40 is last and has no separator.
            MenuA10.Visible = Users_CheckL(153)
            ToolStripSeparator303.Visible = Users_CheckL(153)
            MenuA20.Visible = Users_CheckL(157)
            ToolStripSeparator304.Visible = Users_CheckL(157)
            MenuA30.Visible = Users_CheckL(159)
            ToolStripSeparator305.Visible = Users_CheckL(159)
            MenuA40.Visible = Users_CheckL(155)
        Else
            HMenu3.Visible = False
        End If

        If Users_CheckL(11) Or Users_CheckL(51) Or Users_CheckL(161) Or Users_CheckL(163) Or Users_CheckL(165) Or Users_EmpChk(13) Or Users_EmpChk(15) Then
            HMenu4.Visible = True
            MenuB1.Visible = Users_CheckL(11)
            ' MenuB1 and MenuB2 share code 11, so they always appear together.
            MenuB2.Visible = Users_CheckL(11)
            ' Code 51 also shows MenuI12 under HMenu6, so granting it opens items in both headers.
            MenuB3.Visible = Users_CheckL(51)
            ' Shared by MenuB1, MenuB2 and MenuB3, so it shows when either code 11 or code 51
            ' allows.
            ToolStripSeparator401.Visible = Users_CheckL(11) Or Users_CheckL(51)
            MenuB4.Visible = Users_CheckL(161)
            ToolStripSeparator402.Visible = Users_CheckL(161)
            MenuB5.Visible = Users_CheckL(163)
            ToolStripSeparator403.Visible = Users_CheckL(163)
            MenuB6.Visible = Users_CheckL(165)
            ToolStripSeparator404.Visible = Users_CheckL(165)
            MenuB7.Visible = Users_EmpChk(13)
            ToolStripSeparator405.Visible = Users_EmpChk(13)
            MenuB8.Visible = Users_EmpChk(15)
        Else
            HMenu4.Visible = False
        End If

        ' Code 21 is tested once here but shows both MenuQ1 at the top and MenuQ7 near the bottom,
        ' each with its own separator. Inside this branch every query and list build runs whatever
        ' its own code says, so hidden submenus still get their lists filled.
        If Users_CheckL(21) Or Users_CheckL(31) Or Users_CheckL(41) Or Users_EmpChk(91) Or Users_CheckL(151) Then
            HMenu5.Visible = True
            MenuQ1.Visible = Users_CheckL(21)
            ToolStripSeparator501.Visible = Users_CheckL(21)

            ' Clearing first makes a repeat call rebuild the list rather than append to it.
            MenuQ2.DropDownItems.Clear() : MenuQ2.Visible = Users_CheckL(31)
            ' The SQL itself adds xLang to 101, so with xLang = 1 the filter keeps Num 102 and
            ' 104. Sorting by NumK, then Num, puts each NumK's two rows next to each other.
            Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And ([Amount] = 39 Or [Amount] = 40 Or [Amount] = 41) And ([Num] = 101 + " & xLang & " Or [Num] = 104) Order By [NumK], [Num]", "ACC_T", DS)
            ' Rows are read two at a time: T += 1 inside the body plus Next steps by 2. Row T
            ' gives the caption, Amount and NumDoc, and row T + 1 gives only the Note passed to
            ' Up_mTag. Each NumK therefore needs exactly two rows; a last row without a partner
            ' makes Rows(T + 1) fall outside the table.
            For T As Integer = 0 To DS.Tables("ACC_T").Rows.Count - 1
                Dim Itm1 As New System.Windows.Forms.ToolStripMenuItem(CStr(T))
                ' For xLang of 0, 1 or 2, 101 + xLang sorts below 104, so row T is the language
                ' row and row T + 1 is the Num 104 row of the same NumK. The caption therefore
                ' comes from the language row, while the Note passed to Up_mTag comes from the 104
                ' row. With xLang = 0, Num 101 gives the text and Num 104 gives the tag note.
                Itm1.Text = DS.Tables("ACC_T").Rows(T)("Note").ToString
                ' Amount arrives as a string and is converted for the subtraction, so 39, 40 and
                ' 41 become 1, 2 and 3.
                Itm1.Tag = Up_mTag(0, True, DS.Tables("ACC_T").Rows(T)("Amount").ToString - 38, DS.Tables("ACC_T").Rows(T + 1)("Note").ToString, DS.Tables("ACC_T").Rows(T)("NumDoc").ToString)
                ' Every item in this list gets the same MenuQ2_Click handler, so the Tag built
                ' above is the only per-item data attached here. Because Clear ran first, each
                ' rebuild starts from new items that each carry one handler.
                T += 1 : MenuQ2.DropDownItems.Add(Itm1) : AddHandler Itm1.Click, AddressOf MenuQ2_Click
            Next

            ' MenuQ3 follows code 31 like MenuQ2, and so does the separator after it, so code 31
            ' shows or hides this pair and its separator together.
            MenuQ3.DropDownItems.Clear() : MenuQ3.Visible = Users_CheckL(31)
            Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And ([Amount] = 42 Or [Amount] = 43) And ([Num] = 101 + " & xLang & " Or [Num] = 104) Order By [NumK], [Num]", "ACC_T", DS)
            For T As Integer = 0 To DS.Tables("ACC_T").Rows.Count - 1
                Dim Itm2 As New System.Windows.Forms.ToolStripMenuItem(CStr(T))
                Itm2.Text = DS.Tables("ACC_T").Rows(T)("Note").ToString
                ' Same offset as MenuQ2, so Amount 42 and 43 become 4 and 5.
                Itm2.Tag = Up_mTag(0, True, DS.Tables("ACC_T").Rows(T)("Amount").ToString - 38, DS.Tables("ACC_T").Rows(T + 1)("Note").ToString, DS.Tables("ACC_T").Rows(T)("NumDoc").ToString)
                T += 1 : MenuQ3.DropDownItems.Add(Itm2) : AddHandler Itm2.Click, AddressOf MenuQ3_Click
            Next

            ToolStripSeparator502.Visible = Users_CheckL(31)

            ' MenuQ5 and MenuQ6 both follow code 41, along with the separator after MenuQ6.
            MenuQ5.DropDownItems.Clear() : MenuQ5.Visible = Users_CheckL(41)
            Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And ([Amount] = 44 Or [Amount] = 45) And ([Num] = 101 + " & xLang & " Or [Num] = 104) Order By [NumK], [Num]", "ACC_T", DS)
            For T As Integer = 0 To DS.Tables("ACC_T").Rows.Count - 1
                Dim Itm3 As New System.Windows.Forms.ToolStripMenuItem(CStr(T))
                Itm3.Text = DS.Tables("ACC_T").Rows(T)("Note").ToString
                ' Offset of 44, so Amount 44 and 45 become 0 and 1.
                Itm3.Tag = Up_mTag(0, True, DS.Tables("ACC_T").Rows(T)("Amount").ToString - 44, DS.Tables("ACC_T").Rows(T + 1)("Note").ToString, DS.Tables("ACC_T").Rows(T)("NumDoc").ToString)
                T += 1 : MenuQ5.DropDownItems.Add(Itm3) : AddHandler Itm3.Click, AddressOf MenuQ5_Click
            Next

            MenuQ6.DropDownItems.Clear() : MenuQ6.Visible = Users_CheckL(41)
            ' The range test includes both ends, so five Amount values, 46 through 50, are read.
            Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And ([Amount] >= 46 And [Amount] <= 50) And ([Num] = 101 + " & xLang & " Or [Num] = 104) Order By [NumK], [Num]", "ACC_T", DS)
            For T As Integer = 0 To DS.Tables("ACC_T").Rows.Count - 1
                Dim Itm4 As New System.Windows.Forms.ToolStripMenuItem(CStr(T))
                Itm4.Text = DS.Tables("ACC_T").Rows(T)("Note").ToString
                ' Offset of 46, so Amount 46 to 50 become 0 to 4.
                Itm4.Tag = Up_mTag(0, True, DS.Tables("ACC_T").Rows(T)("Amount").ToString - 46, DS.Tables("ACC_T").Rows(T + 1)("Note").ToString, DS.Tables("ACC_T").Rows(T)("NumDoc").ToString)
                T += 1 : MenuQ6.DropDownItems.Add(Itm4) : AddHandler Itm4.Click, AddressOf MenuQ6_Click
            Next

            ToolStripSeparator503.Visible = Users_CheckL(41)

            ' MenuQ8 follows EmpChk 91, the only Users_EmpChk code in this header's test. A user
            ' with only that code sees this menu holding just MenuQ8 and the separator after it.
            MenuQ8.DropDownItems.Clear() : MenuQ8.Visible = Users_EmpChk(91)
            ' Same query and offset as MenuQ3, so both lists carry the same document types; only
            ' the click handler differs.
            Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And ([Amount] = 42 Or [Amount] = 43) And ([Num] = 101 + " & xLang & " Or [Num] = 104) Order By [NumK], [Num]", "ACC_T", DS)
            For T As Integer = 0 To DS.Tables("ACC_T").Rows.Count - 1
                Dim Itm8 As New System.Windows.Forms.ToolStripMenuItem(CStr(T))
                Itm8.Text = DS.Tables("ACC_T").Rows(T)("Note").ToString
                Itm8.Tag = Up_mTag(0, True, DS.Tables("ACC_T").Rows(T)("Amount").ToString - 38, DS.Tables("ACC_T").Rows(T + 1)("Note").ToString, DS.Tables("ACC_T").Rows(T)("NumDoc").ToString)
                T += 1 : MenuQ8.DropDownItems.Add(Itm8) : AddHandler Itm8.Click, AddressOf MenuQ8_Click
            Next

            ToolStripSeparator504.Visible = Users_EmpChk(91)

            ' Checks code 21 again, so MenuQ7 and its separator appear exactly when MenuQ1 does.
            MenuQ7.Visible = Users_CheckL(21)
            ToolStripSeparator505.Visible = Users_CheckL(21)
            ' MenuQ4 follows code 151 and, being last, has no separator.
            MenuQ4.Visible = Users_CheckL(151)
            ' DataSet.Clear removes the rows of every table in DS once the lists are built.
            DS.Clear()
        Else
            HMenu5.Visible = False
        End If

        If Users_CheckL(51) Or Users_CheckL(61) Or Users_CheckL(71) Or Users_CheckL(81) Or Users_CheckL(91) Or Users_CheckL(101) Or Users_CheckL(111) Or Users_CheckL(121) Or Users_EmpChk(81) Or Users_EmpChk(18) Then
            HMenu6.Visible = True

            ' Shown when any of the three codes allows it, while each of the three submenus below
            ' still follows its own code.
            If Users_CheckL(51) Or Users_CheckL(61) Or Users_CheckL(71) Then
                MenuI10.Visible = True
                ToolStripSeparator601.Visible = True

                ' MenuI11 follows code 61 and reads Amount 1 and 3, while MenuI12 below follows
                ' code 51 with Amount 0 and 2, so the order of the codes does not match the order
                ' of the menus.
                MenuI11.DropDownItems.Clear() : MenuI11.Visible = Users_CheckL(61)
                Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And ([Amount] = 1 Or [Amount] = 3) And ([Num] = 101 + " & xLang & " Or [Num] = 104) Order By [NumK], [Num]", "ACC_T", DS)
                For T As Integer = 0 To DS.Tables("ACC_T").Rows.Count - 1
                    Dim Itm7 As New System.Windows.Forms.ToolStripMenuItem(CStr(T))
                    ' Unlike the HMenu5 lists, Amount goes to Up_mTag straight from ToString with
                    ' no subtraction, so Amount 3 reaches it as the string "3" rather than as a
                    ' converted number.
                    Itm7.Text = DS.Tables("ACC_T").Rows(T)("Note").ToString
                    ' Amount is passed without an offset here and in every list of this menu
                    ' except MenuI80.
                    Itm7.Tag = Up_mTag(0, True, DS.Tables("ACC_T").Rows(T)("Amount").ToString, DS.Tables("ACC_T").Rows(T + 1)("Note").ToString, DS.Tables("ACC_T").Rows(T)("NumDoc").ToString)
                    T += 1 : MenuI11.DropDownItems.Add(Itm7) : AddHandler Itm7.Click, AddressOf MenuI11_Click
                Next

                MenuI12.DropDownItems.Clear() : MenuI12.Visible = Users_CheckL(51)
                Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And ([Amount] = 0 Or [Amount] = 2) And ([Num] = 101 + " & xLang & " Or [Num] = 104) Order By [NumK], [Num]", "ACC_T", DS)
                For T As Integer = 0 To DS.Tables("ACC_T").Rows.Count - 1
                    Dim Itm8 As New System.Windows.Forms.ToolStripMenuItem(CStr(T))
                    Itm8.Text = DS.Tables("ACC_T").Rows(T)("Note").ToString
                    Itm8.Tag = Up_mTag(0, True, DS.Tables("ACC_T").Rows(T)("Amount").ToString, DS.Tables("ACC_T").Rows(T + 1)("Note").ToString, DS.Tables("ACC_T").Rows(T)("NumDoc").ToString)
                    T += 1 : MenuI12.DropDownItems.Add(Itm8) : AddHandler Itm8.Click, AddressOf MenuI12_Click
                Next

                ' MenuI13 follows code 71 and takes the rows with Amount 4, 5 and 6.
                MenuI13.DropDownItems.Clear() : MenuI13.Visible = Users_CheckL(71)
                Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And ([Amount] = 4 Or [Amount] = 5 Or [Amount] = 6) And ([Num] = 101 + " & xLang & " Or [Num] = 104) Order By [NumK], [Num]", "ACC_T", DS)
                For T As Integer = 0 To DS.Tables("ACC_T").Rows.Count - 1
                    Dim Itm8 As New System.Windows.Forms.ToolStripMenuItem(CStr(T))
                    Itm8.Text = DS.Tables("ACC_T").Rows(T)("Note").ToString
                    Itm8.Tag = Up_mTag(0, True, DS.Tables("ACC_T").Rows(T)("Amount").ToString, DS.Tables("ACC_T").Rows(T + 1)("Note").ToString, DS.Tables("ACC_T").Rows(T)("NumDoc").ToString)
                    T += 1 : MenuI13.DropDownItems.Add(Itm8) : AddHandler Itm8.Click, AddressOf MenuI13_Click
                Next

                ' Runs only in this branch. When none of codes 51, 61 and 71 allows, no query is
                ' made here, so there is nothing to clear.
                DS.Clear()
            Else
                ' MenuI11, MenuI12 and MenuI13 are not touched here. They stay under the hidden
                ' MenuI10 with whatever state they had.
                MenuI10.Visible = False
                ToolStripSeparator601.Visible = False
            End If

            ' Either code shows MenuI20. It is cleared once, then the Amount 7 rows (code 101) and
            ' the Amount 8 rows (EmpChk 18) are appended into the same list, each only when its
            ' own code allows.
            If Users_CheckL(101) Or Users_EmpChk(18) Then
                ToolStripSeparator602.Visible = True
                MenuI20.Visible = True
                MenuI20.DropDownItems.Clear()

                ' The Amount 7 items are added first, so when both codes allow, they sit above the
                ' Amount 8 items in the one list.
                If Users_CheckL(101) Then
                    Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And [Amount] = 7 And ([Num] = 101 + " & xLang & " Or [Num] = 104) Order By [NumK], [Num]", "ACC_T", DS)
                    For T As Integer = 0 To DS.Tables("ACC_T").Rows.Count - 1
                        Dim Itm9 As New System.Windows.Forms.ToolStripMenuItem(CStr(T))
                        Itm9.Text = DS.Tables("ACC_T").Rows(T)("Note").ToString
                        Itm9.Tag = Up_mTag(0, True, DS.Tables("ACC_T").Rows(T)("Amount").ToString, DS.Tables("ACC_T").Rows(T + 1)("Note").ToString, DS.Tables("ACC_T").Rows(T)("NumDoc").ToString)
                        T += 1 : MenuI20.DropDownItems.Add(Itm9) : AddHandler Itm9.Click, AddressOf MenuI20_Click
                    Next
                    DS.Clear()
                End If

                ' Checked apart from code 101, so a user with only EmpChk 18 gets a MenuI20
                ' holding just the Amount 8 items.
                If Users_EmpChk(18) Then
                    Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And [Amount] = 8 And ([Num] = 101 + " & xLang & " Or [Num] = 104) Order By [NumK], [Num]", "ACC_T", DS)
                    For T As Integer = 0 To DS.Tables("ACC_T").Rows.Count - 1
                        Dim Itm9 As New System.Windows.Forms.ToolStripMenuItem(CStr(T))
                        Itm9.Text = DS.Tables("ACC_T").Rows(T)("Note").ToString
                        Itm9.Tag = Up_mTag(0, True, DS.Tables("ACC_T").Rows(T)("Amount").ToString, DS.Tables("ACC_T").Rows(T + 1)("Note").ToString, DS.Tables("ACC_T").Rows(T)("NumDoc").ToString)
                        T += 1 : MenuI20.DropDownItems.Add(Itm9) : AddHandler Itm9.Click, AddressOf MenuI20_Click
                    Next
                    DS.Clear()
                End If
            Else
                MenuI20.Visible = False
                ToolStripSeparator602.Visible = False
            End If

            ' Code 81 here goes to Users_CheckL, while MenuI80 further down uses 81 through
            ' Users_EmpChk. The Amount range 16 to 19 includes both ends.
            If Users_CheckL(81) Then
                ToolStripSeparator603.Visible = True
                MenuI30.Visible = True

                MenuI30.DropDownItems.Clear()
                Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And [Amount] >= 16 And [Amount] <= 19 And ([Num] = 101 + " & xLang & " Or [Num] = 104) Order By [NumK], [Num]", "ACC_T", DS)
                For T As Integer = 0 To DS.Tables("ACC_T").Rows.Count - 1
                    Dim Itm91 As New System.Windows.Forms.ToolStripMenuItem(CStr(T))
                    Itm91.Text = DS.Tables("ACC_T").Rows(T)("Note").ToString
                    Itm91.Tag = Up_mTag(0, True, DS.Tables("ACC_T").Rows(T)("Amount").ToString, DS.Tables("ACC_T").Rows(T + 1)("Note").ToString, DS.Tables("ACC_T").Rows(T)("NumDoc").ToString)
                    T += 1 : MenuI30.DropDownItems.Add(Itm91) : AddHandler Itm91.Click, AddressOf MenuI30_Click
                Next
                DS.Clear()
            Else
                MenuI30.Visible = False
                ToolStripSeparator603.Visible = False
            End If

            ' CheckL 91 drives MenuI40 and is apart from EmpChk 91, which drives MenuQ8. This
            ' query takes Amount 20 through 22, both ends included.
            If Users_CheckL(91) Then
                ToolStripSeparator604.Visible = True
                MenuI40.Visible = True

                MenuI40.DropDownItems.Clear()
                Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And [Amount] >= 20 And [Amount] <= 22 And ([Num] = 101 + " & xLang & " Or [Num] = 104) Order By [NumK], [Num]", "ACC_T", DS)
                For T As Integer = 0 To DS.Tables("ACC_T").Rows.Count - 1
                    Dim Itm82 As New System.Windows.Forms.ToolStripMenuItem(CStr(T))
                    Itm82.Text = DS.Tables("ACC_T").Rows(T)("Note").ToString
                    Itm82.Tag = Up_mTag(0, True, DS.Tables("ACC_T").Rows(T)("Amount").ToString, DS.Tables("ACC_T").Rows(T + 1)("Note").ToString, DS.Tables("ACC_T").Rows(T)("NumDoc").ToString)
                    T += 1 : MenuI40.DropDownItems.Add(Itm82) : AddHandler Itm82.Click, AddressOf MenuI40_Click
                Next

                DS.Clear()
            Else
                MenuI40.Visible = False
                ToolStripSeparator604.Visible = False
            End If

            ' MenuI50 and its two submenus follow code 111 alone. MenuI51 takes Amount 11 to 13,
            ' and MenuI52 takes 14 and 15.
            If Users_CheckL(111) Then
                MenuI50.Visible = True
                ToolStripSeparator605.Visible = True
                ' Already inside the code 111 test, so this is always True here. MenuI51 and
                ' MenuI52 both route to MenuI50_Click, which can tell them apart only through Tag.
                MenuI51.DropDownItems.Clear() : MenuI51.Visible = Users_CheckL(111)
                Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And ([Amount] = 11 Or [Amount] = 12 Or [Amount] = 13) And ([Num] = 101 + " & xLang & " Or [Num] = 104) Order By [NumK], [Num]", "ACC_T", DS)
                For T As Integer = 0 To DS.Tables("ACC_T").Rows.Count - 1
                    Dim Itm92 As New System.Windows.Forms.ToolStripMenuItem(CStr(T))
                    Itm92.Text = DS.Tables("ACC_T").Rows(T)("Note").ToString
                    Itm92.Tag = Up_mTag(0, True, DS.Tables("ACC_T").Rows(T)("Amount").ToString, DS.Tables("ACC_T").Rows(T + 1)("Note").ToString, DS.Tables("ACC_T").Rows(T)("NumDoc").ToString)
                    T += 1 : MenuI51.DropDownItems.Add(Itm92) : AddHandler Itm92.Click, AddressOf MenuI50_Click
                Next

                MenuI52.DropDownItems.Clear() : MenuI52.Visible = Users_CheckL(111)
                Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And ([Amount] = 14 Or [Amount] = 15) And ([Num] = 101 + " & xLang & " Or [Num] = 104) Order By [NumK], [Num]", "ACC_T", DS)
                For T As Integer = 0 To DS.Tables("ACC_T").Rows.Count - 1
                    Dim Itm93 As New System.Windows.Forms.ToolStripMenuItem(CStr(T))
                    Itm93.Text = DS.Tables("ACC_T").Rows(T)("Note").ToString
                    Itm93.Tag = Up_mTag(0, True, DS.Tables("ACC_T").Rows(T)("Amount").ToString, DS.Tables("ACC_T").Rows(T + 1)("Note").ToString, DS.Tables("ACC_T").Rows(T)("NumDoc").ToString)
                    T += 1 : MenuI52.DropDownItems.Add(Itm93) : AddHandler Itm93.Click, AddressOf MenuI50_Click
                Next

                ' A single DS.Clear after both lists, as in the other branches of this menu.
                DS.Clear()
            Else
                MenuI50.Visible = False
                ToolStripSeparator605.Visible = False
            End If

            ' One code shows both MenuI60 and MenuI70.
            If Users_CheckL(121) Then
                ToolStripSeparator606.Visible = True
                MenuI60.Visible = True
                MenuI70.Visible = True

                ' MenuI61 and MenuI62 share MenuI61_Click, MenuI63 and MenuI64 share
                ' MenuI63_Click, and MenuI71 and MenuI72 share MenuI70_Click. Tag is what tells
                ' these lists apart.
                MenuI61.DropDownItems.Clear() : MenuI61.Visible = Users_CheckL(121)
                ' Amount values alternate between the lists: MenuI61 takes the even 24 and 26, and
                ' MenuI62 takes the odd 23 and 25, so these filters alone decide the grouping.
                Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And ([Amount] = 24 Or [Amount] = 26) And ([Num] = 101 + " & xLang & " Or [Num] = 104) Order By [NumK], [Num]", "ACC_T", DS)
                For T As Integer = 0 To DS.Tables("ACC_T").Rows.Count - 1
                    Dim Itm94 As New System.Windows.Forms.ToolStripMenuItem(CStr(T))
                    Itm94.Text = DS.Tables("ACC_T").Rows(T)("Note").ToString
                    Itm94.Tag = Up_mTag(0, True, DS.Tables("ACC_T").Rows(T)("Amount").ToString, DS.Tables("ACC_T").Rows(T + 1)("Note").ToString, DS.Tables("ACC_T").Rows(T)("NumDoc").ToString)
                    T += 1 : MenuI61.DropDownItems.Add(Itm94) : AddHandler Itm94.Click, AddressOf MenuI61_Click
                Next

                MenuI62.DropDownItems.Clear() : MenuI62.Visible = Users_CheckL(121)
                Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And ([Amount] = 23 Or [Amount] = 25) And ([Num] = 101 + " & xLang & " Or [Num] = 104) Order By [NumK], [Num]", "ACC_T", DS)
                For T As Integer = 0 To DS.Tables("ACC_T").Rows.Count - 1
                    Dim Itm95 As New System.Windows.Forms.ToolStripMenuItem(CStr(T))
                    Itm95.Text = DS.Tables("ACC_T").Rows(T)("Note").ToString
                    Itm95.Tag = Up_mTag(0, True, DS.Tables("ACC_T").Rows(T)("Amount").ToString, DS.Tables("ACC_T").Rows(T + 1)("Note").ToString, DS.Tables("ACC_T").Rows(T)("NumDoc").ToString)
                    T += 1 : MenuI62.DropDownItems.Add(Itm95) : AddHandler Itm95.Click, AddressOf MenuI61_Click
                Next

                MenuI63.DropDownItems.Clear() : MenuI63.Visible = Users_CheckL(121)
                Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And ([Amount] = 27 Or [Amount] = 28 Or [Amount] = 29) And ([Num] = 101 + " & xLang & " Or [Num] = 104) Order By [NumK], [Num]", "ACC_T", DS)
                For T As Integer = 0 To DS.Tables("ACC_T").Rows.Count - 1
                    Dim Itm96 As New System.Windows.Forms.ToolStripMenuItem(CStr(T))
                    Itm96.Text = DS.Tables("ACC_T").Rows(T)("Note").ToString
                    Itm96.Tag = Up_mTag(0, True, DS.Tables("ACC_T").Rows(T)("Amount").ToString, DS.Tables("ACC_T").Rows(T + 1)("Note").ToString, DS.Tables("ACC_T").Rows(T)("NumDoc").ToString)
                    T += 1 : MenuI63.DropDownItems.Add(Itm96) : AddHandler Itm96.Click, AddressOf MenuI63_Click
                Next

                MenuI64.DropDownItems.Clear() : MenuI64.Visible = Users_CheckL(121)
                Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And ([Amount] = 30 Or [Amount] = 31) And ([Num] = 101 + " & xLang & " Or [Num] = 104) Order By [NumK], [Num]", "ACC_T", DS)
                For T As Integer = 0 To DS.Tables("ACC_T").Rows.Count - 1
                    Dim Itm97 As New System.Windows.Forms.ToolStripMenuItem(CStr(T))
                    Itm97.Text = DS.Tables("ACC_T").Rows(T)("Note").ToString
                    Itm97.Tag = Up_mTag(0, True, DS.Tables("ACC_T").Rows(T)("Amount").ToString, DS.Tables("ACC_T").Rows(T + 1)("Note").ToString, DS.Tables("ACC_T").Rows(T)("NumDoc").ToString)
                    T += 1 : MenuI64.DropDownItems.Add(Itm97) : AddHandler Itm97.Click, AddressOf MenuI63_Click
                Next

                ' MenuI71 takes 35 and 37 while MenuI72 takes 33, 34 and 36, again splitting
                ' neighbouring Amount values between two lists that share one handler.
                MenuI71.DropDownItems.Clear() : MenuI71.Visible = Users_CheckL(121)
                Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And ([Amount] = 35 Or [Amount] = 37) And ([Num] = 101 + " & xLang & " Or [Num] = 104) Order By [NumK], [Num]", "ACC_T", DS)
                For T As Integer = 0 To DS.Tables("ACC_T").Rows.Count - 1
                    Dim Itm98 As New System.Windows.Forms.ToolStripMenuItem(CStr(T))
                    Itm98.Text = DS.Tables("ACC_T").Rows(T)("Note").ToString
                    Itm98.Tag = Up_mTag(0, True, DS.Tables("ACC_T").Rows(T)("Amount").ToString, DS.Tables("ACC_T").Rows(T + 1)("Note").ToString, DS.Tables("ACC_T").Rows(T)("NumDoc").ToString)
                    T += 1 : MenuI71.DropDownItems.Add(Itm98) : AddHandler Itm98.Click, AddressOf MenuI70_Click
                Next

                MenuI72.DropDownItems.Clear() : MenuI72.Visible = Users_CheckL(121)
                Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And ([Amount] = 33 Or [Amount] = 34 Or [Amount] = 36) And ([Num] = 101 + " & xLang & " Or [Num] = 104) Order By [NumK], [Num]", "ACC_T", DS)
                For T As Integer = 0 To DS.Tables("ACC_T").Rows.Count - 1
                    Dim Itm99 As New System.Windows.Forms.ToolStripMenuItem(CStr(T))
                    Itm99.Text = DS.Tables("ACC_T").Rows(T)("Note").ToString
                    Itm99.Tag = Up_mTag(0, True, DS.Tables("ACC_T").Rows(T)("Amount").ToString, DS.Tables("ACC_T").Rows(T + 1)("Note").ToString, DS.Tables("ACC_T").Rows(T)("NumDoc").ToString)
                    T += 1 : MenuI72.DropDownItems.Add(Itm99) : AddHandler Itm99.Click, AddressOf MenuI70_Click
                Next

                DS.Clear()
            Else
                ToolStripSeparator606.Visible = False
                MenuI60.Visible = False
                MenuI70.Visible = False
            End If

            ' Uses Users_EmpChk(81), not the CheckL 81 of MenuI30. MenuI80 has no separator of its
            ' own, and in this menu it is the only list whose Amount is shifted before reaching
            ' Up_mTag.
            If Users_EmpChk(81) Then
                MenuI80.Visible = True

                MenuI80.DropDownItems.Clear()
                Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And [Amount] >= 51 And [Amount] <= 52 And ([Num] = 101 + " & xLang & " Or [Num] = 104) Order By [NumK], [Num]", "ACC_T", DS)
                For T As Integer = 0 To DS.Tables("ACC_T").Rows.Count - 1
                    Dim Itm10 As New System.Windows.Forms.ToolStripMenuItem(CStr(T))
                    Itm10.Text = DS.Tables("ACC_T").Rows(T)("Note").ToString
                    ' Offset of 51, so Amount 51 and 52 become 0 and 1.
                    Itm10.Tag = Up_mTag(0, True, DS.Tables("ACC_T").Rows(T)("Amount").ToString - 51, DS.Tables("ACC_T").Rows(T + 1)("Note").ToString, DS.Tables("ACC_T").Rows(T)("NumDoc").ToString)
                    T += 1 : MenuI80.DropDownItems.Add(Itm10) : AddHandler Itm10.Click, AddressOf MenuI80_Click
                Next

                DS.Clear()
            Else
                MenuI80.Visible = False
            End If
        Else
            HMenu6.Visible = False
        End If

        ' Every code in this header goes through Users_EmpChk, and each item again follows its own
        ' code.
        If Users_EmpChk(1) Or Users_EmpChk(11) Or Users_EmpChk(21) Or Users_EmpChk(31) Or Users_EmpChk(36) Or Users_EmpChk(41) Or Users_EmpChk(46) Then
            HMenu7.Visible = True
            MenuE1.Visible = Users_EmpChk(1)
            ToolStripSeparator701.Visible = Users_EmpChk(1)
            MenuE2.Visible = Users_EmpChk(11)
            ToolStripSeparator702.Visible = Users_EmpChk(11)
            MenuE3.Visible = Users_EmpChk(21)
            ToolStripSeparator703.Visible = Users_EmpChk(21)
            MenuE4.Visible = Users_EmpChk(31)
            MenuE5.Visible = Users_EmpChk(36)
            ' Shared by MenuE4 and MenuE5, so it shows when either code 31 or code 36 allows.
            ToolStripSeparator704.Visible = Users_EmpChk(31) Or Users_EmpChk(36)
            MenuE6.Visible = Users_EmpChk(41)
            ToolStripSeparator705.Visible = Users_EmpChk(41)
            MenuE7.Visible = Users_EmpChk(46)
        Else
            HMenu7.Visible = False
        End If

        ' Only ever sets True, so without code 0 MenuZ50 keeps its earlier visibility.
        If Users_CheckL(0) Then MenuZ50.Visible = Users_CheckL(0)

        ' MenuZ30, MenuZ40 and separators 801 and 802 are shown to every user.
        MenuZ30.Visible = True

        ToolStripSeparator801.Visible = True
        ToolStripSeparator802.Visible = True
        MenuZ40.Visible = True
        ' MenuZ60 and MenuZ70 follow code 168 and, unlike the code 0 items below, are set on every
        ' call, so they can also be hidden.
        MenuZ60.Visible = Users_CheckL(168)
        MenuZ70.Visible = Users_CheckL(168)
        ' Without code 0 none of these items or separators is changed here, so they keep their
        ' earlier state.
        If Users_CheckL(0) Then
            ToolStripSeparator803.Visible = True
            ' Inside the code 0 test, so MenuZ80, MenuZ90 and MenuZ20 are always set True here.
            MenuZ80.Visible = Users_CheckL(0) : MenuZ90.Visible = Users_CheckL(0)
            ToolStripSeparator804.Visible = True
            MenuZ20.Visible = Users_CheckL(0)
            ' Needs both code 0 and HistoryVer.
            MenuZ22.Visible = Users_CheckL(0) And HistoryVer
        End If
        ' Needs both EmpChk 17 and SycVer.
        MenuZ21.Visible = Users_EmpChk(17) And SycVer

        ' Only types 0, 1 and 2 are handled; any other value leaves SP1 and SP7 as they were.
        If DatabaseType = 0 Then
            ' SP7 gets NameData in every handled case, and SP1 joins a label for the database type
            ' with DataName. For example, type 1 with DataName "Acc" gives "Database Access -
            ' Acc".
            SP1.Text = "MS SQL Server - " & DataName
            SP7.Text = NameData
        ElseIf DatabaseType = 1 Then
            SP1.Text = "Database Access - " & DataName
            SP7.Text = NameData
        ElseIf DatabaseType = 2 Then
            SP1.Text = "SQL Server Express - " & DataName
            SP7.Text = NameData
        End If

        ' Runs only after every menu has been set, and never when DataName is empty, since the
        ' method returns at the start.
        Read_Tools()
        ' The title reads Llisting(0), then the user name between "< " and " >", then " - " and
        ' NameData.
        Text = Llisting(0) & " < " & Users_UserName & " > - " & NameData
    End Sub
End Class
