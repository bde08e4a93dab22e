' Builds one SQL SET expression that bulk-changes a single column of the stock records matched by
' the global SFilter, and writes it when OK is confirmed. Me_Load fills List1 with captions and
' fills two hidden lists that share List1's indexes: Field_List holds bracketed column names and
' Types_List holds S, N or B. Choosing a row in List1 runs Read_List2 to pick the input control,
' Read_List3 to load the source columns, and then rebuilds the operators in ComboBox1. The
' handlers for List2, List3, Text1, Date1 and ComboBox1 each rewrite the shared SSet string and
' the preview in Label5. OK_Button_Click then passes SSet to DataUpDate.
Imports System
Imports System.Data
Imports System.Data.SqlClient

Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports MySql.Data.Types

Imports System.Data.SQLite


''' <summary>
''' The form depends on globals set elsewhere. Where DatabaseType is 1, the generated SQL uses
''' Val(), #date# delimiters and bare True/False; otherwise it uses CAST, quoted dates and quoted
''' 'True'/'False'. Whenever ComboBox1.Text is compared with TAdditional07(3) to (10), those texts
''' must be distinct, because Select Case takes the first Case that matches.
''' </summary>
Public Class FrmChangeA

    ''' <summary>
    ''' Scratch DataSet for the lookup queries in Read_List2. DS.Clear runs after each copy into
    ''' List2, so the next lookup starts with no leftover rows.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' The SET clause sent to DataUpDate, for example "[Sale01] = Round([Pur01] +  10, 2)". It
    ''' always begins with Field_List.Text. OK_Button_Click depends on that to spot [B_ target
    ''' columns.
    ''' </summary>
    Dim SSet As String = ""
    ''' <summary>
    ''' Never placed on the form; it is only used as a parallel lookup list. S marks free text, N
    ''' marks numeric and B marks choice-only columns. This value controls the operators offered,
    ''' the key filter and the way values are quoted. Text returns the selected item, so its
    ''' SelectedIndex must be kept in step with List1.
    ''' </summary>
    Dim Types_List As New ListBox
    ''' <summary>
    ''' Bracketed column names at the same indexes as List1 and Types_List. The selected entry is
    ''' the target column written at the start of SSet.
    ''' </summary>
    Dim Field_List As New ListBox

    ''' <summary>
    ''' Sets the form captions from the text tables. Me_Load calls it only after Read_TAdditional(7)
    ''' and Read_TWarehouses(2), because it indexes TAdditional07.
    ''' </summary>
    Private Sub C_Labels()
        Me.Text = TAdditional07(0)
        Label2.Text = TAdditional07(1)
        Label1.Text = TAdditional07(2)
        OK_Button.Text = LCommand(8)
        Cancel_Button.Text = LCommand(9)
    End Sub

    ''' <summary>
    ''' Fills List3 with captions and Field_List3 with matching column expressions; these are the
    ''' source columns that operators can read from. Both lists are cleared first, so repeated calls
    ''' on each List1 change do not pile up entries. Any SType other than "S" or "N", such as "B",
    ''' leaves both lists empty.
    ''' </summary>
    Private Sub Read_List3(ByVal SType As String)
        On Error Resume Next
        List3.Items.Clear()
        Field_List3.Items.Clear()

        ' The captions and bracket texts here must match the ones in Me_Load exactly.
        ' List1_SelectedIndexChanged finds the default source by matching Field_List's text inside
        ' Field_List3.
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

            ' The " (1)", " (2)" and " (3)" suffixes tell apart captions that reuse the same
            ' TWarehouses01 entry. For example, Serial1, Serial2 and NoTKE all use
            ' TWarehouses01(36).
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

        ' Numeric source columns, grouped in three blocks marked (1), (2) and (3). The same
        ' ordering is used in Me_Load.
        If SType = "N" Then
            List3.Items.Add(TWarehouses01(22))
            Field_List3.Items.Add("[NumLow]")

            List3.Items.Add(TWarehouses01(23))
            Field_List3.Items.Add("[NumHigh]")

            List3.Items.Add(TWarehouses01(24))
            Field_List3.Items.Add("[NH]")

            List3.Items.Add(TWarehouses01(25))
            Field_List3.Items.Add("[VAT]")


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
            ' "عدد الوحدات" 
            List3.Items.Add(TWarehouses01(37) & " (1)")
            Field_List3.Items.Add("[NumType]")
            'رقم الصنف الجزئي (فاتورة المبيعات)
            List3.Items.Add(TWarehouses01(37) & " (2)")
            ' This entry is an expression rather than a bare column, so the value is turned into a
            ' number before any arithmetic: Val() when DatabaseType is 1, CAST AS float otherwise.
            ' Its text is not "[NoPecE]", so choosing [NoPecE] in List1 finds no matching entry,
            ' and no source column is preselected.
            If DatabaseType = 1 Then
                Field_List3.Items.Add("Val([NoPecE])")
            Else
                Field_List3.Items.Add("CAST([NoPecE] AS float)")
            End If

        End If

    End Sub

    ''' <summary>
    ''' Chooses the input control for the column in Field_List.Text. Fixed sets of values use List2,
    ''' the [Date] branch uses Date1, and everything else uses Text1. It reads Field_List.Text, so
    ''' the caller must select the matching Field_List row first. Each branch sets all three Visible
    ''' flags, and the operator list and every SSet handler branch on those flags.
    ''' </summary>
    Private Sub Read_List2()
        On Error Resume Next
        List2.Items.Clear()

        If Field_List.Text = "[Money]" Then

            ' The choices for [Money] come from the Money column of every ACC_Y row.
            Read_To_DataSet("SELECT * FROM ACC_Y", "ACC_Y", DS)

            For I As Integer = 0 To DS.Tables("ACC_Y").Rows.Count - 1
                List2.Items.Add(DS.Tables("ACC_Y").Rows(I).Item("Money").ToString)
            Next
            DS.Clear()

            Text1.Visible = False
            Date1.Visible = False
            List2.Visible = True
            ' If the query returns no rows, Items(0) raises an error. On Error Resume Next skips
            ' it, which leaves List2 visible but empty.
            List2.Text = List2.Items(0).ToString

            Exit Sub
        End If

        If Field_List.Text = "[SGroup]" Then

            ' The choices for [SGroup] come from the Name column of Stock_W.
            Read_To_DataSet("SELECT * FROM Stock_W", "Stock_W", DS)

            For I As Integer = 0 To DS.Tables("Stock_W").Rows.Count - 1
                List2.Items.Add(DS.Tables("Stock_W").Rows(I).Item("Name").ToString)
            Next
            DS.Clear()

            Text1.Visible = False
            Date1.Visible = False
            List2.Visible = True
            List2.Text = List2.Items(0).ToString

            Exit Sub
        End If

        If Field_List.Text = "[NoTK]" Then

            ' Group By gives each distinct NoTK value already present in Stock_A once. For
            ' example, rows holding A, A and B list only A and B.
            Read_To_DataSet("SELECT [NoTK] FROM Stock_A Group By [NoTK]", "Stock_A", DS)

            For I As Integer = 0 To DS.Tables("Stock_A").Rows.Count - 1
                List2.Items.Add(DS.Tables("Stock_A").Rows(I).Item("NoTK").ToString)
            Next
            DS.Clear()

            Text1.Visible = False
            Date1.Visible = False
            List2.Visible = True
            List2.Text = List2.Items(0).ToString

            Exit Sub
        End If

        If Field_List.Text = "[NoPec]" Then

            ' Two captions. The SSet handlers turn these into the stored codes '0' and '1'.
            List2.Items.Add(ProductType1(0))
            List2.Items.Add(ProductType1(1))

            Text1.Visible = False
            Date1.Visible = False
            List2.Visible = True
            List2.SelectedIndex = 0

            Exit Sub
        End If

        ' Three captions, in the order that the handlers map to the unquoted codes 0, 1 and 2.
        If Field_List.Text = "[NumG]" Then

            List2.Items.Add(TWarehouses01(33))
            List2.Items.Add(TWarehouses01(34))
            List2.Items.Add(TWarehouses01(35))

            Text1.Visible = False
            Date1.Visible = False
            List2.Visible = True
            List2.SelectedIndex = 0

            Exit Sub
        End If

        ' Five captions. The handlers map UnitPrice1(13) to (17) onto the quoted codes '0' to '4'.
        If Field_List.Text = "[RMoney]" Then

            List2.Items.Add(UnitPrice1(13))
            List2.Items.Add(UnitPrice1(14))
            List2.Items.Add(UnitPrice1(15))
            List2.Items.Add(UnitPrice1(16))
            List2.Items.Add(UnitPrice1(17))

            Text1.Visible = False
            Date1.Visible = False
            List2.Visible = True
            List2.SelectedIndex = 0

            Exit Sub
        End If

        ' Date columns show the date picker, which starts at today's date with no time part.
        If Field_List.Text = "[Date]" Then
            List2.Visible = False
            Text1.Visible = False
            Date1.Visible = True
            Date1.Text = Microsoft.VisualBasic.Now.Date
            Exit Sub
        End If

        ' A blank entry and "X". The handlers turn these into False and True. Setting List2.Text
        ' to "" selects the blank entry.
        If Field_List.Text = "[DefType]" Then

            List2.Items.Add("")
            List2.Items.Add("X")

            Text1.Visible = False
            Date1.Visible = False
            List2.Visible = True
            List2.Text = ""

            Exit Sub
        End If

        ' Free-text columns. Both B columns, [NumG] and [DefType], have returned earlier, so only
        ' S and N reach this point.
        List2.Visible = False
        Date1.Visible = False
        Text1.Visible = True

        If Types_List.Text = "S" Then Text1.Text = ""

        If Types_List.Text = "N" Then Text1.Text = "0"
    End Sub

    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        On Error Resume Next
        ' Runs before anything below reads TAdditional07 or TWarehouses01.
        Read_TAdditional(7)
        Read_TWarehouses(2)
        C_Labels()

        ' Clears everything, so loading the form again cannot add the rows twice.
        List1.Items.Clear()
        Text1.Clear()
        Field_List.Items.Clear()
        Types_List.Items.Clear()

        ' Each group of three lines adds one row to List1, Field_List and Types_List together; the
        ' order of the groups sets the shared index. A new column needs all three added at the
        ' same position. If it should also act as a source, it needs a matching entry in
        ' Read_List3.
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

        ' Typed S, yet Read_List2 shows a fixed List2 for it. Its value is therefore stored as a
        ' quoted code rather than typed text.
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

        List1.Items.Add(TWarehouses01(36) & " (3)")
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

        ' "عدد الوحدات" 
        List1.Items.Add(TWarehouses01(37) & " (1)")
        Field_List.Items.Add("[NumType]")
        Types_List.Items.Add("N")
        'رقم الصنف الجزئي (فاتورة المبيعات)
        List1.Items.Add(TWarehouses01(37) & " (2)")
        Field_List.Items.Add("[NoPecE]")
        Types_List.Items.Add("N")

        ' B marks columns that only accept a choice from List2 and get no arithmetic or text
        ' operators.
        List1.Items.Add(TWarehouses01(92))
        Field_List.Items.Add("[NumG]")
        Types_List.Items.Add("B")

        List1.Items.Add(TWarehouses01(27))
        Field_List.Items.Add("[Note]")
        Types_List.Items.Add("S")

        List1.Items.Add(TWarehouses01(30))
        Field_List.Items.Add("[DefType]")
        Types_List.Items.Add("B")

        ' Setting List1.SelectedIndex raises List1_SelectedIndexChanged. That handler fills List2,
        ' List3 and ComboBox1 for the first column, so ComboBox1 has items by the next line.
        List1.SelectedIndex = 0
        ComboBox1.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Reconfigures the whole form for the newly chosen target column. The order of the steps
    ''' matters, because each step reads state left by the one before.
    ''' </summary>
    Private Sub List1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles List1.SelectedIndexChanged
        On Error Resume Next

        ' Must come first: Read_List2 reads Field_List.Text, and Read_List3 reads
        ' Types_List.SelectedItem.
        Types_List.SelectedIndex = List1.SelectedIndex
        Field_List.SelectedIndex = List1.SelectedIndex

        Read_List2()

        Read_List3(Types_List.SelectedItem)

        ' The operators are rebuilt from scratch. The handlers match on each item's text, not its
        ' position, so the order here does not change meaning. TAdditional07(3), the plain
        ' assignment, is always present.
        ComboBox1.Items.Clear()

        ComboBox1.Items.Add(TAdditional07(3))

        ' These five columns only ever get plain assignment. For example, [Maker] with Text1 gets
        ' items 3, 4 and 10; [Pur01] gets 3 to 9; [Money] and [NumG] get only 3.
        If Field_List.SelectedItem <> "[NumType]" And Field_List.SelectedItem <> "[NoPecE]" And Field_List.SelectedItem <> "[Type1]" And Field_List.SelectedItem <> "[Type2]" And Field_List.SelectedItem <> "[GCode]" Then

            ' Append is offered only for typed values. It depends on List2.Visible, which
            ' Read_List2 has just set.
            If ((Types_List.Items(List1.SelectedIndex) = "N") Or (Types_List.Items(List1.SelectedIndex) = "S")) And List2.Visible = False Then

                ComboBox1.Items.Add(TAdditional07(4))

            End If

            ' Subtraction, offered for numeric columns only.
            If Types_List.Items(List1.SelectedIndex) = "N" Then

                ComboBox1.Items.Add(TAdditional07(5))

            End If

            ' Multiply, divide, and the two reversed forms (value minus column, value divided by
            ' column), all for numeric columns only.
            If Types_List.Items(List1.SelectedIndex) = "N" Then

                ComboBox1.Items.Add(TAdditional07(6))
                ComboBox1.Items.Add(TAdditional07(7))
                ComboBox1.Items.Add(TAdditional07(8))
                ComboBox1.Items.Add(TAdditional07(9))

            End If

            ' Prefix (the typed text placed before a column) is offered for free-text S columns
            ' only.
            If Types_List.Items(List1.SelectedIndex) = "S" And List2.Visible = False Then

                ComboBox1.Items.Add(TAdditional07(10))

            End If

        End If

        ' Going back to plain assignment and clearing Text1 makes their handlers rebuild SSet and
        ' Label5 for the new column.
        ComboBox1.SelectedIndex = 0
        Text1.Text = ""
        ' Preselects the target column itself as the default source by matching its text. When
        ' nothing matches, Field_List3.SelectedIndex stays -1, and List3 gets the same value.
        Field_List3.Text = Field_List.Text

        List3.SelectedIndex = Field_List3.SelectedIndex


    End Sub

    ''' <summary>
    ''' Builds SSet from the List2 choice. It also runs when List3 changes, so the source column in
    ''' append mode stays current.
    ''' </summary>
    Private Sub List2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles List2.SelectedIndexChanged,
        List3.SelectedIndexChanged
        ' When List2 is hidden, Text1_TextChanged or Date1_ValueChanged own SSet, so this handler
        ' must not overwrite it.
        If List2.Visible = False Then Exit Sub

        ' Keeps Field_List3 on the same index as List3, so that Field_List3.Text is the column
        ' expression for the chosen caption.
        Field_List3.SelectedIndex = List3.SelectedIndex

        Select Case ComboBox1.Text

            ' Plain assignment. Fixed-choice columns store a code rather than the caption shown,
            ' and each If stops at the first match.
            Case TAdditional07(3)

                Label5.Text = List1.Text & " = '" & List2.Text & "'"

                ' [NoPec] stores '0' or '1' as quoted text.
                If Field_List.Text = "[NoPec]" And List2.Text = ProductType1(0) Then

                    SSet = Field_List.Text & " = '0'"
                    Exit Select

                End If

                If Field_List.Text = "[NoPec]" And List2.Text = ProductType1(1) Then

                    SSet = Field_List.Text & " = '1'"
                    Exit Select

                End If

                ' [RMoney] stores the position of the caption among UnitPrice1(13) to (17) as
                ' quoted text, from '0' to '4'.
                If Field_List.Text = "[RMoney]" And List2.Text = UnitPrice1(13) Then

                    SSet = Field_List.Text & " = '0'"
                    Exit Select

                End If

                If Field_List.Text = "[RMoney]" And List2.Text = UnitPrice1(14) Then

                    SSet = Field_List.Text & " = '1'"
                    Exit Select

                End If

                If Field_List.Text = "[RMoney]" And List2.Text = UnitPrice1(15) Then

                    SSet = Field_List.Text & " = '2'"
                    Exit Select

                End If

                If Field_List.Text = "[RMoney]" And List2.Text = UnitPrice1(16) Then

                    SSet = Field_List.Text & " = '3'"
                    Exit Select

                End If

                If Field_List.Text = "[RMoney]" And List2.Text = UnitPrice1(17) Then

                    SSet = Field_List.Text & " = '4'"
                    Exit Select

                End If

                ' [NumG] stores bare numbers 0 to 2, so no quotes are used here.
                If Field_List.Text = "[NumG]" And List2.Text = TWarehouses01(33) Then

                    SSet = Field_List.Text & " = 0"
                    Exit Select

                End If

                If Field_List.Text = "[NumG]" And List2.Text = TWarehouses01(34) Then

                    SSet = Field_List.Text & " = 1"
                    Exit Select

                End If

                If Field_List.Text = "[NumG]" And List2.Text = TWarehouses01(35) Then

                    SSet = Field_List.Text & " = 2"
                    Exit Select

                End If

                ' [DefType] becomes a Boolean. The blank entry gives False and "X" gives True; the
                ' quoting depends on DatabaseType.
                If Field_List.Text = "[DefType]" And List2.Text = "" And DatabaseType <> 1 Then

                    SSet = Field_List.Text & " = 'False'"
                    Exit Select

                End If

                If Field_List.Text = "[DefType]" And List2.Text = "" And DatabaseType = 1 Then

                    SSet = Field_List.Text & " = False"
                    Exit Select

                End If

                If Field_List.Text = "[DefType]" And List2.Text = "X" And DatabaseType <> 1 Then

                    SSet = Field_List.Text & " = 'True'"
                    Exit Select

                End If

                If Field_List.Text = "[DefType]" And List2.Text = "X" And DatabaseType = 1 Then

                    SSet = Field_List.Text & " = True"
                    Exit Select

                End If

                ' Any other List2 value is quoted, with apostrophes doubled. For example, O'Brien
                ' gives [Maker] = 'O''Brien'.
                SSet = Field_List.Text & " = '" & Replace(List2.Text, "'", "''") & "'"

            Case TAdditional07(4)

                ' Append: the source column followed by + and the quoted value, for example [Note]
                ' = [Note] + 'abc'.
                Label5.Text = List1.Text & " = " & List3.Text & " + '" & List2.Text & "'"
                SSet = Field_List.Text & " = " & Field_List3.Text & " + '" & Replace(List2.Text, "'", "''") & "'"

            Case TAdditional07(10)

                Label5.Text = List1.Text & " = " & List2.Text & " + '" & List3.Text & "'"
                SSet = Field_List.Text & " = " & List2.Text & " + '" & Field_List3.Text & "'"

        End Select

    End Sub

    ''' <summary>
    ''' Only a date column uses Date1. Label5 shows dd/MM/yyyy for the user, while SSet uses the
    ''' global S_Date format. DatabaseType 1 puts the date between # signs; other databases quote
    ''' it.
    ''' </summary>
    Private Sub Date1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Date1.ValueChanged

        If DatabaseType = 1 Then

            Label5.Text = List1.Text & " = #" & Format(Date1.Value, "dd/MM/yyyy") & "#"
            SSet = Field_List.Text & " = #" & Format(Date1.Value, S_Date) & "#"
            Exit Sub
        End If

        Label5.Text = List1.Text & " = '" & Format(Date1.Value, "dd/MM/yyyy") & "'"
        SSet = Field_List.Text & " = '" & Format(Date1.Value, S_Date) & "'"
    End Sub

    ''' <summary>
    ''' Builds SSet from Text1 for the current operator. It also runs on List3 changes, so a new
    ''' source column is applied to the typed value.
    ''' </summary>
    Private Sub Text1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Text1.TextChanged,
        List3.SelectedIndexChanged
        Field_List3.SelectedIndex = List3.SelectedIndex
        ' While List2 is visible, List2_SelectedIndexChanged builds SSet.
        If List2.Visible = True Then Exit Sub

        ' Each Case matches the operator by its text in TAdditional07. An operator with no Case
        ' leaves SSet as it was.
        Select Case ComboBox1.Text

            Case TAdditional07(3)

                ' For these two columns, zero or empty input becomes 1. Writing to Text1 raises
                ' this handler again, and that inner call builds SSet with 1 before this call
                ' finishes with the same value.
                If Field_List.SelectedItem = "[NumType]" Or Field_List.SelectedItem = "[NoPecE]" Then
                    If Val(Text1.Text) = 0 Then Text1.Text = 1
                End If

                If Types_List.Text = "S" Then

                    Label5.Text = List1.Text & " = '" & Text1.Text & "'"
                    SSet = Field_List.Text & " = '" & Replace(Text1.Text, "'", "''") & "'"
                    Exit Select

                End If

                ' Val reads only the leading number, so "12abc" gives 12 and "" gives 0. Str
                ' always writes a "." decimal point and a leading space for non-negative values,
                ' so "2.5" produces "[NH] =  2.5".
                If Types_List.Text = "N" Then

                    Label5.Text = List1.Text & " = " & Val(Text1.Text)
                    SSet = Field_List.Text & " = " & Str(Val(Text1.Text))
                    Exit Select

                End If

            Case TAdditional07(4)

                ' Text append: the source column followed by + and the quoted typed text.
                If Types_List.Text = "S" Then

                    Label5.Text = List1.Text & " = " & List3.Text & " + '" & Text1.Text & "'"
                    SSet = Field_List.Text & " = " & Field_List3.Text & " + '" & Replace(Text1.Text, "'", "''") & "'"
                    Exit Select

                End If

                If Types_List.Text = "N" Then

                    Label5.Text = List1.Text & " = " & List3.Text & " + " & Val(Text1.Text)
                    ' Rounded to Users_Digits places. For example, target [Sale01], source
                    ' [Pur01], text "10" and Users_Digits 2 give "[Sale01] = Round([Pur01] +  10,
                    ' 2)".
                    SSet = Field_List.Text & " = Round(" & Field_List3.Text & " + " & Str(Val(Text1.Text)) & ", " & Users_Digits & ")"
                    Exit Select

                End If

            Case TAdditional07(5)

                ' Column minus value, rounded the same way. For example, "5" with source [Pur01]
                ' gives Round([Pur01] -  5, 2) when Users_Digits is 2.
                Label5.Text = List1.Text & " = " & List3.Text & " - " & Val(Text1.Text)
                SSet = Field_List.Text & " = Round(" & Field_List3.Text & " - " & Str(Val(Text1.Text)) & ", " & Users_Digits & ")"
                Exit Select

            Case TAdditional07(6)

                ' The × sign appears only in the Label5 preview; the SQL uses *.
                Label5.Text = List1.Text & " = " & List3.Text & " × " & Val(Text1.Text)
                SSet = Field_List.Text & " = Round(" & Field_List3.Text & " * " & Str(Val(Text1.Text)) & ", " & Users_Digits & ")"
                Exit Select

            Case TAdditional07(7)

                ' A zero divisor is replaced with 1 before the formula is built, so field / 0 is
                ' never produced. Empty text also counts as 1, which makes the formula field / 1.
                Dim Divisor As Double = Val(Text1.Text)
                If Divisor = 0 Then Divisor = 1

                Label5.Text = List1.Text & " = " & List3.Text & " ÷ " & Divisor
                SSet = Field_List.Text & " = Round(" & Field_List3.Text & " / " & Str(Divisor) & ", " & Users_Digits & ")"
                Exit Select

            Case TAdditional07(8)

                ' The operands are reversed: the typed value minus the column. For example, "100"
                ' gives Round( 100 - [Pur01], 2).
                Label5.Text = List1.Text & " = " & Val(Text1.Text) & " - " & List3.Text
                SSet = Field_List.Text & " = Round(" & Str(Val(Text1.Text)) & " - " & Field_List3.Text & ", " & Users_Digits & ")"
                Exit Select

            Case TAdditional07(9)

                ' Reversed division: the typed value divided by the source column. The divisor
                ' check in the forward division does not apply here.
                Label5.Text = List1.Text & " = " & Val(Text1.Text) & " ÷ " & List3.Text
                SSet = Field_List.Text & " = Round(" & Str(Val(Text1.Text)) & " / " & Field_List3.Text & ", " & Users_Digits & ")"
                Exit Select

            Case TAdditional07(10)

                ' Prefix: the quoted typed text goes before the source column, for example [Note]
                ' = 'x' + [Note].
                Label5.Text = List1.Text & " = '" & Text1.Text & "' + " & List3.Text
                SSet = Field_List.Text & " = '" & Replace(Text1.Text, "'", "''") & "' + " & Field_List3.Text
                Exit Select

        End Select

    End Sub

    ''' <summary>
    ''' Runs when the operator or the source column changes. Plain assignment hides List3 and every
    ''' other operator shows it. SSet is then rebuilt from whichever of List2, Date1 or Text1 is
    ''' visible. The List2 and Text1 handlers build the same strings, so a change to codes or
    ''' formulas must be made in all three places.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged,
        List3.SelectedIndexChanged
        Field_List3.SelectedIndex = List3.SelectedIndex

        Select Case ComboBox1.Text

            Case TAdditional07(3)

                List3.Visible = False

                ' Repeats the code mapping from List2_SelectedIndexChanged, so the values stored
                ' for fixed choices do not depend on which control changed last.
                If List2.Visible = True Then
                    Label5.Text = List1.Text & " = '" & List2.Text & "'"

                    If Field_List.Text = "[NoPec]" And List2.Text = ProductType1(0) Then

                        SSet = Field_List.Text & " = '0'"
                        Exit Select

                    End If

                    If Field_List.Text = "[NoPec]" And List2.Text = ProductType1(1) Then

                        SSet = Field_List.Text & " = '1'"
                        Exit Select

                    End If

                    If Field_List.Text = "[RMoney]" And List2.Text = UnitPrice1(13) Then

                        SSet = Field_List.Text & " = '0'"
                        Exit Select

                    End If

                    If Field_List.Text = "[RMoney]" And List2.Text = UnitPrice1(14) Then

                        SSet = Field_List.Text & " = '1'"
                        Exit Select

                    End If

                    If Field_List.Text = "[RMoney]" And List2.Text = UnitPrice1(15) Then

                        SSet = Field_List.Text & " = '2'"
                        Exit Select

                    End If

                    If Field_List.Text = "[RMoney]" And List2.Text = UnitPrice1(16) Then

                        SSet = Field_List.Text & " = '3'"
                        Exit Select

                    End If

                    If Field_List.Text = "[RMoney]" And List2.Text = UnitPrice1(17) Then

                        SSet = Field_List.Text & " = '4'"
                        Exit Select

                    End If

                    If Field_List.Text = "[NumG]" And List2.Text = TWarehouses01(33) Then

                        SSet = Field_List.Text & " = 0"
                        Exit Select

                    End If

                    If Field_List.Text = "[NumG]" And List2.Text = TWarehouses01(34) Then

                        SSet = Field_List.Text & " = 1"
                        Exit Select

                    End If

                    If Field_List.Text = "[NumG]" And List2.Text = TWarehouses01(35) Then

                        SSet = Field_List.Text & " = 2"
                        Exit Select

                    End If

                    If Field_List.Text = "[DefType]" And List2.Text = "" And DatabaseType <> 1 Then

                        SSet = Field_List.Text & " = 'False'"
                        Exit Select

                    End If

                    If Field_List.Text = "[DefType]" And List2.Text = "" And DatabaseType = 1 Then

                        SSet = Field_List.Text & " = False"
                        Exit Select

                    End If

                    If Field_List.Text = "[DefType]" And List2.Text = "X" And DatabaseType <> 1 Then

                        SSet = Field_List.Text & " = 'True'"
                        Exit Select

                    End If

                    If Field_List.Text = "[DefType]" And List2.Text = "X" And DatabaseType = 1 Then

                        SSet = Field_List.Text & " = True"
                        Exit Select

                    End If

                    SSet = Field_List.Text & " = '" & Replace(List2.Text, "'", "''") & "'"
                    Exit Select

                End If

                ' The date preview here uses yyyy/MM/dd. The SQL side uses S_Date, as in
                ' Date1_ValueChanged.
                If Date1.Visible = True And DatabaseType = 1 Then

                    Label5.Text = List1.Text & " = #" & Format(Date1.Value, "yyyy/MM/dd") & "#"
                    SSet = Field_List.Text & " = #" & Format(Date1.Value, S_Date) & "#"
                    Exit Select

                End If

                If Date1.Visible = True And DatabaseType <> 1 Then

                    Label5.Text = List1.Text & " = '" & Format(Date1.Value, "yyyy/MM/dd") & "'"
                    SSet = Field_List.Text & " = '" & Format(Date1.Value, S_Date) & "'"
                    Exit Select

                End If

                ' Free-text columns: S values are quoted with apostrophes doubled, and N values
                ' pass through Val and Str.
                If Text1.Visible = True Then

                    If Types_List.Text = "S" Then

                        Label5.Text = List1.Text & " = '" & Text1.Text & "'"
                        SSet = Field_List.Text & " = '" & Replace(Text1.Text, "'", "''") & "'"
                        Exit Select

                    End If

                    If Types_List.Text = "N" Then

                        Label5.Text = List1.Text & " = " & Val(Text1.Text)
                        SSet = Field_List.Text & " = " & Str(Val(Text1.Text))
                        Exit Select

                    End If

                End If

            Case TAdditional07(4)

                List3.Visible = True

                ' B columns skip append even if List2 is visible, and this Case then leaves SSet
                ' as it was.
                If List2.Visible = True And Types_List.Text <> "B" Then

                    Label5.Text = List1.Text & " = " & List3.Text & " + '" & List2.Text & "'"
                    SSet = Field_List.Text & " = " & Field_List3.Text & " + '" & Replace(List2.Text, "'", "''") & "'"
                    Exit Select


                End If

                If Text1.Visible = True Then

                    If Types_List.Text = "S" Then

                        Label5.Text = List1.Text & " = " & List3.Text & " + '" & Text1.Text & "'"
                        SSet = Field_List.Text & " = " & Field_List3.Text & " + '" & Replace(Text1.Text, "'", "''") & "'"
                        Exit Select

                    End If

                    If Types_List.Text = "N" Then

                        Label5.Text = List1.Text & " = " & List3.Text & " + " & Val(Text1.Text)
                        SSet = Field_List.Text & " = Round(" & Field_List3.Text & " + " & Str(Val(Text1.Text)) & ", " & Users_Digits & ")"
                        Exit Select

                    End If

                End If

            ' Subtraction reads Text1 even when it is hidden. ComboBox1 only offers this operator
            ' for N columns, and those use Text1.
            Case TAdditional07(5)

                List3.Visible = True

                Label5.Text = List1.Text & " = " & List3.Text & " - " & Val(Text1.Text)
                SSet = Field_List.Text & " = Round(" & Field_List3.Text & " - " & Str(Val(Text1.Text)) & ", " & Users_Digits & ")"
                Exit Select


            Case TAdditional07(6)

                List3.Visible = True

                Label5.Text = List1.Text & " = " & List3.Text & " × " & Val(Text1.Text)
                SSet = Field_List.Text & " = Round(" & Field_List3.Text & " * " & Str(Val(Text1.Text)) & ", " & Users_Digits & ")"
                Exit Select

            Case TAdditional07(7)

                List3.Visible = True

                ' Writing "1" back raises Text1_TextChanged. Its division Case then builds the
                ' same formula, with 1 as the divisor.
                If Val(Text1.Text) = 0 Then Text1.Text = 1

                Label5.Text = List1.Text & " = " & List3.Text & " ÷ " & Val(Text1.Text)
                SSet = Field_List.Text & " = Round(" & Field_List3.Text & " / " & Str(Val(Text1.Text)) & ", " & Users_Digits & ")"
                Exit Select

            Case TAdditional07(8)

                List3.Visible = True

                Label5.Text = List1.Text & " = " & Val(Text1.Text) & " - " & List3.Text
                SSet = Field_List.Text & " = Round(" & Str(Val(Text1.Text)) & " - " & Field_List3.Text & ", " & Users_Digits & ")"
                Exit Select

            Case TAdditional07(9)

                List3.Visible = True

                Label5.Text = List1.Text & " = " & Val(Text1.Text) & " ÷ " & List3.Text
                SSet = Field_List.Text & " = Round(" & Str(Val(Text1.Text)) & " / " & Field_List3.Text & ", " & Users_Digits & ")"
                Exit Select

            Case TAdditional07(10)

                List3.Visible = True

                Label5.Text = List1.Text & " = '" & Text1.Text & "' + " & List3.Text
                SSet = Field_List.Text & " = '" & Replace(Text1.Text, "'", "''") & "' + " & Field_List3.Text
                Exit Select

        End Select

    End Sub

    ''' <summary>
    ''' Writes SSet to the records chosen by SFilter after the user confirms. The write path depends
    ''' on DatabaseType and on whether the target column starts with [B_.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        On Error Resume Next

        ' When Check_Sync(True) returns True, nothing is written and the form stays open.
        If Check_Sync(True) = True Then Exit Sub

        ' 35 is Yes/No/Cancel (3) plus the question icon (32), and 6 is the Yes result. No and
        ' Cancel leave the form open with SSet unchanged.
        If MsgBox(LMessage(109), 35, STitle) = 6 Then

            ' Open_Net comes before the updates, and every branch below calls Close_Net after its
            ' updates.
            Open_Net()

            History_Check(183, "", "", "")

            ' One statement: SSet, plus LastDate set to today in S_Date format and GNum reset to
            ' 0, on StockAB rows matching SFilter.
            If DatabaseType = 1 Then
                DataUpDate("StockAB", SSet & ", [LastDate] = '" & Format(Now.Date, S_Date) & "', [GNum] = 0", SFilter, "*", "", 0, False)
                Close_Net()
            ElseIf Mid(SSet, 1, 3) = "[B_" Then

                ' SSet starts with the target column, so a [B_ target sends the change to Stock_B.
                ' A [B_ source with a non-B target takes the default branch instead.
                Dim S As String = SFilter

                ' Rewrites the column references so they name StockAB or Stock_B. The three calls
                ' run in this order because each one works on the output of the one before.
                SSet = Prefix_Outside_Quotes(SSet, "[B_", "Stock_B.")
                SSet = Prefix_Outside_Quotes(SSet, "[", "StockAB.[")
                SSet = Prefix_Outside_Quotes(SSet, "Stock_B.", "Stock_B.[")

                ' The filter gets the same StockAB qualification, so it can work inside the joined
                ' statement.
                S = Prefix_Outside_Quotes(S, "[", "StockAB.[")

                ' Turns the filter into a FROM clause that joins StockAB to Stock_B on UUID =
                ' B_UUID. " And ..." is appended directly, so SFilter must end with a condition.
                S = " From StockAB " & S & " And StockAB.[UUID] = Stock_B.[B_UUID]"

                ' StockAB gets only its LastDate and GNum stamp, using the unmodified SFilter. The
                ' value change itself goes to Stock_B through the joined clause.
                DataUpDate("StockAB", "[LastDate] = '" & Format(Now.Date, S_Date) & "', [GNum] = 0", SFilter, "*", "", 0, False)
                DataUpDate("Stock_B", SSet, S, "*", "", 0, False)

                Close_Net()
            Else
                ' Non-B columns on other database types use the same single StockAB statement as
                ' the DatabaseType 1 branch.
                DataUpDate("StockAB", SSet & ", [LastDate] = '" & Format(Now.Date, S_Date) & "', [GNum] = 0", SFilter, "*", "", 0, False)

                Close_Net()
            End If

            ' Yes tells the caller that an update was sent. Because of On Error Resume Next, an
            ' error in the update calls does not stop this result.
            DialogResult = Windows.Forms.DialogResult.Yes
            Me.Close()
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' Cancel closes the form without writing anything.
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Filters typing in Text1 according to the type of the selected column.
    ''' </summary>
    Private Sub Text1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress
        If Types_List.Items(List1.SelectedIndex) = "N" Then
            ' And binds tighter than Or. For N columns, only backspace (8), '-' (45), '.' (46) and
            ' the digits 48 to 57 get through. Repeated '-' or '.' can still be typed; Val then
            ' reads "1.2.3" as 1.2.
            If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or Asc(e.KeyChar) >= 48 And
                Asc(e.KeyChar) <= 57 Then
                e.Handled = False
            Else
                e.Handled = True
            End If
            Exit Sub
        End If
        ' S and B columns block the apostrophe key. The handlers still double any apostrophe that
        ' reaches Text1 by other means.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub

End Class
