' Holds two FrmMain helpers: one that opens a panel when a data name is set, and one that applies
' the current language to the form. View_By_Lang can first reload the language through Read_XLang,
' then set the text direction from xLang. It then re-places the analog clock and gives every menu
' item its caption from a numbered Llisting entry. Callers that change the language must pass True
' so xLang and Llisting are refreshed before they are read.
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Does nothing when DataName is empty. Otherwise it calls UnMajeda first and only then sets
    ''' Panel_Open to True.
    ''' </summary>
    Private Sub Open_AC()
        If DataName <> "" Then
            UnMajeda()
            Panel_Open = True
        End If
    End Sub

    Private Sub View_By_Lang(ByVal Ok As Boolean)
        ' Any failure in the rest of this routine is skipped silently and the next statement still
        ' runs. If one lookup or caption fails, that item keeps its old text and the others are
        ' still updated.
        On Error Resume Next
        ' With Ok set to False, the language values already loaded are reused and only the layout
        ' and captions are applied again.
        If Ok Then Call Read_XLang()
        ' Only the value 0 gives a right-to-left layout. Every other value, including any unknown
        ' one, gives left-to-right.
        If xLang = 0 Then
            Me.RightToLeft = Windows.Forms.RightToLeft.Yes
            Me.RightToLeftLayout = True
        Else
            Me.RightToLeft = Windows.Forms.RightToLeft.No
            Me.RightToLeftLayout = False
        End If
        ' Runs after RightToLeft and RightToLeftLayout are set, so the clock is placed with the
        ' new direction.
        AnalogClock1_Place()
        ' Captions are fixed by index. Reordering the Llisting entries means changing these lines
        ' too.
        HMenu1.Text = Llisting(1)
        HMenu2.Text = Llisting(2)
        HMenu3.Text = Llisting(3)
        HMenu4.Text = Llisting(4)
        HMenu5.Text = Llisting(5)
        HMenu6.Text = Llisting(6)
        HMenu7.Text = Llisting(7)
        HMenu8.Text = Llisting(8)
        xLangMenu.Text = Llisting(9)
        ' Indexes 10, 20 and 30 are never read, so each menu group starts on a new decade.
        MenuF1.Text = Llisting(11)
        MenuF2.Text = Llisting(12)
        MenuF3.Text = Llisting(13)
        MenuF4.Text = Llisting(14)
        MenuF5.Text = Llisting(15)
        MenuF6.Text = Llisting(16)
        MenuF7.Text = Llisting(17)
        MenuF8.Text = Llisting(18)
        MenuExit.Text = Llisting(19)

        ' The indexes here do not follow the control names: MenuC4 takes 23 and MenuC3 takes 24,
        ' and MenuC5 comes last with 27.
        MenuC1.Text = Llisting(21)
        MenuC2.Text = Llisting(22)
        MenuC4.Text = Llisting(23)
        MenuC3.Text = Llisting(24)
        MenuC6.Text = Llisting(25)
        MenuC7.Text = Llisting(26)
        MenuC5.Text = Llisting(27)

        MenuA01.Text = Llisting(31)
        MenuA02.Text = Llisting(32)
        MenuA03.Text = Llisting(33)
        MenuA04.Text = Llisting(34)

        MenuA10.Text = Llisting(35)
        MenuA11.Text = Llisting(36)
        MenuA12.Text = Llisting(37)
        MenuA13.Text = Llisting(38)

        MenuA20.Text = Llisting(39)
        MenuA21.Text = Llisting(40)
        MenuA22.Text = Llisting(41)
        MenuA23.Text = Llisting(42)

        MenuA30.Text = Llisting(43)

        MenuA40.Text = Llisting(44)
        MenuA41.Text = Llisting(45)
        MenuA42.Text = Llisting(46)
        MenuA43.Text = Llisting(47)
        MenuA44.Text = Llisting(48)
        MenuA45.Text = Llisting(49)

        MenuB1.Text = Llisting(50)
        MenuB2.Text = Llisting(51)
        MenuB3.Text = Llisting(52)
        MenuB4.Text = Llisting(53)
        MenuB41.Text = Llisting(54)
        MenuB42.Text = Llisting(55)
        MenuB43.Text = Llisting(56)
        MenuB44.Text = Llisting(57)
        MenuB45.Text = Llisting(58)
        MenuB46.Text = Llisting(59)
        MenuB47.Text = Llisting(60)
        MenuB48.Text = Llisting(61)
        MenuB49.Text = Llisting(62)
        MenuB4A.Text = Llisting(63)
        MenuB4B.Text = Llisting(64)
        MenuB5.Text = Llisting(65)
        MenuB51.Text = Llisting(66)
        MenuB52.Text = Llisting(67)
        MenuB53.Text = Llisting(68)
        MenuB54.Text = Llisting(69)
        MenuB6.Text = Llisting(70)
        MenuB61.Text = Llisting(71)
        MenuB63.Text = Llisting(72)
        MenuB64.Text = Llisting(73)
        MenuB65.Text = Llisting(74)
        MenuB66.Text = Llisting(75)
        ' MenuB67 uses 137, the highest index read here, not the next number in the B group.
        MenuB67.Text = Llisting(137)

        MenuB7.Text = Llisting(76)
        MenuB71.Text = Llisting(77)
        MenuB72.Text = Llisting(78)
        MenuB73.Text = Llisting(79)
        MenuB8.Text = Llisting(80)

        MenuQ1.Text = Llisting(81)
        MenuQ2.Text = Llisting(82)
        MenuQ3.Text = Llisting(83)
        MenuQ4.Text = Llisting(84)
        MenuQ5.Text = Llisting(85)
        MenuQ6.Text = Llisting(86)
        MenuQ7.Text = Llisting(87)

        MenuQ8.Text = Llisting(88)

        MenuI10.Text = Llisting(89)
        MenuI11.Text = Llisting(90)
        MenuI12.Text = Llisting(91)
        MenuI13.Text = Llisting(92)

        MenuI20.Text = Llisting(93)
        MenuI30.Text = Llisting(94)
        MenuI40.Text = Llisting(95)
        MenuI50.Text = Llisting(96)
        MenuI51.Text = Llisting(97)
        MenuI52.Text = Llisting(98)

        MenuI60.Text = Llisting(99)
        MenuI61.Text = Llisting(100)
        MenuI62.Text = Llisting(101)
        MenuI63.Text = Llisting(102)
        MenuI64.Text = Llisting(103)

        MenuI70.Text = Llisting(104)
        MenuI71.Text = Llisting(105)
        MenuI72.Text = Llisting(106)

        MenuI80.Text = Llisting(107)
        MenuE1.Text = Llisting(108)
        MenuE2.Text = Llisting(109)
        MenuE3.Text = Llisting(110)
        MenuE4.Text = Llisting(111)
        MenuE5.Text = Llisting(112)
        MenuE6.Text = Llisting(113)
        MenuE7.Text = Llisting(114)
        MenuZ10.Text = Llisting(115)
        MenuZ20.Text = Llisting(116)
        MenuZ30.Text = Llisting(117)
        MenuZ40.Text = Llisting(118)
        MenuZ50.Text = Llisting(119)
        MenuZ501.Text = Llisting(120)
        MenuZ502.Text = Llisting(121)
        MenuZ503.Text = Llisting(122)
        MenuZ504.Text = Llisting(123)
        MenuZ505.Text = Llisting(124)
        MenuZ506.Text = Llisting(125)
        MenuZ507.Text = Llisting(126)
        MenuZ508.Text = Llisting(127)
        MenuZ509.Text = Llisting(128)
        MenuZ510.Text = Llisting(129)

        MenuZ60.Text = Llisting(130)
        MenuZ70.Text = Llisting(131)
        MenuZ80.Text = Llisting(132)
        MenuZ90.Text = Llisting(133)

        ' MenuZ21 and MenuZ22 take 135 and 136, after MenuAbout's 134, rather than numbers next to
        ' the other Z items.
        MenuZ21.Text = Llisting(135)
        MenuZ22.Text = Llisting(136)
        MenuAbout.Text = Llisting(134)

    End Sub

End Class
