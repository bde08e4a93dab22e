''' <summary>
''' Lets the user pick one stock column, an operation and a value, builds the SQL assignment text
''' for that choice and applies it to the rows chosen by the shared SFilter. Me_Load fills three
''' lists that share indices: captions in List1, bracketed column names in Field_List and type codes
''' S, N or B in Types_List. Picking a column makes Read_List2 choose the value input and Read_List3
''' fill the source columns, then the operation list is rebuilt. The change handlers each rewrite
''' SSet and the Label5 preview, and OK_Button_Click sends SSet to DataUpDate between Open_Net and
''' Close_Net.
''' </summary>
Public Class FrmChangeE
    ''' <summary>
    ''' Scratch DataSet for the three table-backed branches of Read_List2; its rows are cleared
    ''' after each read so the next query starts empty.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Assignment text for the update, e.g. [VAT] = Round([VAT] * 2, 2) with Users_Digits of 2; the
    ''' change handlers write it and OK_Button_Click reads it, adding the LastDate and GNum
    ''' assignments.
    ''' </summary>
    Dim SSet As String = ""
    ''' <summary>
    ''' Type code for each List1 entry at the same index: S for text, N for numbers, B for columns
    ''' offered only as fixed List2 choices; it decides the allowed operations, the key filter and
    ''' whether values are quoted.
    ''' </summary>
    Dim Types_List As New ListBox
    ''' <summary>
    ''' Bracketed column name for each List1 entry at the same index; its selected text is the
    ''' left-hand side of every SSet.
    ''' </summary>
    Dim Field_List As New ListBox
    '----------------------------------------------------------------------------------------
    Private Sub C_Labels()
        Me.Text = TAdditional07(0)
        Label2.Text = TAdditional07(1)
        Label1.Text = TAdditional07(2)
        OK_Button.Text = LCommand(8)
        Cancel_Button.Text = LCommand(9)
    End Sub
    '----------------------------------------------------------------------------------------
    Private Sub Read_List3(ByVal SType As String)
        On Error Resume Next
        List3.Items.Clear()
        Field_List3.Items.Clear()
        If SType = "S" Then
            List3.Items.Add(TWarehouses01(8))
            Field_List3.Items.Add("[NameA]")
            List3.Items.Add(TWarehouses01(9))
            Field_List3.Items.Add("[NameE]")
            List3.Items.Add(TWarehouses01(10))
            Field_List3.Items.Add("[Quality]")
            List3.Items.Add(TWarehouses01(11))
            Field_List3.Items.Add("[SGroup]")
            List3.Items.Add(TWarehouses01(13))
            Field_List3.Items.Add("[Mensure]")
            List3.Items.Add(TWarehouses01(14))
            Field_List3.Items.Add("[Source]")
            List3.Items.Add(TWarehouses01(15))
            Field_List3.Items.Add("[Place]")
            List3.Items.Add(TWarehouses01(16))
            Field_List3.Items.Add("[Maker]")
            List3.Items.Add(TWarehouses01(17))
            Field_List3.Items.Add("[Color]")
            List3.Items.Add(TWarehouses01(18))
            Field_List3.Items.Add("[Origin]")
            List3.Items.Add(TWarehouses01(19))
            Field_List3.Items.Add("[NoTK]")
            List3.Items.Add(TWarehouses01(21))
            Field_List3.Items.Add("[Money]")
            List3.Items.Add(TWarehouses01(114))
            Field_List3.Items.Add("[B_Mensure]")
            List3.Items.Add(TWarehouses01(26))
            Field_List3.Items.Add("[B_Color]")
            List3.Items.Add(TWarehouses01(33))
            Field_List3.Items.Add("[Type1]")

            ' Caption 36 is reused for three columns, so the (1), (2) and (3) suffixes are all
            ' that tell Serial1, Serial2 and NoTKE apart in the list.
            List3.Items.Add(TWarehouses01(36) & " (1)")
            Field_List3.Items.Add("[Serial1]")

            List3.Items.Add(TWarehouses01(34))
            Field_List3.Items.Add("[Type2]")
            List3.Items.Add(TWarehouses01(36) & " (2)")
            Field_List3.Items.Add("[Serial2]")

            List3.Items.Add(TWarehouses01(35))
            Field_List3.Items.Add("[GCode]")
            List3.Items.Add(TWarehouses01(36) & " (3)")
            Field_List3.Items.Add("[NoTKE]")
            List3.Items.Add(TWarehouses01(27))
            Field_List3.Items.Add("[Note]")
        End If
        If SType = "N" Then
            List3.Items.Add(TWarehouses01(22))
            Field_List3.Items.Add("[NumLow]")
            List3.Items.Add(TWarehouses01(23))
            Field_List3.Items.Add("[NumHigh]")
            List3.Items.Add(TWarehouses01(24))
            Field_List3.Items.Add("[NH]")
            List3.Items.Add(TWarehouses01(25))
            Field_List3.Items.Add("[VAT]")
            ' The numeric set repeats captions 79 to 86, 73 to 78 and 87 to 91 three times; suffix
            ' (1) picks the first group of columns, (2) the second and (3) the B_ prefixed group.
            List3.Items.Add(TWarehouses01(79) & " (1)")
            Field_List3.Items.Add("[PurF11]")
            List3.Items.Add(TWarehouses01(80) & " (1)")
            Field_List3.Items.Add("[PurF12]")
            List3.Items.Add(TWarehouses01(81) & " (1)")
            Field_List3.Items.Add("[Pur01]")
            List3.Items.Add(TWarehouses01(82) & " (1)")
            Field_List3.Items.Add("[Pur02]")
            List3.Items.Add(TWarehouses01(83) & " (1)")
            Field_List3.Items.Add("[Pur03]")
            List3.Items.Add(TWarehouses01(84) & " (1)")
            Field_List3.Items.Add("[Pur04]")
            List3.Items.Add(TWarehouses01(85) & " (1)")
            Field_List3.Items.Add("[Pur05]")
            List3.Items.Add(TWarehouses01(86) & " (1)")
            Field_List3.Items.Add("[Pur06]")

            List3.Items.Add(TWarehouses01(73) & " (1)")
            Field_List3.Items.Add("[Sale01]")
            List3.Items.Add(TWarehouses01(74) & " (1)")
            Field_List3.Items.Add("[Sale02]")
            List3.Items.Add(TWarehouses01(75) & " (1)")
            Field_List3.Items.Add("[Sale03]")
            List3.Items.Add(TWarehouses01(76) & " (1)")
            Field_List3.Items.Add("[Sale04]")
            List3.Items.Add(TWarehouses01(77) & " (1)")
            Field_List3.Items.Add("[Sale05]")
            List3.Items.Add(TWarehouses01(78) & " (1)")
            Field_List3.Items.Add("[Sale06]")

            List3.Items.Add(TWarehouses01(87) & " (1)")
            Field_List3.Items.Add("[LSale1]")
            List3.Items.Add(TWarehouses01(88) & " (1)")
            Field_List3.Items.Add("[OSale1]")
            List3.Items.Add(TWarehouses01(89) & " (1)")
            Field_List3.Items.Add("[WSale1]")
            List3.Items.Add(TWarehouses01(90) & " (1)")
            Field_List3.Items.Add("[ASale1]")
            List3.Items.Add(TWarehouses01(91) & " (1)")
            Field_List3.Items.Add("[B_Pur11]")

            List3.Items.Add(TWarehouses01(79) & " (2)")
            Field_List3.Items.Add("[PurF21]")
            List3.Items.Add(TWarehouses01(80) & " (2)")
            Field_List3.Items.Add("[PurF22]")
            List3.Items.Add(TWarehouses01(81) & " (2)")
            Field_List3.Items.Add("[Pur11]")
            List3.Items.Add(TWarehouses01(82) & " (2)")
            Field_List3.Items.Add("[Pur12]")
            List3.Items.Add(TWarehouses01(83) & " (2)")
            Field_List3.Items.Add("[Pur13]")
            List3.Items.Add(TWarehouses01(84) & " (2)")
            Field_List3.Items.Add("[Pur14]")
            List3.Items.Add(TWarehouses01(85) & " (2)")
            Field_List3.Items.Add("[Pur15]")
            List3.Items.Add(TWarehouses01(86) & " (2)")
            Field_List3.Items.Add("[Pur16]")

            List3.Items.Add(TWarehouses01(73) & " (2)")
            Field_List3.Items.Add("[Sale11]")
            List3.Items.Add(TWarehouses01(74) & " (2)")
            Field_List3.Items.Add("[Sale12]")
            List3.Items.Add(TWarehouses01(75) & " (2)")
            Field_List3.Items.Add("[Sale13]")
            List3.Items.Add(TWarehouses01(76) & " (2)")
            Field_List3.Items.Add("[Sale14]")
            List3.Items.Add(TWarehouses01(77) & " (2)")
            Field_List3.Items.Add("[Sale15]")
            List3.Items.Add(TWarehouses01(78) & " (2)")
            Field_List3.Items.Add("[Sale16]")

            List3.Items.Add(TWarehouses01(87) & " (2)")
            Field_List3.Items.Add("[LSale2]")
            List3.Items.Add(TWarehouses01(88) & " (2)")
            Field_List3.Items.Add("[OSale2]")
            List3.Items.Add(TWarehouses01(89) & " (2)")
            Field_List3.Items.Add("[WSale2]")
            List3.Items.Add(TWarehouses01(90) & " (2)")
            Field_List3.Items.Add("[ASale2]")
            List3.Items.Add(TWarehouses01(91) & " (2)")
            Field_List3.Items.Add("[B_Pur12]")

            ' Group (3) maps to the B_ columns, which OK_Button_Click handles differently when one
            ' of them is the target.
            List3.Items.Add(TWarehouses01(79) & " (3)")
            Field_List3.Items.Add("[B_PurF11]")
            List3.Items.Add(TWarehouses01(80) & " (3)")
            Field_List3.Items.Add("[B_PurF12]")
            List3.Items.Add(TWarehouses01(81) & " (3)")
            Field_List3.Items.Add("[B_Pur01]")
            List3.Items.Add(TWarehouses01(82) & " (3)")
            Field_List3.Items.Add("[B_Pur02]")
            List3.Items.Add(TWarehouses01(83) & " (3)")
            Field_List3.Items.Add("[B_Pur03]")
            List3.Items.Add(TWarehouses01(84) & " (3)")
            Field_List3.Items.Add("[B_Pur04]")
            List3.Items.Add(TWarehouses01(85) & " (3)")
            Field_List3.Items.Add("[B_Pur05]")
            List3.Items.Add(TWarehouses01(86) & " (3)")
            Field_List3.Items.Add("[B_Pur06]")

            List3.Items.Add(TWarehouses01(73) & " (3)")
            Field_List3.Items.Add("[B_Sale01]")
            List3.Items.Add(TWarehouses01(74) & " (3)")
            Field_List3.Items.Add("[B_Sale02]")
            List3.Items.Add(TWarehouses01(75) & " (3)")
            Field_List3.Items.Add("[B_Sale03]")
            List3.Items.Add(TWarehouses01(76) & " (3)")
            Field_List3.Items.Add("[B_Sale04]")
            List3.Items.Add(TWarehouses01(77) & " (3)")
            Field_List3.Items.Add("[B_Sale05]")
            List3.Items.Add(TWarehouses01(78) & " (3)")
            Field_List3.Items.Add("[B_Sale06]")

            List3.Items.Add(TWarehouses01(87) & " (3)")
            Field_List3.Items.Add("[B_LSale1]")
            List3.Items.Add(TWarehouses01(88) & " (3)")
            Field_List3.Items.Add("[B_OSale1]")
            List3.Items.Add(TWarehouses01(89) & " (3)")
            Field_List3.Items.Add("[B_WSale1]")
            List3.Items.Add(TWarehouses01(90) & " (3)")
            Field_List3.Items.Add("[B_ASale1]")
            List3.Items.Add(TWarehouses01(91) & " (3)")
            Field_List3.Items.Add("[B_Pur13]")

            List3.Items.Add(TWarehouses01(37) & " (1)")
            Field_List3.Items.Add("[NumType]")
            List3.Items.Add(TWarehouses01(37) & " (2)")
            ' [NoPecE] is offered as a source through a numeric conversion, Val([NoPecE]) for
            ' DatabaseType 1 and CAST([NoPecE] AS float) otherwise. The text goes into SSet as it
            ' stands, e.g. [VAT] = Round(CAST([NoPecE] AS float) * 2, 2).
            If DatabaseType = 1 Then
                Field_List3.Items.Add("Val([NoPecE])")
            Else
                Field_List3.Items.Add("CAST([NoPecE] AS float)")
            End If
        End If
    End Sub
    '----------------------------------------------------------------------------------------
    Private Sub Read_List2()
        On Error Resume Next
        List2.Items.Clear()
        ' [Money], [SGroup] and [NoTK] take their choices from the database: every Money value of
        ' ACC_Y, every Name of Stock_W, and each distinct NoTK already in Stock_A, since Group By
        ' drops repeats.
        If Field_List.Text = "[Money]" Then
            Read_To_DataSet("SELECT * FROM ACC_Y", "ACC_Y", DS)
            For I = 0 To DS.Tables("ACC_Y").Rows.Count - 1
                List2.Items.Add(DS.Tables("ACC_Y").Rows(I).Item("Money").ToString)
            Next
            DS.Clear()
            Me.Text1.Visible = False
            Me.Date1.Visible = False
            Me.List2.Visible = True
            ' The first loaded value becomes the default. With an empty table, Items(0) raises an
            ' error that On Error Resume Next skips, leaving List2 visible with no selection.
            Me.List2.Text = Me.List2.Items(0).ToString
        ElseIf Field_List.Text = "[SGroup]" Then
            Read_To_DataSet("SELECT * FROM Stock_W", "Stock_W", DS)
            For I = 0 To DS.Tables("Stock_W").Rows.Count - 1
                List2.Items.Add(DS.Tables("Stock_W").Rows(I).Item("Name").ToString)
            Next
            DS.Clear()
            Me.Text1.Visible = False
            Me.Date1.Visible = False
            Me.List2.Visible = True
            Me.List2.Text = Me.List2.Items(0).ToString
        ElseIf Field_List.Text = "[NoTK]" Then
            Read_To_DataSet("SELECT [NoTK] FROM Stock_A Group By [NoTK]", "Stock_A", DS)
            For I = 0 To DS.Tables("Stock_A").Rows.Count - 1
                List2.Items.Add(DS.Tables("Stock_A").Rows(I).Item("NoTK").ToString)
            Next
            DS.Clear()
            Me.Text1.Visible = False
            Me.Date1.Visible = False
            Me.List2.Visible = True
            Me.List2.Text = Me.List2.Items(0).ToString
        ElseIf Field_List.Text = "[NoPec]" Then
            ' The two ProductType2 captions are stored by position, so the List2 handlers write
            ' '0' or '1' and not the caption text.
            List2.Items.Add(ProductType2(0))
            List2.Items.Add(ProductType2(1))
            Text1.Visible = False
            Date1.Visible = False
            Me.List2.Visible = True
            List2.SelectedIndex = 0
        ElseIf Field_List.Text = "[NumG]" Then
            ' Captions 33 to 35 become the unquoted numbers 0, 1 and 2 in SSet.
            List2.Items.Add(TWarehouses01(33))
            List2.Items.Add(TWarehouses01(34))
            List2.Items.Add(TWarehouses01(35))
            Text1.Visible = False
            Date1.Visible = False
            Me.List2.Visible = True
            List2.SelectedIndex = 0
        ElseIf Field_List.Text = "[RMoney]" Then
            ' The five UnitPrice2 captions become the quoted codes '0' to '4', in this order.
            List2.Items.Add(UnitPrice2(13))
            List2.Items.Add(UnitPrice2(14))
            List2.Items.Add(UnitPrice2(15))
            List2.Items.Add(UnitPrice2(16))
            List2.Items.Add(UnitPrice2(17))
            Text1.Visible = False
            Date1.Visible = False
            Me.List2.Visible = True
            List2.SelectedIndex = 0
        ElseIf Field_List.Text = "[Date]" Then
            Me.List2.Visible = False
            Me.Text1.Visible = False
            Me.Date1.Visible = True
            Me.Date1.Text = Now.Date
        ElseIf Field_List.Text = "[DefType]" Then
            List2.Items.Add("")
            List2.Items.Add("X")
            Text1.Visible = False
            Date1.Visible = False
            Me.List2.Visible = True
            Me.List2.Text = ""
        Else
            Me.List2.Visible = False
            Me.Date1.Visible = False
            Me.Text1.Visible = True
            If Types_List.Text = "S" Then
                Me.Text1.Text = ""
            End If
            If Types_List.Text = "N" Then
                Me.Text1.Text = "0"
            End If
        End If
    End Sub
    '----------------------------------------------------------------------------------------
    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        ' Both tables are read first because C_Labels and the Adds below index TAdditional07 and
        ' TWarehouses01.
        Read_TAdditional(7)
        Read_TWarehouses(2)
        C_Labels()
        List1.Items.Clear()
        Text1.Clear()
        Field_List.Items.Clear()
        Types_List.Items.Clear()
        List1.Items.Add(TWarehouses01(8))
        Field_List.Items.Add("[NameA]")
        Types_List.Items.Add("S")
        List1.Items.Add(TWarehouses01(9))
        Field_List.Items.Add("[NameE]")
        Types_List.Items.Add("S")
        List1.Items.Add(TWarehouses01(10))
        Field_List.Items.Add("[Quality]")
        Types_List.Items.Add("S")
        List1.Items.Add(TWarehouses01(11))
        Field_List.Items.Add("[SGroup]")
        Types_List.Items.Add("S")
        ' [RMoney], and [NoPec] further down, appear here but not in Read_List3, so they can be
        ' assigned but never used as a source column.
        List1.Items.Add(TWarehouses01(12))
        Field_List.Items.Add("[RMoney]")
        Types_List.Items.Add("S")
        List1.Items.Add(TWarehouses01(13))
        Field_List.Items.Add("[Mensure]")
        Types_List.Items.Add("S")
        List1.Items.Add(TWarehouses01(14))
        Field_List.Items.Add("[Source]")
        Types_List.Items.Add("S")
        List1.Items.Add(TWarehouses01(15))
        Field_List.Items.Add("[Place]")
        Types_List.Items.Add("S")
        List1.Items.Add(TWarehouses01(16))
        Field_List.Items.Add("[Maker]")
        Types_List.Items.Add("S")
        List1.Items.Add(TWarehouses01(17))
        Field_List.Items.Add("[Color]")
        Types_List.Items.Add("S")
        List1.Items.Add(TWarehouses01(18))
        Field_List.Items.Add("[Origin]")
        Types_List.Items.Add("S")
        List1.Items.Add(TWarehouses01(19))
        Field_List.Items.Add("[NoTK]")
        Types_List.Items.Add("S")
        List1.Items.Add(TWarehouses01(20))
        Field_List.Items.Add("[NoPec]")
        Types_List.Items.Add("S")
        List1.Items.Add(TWarehouses01(21))
        Field_List.Items.Add("[Money]")
        Types_List.Items.Add("S")
        List1.Items.Add(TWarehouses01(114))
        Field_List.Items.Add("[B_Mensure]")
        Types_List.Items.Add("S")
        List1.Items.Add(TWarehouses01(22))
        Field_List.Items.Add("[NumLow]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(23))
        Field_List.Items.Add("[NumHigh]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(24))
        Field_List.Items.Add("[NH]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(25))
        Field_List.Items.Add("[VAT]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(26))
        Field_List.Items.Add("[B_Color]")
        Types_List.Items.Add("S")
        List1.Items.Add(TWarehouses01(33))
        Field_List.Items.Add("[Type1]")
        Types_List.Items.Add("S")

        List1.Items.Add(TWarehouses01(36) & " (1)")
        Field_List.Items.Add("[Serial1]")
        Types_List.Items.Add("S")

        List1.Items.Add(TWarehouses01(79) & " (1)")
        Field_List.Items.Add("[PurF11]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(80) & " (1)")
        Field_List.Items.Add("[PurF12]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(81) & " (1)")
        Field_List.Items.Add("[Pur01]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(82) & " (1)")
        Field_List.Items.Add("[Pur02]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(83) & " (1)")
        Field_List.Items.Add("[Pur03]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(84) & " (1)")
        Field_List.Items.Add("[Pur04]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(85) & " (1)")
        Field_List.Items.Add("[Pur05]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(86) & " (1)")
        Field_List.Items.Add("[Pur06]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(73) & " (1)")
        Field_List.Items.Add("[Sale01]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(74) & " (1)")
        Field_List.Items.Add("[Sale02]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(75) & " (1)")
        Field_List.Items.Add("[Sale03]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(76) & " (1)")
        Field_List.Items.Add("[Sale04]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(77) & " (1)")
        Field_List.Items.Add("[Sale05]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(78) & " (1)")
        Field_List.Items.Add("[Sale06]")
        Types_List.Items.Add("N")

        List1.Items.Add(TWarehouses01(87) & " (1)")
        Field_List.Items.Add("[LSale1]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(88) & " (1)")
        Field_List.Items.Add("[OSale1]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(89) & " (1)")
        Field_List.Items.Add("[WSale1]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(90) & " (1)")
        Field_List.Items.Add("[ASale1]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(91) & " (1)")
        Field_List.Items.Add("[B_Pur11]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(34))
        Field_List.Items.Add("[Type2]")
        Types_List.Items.Add("S")
        List1.Items.Add(TWarehouses01(36) & " (2)")
        Field_List.Items.Add("[Serial2]")
        Types_List.Items.Add("S")

        List1.Items.Add(TWarehouses01(79) & " (2)")
        Field_List.Items.Add("[PurF21]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(80) & " (2)")
        Field_List.Items.Add("[PurF22]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(81) & " (2)")
        Field_List.Items.Add("[Pur11]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(82) & " (2)")
        Field_List.Items.Add("[Pur12]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(83) & " (2)")
        Field_List.Items.Add("[Pur13]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(84) & " (2)")
        Field_List.Items.Add("[Pur14]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(85) & " (2)")
        Field_List.Items.Add("[Pur15]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(86) & " (2)")
        Field_List.Items.Add("[Pur16]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(73) & " (2)")
        Field_List.Items.Add("[Sale11]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(74) & " (2)")
        Field_List.Items.Add("[Sale12]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(75) & " (2)")
        Field_List.Items.Add("[Sale13]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(76) & " (2)")
        Field_List.Items.Add("[Sale14]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(77) & " (2)")
        Field_List.Items.Add("[Sale15]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(78) & " (2)")
        Field_List.Items.Add("[Sale16]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(87) & " (2)")
        Field_List.Items.Add("[LSale2]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(88) & " (2)")
        Field_List.Items.Add("[OSale2]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(89) & " (2)")
        Field_List.Items.Add("[WSale2]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(90) & " (2)")
        Field_List.Items.Add("[ASale2]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(91) & " (2)")
        Field_List.Items.Add("[B_Pur12]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(35))
        Field_List.Items.Add("[GCode]")
        Types_List.Items.Add("S")
        ' The concatenation gives the same ' (3)' suffix as the other entries in the third group.
        List1.Items.Add(TWarehouses01(36) & " (" & 3 & ")")
        Field_List.Items.Add("[NoTKE]")
        Types_List.Items.Add("S")
        List1.Items.Add(TWarehouses01(79) & " (3)")
        Field_List.Items.Add("[B_PurF11]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(80) & " (3)")
        Field_List.Items.Add("[B_PurF12]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(81) & " (3)")
        Field_List.Items.Add("[B_Pur01]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(82) & " (3)")
        Field_List.Items.Add("[B_Pur02]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(83) & " (3)")
        Field_List.Items.Add("[B_Pur03]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(84) & " (3)")
        Field_List.Items.Add("[B_Pur04]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(85) & " (3)")
        Field_List.Items.Add("[B_Pur05]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(86) & " (3)")
        Field_List.Items.Add("[B_Pur06]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(73) & " (3)")
        Field_List.Items.Add("[B_Sale01]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(74) & " (3)")
        Field_List.Items.Add("[B_Sale02]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(75) & " (3)")
        Field_List.Items.Add("[B_Sale03]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(76) & " (3)")
        Field_List.Items.Add("[B_Sale04]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(77) & " (3)")
        Field_List.Items.Add("[B_Sale05]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(78) & " (3)")
        Field_List.Items.Add("[B_Sale06]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(87) & " (3)")
        Field_List.Items.Add("[B_LSale1]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(88) & " (3)")
        Field_List.Items.Add("[B_OSale1]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(89) & " (3)")
        Field_List.Items.Add("[B_WSale1]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(90) & " (3)")
        Field_List.Items.Add("[B_ASale1]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(91) & " (3)")
        Field_List.Items.Add("[B_Pur13]")
        Types_List.Items.Add("N")
        List1.Items.Add(TWarehouses01(37) & " (1)")
        Field_List.Items.Add("[NumType]")
        Types_List.Items.Add("N")
        ' As a target [NoPecE] is named plainly; as a source Read_List3 offers it only through Val
        ' or CAST.
        List1.Items.Add(TWarehouses01(37) & " (2)")
        Field_List.Items.Add("[NoPecE]")
        Types_List.Items.Add("N")
        ' [NumG] and [DefType] have type B, so Read_List3 gives them no source columns and
        ' List1_SelectedIndexChanged offers plain assignment only.
        List1.Items.Add(TWarehouses01(92))
        Field_List.Items.Add("[NumG]")
        Types_List.Items.Add("B")

        List1.Items.Add(TWarehouses01(27))
        Field_List.Items.Add("[Note]")
        Types_List.Items.Add("S")
        List1.Items.Add(TWarehouses01(30))
        Field_List.Items.Add("[DefType]")
        Types_List.Items.Add("B")

        ' Selecting the first entry raises List1_SelectedIndexChanged, which fills List2, List3
        ' and ComboBox1; ComboBox1 can only take an index once that has added its items.
        List1.SelectedIndex = 0
        ComboBox1.SelectedIndex = 0
    End Sub
    '----------------------------------------------------------------------------------------
    Private Sub List1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles List1.SelectedIndexChanged
        On Error Resume Next
        Types_List.SelectedIndex = List1.SelectedIndex
        Field_List.SelectedIndex = List1.SelectedIndex
        Read_List2()
        Read_List3(Types_List.SelectedItem)
        ComboBox1.Items.Clear()
        ComboBox1.Items.Add(TAdditional07(3))
        ' [NumType], [NoPecE], [Type1], [Type2] and [GCode] allow plain assignment only. Other N
        ' columns typed in Text1 get seven operations: assign, add, subtract, multiply, divide,
        ' value minus column and value divided by column. S columns typed in Text1 get assign,
        ' append and prepend, and List2 or B columns get assign only. For example, [VAT] lists
        ' seven operations, [Note] three and [SGroup] one.
        If Field_List.SelectedItem <> "[NumType]" And Field_List.SelectedItem <> "[NoPecE]" And Field_List.SelectedItem <> "[Type1]" And Field_List.SelectedItem <> "[Type2]" And Field_List.SelectedItem <> "[GCode]" Then
            If (Types_List.Items(List1.SelectedIndex) = "N" Or Types_List.Items(List1.SelectedIndex) = "S") And List2.Visible = False Then
                ComboBox1.Items.Add(TAdditional07(4))
            End If
            If (Types_List.Items(List1.SelectedIndex) = "N") Then
                ComboBox1.Items.Add(TAdditional07(5))
            End If
            If (Types_List.Items(List1.SelectedIndex) = "N") Then
                ComboBox1.Items.Add(TAdditional07(6))
                ComboBox1.Items.Add(TAdditional07(7))
                ComboBox1.Items.Add(TAdditional07(8))
                ComboBox1.Items.Add(TAdditional07(9))
            End If
            If Types_List.Items(List1.SelectedIndex) = "S" And List2.Visible = False Then
                ComboBox1.Items.Add(TAdditional07(10))
            End If
        End If

        ' The list was just cleared, so selecting index 0 is a real change. It raises
        ' ComboBox1_SelectedIndexChanged, which rebuilds SSet and Label5 as a plain assignment for
        ' the new column.
        ComboBox1.SelectedIndex = 0
        ' For N columns this turns the 0 written by Read_List2 into an empty box and raises
        ' Text1_TextChanged; Val reads the empty text as 0.
        Text1.Text = ""
        ' Setting the ListBox Text selects the matching column, so an operation defaults to
        ' working on the target itself, e.g. [VAT] = Round([VAT] + 5, 2). List3 is then moved to
        ' the caption at the same index.
        Field_List3.Text = Field_List.Text
        List3.SelectedIndex = Field_List3.SelectedIndex
    End Sub
    '----------------------------------------------------------------------------------------
    Private Sub List2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles List2.SelectedIndexChanged, List3.SelectedIndexChanged
        If List2.Visible = False Then
            Exit Sub
        End If
        ' Field_List3 follows List3 by index, so Field_List3.Text gives the SQL name of the source
        ' column for the append and prepend cases.
        Field_List3.SelectedIndex = List3.SelectedIndex
        Select Case ComboBox1.Text
            Case TAdditional07(3)
                Label5.Text = List1.Text & " = '" & List2.Text & "'"
                ' Fixed choices are stored by position and not by caption: the second UnitPrice2
                ' entry (index 14) writes [RMoney] = '1', and [NumG] values are written without
                ' quotes.
                If Field_List.Text = "[NoPec]" And List2.Text = ProductType2(0) Then
                    SSet = Field_List.Text & " = '0'"
                ElseIf Field_List.Text = "[NoPec]" And List2.Text = ProductType2(1) Then
                    SSet = Field_List.Text & " = '1'"
                ElseIf Field_List.Text = "[RMoney]" And List2.Text = UnitPrice2(13) Then
                    SSet = Field_List.Text & " = '0'"
                ElseIf Field_List.Text = "[RMoney]" And List2.Text = UnitPrice2(14) Then
                    SSet = Field_List.Text & " = '1'"
                ElseIf Field_List.Text = "[RMoney]" And List2.Text = UnitPrice2(15) Then
                    SSet = Field_List.Text & " = '2'"
                ElseIf Field_List.Text = "[RMoney]" And List2.Text = UnitPrice2(16) Then
                    SSet = Field_List.Text & " = '3'"
                ElseIf Field_List.Text = "[RMoney]" And List2.Text = UnitPrice2(17) Then
                    SSet = Field_List.Text & " = '4'"
                ElseIf Field_List.Text = "[NumG]" And List2.Text = TWarehouses01(33) Then
                    SSet = Field_List.Text & " = 0"
                ElseIf Field_List.Text = "[NumG]" And List2.Text = TWarehouses01(34) Then
                    SSet = Field_List.Text & " = 1"
                ElseIf Field_List.Text = "[NumG]" And List2.Text = TWarehouses01(35) Then
                    SSet = Field_List.Text & " = 2"
                ElseIf Field_List.Text = "[DefType]" And List2.Text = "" And DatabaseType <> 1 Then
                    SSet = Field_List.Text & " = 'False'"
                ElseIf Field_List.Text = "[DefType]" And List2.Text = "" And DatabaseType = 1 Then
                    SSet = Field_List.Text & " = False"

                ElseIf Field_List.Text = "[DefType]" And List2.Text = "X" And DatabaseType <> 1 Then
                    SSet = Field_List.Text & " = 'True'"
                ElseIf Field_List.Text = "[DefType]" And List2.Text = "X" And DatabaseType = 1 Then
                    SSet = Field_List.Text & " = True"

                Else
                    ' Any other choice, such as a loaded [SGroup] name, is written as a quoted
                    ' literal with each single quote doubled so it stays inside the literal; it's
                    ' becomes 'it''s'.
                    SSet = Field_List.Text & " = '" & Replace(List2.Text, "'", "''") & "'"
                End If
            Case TAdditional07(4)
                ' The preview uses captions while SSet uses column names, so Label5 reads like a
                ' sentence and SSet like SQL for the same assignment.
                Label5.Text = List1.Text & " = " & List3.Text & " + '" & List2.Text & "'"
                SSet = Field_List.Text & " = " & Field_List3.Text & " + '" & Replace(List2.Text, "'", "''") & "'"
            Case TAdditional07(10)
                Label5.Text = List1.Text & " = " & List2.Text & " + '" & List3.Text & "'"
                SSet = Field_List.Text & " = " & List2.Text & " + '" & Field_List3.Text & "'"
        End Select
    End Sub
    '----------------------------------------------------------------------------------------
    Private Sub Date1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Date1.ValueChanged
        If DatabaseType = 1 Then
            Label5.Text = List1.Text & " = #" & Format(Date1.Value, "dd/MM/yyyy") & "#"
            SSet = Field_List.Text & " = #" & Format(Date1.Value, S_Date) & "#"
        Else
            Label5.Text = List1.Text & " = '" & Format(Date1.Value, "dd/MM/yyyy") & "'"
            SSet = Field_List.Text & " = '" & Format(Date1.Value, S_Date) & "'"
        End If
    End Sub
    '----------------------------------------------------------------------------------------
    Private Sub Text1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text1.TextChanged, List3.SelectedIndexChanged
        If List2.Visible = True Then
            Exit Sub
        End If
        Field_List3.SelectedIndex = List3.SelectedIndex
        Select Case ComboBox1.Text
            Case TAdditional07(3)
                ' These two columns may not be zero: an empty entry or a 0 is replaced by 1. That
                ' assignment raises this handler again, which then finds 1 and carries on.
                If Field_List.SelectedItem = "[NumType]" Or Field_List.SelectedItem = "[NoPecE]" Then
                    If Val(Text1.Text) = 0 Then Text1.Text = 1
                End If
                If Types_List.Text = "S" Then
                    Label5.Text = List1.Text & " = '" & Text1.Text & "'"
                    SSet = Field_List.Text & " = '" & Replace(Text1.Text, "'", "''") & "'"
                ElseIf Types_List.Text = "N" Then
                    Label5.Text = List1.Text & " = " & Val(Text1.Text)
                    SSet = Field_List.Text & " = " & Str(Val(Text1.Text))
                End If
            Case TAdditional07(4)
                If Types_List.Text = "S" Then
                    Label5.Text = List1.Text & " = " & List3.Text & " + '" & Text1.Text & "'"
                    SSet = Field_List.Text & " = " & Field_List3.Text & " + '" & Replace(Text1.Text, "'", "''") & "'"
                ElseIf Types_List.Text = "N" Then
                    Label5.Text = List1.Text & " = " & List3.Text & " + " & Val(Text1.Text)
                    ' For N columns operation 4 adds. With [NumLow] as source, 5 typed and
                    ' Users_Digits 2, SSet is [NumLow] = Round([NumLow] +  5, 2), with two spaces
                    ' because of Str.
                    SSet = Field_List.Text & " = Round(" & Field_List3.Text & " + " & Str(Val(Text1.Text)) & ", " & Users_Digits & ")"
                End If
            Case TAdditional07(5)
                Label5.Text = List1.Text & " = " & List3.Text & " - " & Val(Text1.Text)
                SSet = Field_List.Text & " = Round(" & Field_List3.Text & " - " & Str(Val(Text1.Text)) & ", " & Users_Digits & ")"
            Case TAdditional07(6)
                Label5.Text = List1.Text & " = " & List3.Text & " × " & Val(Text1.Text)
                SSet = Field_List.Text & " = Round(" & Field_List3.Text & " * " & Str(Val(Text1.Text)) & ", " & Users_Digits & ")"
            Case TAdditional07(7)
                ' A zero or unreadable divisor is treated as 1 in both the preview and the SQL,
                ' without changing Text1, so the column keeps its value instead of being divided
                ' by zero.
                Dim Divisor As Double = Val(Text1.Text)
                If Divisor = 0 Then Divisor = 1
                Label5.Text = List1.Text & " = " & List3.Text & " ÷ " & Divisor
                SSet = Field_List.Text & " = Round(" & Field_List3.Text & " / " & Str(Divisor) & ", " & Users_Digits & ")"
            Case TAdditional07(8)
                ' Operations 8 and 9 put the typed value first: value minus column and value
                ' divided by column.
                Label5.Text = List1.Text & " = " & Val(Text1.Text) & " - " & List3.Text
                SSet = Field_List.Text & " = Round(" & Str(Val(Text1.Text)) & " - " & Field_List3.Text & ", " & Users_Digits & ")"
            Case TAdditional07(9)
                Label5.Text = List1.Text & " = " & Val(Text1.Text) & " ÷ " & List3.Text
                SSet = Field_List.Text & " = Round(" & Str(Val(Text1.Text)) & " / " & Field_List3.Text & ", " & Users_Digits & ")"
            Case TAdditional07(10)
                ' Operation 10 puts the typed text in front of the source column's current text.
                Label5.Text = List1.Text & " = '" & Text1.Text & "' + " & List3.Text
                SSet = Field_List.Text & " = '" & Replace(Text1.Text, "'", "''") & "' + " & Field_List3.Text
        End Select
    End Sub
    '----------------------------------------------------------------------------------------
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged, List3.SelectedIndexChanged
        Field_List3.SelectedIndex = List3.SelectedIndex
        Select Case ComboBox1.Text
            Case TAdditional07(3)
                ' Plain assignment needs no source column, so List3 is hidden.
                List3.Visible = False
                If List2.Visible = True Then
                    Label5.Text = List1.Text & " = '" & List2.Text & "'"
                    If Field_List.Text = "[NoPec]" And List2.Text = ProductType2(0) Then
                        SSet = Field_List.Text & " = '0'"
                    ElseIf Field_List.Text = "[NoPec]" And List2.Text = ProductType2(1) Then
                        SSet = Field_List.Text & " = '1'"
                    ElseIf Field_List.Text = "[RMoney]" And List2.Text = UnitPrice2(13) Then
                        SSet = Field_List.Text & " = '0'"
                    ElseIf Field_List.Text = "[RMoney]" And List2.Text = UnitPrice2(14) Then
                        SSet = Field_List.Text & " = '1'"
                    ElseIf Field_List.Text = "[RMoney]" And List2.Text = UnitPrice2(15) Then
                        SSet = Field_List.Text & " = '2'"
                    ElseIf Field_List.Text = "[RMoney]" And List2.Text = UnitPrice2(16) Then
                        SSet = Field_List.Text & " = '3'"
                    ElseIf Field_List.Text = "[RMoney]" And List2.Text = UnitPrice2(17) Then
                        SSet = Field_List.Text & " = '4'"
                    ElseIf Field_List.Text = "[NumG]" And List2.Text = TWarehouses01(33) Then
                        SSet = Field_List.Text & " = 0"
                    ElseIf Field_List.Text = "[NumG]" And List2.Text = TWarehouses01(34) Then
                        SSet = Field_List.Text & " = 1"
                    ElseIf Field_List.Text = "[NumG]" And List2.Text = TWarehouses01(35) Then
                        SSet = Field_List.Text & " = 2"
                    ElseIf Field_List.Text = "[DefType]" And List2.Text = "" And DatabaseType <> 1 Then
                        SSet = Field_List.Text & " = 'False'"
                    ElseIf Field_List.Text = "[DefType]" And List2.Text = "" And DatabaseType = 1 Then
                        SSet = Field_List.Text & " = False"

                    ElseIf Field_List.Text = "[DefType]" And List2.Text = "X" And DatabaseType <> 1 Then
                        SSet = Field_List.Text & " = 'True'"
                    ElseIf Field_List.Text = "[DefType]" And List2.Text = "X" And DatabaseType = 1 Then
                        SSet = Field_List.Text & " = True"
                    Else
                        SSet = Field_List.Text & " = '" & Replace(List2.Text, "'", "''") & "'"
                    End If
                ElseIf Date1.Visible = True And DatabaseType = 1 Then
                    Label5.Text = List1.Text & " = #" & Format(Date1.Value, "dd/MM/yyyy") & "#"
                    SSet = Field_List.Text & " = #" & Format(Date1.Value, S_Date) & "#"
                ElseIf Date1.Visible = True And DatabaseType <> 1 Then
                    Label5.Text = List1.Text & " = '" & Format(Date1.Value, "dd/MM/yyyy") & "'"
                    SSet = Field_List.Text & " = '" & Format(Date1.Value, S_Date) & "'"
                ElseIf Text1.Visible = True Then
                    If Types_List.Text = "S" Then
                        Label5.Text = List1.Text & " = '" & Text1.Text & "'"
                        SSet = Field_List.Text & " = '" & Replace(Text1.Text, "'", "''") & "'"
                    ElseIf Types_List.Text = "N" Then
                        Label5.Text = List1.Text & " = " & Val(Text1.Text)
                        SSet = Field_List.Text & " = " & Str(Val(Text1.Text))
                    End If
                End If
            Case TAdditional07(4)
                List3.Visible = True
                ' The List2 form of append applies to non-B columns only.
                If List2.Visible = True And Types_List.Text <> "B" Then
                    Label5.Text = List1.Text & " = " & List3.Text & " + '" & List2.Text & "'"
                    SSet = Field_List.Text & " = " & Field_List3.Text & " + '" & Replace(List2.Text, "'", "''") & "'"
                ElseIf Text1.Visible = True Then
                    If Types_List.Text = "S" Then
                        Label5.Text = List1.Text & " = " & List3.Text & " + '" & Text1.Text & "'"
                        SSet = Field_List.Text & " = " & Field_List3.Text & " + '" & Replace(Text1.Text, "'", "''") & "'"
                    ElseIf Types_List.Text = "N" Then
                        Label5.Text = List1.Text & " = " & List3.Text & " + " & Val(Text1.Text)
                        SSet = Field_List.Text & " = Round(" & Field_List3.Text & " + " & Str(Val(Text1.Text)) & ", " & Users_Digits & ")"
                    End If
                End If
            Case TAdditional07(5)
                List3.Visible = True
                Label5.Text = List1.Text & " = " & List3.Text & " - " & Val(Text1.Text)
                SSet = Field_List.Text & " = Round(" & Field_List3.Text & " - " & Str(Val(Text1.Text)) & ", " & Users_Digits & ")"
            Case TAdditional07(6)
                List3.Visible = True
                Label5.Text = List1.Text & " = " & List3.Text & " × " & Val(Text1.Text)
                SSet = Field_List.Text & " = Round(" & Field_List3.Text & " * " & Str(Val(Text1.Text)) & ", " & Users_Digits & ")"
            Case TAdditional07(7)
                List3.Visible = True
                ' Unlike Text1_TextChanged, this handler writes a zero divisor back into Text1 as
                ' 1. That raises Text1_TextChanged, which rebuilds SSet with the same divisor.
                If Val(Text1.Text) = 0 Then Text1.Text = 1
                Label5.Text = List1.Text & " = " & List3.Text & " ÷ " & Val(Text1.Text)
                SSet = Field_List.Text & " = Round(" & Field_List3.Text & " / " & Str(Val(Text1.Text)) & ", " & Users_Digits & ")"
            Case TAdditional07(8)
                List3.Visible = True
                Label5.Text = List1.Text & " = " & Val(Text1.Text) & " - " & List3.Text
                SSet = Field_List.Text & " = Round(" & Str(Val(Text1.Text)) & " - " & Field_List3.Text & ", " & Users_Digits & ")"
            Case TAdditional07(9)
                List3.Visible = True
                Label5.Text = List1.Text & " = " & Val(Text1.Text) & " ÷ " & List3.Text
                SSet = Field_List.Text & " = Round(" & Str(Val(Text1.Text)) & " / " & Field_List3.Text & ", " & Users_Digits & ")"
            Case TAdditional07(10)
                List3.Visible = True
                Label5.Text = List1.Text & " = '" & Text1.Text & "' + " & List3.Text
                SSet = Field_List.Text & " = '" & Replace(Text1.Text, "'", "''") & "' + " & Field_List3.Text
        End Select
    End Sub
    '----------------------------------------------------------------------------------------
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        On Error Resume Next
        ' A True result from Check_Sync ends the click before the question is shown.
        If Check_Sync(True) = True Then
            Exit Sub
        End If
        If MsgBox(LMessage(109), 35, STitle) = vbYes Then
            ' Open_Net comes before the writes, and each branch below ends with its own Close_Net.
            Open_Net()
            History_Check(183, "", "", "")
            If DatabaseType = 1 Then
                DataUpDate("StockAB", SSet & ", [LastDate] = '" & Format(Now.Date, S_Date) & "', [GNum] = 0", SFilter, "*", "", 0, False)
                Close_Net()
            Else
                ' Every SSet starts with Field_List.Text, so the first three characters identify
                ' the target column. When the target is a B_ column and DatabaseType is not 1,
                ' StockAB only gets the LastDate and GNum stamp. Stock_B then gets SSet, with a
                ' From StockAB filter joined on StockAB.[UUID] = Stock_B.[B_UUID].
                If Mid(SSet, 1, 3) = "[B_" Then
                    Dim SFilter23 As String = SFilter
                    ' The three rewrites run in this order so that [B_ names take the Stock_B.
                    ' prefix first. The general [ rewrite then qualifies the remaining StockAB
                    ' columns, and the third call puts the opening bracket back after Stock_B.;
                    ' going by the arguments, [B_Pur01] ends as Stock_B.[Pur01].
                    SSet = Prefix_Outside_Quotes(SSet, "[B_", "Stock_B.")
                    SSet = Prefix_Outside_Quotes(SSet, "[", "StockAB.[")
                    SSet = Prefix_Outside_Quotes(SSet, "Stock_B.", "Stock_B.[")
                    ' Only the copy of SFilter is qualified: StockAB is stamped with the plain
                    ' filter and Stock_B gets the rewritten copy. The appended And clause expects
                    ' the copy to hold a condition already.
                    SFilter23 = Prefix_Outside_Quotes(SFilter23, "[", "StockAB.[")
                    SFilter23 = " From StockAB " & SFilter23 & " And StockAB.[UUID] = Stock_B.[B_UUID]"
                    DataUpDate("StockAB", "[LastDate] = '" & Format(Now.Date, S_Date) & "', [GNum] = 0", SFilter, "*", "", 0, False)
                    DataUpDate("Stock_B", SSet, SFilter23, "*", "", 0, False)
                    Close_Net()
                Else
                    DataUpDate("StockAB", SSet & ", [LastDate] = '" & Format(Now.Date, S_Date) & "', [GNum] = 0", SFilter, "*", "", 0, False)
                    Close_Net()
                End If
            End If
            ' Yes is set after the update calls so the caller can tell a confirmed change from
            ' Cancel_Button_Click, which returns Cancel.
            Me.DialogResult = System.Windows.Forms.DialogResult.Yes
            Me.Close()
        End If
    End Sub
    '----------------------------------------------------------------------------------------------------
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    '----------------------------------------------------------------------------------------------------
    Private Sub Text1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress
        ' The type is read at List1's index, the same index Types_List is kept at. N columns
        ' accept only backspace (8), minus (45), period (46) and the digits 48 to 57, so Val sees
        ' a plain number. Other columns refuse only the single quote.
        If Types_List.Items(List1.SelectedIndex) = "N" Then
            If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
                e.Handled = False
            Else
                e.Handled = True
            End If
        Else
            If e.KeyChar = "'" Then
                e.Handled = True
            End If
        End If
    End Sub
    '----------------------------------------------------------------------------------------------------
End Class
