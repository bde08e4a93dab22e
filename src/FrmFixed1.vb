' Lets the user choose which menu commands appear as tools and in what order, then writes that
' choice to the Tools table. Read_Menu fills Tree1 with every command that can be picked and loads
' the saved tools into four parallel list boxes: List1 holds the shown text, List2 the node name,
' List3 an image index into FrmMain.ImageList1 and List4 the tag object. The buttons and the
' tree's double-click add, remove, move and insert blank entries, and each applies the same change
' at the same index in all four lists so their rows stay aligned. OK_Click replaces the stored
' rows with the list contents after looking up an extra text for each entry, while Cancel_Click
' closes without writing.
Imports SDKNETFrameWorkLib
Public Class FrmFixed1

    ''' <summary>
    ''' Scratch DataSet reused by OK_Click for each ACC_T lookup; it is cleared after every lookup
    ''' so rows from one entry do not remain for the next.
    ''' </summary>
    Private DS As New DataSet

    ''' <summary>
    ''' Sets the form caption and the two button captions from the text arrays; Me_Load runs
    ''' Read_TAdditional(6) just before this reads TAdditional06.
    ''' </summary>
    Private Sub C_Labels()
        Me.Text = TAdditional06(11)
        Me.CmdOk.Text = LCommand(37)
        Me.CmdCancel.Text = LCommand(9)
    End Sub

    ''' <summary>
    ''' Rebuilds both sides of the editor: the tree of every command that can become a tool, and the
    ''' four parallel lists holding the saved tools. Each node's Name is what Button2_Click stores
    ''' in List2 and OK_Click saves as Tool_Name, so renaming a node changes what later saves write.
    ''' Up_mTag gets False as its second argument for group nodes and True for leaf commands.
    ''' </summary>
    Private Sub Read_Menu()
        ' Holds a tag read from a FrmMain menu item while its CodeInv is shifted, before it is
        ' stored on a node.
        Dim mTag As MyTag
        Dim Node1 As New TreeNode
        Dim Node2 As New TreeNode
        Dim Node3 As New TreeNode
        Dim Node4 As New TreeNode
        Dim M_Item As Integer

        ' Suspends redrawing while the many nodes are added; EndUpdate after the last group ends
        ' it.
        Tree1.BeginUpdate()

        ' Clearing first keeps the tree from holding nodes of an earlier fill.
        Tree1.Nodes.Clear()
        '---------------------------------------------------
        Node1 = New TreeNode(Llisting(1))
        ' Each group follows one pattern: a top-level node whose text comes from a single-digit
        ' Llisting index, then children whose Llisting index is also passed to Up_mTag, so a
        ' node's text and tag come from the same index.
        Node1.Name = "HMenu1"
        Node1.Tag = Up_mTag(1, False, 0, "", "")
        Tree1.Nodes.Add(Node1)

        Node2 = New TreeNode(Llisting(11))
        Node2.Name = "MenuF1"
        Node2.Tag = Up_mTag(11, True, 0, "", "")
        Node1.Nodes.Add(Node2)

        Node2 = New TreeNode(Llisting(12))
        Node2.Name = "MenuF2"
        Node2.Tag = Up_mTag(12, True, 0, "", "")
        Node1.Nodes.Add(Node2)

        Node2 = New TreeNode(Llisting(13))
        Node2.Name = "MenuF3"
        Node2.Tag = Up_mTag(13, True, 0, "", "")
        Node1.Nodes.Add(Node2)

        Node2 = New TreeNode(Llisting(14))
        Node2.Name = "MenuF4"
        Node2.Tag = Up_mTag(14, True, 0, "", "")
        Node1.Nodes.Add(Node2)

        Node2 = New TreeNode(Llisting(15))
        Node2.Name = "MenuF5"
        Node2.Tag = Up_mTag(15, True, 0, "", "")
        Node1.Nodes.Add(Node2)

        Node2 = New TreeNode(Llisting(16))
        Node2.Name = "MenuF6"
        Node2.Tag = Up_mTag(16, True, 0, "", "")
        Node1.Nodes.Add(Node2)

        ' Index 18 (MenuF8) is added before 17 (MenuF7); display order is the order of the Add
        ' calls, not of the indices.
        Node2 = New TreeNode(Llisting(18))
        Node2.Name = "MenuF8"
        Node2.Tag = Up_mTag(18, True, 0, "", "")
        Node1.Nodes.Add(Node2)

        Node2 = New TreeNode(Llisting(17))
        Node2.Name = "MenuF7"
        Node2.Tag = Up_mTag(17, True, 0, "", "")
        Node1.Nodes.Add(Node2)

        Node2 = New TreeNode(Llisting(19))
        Node2.Name = "MenuExit"
        Node2.Tag = Up_mTag(19, True, 0, "", "")
        Node1.Nodes.Add(Node2)
        '---------------------------------------------------
        Node1 = New TreeNode(Llisting(2))
        Node1.Name = "HMenu2"
        Node1.Tag = Up_mTag(2, False, 0, "", "")
        Tree1.Nodes.Add(Node1)

        Node2 = New TreeNode(Llisting(21))
        Node2.Name = "MenuC1"
        Node2.Tag = Up_mTag(21, True, 0, "", "")
        Node1.Nodes.Add(Node2)

        Node2 = New TreeNode(Llisting(22))
        Node2.Name = "MenuC2"
        Node2.Tag = Up_mTag(22, True, 0, "", "")
        Node1.Nodes.Add(Node2)

        ' MenuC4 gets index 23 and MenuC3 index 24; names and indices are paired one by one and do
        ' not follow each other.
        Node2 = New TreeNode(Llisting(23))
        Node2.Name = "MenuC4"
        Node2.Tag = Up_mTag(23, True, 0, "", "")
        Node1.Nodes.Add(Node2)

        Node2 = New TreeNode(Llisting(24))
        Node2.Name = "MenuC3"
        Node2.Tag = Up_mTag(24, True, 0, "", "")
        Node1.Nodes.Add(Node2)

        Node2 = New TreeNode(Llisting(25))
        Node2.Name = "MenuC6"
        Node2.Tag = Up_mTag(25, True, 0, "", "")
        Node1.Nodes.Add(Node2)

        Node2 = New TreeNode(Llisting(26))
        Node2.Name = "MenuC7"
        Node2.Tag = Up_mTag(26, True, 0, "", "")
        Node1.Nodes.Add(Node2)

        Node2 = New TreeNode(Llisting(27))
        Node2.Name = "MenuC5"
        Node2.Tag = Up_mTag(27, True, 0, "", "")
        Node1.Nodes.Add(Node2)
        '---------------------------------------------------
        Node1 = New TreeNode(Llisting(3))
        Node1.Name = "HMenu3"
        Node1.Tag = Up_mTag(3, False, 0, "", "")
        Tree1.Nodes.Add(Node1)

        Node2 = New TreeNode(Llisting(31))
        Node2.Name = "MenuA01"
        Node2.Tag = Up_mTag(31, True, 0, "", "")
        Node1.Nodes.Add(Node2)

        Node2 = New TreeNode(Llisting(32))
        Node2.Name = "MenuA02"
        Node2.Tag = Up_mTag(32, True, 0, "", "")
        Node1.Nodes.Add(Node2)

        Node2 = New TreeNode(Llisting(33))
        Node2.Name = "MenuA03"
        Node2.Tag = Up_mTag(33, True, 0, "", "")
        Node1.Nodes.Add(Node2)

        Node2 = New TreeNode(Llisting(34))
        Node2.Name = "MenuA04"
        Node2.Tag = Up_mTag(34, True, 0, "", "")
        Node1.Nodes.Add(Node2)

        ' MenuA10 is a group inside a group: it passes False, and its children are added through
        ' Node3, giving a third level.
        Node2 = New TreeNode(Llisting(35))
        Node2.Name = "MenuA10"
        Node2.Tag = Up_mTag(35, False, 0, "", "")
        Node1.Nodes.Add(Node2)

        Node3 = New TreeNode(Llisting(36))
        Node3.Name = "MenuA11"
        Node3.Tag = Up_mTag(36, True, 0, "", "")
        Node2.Nodes.Add(Node3)

        Node3 = New TreeNode(Llisting(37))
        Node3.Name = "MenuA12"
        Node3.Tag = Up_mTag(37, True, 0, "", "")
        Node2.Nodes.Add(Node3)

        Node3 = New TreeNode(Llisting(38))
        Node3.Name = "MenuA13"
        Node3.Tag = Up_mTag(38, True, 0, "", "")
        Node2.Nodes.Add(Node3)

        Node2 = New TreeNode(Llisting(39))
        Node2.Name = "MenuA20"
        Node2.Tag = Up_mTag(39, False, 0, "", "")
        Node1.Nodes.Add(Node2)

        Node3 = New TreeNode(Llisting(40))
        Node3.Name = "MenuA21"
        Node3.Tag = Up_mTag(40, True, 0, "", "")
        Node2.Nodes.Add(Node3)

        Node3 = New TreeNode(Llisting(41))
        Node3.Name = "MenuA22"
        Node3.Tag = Up_mTag(41, True, 0, "", "")
        Node2.Nodes.Add(Node3)

        Node3 = New TreeNode(Llisting(42))
        Node3.Name = "MenuA23"
        Node3.Tag = Up_mTag(42, True, 0, "", "")
        Node2.Nodes.Add(Node3)

        ' MenuA30 is a leaf placed between groups; it passes True, unlike the MenuA10, MenuA20 and
        ' MenuA40 group nodes around it.
        Node2 = New TreeNode(Llisting(43))
        Node2.Name = "MenuA30"
        Node2.Tag = Up_mTag(43, True, 0, "", "")
        Node1.Nodes.Add(Node2)

        Node2 = New TreeNode(Llisting(44))
        Node2.Name = "MenuA40"
        Node2.Tag = Up_mTag(44, False, 0, "", "")
        Node1.Nodes.Add(Node2)

        Node3 = New TreeNode(Llisting(45))
        Node3.Name = "MenuA41"
        Node3.Tag = Up_mTag(45, True, 0, "", "")
        Node2.Nodes.Add(Node3)

        Node3 = New TreeNode(Llisting(46))
        Node3.Name = "MenuA42"
        Node3.Tag = Up_mTag(46, True, 0, "", "")
        Node2.Nodes.Add(Node3)

        Node3 = New TreeNode(Llisting(47))
        Node3.Name = "MenuA43"
        Node3.Tag = Up_mTag(47, True, 0, "", "")
        Node2.Nodes.Add(Node3)

        Node3 = New TreeNode(Llisting(48))
        Node3.Name = "MenuA44"
        Node3.Tag = Up_mTag(48, True, 0, "", "")
        Node2.Nodes.Add(Node3)

        Node3 = New TreeNode(Llisting(49))
        Node3.Name = "MenuA45"
        Node3.Tag = Up_mTag(49, True, 0, "", "")
        Node2.Nodes.Add(Node3)
        '---------------------------------------------------
        Node1 = New TreeNode(Llisting(4))
        Node1.Name = "HMenu4"
        Node1.Tag = Up_mTag(4, False, 0, "", "")
        Tree1.Nodes.Add(Node1)

        Node2 = New TreeNode(Llisting(50))
        Node2.Name = "MenuB1"
        Node2.Tag = Up_mTag(50, True, 0, "", "")
        Node1.Nodes.Add(Node2)

        Node2 = New TreeNode(Llisting(51))
        Node2.Name = "MenuB2"
        Node2.Tag = Up_mTag(51, True, 0, "", "")
        Node1.Nodes.Add(Node2)

        Node2 = New TreeNode(Llisting(52))
        Node2.Name = "MenuB3"
        Node2.Tag = Up_mTag(52, True, 0, "", "")
        Node1.Nodes.Add(Node2)

        Node2 = New TreeNode(Llisting(53))
        Node2.Name = "MenuB4"
        Node2.Tag = Up_mTag(53, False, 0, "", "")
        Node1.Nodes.Add(Node2)

        Node3 = New TreeNode(Llisting(54))
        Node3.Name = "MenuB41"
        Node3.Tag = Up_mTag(54, True, 0, "", "")
        Node2.Nodes.Add(Node3)

        Node3 = New TreeNode(Llisting(55))
        Node3.Name = "MenuB42"
        Node3.Tag = Up_mTag(55, True, 0, "", "")
        Node2.Nodes.Add(Node3)

        Node3 = New TreeNode(Llisting(56))
        Node3.Name = "MenuB43"
        Node3.Tag = Up_mTag(56, True, 0, "", "")
        Node2.Nodes.Add(Node3)

        Node3 = New TreeNode(Llisting(57))
        Node3.Name = "MenuB44"
        Node3.Tag = Up_mTag(57, True, 0, "", "")
        Node2.Nodes.Add(Node3)

        Node3 = New TreeNode(Llisting(58))
        Node3.Name = "MenuB45"
        Node3.Tag = Up_mTag(58, True, 0, "", "")
        Node2.Nodes.Add(Node3)

        Node3 = New TreeNode(Llisting(59))
        Node3.Name = "MenuB46"
        Node3.Tag = Up_mTag(59, True, 0, "", "")
        Node2.Nodes.Add(Node3)

        Node3 = New TreeNode(Llisting(60))
        Node3.Name = "MenuB47"
        Node3.Tag = Up_mTag(60, True, 0, "", "")
        Node2.Nodes.Add(Node3)

        Node3 = New TreeNode(Llisting(61))
        Node3.Name = "MenuB48"
        Node3.Tag = Up_mTag(61, True, 0, "", "")
        Node2.Nodes.Add(Node3)

        Node3 = New TreeNode(Llisting(62))
        Node3.Name = "MenuB49"
        Node3.Tag = Up_mTag(62, True, 0, "", "")
        Node2.Nodes.Add(Node3)

        Node3 = New TreeNode(Llisting(63))
        Node3.Name = "MenuB4A"
        Node3.Tag = Up_mTag(63, True, 0, "", "")
        Node2.Nodes.Add(Node3)

        Node3 = New TreeNode(Llisting(64))
        Node3.Name = "MenuB4B"
        Node3.Tag = Up_mTag(64, True, 0, "", "")
        Node2.Nodes.Add(Node3)

        Node2 = New TreeNode(Llisting(65))
        Node2.Name = "MenuB5"
        Node2.Tag = Up_mTag(65, False, 0, "", "")
        Node1.Nodes.Add(Node2)

        Node3 = New TreeNode(Llisting(66))
        Node3.Name = "MenuB51"
        Node3.Tag = Up_mTag(66, True, 0, "", "")
        Node2.Nodes.Add(Node3)

        Node3 = New TreeNode(Llisting(67))
        Node3.Name = "MenuB52"
        Node3.Tag = Up_mTag(67, True, 0, "", "")
        Node2.Nodes.Add(Node3)

        Node3 = New TreeNode(Llisting(68))
        Node3.Name = "MenuB53"
        Node3.Tag = Up_mTag(68, True, 0, "", "")
        Node2.Nodes.Add(Node3)

        Node3 = New TreeNode(Llisting(69))
        Node3.Name = "MenuB54"
        Node3.Tag = Up_mTag(69, True, 0, "", "")
        Node2.Nodes.Add(Node3)

        Node2 = New TreeNode(Llisting(70))
        Node2.Name = "MenuB6"
        Node2.Tag = Up_mTag(70, False, 0, "", "")
        Node1.Nodes.Add(Node2)

        Node3 = New TreeNode(Llisting(71))
        Node3.Name = "MenuB61"
        Node3.Tag = Up_mTag(71, True, 0, "", "")
        Node2.Nodes.Add(Node3)

        Node3 = New TreeNode(Llisting(72))
        Node3.Name = "MenuB63"
        Node3.Tag = Up_mTag(72, True, 0, "", "")
        Node2.Nodes.Add(Node3)

        Node3 = New TreeNode(Llisting(73))
        Node3.Name = "MenuB64"
        Node3.Tag = Up_mTag(73, True, 0, "", "")
        Node2.Nodes.Add(Node3)

        Node3 = New TreeNode(Llisting(74))
        Node3.Name = "MenuB65"
        Node3.Tag = Up_mTag(74, True, 0, "", "")
        Node2.Nodes.Add(Node3)

        Node3 = New TreeNode(Llisting(75))
        Node3.Name = "MenuB66"
        Node3.Tag = Up_mTag(75, True, 0, "", "")
        Node2.Nodes.Add(Node3)

        ' Index 137 falls outside the 71 to 75 run of its siblings; the index alone picks the text
        ' and tag.
        Node3 = New TreeNode(Llisting(137))
        Node3.Name = "MenuB67"
        Node3.Tag = Up_mTag(137, True, 0, "", "")
        Node2.Nodes.Add(Node3)

        Node2 = New TreeNode(Llisting(76))
        Node2.Name = "MenuB7"
        Node2.Tag = Up_mTag(76, False, 0, "", "")
        Node1.Nodes.Add(Node2)

        Node3 = New TreeNode(Llisting(77))
        Node3.Name = "MenuB71"
        Node3.Tag = Up_mTag(77, True, 0, "", "")
        Node2.Nodes.Add(Node3)

        Node3 = New TreeNode(Llisting(78))
        Node3.Name = "MenuB72"
        Node3.Tag = Up_mTag(78, True, 0, "", "")
        Node2.Nodes.Add(Node3)

        Node3 = New TreeNode(Llisting(79))
        Node3.Name = "MenuB73"
        Node3.Tag = Up_mTag(79, True, 0, "", "")
        Node2.Nodes.Add(Node3)

        Node2 = New TreeNode(Llisting(80))
        Node2.Name = "MenuB8"
        Node2.Tag = Up_mTag(80, True, 0, "", "")
        Node1.Nodes.Add(Node2)
        '---------------------------------------------------
        Node1 = New TreeNode(Llisting(5))
        Node1.Name = "HMenu5"
        Node1.Tag = Up_mTag(5, False, 0, "", "")
        Tree1.Nodes.Add(Node1)

        Node2 = New TreeNode(Llisting(81))
        Node2.Name = "MenuQ1"
        Node2.Tag = Up_mTag(81, True, 0, "", "")
        Node1.Nodes.Add(Node2)

        Node2 = New TreeNode(Llisting(82))
        Node2.Name = "MenuQ2"
        Node2.Tag = Up_mTag(82, False, 0, "", "")
        Node1.Nodes.Add(Node2)


        ' These children are not fixed: each item currently in FrmMain.MenuQ2's drop-down becomes
        ' a node with that item's text and tag. An empty drop-down gives a loop of 0 To -1, which
        ' does not run, so the group stays childless.
        For M_Item = 0 To FrmMain.MenuQ2.DropDownItems.Count - 1
            Node3 = New TreeNode(FrmMain.MenuQ2.DropDownItems.Item(M_Item).Text)
            mTag = FrmMain.MenuQ2.DropDownItems.Item(M_Item).Tag
            ' CodeInv is raised by 38 before the node is stored; a CodeInv of 2 becomes 40. Every
            ' child shares the Name MenuQ2, so after a save only text and tag tell them apart.
            mTag.CodeInv = mTag.CodeInv + 38
            Node3.Name = "MenuQ2"
            Node3.Tag = mTag
            Node2.Nodes.Add(Node3)
        Next

        Node2 = New TreeNode(Llisting(83))
        Node2.Name = "MenuQ3"
        Node2.Tag = Up_mTag(83, False, 0, "", "")
        Node1.Nodes.Add(Node2)

        For M_Item = 0 To FrmMain.MenuQ3.DropDownItems.Count - 1
            Node3 = New TreeNode(FrmMain.MenuQ3.DropDownItems.Item(M_Item).Text)
            mTag = FrmMain.MenuQ3.DropDownItems.Item(M_Item).Tag
            mTag.CodeInv = mTag.CodeInv + 38
            Node3.Name = "MenuQ3"
            Node3.Tag = mTag
            Node2.Nodes.Add(Node3)
        Next

        Node2 = New TreeNode(Llisting(85))
        Node2.Name = "MenuQ5"
        Node2.Tag = Up_mTag(85, False, 0, "", "")
        Node1.Nodes.Add(Node2)

        For M_Item = 0 To FrmMain.MenuQ5.DropDownItems.Count - 1

            Node3 = New TreeNode(FrmMain.MenuQ5.DropDownItems.Item(M_Item).Text)
            mTag = FrmMain.MenuQ5.DropDownItems.Item(M_Item).Tag
            ' This group shifts CodeInv by 44 rather than 38; each dynamic group uses its own
            ' offset (38, 44, 46 or 51), and some use none.
            mTag.CodeInv = mTag.CodeInv + 44
            Node3.Name = "MenuQ5"
            Node3.Tag = mTag
            Node2.Nodes.Add(Node3)
        Next

        Node2 = New TreeNode(Llisting(86))
        Node2.Name = "MenuQ6"
        Node2.Tag = Up_mTag(86, False, 0, "", "")
        Node1.Nodes.Add(Node2)

        For M_Item = 0 To FrmMain.MenuQ6.DropDownItems.Count - 1
            Node3 = New TreeNode(FrmMain.MenuQ6.DropDownItems.Item(M_Item).Text)
            mTag = FrmMain.MenuQ6.DropDownItems.Item(M_Item).Tag
            mTag.CodeInv = mTag.CodeInv + 46
            Node3.Name = "MenuQ6"
            Node3.Tag = mTag
            Node2.Nodes.Add(Node3)
        Next

        Node2 = New TreeNode(Llisting(88))
        Node2.Name = "MenuQ8"
        Node2.Tag = Up_mTag(88, False, 0, "", "")
        Node1.Nodes.Add(Node2)

        For M_Item = 0 To FrmMain.MenuQ8.DropDownItems.Count - 1
            Node3 = New TreeNode(FrmMain.MenuQ8.DropDownItems.Item(M_Item).Text)
            mTag = FrmMain.MenuQ8.DropDownItems.Item(M_Item).Tag
            mTag.CodeInv = mTag.CodeInv + 38
            Node3.Name = "MenuQ8"
            Node3.Tag = mTag
            Node2.Nodes.Add(Node3)
        Next

        ' Indices 87 and 84 are added after the dynamic groups, so these two leaves show last in
        ' the group.
        Node2 = New TreeNode(Llisting(87))
        Node2.Name = "MenuQ7"
        Node2.Tag = Up_mTag(87, True, 0, "", "")
        Node1.Nodes.Add(Node2)

        Node2 = New TreeNode(Llisting(84))
        Node2.Name = "MenuQ4"
        Node2.Tag = Up_mTag(84, True, 0, "", "")
        Node1.Nodes.Add(Node2)
        '---------------------------------------------------
        Node1 = New TreeNode(Llisting(6))
        Node1.Name = "HMenu6"
        Node1.Tag = Up_mTag(6, False, 0, "", "")
        Tree1.Nodes.Add(Node1)

        Node2 = New TreeNode(Llisting(89))
        Node2.Name = "MenuI10"
        Node2.Tag = Up_mTag(89, False, 0, "", "")
        Node1.Nodes.Add(Node2)

        Node3 = New TreeNode(Llisting(90))
        Node3.Name = "MenuI11"
        Node3.Tag = Up_mTag(90, False, 0, "", "")
        Node2.Nodes.Add(Node3)

        ' These MenuI items keep their tags as they are, with no CodeInv offset, unlike the MenuQ
        ' groups and MenuI80.
        For M_Item = 0 To FrmMain.MenuI11.DropDownItems.Count - 1
            Node4 = New TreeNode(FrmMain.MenuI11.DropDownItems.Item(M_Item).Text)
            Node4.Name = "MenuI11"
            Node4.Tag = FrmMain.MenuI11.DropDownItems.Item(M_Item).Tag
            Node3.Nodes.Add(Node4)
        Next

        Node3 = New TreeNode(Llisting(91))
        Node3.Name = "MenuI12"
        Node3.Tag = Up_mTag(91, False, 0, "", "")
        Node2.Nodes.Add(Node3)

        For M_Item = 0 To FrmMain.MenuI12.DropDownItems.Count - 1
            Node4 = New TreeNode(FrmMain.MenuI12.DropDownItems.Item(M_Item).Text)
            Node4.Name = "MenuI12"
            Node4.Tag = FrmMain.MenuI12.DropDownItems.Item(M_Item).Tag
            Node3.Nodes.Add(Node4)
        Next

        Node3 = New TreeNode(Llisting(92))
        Node3.Name = "MenuI13"
        Node3.Tag = Up_mTag(92, False, 0, "", "")
        Node2.Nodes.Add(Node3)

        For M_Item = 0 To FrmMain.MenuI13.DropDownItems.Count - 1
            Node4 = New TreeNode(FrmMain.MenuI13.DropDownItems.Item(M_Item).Text)
            Node4.Name = "MenuI13"
            Node4.Tag = FrmMain.MenuI13.DropDownItems.Item(M_Item).Tag
            Node3.Nodes.Add(Node4)
        Next

        Node2 = New TreeNode(Llisting(93))
        Node2.Name = "MenuI20"
        Node2.Tag = Up_mTag(93, False, 0, "", "")
        Node1.Nodes.Add(Node2)

        For M_Item = 0 To FrmMain.MenuI20.DropDownItems.Count - 1
            Node3 = New TreeNode(FrmMain.MenuI20.DropDownItems.Item(M_Item).Text)
            Node3.Name = "MenuI20"
            Node3.Tag = FrmMain.MenuI20.DropDownItems.Item(M_Item).Tag
            Node2.Nodes.Add(Node3)
        Next

        Node2 = New TreeNode(Llisting(94))
        Node2.Name = "MenuI30"
        Node2.Tag = Up_mTag(94, False, 0, "", "")
        Node1.Nodes.Add(Node2)

        For M_Item = 0 To FrmMain.MenuI30.DropDownItems.Count - 1
            Node3 = New TreeNode(FrmMain.MenuI30.DropDownItems.Item(M_Item).Text)
            Node3.Name = "MenuI30"
            Node3.Tag = FrmMain.MenuI30.DropDownItems.Item(M_Item).Tag
            Node2.Nodes.Add(Node3)
        Next

        Node2 = New TreeNode(Llisting(95))
        Node2.Name = "MenuI40"
        Node2.Tag = Up_mTag(95, False, 0, "", "")
        Node1.Nodes.Add(Node2)

        For M_Item = 0 To FrmMain.MenuI40.DropDownItems.Count - 1
            Node3 = New TreeNode(FrmMain.MenuI40.DropDownItems.Item(M_Item).Text)
            Node3.Name = "MenuI40"
            Node3.Tag = FrmMain.MenuI40.DropDownItems.Item(M_Item).Tag
            Node2.Nodes.Add(Node3)
        Next

        Node2 = New TreeNode(Llisting(96))
        Node2.Name = "MenuI50"
        Node2.Tag = Up_mTag(96, False, 0, "", "")
        Node1.Nodes.Add(Node2)

        ' Both subgroups of MenuI50 and all their leaves use the Name MenuI50, although the leaves
        ' come from FrmMain.MenuI51 and MenuI52, so a saved Tool_Name does not tell which source
        ' menu an entry came from.
        Node3 = New TreeNode(Llisting(97))
        Node3.Name = "MenuI50"
        Node3.Tag = Up_mTag(97, False, 0, "", "")
        Node2.Nodes.Add(Node3)
        For M_Item = 0 To FrmMain.MenuI51.DropDownItems.Count - 1
            Node4 = New TreeNode(FrmMain.MenuI51.DropDownItems.Item(M_Item).Text)
            Node4.Name = "MenuI50"
            Node4.Tag = FrmMain.MenuI51.DropDownItems.Item(M_Item).Tag
            Node3.Nodes.Add(Node4)
        Next
        Node3 = New TreeNode(Llisting(98))
        Node3.Name = "MenuI50"
        Node3.Tag = Up_mTag(98, False, 0, "", "")
        Node2.Nodes.Add(Node3)
        For M_Item = 0 To FrmMain.MenuI52.DropDownItems.Count - 1
            Node4 = New TreeNode(FrmMain.MenuI52.DropDownItems.Item(M_Item).Text)
            Node4.Name = "MenuI50"
            Node4.Tag = FrmMain.MenuI52.DropDownItems.Item(M_Item).Tag
            Node3.Nodes.Add(Node4)
        Next

        Node2 = New TreeNode(Llisting(99))
        Node2.Name = "MenuI60"
        Node2.Tag = Up_mTag(99, False, 0, "", "")
        Node1.Nodes.Add(Node2)

        Node3 = New TreeNode(Llisting(100))
        Node3.Name = "MenuI61"
        Node3.Tag = Up_mTag(100, False, 0, "", "")
        Node2.Nodes.Add(Node3)
        For M_Item = 0 To FrmMain.MenuI61.DropDownItems.Count - 1
            Node4 = New TreeNode(FrmMain.MenuI61.DropDownItems.Item(M_Item).Text)
            Node4.Name = "MenuI61"
            Node4.Tag = FrmMain.MenuI61.DropDownItems.Item(M_Item).Tag
            Node3.Nodes.Add(Node4)
        Next
        ' The same sharing happens here: items from MenuI62 are named MenuI61, and further down
        ' items from MenuI64 are named MenuI63.
        Node3 = New TreeNode(Llisting(101))
        Node3.Name = "MenuI61"
        Node3.Tag = Up_mTag(101, False, 0, "", "")
        Node2.Nodes.Add(Node3)
        For M_Item = 0 To FrmMain.MenuI62.DropDownItems.Count - 1
            Node4 = New TreeNode(FrmMain.MenuI62.DropDownItems.Item(M_Item).Text)
            Node4.Name = "MenuI61"
            Node4.Tag = FrmMain.MenuI62.DropDownItems.Item(M_Item).Tag
            Node3.Nodes.Add(Node4)
        Next
        Node3 = New TreeNode(Llisting(102))
        Node3.Name = "MenuI63"
        Node3.Tag = Up_mTag(102, False, 0, "", "")
        Node2.Nodes.Add(Node3)
        For M_Item = 0 To FrmMain.MenuI63.DropDownItems.Count - 1
            Node4 = New TreeNode(FrmMain.MenuI63.DropDownItems.Item(M_Item).Text)
            Node4.Name = "MenuI63"
            Node4.Tag = FrmMain.MenuI63.DropDownItems.Item(M_Item).Tag
            Node3.Nodes.Add(Node4)
        Next
        Node3 = New TreeNode(Llisting(103))
        Node3.Name = "MenuI63"
        Node3.Tag = Up_mTag(103, False, 0, "", "")
        Node2.Nodes.Add(Node3)
        For M_Item = 0 To FrmMain.MenuI64.DropDownItems.Count - 1
            Node4 = New TreeNode(FrmMain.MenuI64.DropDownItems.Item(M_Item).Text)
            Node4.Name = "MenuI63"
            Node4.Tag = FrmMain.MenuI64.DropDownItems.Item(M_Item).Tag
            Node3.Nodes.Add(Node4)
        Next

        Node2 = New TreeNode(Llisting(104))
        Node2.Name = "MenuI70"
        Node2.Tag = Up_mTag(104, False, 0, "", "")
        Node1.Nodes.Add(Node2)

        Node3 = New TreeNode(Llisting(105))
        Node3.Name = "MenuI70"
        Node3.Tag = Up_mTag(105, False, 0, "", "")
        Node2.Nodes.Add(Node3)
        For M_Item = 0 To FrmMain.MenuI71.DropDownItems.Count - 1
            Node4 = New TreeNode(FrmMain.MenuI71.DropDownItems.Item(M_Item).Text)
            Node4.Name = "MenuI70"
            Node4.Tag = FrmMain.MenuI71.DropDownItems.Item(M_Item).Tag
            Node3.Nodes.Add(Node4)
        Next
        Node3 = New TreeNode(Llisting(106))
        Node3.Name = "MenuI70"
        Node3.Tag = Up_mTag(106, False, 0, "", "")
        Node2.Nodes.Add(Node3)
        For M_Item = 0 To FrmMain.MenuI72.DropDownItems.Count - 1
            Node4 = New TreeNode(FrmMain.MenuI72.DropDownItems.Item(M_Item).Text)
            Node4.Name = "MenuI70"
            Node4.Tag = FrmMain.MenuI72.DropDownItems.Item(M_Item).Tag
            Node3.Nodes.Add(Node4)
        Next

        Node2 = New TreeNode(Llisting(107))
        Node2.Name = "MenuI80"
        Node2.Tag = Up_mTag(107, False, 0, "", "")
        Node1.Nodes.Add(Node2)

        For M_Item = 0 To FrmMain.MenuI80.DropDownItems.Count - 1
            Node3 = New TreeNode(FrmMain.MenuI80.DropDownItems.Item(M_Item).Text)
            mTag = FrmMain.MenuI80.DropDownItems.Item(M_Item).Tag
            ' MenuI80 is the only MenuI group whose tags are shifted, by 51.
            mTag.CodeInv = mTag.CodeInv + 51
            Node3.Name = "MenuI80"
            Node3.Tag = mTag
            Node2.Nodes.Add(Node3)
        Next
        '---------------------------------------------------
        Node1 = New TreeNode(Llisting(7))
        Node1.Name = "HMenu7"
        Node1.Tag = Up_mTag(7, False, 0, "", "")
        Tree1.Nodes.Add(Node1)

        Node2 = New TreeNode(Llisting(108))
        Node2.Name = "MenuE1"
        Node2.Tag = Up_mTag(108, True, 0, "", "")
        Node1.Nodes.Add(Node2)

        Node2 = New TreeNode(Llisting(109))
        Node2.Name = "MenuE2"
        Node2.Tag = Up_mTag(109, True, 0, "", "")
        Node1.Nodes.Add(Node2)

        Node2 = New TreeNode(Llisting(110))
        Node2.Name = "MenuE3"
        Node2.Tag = Up_mTag(110, True, 0, "", "")
        Node1.Nodes.Add(Node2)

        Node2 = New TreeNode(Llisting(111))
        Node2.Name = "MenuE4"
        Node2.Tag = Up_mTag(111, True, 0, "", "")
        Node1.Nodes.Add(Node2)

        Node2 = New TreeNode(Llisting(112))
        Node2.Name = "MenuE5"
        Node2.Tag = Up_mTag(112, True, 0, "", "")
        Node1.Nodes.Add(Node2)

        Node2 = New TreeNode(Llisting(113))
        Node2.Name = "MenuE6"
        Node2.Tag = Up_mTag(113, True, 0, "", "")
        Node1.Nodes.Add(Node2)

        Node2 = New TreeNode(Llisting(114))
        Node2.Name = "MenuE7"
        Node2.Tag = Up_mTag(114, True, 0, "", "")
        Node1.Nodes.Add(Node2)
        '---------------------------------------------------
        Node1 = New TreeNode(Llisting(8))
        Node1.Name = "HMenu8"
        Node1.Tag = Up_mTag(8, False, 0, "", "")
        Tree1.Nodes.Add(Node1)

        Node2 = New TreeNode(Llisting(115))
        Node2.Name = "MenuZ10"
        Node2.Tag = Up_mTag(115, True, 0, "", "")
        Node1.Nodes.Add(Node2)

        ' Group 8 mixes leaves with one nested group, and its Llisting indices run 115, 119, 117,
        ' 118, 130 to 133, 116, 135, 136, 134; the Add order decides what is shown.
        Node2 = New TreeNode(Llisting(119))
        Node2.Name = "MenuZ50"
        Node2.Tag = Up_mTag(119, False, 0, "", "")
        Node1.Nodes.Add(Node2)

        Node3 = New TreeNode(Llisting(120))
        Node3.Name = "MenuZ501"
        Node3.Tag = Up_mTag(120, True, 0, "", "")
        Node2.Nodes.Add(Node3)

        Node3 = New TreeNode(Llisting(121))
        Node3.Name = "MenuZ502"
        Node3.Tag = Up_mTag(121, True, 0, "", "")
        Node2.Nodes.Add(Node3)

        Node3 = New TreeNode(Llisting(122))
        Node3.Name = "MenuZ503"
        Node3.Tag = Up_mTag(122, True, 0, "", "")
        Node2.Nodes.Add(Node3)

        Node3 = New TreeNode(Llisting(123))
        Node3.Name = "MenuZ504"
        Node3.Tag = Up_mTag(123, True, 0, "", "")
        Node2.Nodes.Add(Node3)
        Node3 = New TreeNode(Llisting(124))
        Node3.Name = "MenuZ505"
        Node3.Tag = Up_mTag(124, True, 0, "", "")
        Node2.Nodes.Add(Node3)

        Node3 = New TreeNode(Llisting(125))
        Node3.Name = "MenuZ506"
        Node3.Tag = Up_mTag(125, True, 0, "", "")
        Node2.Nodes.Add(Node3)

        Node3 = New TreeNode(Llisting(126))
        Node3.Name = "MenuZ507"
        Node3.Tag = Up_mTag(126, True, 0, "", "")
        Node2.Nodes.Add(Node3)

        Node3 = New TreeNode(Llisting(127))
        Node3.Name = "MenuZ508"
        Node3.Tag = Up_mTag(127, True, 0, "", "")
        Node2.Nodes.Add(Node3)

        Node3 = New TreeNode(Llisting(128))
        Node3.Name = "MenuZ509"
        Node3.Tag = Up_mTag(128, True, 0, "", "")
        Node2.Nodes.Add(Node3)
        Node3 = New TreeNode(Llisting(129))
        Node3.Name = "MenuZ510"
        Node3.Tag = Up_mTag(129, True, 0, "", "")
        Node2.Nodes.Add(Node3)

        Node2 = New TreeNode(Llisting(117))
        Node2.Name = "MenuZ30"
        Node2.Tag = Up_mTag(117, True, 0, "", "")
        Node1.Nodes.Add(Node2)

        Node2 = New TreeNode(Llisting(118))
        Node2.Name = "MenuZ40"
        Node2.Tag = Up_mTag(118, True, 0, "", "")
        Node1.Nodes.Add(Node2)

        Node2 = New TreeNode(Llisting(130))
        Node2.Name = "MenuZ60"
        Node2.Tag = Up_mTag(130, True, 0, "", "")
        Node1.Nodes.Add(Node2)

        Node2 = New TreeNode(Llisting(131))
        Node2.Name = "MenuZ70"
        Node2.Tag = Up_mTag(131, True, 0, "", "")
        Node1.Nodes.Add(Node2)

        Node2 = New TreeNode(Llisting(132))
        Node2.Name = "MenuZ80"
        Node2.Tag = Up_mTag(132, True, 0, "", "")
        Node1.Nodes.Add(Node2)

        Node2 = New TreeNode(Llisting(133))
        Node2.Name = "MenuZ90"
        Node2.Tag = Up_mTag(133, True, 0, "", "")
        Node1.Nodes.Add(Node2)

        Node2 = New TreeNode(Llisting(116))
        Node2.Name = "MenuZ20"
        Node2.Tag = Up_mTag(116, True, 0, "", "")
        Node1.Nodes.Add(Node2)
        Node2 = New TreeNode(Llisting(135))
        Node2.Name = "MenuZ21"
        Node2.Tag = Up_mTag(135, True, 0, "", "")
        Node1.Nodes.Add(Node2)
        Node2 = New TreeNode(Llisting(136))
        Node2.Name = "MenuZ22"
        Node2.Tag = Up_mTag(136, True, 0, "", "")
        Node1.Nodes.Add(Node2)

        Node2 = New TreeNode(Llisting(134))
        Node2.Name = "MenuAbout"
        Node2.Tag = Up_mTag(134, True, 0, "", "")
        Node1.Nodes.Add(Node2)

        ' EndUpdate redraws the tree once; Select gives it the input focus.
        Tree1.EndUpdate()
        Tree1.Select()

        ' The four lists are parallel: the item at index i in each describes the same tool, and
        ' every later handler relies on their counts being equal.
        List1.Items.Clear()
        List2.Items.Clear()
        List3.Items.Clear()
        List4.Items.Clear()

        ' Saved tools come back in Serial_Number order, which OK_Click writes as 1-based
        ' positions, so after a reload the lists keep the order that was saved.
        Read_From_POS_To_DataSet("Select * From [Tools] Order By [Serial_Number]", "Tools", DataPOSSet)

        With DataPOSSet.Tables("Tools")
            For A = 0 To .Rows.Count - 1
                ' Visual Basic converts the ToolType text to Boolean, so a row saved with True
                ' loads as a real entry and one saved with False as a blank slot; text that is not
                ' a Boolean makes the conversion fail.
                If .Rows(A)("ToolType").ToString Then
                    List1.Items.Add(.Rows(A)("ToolTipText1").ToString)
                    List2.Items.Add(.Rows(A)("Tool_Name").ToString)
                    List3.Items.Add(.Rows(A)("Image").ToString)
                    ' The tag is rebuilt from the columns OK_Click wrote: ToolTipText holds the
                    ' saved mTag.Number, and CodeInv, Color and NoInv are passed back as stored.
                    ' ToolTipText2 is not read here.
                    List4.Items.Add(Up_mTag(.Rows(A)("ToolTipText").ToString, True, .Rows(A)("CodeInv").ToString, .Rows(A)("Color").ToString, .Rows(A)("NoInv").ToString))
                Else
                    ' Blank slots keep their position with empty text and name, image index 0 and
                    ' a zero tag, the same values Button5_Click adds.
                    List1.Items.Add("")
                    List2.Items.Add("")
                    List3.Items.Add(0)
                    List4.Items.Add(Up_mTag(0, True, 0, "", ""))
                End If
            Next
        End With
        ' Drops the Tools rows so they do not stay in the shared DataPOSSet.
        DataPOSSet.Clear()

        ' No row is selected after loading, and the picture stays hidden until a selection shows
        ' it.
        List1.SelectedIndex = -1
        Picx1.Visible = False
    End Sub


    ''' <summary>
    ''' Read_TAdditional(6) runs before C_Labels uses TAdditional06, and Read_Menu runs last to fill
    ''' the tree and the lists.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Read_TAdditional(6)
        C_Labels()
        Read_Menu()
    End Sub


    ''' <summary>
    ''' Keeps the four lists on one row: a selection in List1 moves the others to the same index.
    ''' Setting List3.SelectedIndex fires List3_SelectedIndexChanged, which updates the picture.
    ''' </summary>
    Private Sub List1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles List1.SelectedIndexChanged
        ' The And evaluates both sides; with SelectedIndex -1, meaning nothing is selected or a
        ' handler has reset it, nothing is synced.
        If List1.Items.Count > 0 And List1.SelectedIndex > -1 Then
            Dim A As Integer

            A = List1.SelectedIndex
            List2.SelectedIndex = A
            List3.SelectedIndex = A
            List4.SelectedIndex = A
        End If
    End Sub

    ''' <summary>
    ''' Shows the image of the selected row. The List3 item is an index into FrmMain.ImageList1, so
    ''' an item of 5 shows Images(5). A blank row, whose List2 name is empty, hides the picture
    ''' instead.
    ''' </summary>
    Private Sub List3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles List3.SelectedIndexChanged
        If List1.Items.Count > 0 And List1.SelectedIndex > -1 Then
            Dim A As Integer

            A = List3.Items.Item(List1.SelectedIndex)
            If List2.Items.Item(List1.SelectedIndex) <> "" Then
                Picx1.Visible = True
                Picx1.Image = FrmMain.ImageList1.Images.Item(A)
            Else
                Picx1.Visible = False
            End If
        End If
    End Sub


    ''' <summary>
    ''' A double-click on a node does the same as Button2: the selected node is added if its tag
    ''' passes Button2_Click's check.
    ''' </summary>
    Private Sub Tree1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tree1.DoubleClick
        Button2_Click(sender, e)

    End Sub

    ''' <summary>
    ''' Removes the selected row from all four lists at the same index so they stay aligned, then
    ''' clears the selection and hides the picture of the removed row. On Error Resume Next lets a
    ''' failing step be skipped without stopping the handler.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        On Error Resume Next
        If List1.Items.Count > 0 And List1.SelectedIndex > -1 Then
            Dim A As Integer

            A = List1.SelectedIndex

            List1.Items.RemoveAt(A)
            List2.Items.RemoveAt(A)
            List3.Items.RemoveAt(A)
            List4.Items.RemoveAt(A)

            List1.SelectedIndex = -1
            Picx1.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Appends the selected tree node as a new row. A node is added only when its tag object's Tag
    ''' member is true; the tree builds group nodes with False passed to Up_mTag and leaves with
    ''' True. The row gets image index 0 and the node's Name, which OK_Click later saves as
    ''' Tool_Name.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        On Error Resume Next

        If Tree1.SelectedNode.Tag.Tag Then
            List1.Items.Add(Tree1.SelectedNode.Text)
            List2.Items.Add(Tree1.SelectedNode.Name)
            List3.Items.Add(0)
            List4.Items.Add(Tree1.SelectedNode.Tag)

            ' Selecting the new last row syncs the other lists and shows its picture through the
            ' SelectedIndexChanged handlers.
            List1.SelectedIndex = List1.Items.Count - 1
        End If

    End Sub


    ''' <summary>
    ''' Moves the selected row up one place; index 0 is excluded because no row lies above it. With
    ''' index 3 selected, each list removes item 3 and reinserts it at 2, so the row that was at 2
    ''' becomes 3, and the selection follows the moved row.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        On Error Resume Next

        If List1.Items.Count > 1 And List1.SelectedIndex > 0 Then
            Dim T As String
            Dim I As String
            Dim A As String
            Dim K As Integer
            Dim mTag As MyTag

            ' Values are read before any RemoveAt changes the lists; reading List2 to List4
            ' through SelectedItem relies on List1_SelectedIndexChanged having moved them to the
            ' same index.
            T = List1.SelectedIndex
            I = List1.SelectedItem
            A = List2.SelectedItem
            K = List3.SelectedItem
            mTag = CType(List4.SelectedItem, MyTag)


            List1.Items.RemoveAt(T)
            List2.Items.RemoveAt(T)
            List3.Items.RemoveAt(T)
            List4.Items.RemoveAt(T)

            List1.Items.Insert(T - 1, I)
            List2.Items.Insert(T - 1, A)
            List3.Items.Insert(T - 1, K)
            List4.Items.Insert(T - 1, mTag)

            List1.SelectedIndex = T - 1
        End If

    End Sub

    ''' <summary>
    ''' Moves the selected row down one place; the last row is excluded. With index 1 of 4 selected,
    ''' removing item 1 shifts item 2 into place 1, and inserting at 2 puts the moved row after it.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        On Error Resume Next

        If List1.Items.Count > 1 And List1.SelectedIndex > -1 And List1.SelectedIndex < List1.Items.Count - 1 Then
            Dim T As String
            Dim I As String
            Dim A As String
            Dim K As Integer
            Dim mTag As MyTag

            T = List1.SelectedIndex
            I = List1.SelectedItem
            A = List2.SelectedItem
            K = List3.SelectedItem
            mTag = CType(List4.SelectedItem, MyTag)


            List1.Items.RemoveAt(T)
            List2.Items.RemoveAt(T)
            List3.Items.RemoveAt(T)
            List4.Items.RemoveAt(T)

            List1.Items.Insert(T + 1, I)
            List2.Items.Insert(T + 1, A)
            List3.Items.Insert(T + 1, K)
            List4.Items.Insert(T + 1, mTag)

            List1.SelectedIndex = T + 1
        End If
    End Sub

    ''' <summary>
    ''' Adds a blank slot at the end of all four lists, with the same values as blank rows loaded
    ''' from Tools; because its List2 name is empty, OK_Click saves it with ToolType False.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        On Error Resume Next
        List1.Items.Add("")
        List2.Items.Add("")
        List3.Items.Add(0)
        List4.Items.Add(Up_mTag(0, True, 0, "", ""))

        List1.SelectedIndex = List1.Items.Count - 1

    End Sub

    ''' <summary>
    ''' Lets the user pick another image for the selected row. FrmFixed0 is shown modally, and only
    ''' a Yes result is applied: its Sel value becomes the row's List3 image index and that image is
    ''' shown.
    ''' </summary>
    Private Sub Picx1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Picx1.Click
        If FrmFixed0.ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then
            Dim A As Integer

            A = List1.SelectedIndex
            ' The index is written at List1's selection, the index all lists share, so OK_Click
            ' saves it in the Image column.
            List3.Items.Item(A) = FrmFixed0.Sel
            A = FrmFixed0.Sel

            Picx1.Image = FrmMain.ImageList1.Images.Item(A)
        End If
    End Sub

    ''' <summary>
    ''' Saves the lists back to Tools after the user confirms. Data_POS_Delete runs on Tools first,
    ''' then one row is inserted per list entry with Serial_Number set to position + 1, so three
    ''' entries are saved as 1, 2 and 3 and reload in that order.
    ''' </summary>
    Private Sub OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdOk.Click

        ' Asks LMessage(44) as a Yes/No question under STitle; any answer other than Yes returns
        ' without touching the table.
        If MsgBox(LMessage(44), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            Me.Cursor = Cursors.WaitCursor
            Data_POS_Delete("Tools", "")
            For A As Integer = 0 To List1.Items.Count - 1
                ' A blank slot, recognised by its empty List2 name, is saved with empty texts,
                ' zero numbers and ToolType False so it reloads as a blank in the same place.
                If List2.Items(A) = "" Then
                    Data_POS_Insert("Tools", "[Serial_Number], [Tool_Name], [ToolTipText], [ToolTipText1], [ToolTipText2], [Image], [Color], [CodeInv], [NoInv], [ToolType]", CStr(A + 1) & ", '', 0, '', '', 0, '', 0, '', False")
                Else
                    Dim X As String
                    Dim Y As String
                    Dim mTag As MyTag
                    Dim S As String

                    ' For a real tool, S becomes the extra text saved as ToolTipText2; whether the
                    ' tag's NoInv is empty decides where it is looked up.
                    mTag = List4.Items.Item(A)
                    ' Y is List1's display text, saved as ToolTipText1 and shown again in List1
                    ' after a reload.
                    Y = List1.Items.Item(A)
                    S = ""
                    If mTag.NoInv = "" Then
                        ' Takes Note1 of the first Translate row whose Number is 3 and whose NumP
                        ' equals the tag's Number; Rows(0) needs at least one matching row.
                        Read_From_POS_To_DataSet("Select * From [Translate] Where [Number] = 3 And [NumP] = " & mTag.Number, "Translate", DataPOSSet)
                        S = DataPOSSet.Tables("Translate").Rows(0)("Note1").ToString
                        DataPOSSet.Clear()
                    Else
                        ' Otherwise searches ACC_T for rows with T_UUID '0', Amount equal to the
                        ' tag's CodeInv and Num 101 or 102, ordered by NumK then Num, so within
                        ' one NumK a 101 row comes before a 102 row.
                        Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And [Amount] = " & mTag.CodeInv & " And ([Num] = 101 Or [Num] = 102) Order By [NumK], [Num]", "ACC_T", DS)
                        For LI As Integer = 0 To DS.Tables.Item("ACC_T").Rows.Count - 1
                            ' A matching 101 row takes the Note of the next row, and the LI <
                            ' Count - 1 test keeps that next row in range. For example, rows (NumK
                            ' 4, Num 101, NumDoc 9) then (NumK 4, Num 102, Note Box) with NoInv 9
                            ' give S = Box. A matching 102 row uses its own Note; the first match
                            ' ends the loop, and no match leaves S empty.
                            If LI < DS.Tables.Item("ACC_T").Rows.Count - 1 And DS.Tables.Item("ACC_T").Rows(LI).Item("NumDoc").ToString = mTag.NoInv And DS.Tables.Item("ACC_T").Rows(LI).Item("Num").ToString = 101 Then
                                S = DS.Tables.Item("ACC_T").Rows(LI + 1).Item("Note").ToString
                                Exit For
                            End If
                            If DS.Tables.Item("ACC_T").Rows(LI).Item("NumDoc").ToString = mTag.NoInv And DS.Tables.Item("ACC_T").Rows(LI).Item("Num").ToString = 102 Then
                                S = DS.Tables.Item("ACC_T").Rows(LI).Item("Note").ToString
                                Exit For
                            End If
                        Next
                        ' Clearing DS keeps this entry's ACC_T rows out of the next entry's
                        ' lookup.
                        DS.Clear()

                    End If

                    ' Quotes are doubled so that the texts stay valid inside the SQL literals
                    Y = Replace(Y, "'", "''")
                    S = Replace(S, "'", "''")
                    ' Values follow the column list below: position, node name, tag Number (read
                    ' back at load as Up_mTag's first argument), display text, the looked-up text,
                    ' image index, tColor, CodeInv, NoInv and ToolType True.
                    X = A + 1 & ", '" & List2.Items.Item(A) & "', " & mTag.Number & ", " & "'" & Y & "', '" & S & "', " & List3.Items.Item(A) & ", '" & mTag.tColor & "', " & mTag.CodeInv & ", '" & mTag.NoInv & "', True"
                    Data_POS_Insert("Tools", "[Serial_Number], [Tool_Name], [ToolTipText], [ToolTipText1], [ToolTipText2], [Image], [Color], [CodeInv], [NoInv], [ToolType]", X)
                End If
            Next
            ' The form closes only on the confirmed path; answering No leaves the form open for
            ' more edits.
            Me.Cursor = Cursors.Default
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Closes without writing; every edit lived only in the four lists, so Tools keeps the rows
    ''' from the last save.
    ''' </summary>
    Private Sub Cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub
End Class
