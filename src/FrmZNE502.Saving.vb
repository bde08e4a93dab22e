' Writes the form's invoice-profile settings to ACC_T as a block of rows, one per setting, told
' apart by Num and grouped under one NumK. S_Save first checks the four required text boxes and
' that both document numbers are unique. For a new profile it inserts all 117 rows (Num 101 to
' 217) with defaults, then overwrites every row from the form's controls and the POS_Rec arrays.
' Each row it writes also gets Amount = NoInv.SelectedIndex + 7. A change of document number is
' carried into ACC_D and Stock_F before the rows are updated, and LNumDoc01/LNumDoc02 are
' refreshed at the end so the next save can spot another rename.
Partial Public Class FrmZNE502
    Inherits System.Windows.Forms.Form

#Region "Save"
    ''' <summary>
    ''' Saves invoice profile NumRec as a set of ACC_T rows with Num 101 to 217, all sharing NumK =
    ''' NumRec and T_UUID '0'. Callers read Ok for the result: every early exit sets it to False.
    ''' A runtime error in any step stops the save at SaveFailed, where it is reported and Ok is
    ''' set to False.
    ''' </summary>
    Private Sub S_Save()
        ' Any runtime error from here on, including one partway through the long run of updates,
        ' jumps to SaveFailed; rows already written before the error stay as written, since
        ' nothing in this routine undoes them.
        On Error GoTo SaveFailed
        ' A True result from Check_Sync(True) abandons the save before Open_Net, so this exit has
        ' no connection to close.
        If Check_Sync(True) Then
            Ok = False
            Exit Sub
        End If
        ' All four fields are tested with Or, so every Trim runs. The message is shown once, and
        ' focus then goes to the first empty field in the order NumDoc01, NumDoc02, Note01,
        ' Note02.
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
            ' Like the previous exit, this one happens before Open_Net, so nothing has to be
            ' closed here.
            Ok = False
            Exit Sub
        End If
        ' Every exit after this point, including SaveFailed, calls Close_Net to pair with this
        ' call.
        Call Open_Net()
        ' Ok starts as True and only the exits below clear it. Oky records whether the profile
        ' already existed: it stays True for an existing NumRec and is cleared once a new
        ' profile's rows are inserted, so the duplicate checks that exclude the profile's own NumK
        ' run only for existing profiles.
        Ok = True
        Oky = True
        Call History_Check(65, "", "", NoInv.Text)
        ' LI holds packed Note strings (a default button string in the insert loop, then each
        ' button's and the item buttons' settings later). LK and LA are the shortcut code and the
        ' enabled flag used to build each button string.
        Dim LI, LK, LA As String
        ' NumRec 0 marks a new profile: its document numbers are checked against every profile, a
        ' new key is allocated and all rows are created, so the shared update steps below have
        ' rows to fill.
        If NumRec = 0 Then
            ' Row Num 101 holds NumDoc01 and row 102 holds NumDoc02 for every profile, so any
            ' match here means the number is already used by another profile.
            Call Read_To_DataSet("SELECT [NumDoc] FROM [ACC_T] Where T_UUID = '0' And [Num] = 101 And [NumDoc] = '" & NumDoc01.Text.Replace("'", "''") & "'", "ACC_T", DS)
            If DS.Tables("ACC_T").Rows.Count > 0 Then
                MsgBox(LMessage(42), MsgBoxStyle.Exclamation, STitle)
                Call Close_Net()
                ' DS is shared by every read in this routine, so it is cleared before leaving to
                ' drop the ACC_T table just loaded.
                DS.Clear()
                Ok = False
                NumDoc01.Focus()
                Exit Sub
            End If
            Call Read_To_DataSet("SELECT [NumDoc] FROM [ACC_T] Where T_UUID = '0' And [Num] = 102 And [NumDoc] = '" & NumDoc02.Text.Replace("'", "''") & "'", "ACC_T", DS)
            If DS.Tables("ACC_T").Rows.Count > 0 Then
                MsgBox(LMessage(43), MsgBoxStyle.Exclamation, STitle)
                Call Close_Net()
                DS.Clear()
                Ok = False
                NumDoc02.Focus()
                Exit Sub
            End If
            ' The new key is the highest NumK on row 101 plus one. For example, if the top row has
            ' NumK 4, the string "4" plus 1 evaluates to 5. With no rows yet, the first profile
            ' gets 1.
            Call Read_To_DataSet("SELECT [NumK] FROM [ACC_T] Where T_UUID = '0' And [Num] = 101 Order By [NumK] DESC", "ACC_T", DS)
            If DS.Tables("ACC_T").Rows.Count > 0 Then
                NumRec = DS.Tables("ACC_T").Rows(0)("NumK").ToString() + 1
            Else
                NumRec = 1
            End If
            ' List1 and List2 are the table-8 and table-108 list rows in Def_Serial_Number order.
            ' Row n of each supplies the defaults for setting row 123 + n.
            Call Read_From_POS_To_DataSet("SELECT * FROM [List] Where [Table_Number] = 8 Order By [Def_Serial_Number]", "List1", DS)
            Call Read_From_POS_To_DataSet("SELECT * FROM [List] Where [Table_Number] = 108 Order By [Def_Serial_Number]", "List2", DS)
            ' A row is inserted for every Num from 101 to 217, so the UpDateData calls below,
            ' which only update existing rows, find their target for a new profile too.
            For K = 101 To 217
                ' Rows 123 to 142 are the twenty item columns. For K = 125, list row 2 supplies
                ' the width, NumDoc becomes "<width>*3", and Note joins the two captions as
                ' "<caption1>|<caption2>". Both lists need at least twenty rows; otherwise the row
                ' lookup raises an error that ends at SaveFailed.
                If K >= 123 And K <= 142 Then
                    Call InsertData("ACC_T", "T_UUID, [Num], [NumK], [NumDoc], [Amount], [Note]", "'0', " & K & ", " & NumRec & ", '" & DS.Tables("List1").Rows(K - 123)("Field_Width").ToString().Replace("'", "''") & "*" & K - 122 & "', " & NoInv.SelectedIndex + 7 & ", '" & DS.Tables("List1").Rows(K - 123)("Field_Caption1").ToString().Replace("'", "''") & "|" & DS.Tables("List2").Rows(K - 123)("Field_Caption1").ToString().Replace("'", "''") & "'")
                ElseIf K >= 193 And K <= 215 Then
                    ' Rows 193 to 215 are the button slots. Each is seeded with an enabled flag of
                    ' 1 and its slot number as two digits, e.g. K = 193 gives "1*01*..." and K =
                    ' 215 gives "1*23*...". The button loop near the end overwrites these with the
                    ' real settings.
                    LI = "1*" & Format(K - 192, "00") & "*000; 000; 000*255; 255; 255*08* |"
                    Call InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", "'0', " & K & ", " & NumRec & ", '', " & NoInv.SelectedIndex + 7 & ", '" & LI & "'")
                Else
                    ' The remaining rows start with empty NumDoc and Note and are filled by the
                    ' fixed updates further down.
                    Call InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", "'0', " & K & ", " & NumRec & ", '', " & NoInv.SelectedIndex + 7 & ", ''")
                End If
            Next K
            ' Clearing Oky skips the second duplicate check, which the checks just done for the
            ' new profile already cover.
            Oky = False
            DS.Clear()
            ' The new key is appended to Id_Number and selected, so the list shows the profile
            ' that was just created.
            Id_Number.Items.Add(NumRec)
            Id_Number.SelectedIndex = Id_Number.Items.Count - 1
        End If
        If Oky Then
            ' These are the same two checks as for a new profile, but they exclude this profile's
            ' own NumK, so saving an unchanged number again is not counted as a duplicate.
            Call Read_To_DataSet("SELECT [NumDoc] FROM [ACC_T] Where T_UUID = '0' And [Num] = 101 And [NumDoc] = '" & NumDoc01.Text.Replace("'", "''") & "' And [NumK] <> " & NumRec, "ACC_T", DS)
            If DS.Tables("ACC_T").Rows.Count > 0 Then
                MsgBox(LMessage(42), MsgBoxStyle.Exclamation, STitle)
                Call Close_Net()
                DS.Clear()
                Ok = False
                NumDoc01.Focus()
                Exit Sub
            End If
            Call Read_To_DataSet("SELECT [NumDoc] FROM [ACC_T] Where T_UUID = '0' And [Num] = 102 And [NumDoc] = '" & NumDoc02.Text.Replace("'", "''") & "' And [NumK] <> " & NumRec, "ACC_T", DS)
            If DS.Tables("ACC_T").Rows.Count > 0 Then
                MsgBox(LMessage(43), MsgBoxStyle.Exclamation, STitle)
                Call Close_Net()
                DS.Clear()
                Ok = False
                NumDoc02.Focus()
                Exit Sub
            End If
        End If

        ' LNumDoc01/LNumDoc02 hold the numbers as they were at the last save, set at the end of
        ' this routine. When either differs from the current text, ACC_D and Stock_F rows still
        ' carrying the old NoInv get the new pair. This is skipped while LNumDoc01 is empty.
        If LNumDoc01 <> "" And (LNumDoc01 <> NumDoc01.Text Or LNumDoc02 <> NumDoc02.Text) Then
            Call DataUpDate("ACC_D", "[NoInv] = '" & NumDoc01.Text.Replace("'", "''") & "', [NoInvE] = '" & NumDoc02.Text.Replace("'", "''") & "'", " Where [NoInv] = '" & Replace(LNumDoc01, "'", "''") & "'", "", "", 0, False)
            Call DataUpDate("Stock_F", "NoInv = '" & NumDoc01.Text.Replace("'", "''") & "', [NoInvE] = '" & NumDoc02.Text.Replace("'", "''") & "'", " Where [NoInv] = '" & Replace(LNumDoc01, "'", "''") & "'", "", "", 0, False)

        End If

        ' Rows 101 to 122 each take a fixed label or document number in NumDoc and one control's
        ' value in Note, all located by Num and this profile's NumK.
        Call UpDateData("ACC_T", "[NumDoc] = '" & NumDoc01.Text.Replace("'", "''") & "', [Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = '" & Note01.Text.Replace("'", "''") & "'", " Where T_UUID = '0' And [Num] = 101 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[NumDoc] = '" & NumDoc02.Text.Replace("'", "''") & "', [Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = '" & Note02.Text.Replace("'", "''") & "'", " Where T_UUID = '0' And [Num] = 102 And [NumK] = " & NumRec)
        ' Rows 103 and 104 store the Tag of Note03 and Note04 rather than their text.
        Call UpDateData("ACC_T", "[NumDoc] = 'الألوان', [Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = '" & Note03.Tag & "'", " Where T_UUID = '0' And [Num] = 103 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[NumDoc] = 'الألوان', [Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = '" & Note04.Tag & "'", " Where T_UUID = '0' And [Num] = 104 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[NumDoc] = 'المواد', [Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = '" & Note05.Text.Replace("'", "''") & "'", " Where T_UUID = '0' And [Num] = 105 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[NumDoc] = 'الحسميات', [Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = '" & Note06.Text.Replace("'", "''") & "'", " Where T_UUID = '0' And [Num] = 106 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[NumDoc] = 'الإضافات', [Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = '" & Note07.Text.Replace("'", "''") & "'", " Where T_UUID = '0' And [Num] = 107 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[NumDoc] = 'الصندوق', [Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = '" & Note08.Text.Replace("'", "''") & "'", " Where T_UUID = '0' And [Num] = 108 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[NumDoc] = 'المصرف', [Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = '" & Note09.Text.Replace("'", "''") & "'", " Where T_UUID = '0' And [Num] = 109 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[NumDoc] = 'التسوية', [Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = '" & Note10.Text.Replace("'", "''") & "'", " Where T_UUID = '0' And [Num] = 110 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[NumDoc] = 'القيمة المضافة', [Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = '" & Note11.Text.Replace("'", "''") & "'", " Where T_UUID = '0' And [Num] = 111 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[NumDoc] = 'العروض', [Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = '" & Note12.Text.Replace("'", "''") & "'", " Where T_UUID = '0' And [Num] = 112 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[NumDoc] = 'مقابل العروض', [Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = '" & Note13.Text.Replace("'", "''") & "'", " Where T_UUID = '0' And [Num] = 113 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[NumDoc] = 'إغلاق وردية', [Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = '" & Note14.Text.Replace("'", "''") & "'", " Where T_UUID = '0' And [Num] = 114 And [NumK] = " & NumRec)
        ' Rows 115 and 116 store the combo boxes' SelectedIndex as text, so "-1" is saved when
        ' nothing is selected.
        Call UpDateData("ACC_T", "[NumDoc] = 'طريقة التسعير', [Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = '" & Note15.SelectedIndex & "'", " Where T_UUID = '0' And [Num] = 115 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[NumDoc] = 'سعر العروض', [Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = '" & Note16.SelectedIndex & "'", " Where T_UUID = '0' And [Num] = 116 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[NumDoc] = 'المستودع', [Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = '" & Note17.Text.Replace("'", "''") & "'", " Where T_UUID = '0' And [Num] = 117 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[NumDoc] = 'المجموعة', [Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = '" & Note18.Text.Replace("'", "''") & "'", " Where T_UUID = '0' And [Num] = 118 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[NumDoc] = 'نوع العملة', [Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = '" & Note19.Text.Replace("'", "''") & "'", " Where T_UUID = '0' And [Num] = 119 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[NumDoc] = 'رمز الفاتورة', [Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = '" & Note20.Text.Replace("'", "''") & "'", " Where T_UUID = '0' And [Num] = 120 And [NumK] = " & NumRec)
        ' Val keeps only the leading number, so "12abc" is saved as 12 and text with no leading
        ' digits as 0; the same holds for row 122.
        Call UpDateData("ACC_T", "[NumDoc] = 'عدد الخانات', [Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = '" & Val(Note21.Text) & "'", " Where T_UUID = '0' And [Num] = 121 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[NumDoc] = 'نسبة الضريبة', [Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = '" & Val(Note22.Text) & "'", " Where T_UUID = '0' And [Num] = 122 And [NumK] = " & NumRec)
        ' The table-8 list is loaded again under the name "List". Its row j gives the default
        ' width used when a column is checked but has no width yet.
        Call Read_From_POS_To_DataSet("SELECT * FROM [List] Where [Table_Number] = 8 Order By [Def_Serial_Number]", "List", DS)
        ' Entry j is written to row 123 + j. ItemsSerial(j) is a one-based position in Note23_42,
        ' hence the "- 1". The loop stops one short of ItemsSerial.Count.
        For j = 0 To POS_Rec.ItemsSerial.Count - 2
            POS_Rec.ItemsText(j) = Note23_42.Items(POS_Rec.ItemsSerial(j) - 1)
            POS_Rec.Items(j) = Note23_42.GetItemChecked(POS_Rec.ItemsSerial(j) - 1)
            ' An unchecked column is stored with width 0. A checked column keeps its width unless
            ' that width is 0, in which case it takes the list default, so turning a column back
            ' on restores a usable width.
            If Note23_42.GetItemChecked(POS_Rec.ItemsSerial(j) - 1) = False Then
                POS_Rec.ItemsWidth(j) = 0
            Else
                If POS_Rec.ItemsWidth(j) = 0 Then
                    POS_Rec.ItemsWidth(j) = DS.Tables("List").Rows(j)("Field_Width").ToString()
                End If
            End If
            ' NumDoc is "<width>*<serial>" and Note is "<original text>|<current text>", the same
            ' layout the insert loop gave new rows.
            Call UpDateData("ACC_T", "[NumDoc] = '" & Replace(POS_Rec.ItemsWidth(j) & "*" & POS_Rec.ItemsSerial(j), "'", "''") & "', [Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = '" & Replace(POS_Rec.OItemsText(j) & "|" & POS_Rec.ItemsText(j), "'", "''") & "'", " Where T_UUID = '0' And [Num] = " & j + 123 & " And [NumK] = " & NumRec)
        Next
        ' Frees the List table before the remaining updates, which need no further reads.
        DS.Clear()
        ' Rows 143 to 168 map items 0 to 25 of Note43_70 in order (row = item index + 143). Each
        ' stores B_To_C of the checked state in NumDoc and its fixed label in Note, the reverse of
        ' the column layout used above.
        Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'تمكين التسديد بدون طباعة الفاتورة', [NumDoc] = '" & B_To_C(Note43_70.GetItemChecked(0)) & "'", " Where T_UUID = '0' And [Num] = 143 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'عدم التسديد والطباعة بدون المبلغ', [NumDoc] = '" & B_To_C(Note43_70.GetItemChecked(1)) & "'", " Where T_UUID = '0' And [Num] = 144 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'إظهار الملخص بعد عملية التسديد', [NumDoc] = '" & B_To_C(Note43_70.GetItemChecked(2)) & "'", " Where T_UUID = '0' And [Num] = 145 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'تغيير التاريخ والرقم اليومي عند التسديد', [NumDoc] = '" & B_To_C(Note43_70.GetItemChecked(3)) & "'", " Where T_UUID = '0' And [Num] = 146 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'إغلاق تلقائي بعد عملية التسديد', [NumDoc] = '" & B_To_C(Note43_70.GetItemChecked(4)) & "'", " Where T_UUID = '0' And [Num] = 147 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'حفظ تلقائي عند إغلاق الفاتورة', [NumDoc] = '" & B_To_C(Note43_70.GetItemChecked(5)) & "'", " Where T_UUID = '0' And [Num] = 148 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'تمكين الإحتفاظ بملاحظات الفاتورة', [NumDoc] = '" & B_To_C(Note43_70.GetItemChecked(6)) & "'", " Where T_UUID = '0' And [Num] = 149 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'طباعة مكونات المادة التجميعية', [NumDoc] = '" & B_To_C(Note43_70.GetItemChecked(7)) & "'", " Where T_UUID = '0' And [Num] = 150 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'تمكين تعديل الأسعار في الفاتورة', [NumDoc] = '" & B_To_C(Note43_70.GetItemChecked(8)) & "'", " Where T_UUID = '0' And [Num] = 151 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'تمكين تعديل الكميات في الفاتورة', [NumDoc] = '" & B_To_C(Note43_70.GetItemChecked(9)) & "'", " Where T_UUID = '0' And [Num] = 152 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'تمكين الحذف داخل جدول مواد الفاتورة', [NumDoc] = '" & B_To_C(Note43_70.GetItemChecked(10)) & "'", " Where T_UUID = '0' And [Num] = 153 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'تمكين العمل داخل جدول مواد الفاتورة', [NumDoc] = '" & B_To_C(Note43_70.GetItemChecked(11)) & "'", " Where T_UUID = '0' And [Num] = 154 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'تمكين حالة البحث التلقائي في الأزرار', [NumDoc] = '" & B_To_C(Note43_70.GetItemChecked(12)) & "'", " Where T_UUID = '0' And [Num] = 155 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'السماح للمستخدم بتغيير ترحيل الحسابات', [NumDoc] = '" & B_To_C(Note43_70.GetItemChecked(13)) & "'", " Where T_UUID = '0' And [Num] = 156 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'تمكين ميزة العروض والهدايا في الفواتير', [NumDoc] = '" & B_To_C(Note43_70.GetItemChecked(14)) & "'", " Where T_UUID = '0' And [Num] = 157 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'السماح للمستخدم بتجاوز كمية المادة المتوفرة', [NumDoc] = '" & B_To_C(Note43_70.GetItemChecked(15)) & "'", " Where T_UUID = '0' And [Num] = 158 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'إضافة الضريبة إلى السعر عند طباعة الفاتورة', [NumDoc] = '" & B_To_C(Note43_70.GetItemChecked(16)) & "'", " Where T_UUID = '0' And [Num] = 159 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'السماح للمستخدم بتجاوز الحد الأدنى للسعر', [NumDoc] = '" & B_To_C(Note43_70.GetItemChecked(17)) & "'", " Where T_UUID = '0' And [Num] = 160 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'السماح للمستخدم بتغيير طريقة فرض الضريبة', [NumDoc] = '" & B_To_C(Note43_70.GetItemChecked(18)) & "'", " Where T_UUID = '0' And [Num] = 161 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'إظهار الإسم الثاني للمادة داخل الفاتورة', [NumDoc] = '" & B_To_C(Note43_70.GetItemChecked(19)) & "'", " Where T_UUID = '0' And [Num] = 162 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'السماح للمستخدم بتغيير ترحيل الفاتورة', [NumDoc] = '" & B_To_C(Note43_70.GetItemChecked(20)) & "'", " Where T_UUID = '0' And [Num] = 163 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'طباعة أرومة محاسب الصندوق', [NumDoc] = '" & B_To_C(Note43_70.GetItemChecked(21)) & "'", " Where T_UUID = '0' And [Num] = 164 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'إضافة نسبة الحسم إلى السعر عند طباعة الفاتورة', [NumDoc] = '" & B_To_C(Note43_70.GetItemChecked(22)) & "'", " Where T_UUID = '0' And [Num] = 165 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'تقييد المرتجع بحسب محتوى فاتورة سابقة', [NumDoc] = '" & B_To_C(Note43_70.GetItemChecked(23)) & "'", " Where T_UUID = '0' And [Num] = 166 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'السماح بإدخال الكميات السالبة في الفواتير', [NumDoc] = '" & B_To_C(Note43_70.GetItemChecked(24)) & "'", " Where T_UUID = '0' And [Num] = 167 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'شاشة نقاط البيع دائماً في الأعلى', [NumDoc] = '" & B_To_C(Note43_70.GetItemChecked(25)) & "'", " Where T_UUID = '0' And [Num] = 168 And [NumK] = " & NumRec)
        ' Row 169 stores Val of Note69, so text with no leading number is saved as 0.
        Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'تقريب المجموع', [NumDoc] = '" & Val(Note69.Text) & "'", " Where T_UUID = '0' And [Num] = 169 And [NumK] = " & NumRec)
        ' Row 170 joins two texts in Note as "<ArNoInv>|<Note70>" under a fixed NumDoc label.
        Call UpDateData("ACC_T", "[NumDoc] = 'الوردية الرابعة', [Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = '" & ArNoInv.Text.Replace("'", "''") & "|" & Note70.Text.Replace("'", "''") & "'", " Where T_UUID = '0' And [Num] = 170 And [NumK] = " & NumRec)
        ' Rows 171 to 192 follow the same checked-item pattern, by item index, across Note71_73
        ' (171-173), Note74_76 (174-176), Note77 (177), Note78_81 (178-181) and Note82_92
        ' (182-192).
        Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'تشكيل سند قيد آلي', [NumDoc] = '" & B_To_C(Note71_73.GetItemChecked(0)) & "'", " Where T_UUID = '0' And [Num] = 171 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'ترحيل إلى الحسابات بشكل آلي', [NumDoc] = '" & B_To_C(Note71_73.GetItemChecked(1)) & "'", " Where T_UUID = '0' And [Num] = 172 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'ترحيل الإضافات إلى الحساب', [NumDoc] = '" & B_To_C(Note71_73.GetItemChecked(2)) & "'", " Where T_UUID = '0' And [Num] = 173 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'الضريبة تؤثر على الأرباح والخسائر', [NumDoc] = '" & B_To_C(Note74_76.GetItemChecked(0)) & "'", " Where T_UUID = '0' And [Num] = 174 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'الحسميات تؤثر على الأرباح والخسائر', [NumDoc] = '" & B_To_C(Note74_76.GetItemChecked(1)) & "'", " Where T_UUID = '0' And [Num] = 175 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'الإضافات تؤثر على الأرباح والخسائر', [NumDoc] = '" & B_To_C(Note74_76.GetItemChecked(2)) & "'", " Where T_UUID = '0' And [Num] = 176 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'ترحيل تلقائي إلى المستودعات', [NumDoc] = '" & B_To_C(Note77.GetItemChecked(0)) & "'", " Where T_UUID = '0' And [Num] = 177 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'استخدام ضريبة القيمة المضافة', [NumDoc] = '" & B_To_C(Note78_81.GetItemChecked(0)) & "'", " Where T_UUID = '0' And [Num] = 178 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'السعر يتضمن ضريبة القيمة المضافة', [NumDoc] = '" & B_To_C(Note78_81.GetItemChecked(1)) & "'", " Where T_UUID = '0' And [Num] = 179 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'احتساب الضريبة قبل الحسم والإضافة', [NumDoc] = '" & B_To_C(Note78_81.GetItemChecked(2)) & "'", " Where T_UUID = '0' And [Num] = 180 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'تطبيق الضريبة على الهدايا والعروض', [NumDoc] = '" & B_To_C(Note78_81.GetItemChecked(3)) & "'", " Where T_UUID = '0' And [Num] = 181 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'رقم الفاتورة', [NumDoc] = '" & B_To_C(Note82_92.GetItemChecked(0)) & "'", " Where T_UUID = '0' And [Num] = 182 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'الرقم اليومي', [NumDoc] = '" & B_To_C(Note82_92.GetItemChecked(1)) & "'", " Where T_UUID = '0' And [Num] = 183 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'تاريخ الفاتورة', [NumDoc] = '" & B_To_C(Note82_92.GetItemChecked(2)) & "'", " Where T_UUID = '0' And [Num] = 184 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'طريقة التسعير', [NumDoc] = '" & B_To_C(Note82_92.GetItemChecked(3)) & "'", " Where T_UUID = '0' And [Num] = 185 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'إسم الوردية', [NumDoc] = '" & B_To_C(Note82_92.GetItemChecked(4)) & "'", " Where T_UUID = '0' And [Num] = 186 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'إسم الزبون', [NumDoc] = '" & B_To_C(Note82_92.GetItemChecked(5)) & "'", " Where T_UUID = '0' And [Num] = 187 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'إسم العميل', [NumDoc] = '" & B_To_C(Note82_92.GetItemChecked(6)) & "'", " Where T_UUID = '0' And [Num] = 188 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'حقل الحسم', [NumDoc] = '" & B_To_C(Note82_92.GetItemChecked(7)) & "'", " Where T_UUID = '0' And [Num] = 189 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'حقل الضريبة', [NumDoc] = '" & B_To_C(Note82_92.GetItemChecked(8)) & "'", " Where T_UUID = '0' And [Num] = 190 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'حقل الإضافي', [NumDoc] = '" & B_To_C(Note82_92.GetItemChecked(9)) & "'", " Where T_UUID = '0' And [Num] = 191 And [NumK] = " & NumRec)
        Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = 'حقل إسم البائع', [NumDoc] = '" & B_To_C(Note82_92.GetItemChecked(10)) & "'", " Where T_UUID = '0' And [Num] = 192 And [NumK] = " & NumRec)
        ' Button i is written to row 193 + i, and the new-profile insert creates rows only for
        ' indexes 0 to 22. The checked state is also copied back into POS_Rec.Buttons.
        For i = 0 To Note93_115.Items.Count - 1
            POS_Rec.Buttons(i) = Note93_115.GetItemChecked(i)
            ' Shortcut codes are stored in short form: an empty shortcut becomes a single space,
            ' F9 to F12 become "1" to "4", and any other value is stored unchanged.
            If POS_Rec.ButtonsShort(i) = "" Then
                LK = " "
            ElseIf POS_Rec.ButtonsShort(i) = "F9" Then
                LK = "1"
            ElseIf POS_Rec.ButtonsShort(i) = "F10" Then
                LK = "2"
            ElseIf POS_Rec.ButtonsShort(i) = "F11" Then
                LK = "3"
            ElseIf POS_Rec.ButtonsShort(i) = "F12" Then
                LK = "4"
            Else
                LK = POS_Rec.ButtonsShort(i)
            End If
            If POS_Rec.Buttons(i) Then
                LA = "1*"
            Else
                LA = "0*"
            End If
            ' Example: a checked button with sort 5, font size 10 and shortcut F9 packs as
            ' "1*05*<FColor>*<BColor>*10*1|<text>". Format "00" pads to two digits but does not
            ' cut longer values, so 123 stays "123".
            LI = LA & Format(POS_Rec.ButtonsSort(i), "00") & "*" & POS_Rec.ButtonsFColor(i) & "*" & POS_Rec.ButtonsBColor(i) & "*" & Format(POS_Rec.ButtonsFSize(i), "00") & "*" & LK & "|" & POS_Rec.ButtonsText(i)
            ' OButtonsText is appended to an empty string, so a Nothing value is written as an
            ' empty NumDoc.
            Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [NumDoc] = '" & Replace(POS_Rec.OButtonsText(i) & "", "'", "''") & "', [Note] = '" & Replace(LI, "'", "''") & "'", " Where T_UUID = '0' And [Num] = " & i + 193 & " And [NumK] = " & NumRec)
        Next i
        ' Row 216 packs the item buttons' width, height, colours and font size. For example, width
        ' 8, height 6 and size 12 give "08*06*<FColor>*<BColor>*12".
        LI = Format(POS_Rec.ItemButtonW, "00") & "*" & Format(POS_Rec.ItemButtonH, "00") & "*" & POS_Rec.ItemButtonFColor & "*" & POS_Rec.ItemButtonBColor & "*" & Format(POS_Rec.ItemButtonFSize, "00")
        Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex + 7 & ", [NumDoc] = 'مفاتيح المواد', [Note] = '" & Replace(LI, "'", "''") & "'", " Where T_UUID = '0' And [Num] = 216 And [NumK] = " & NumRec)
        ' Row 217 stores Note217's selected index as text, -1 when nothing is selected.
        Call UpDateData("ACC_T", "[NumDoc] = 'التسعير الأدنى', [Amount] = " & NoInv.SelectedIndex + 7 & ", [Note] = '" & Note217.SelectedIndex & "'", " Where T_UUID = '0' And [Num] = 217 And [NumK] = " & NumRec)
        ' These are set only after every row is written, so the rename step at the top of the next
        ' save compares against the values now stored.
        LNumDoc01 = NumDoc01.Text
        LNumDoc02 = NumDoc02.Text
        Call Close_Net()
        Call ShowPosition()
        ' Clearing IsChanged marks the form as matching what was just saved; ShowPosition runs
        ' first and Garsarex after.
        IsChanged = False
        Garsarex()
        Exit Sub
' This label is reached only through On Error; a successful save leaves at the Exit Sub above. The
' handler closes the connection and shows the error text.
SaveFailed:
        Ok = False : Call Close_Net()
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
    End Sub
#End Region

#Region "Adjustment Form"
#End Region

#Region "Search"
#End Region

End Class
