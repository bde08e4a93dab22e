''' <summary>
''' Lets the user pick entries from a tree of the program's menu commands and arrange them, together
''' with blank entries, into an ordered list that is stored in the Tools table. Me_Load fills Tree1
''' and then loads the current Tools rows into four list boxes that act as one table. List1 holds
''' the shown text, List2 the node Name saved as Tool_Name, List3 an index into FrmMain.ImageList1,
''' and List4 the MyTag object, all at the same index. The add, remove, move and blank handlers
''' change all four lists together, and List1's selection drives the other three and the Picx1
''' preview. Nothing reaches the database until OK_Click, after a confirmation, rewrites Tools row
''' by row in list order; Cancel_Click closes without writing.
''' </summary>
Public Class FrmFixed2


    ''' <summary>
    ''' Form-level DataSet used only by OK_Click for the ACC_T lookup; it is emptied after each
    ''' entry's lookup, before the next entry's query is read into it.
    ''' </summary>
    Dim DS As New DataSet

    ''' <summary>
    ''' Takes the window title from TAdditional06 and the two button captions from LCommand; Me_Load
    ''' runs Read_TAdditional(6) just before calling this.
    ''' </summary>
    Private Sub C_Labels()
        Me.Text = TAdditional06(11)
        CmdOk.Text = LCommand(37)
        CmdCancel.Text = LCommand(9)
    End Sub

    ''' <summary>
    ''' Rebuilds Tree1 from scratch and then reloads the four lists from the Tools table, so it
    ''' clears the tree and discards any unsaved list edits. The tree has eight top-level headers,
    ''' Llisting(1) to Llisting(8), whose children are either fixed Llisting entries or copies of
    ''' the drop-down items of menus on FrmMain as they stand when the form loads. B1 holds the
    ''' current header, N1 or D2 the current second-level node and C2 a third-level node; each block
    ''' adds its node to whichever of these earlier blocks left set, so moving a block can change
    ''' where its node lands.
    ''' </summary>
    Private Sub Read_Menu()
        Dim Uptag As MyTag
        Dim B1 As New TreeNode, N1 As New TreeNode, D2 As New TreeNode, C2 As New TreeNode
        ' BeginUpdate stops Tree1 from redrawing while more than a hundred nodes are added; the
        ' matching EndUpdate is called only after the last node is in place.
        Tree1.BeginUpdate()
        Tree1.Nodes.Clear()
        '----------------------------------------------------------------------------------------------H1
        B1 = New TreeNode(Llisting(1))
        B1.Name = "HMenu1"
        ' In this method False goes to headers and to nodes that are given children, and True to
        ' leaves; Button2_Click adds a node only when its tag's Tag member is True.
        B1.Tag = Up_mTag(1, False, 0, "", "")
        Tree1.Nodes.Add(B1)
        '----------------------------------------------------------------------------------------------F1
        N1 = New TreeNode(Llisting(11))
        N1.Name = "MenuF1"
        N1.Tag = Up_mTag(11, True, 0, "", "")
        B1.Nodes.Add(N1)
        '----------------------------------------------------------------------------------------------F2
        N1 = New TreeNode(Llisting(12))
        N1.Name = "MenuF2"
        N1.Tag = Up_mTag(12, True, 0, "", "")
        B1.Nodes.Add(N1)
        '----------------------------------------------------------------------------------------------F3
        N1 = New TreeNode(Llisting(13))
        N1.Name = "MenuF3"
        N1.Tag = Up_mTag(13, True, 0, "", "")
        B1.Nodes.Add(N1)
        '----------------------------------------------------------------------------------------------F4
        N1 = New TreeNode(Llisting(14))
        N1.Name = "MenuF4"
        N1.Tag = Up_mTag(14, True, 0, "", "")
        B1.Nodes.Add(N1)
        '----------------------------------------------------------------------------------------------F5
        N1 = New TreeNode(Llisting(15))
        N1.Name = "MenuF5"
        N1.Tag = Up_mTag(15, True, 0, "", "")
        B1.Nodes.Add(N1)
        '----------------------------------------------------------------------------------------------F6
        N1 = New TreeNode(Llisting(16))
        N1.Name = "MenuF6"
        N1.Tag = Up_mTag(16, True, 0, "", "")
        B1.Nodes.Add(N1)
        '----------------------------------------------------------------------------------------------F8
        N1 = New TreeNode(Llisting(18))
        N1.Name = "MenuF8"
        N1.Tag = Up_mTag(18, True, 0, "", "")
        B1.Nodes.Add(N1)
        '----------------------------------------------------------------------------------------------F7
        N1 = New TreeNode(Llisting(17))
        N1.Name = "MenuF7"
        N1.Tag = Up_mTag(17, True, 0, "", "")
        B1.Nodes.Add(N1)
        '----------------------------------------------------------------------------------------------S-F
        N1 = New TreeNode(Llisting(19))
        N1.Name = "MenuExit"
        N1.Tag = Up_mTag(19, True, 0, "", "")
        B1.Nodes.Add(N1)
        '----------------------------------------------------------------------------------------------H2
        B1 = New TreeNode(Llisting(2))
        B1.Name = "HMenu2"
        B1.Tag = Up_mTag(2, False, 0, "", "")
        Tree1.Nodes.Add(B1)
        '----------------------------------------------------------------------------------------------C1
        N1 = New TreeNode(Llisting(21))
        N1.Name = "MenuC1"
        N1.Tag = Up_mTag(21, True, 0, "", "")
        B1.Nodes.Add(N1)
        '----------------------------------------------------------------------------------------------C2
        N1 = New TreeNode(Llisting(22))
        N1.Name = "MenuC2"
        N1.Tag = Up_mTag(22, True, 0, "", "")
        B1.Nodes.Add(N1)
        '----------------------------------------------------------------------------------------------C4
        N1 = New TreeNode(Llisting(23))
        N1.Name = "MenuC4"
        N1.Tag = Up_mTag(23, True, 0, "", "")
        B1.Nodes.Add(N1)
        '----------------------------------------------------------------------------------------------C3
        N1 = New TreeNode(Llisting(24))
        N1.Name = "MenuC3"
        N1.Tag = Up_mTag(24, True, 0, "", "")
        B1.Nodes.Add(N1)
        '----------------------------------------------------------------------------------------------C6
        N1 = New TreeNode(Llisting(25))
        N1.Name = "MenuC6"
        N1.Tag = Up_mTag(25, True, 0, "", "")
        B1.Nodes.Add(N1)
        '----------------------------------------------------------------------------------------------C7
        N1 = New TreeNode(Llisting(26))
        N1.Name = "MenuC7"
        N1.Tag = Up_mTag(26, True, 0, "", "")
        B1.Nodes.Add(N1)
        '----------------------------------------------------------------------------------------------C5
        N1 = New TreeNode(Llisting(27))
        N1.Name = "MenuC5"
        N1.Tag = Up_mTag(27, True, 0, "", "")
        B1.Nodes.Add(N1)
        '----------------------------------------------------------------------------------------------H3
        B1 = New TreeNode(Llisting(3))
        B1.Name = "HMenu3"
        B1.Tag = Up_mTag(3, False, 0, "", "")
        Tree1.Nodes.Add(B1)
        '----------------------------------------------------------------------------------------------A01
        D2 = New TreeNode(Llisting(31))
        D2.Name = "MenuA01"
        D2.Tag = Up_mTag(31, True, 0, "", "")
        B1.Nodes.Add(D2)
        '----------------------------------------------------------------------------------------------A02
        D2 = New TreeNode(Llisting(32))
        D2.Name = "MenuA02"
        D2.Tag = Up_mTag(32, True, 0, "", "")
        B1.Nodes.Add(D2)
        '----------------------------------------------------------------------------------------------A03
        D2 = New TreeNode(Llisting(33))
        D2.Name = "MenuA03"
        D2.Tag = Up_mTag(33, True, 0, "", "")
        B1.Nodes.Add(D2)
        '----------------------------------------------------------------------------------------------A04
        D2 = New TreeNode(Llisting(34))
        D2.Name = "MenuA04"
        D2.Tag = Up_mTag(34, True, 0, "", "")
        B1.Nodes.Add(D2)
        '----------------------------------------------------------------------------------------------A10
        D2 = New TreeNode(Llisting(35))
        ' MenuA10 is built with False and then receives the next three C2 nodes through
        ' D2.Nodes.Add.
        D2.Name = "MenuA10"
        D2.Tag = Up_mTag(35, False, 0, "", "")
        B1.Nodes.Add(D2)
        '----------------------------------------------------------------------------------------------A11
        C2 = New TreeNode(Llisting(36))
        C2.Name = "MenuA11"
        C2.Tag = Up_mTag(36, True, 0, "", "")
        D2.Nodes.Add(C2)
        '----------------------------------------------------------------------------------------------A12
        C2 = New TreeNode(Llisting(37))
        C2.Name = "MenuA12"
        C2.Tag = Up_mTag(37, True, 0, "", "")
        D2.Nodes.Add(C2)
        '----------------------------------------------------------------------------------------------A13
        C2 = New TreeNode(Llisting(38))
        C2.Name = "MenuA13"
        C2.Tag = Up_mTag(38, True, 0, "", "")
        D2.Nodes.Add(C2)
        '----------------------------------------------------------------------------------------------A20
        D2 = New TreeNode(Llisting(39))
        D2.Name = "MenuA20"
        D2.Tag = Up_mTag(39, False, 0, "", "")
        B1.Nodes.Add(D2)
        '----------------------------------------------------------------------------------------------A21
        C2 = New TreeNode(Llisting(40))
        C2.Name = "MenuA21"
        C2.Tag = Up_mTag(40, True, 0, "", "")
        D2.Nodes.Add(C2)
        '----------------------------------------------------------------------------------------------A22
        C2 = New TreeNode(Llisting(41))
        C2.Name = "MenuA22"
        C2.Tag = Up_mTag(41, True, 0, "", "")
        D2.Nodes.Add(C2)
        '----------------------------------------------------------------------------------------------A23
        C2 = New TreeNode(Llisting(42))
        C2.Name = "MenuA23"
        C2.Tag = Up_mTag(42, True, 0, "", "")
        D2.Nodes.Add(C2)
        '----------------------------------------------------------------------------------------------A30
        D2 = New TreeNode(Llisting(43))
        D2.Name = "MenuA30"
        D2.Tag = Up_mTag(43, True, 0, "", "")
        B1.Nodes.Add(D2)
        '----------------------------------------------------------------------------------------------A40
        D2 = New TreeNode(Llisting(44))
        D2.Name = "MenuA40"
        D2.Tag = Up_mTag(44, False, 0, "", "")
        B1.Nodes.Add(D2)
        '----------------------------------------------------------------------------------------------A41
        C2 = New TreeNode(Llisting(45))
        C2.Name = "MenuA41"
        C2.Tag = Up_mTag(45, True, 0, "", "")
        D2.Nodes.Add(C2)
        '----------------------------------------------------------------------------------------------A42
        C2 = New TreeNode(Llisting(46))
        C2.Name = "MenuA42"
        C2.Tag = Up_mTag(46, True, 0, "", "")
        D2.Nodes.Add(C2)
        '----------------------------------------------------------------------------------------------A43
        C2 = New TreeNode(Llisting(47))
        C2.Name = "MenuA43"
        C2.Tag = Up_mTag(47, True, 0, "", "")
        D2.Nodes.Add(C2)
        '----------------------------------------------------------------------------------------------A44
        C2 = New TreeNode(Llisting(48))
        C2.Name = "MenuA44"
        C2.Tag = Up_mTag(48, True, 0, "", "")
        D2.Nodes.Add(C2)
        '----------------------------------------------------------------------------------------------A45
        C2 = New TreeNode(Llisting(49))
        C2.Name = "MenuA45"
        C2.Tag = Up_mTag(49, True, 0, "", "")
        D2.Nodes.Add(C2)
        '----------------------------------------------------------------------------------------------H4
        B1 = New TreeNode(Llisting(4))
        B1.Name = "HMenu4"
        B1.Tag = Up_mTag(4, False, 0, "", "")
        Tree1.Nodes.Add(B1)
        '----------------------------------------------------------------------------------------------B1
        D2 = New TreeNode(Llisting(50))
        D2.Name = "MenuB1"
        D2.Tag = Up_mTag(50, True, 0, "", "")
        B1.Nodes.Add(D2)
        '----------------------------------------------------------------------------------------------B2
        D2 = New TreeNode(Llisting(51))
        D2.Name = "MenuB2"
        D2.Tag = Up_mTag(51, True, 0, "", "")
        B1.Nodes.Add(D2)
        '----------------------------------------------------------------------------------------------B3
        D2 = New TreeNode(Llisting(52))
        D2.Name = "MenuB3"
        D2.Tag = Up_mTag(52, True, 0, "", "")
        B1.Nodes.Add(D2)
        '----------------------------------------------------------------------------------------------B4
        D2 = New TreeNode(Llisting(53))
        D2.Name = "MenuB4"
        D2.Tag = Up_mTag(53, False, 0, "", "")
        B1.Nodes.Add(D2)
        '----------------------------------------------------------------------------------------------B41
        C2 = New TreeNode(Llisting(54))
        C2.Name = "MenuB41"
        C2.Tag = Up_mTag(54, True, 0, "", "")
        D2.Nodes.Add(C2)
        '----------------------------------------------------------------------------------------------B42
        C2 = New TreeNode(Llisting(55))
        C2.Name = "MenuB42"
        C2.Tag = Up_mTag(55, True, 0, "", "")
        D2.Nodes.Add(C2)
        '----------------------------------------------------------------------------------------------B43
        C2 = New TreeNode(Llisting(56))
        C2.Name = "MenuB43"
        C2.Tag = Up_mTag(56, True, 0, "", "")
        D2.Nodes.Add(C2)
        '----------------------------------------------------------------------------------------------B44
        C2 = New TreeNode(Llisting(57))
        C2.Name = "MenuB44"
        C2.Tag = Up_mTag(57, True, 0, "", "")
        D2.Nodes.Add(C2)
        '----------------------------------------------------------------------------------------------B45
        C2 = New TreeNode(Llisting(58))
        C2.Name = "MenuB45"
        C2.Tag = Up_mTag(58, True, 0, "", "")
        D2.Nodes.Add(C2)
        '----------------------------------------------------------------------------------------------B46
        C2 = New TreeNode(Llisting(59))
        C2.Name = "MenuB46"
        C2.Tag = Up_mTag(59, True, 0, "", "")
        D2.Nodes.Add(C2)
        '----------------------------------------------------------------------------------------------B47
        C2 = New TreeNode(Llisting(60))
        C2.Name = "MenuB47"
        C2.Tag = Up_mTag(60, True, 0, "", "")
        D2.Nodes.Add(C2)
        '----------------------------------------------------------------------------------------------B48
        C2 = New TreeNode(Llisting(61))
        C2.Name = "MenuB48"
        C2.Tag = Up_mTag(61, True, 0, "", "")
        D2.Nodes.Add(C2)
        '----------------------------------------------------------------------------------------------B49
        C2 = New TreeNode(Llisting(62))
        C2.Name = "MenuB49"
        C2.Tag = Up_mTag(62, True, 0, "", "")
        D2.Nodes.Add(C2)
        '----------------------------------------------------------------------------------------------B4A
        C2 = New TreeNode(Llisting(63))
        C2.Name = "MenuB4A"
        C2.Tag = Up_mTag(63, True, 0, "", "")
        D2.Nodes.Add(C2)
        '----------------------------------------------------------------------------------------------B4B
        C2 = New TreeNode(Llisting(64))
        C2.Name = "MenuB4B"
        C2.Tag = Up_mTag(64, True, 0, "", "")
        D2.Nodes.Add(C2)
        '----------------------------------------------------------------------------------------------B5
        D2 = New TreeNode(Llisting(65))
        D2.Name = "MenuB5"
        D2.Tag = Up_mTag(65, False, 0, "", "")
        B1.Nodes.Add(D2)
        '----------------------------------------------------------------------------------------------B51
        C2 = New TreeNode(Llisting(66))
        C2.Name = "MenuB51"
        C2.Tag = Up_mTag(66, True, 0, "", "")
        D2.Nodes.Add(C2)
        '----------------------------------------------------------------------------------------------B52
        C2 = New TreeNode(Llisting(67))
        C2.Name = "MenuB52"
        C2.Tag = Up_mTag(67, True, 0, "", "")
        D2.Nodes.Add(C2)
        '----------------------------------------------------------------------------------------------B53
        C2 = New TreeNode(Llisting(68))
        C2.Name = "MenuB53"
        C2.Tag = Up_mTag(68, True, 0, "", "")
        D2.Nodes.Add(C2)
        '----------------------------------------------------------------------------------------------B54
        C2 = New TreeNode(Llisting(69))
        C2.Name = "MenuB54"
        C2.Tag = Up_mTag(69, True, 0, "", "")
        D2.Nodes.Add(C2)
        '----------------------------------------------------------------------------------------------B6
        D2 = New TreeNode(Llisting(70))
        D2.Name = "MenuB6"
        D2.Tag = Up_mTag(70, False, 0, "", "")
        B1.Nodes.Add(D2)
        '----------------------------------------------------------------------------------------------B61
        C2 = New TreeNode(Llisting(71))
        C2.Name = "MenuB61"
        C2.Tag = Up_mTag(71, True, 0, "", "")
        D2.Nodes.Add(C2)
        '----------------------------------------------------------------------------------------------B63
        C2 = New TreeNode(Llisting(72))
        C2.Name = "MenuB63"
        C2.Tag = Up_mTag(72, True, 0, "", "")
        D2.Nodes.Add(C2)
        '----------------------------------------------------------------------------------------------B64
        C2 = New TreeNode(Llisting(73))
        C2.Name = "MenuB64"
        C2.Tag = Up_mTag(73, True, 0, "", "")
        D2.Nodes.Add(C2)
        '----------------------------------------------------------------------------------------------B65
        C2 = New TreeNode(Llisting(74))
        C2.Name = "MenuB65"
        C2.Tag = Up_mTag(74, True, 0, "", "")
        D2.Nodes.Add(C2)
        '----------------------------------------------------------------------------------------------B66
        C2 = New TreeNode(Llisting(75))
        C2.Name = "MenuB66"
        C2.Tag = Up_mTag(75, True, 0, "", "")
        D2.Nodes.Add(C2)
        '----------------------------------------------------------------------------------------------B7
        D2 = New TreeNode(Llisting(76))
        D2.Name = "MenuB7"
        D2.Tag = Up_mTag(76, False, 0, "", "")
        B1.Nodes.Add(D2)
        '----------------------------------------------------------------------------------------------B71
        C2 = New TreeNode(Llisting(77))
        C2.Name = "MenuB71"
        C2.Tag = Up_mTag(77, True, 0, "", "")
        D2.Nodes.Add(C2)
        '----------------------------------------------------------------------------------------------B72
        C2 = New TreeNode(Llisting(78))
        C2.Name = "MenuB72"
        C2.Tag = Up_mTag(78, True, 0, "", "")
        D2.Nodes.Add(C2)
        '----------------------------------------------------------------------------------------------B73
        C2 = New TreeNode(Llisting(79))
        C2.Name = "MenuB73"
        C2.Tag = Up_mTag(79, True, 0, "", "")
        D2.Nodes.Add(C2)
        '----------------------------------------------------------------------------------------------B8
        D2 = New TreeNode(Llisting(80))
        D2.Name = "MenuB8"
        D2.Tag = Up_mTag(80, True, 0, "", "")
        B1.Nodes.Add(D2)
        '----------------------------------------------------------------------------------------------H5
        B1 = New TreeNode(Llisting(5))
        B1.Name = "HMenu5"
        B1.Tag = Up_mTag(5, False, 0, "", "")
        Tree1.Nodes.Add(B1)
        '----------------------------------------------------------------------------------------------H51
        D2 = New TreeNode(Llisting(81))
        D2.Name = "MenuQ1"
        D2.Tag = Up_mTag(81, True, 0, "", "")
        B1.Nodes.Add(D2)
        '----------------------------------------------------------------------------------------------H52
        D2 = New TreeNode(Llisting(82))
        D2.Name = "MenuQ2"
        D2.Tag = Up_mTag(82, False, 0, "", "")
        B1.Nodes.Add(D2)
        ' Each drop-down item becomes a child node with the item's Text, the parent's Name, and
        ' the item's tag converted to MyTag with 38 added to CodeInv; an item whose tag has
        ' CodeInv 5 is stored with 43. For a drop-down with no items the loop runs zero times and
        ' the group node stays childless. The CType to MyTag requires every item's Tag to hold a
        ' MyTag.
        For I As Integer = 0 To FrmMain.MenuQ2.DropDownItems.Count - 1
            N1 = New TreeNode(FrmMain.MenuQ2.DropDownItems(I).Text)
            Dim ItemTag As Object = FrmMain.MenuQ2.DropDownItems(I).Tag
            Dim ItemMyTag As MyTag = CType(ItemTag, MyTag)
            Uptag = ItemMyTag
            ' The offset differs per group: 38 here and for MenuQ3 and MenuQ8, 44 for MenuQ5, 46
            ' for MenuQ6 and 51 for MenuI80; the shifted CodeInv is what OK_Click saves and what
            ' it matches against ACC_T's Amount.
            Uptag.CodeInv = CType(Uptag.CodeInv + 38, Integer)
            ' Every copied child shares the Name MenuQ2, so List2 and Tool_Name hold the same
            ' value for all of them; they differ only by text and tag.
            N1.Name = "MenuQ2"
            N1.Tag = Uptag
            D2.Nodes.Add(N1)
        Next I
        '----------------------------------------------------------------------------------------------H53
        D2 = New TreeNode(Llisting(83))
        D2.Name = "MenuQ3"
        D2.Tag = Up_mTag(83, False, 0, "", "")
        B1.Nodes.Add(D2)
        For I As Integer = 0 To FrmMain.MenuQ3.DropDownItems.Count - 1
            N1 = New TreeNode(FrmMain.MenuQ3.DropDownItems(I).Text)
            Dim ItemTag As Object = FrmMain.MenuQ3.DropDownItems(I).Tag
            Dim ItemMyTag As MyTag = CType(ItemTag, MyTag)
            Uptag = ItemMyTag
            Uptag.CodeInv = CType(Uptag.CodeInv + 38, Integer)
            N1.Name = "MenuQ3"
            N1.Tag = Uptag
            D2.Nodes.Add(N1)
        Next I
        '----------------------------------------------------------------------------------------------H55
        D2 = New TreeNode(Llisting(85))
        D2.Name = "MenuQ5"
        D2.Tag = Up_mTag(85, False, 0, "", "")
        B1.Nodes.Add(D2)
        For I As Integer = 0 To FrmMain.MenuQ5.DropDownItems.Count - 1
            N1 = New TreeNode(FrmMain.MenuQ5.DropDownItems(I).Text)
            Dim ItemTag As Object = FrmMain.MenuQ5.DropDownItems(I).Tag
            Dim ItemMyTag As MyTag = CType(ItemTag, MyTag)
            Uptag = ItemMyTag
            ' MenuQ5 items get 44 added, so a tag with CodeInv 1 becomes 45.
            Uptag.CodeInv = CType(Uptag.CodeInv + 44, Integer)
            N1.Name = "MenuQ5"
            N1.Tag = Uptag
            D2.Nodes.Add(N1)
        Next I
        '----------------------------------------------------------------------------------------------H56
        D2 = New TreeNode(Llisting(86))
        D2.Name = "MenuQ6"
        D2.Tag = Up_mTag(86, False, 0, "", "")
        B1.Nodes.Add(D2)
        For I As Integer = 0 To FrmMain.MenuQ6.DropDownItems.Count - 1
            N1 = New TreeNode(FrmMain.MenuQ6.DropDownItems(I).Text)
            Dim ItemTag As Object = FrmMain.MenuQ6.DropDownItems(I).Tag
            Dim ItemMyTag As MyTag = CType(ItemTag, MyTag)
            Uptag = ItemMyTag
            ' MenuQ6 items get 46 added, so a tag with CodeInv 1 becomes 47.
            Uptag.CodeInv = CType(Uptag.CodeInv + 46, Integer)
            N1.Name = "MenuQ6"
            N1.Tag = Uptag
            D2.Nodes.Add(N1)
        Next I
        '----------------------------------------------------------------------------------------------H58
        D2 = New TreeNode(Llisting(88))
        D2.Name = "MenuQ8"
        D2.Tag = Up_mTag(88, False, 0, "", "")
        B1.Nodes.Add(D2)
        For I As Integer = 0 To FrmMain.MenuQ8.DropDownItems.Count - 1
            N1 = New TreeNode(FrmMain.MenuQ8.DropDownItems(I).Text)
            Dim ItemTag As Object = FrmMain.MenuQ8.DropDownItems(I).Tag
            Dim ItemMyTag As MyTag = CType(ItemTag, MyTag)
            Uptag = ItemMyTag
            Uptag.CodeInv = CType(Uptag.CodeInv + 38, Integer)
            N1.Name = "MenuQ8"
            N1.Tag = Uptag
            D2.Nodes.Add(N1)
        Next I
        '----------------------------------------------------------------------------------------------H57
        D2 = New TreeNode(Llisting(87))
        ' MenuQ7 and MenuQ4 come after the drop-down groups even though their indexes, 87 and 84,
        ' are lower than MenuQ8's 88.
        D2.Name = "MenuQ7"
        D2.Tag = Up_mTag(87, True, 0, "", "")
        B1.Nodes.Add(D2)
        '----------------------------------------------------------------------------------------------H54
        D2 = New TreeNode(Llisting(84))
        D2.Name = "MenuQ4"
        D2.Tag = Up_mTag(84, True, 0, "", "")
        B1.Nodes.Add(D2)
        '----------------------------------------------------------------------------------------------H6
        B1 = New TreeNode(Llisting(6))
        B1.Name = "HMenu6"
        B1.Tag = Up_mTag(6, False, 0, "", "")
        Tree1.Nodes.Add(B1)

        '----------------------------------------------------------------------------------------------I10
        D2 = New TreeNode(Llisting(89))
        D2.Name = "MenuI10"
        D2.Tag = Up_mTag(89, False, 0, "", "")
        B1.Nodes.Add(D2)
        '----------------------------------------------------------------------------------------------I11
        C2 = New TreeNode(Llisting(90))
        C2.Name = "MenuI11"
        C2.Tag = Up_mTag(90, False, 0, "", "")
        D2.Nodes.Add(C2)
        ' Unlike the MenuQ groups, items copied from these drop-downs get the item's Tag assigned
        ' directly, with no conversion and no CodeInv offset, and take the parent's Name.
        For I As Integer = 0 To FrmMain.MenuI11.DropDownItems.Count - 1
            N1 = New TreeNode(FrmMain.MenuI11.DropDownItems(I).Text)
            N1.Name = "MenuI11"
            N1.Tag = FrmMain.MenuI11.DropDownItems(I).Tag
            C2.Nodes.Add(N1)
        Next I
        '----------------------------------------------------------------------------------------------I12
        C2 = New TreeNode(Llisting(91))
        C2.Name = "MenuI12"
        C2.Tag = Up_mTag(91, False, 0, "", "")
        D2.Nodes.Add(C2)
        For I As Integer = 0 To FrmMain.MenuI12.DropDownItems.Count - 1
            N1 = New TreeNode(FrmMain.MenuI12.DropDownItems(I).Text)
            N1.Name = "MenuI12"
            N1.Tag = FrmMain.MenuI12.DropDownItems(I).Tag
            C2.Nodes.Add(N1)
        Next I
        '----------------------------------------------------------------------------------------------I13
        C2 = New TreeNode(Llisting(92))
        C2.Name = "MenuI13"
        C2.Tag = Up_mTag(92, False, 0, "", "")
        D2.Nodes.Add(C2)
        For I As Integer = 0 To FrmMain.MenuI13.DropDownItems.Count - 1
            N1 = New TreeNode(FrmMain.MenuI13.DropDownItems(I).Text)
            N1.Name = "MenuI13"
            N1.Tag = FrmMain.MenuI13.DropDownItems(I).Tag
            C2.Nodes.Add(N1)
        Next I
        '----------------------------------------------------------------------------------------------I20
        D2 = New TreeNode(Llisting(93))
        D2.Name = "MenuI20"
        D2.Tag = Up_mTag(93, False, 0, "", "")
        B1.Nodes.Add(D2)
        ' MenuI20, MenuI30 and MenuI40 have no fixed subgroups: their drop-down items go straight
        ' under D2 as C2 nodes, one level higher than the items under MenuI11 to MenuI13.
        For I As Integer = 0 To FrmMain.MenuI20.DropDownItems.Count - 1
            C2 = New TreeNode(FrmMain.MenuI20.DropDownItems(I).Text)
            C2.Name = "MenuI20"
            C2.Tag = FrmMain.MenuI20.DropDownItems(I).Tag
            D2.Nodes.Add(C2)
        Next I
        '----------------------------------------------------------------------------------------------I30
        D2 = New TreeNode(Llisting(94))
        D2.Name = "MenuI30"
        D2.Tag = Up_mTag(94, False, 0, "", "")
        B1.Nodes.Add(D2)
        For I As Integer = 0 To FrmMain.MenuI30.DropDownItems.Count - 1
            C2 = New TreeNode(FrmMain.MenuI30.DropDownItems(I).Text)
            C2.Name = "MenuI30"
            C2.Tag = FrmMain.MenuI30.DropDownItems(I).Tag
            D2.Nodes.Add(C2)
        Next I
        '----------------------------------------------------------------------------------------------I40
        D2 = New TreeNode(Llisting(95))
        D2.Name = "MenuI40"
        D2.Tag = Up_mTag(95, False, 0, "", "")
        B1.Nodes.Add(D2)
        For I As Integer = 0 To FrmMain.MenuI40.DropDownItems.Count - 1
            C2 = New TreeNode(FrmMain.MenuI40.DropDownItems(I).Text)
            C2.Name = "MenuI40"
            C2.Tag = FrmMain.MenuI40.DropDownItems(I).Tag
            D2.Nodes.Add(C2)
        Next I
        '----------------------------------------------------------------------------------------------I50
        D2 = New TreeNode(Llisting(96))
        D2.Name = "MenuI50"
        D2.Tag = Up_mTag(96, False, 0, "", "")
        B1.Nodes.Add(D2)
        '----------------------------------------------------------------------------------------------I51
        C2 = New TreeNode(Llisting(97))
        C2.Name = "MenuI50"
        C2.Tag = Up_mTag(97, False, 0, "", "")
        D2.Nodes.Add(C2)
        For I As Integer = 0 To FrmMain.MenuI51.DropDownItems.Count - 1
            N1 = New TreeNode(FrmMain.MenuI51.DropDownItems(I).Text)
            N1.Name = "MenuI50"
            N1.Tag = FrmMain.MenuI51.DropDownItems(I).Tag
            C2.Nodes.Add(N1)
        Next I
        '----------------------------------------------------------------------------------------------I52
        C2 = New TreeNode(Llisting(98))
        C2.Name = "MenuI50"
        C2.Tag = Up_mTag(98, False, 0, "", "")
        D2.Nodes.Add(C2)
        For I As Integer = 0 To FrmMain.MenuI52.DropDownItems.Count - 1
            N1 = New TreeNode(FrmMain.MenuI52.DropDownItems(I).Text)
            N1.Name = "MenuI50"
            N1.Tag = FrmMain.MenuI52.DropDownItems(I).Tag
            C2.Nodes.Add(N1)
        Next I
        '----------------------------------------------------------------------------------------------I60
        D2 = New TreeNode(Llisting(99))
        D2.Name = "MenuI60"
        D2.Tag = Up_mTag(99, False, 0, "", "")
        B1.Nodes.Add(D2)
        '----------------------------------------------------------------------------------------------I61
        C2 = New TreeNode(Llisting(100))
        C2.Name = "MenuI61"
        C2.Tag = Up_mTag(100, False, 0, "", "")
        D2.Nodes.Add(C2)
        For I As Integer = 0 To FrmMain.MenuI61.DropDownItems.Count - 1
            N1 = New TreeNode(FrmMain.MenuI61.DropDownItems(I).Text)
            N1.Name = "MenuI61"
            N1.Tag = FrmMain.MenuI61.DropDownItems(I).Tag
            C2.Nodes.Add(N1)
        Next I
        '----------------------------------------------------------------------------------------------I62
        C2 = New TreeNode(Llisting(101))
        ' The Llisting(101) subgroup and its MenuI62 children take the Name MenuI61, and the
        ' Llisting(103) subgroup with its MenuI64 children likewise takes MenuI63.
        C2.Name = "MenuI61"
        C2.Tag = Up_mTag(101, False, 0, "", "")
        D2.Nodes.Add(C2)
        For I As Integer = 0 To FrmMain.MenuI62.DropDownItems.Count - 1
            N1 = New TreeNode(FrmMain.MenuI62.DropDownItems(I).Text)
            N1.Name = "MenuI61"
            N1.Tag = FrmMain.MenuI62.DropDownItems(I).Tag
            C2.Nodes.Add(N1)
        Next I
        '----------------------------------------------------------------------------------------------I63
        C2 = New TreeNode(Llisting(102))
        C2.Name = "MenuI63"
        C2.Tag = Up_mTag(102, False, 0, "", "")
        D2.Nodes.Add(C2)
        For I As Integer = 0 To FrmMain.MenuI63.DropDownItems.Count - 1
            N1 = New TreeNode(FrmMain.MenuI63.DropDownItems(I).Text)
            N1.Name = "MenuI63"
            N1.Tag = FrmMain.MenuI63.DropDownItems(I).Tag
            C2.Nodes.Add(N1)
        Next I
        '----------------------------------------------------------------------------------------------I64
        C2 = New TreeNode(Llisting(103))
        C2.Name = "MenuI63"
        C2.Tag = Up_mTag(103, False, 0, "", "")
        D2.Nodes.Add(C2)
        For I As Integer = 0 To FrmMain.MenuI64.DropDownItems.Count - 1
            N1 = New TreeNode(FrmMain.MenuI64.DropDownItems(I).Text)
            N1.Name = "MenuI63"
            N1.Tag = FrmMain.MenuI64.DropDownItems(I).Tag
            C2.Nodes.Add(N1)
        Next I
        '----------------------------------------------------------------------------------------------I70
        D2 = New TreeNode(Llisting(104))
        D2.Name = "MenuI70"
        D2.Tag = Up_mTag(104, False, 0, "", "")
        B1.Nodes.Add(D2)
        '----------------------------------------------------------------------------------------------I71
        C2 = New TreeNode(Llisting(105))
        ' Both subgroups under MenuI70, fed from MenuI71 and MenuI72, and all their children use
        ' the Name MenuI70.
        C2.Name = "MenuI70"
        C2.Tag = Up_mTag(105, False, 0, "", "")
        D2.Nodes.Add(C2)
        For I As Integer = 0 To FrmMain.MenuI71.DropDownItems.Count - 1
            N1 = New TreeNode(FrmMain.MenuI71.DropDownItems(I).Text)
            N1.Name = "MenuI70"
            N1.Tag = FrmMain.MenuI71.DropDownItems(I).Tag
            C2.Nodes.Add(N1)
        Next I
        '----------------------------------------------------------------------------------------------I72
        C2 = New TreeNode(Llisting(106))
        C2.Name = "MenuI70"
        C2.Tag = Up_mTag(106, False, 0, "", "")
        D2.Nodes.Add(C2)
        For I As Integer = 0 To FrmMain.MenuI72.DropDownItems.Count - 1
            N1 = New TreeNode(FrmMain.MenuI72.DropDownItems(I).Text)
            N1.Name = "MenuI70"
            N1.Tag = FrmMain.MenuI72.DropDownItems(I).Tag
            C2.Nodes.Add(N1)
        Next I
        '----------------------------------------------------------------------------------------------I80
        D2 = New TreeNode(Llisting(107))
        D2.Name = "MenuI80"
        D2.Tag = Up_mTag(107, False, 0, "", "")
        B1.Nodes.Add(D2)
        ' MenuI80's items are the only ones under this header whose tags get a CodeInv offset,
        ' here 51; an item with CodeInv 2 is stored with 53.
        For I As Integer = 0 To FrmMain.MenuI80.DropDownItems.Count - 1
            C2 = New TreeNode(FrmMain.MenuI80.DropDownItems(I).Text)
            Dim ItemTag As Object = FrmMain.MenuI80.DropDownItems(I).Tag
            Dim ItemMyTag As MyTag = CType(ItemTag, MyTag)
            Uptag = ItemMyTag
            Uptag.CodeInv = CType(Uptag.CodeInv + 51, Integer)
            C2.Name = "MenuI80"
            C2.Tag = Uptag
            D2.Nodes.Add(C2)
        Next I

        '----------------------------------------------------------------------------------------------H7
        B1 = New TreeNode(Llisting(7))
        B1.Name = "HMenu7"
        B1.Tag = Up_mTag(7, False, 0, "", "")
        Tree1.Nodes.Add(B1)
        '----------------------------------------------------------------------------------------------E1
        D2 = New TreeNode(Llisting(108))
        D2.Name = "MenuE1"
        D2.Tag = Up_mTag(108, True, 0, "", "")
        B1.Nodes.Add(D2)
        '----------------------------------------------------------------------------------------------E2
        D2 = New TreeNode(Llisting(109))
        D2.Name = "MenuE2"
        D2.Tag = Up_mTag(109, True, 0, "", "")
        B1.Nodes.Add(D2)
        '----------------------------------------------------------------------------------------------E3
        D2 = New TreeNode(Llisting(110))
        D2.Name = "MenuE3"
        D2.Tag = Up_mTag(110, True, 0, "", "")
        B1.Nodes.Add(D2)
        '----------------------------------------------------------------------------------------------E4
        D2 = New TreeNode(Llisting(111))
        D2.Name = "MenuE4"
        D2.Tag = Up_mTag(111, True, 0, "", "")
        B1.Nodes.Add(D2)
        '----------------------------------------------------------------------------------------------E5
        D2 = New TreeNode(Llisting(112))
        D2.Name = "MenuE5"
        D2.Tag = Up_mTag(112, True, 0, "", "")
        B1.Nodes.Add(D2)
        '----------------------------------------------------------------------------------------------E6
        D2 = New TreeNode(Llisting(113))
        D2.Name = "MenuE6"
        D2.Tag = Up_mTag(113, True, 0, "", "")
        B1.Nodes.Add(D2)
        '----------------------------------------------------------------------------------------------E7
        D2 = New TreeNode(Llisting(114))
        D2.Name = "MenuE7"
        D2.Tag = Up_mTag(114, True, 0, "", "")
        B1.Nodes.Add(D2)

        '----------------------------------------------------------------------------------------------H8
        B1 = New TreeNode(Llisting(8))
        B1.Name = "HMenu8"
        B1.Tag = Up_mTag(8, False, 0, "", "")
        Tree1.Nodes.Add(B1)
        '----------------------------------------------------------------------------------------------Z1
        D2 = New TreeNode(Llisting(115))
        D2.Name = "MenuZ10"
        D2.Tag = Up_mTag(115, True, 0, "", "")
        B1.Nodes.Add(D2)
        '----------------------------------------------------------------------------------------------Z5
        D2 = New TreeNode(Llisting(119))
        D2.Name = "MenuZ50"
        D2.Tag = Up_mTag(119, False, 0, "", "")
        B1.Nodes.Add(D2)
        '-----------------------------------------------------------------------------------------------Z51
        C2 = New TreeNode(Llisting(120))
        ' The ten children of MenuZ50 use C2 while D2 still points at it; the next block reassigns
        ' D2 and adds it to B1, so later nodes go back directly under the header.
        C2.Name = "MenuZ501"
        C2.Tag = Up_mTag(120, True, 0, "", "")
        D2.Nodes.Add(C2)
        '-----------------------------------------------------------------------------------------------Z52
        C2 = New TreeNode(Llisting(121))
        C2.Name = "MenuZ502"
        C2.Tag = Up_mTag(121, True, 0, "", "")
        D2.Nodes.Add(C2)
        '-----------------------------------------------------------------------------------------------Z53
        C2 = New TreeNode(Llisting(122))
        C2.Name = "MenuZ503"
        C2.Tag = Up_mTag(122, True, 0, "", "")
        D2.Nodes.Add(C2)
        '-----------------------------------------------------------------------------------------------Z54
        C2 = New TreeNode(Llisting(123))
        C2.Name = "MenuZ504"
        C2.Tag = Up_mTag(123, True, 0, "", "")
        D2.Nodes.Add(C2)
        '-----------------------------------------------------------------------------------------------Z55
        C2 = New TreeNode(Llisting(124))
        C2.Name = "MenuZ505"
        C2.Tag = Up_mTag(124, True, 0, "", "")
        D2.Nodes.Add(C2)
        '-----------------------------------------------------------------------------------------------Z56
        C2 = New TreeNode(Llisting(125))
        C2.Name = "MenuZ506"
        C2.Tag = Up_mTag(125, True, 0, "", "")
        D2.Nodes.Add(C2)
        '-----------------------------------------------------------------------------------------------Z57
        C2 = New TreeNode(Llisting(126))
        C2.Name = "MenuZ507"
        C2.Tag = Up_mTag(126, True, 0, "", "")
        D2.Nodes.Add(C2)
        '-----------------------------------------------------------------------------------------------Z58
        C2 = New TreeNode(Llisting(127))
        C2.Name = "MenuZ508"
        C2.Tag = Up_mTag(127, True, 0, "", "")
        D2.Nodes.Add(C2)
        '-----------------------------------------------------------------------------------------------Z59
        C2 = New TreeNode(Llisting(128))
        C2.Name = "MenuZ509"
        C2.Tag = Up_mTag(128, True, 0, "", "")
        D2.Nodes.Add(C2)
        '-----------------------------------------------------------------------------------------------Z510
        C2 = New TreeNode(Llisting(129))
        C2.Name = "MenuZ510"
        C2.Tag = Up_mTag(129, True, 0, "", "")
        D2.Nodes.Add(C2)
        '----------------------------------------------------------------------------------------------Z3
        D2 = New TreeNode(Llisting(117))
        D2.Name = "MenuZ30"
        D2.Tag = Up_mTag(117, True, 0, "", "")
        B1.Nodes.Add(D2)
        '----------------------------------------------------------------------------------------------Z4
        D2 = New TreeNode(Llisting(118))
        D2.Name = "MenuZ40"
        D2.Tag = Up_mTag(118, True, 0, "", "")
        B1.Nodes.Add(D2)
        '----------------------------------------------------------------------------------------------Z6
        D2 = New TreeNode(Llisting(130))
        D2.Name = "MenuZ60"
        D2.Tag = Up_mTag(130, True, 0, "", "")
        B1.Nodes.Add(D2)
        '----------------------------------------------------------------------------------------------Z7
        D2 = New TreeNode(Llisting(131))
        D2.Name = "MenuZ70"
        D2.Tag = Up_mTag(131, True, 0, "", "")
        B1.Nodes.Add(D2)
        '----------------------------------------------------------------------------------------------Z8
        D2 = New TreeNode(Llisting(132))
        D2.Name = "MenuZ80"
        D2.Tag = Up_mTag(132, True, 0, "", "")
        B1.Nodes.Add(D2)
        '----------------------------------------------------------------------------------------------Z9
        D2 = New TreeNode(Llisting(133))
        D2.Name = "MenuZ90"
        D2.Tag = Up_mTag(133, True, 0, "", "")
        B1.Nodes.Add(D2)

        '----------------------------------------------------------------------------------------------Z2
        D2 = New TreeNode(Llisting(116))
        D2.Name = "MenuZ20"
        D2.Tag = Up_mTag(116, True, 0, "", "")
        B1.Nodes.Add(D2)
        '----------------------------------------------------------------------------------------------Z21
        D2 = New TreeNode(Llisting(135))
        D2.Name = "MenuZ21"
        D2.Tag = Up_mTag(135, True, 0, "", "")
        B1.Nodes.Add(D2)
        '----------------------------------------------------------------------------------------------Z22
        D2 = New TreeNode(Llisting(136))
        D2.Name = "MenuZ22"
        D2.Tag = Up_mTag(136, True, 0, "", "")
        B1.Nodes.Add(D2)

        '----------------------------------------------------------------------------------------------About
        D2 = New TreeNode(Llisting(134))
        D2.Name = "MenuAbout"
        D2.Tag = Up_mTag(134, True, 0, "", "")
        B1.Nodes.Add(D2)
        ' EndUpdate pairs with the BeginUpdate at the top; Tree1 redraws with the full tree only
        ' from here.
        Tree1.EndUpdate()
        Tree1.Select()
        ' The four lists are emptied together before loading, and the loop below adds exactly one
        ' item to each list per Tools row, which keeps their indexes aligned.
        List1.Items.Clear() : List2.Items.Clear() : List3.Items.Clear() : List4.Items.Clear()
        ' Rows come back ordered by Serial_Number, which OK_Click writes as list position plus
        ' one, so the list reloads in the order it was saved.
        Read_From_POS_To_DataSet("Select * From [Tools] Order By [Serial_Number]", "Tools", DataPOSSet)
        With DataPOSSet.Tables("Tools")
            For I As Object = 0 To .Rows.Count - 1
                ' ToolType is read as text and converted with CBool, so each row needs Boolean
                ' text such as True or False. A True row fills all four lists from its columns; a
                ' False row becomes a blank entry of the same shape Button5_Click adds.
                If CBool(.Rows(I)("ToolType").ToString) Then
                    List1.Items.Add(CType(.Rows(I)("ToolTipText2").ToString, String))
                    List2.Items.Add(CType(.Rows(I)("Tool_Name").ToString, String))
                    List3.Items.Add(CType(.Rows(I)("Image").ToString, String))
                    ' ToolTipText, converted to Integer, is the first Up_mTag argument; OK_Click
                    ' writes the columns back from uptag.Number, uptag.CodeInv, uptag.tColor and
                    ' uptag.NoInv.
                    List4.Items.Add(Up_mTag(CType(.Rows(I)("ToolTipText").ToString, Integer), CBool(True),
                    CType(.Rows(I)("CodeInv").ToString, Integer), CType(.Rows(I)("Color").ToString, String), CType(.Rows(I)("NoInv").ToString, String)))
                Else
                    ' List3 gets the Integer 0 here while loaded rows hold the Image text;
                    ' List3_SelectedIndexChanged converts whichever is stored with CType, and
                    ' OK_Click concatenates it into the SQL.
                    List1.Items.Add("") : List2.Items.Add("") : List3.Items.Add(0) : List4.Items.Add(Up_mTag(0, True, 0, "", ""))
                End If
            Next I
        End With
        ' The Tools rows have been copied into the lists, so the shared DataPOSSet is emptied, the
        ' same pattern OK_Click follows after each Translate lookup.
        DataPOSSet.Clear()
        ' No row starts selected and the preview is hidden until the user picks an entry.
        List1.SelectedIndex = -1 : Picx1.Visible = False

    End Sub

    ''' <summary>
    ''' Texts are loaded and captions set before Read_Menu builds the tree and loads the lists.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Read_TAdditional(6)
        Call C_Labels()
        Call Read_Menu()
    End Sub

    ''' <summary>
    ''' Keeps List2, List3 and List4 on List1's row, so code reading SelectedItem from them gets the
    ''' same entry; changing List3's index also fires List3_SelectedIndexChanged, which refreshes
    ''' the preview. When List1 has no selection nothing changes here, so callers hide Picx1
    ''' themselves.
    ''' </summary>
    Private Sub List1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles List1.SelectedIndexChanged
        If List1.Items.Count > 0 And List1.SelectedIndex > -1 Then
            Dim Sl As Integer = List1.SelectedIndex
            List2.SelectedIndex = Sl : List3.SelectedIndex = Sl : List4.SelectedIndex = Sl
        End If
    End Sub

    ''' <summary>
    ''' Reads the image index stored in List3 for List1's row and shows that image from
    ''' FrmMain.ImageList1; an entry whose List2 text is empty is a blank and hides the preview. A
    ''' row whose List3 item is "4" shows image 4, since the stored text or number is converted with
    ''' CType.
    ''' </summary>
    Private Sub List3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles List3.SelectedIndexChanged
        If List1.Items.Count > 0 And List1.SelectedIndex > -1 Then
            Dim Sl As Integer = CType(List3.Items.Item(List1.SelectedIndex), Integer)
            If List2.Items.Item(List1.SelectedIndex) <> "" Then
                Picx1.Visible = True : Picx1.Image = FrmMain.ImageList1.Images(Sl)
            Else
                Picx1.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Double-clicking a node adds it exactly as Button2 does, through the same handler and its
    ''' tests.
    ''' </summary>
    Private Sub Tree1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tree1.DoubleClick
        Call Button2_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Removes the selected entry from all four lists at one index; Sl is taken before the first
    ''' RemoveAt because removing from List1 can change its SelectedIndex and, through
    ''' List1_SelectedIndexChanged, the other lists' selections.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        On Error Resume Next
        If List1.Items.Count > 0 And List1.SelectedIndex > -1 Then
            Dim Sl As Integer = List1.SelectedIndex
            List1.Items.RemoveAt(Sl)
            List2.Items.RemoveAt(Sl)
            List3.Items.RemoveAt(Sl)
            List4.Items.RemoveAt(Sl)
            ' Clearing the selection does not run the sync code in List1_SelectedIndexChanged, so
            ' the preview is hidden here directly.
            List1.SelectedIndex = -1 : Picx1.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Adds the selected tree node as a new entry only when its tag's Tag member is True, read
    ''' late-bound from the Object tag. The node text goes to List1, its Name to List2 and later
    ''' Tool_Name, image index 0 to List3, and the tag object itself to List4 for OK_Click.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        On Error Resume Next
        If Tree1.SelectedNode.Tag.Tag Then
            List1.Items.Add(Tree1.SelectedNode.Text)
            List2.Items.Add(Tree1.SelectedNode.Name)
            List3.Items.Add(0)
            List4.Items.Add(Tree1.SelectedNode.Tag)
            ' Selecting the new last row makes List1_SelectedIndexChanged align the other lists;
            ' every node built in Read_Menu has a non-empty Name, so the preview then shows image
            ' 0.
            List1.SelectedIndex = List1.Items.Count - 1
        End If
    End Sub

    ''' <summary>
    ''' Moves the selected entry up one place in all four lists; the test SelectedIndex &gt; 0 keeps
    ''' the top row where it is.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        On Error Resume Next
        If List1.Items.Count > 1 And List1.SelectedIndex > 0 Then
            ' Sl is kept as text and turned back into a number by the arithmetic below: with index
            ' 3 selected, Sl is "3", the entry is removed at 3, reinserted at 2, and row 2 is then
            ' selected.
            Dim Sl As String = CType(List1.SelectedIndex, String)
            ' All four values are read through SelectedItem before any RemoveAt, because each
            ' removal can shift the selections that SelectedItem depends on.
            Dim tx1 As String = CType(List1.SelectedItem, String)
            Dim tx2 As String = CType(List2.SelectedItem, String)
            Dim tx3 As Integer = CType(List3.SelectedItem, Integer)
            Dim tx4 As MyTag : Dim obj As Object
            obj = List4.SelectedItem : tx4 = CType(obj, MyTag)
            List1.Items.RemoveAt(CType(Sl, Integer)) : List2.Items.RemoveAt(CType(Sl, Integer))
            List3.Items.RemoveAt(CType(Sl, Integer)) : List4.Items.RemoveAt(CType(Sl, Integer))


            List1.Items.Insert(Sl - 1, tx1) : List2.Items.Insert(Sl - 1, tx2)
            List3.Items.Insert(Sl - 1, tx3) : List4.Items.Insert(Sl - 1, tx4)

            ' Reselecting the moved row fires List1_SelectedIndexChanged, which brings the other
            ' three lists and the preview along.
            List1.SelectedIndex = Sl - 1
        End If
    End Sub

    ''' <summary>
    ''' Moves the selected entry down one place; the last row cannot move, since SelectedIndex must
    ''' be below Count - 1.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        On Error Resume Next
        If List1.Items.Count > 1 And List1.SelectedIndex > -1 And List1.SelectedIndex < List1.Items.Count - 1 Then
            Dim Sl As String = CType(List1.SelectedIndex, String)
            Dim tx1 As String = CType(List1.SelectedItem, String)
            Dim tx2 As String = CType(List2.SelectedItem, String)
            Dim tx3 As Integer = CType(List3.SelectedItem, Integer)
            Dim tx4 As MyTag : Dim obj As Object
            obj = List4.SelectedItem : tx4 = CType(obj, MyTag)
            List1.Items.RemoveAt(CType(Sl, Integer)) : List2.Items.RemoveAt(CType(Sl, Integer))
            List3.Items.RemoveAt(CType(Sl, Integer)) : List4.Items.RemoveAt(CType(Sl, Integer))


            ' After the removal, inserting at Sl + 1 puts the entry after the one that slid into
            ' its old slot: in a, b, c with b at index 1, removal gives a, c and inserting at 2
            ' gives a, c, b. Sl is text, and "1" + 1 adds as numbers to give 2.
            List1.Items.Insert(Sl + 1, tx1) : List2.Items.Insert(Sl + 1, tx2)
            List3.Items.Insert(Sl + 1, tx3) : List4.Items.Insert(Sl + 1, tx4)

            List1.SelectedIndex = Sl + 1
        End If
    End Sub

    ''' <summary>
    ''' Adds a blank entry of empty text and name, image 0 and a zeroed tag, the same shape
    ''' Read_Menu gives ToolType False rows; OK_Click saves it with ToolType False because its List2
    ''' text is empty.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        On Error Resume Next
        List1.Items.Add("")
        List2.Items.Add("")
        List3.Items.Add(0)
        List4.Items.Add(Up_mTag(0, True, 0, "", ""))
        ' Selecting it aligns the other lists, and List3_SelectedIndexChanged sees the empty List2
        ' text and hides the preview.
        List1.SelectedIndex = List1.Items.Count - 1
    End Sub

    ''' <summary>
    ''' Picx1 is made visible only by List3_SelectedIndexChanged for a non-blank selected row. On
    ''' Yes, FrmFixed0.Sel replaces that row's List3 value, which OK_Click later saves as Image, and
    ''' the preview is set from the same index.
    ''' </summary>
    Private Sub Picx1_Click(sender As Object, e As EventArgs) Handles Picx1.Click
        If FrmFixed0.ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then
            Dim Sel As Integer = List1.SelectedIndex
            List3.Items.Item(Sel) = FrmFixed0.Sel
            Sel = FrmFixed0.Sel
            Picx1.Image = FrmMain.ImageList1.Images(Sel)
        End If
    End Sub

    ''' <summary>
    ''' After the user confirms, rewrites the Tools table from the four lists; answering No leaves
    ''' both the table and the form as they are.
    ''' </summary>
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        If MsgBox(LMessage(44), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            Me.Cursor = Cursors.WaitCursor
            ' Data_POS_Delete runs on Tools first; each list row is then inserted afresh with
            ' Serial_Number set to its position plus one, so row 0 becomes 1, and Read_Menu reads
            ' them back in that order.
            Call Data_POS_Delete("Tools", "")
            For I As Integer = 0 To List1.Items.Count - 1
                ' An entry with empty List2 text is a blank; it is saved with zero or empty fields
                ' and ToolType False, which Read_Menu turns back into a blank entry.
                If List2.Items(I) = "" Then
                    Call Data_POS_Insert("Tools", "[Serial_Number], [Tool_Name], [ToolTipText], [ToolTipText1], [ToolTipText2]," & _
                    " [Image], [Color], [CodeInv], [NoInv], [ToolType]", CType(I + 1, String) & ", '', 0, '', '', 0, '', 0, '', False")
                Else
                    ' A non-blank entry takes Number, CodeInv, tColor and NoInv from the MyTag in
                    ' List4 and its shown text from List1, saved as ToolTipText2. Nt, saved as
                    ' ToolTipText1, is looked up next and stays empty when no ACC_T row matches.
                    Dim obj As Object = List4.Items(I)
                    Dim uptag As MyTag = CType(obj, MyTag)
                    Dim Nm As String = CType(List1.Items(I), String)
                    Dim Nt As String = ""
                    ' With no NoInv, Nt is the Note0 of the first Translate row with Number 3 and
                    ' NumP equal to the tag's Number; that query must return at least one row,
                    ' since Rows(0) is read without a count check.
                    If uptag.NoInv = "" Then
                        Call Read_From_POS_To_DataSet("Select * From [Translate] Where [Number] = 3 And [NumP] = " & uptag.Number, _
                                                      "Translate", DataPOSSet)
                        Nt = CType(DataPOSSet.Tables("Translate").Rows(0)("Note0").ToString, String)
                        DataPOSSet.Clear()
                    Else
                        ' Otherwise the ACC_T rows with Amount equal to the tag's CodeInv and Num
                        ' 101 or 102 are read into DS, ordered by NumK then Num.
                        Call Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And [Amount] = " & _
                                             uptag.CodeInv & " And ([Num] = 101 Or [Num] = 102) Order By [NumK], [Num]" _
                                             , "ACC_T", DS)
                        ' Only the first row whose NumDoc equals the tag's NoInv is used: a 101
                        ' match gives its own Note, a 102 match gives the preceding row's Note or
                        ' nothing, and either way the loop stops. With NoInv "7" and rows (NumK 2,
                        ' Num 101, NumDoc 5) then (NumK 2, Num 102, NumDoc 7), J = 1 matches and
                        ' Nt takes row 0's Note. NumDoc is compared as text and Num after
                        ' conversion to Double; DS is emptied after the loop.
                        For J As Integer = 0 To DS.Tables("ACC_T").Rows.Count - 1
                            If DS.Tables("ACC_T").Rows(J)("NumDoc").ToString = uptag.NoInv And _
                            CType(DS.Tables("ACC_T").Rows(J)("Num").ToString, Double) = 101 Then
                                Nt = CType(DS.Tables("ACC_T").Rows(J)("Note").ToString, String) : Exit For
                            ElseIf DS.Tables("ACC_T").Rows(J)("NumDoc").ToString = uptag.NoInv And _
                            CType(DS.Tables("ACC_T").Rows(J)("Num").ToString, Double) = 102 Then
                                ' Takes the Note of the row before the 102 match when that row is a
                                ' 101 row of the same NumK. Ordering by NumK
                                ' then Num puts a 101 row of the same NumK, when there is one,
                                ' directly before its 102 row, and this lookup depends on that.
                                If J > 0 AndAlso DS.Tables("ACC_T").Rows(J - 1)("NumK").ToString = DS.Tables("ACC_T").Rows(J)("NumK").ToString AndAlso _
                                CType(DS.Tables("ACC_T").Rows(J - 1)("Num").ToString, Double) = 101 Then
                                    Nt = CType(DS.Tables("ACC_T").Rows(J - 1)("Note").ToString, String)
                                End If
                                Exit For
                            End If
                        Next J : DS.Clear()
                    End If
                    ' Each text value has single quotes doubled before it goes between quotes in
                    ' the SQL, so text containing an apostrophe is stored intact; Number, List3's
                    ' image index and CodeInv go in unquoted and must be numeric. ToolType True
                    ' tells Read_Menu to rebuild the entry from these columns.
                    Call Data_POS_Insert("Tools", "[Serial_Number], [Tool_Name], [ToolTipText], [ToolTipText1], [ToolTipText2]," & _
                        " [Image], [Color], [CodeInv], [NoInv], [ToolType]", CType(I + 1, String) & ", '" & Replace(CStr(List2.Items(I)), "'", "''") & "', " & _
                        uptag.Number & ", " & "'" & Replace(Nt, "'", "''") & "', '" & Replace(Nm, "'", "''") & "', " & _
                        List3.Items(I) & ", '" & Replace(uptag.tColor, "'", "''") & "', " & uptag.CodeInv & ", '" & Replace(uptag.NoInv, "'", "''") & "', True")
                End If
            Next I
            ' The wait cursor is restored after every row is written and the form closes; the
            ' lists are not reloaded here, so the saved rows are read again the next time Me_Load
            ' runs Read_Menu.
            Me.Cursor = Cursors.Default : Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Closes without touching Tools; all list changes exist only in the form's controls, so they
    ''' are dropped.
    ''' </summary>
    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub

End Class
