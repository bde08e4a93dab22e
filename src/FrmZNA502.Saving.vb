' Saves the settings profile edited on this form into ACC_T, where one profile is a set of rows
' sharing a NumK and each Num from 101 to 217 holds one setting. S_Save checks the form, opens the
' connection, and for a new profile (NumRec = 0) inserts all 117 rows, filling them from two POS
' field lists. It then rejects document names already used by another profile and renames
' references in ACC_D and Stock_F when the names changed. Finally it updates each row from the
' form controls and the POS_Rec arrays, then closes the connection. Ok tells the caller whether
' the save went through.
Imports ACCOUNT.MdlPublic
Imports ACCOUNT.MdlConnection
Imports System.Data.OleDb
Imports ACCOUNT.Module01
Imports Microsoft.VisualBasic.FileIO
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Drawing.Text
Imports System.Management
Imports SDKNETFrameWorkLib

Partial Public Class FrmZNA502
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Doubles each single quote so a text value can sit inside a quoted SQL literal built by
    ''' concatenation, e.g. it's becomes it''s.
    ''' </summary>
    Private Function SqlText(ByVal Value As String) As String
        Return Replace(Value, "'", "''")
    End Function

    ''' <summary>
    ''' Reads every value from the form controls and POS_Rec, and uses the shared NumRec, DS, Ok,
    ''' Oky, LNumDoc01 and LNumDoc02. Every exit path that opened the connection closes it before
    ''' leaving.
    ''' </summary>
    Private Sub S_Save()

        ' A runtime error in any step stops the save at SaveFailed: it is reported and Ok is False,
        ' so the caller does not take the profile as saved.
        On Error GoTo SaveFailed

        ' LS holds the enabled prefix of a button row, Li the packed Note text for button rows,
        ' and Lo the coded shortcut key.
        Dim LS As String
        Dim Li As String
        Dim Lo As String

        ' When Check_Sync(True) returns True, nothing is validated or written and the save reports
        ' failure.
        If Check_Sync(True) Then
            Ok = False
            Exit Sub
        End If
        ' The two document names and the two notes are required. The first empty one, taken in
        ' this order, gets the focus.
        If NumDoc01.Text.Trim = "" Or NumDoc02.Text.Trim = "" Or Note01.Text.Trim = "" Or Note02.Text.Trim = "" Then
            MsgBox(LMessage(41), MsgBoxStyle.Exclamation, STitle)
            If NumDoc01.Text.Trim = "" Then
                NumDoc01.Focus()
            ElseIf NumDoc02.Text.Trim = "" Then
                NumDoc02.Focus()
            ElseIf Note01.Text.Trim = "" Then
                Note01.Focus()
            ElseIf Note02.Text.Trim = "" Then
                Note02.Focus()
            End If
            Ok = False : Exit Sub
        End If

        ' Ok is set to True only after the connection is open; every later rejection sets it back
        ' to False. Oky stays True unless a new profile is created below.
        Open_Net()
        Ok = True
        Oky = True

        ' Called once with the selected NoInv text, before any row is read or written.
        Call History_Check(65, "", "", NoInv.Text)

        ' NumRec = 0 means no existing profile is loaded, so a new NumK is allocated and its full
        ' row set is created before the common update code runs.
        If NumRec = 0 Then

            ' For a new profile, any Num 101 row already holding this first document name rejects
            ' the save, whatever its NumK.
            Read_To_DataSet("SELECT [NumDoc] FROM [ACC_T] Where T_UUID = '0' And [Num] = 101 And [NumDoc] = '" & SqlText(NumDoc01.Text) & "'", "ACC_T", DS)
            If DS.Tables("ACC_T").Rows.Count > 0 Then
                MsgBox(LMessage(42), MsgBoxStyle.Exclamation, STitle)
                Close_Net()
                DS.Clear() : Ok = False
                NumDoc01.Focus()
                Exit Sub
            End If

            ' Same check for the second document name against the Num 102 rows.
            Read_To_DataSet("SELECT [NumDoc] FROM [ACC_T] Where T_UUID = '0' And [Num] = 102 And [NumDoc] = '" & SqlText(NumDoc02.Text) & "'", "ACC_T", DS)
            If DS.Tables("ACC_T").Rows.Count > 0 Then
                MsgBox(LMessage(43), MsgBoxStyle.Exclamation, STitle)
                Close_Net()
                DS.Clear() : Ok = False
                NumDoc02.Focus()
                Exit Sub
            End If

            ' The new NumK is one above the highest NumK on a Num 101 row. The string value is
            ' converted when 1 is added, so a top NumK of 4 gives 5; with no rows it starts at 1.
            Read_To_DataSet("SELECT [NumK] FROM [ACC_T] Where T_UUID = '0' And [Num] = 101 Order By [NumK] DESC", "ACC_T", DS)
            If DS.Tables("ACC_T").Rows.Count > 0 Then
                NumRec = DS.Tables("ACC_T").Rows(0)("NumK").ToString + 1
            Else
                NumRec = 1
            End If

            ' Field definitions from the POS database, table 8 into List1 and table 108 into
            ' List2, both ordered by Def_Serial_Number. Row k of each list feeds the column row
            ' Num 123 + k.
            Read_From_POS_To_DataSet("SELECT * FROM [List] Where [Table_Number] = 8 Order By [Def_Serial_Number]", "List1", DS)
            Read_From_POS_To_DataSet("SELECT * FROM [List] Where [Table_Number] = 108 Order By [Def_Serial_Number]", "List2", DS)

            ' Creates the 117 rows Num 101 to 217 for the new NumK. Rows not filled here are left
            ' empty and are written by the updates further down.
            For i As Integer = 101 To 217

                ' Column rows 123 to 142 use list rows 0 to 19, so each list needs at least 20
                ' rows; a shorter list raises an error and goes to SaveFailed. NumDoc is
                ' width*position, e.g. i = 125 with width 80 gives 80*3. Note is the List1
                ' caption, a bar, then the List2 caption.
                If i >= 123 And i <= 142 Then
                    InsertData("ACC_T", "T_UUID, [Num], [NumK], [NumDoc], [Amount], [Note]", "'0', " & i & ", " & NumRec & ", '" & SqlText(DS.Tables("List1").Rows(i - 123)("Field_Width").ToString) & "*" & i - 122 & "', " & NoInv.SelectedIndex + 7 & ", '" & SqlText(DS.Tables("List1").Rows(i - 123)("Field_Caption1").ToString) & "|" & SqlText(DS.Tables("List2").Rows(i - 123)("Field_Caption1").ToString) & "'")

                Else
                    If i >= 193 And i <= 215 Then
                        Li = "1*" & Format(i - 192, "00") & "*000; 000; 000*255; 255; 255*08* |"
                        InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", "'0', " & i & ", " & NumRec & ", '', " & NoInv.SelectedIndex + 7 & ", '" & Li & "'")
                    Else
                        InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", "'0', " & i & ", " & NumRec & ", '', " & NoInv.SelectedIndex + 7 & ", ''")
                    End If
                End If

            Next

            ' The new profile already passed its duplicate checks against all profiles, so the
            ' checks that exclude the profile's own NumK are skipped.
            Oky = False
            DS.Clear()
            ' The new NumK is added to the profile list and selected, so the list shows the
            ' profile that was just created.
            Id_Number.Items.Add(NumRec)
            Id_Number.SelectedIndex = Id_Number.Items.Count - 1

        End If

        ' For an existing profile, a name counts as a duplicate only when another NumK uses it.
        ' Keeping its own name therefore passes.
        If Oky = True Then

            Read_To_DataSet("SELECT [NumDoc] FROM [ACC_T] Where T_UUID = '0' And [Num] = 101 And [NumDoc] = '" & SqlText(NumDoc01.Text) & "' And [NumK] <> " & NumRec, "ACC_T", DS)
            If DS.Tables("ACC_T").Rows.Count > 0 Then
                MsgBox(LMessage(42), MsgBoxStyle.Exclamation, STitle)
                Close_Net()
                DS.Clear() : Ok = False
                NumDoc01.Focus()
                Exit Sub
            End If

            Read_To_DataSet("SELECT [NumDoc] FROM [ACC_T] Where T_UUID = '0' And [Num] = 102 And [NumDoc] = '" & SqlText(NumDoc02.Text) & "' And [NumK] <> " & NumRec, "ACC_T", DS)
            If DS.Tables("ACC_T").Rows.Count > 0 Then
                MsgBox(LMessage(43), MsgBoxStyle.Exclamation, STitle)
                Close_Net()
                DS.Clear() : Ok = False
                NumDoc02.Focus()
                Exit Sub
            End If

        End If

        ' LNumDoc01 and LNumDoc02 hold the names from the last load or save. When a previous name
        ' exists and either name changed, rows in ACC_D and Stock_F whose NoInv equals the old
        ' first name get both new names. This runs before ACC_T is updated.
        If LNumDoc01 <> "" And (LNumDoc01 <> NumDoc01.Text Or LNumDoc02 <> NumDoc02.Text) Then
            DataUpDate("ACC_D", "[NoInv] = '" & SqlText(NumDoc01.Text) & "', [NoInvE] = '" & SqlText(NumDoc02.Text) & "'", " Where [NoInv] = '" & SqlText(LNumDoc01) & "'", "", "", 0, False)
            DataUpDate("Stock_F", "NoInv = '" & SqlText(NumDoc01.Text) & "', [NoInvE] = '" & SqlText(NumDoc02.Text) & "'", " Where [NoInv] = '" & SqlText(LNumDoc01) & "'", "", "", 0, False)
        End If

        ' Rows 101 to 122 each hold one header setting for this NumK. Amount always gets
        ' NoInv.SelectedIndex + 7, so index 0 stores 7, and every update below writes the same
        ' value.
        UpDateData("ACC_T", "[NumDoc] = '" & SqlText(NumDoc01.Text) & "', [Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = '" & SqlText(Note01.Text) & "'", " Where T_UUID = '0' And [Num] = 101 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[NumDoc] = '" & SqlText(NumDoc02.Text) & "', [Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = '" & SqlText(Note02.Text) & "'", " Where T_UUID = '0' And [Num] = 102 And [NumK] = " & NumRec)
        ' Rows 103 and 104 store the Tag of Note03 and Note04, not their text. NumDoc gets a fixed
        ' Arabic label.
        UpDateData("ACC_T", "[NumDoc] = 'الألوان', [Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = '" & SqlText(CStr(Note03.Tag)) & "'", " Where T_UUID = '0' And [Num] = 103 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[NumDoc] = 'الألوان', [Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = '" & SqlText(CStr(Note04.Tag)) & "'", " Where T_UUID = '0' And [Num] = 104 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[NumDoc] = 'المواد', [Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = '" & SqlText(Note05.Text) & "'", " Where T_UUID = '0' And [Num] = 105 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[NumDoc] = 'الحسميات', [Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = '" & SqlText(Note06.Text) & "'", " Where T_UUID = '0' And [Num] = 106 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[NumDoc] = 'الإضافات', [Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = '" & SqlText(Note07.Text) & "'", " Where T_UUID = '0' And [Num] = 107 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[NumDoc] = 'الصندوق', [Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = '" & SqlText(Note08.Text) & "'", " Where T_UUID = '0' And [Num] = 108 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[NumDoc] = 'المصرف', [Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = '" & SqlText(Note09.Text) & "'", " Where T_UUID = '0' And [Num] = 109 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[NumDoc] = 'التسوية', [Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = '" & SqlText(Note10.Text) & "'", " Where T_UUID = '0' And [Num] = 110 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[NumDoc] = 'القيمة المضافة', [Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = '" & SqlText(Note11.Text) & "'", " Where T_UUID = '0' And [Num] = 111 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[NumDoc] = 'العروض', [Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = '" & SqlText(Note12.Text) & "'", " Where T_UUID = '0' And [Num] = 112 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[NumDoc] = 'مقابل العروض', [Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = '" & SqlText(Note13.Text) & "'", " Where T_UUID = '0' And [Num] = 113 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[NumDoc] = 'إغلاق وردية', [Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = '" & SqlText(Note14.Text) & "'", " Where T_UUID = '0' And [Num] = 114 And [NumK] = " & NumRec)
        ' The selected index is stored as text, so index 2 is saved as '2'. Rows 116 and 217 work
        ' the same way.
        UpDateData("ACC_T", "[NumDoc] = 'طريقة التسعير', [Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = '" & Note15.SelectedIndex & "'", " Where T_UUID = '0' And [Num] = 115 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[NumDoc] = 'سعر العروض', [Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = '" & Note16.SelectedIndex & "'", " Where T_UUID = '0' And [Num] = 116 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[NumDoc] = 'المستودع', [Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = '" & SqlText(Note17.Text) & "'", " Where T_UUID = '0' And [Num] = 117 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[NumDoc] = 'المجموعة', [Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = '" & SqlText(Note18.Text) & "'", " Where T_UUID = '0' And [Num] = 118 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[NumDoc] = 'نوع العملة', [Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = '" & SqlText(Note19.Text) & "'", " Where T_UUID = '0' And [Num] = 119 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[NumDoc] = 'رمز الفاتورة', [Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = '" & SqlText(Note20.Text) & "'", " Where T_UUID = '0' And [Num] = 120 And [NumK] = " & NumRec)
        ' Val keeps only the leading number, so 12abc is stored as 12 and an empty box as 0. Row
        ' 122 uses the same rule.
        UpDateData("ACC_T", "[NumDoc] = 'عدد الخانات', [Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = '" & Val(Note21.Text) & "'", " Where T_UUID = '0' And [Num] = 121 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[NumDoc] = 'نسبة الضريبة', [Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = '" & Val(Note22.Text) & "'", " Where T_UUID = '0' And [Num] = 122 And [NumK] = " & NumRec)

        ' Loaded again under the name List because the earlier lists are filled only when a
        ' profile is created. Its row i supplies the default width of column i.
        Read_From_POS_To_DataSet("SELECT * FROM [List] Where [Table_Number] = 8 Order By [Def_Serial_Number]", "List", DS)

        ' Loops over every ItemsSerial entry except the last. Entry i is written to row Num 123 +
        ' i, which matches the column rows created above.
        For i As Integer = 0 To POS_Rec.ItemsSerial.Count - 2
            ' ItemsSerial holds 1-based positions in the Note23_42 check list, hence the - 1 when
            ' looking up the caption and checked state.
            POS_Rec.ItemsText(i) = Note23_42.Items(POS_Rec.ItemsSerial(i) - 1)
            POS_Rec.Items(i) = Note23_42.GetItemChecked(POS_Rec.ItemsSerial(i) - 1)
            ' An unchecked column is saved with width 0. A checked column with width 0 takes the
            ' list's Field_Width, so a column shown again gets a usable width back.
            If Note23_42.GetItemChecked(POS_Rec.ItemsSerial(i) - 1) = False Then
                POS_Rec.ItemsWidth(i) = 0
            Else
                If POS_Rec.ItemsWidth(i) = 0 Then
                    POS_Rec.ItemsWidth(i) = DS.Tables("List").Rows(i)("Field_Width").ToString
                End If
            End If
            ' NumDoc is width*serial, e.g. width 80 at serial 3 gives 80*3. Note is the current
            ' caption, a bar, then the OItemsText caption, which mirrors the layout used at
            ' creation.
            UpDateData("ACC_T", "[NumDoc] = '" & POS_Rec.ItemsWidth(i) & "*" & POS_Rec.ItemsSerial(i) & "', [Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = '" & SqlText(CStr(POS_Rec.ItemsText(i))) & "|" & SqlText(CStr(POS_Rec.OItemsText(i))) & "'", " Where T_UUID = '0' And [Num] = " & i + 123 & " And [NumK] = " & NumRec)
        Next

        ' Clears the field list loaded above before the option updates.
        DS.Clear()

        ' Each Note43_70 check item k, from 0 to 25, goes to row Num 143 + k. NumDoc holds the
        ' B_To_C value of the checked state and Note holds a fixed Arabic label. The item order in
        ' the check list must match these row numbers.
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'تمكين التسديد بدون طباعة الفاتورة', [NumDoc] = '" & B_To_C(Note43_70.GetItemChecked(0)) & "'", " Where T_UUID = '0' And [Num] = 143 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'عدم التسديد والطباعة بدون المبلغ', [NumDoc] = '" & B_To_C(Note43_70.GetItemChecked(1)) & "'", " Where T_UUID = '0' And [Num] = 144 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'إظهار الملخص بعد عملية التسديد', [NumDoc] = '" & B_To_C(Note43_70.GetItemChecked(2)) & "'", " Where T_UUID = '0' And [Num] = 145 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'تغيير التاريخ والرقم اليومي عند التسديد', [NumDoc] = '" & B_To_C(Note43_70.GetItemChecked(3)) & "'", " Where T_UUID = '0' And [Num] = 146 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'إغلاق تلقائي بعد عملية التسديد', [NumDoc] = '" & B_To_C(Note43_70.GetItemChecked(4)) & "'", " Where T_UUID = '0' And [Num] = 147 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'حفظ تلقائي عند إغلاق الفاتورة', [NumDoc] = '" & B_To_C(Note43_70.GetItemChecked(5)) & "'", " Where T_UUID = '0' And [Num] = 148 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'تمكين الإحتفاظ بملاحظات الفاتورة', [NumDoc] = '" & B_To_C(Note43_70.GetItemChecked(6)) & "'", " Where T_UUID = '0' And [Num] = 149 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'طباعة مكونات المادة التجميعية', [NumDoc] = '" & B_To_C(Note43_70.GetItemChecked(7)) & "'", " Where T_UUID = '0' And [Num] = 150 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'تمكين تعديل الأسعار في الفاتورة', [NumDoc] = '" & B_To_C(Note43_70.GetItemChecked(8)) & "'", " Where T_UUID = '0' And [Num] = 151 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'تمكين تعديل الكميات في الفاتورة', [NumDoc] = '" & B_To_C(Note43_70.GetItemChecked(9)) & "'", " Where T_UUID = '0' And [Num] = 152 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'تمكين الحذف داخل جدول مواد الفاتورة', [NumDoc] = '" & B_To_C(Note43_70.GetItemChecked(10)) & "'", " Where T_UUID = '0' And [Num] = 153 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'تمكين العمل داخل جدول مواد الفاتورة', [NumDoc] = '" & B_To_C(Note43_70.GetItemChecked(11)) & "'", " Where T_UUID = '0' And [Num] = 154 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'تمكين حالة البحث التلقائي في الأزرار', [NumDoc] = '" & B_To_C(Note43_70.GetItemChecked(12)) & "'", " Where T_UUID = '0' And [Num] = 155 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'السماح للمستخدم بتغيير ترحيل الحسابات', [NumDoc] = '" & B_To_C(Note43_70.GetItemChecked(13)) & "'", " Where T_UUID = '0' And [Num] = 156 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'تمكين ميزة العروض والهدايا في الفواتير', [NumDoc] = '" & B_To_C(Note43_70.GetItemChecked(14)) & "'", " Where T_UUID = '0' And [Num] = 157 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'السماح للمستخدم بتجاوز كمية المادة المتوفرة', [NumDoc] = '" & B_To_C(Note43_70.GetItemChecked(15)) & "'", " Where T_UUID = '0' And [Num] = 158 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'إضافة الضريبة إلى السعر عند طباعة الفاتورة', [NumDoc] = '" & B_To_C(Note43_70.GetItemChecked(16)) & "'", " Where T_UUID = '0' And [Num] = 159 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'السماح للمستخدم بتجاوز الحد الأدنى للسعر', [NumDoc] = '" & B_To_C(Note43_70.GetItemChecked(17)) & "'", " Where T_UUID = '0' And [Num] = 160 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'السماح للمستخدم بتغيير طريقة فرض الضريبة', [NumDoc] = '" & B_To_C(Note43_70.GetItemChecked(18)) & "'", " Where T_UUID = '0' And [Num] = 161 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'إظهار الإسم الثاني للمادة داخل الفاتورة', [NumDoc] = '" & B_To_C(Note43_70.GetItemChecked(19)) & "'", " Where T_UUID = '0' And [Num] = 162 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'السماح للمستخدم بتغيير ترحيل الفاتورة', [NumDoc] = '" & B_To_C(Note43_70.GetItemChecked(20)) & "'", " Where T_UUID = '0' And [Num] = 163 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'طباعة أرومة محاسب الصندوق', [NumDoc] = '" & B_To_C(Note43_70.GetItemChecked(21)) & "'", " Where T_UUID = '0' And [Num] = 164 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'إضافة نسبة الحسم إلى السعر عند طباعة الفاتورة', [NumDoc] = '" & B_To_C(Note43_70.GetItemChecked(22)) & "'", " Where T_UUID = '0' And [Num] = 165 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'تقييد المرتجع بحسب محتوى فاتورة سابقة', [NumDoc] = '" & B_To_C(Note43_70.GetItemChecked(23)) & "'", " Where T_UUID = '0' And [Num] = 166 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'السماح بإدخال الكميات السالبة في الفواتير', [NumDoc] = '" & B_To_C(Note43_70.GetItemChecked(24)) & "'", " Where T_UUID = '0' And [Num] = 167 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'شاشة نقاط البيع دائماً في الأعلى', [NumDoc] = '" & B_To_C(Note43_70.GetItemChecked(25)) & "'", " Where T_UUID = '0' And [Num] = 168 And [NumK] = " & NumRec)
        ' Row 169 stores the numeric value of Note69 in NumDoc, through Val as with the header
        ' numbers.
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'تقريب المجموع', [NumDoc] = '" & Val(Note69.Text) & "'", " Where T_UUID = '0' And [Num] = 169 And [NumK] = " & NumRec)

        ' Row 170 keeps two texts in Note, separated by a bar: Note70 first, then EnNoInv.
        UpDateData("ACC_T", "[NumDoc] = 'الوردية الرابعة', [Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = '" & SqlText(Note70.Text) & "|" & SqlText(EnNoInv.Text) & "'", " Where T_UUID = '0' And [Num] = 170 And [NumK] = " & NumRec)

        ' The smaller check lists follow the same pattern. Note71_73 goes to rows 171 to 173,
        ' Note74_76 to 174 to 176, Note77 to 177, Note78_81 to 178 to 181, and Note82_92 to 182 to
        ' 192.
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'تشكيل سند قيد آلي', [NumDoc] = '" & B_To_C(Note71_73.GetItemChecked(0)) & "'", " Where T_UUID = '0' And [Num] = 171 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'ترحيل إلى الحسابات بشكل آلي', [NumDoc] = '" & B_To_C(Note71_73.GetItemChecked(1)) & "'", " Where T_UUID = '0' And [Num] = 172 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'ترحيل الإضافات إلى الحساب', [NumDoc] = '" & B_To_C(Note71_73.GetItemChecked(2)) & "'", " Where T_UUID = '0' And [Num] = 173 And [NumK] = " & NumRec)

        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'الضريبة تؤثر على الأرباح والخسائر', [NumDoc] = '" & B_To_C(Note74_76.GetItemChecked(0)) & "'", " Where T_UUID = '0' And [Num] = 174 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'الحسميات تؤثر على الأرباح والخسائر', [NumDoc] = '" & B_To_C(Note74_76.GetItemChecked(1)) & "'", " Where T_UUID = '0' And [Num] = 175 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'الإضافات تؤثر على الأرباح والخسائر', [NumDoc] = '" & B_To_C(Note74_76.GetItemChecked(2)) & "'", " Where T_UUID = '0' And [Num] = 176 And [NumK] = " & NumRec)

        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'ترحيل تلقائي إلى المستودعات', [NumDoc] = '" & B_To_C(Note77.GetItemChecked(0)) & "'", " Where T_UUID = '0' And [Num] = 177 And [NumK] = " & NumRec)

        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'استخدام ضريبة القيمة المضافة', [NumDoc] = '" & B_To_C(Note78_81.GetItemChecked(0)) & "'", " Where T_UUID = '0' And [Num] = 178 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'السعر يتضمن ضريبة القيمة المضافة', [NumDoc] = '" & B_To_C(Note78_81.GetItemChecked(1)) & "'", " Where T_UUID = '0' And [Num] = 179 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'احتساب الضريبة قبل الحسم والإضافة', [NumDoc] = '" & B_To_C(Note78_81.GetItemChecked(2)) & "'", " Where T_UUID = '0' And [Num] = 180 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'تطبيق الضريبة على الهدايا والعروض', [NumDoc] = '" & B_To_C(Note78_81.GetItemChecked(3)) & "'", " Where T_UUID = '0' And [Num] = 181 And [NumK] = " & NumRec)

        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'رقم الفاتورة', [NumDoc] = '" & B_To_C(Note82_92.GetItemChecked(0)) & "'", " Where T_UUID = '0' And [Num] = 182 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'الرقم اليومي', [NumDoc] = '" & B_To_C(Note82_92.GetItemChecked(1)) & "'", " Where T_UUID = '0' And [Num] = 183 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'تاريخ الفاتورة', [NumDoc] = '" & B_To_C(Note82_92.GetItemChecked(2)) & "'", " Where T_UUID = '0' And [Num] = 184 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'طريقة التسعير', [NumDoc] = '" & B_To_C(Note82_92.GetItemChecked(3)) & "'", " Where T_UUID = '0' And [Num] = 185 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'إسم الوردية', [NumDoc] = '" & B_To_C(Note82_92.GetItemChecked(4)) & "'", " Where T_UUID = '0' And [Num] = 186 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'إسم الزبون', [NumDoc] = '" & B_To_C(Note82_92.GetItemChecked(5)) & "'", " Where T_UUID = '0' And [Num] = 187 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'إسم العميل', [NumDoc] = '" & B_To_C(Note82_92.GetItemChecked(6)) & "'", " Where T_UUID = '0' And [Num] = 188 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'حقل الحسم', [NumDoc] = '" & B_To_C(Note82_92.GetItemChecked(7)) & "'", " Where T_UUID = '0' And [Num] = 189 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'حقل الضريبة', [NumDoc] = '" & B_To_C(Note82_92.GetItemChecked(8)) & "'", " Where T_UUID = '0' And [Num] = 190 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'حقل الإضافي', [NumDoc] = '" & B_To_C(Note82_92.GetItemChecked(9)) & "'", " Where T_UUID = '0' And [Num] = 191 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'حقل إسم البائع', [NumDoc] = '" & B_To_C(Note82_92.GetItemChecked(10)) & "'", " Where T_UUID = '0' And [Num] = 192 And [NumK] = " & NumRec)

        ' Button k goes to row Num 193 + k. The 23 rows created for buttons cover k from 0 to 22.
        ' The checked state is copied into POS_Rec.Buttons first, and the row is built from it.
        For i As Integer = 0 To Note93_115.Items.Count - 1
            POS_Rec.Buttons(i) = Note93_115.GetItemChecked(i)
            ' Shortcuts F9 to F12 are stored as the codes 1 to 4, and any other shortcut is stored
            ' as it is. No shortcut is stored as a space, so the shortcut field is never empty.
            If POS_Rec.ButtonsShort(i) = "" Then
                Lo = " "
            ElseIf POS_Rec.ButtonsShort(i) = "F9" Then
                Lo = "1"
            ElseIf POS_Rec.ButtonsShort(i) = "F10" Then
                Lo = "2"
            ElseIf POS_Rec.ButtonsShort(i) = "F11" Then
                Lo = "3"
            ElseIf POS_Rec.ButtonsShort(i) = "F12" Then
                Lo = "4"
            Else
                Lo = POS_Rec.ButtonsShort(i)
            End If
            If POS_Rec.Buttons(i) = True Then
                LS = "1*"
            Else
                LS = "0*"
            End If
            ' Packed as enabled*sort*fore color*back color*font size*shortcut|original text. Sort
            ' and size are formatted to at least two digits. An enabled button at sort 5, size 8
            ' with F10 gives 1*05*fore*back*08*2|text.
            Li = LS & Format(POS_Rec.ButtonsSort(i), "00") _
            & "*" & POS_Rec.ButtonsFColor(i) _
            & "*" & POS_Rec.ButtonsBColor(i) _
            & "*" & Format(POS_Rec.ButtonsFSize(i), "00") _
            & "*" & Lo _
            & "|" & POS_Rec.OButtonsText(i)
            ' NumDoc holds the button's current text. Note holds the packed string, escaped as a
            ' whole because the original text may contain quotes.
            UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [NumDoc] = '" & SqlText(CStr(POS_Rec.ButtonsText(i))) & "', [Note] = '" & SqlText(Li) & "'", " Where T_UUID = '0' And [Num] = " & i + 193 & " And [NumK] = " & NumRec)
        Next

        ' Item button settings are packed as width*height*fore color*back color*font size. Numbers
        ' get at least two digits, so 5 becomes 05 and 120 stays 120.
        Li = Format(POS_Rec.ItemButtonW, "00") _
        & "*" & Format(POS_Rec.ItemButtonH, "00") _
        & "*" & POS_Rec.ItemButtonFColor _
        & "*" & POS_Rec.ItemButtonBColor _
        & "*" & Format(POS_Rec.ItemButtonFSize, "00")
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [NumDoc] = 'مفاتيح المواد', [Note] = '" & SqlText(Li) & "'", " Where T_UUID = '0' And [Num] = 216 And [NumK] = " & NumRec)

        UpDateData("ACC_T", "[NumDoc] = 'التسعير الأدنى', [Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = '" & Note217.SelectedIndex & "'", " Where T_UUID = '0' And [Num] = 217 And [NumK] = " & NumRec)

        ' These become the old names for the next save's rename check, so they are set only after
        ' every write has succeeded.
        LNumDoc01 = NumDoc01.Text
        LNumDoc02 = NumDoc02.Text

        ' The connection is closed before the display refresh. IsChanged is cleared so the form no
        ' longer counts as having unsaved edits.
        Close_Net()

        ShowPosition()
        IsChanged = False
        Garsarex()

        Exit Sub
SaveFailed:
        Ok = False : Close_Net()
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
    End Sub

End Class
