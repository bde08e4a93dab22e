' Edits numbered invoice-template cards stored in ACC_T as one row per setting, keyed by [NumK]
' for the card and [Num] from 101 to 153 for the setting, with the card's type kept in [Amount] as
' NoInv.SelectedIndex + 11. Me_Load fills the combo boxes, builds the hidden Id_Number list of
' card numbers and shows the current card through Fill_Card, and the Move buttons step through
' that list. Any edit sets IsChanged, which enables Save. S_Save validates the card, creates the
' 53 rows of a new card and then rewrites every row from the controls. Leaving a changed card by
' New, a Move button or closing asks first whether to save, and a failed save (Ok False) keeps the
' user on it, while Backup and Restore copy the template rows between ACC_T and the point-of-sale
' database.
Option Strict Off
Option Explicit On
Imports System.Data.OleDb

Public Class FrmZNE503
    ''' <summary>
    ''' True once leaving has been approved; Me_FormClosing cancels the close while it is False.
    ''' </summary>
    Dim SExit As Boolean
    ''' <summary>
    ''' Shared by every query on the form; the methods clear it, or just the table they used, after
    ''' reading.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Result of the last save attempt. S_Save sets it True once validation passes and False on any
    ''' stop or error, and callers set it True beforehand so a declined save still lets them
    ''' proceed.
    ''' </summary>
    Dim Ok As Boolean
    ''' <summary>
    ''' Inside S_Save, True while the duplicate-code check for an existing card still has to run; a
    ''' new card has its codes checked during creation, so it is cleared there.
    ''' </summary>
    Dim Oky As Boolean
    ''' <summary>
    ''' [NumK] of the card on screen; 0 means a new card not yet saved, which makes S_Save create
    ''' its rows.
    ''' </summary>
    Dim NumRec As Long = 0
    ''' <summary>
    ''' Values of the current card as filled by Read_Order_Rec, including the column list
    ''' (ItemsSerial, ItemsText, Items, ItemsWidth) that S_Save writes back to rows 113 onward.
    ''' </summary>
    Dim Order_Rec As Order_Recs
    ''' <summary>
    ''' Never placed on the form. Its items are the card numbers in ascending order and its
    ''' SelectedIndex is the navigation position, so Id_Number.Text is the selected [NumK].
    ''' </summary>
    Private Id_Number As New ListBox
    ''' <summary>
    ''' True after any edit since the last load or save; Majed mirrors it into CmdSave.Enabled,
    ''' which the New, Move and Exit prompts test.
    ''' </summary>
    Dim IsChanged As Boolean = False
    ''' <summary>
    ''' The two codes as last loaded or saved, empty for a new card; S_Save compares them with the
    ''' text boxes to decide whether linked rows must be renamed.
    ''' </summary>
    Dim LNumDoc01 As String
    Dim LNumDoc02 As String

    ''' <summary>
    ''' Doubles each single quote so text can sit inside a quoted SQL literal, e.g. a'b becomes
    ''' a''b; the text values built into the statements below go through it.
    ''' </summary>
    Private Function SqlText(ByVal Value As Object) As String
        Return Replace(CStr(Value), "'", "''")
    End Function

    ''' <summary>
    ''' Captions are taken from TModels03 by position: 0 to 25 for the form, frames, labels and
    ''' options, then 26 to 34, 35 to 38 and 39 to 43 become the items of the three option lists,
    ''' giving them 9, 4 and 5 entries. Fill_Card and S_Save address those items by index, so this
    ''' layout must stay in step with them.
    ''' </summary>
    Private Sub C_Labels()
        Text = TModels03(0)
        GroupBox1.Text = " " & TModels03(1) & " "
        GroupBox3.Text = " " & TModels03(2) & " "
        GroupBox5.Text = " " & TModels03(3) & " "
        GroupBox4.Text = " " & TModels03(4) & " "
        GroupBox11.Text = " " & TModels03(5) & " "
        GroupBox12.Text = " " & TModels03(6) & " "
        Label15.Text = TModels03(7) & " : "
        Label16.Text = TModels03(8) & " : "
        Label7.Text = TModels03(9) & " : "
        Label17.Text = TModels03(10) & " : "
        Label18.Text = TModels03(11) & " : "
        Label19.Text = TModels03(12) & " : "
        Label25.Text = TModels03(13) & " : "
        Label24.Text = TModels03(14) & " : "
        Label22.Text = TModels03(15) & " : "
        Label69.Text = TModels03(16) & " : "
        Label8.Text = TModels03(17) & " : "
        Label67.Text = TModels03(18) & " : "
        Label68.Text = TModels03(19) & " : "
        Label71.Text = TModels03(20) & " : "
        CmdFields.Text = TModels03(21)
        Label1.Text = TModels03(22) & " : "
        Option1.Text = TModels03(23)
        Option2.Text = TModels03(24)
        Option3.Text = TModels03(25)
        Dim I As Integer
        Note34_41.Items.Clear()
        For I = 26 To 34
            Note34_41.Items.Add(TModels03(I))
        Next
        Note42_45.Items.Clear()
        For I = 35 To 38
            Note42_45.Items.Add(TModels03(I))
        Next
        Note46_50.Items.Clear()
        For I = 39 To 43
            Note46_50.Items.Add(TModels03(I))
        Next
        CmdExit.Text = LCommand(1)
        CmdNew.Text = LCommand(2)
        CmdSave.Text = LCommand(3)
        CmdBackup.Text = LCommand(6)
        CmdRestore.Text = LCommand(7)
    End Sub

    ''' <summary>
    ''' Shows card NumRec in the controls. Codes and descriptions are always cleared; with Oky True
    ''' the other settings are reset too, while with Oky False (from CmdNew) they stay as the
    ''' template for the new card. With NumRec 0 nothing is read. It ends with IsChanged False, so
    ''' loading alone never enables Save.
    ''' </summary>
    Private Sub Fill_Card(ByVal Oky As Boolean)
        On Error Resume Next
        LNumDoc01 = ""
        LNumDoc02 = ""
        NumDoc01.Text = ""
        Note01.Text = ""
        NumDoc02.Text = ""
        Note02.Text = ""
        Dim I As Integer
        If Oky Then
            Note10.Text = ""
            Note11.Text = "0"
            Note06.Text = "0"
            Note12.Text = ""
            Note33.Text = ""
            Name33.Text = ""
            Note34_41.SelectedIndex = -1
            Note42_45.SelectedIndex = -1
            Note46_50.SelectedIndex = -1
            Note13_32.SelectedIndex = -1

            For I = 0 To Note34_41.Items.Count - 1
                Note34_41.SetItemChecked(I, False)
            Next

            For I = 0 To Note42_45.Items.Count - 1
                Note42_45.SetItemChecked(I, False)
            Next

            For I = 0 To Note46_50.Items.Count - 1
                Note46_50.SetItemChecked(I, False)
            Next
        End If
        If NumRec > 0 Then
            Read_Order_Rec(CInt(NumRec), "", 0, Order_Rec)
            ' The type is stored as combo index plus 11, so InvType 11 selects index 0 and 13
            ' selects index 2; S_Save writes it back as SelectedIndex + 11.
            NoInv.SelectedIndex = Order_Rec.InvType - 11
            LNumDoc01 = Order_Rec.Shortcut1
            LNumDoc02 = Order_Rec.Shortcut2
            NumDoc01.Text = Order_Rec.Shortcut1
            Note01.Text = Order_Rec.Description1
            NumDoc02.Text = Order_Rec.Shortcut2
            Note02.Text = Order_Rec.Description2
            Note03.Tag = Order_Rec.Color1
            Note04.Tag = Order_Rec.Color2
            Note09.Text = Order_Rec.Money
            Note05.SelectedIndex = Order_Rec.MethodOfPrice1
            Note06.SelectedIndex = Order_Rec.MethodOfPrice2
            Note51.SelectedIndex = Order_Rec.MethodOfPrice3
            Note07.Text = Order_Rec.Stock
            Note08.Text = Order_Rec.SGroup
            Note10.Text = Order_Rec.NumInv
            Note11.Text = CStr(Order_Rec.InvQty)
            Note12.Text = CStr(Order_Rec.VAT)
            Note33.Text = Order_Rec.CCode
            Note13_32.Items.Clear()
            If Order_Rec.TableType = 0 Then
                Option1.Checked = True
            Else
                If Order_Rec.TableType = 1 Then
                    Option2.Checked = True
                Else
                    If Order_Rec.TableType = 2 Then
                        Option3.Checked = True
                    End If
                End If
            End If
            For I = 0 To CInt(Order_Rec.ItemsSerial.Count) - 1
                Dim K As Integer
                For K = 0 To CInt(Order_Rec.ItemsSerial.Count) - 1
                    If I + 1 = Order_Rec.ItemsSerial(K) Then
                        Note13_32.Items.Add(Order_Rec.ItemsText(K))
                        Note13_32.SetItemChecked(I, Order_Rec.Items(K))
                        Exit For
                    End If
                Next
            Next
            ' The flags share one Check array: Note34_41 items 0 to 7 use Check(0) to Check(7),
            ' Note42_45 uses Check(8) to Check(11), Note46_50 uses Check(12) to Check(16), and the
            ' ninth Note34_41 item, which this first loop leaves out, uses Check(17).
            Dim L As Integer
            For L = 0 To Note34_41.Items.Count - 2
                Note34_41.SetItemChecked(L, Order_Rec.Check(L))
            Next
            For L = 0 To CInt(Note42_45.Items.Count) - 1
                Note42_45.SetItemChecked(L, Order_Rec.Check(L + 8))
            Next
            For L = 0 To Note46_50.Items.Count - 1
                Note46_50.SetItemChecked(L, Order_Rec.Check(L + 12))
            Next
            Note34_41.SetItemChecked(8, Order_Rec.Check(17))

        End If
        ' Colors are kept as text "RRR; GGG; BBB" as written by SColors_Click: 13 characters with
        ' separators at positions 3 and 8. For "012; 200; 255" the substrings at 0, 5 and 10 give
        ' 012, 200 and 255, which Option Strict Off converts to the three channels; any other text
        ' leaves BackColor unchanged.
        If Note03.Tag.Length = 13 Then
            If Note03.Tag.Substring(3, 1) = ";" And Note03.Tag.Substring(8, 1) = ";" Then
                Note03.BackColor = Color.FromArgb(Note03.Tag.Substring(0, 3), Note03.Tag.Substring(5, 3), Note03.Tag.Substring(10, 3))
            End If
        End If
        If Note04.Tag.Length = 13 Then
            If Note04.Tag.Substring(3, 1) = ";" And Note04.Tag.Substring(8, 1) = ";" Then
                Note04.BackColor = Color.FromArgb(Note04.Tag.Substring(0, 3), Note04.Tag.Substring(5, 3), Note04.Tag.Substring(10, 3))
            End If
        End If
        ' Resetting after the fill cancels the edits that the control events reported while the
        ' values were being set.
        IsChanged = False
        Majed()
    End Sub

    ''' <summary>
    ''' Save is enabled exactly while there are unsaved edits.
    ''' </summary>
    Private Sub Majed()
        CmdSave.Enabled = IsChanged
    End Sub

    Private Sub S_Save()
        ' A runtime error in any step stops the save at SaveFailed: it is reported and Ok is False,
        ' and IsChanged stays set. For example, a List table with fewer than 20 rows makes the
        ' matching column row insert fail there.
        On Error GoTo SaveFailed
        If Check_Sync(True) Then
            Ok = False : Exit Sub
        End If
        ' Both codes and both descriptions are required. The message is shown once, and focus goes
        ' to the first empty field in the order code 1, code 2, description 1, description 2.
        If NumDoc01.Text.Trim = "" Or NumDoc02.Text.Trim = "" Or Note01.Text.Trim = "" Or Note02.Text.Trim = "" Then
            MsgBox(LMessage(41), vbExclamation, STitle)
            If NumDoc01.Text.Trim = "" Then
                NumDoc01.Focus()
            Else
                If NumDoc02.Text.Trim = "" Then
                    NumDoc02.Focus()
                Else
                    If Note01.Text.Trim = "" Then
                        Note01.Focus()
                    Else
                        If Note02.Text.Trim = "" Then
                            Note02.Focus()
                        End If
                    End If
                End If
            End If
            Ok = False : Exit Sub
        End If
        ' Every exit from here on, including the error handler, calls Close_Net for the connection
        ' opened here.
        Open_Net()
        Ok = True
        Oky = True
        History_Check(65, "", "", NoInv.Text)
        ' A new card: each code must be unused by every card ([Num] 101 holds code 1, 102 holds
        ' code 2). The card then takes the next [NumK], and all its rows are inserted before the
        ' common update below fills them.
        If NumRec = 0 Then
            Read_To_DataSet("SELECT [NumDoc] FROM [ACC_T] Where T_UUID = '0' And [Num] = 101 And [NumDoc] = '" & SqlText(NumDoc01.Text) & "'", "ACC_T", DS)
            If DS.Tables("ACC_T").Rows.Count > 0 Then
                MsgBox(LMessage(42), vbExclamation, STitle)
                Close_Net()
                DS.Clear()
                Ok = False
                NumDoc01.Focus()
                Exit Sub
            End If
            Read_To_DataSet("SELECT [NumDoc] FROM [ACC_T] Where T_UUID = '0' And [Num] = 102 And [NumDoc] = '" & SqlText(NumDoc02.Text) & "'", "ACC_T", DS)
            If DS.Tables("ACC_T").Rows.Count > 0 Then
                MsgBox(LMessage(43), vbExclamation, STitle)
                Close_Net()
                DS.Clear()
                Ok = False
                NumDoc02.Focus()
                Exit Sub
            End If
            ' The next number is the highest [NumK] among the 101 rows plus one, e.g. cards 1, 2
            ' and 7 give 8; with no cards it starts at 1.
            Read_To_DataSet("SELECT [NumK] FROM [ACC_T] Where T_UUID = '0' And [Num] = 101 Order By [NumK] DESC", "ACC_T", DS)
            If DS.Tables("ACC_T").Rows.Count > 0 Then
                NumRec = CDbl(DS.Tables("ACC_T").Rows(0)("NumK").ToString) + 1
            Else
                NumRec = 1
            End If
            ' List1 and List2 give the default width and the two captions of each column row. They
            ' are read by position, so row I - 113 serves [Num] I.
            Read_From_POS_To_DataSet("SELECT * FROM [List] Where [Table_Number] = 8 Order By [Def_Serial_Number]", "List1", DS)
            Read_From_POS_To_DataSet("SELECT * FROM [List] Where [Table_Number] = 108 Order By [Def_Serial_Number]", "List2", DS)
            ' Inserts 53 rows, [Num] 101 to 153, each with [Amount] set to the type. Rows 113 to
            ' 132 are the 20 column rows: [NumDoc] is "width*serial", so [Num] 113 gets List1 row
            ' 0 with serial 1, and [Note] joins the List1 and List2 captions with "|". The other
            ' rows start empty.
            For I As Integer = 101 To 153
                If I >= 113 And I <= 132 Then
                    InsertData("ACC_T", "T_UUID, [Num], [NumK], [NumDoc], [Amount], [Note]", "'0', " & I & ", " & NumRec & ", '" & SqlText(DS.Tables("List1").Rows(I - 113)("Field_Width").ToString) & "*" & (I - 112) & "', " & NoInv.SelectedIndex + 11 & ", '" & SqlText(DS.Tables("List1").Rows(I - 113)("Field_Caption1").ToString) & "|" & SqlText(DS.Tables("List2").Rows(I - 113)("Field_Caption1").ToString) & "'")
                Else
                    InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", "'0', " & I & ", " & NumRec & ", '', " & NoInv.SelectedIndex + 11 & ", ''")
                End If
            Next
            ' The new codes were just checked, so the existing-card check below is skipped.
            Oky = False
            DS.Clear()
            ' The list is ascending and the new number exceeds every existing 101-row number, so
            ' appending keeps the order.
            Id_Number.Items.Add(NumRec)
            Id_Number.SelectedIndex = Id_Number.Items.Count - 1
        End If
        ' For an existing card a code clashes only with other cards, hence [NumK] <> NumRec.
        If Oky Then
            Read_To_DataSet("SELECT [NumDoc] FROM [ACC_T] Where T_UUID = '0' And [Num] = 101 And [NumDoc] = '" & SqlText(NumDoc01.Text) & "' And [NumK] <> " & NumRec, "ACC_T", DS)
            If DS.Tables("ACC_T").Rows.Count > 0 Then
                MsgBox(LMessage(42), vbExclamation, STitle)
                Close_Net()
                DS.Clear()
                Ok = False
                NumDoc01.Focus()
                Exit Sub
            End If
            Read_To_DataSet("SELECT [NumDoc] FROM [ACC_T] Where T_UUID = '0' And [Num] = 102 And [NumDoc] = '" & SqlText(NumDoc02.Text) & "' And [NumK] <> " & NumRec, "ACC_T", DS)
            If DS.Tables("ACC_T").Rows.Count > 0 Then
                MsgBox(LMessage(43), vbExclamation, STitle)
                Close_Net()
                DS.Clear()
                Ok = False
                NumDoc02.Focus()
                Exit Sub
            End If
        End If

        ' When a loaded card's codes change, rows in ACC_D and Stock_F whose [NoInv] holds the old
        ' code 1 get [NoInv] and [NoInvE] set to the new codes, so they stay linked. A new card
        ' has LNumDoc01 empty and skips this.
        If LNumDoc01 <> "" And (LNumDoc01 <> NumDoc01.Text Or LNumDoc02 <> NumDoc02.Text) Then
            DataUpDate("ACC_D", "[NoInv] = '" & SqlText(NumDoc01.Text) & "', " & "[NoInvE] = '" & SqlText(NumDoc02.Text) & "'", " Where [NoInv] = '" & SqlText(LNumDoc01) & "'", "", "", 0, False)
            DataUpDate("Stock_F", "NoInv = '" & SqlText(NumDoc01.Text) & "', " & "[NoInvE] = '" & SqlText(NumDoc02.Text) & "'", " Where [NoInv] = '" & SqlText(LNumDoc01) & "'", "", "", 0, False)
        End If

        ' Each setting row is found by [Num] and NumRec and rewritten in full. [Amount] always
        ' gets the current type, so changing NoInv retypes the whole card. Rows 103 to 112 also
        ' get a fixed label in [NumDoc] and the value in [Note].
        UpDateData("ACC_T", "[NumDoc] = '" & SqlText(NumDoc01.Text) & "', " & "[Amount] = " & NoInv.SelectedIndex + 11 & ", " & "[Note] = '" & SqlText(Note01.Text) & "'", " Where T_UUID = '0' And [Num] = 101 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[NumDoc] = '" & SqlText(NumDoc02.Text) & "', " & "[Amount] = " & NoInv.SelectedIndex + 11 & ", " & "[Note] = '" & SqlText(Note02.Text) & "'", " Where T_UUID = '0' And [Num] = 102 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[NumDoc] = 'الألوان', " & "[Amount] = " & NoInv.SelectedIndex + 11 & ", " & "[Note] = '" & SqlText(Note03.Tag) & "'", " Where T_UUID = '0' And [Num] = 103 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[NumDoc] = 'الألوان', " & "[Amount] = " & NoInv.SelectedIndex + 11 & ", " & "[Note] = '" & SqlText(Note04.Tag) & "'", " Where T_UUID = '0' And [Num] = 104 And [NumK] = " & NumRec)
        ' Combo boxes are stored by SelectedIndex rather than text, so no selection stores -1.
        UpDateData("ACC_T", "[NumDoc] = 'طريقة التسعير', " & "[Amount] = " & NoInv.SelectedIndex + 11 & ", " & "[Note] = '" & Note05.SelectedIndex & "'", " Where T_UUID = '0' And [Num] = 105 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[NumDoc] = 'سعر العروض', " & "[Amount] = " & NoInv.SelectedIndex + 11 & ", " & "[Note] = '" & Note06.SelectedIndex & "'", " Where T_UUID = '0' And [Num] = 106 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[NumDoc] = 'المستودع', " & "[Amount] = " & NoInv.SelectedIndex + 11 & ", " & "[Note] = '" & SqlText(Note07.Text) & "'", " Where T_UUID = '0' And [Num] = 107 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[NumDoc] = 'المجموعة', " & "[Amount] = " & NoInv.SelectedIndex + 11 & ", " & "[Note] = '" & SqlText(Note08.Text) & "'", " Where T_UUID = '0' And [Num] = 108 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[NumDoc] = 'نوع العملة', " & "[Amount] = " & NoInv.SelectedIndex + 11 & ", " & "[Note] = '" & SqlText(Note09.Text) & "'", " Where T_UUID = '0' And [Num] = 109 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[NumDoc] = 'رمز البطاقة', " & "[Amount] = " & NoInv.SelectedIndex + 11 & ", " & "[Note] = '" & SqlText(Note10.Text) & "'", " Where T_UUID = '0' And [Num] = 110 And [NumK] = " & NumRec)
        ' Val turns the text into a number, so non-numeric text is saved as 0 and "12abc" as 12.
        UpDateData("ACC_T", "[NumDoc] = 'عدد الخانات', " & "[Amount] = " & NoInv.SelectedIndex + 11 & ", " & "[Note] = '" & Val(Note11.Text) & "'", " Where T_UUID = '0' And [Num] = 111 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[NumDoc] = 'نسبة الضريبة', " & "[Amount] = " & NoInv.SelectedIndex + 11 & ", " & "[Note] = '" & Val(Note12.Text) & "'", " Where T_UUID = '0' And [Num] = 112 And [NumK] = " & NumRec)

        ' This List read supplies default widths for columns that are switched on but have width
        ' 0.
        Read_From_POS_To_DataSet("SELECT * FROM [List] Where [Table_Number] = 8 Order By [Def_Serial_Number]", "List", DS)
        ' For types at index 3 and above, column entry 10 is forced off with width 0, as in
        ' CmdFields_Click.
        If NoInv.SelectedIndex >= 3 Then
            Order_Rec.Items(10) = False : Order_Rec.ItemsWidth(10) = 0
        End If
        ' Writes the column entries to [Num] I + 113, stopping one short of the last ItemsSerial
        ' entry. Each entry takes its text and check state from the list item at its serial minus
        ' 1. An unchecked entry gets width 0, and a checked one with width 0 gets the List default
        ' from row I. Width 12 with serial 3 stores "12*3".
        For I As Integer = 0 To CInt(Order_Rec.ItemsSerial.Count) - 2
            Order_Rec.ItemsText(I) = Note13_32.Items(Order_Rec.ItemsSerial(I) - 1)
            Order_Rec.Items(I) = Note13_32.GetItemChecked(Order_Rec.ItemsSerial(I) - 1)
            If Not Note13_32.GetItemChecked(Order_Rec.ItemsSerial(I) - 1) Then
                Order_Rec.ItemsWidth(I) = 0
            Else
                If Order_Rec.ItemsWidth(I) = 0 Then
                    Order_Rec.ItemsWidth(I) = CInt(DS.Tables("List").Rows(I)("Field_Width").ToString)
                End If
            End If
            UpDateData("ACC_T", "[NumDoc] = '" & Order_Rec.ItemsWidth(I) & "*" & Order_Rec.ItemsSerial(I) & "', " & "[Amount] = " & NoInv.SelectedIndex + 11 & ", " & "[Note] = '" & SqlText(Order_Rec.OItemsText(I)) & "|" & SqlText(Order_Rec.ItemsText(I)) & "'", " Where T_UUID = '0' And [Num] = " & I + 113 & " And [NumK] = " & NumRec)
        Next
        DS.Clear()

        UpDateData("ACC_T", "[NumDoc] = 'مركز التكلفة', " & "[Amount] = " & NoInv.SelectedIndex + 11 & ", " & "[Note] = '" & SqlText(Note33.Text) & "'", " Where T_UUID = '0' And [Num] = 133 And [NumK] = " & NumRec)
        ' The flags go to [NumDoc] through B_To_C, with a fixed label in [Note]. Note34_41 items 0
        ' to 7 map to [Num] 134 to 141, Note42_45 to 142 to 145, Note46_50 to 146 to 150, and
        ' Note34_41 item 8 to 152.
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 11 & ", " & "[Note] = 'عند إضافة جديد تضمين نفس القيم', " & "[NumDoc] = '" & B_To_C(Note34_41.GetItemChecked(0)) & "'", " Where T_UUID = '0' And [Num] = 134 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 11 & ", " & "[Note] = 'الإحتفاظ بالبطاقة بعد إنشاء فاتورة منها', " & "[NumDoc] = '" & B_To_C(Note34_41.GetItemChecked(1)) & "'", " Where T_UUID = '0' And [Num] = 135 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 11 & ", " & "[Note] = 'تمكين ميزة العروض والهدايا في البطاقة', " & "[NumDoc] = '" & B_To_C(Note34_41.GetItemChecked(2)) & "'", " Where T_UUID = '0' And [Num] = 136 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 11 & ", " & "[Note] = 'السماح للمستخدم بتجاوز كمية المادة المتوفرة', " & "[NumDoc] = '" & B_To_C(Note34_41.GetItemChecked(3)) & "'", " Where T_UUID = '0' And [Num] = 137 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 11 & ", " & "[Note] = 'إضافة الضريبة إلى السعر عند طباعة البطاقة', " & "[NumDoc] = '" & B_To_C(Note34_41.GetItemChecked(4)) & "'", " Where T_UUID = '0' And [Num] = 138 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 11 & ", " & "[Note] = 'السماح للمستخدم بتجاوز الحد الأدنى للسعر', " & "[NumDoc] = '" & B_To_C(Note34_41.GetItemChecked(5)) & "'", " Where T_UUID = '0' And [Num] = 139 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 11 & ", " & "[Note] = 'السماح للمستخدم بتغيير طريقة فرض الضريبة', " & "[NumDoc] = '" & B_To_C(Note34_41.GetItemChecked(6)) & "'", " Where T_UUID = '0' And [Num] = 140 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 11 & ", " & "[Note] = 'إظهار الإسم الثاني للمادة داخل البطاقة', " & "[NumDoc] = '" & B_To_C(Note34_41.GetItemChecked(7)) & "'", " Where T_UUID = '0' And [Num] = 141 And [NumK] = " & NumRec)

        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 11 & ", " & "[Note] = 'استخدام ضريبة القيمة المضافة', " & "[NumDoc] = '" & B_To_C(Note42_45.GetItemChecked(0)) & "'", " Where T_UUID = '0' And [Num] = 142 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 11 & ", " & "[Note] = 'السعر يتضمن ضريبة القيمة المضافة', " & "[NumDoc] = '" & B_To_C(Note42_45.GetItemChecked(1)) & "'", " Where T_UUID = '0' And [Num] = 143 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 11 & ", " & "[Note] = 'احتساب الضريبة قبل الحسم والإضافة', " & "[NumDoc] = '" & B_To_C(Note42_45.GetItemChecked(2)) & "'", " Where T_UUID = '0' And [Num] = 144 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 11 & ", " & "[Note] = 'تطبيق الضريبة على الهدايا والعروض', " & "[NumDoc] = '" & B_To_C(Note42_45.GetItemChecked(3)) & "'", " Where T_UUID = '0' And [Num] = 145 And [NumK] = " & NumRec)

        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 11 & ", " & "[Note] = 'تثبيت رقم البطاقة', " & "[NumDoc] = '" & B_To_C(Note46_50.GetItemChecked(0)) & "'", " Where T_UUID = '0' And [Num] = 146 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 11 & ", " & "[Note] = 'تثبيت طريقة التسعير', " & "[NumDoc] = '" & B_To_C(Note46_50.GetItemChecked(1)) & "'", " Where T_UUID = '0' And [Num] = 147 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 11 & ", " & "[Note] = 'تثبيت تاريخ البطاقة', " & "[NumDoc] = '" & B_To_C(Note46_50.GetItemChecked(2)) & "'", " Where T_UUID = '0' And [Num] = 148 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 11 & ", " & "[Note] = 'تثبيت حقول الحسم', " & "[NumDoc] = '" & B_To_C(Note46_50.GetItemChecked(3)) & "'", " Where T_UUID = '0' And [Num] = 149 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 11 & ", " & "[Note] = 'فرض حقل مركز التكلفة', " & "[NumDoc] = '" & B_To_C(Note46_50.GetItemChecked(4)) & "'", " Where T_UUID = '0' And [Num] = 150 And [NumK] = " & NumRec)

        UpDateData("ACC_T", "[NumDoc] = 'التسعير الأدنى', " & "[Amount] = " & NoInv.SelectedIndex + 11 & ", " & "[Note] = '" & Note51.SelectedIndex & "'", " Where T_UUID = '0' And [Num] = 151 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 11 & ", " & "[Note] = 'التسعير والدفع بحسب بطاقة الحساب', " & "[NumDoc] = '" & B_To_C(Note34_41.GetItemChecked(8)) & "'", " Where T_UUID = '0' And [Num] = 152 And [NumK] = " & NumRec)

        ' If no option is checked, the TableType read with the card is kept.
        If Option1.Checked = True Then
            Order_Rec.TableType = 0
        Else
            If Option2.Checked = True Then
                Order_Rec.TableType = 1
            Else
                If Option3.Checked = True Then
                    Order_Rec.TableType = 2
                End If
            End If
        End If
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 11 & ", " & "[Note] = 'نوع القائمة', " & "[NumDoc] = '" & Order_Rec.TableType & "'", " Where T_UUID = '0' And [Num] = 153 And [NumK] = " & NumRec)

        ' The saved codes become the base for the next rename check in S_Save.
        LNumDoc01 = NumDoc01.Text
        LNumDoc02 = NumDoc02.Text
        Close_Net()
        ShowPosition()
        IsChanged = False
        Majed()
        Exit Sub
SaveFailed:
        Ok = False : Close_Net()
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
    End Sub

    ''' <summary>
    ''' Puts the current record in the shared Temp_Order_Rec and sets Tag "D" and T_NumRec 108
    ''' before opening FrmFixedE. Only when PassGo is set afterwards is the record taken back from
    ''' Temp_Order_Rec and the column list rebuilt in serial order, as in Fill_Card, with the card
    ''' then marked as changed.
    ''' </summary>
    Private Sub CmdFields_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdFields.Click
        Temp_Order_Rec = Order_Rec
        FrmFixedE.Tag = "D"
        T_NumRec = 108
        FrmFixedE.ShowDialog(Me)
        If PassGo Then
            Order_Rec = Temp_Order_Rec
            Note13_32.Items.Clear()
            ' The same column restriction that S_Save applies for types at index 3 and above.
            If NoInv.SelectedIndex >= 3 Then
                Order_Rec.Items(10) = False : Order_Rec.ItemsWidth(10) = 0
            End If
            Dim J1 As Integer
            For I As Integer = 0 To CInt(Order_Rec.ItemsSerial.Count) - 1
                For J1 = 0 To CInt(Order_Rec.ItemsSerial.Count) - 1
                    If I + 1 = Order_Rec.ItemsSerial(J1) Then
                        Note13_32.Items.Add(Order_Rec.ItemsText(J1))
                        Note13_32.SetItemChecked(I, Order_Rec.Items(J1))
                        Exit For
                    End If
                Next
            Next
            SomethingChanged()
        End If
    End Sub

    ''' <summary>
    ''' Unsaved edits, when Users_Check(0) passes, raise Yes/No/Cancel before a new card starts:
    ''' Cancel stays, Yes saves, No discards. Ok is set first so the No path and the no-prompt path
    ''' proceed, while a failed save leaves Ok False and the card stays. The new card keeps the
    ''' current settings, since Fill_Card(False) clears only codes and descriptions.
    ''' </summary>
    Private Sub CmdNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdNew.Click
        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then
            T_NumRec = MsgBox(LMessage(18), vbYesNoCancel + vbQuestion + vbDefaultButton1, STitle)
            If T_NumRec = vbCancel Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If T_NumRec = vbYes Then S_Save()
        End If
        If Ok Then
            NumRec = 0
            Fill_Card(False)
            NumDoc01.Focus()
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdSave.Click
        Me.Cursor = Cursors.WaitCursor
        S_Save()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Replaces the point-of-sale copy of the template rows (type 11 to 15, [Num] above 100) with
    ''' the local ones. It deletes them there, then inserts each local row with [Number] 0 in place
    ''' of T_UUID. With On Error Resume Next a failing step is passed over and the rest continue
    ''' without a message.
    ''' </summary>
    Private Sub CmdBackup_Click(sender As Object, e As EventArgs) Handles CmdBackup.Click
        On Error Resume Next
        If MsgBox(LMessage(38), vbYesNo + vbQuestion, STitle) = vbYes Then
            Me.Cursor = Cursors.WaitCursor

            Data_POS_Delete("ACC_T", " Where [Number] = 0 And [Amount] >= 11 And [Amount] <= 15 And [Num] > 100")
            Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And [Amount] >= 11 And [Amount] <= 15 And [Num] > 100 Order By [Amount], [NumK], [Num]", "ACC_T", DS)
            For I As Integer = 0 To DS.Tables("ACC_T").Rows.Count - 1
                Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "0, " & DS.Tables("ACC_T").Rows(I)("Num").ToString & ", " & DS.Tables("ACC_T").Rows(I)("NumK").ToString & ", '" & SqlText(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString) & "', " & DS.Tables("ACC_T").Rows(I)("Amount").ToString & ", '" & SqlText(DS.Tables("ACC_T").Rows(I)("Note").ToString) & "'")
            Next
            DS.Clear()

            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub CmdRestore_Click(sender As Object, e As EventArgs) Handles CmdRestore.Click
        On Error Resume Next
        If MsgBox(LMessage(39), vbYesNo + vbQuestion, STitle) = vbYes Then
            Me.Cursor = Cursors.WaitCursor
            ' Restore reads the point-of-sale copy, then replaces the local template rows with it.
            ' If that copy is empty, no templates remain locally.
            DataPOSAdapter = New OleDbDataAdapter("SELECT * FROM [ACC_T] Where [Number] = 0 And [Amount] >= 11 And [Amount] <= 15 And [Num] > 100 Order By [Amount], [NumK], [Num]", POSCon)
            DataPOSAdapter.Fill(DS, "ACC_T")
            ' A failed read stops here, before any local rows are deleted.
            If Err.Number <> 0 Then
                Me.Cursor = Cursors.Default
                MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
                Exit Sub
            End If
            DeleteData("ACC_T", " Where T_UUID = '0' And [Amount] >= 11 And [Amount] <= 15 And [Num] > 100")
            For I As Integer = 0 To DS.Tables("ACC_T").Rows.Count - 1
                InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", "'0', " & DS.Tables("ACC_T").Rows(I)("Num").ToString & ", " & DS.Tables("ACC_T").Rows(I)("NumK").ToString & ", '" & SqlText(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString) & "', " & DS.Tables("ACC_T").Rows(I)("Amount").ToString & ", '" & SqlText(DS.Tables("ACC_T").Rows(I)("Note").ToString) & "'")
            Next
            DS.Clear()
            Me.Cursor = Cursors.Default
            ' The list is rebuilt with NumRec selected if that card still exists, otherwise the
            ' first card. NumRec is then re-read from the selection, giving 0 when the list is
            ' empty.
            FillDataSetAndView()
            ShowPosition()
            NumRec = CLng(Val(Id_Number.Text))
            Fill_Card(True)
        End If
    End Sub

    ''' <summary>
    ''' Closes the form, asking first when there are unsaved edits and Users_Check(3) passes: Cancel
    ''' keeps it open, Yes saves and closes only if the save worked, No closes. SExit records the
    ''' outcome so Me_FormClosing lets the close through.
    ''' </summary>
    Private Sub Sub_Exit()
        If CmdSave.Enabled And Users_Check(3) Then
            Dim X As Integer = MsgBox(LMessage(17), vbYesNoCancel + vbQuestion + vbDefaultButton1, STitle)
            If X = vbCancel Then Exit Sub
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If X = vbYes Then S_Save()
            Me.Cursor = Cursors.Default
            SExit = Ok
            If Ok Then Me.Close()
        Else
            SExit = True
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Clears SExit so Sub_Exit decides afresh.
    ''' </summary>
    Private Sub CmdExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdExit.Click
        SExit = False
        Sub_Exit()
    End Sub

    ''' <summary>
    ''' Esc, F11 and F10 act as the Exit, New and Save buttons, with F10 only while Save is enabled.
    ''' </summary>
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            CmdExit.PerformClick()
        ElseIf e.KeyCode = Keys.F11 Then
            CmdNew.PerformClick()
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Order matters: TModels03 is read before C_Labels uses it, and every combo is filled before
    ''' Fill_Card sets its index. Note06 gets a "0" entry and Note07 and Note08 a blank entry at
    ''' index 0 ahead of the read items. The change handlers are attached last, after the first card
    ''' is shown.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Read_TModels(3)
        C_Labels()
        Read_OperationType(NoInv, 3)
        Read_TSale(Note05, True)
        Read_TSale(Note06, True)
        Note06.Items.Insert(0, "0")
        Read_Stock(Note07)
        Note07.Items.Insert(0, "")
        Read_SGroup(Note08)
        Note08.Items.Insert(0, "")
        Read_SMoney(Note09)
        Read_TSale(Note51, True)
        FillDataSetAndView()
        ShowPosition()
        ' With no cards nothing is selected, Val gives 0, and the form opens on an empty new card.
        NumRec = CLng(Val(Id_Number.Text))
        Fill_Card(True)
        ' Each text box, combo box, check box, option button and checked list returned by
        ' GetAllControls reports edits to SomethingChanged, and text boxes also get
        ' Field_KeyPress. Controls with AccessibleName "K" get Field_KeyDown.
        For Each Ctrl As Control In GetAllControls(Me.Controls)
            If TypeOf Ctrl Is TextBox Then
                AddHandler DirectCast(Ctrl, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler DirectCast(Ctrl, TextBox).TextChanged, AddressOf SomethingChanged
            ElseIf TypeOf Ctrl Is ComboBox Then
                AddHandler DirectCast(Ctrl, ComboBox).TextChanged, AddressOf SomethingChanged
                AddHandler DirectCast(Ctrl, ComboBox).SelectedIndexChanged, AddressOf SomethingChanged
            ElseIf TypeOf Ctrl Is CheckBox Then
                AddHandler DirectCast(Ctrl, CheckBox).CheckedChanged, AddressOf SomethingChanged
            ElseIf TypeOf Ctrl Is RadioButton Then
                AddHandler DirectCast(Ctrl, RadioButton).CheckedChanged, AddressOf SomethingChanged
            ElseIf TypeOf Ctrl Is CheckedListBox Then
                AddHandler DirectCast(Ctrl, CheckedListBox).ItemCheck, AddressOf SomethingChanged
            End If
            If Ctrl.AccessibleName = "K" Then AddHandler Ctrl.KeyDown, AddressOf Field_KeyDown
        Next
    End Sub

    ''' <summary>
    ''' A close that did not pass through Sub_Exit runs it here, and the close is cancelled unless
    ''' SExit ends True.
    ''' </summary>
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not SExit Then Sub_Exit()
        e.Cancel = Not SExit
    End Sub

    ''' <summary>
    ''' Only the first edit changes state; later ones do nothing until a load or save resets
    ''' IsChanged.
    ''' </summary>
    Private Sub SomethingChanged()
        If Not IsChanged Then
            IsChanged = True
            Majed()
        End If
    End Sub

    ''' <summary>
    ''' Types at index 3 and above disable Note06 and Note51.
    ''' </summary>
    Private Sub NoInv_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles NoInv.SelectedIndexChanged
        If NoInv.SelectedIndex >= 3 Then
            Note06.Enabled = False
            Note51.Enabled = False
        Else
            Note06.Enabled = True
            Note51.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' For types at index 2 and above, list rows 2, 3 and 5 cannot be toggled, since setting
    ''' NewValue back to CurrentValue cancels the change. The row tested is the list's
    ''' SelectedIndex.
    ''' </summary>
    Private Sub Note34_41_ItemCheck(ByVal sender As Object, ByVal e As ItemCheckEventArgs) Handles Note34_41.ItemCheck
        If NoInv.SelectedIndex >= 2 And (Note34_41.SelectedIndex = 2 Or Note34_41.SelectedIndex = 3 Or Note34_41.SelectedIndex = 5) Then e.NewValue = e.CurrentValue
    End Sub

    ''' <summary>
    ''' The same lock applies to row 3 of Note42_45 when the type index is 3 or more.
    ''' </summary>
    Private Sub Note42_45_ItemCheck(ByVal sender As Object, ByVal e As ItemCheckEventArgs) Handles Note42_45.ItemCheck
        If NoInv.SelectedIndex >= 3 And Note42_45.SelectedIndex = 3 Then e.NewValue = e.CurrentValue
    End Sub

    ''' <summary>
    ''' The target control is "Name" plus characters 5 and 6 of the sender's name, so Note33 fills
    ''' Name33. It shows [Name] from the first ACC_B row with that code, and an unknown or empty
    ''' code clears it. Only the ACC_B table is cleared afterwards.
    ''' </summary>
    Private Sub CCode_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Note33.TextChanged
        On Error Resume Next
        Dim X As Object = Controls.Find("Name" & Mid(sender.Name, 5, 2), True).FirstOrDefault()
        If sender.Text <> "" Then
            Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & SqlText(sender.Text) & "'", "ACC_B", DS)
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                X.Text = DS.Tables("ACC_B").Rows(0)("Name").ToString
            Else
                X.Text = ""
            End If
            DS.Tables("ACC_B").Clear()
        Else
            X.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Enter moves to the next control. F4 opens FrmALE04 with tCode set to the current text and,
    ''' on OK or Yes, copies column 1 of its grid's current row into the box; the dialog is disposed
    ''' either way.
    ''' </summary>
    Private Sub CCode_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Note33.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 Then
            Dim FrmCode As New FrmALE04
            tCode = sender.text
            Dim Result As Integer = FrmCode.ShowDialog(Me)
            If Result = Windows.Forms.DialogResult.OK Or Result = Windows.Forms.DialogResult.Yes Then
                sender.Text = FrmCode.DG.Item(1, FrmCode.DG.CurrentRow.Index).Value
            End If
            FrmCode.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' The chosen color is stored in Tag as three zero-padded channels, e.g. R 5, G 120, B 255 give
    ''' "005; 120; 255", the 13-character form Fill_Card parses and S_Save writes to [Num] 103 or
    ''' 104. Cancel leaves it unchanged.
    ''' </summary>
    Private Sub SColors_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Note03.Click, Note04.Click
        If ColorDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            SomethingChanged()
            sender.Tag = Format(ColorDialog1.Color.R, "000") & "; " & Format(ColorDialog1.Color.G, "000") & "; " & Format(ColorDialog1.Color.B, "000")
            sender.BackColor = Color.FromArgb(ColorDialog1.Color.R, ColorDialog1.Color.G, Format(ColorDialog1.Color.B))
        End If
    End Sub

    ''' <summary>
    ''' A left click with Shift held passes the list to Change_CheckedListBox.
    ''' </summary>
    Private Sub List_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Note13_32.MouseDown, Note34_41.MouseDown, Note42_45.MouseDown, Note46_50.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Left AndAlso (Control.ModifierKeys And Keys.Shift) Then
            sender = Change_CheckedListBox(sender)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds Id_Number from the distinct [NumK] of the template rows in ascending order. It
    ''' selects the one equal to NumRec, or position 0 when none matches. With no rows that
    ''' selection fails and On Error Resume Next skips it, leaving nothing selected.
    ''' </summary>
    Private Sub FillDataSetAndView()
        On Error Resume Next
        Dim X As Integer = 0
        Id_Number.Items.Clear()
        Id_Number.Sorted = False
        Read_To_DataSet("SELECT [NumK] FROM [ACC_T] Where T_UUID = '0' And [Amount] >= 11 And [Amount] <= 15 And [Num] > 100 Group By [NumK] Order By [NumK]", "ACC_T", DS)
        For I As Integer = 0 To DS.Tables("ACC_T").Rows.Count - 1
            Id_Number.Items.Add(DS.Tables("ACC_T").Rows(I)("NumK").ToString)
            If NumRec = CDbl(DS.Tables("ACC_T").Rows(I)("NumK").ToString) Then X = I
        Next
        DS.Clear()
        Id_Number.SelectedIndex = X
    End Sub

    ''' <summary>
    ''' Shows position and count, e.g. "3  Of  7"; with nothing selected it reads "0  Of  n".
    ''' </summary>
    Private Sub ShowPosition()
        SFindText.Text = Id_Number.SelectedIndex + 1 & "  Of  " & Id_Number.Items.Count
    End Sub

    ''' <summary>
    ''' The four move buttons share this handler and are told apart by sender.Name. Unsaved edits
    ''' get the same prompt as CmdNew, and a cancelled or failed save keeps the current card.
    ''' Previous and Next do nothing at either end, and each move loads the selected card with its
    ''' settings reset.
    ''' </summary>
    Private Sub MoveFirst_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MoveFirst.Click, MovePrevious.Click, MoveNext.Click, MoveLast.Click
        If CmdSave.Enabled And Users_Check(0) Then
            T_NumRec = MsgBox(LMessage(18), vbYesNoCancel + vbQuestion + vbDefaultButton1, STitle)
            If T_NumRec = vbCancel Then Exit Sub
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If T_NumRec = vbYes Then S_Save()
            Me.Cursor = Cursors.Default
            If Not Ok Then Exit Sub
        End If
        If sender.Name = "MoveFirst" Then
            Id_Number.SelectedIndex = 0
            ShowPosition()
            NumRec = CLng(Id_Number.Text)
            Fill_Card(True)
        ElseIf sender.Name = "MovePrevious" Then
            If Id_Number.SelectedIndex > 0 Then
                Id_Number.SelectedIndex = Id_Number.SelectedIndex - 1
                ShowPosition()
                NumRec = CLng(Id_Number.Text)
                Fill_Card(True)
            End If
        ElseIf sender.Name = "MoveNext" Then
            If Id_Number.SelectedIndex < Id_Number.Items.Count - 1 Then
                Id_Number.SelectedIndex = Id_Number.SelectedIndex + 1
                ShowPosition()
                NumRec = CLng(Id_Number.Text)
                Fill_Card(True)
            End If
        ElseIf sender.Name = "MoveLast" Then
            Id_Number.SelectedIndex = Id_Number.Items.Count - 1
            ShowPosition()
            NumRec = CLng(Id_Number.Text)
            Fill_Card(True)
        End If
    End Sub
End Class
