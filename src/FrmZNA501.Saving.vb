' Stores one record of this form as a block of ACC_T rows that share T_UUID '0' and one NumK (held
' in NumRec), with one row per field numbered 101 to 179 in [Num]. S_Save first checks the form,
' then opens the connection with Open_Net. For a new record (NumRec = 0) it rejects duplicate
' document numbers, takes the next NumK and inserts all 79 rows. For an existing record it repeats
' the duplicate check, leaving out its own NumK. It then carries a changed document-number pair
' into other tables, writes each control's value into its row, and calls Close_Net; Ok stays True
' only when the whole save completes.
Imports System.Data.OleDb

Partial Public Class FrmZNA501
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A runtime error in any step stops the save at SaveFailed: it is reported and Ok is False,
    ''' so the form is not marked saved and Exit after Yes keeps it open.
    ''' </summary>
    Private Sub S_Save()
        ' Every exit below that happens after Open_Net calls Close_Net itself, and the handler at
        ' SaveFailed does the same, so the connection is closed on every path that opened it.
        On Error GoTo SaveFailed
        Dim ISort As Integer
        ' A True result from Check_Sync stops the save before anything is read or written.
        If Check_Sync(True) Then
            Ok = False
            Exit Sub
        End If
        ' التحقق من رقم مستند 101
        ' التحقق من رقم مستند 102
        If (NumDoc01.Text.Trim = "") Or (NumDoc02.Text.Trim = "") Or (Note01.Text.Trim = "") Or (Note02.Text.Trim = "") Then
            MsgBox(LMessage(41), MsgBoxStyle.Exclamation, STitle)
            If NumDoc01.Text.Trim = "" Then
                NumDoc01.Focus()
            Else
                If NumDoc02.Text.Trim = "" Then
                    NumDoc02.Focus()
                Else
                    If Note01.Text.Trim = "" Then
                        Note01.Focus()
                    Else
                        If Note02.Text.Trim = "" Then Note02.Focus()
                    End If
                End If
            End If
            ' Nothing has been opened yet, so this exit does not need Close_Net.
            Ok = False
            Exit Sub
        End If
        ' تشغيل المحرك
        Open_Net()
        Ok = True
        ' Oky selects the duplicate check that leaves out this record's own NumK. It is cleared
        ' once a new record has been inserted, because that path has already checked against all
        ' rows.
        Oky = True
        History_Check(65, "", "", NoInv.Text)
        ' التحقق من رقم الفاتورة المكرر
        ' اضافة حقول جديدة
        If NumRec = 0 Then
            ' Replace doubles each single quote so the typed number fits inside the quoted SQL
            ' literal. A match on row 101 of any record means the first document number is already
            ' used.
            Read_To_DataSet("SELECT [NumDoc] FROM [ACC_T] Where T_UUID = '0' And [Num] = 101 And [NumDoc] = '" & Replace(NumDoc01.Text, "'", "''") & "'", "ACC_T", DS)
            If DS.Tables("ACC_T").Rows.Count > 0 Then
                MsgBox(LMessage(42), MsgBoxStyle.Exclamation, STitle)
                Close_Net()
                DS.Clear()
                Ok = False
                NumDoc01.Focus()
                Exit Sub
            End If
            ' This is the same check for the second document number, which is stored in row 102.
            Read_To_DataSet("SELECT [NumDoc] FROM [ACC_T] Where T_UUID = '0' And [Num] = 102 And [NumDoc] = '" & Replace(NumDoc02.Text, "'", "''") & "'", "ACC_T", DS)
            If DS.Tables("ACC_T").Rows.Count > 0 Then
                MsgBox(LMessage(43), MsgBoxStyle.Exclamation, STitle)
                Close_Net()
                DS.Clear()
                Ok = False
                NumDoc02.Focus()
                Exit Sub
            End If
            ' Both duplicate queries returned no rows to reach this point. With DESC order, row 0
            ' holds the highest NumK for row 101.
            Read_To_DataSet("SELECT [NumK] FROM [ACC_T] Where T_UUID = '0' And [Num] = 101 Order By [NumK] DESC", "ACC_T", DS)
            If DS.Tables("ACC_T").Rows.Count > 0 Then
                ' VB adds the string from ToString to 1 as a number. For example, a top NumK of 7
                ' gives NumRec 8. An empty table starts numbering at 1.
                NumRec = DS.Tables("ACC_T").Rows(0)("NumK").ToString + 1
            Else
                NumRec = 1
            End If
            Read_From_POS_To_DataSet("SELECT * FROM [List] Where [Table_Number] = 8 Order By [Def_Serial_Number]", "List1", DS)
            Read_From_POS_To_DataSet("SELECT * FROM [List] Where [Table_Number] = 108 Order By [Def_Serial_Number]", "List2", DS)
            ' Inserts rows 101 to 179 (79 rows) for the new NumK. The UpDateData calls below
            ' filter on [Num] and [NumK], so these rows must exist before those calls run.
            For ISort = 101 To 100 + 79
                ' Rows 120 to 139 are the 20 column rows. Each is seeded from List1/List2 row
                ' ISort-120, with NumDoc as "width*position", where the position is ISort-119. For
                ' example, ISort 125 reads list row 5 and stores "width*6". The Note joins the two
                ' captions with "|".
                If (ISort >= 120) And (ISort <= 139) Then
                    ' This loop indexes List1 and List2 rows 0 to 19, so both lists must hold at
                    ' least 20 rows. Otherwise the row access raises an error and the save ends at
                    ' SaveFailed after some rows are already inserted.
                    InsertData("ACC_T", "T_UUID, [Num], [NumK], [NumDoc], [Amount], [Note]",
                               "'0', " & ISort & ", " & NumRec & ", '" & DS.Tables("List1").Rows(ISort - 120)("Field_Width").ToString & "*" & ISort - 119 & "', " & NoInv.SelectedIndex & ", '" & Replace(DS.Tables("List1").Rows(ISort - 120)("Field_Caption1").ToString, "'", "''") & "|" & Replace(DS.Tables("List2").Rows(ISort - 120)("Field_Caption1").ToString, "'", "''") & "'")
                Else
                    ' All other rows start with an empty NumDoc and Note. Amount holds
                    ' NoInv.SelectedIndex, as it does in every row this method writes.
                    InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]",
                               "'0', " & ISort & ", " & NumRec & ", '', " & NoInv.SelectedIndex & ", ''")
                End If
            Next
            ' Clearing Oky skips the self-excluding duplicate check below, which would repeat what
            ' was just checked.
            Oky = False
            DS.Clear()
            ' Adds the new number to Id_Number and selects it as the last item.
            Id_Number.Items.Add(NumRec)
            Id_Number.SelectedIndex = Id_Number.Items.Count - 1
        End If
        ' التحقق من الرقم المكرر
        If Oky Then
            ' For an existing record, a number counts as a duplicate only when it is used by a
            ' different NumK.
            Read_To_DataSet("SELECT [NumDoc] FROM [ACC_T] Where T_UUID = '0' And [Num] = 101 And [NumDoc] = '" & Replace(NumDoc01.Text, "'", "''") & "' And [NumK] <> " & NumRec, "ACC_T", DS)
            If DS.Tables("ACC_T").Rows.Count > 0 Then
                MsgBox(LMessage(42), MsgBoxStyle.Exclamation, STitle)
                Close_Net()
                DS.Clear()
                Ok = False
                NumDoc01.Focus()
                Exit Sub
            End If
            Read_To_DataSet("SELECT [NumDoc] FROM [ACC_T] Where T_UUID = '0' And [Num] = 102 And [NumDoc] = '" & Replace(NumDoc02.Text, "'", "''") & "' And [NumK] <> " & NumRec, "ACC_T", DS)
            If DS.Tables("ACC_T").Rows.Count > 0 Then
                MsgBox(LMessage(43), MsgBoxStyle.Exclamation, STitle)
                Close_Net()
                DS.Clear()
                Ok = False
                NumDoc02.Focus()
                Exit Sub
            End If
        End If
        ' تغيير رقم الفاتورة
        If LNumDoc01 <> "" And (LNumDoc01 <> NumDoc01.Text Or LNumDoc02 <> NumDoc02.Text) Then
            DataUpDate("ACC_D", "[NoInv] = '" & Replace(NumDoc01.Text, "'", "''") & "', [NoInvE] = '" & Replace(NumDoc02.Text, "'", "''") & "'", " Where [NoInv] = '" & Replace(LNumDoc01, "'", "''") & "'", "", "", 0, False)
            DataUpDate("ACC_E", "[SNumInv] = '" & Replace(NumDoc01.Text, "'", "''") & "'", " Where [SNumInv] = '" & Replace(LNumDoc01, "'", "''") & "'", "", "", 0, False)
            DataUpDate("Stock_F", "NoInv = '" & Replace(NumDoc01.Text, "'", "''") & "', [NoInvE] = '" & Replace(NumDoc02.Text, "'", "''") & "'", " Where [NoInv] = '" & Replace(LNumDoc01, "'", "''") & "'", "", "", 0, False)
            ' Only ACC_T rows with [Num] 170 and Amount 7–8, or [Num] 134 and Amount 51–52, whose
            ' Note equals the exact old "first|second" text get the new pair.
            UpDateData("ACC_T", "[Note] = '" & Replace(NumDoc01.Text, "'", "''") & "|" & Replace(NumDoc02.Text, "'", "''") & "'", " Where [Note] = '" & Replace(LNumDoc01, "'", "''") & "|" & Replace(LNumDoc02, "'", "''") & "' And T_UUID = '0' And [Amount] >= 7 And [Amount] <= 8 And [Num] = 170")
            UpDateData("ACC_T", "[Note] = '" & Replace(NumDoc01.Text, "'", "''") & "|" & Replace(NumDoc02.Text, "'", "''") & "'", " Where [Note] = '" & Replace(LNumDoc01, "'", "''") & "|" & Replace(LNumDoc02, "'", "''") & "' And T_UUID = '0' And [Amount] >= 51 And [Amount] <= 52 And [Num] = 134")
        End If
        ' حفظ القيم
        UpDateData("ACC_T", "[NumDoc] = '" & Replace(NumDoc01.Text, "'", "''") & "', [Amount] = " & NoInv.SelectedIndex & ", [Note] = '" & Replace(Note01.Text, "'", "''") & "'", " Where T_UUID = '0' And [Num] = 101 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[NumDoc] = '" & Replace(NumDoc02.Text, "'", "''") & "', [Amount] = " & NoInv.SelectedIndex & ", [Note] = '" & Replace(Note02.Text, "'", "''") & "'", " Where T_UUID = '0' And [Num] = 102 And [NumK] = " & NumRec)
        ' Rows 103 and 104 take their Note from the Tag of Note03 and Note04, not from their Text.
        UpDateData("ACC_T", "[NumDoc] = 'الألوان', [Amount] = " & NoInv.SelectedIndex & ", [Note] = '" & Note03.Tag & "'", " Where T_UUID = '0' And [Num] = 103 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[NumDoc] = 'الألوان', [Amount] = " & NoInv.SelectedIndex & ", [Note] = '" & Note04.Tag & "'", " Where T_UUID = '0' And [Num] = 104 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[NumDoc] = 'المواد', [Amount] = " & NoInv.SelectedIndex & ", [Note] = '" & Replace(Note05.Text, "'", "''") & "'", " Where T_UUID = '0' And [Num] = 105 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[NumDoc] = 'الحسميات', [Amount] = " & NoInv.SelectedIndex & ", [Note] = '" & Replace(Note06.Text, "'", "''") & "'", " Where T_UUID = '0' And [Num] = 106 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[NumDoc] = 'الإضافات', [Amount] = " & NoInv.SelectedIndex & ", [Note] = '" & Replace(Note07.Text, "'", "''") & "'", " Where T_UUID = '0' And [Num] = 107 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[NumDoc] = 'النقديات', [Amount] = " & NoInv.SelectedIndex & ", [Note] = '" & Replace(Note08.Text, "'", "''") & "'", " Where T_UUID = '0' And [Num] = 108 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[NumDoc] = 'القيمة المضافة', [Amount] = " & NoInv.SelectedIndex & ", [Note] = '" & Replace(Note09.Text, "'", "''") & "'", " Where T_UUID = '0' And [Num] = 109 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[NumDoc] = 'العروض', [Amount] = " & NoInv.SelectedIndex & ", [Note] = '" & Replace(Note10.Text, "'", "''") & "'", " Where T_UUID = '0' And [Num] = 110 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[NumDoc] = 'مقابل العروض', [Amount] = " & NoInv.SelectedIndex & ", [Note] = '" & Replace(Note11.Text, "'", "''") & "'", " Where T_UUID = '0' And [Num] = 111 And [NumK] = " & NumRec)
        ' Rows 112 and 113 store the list position of the chosen item, not its text.
        UpDateData("ACC_T", "[NumDoc] = 'طريقة التسعير', [Amount] = " & NoInv.SelectedIndex & ", [Note] = '" & Note12.SelectedIndex & "'", " Where T_UUID = '0' And [Num] = 112 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[NumDoc] = 'سعر العروض', [Amount] = " & NoInv.SelectedIndex & ", [Note] = '" & Note13.SelectedIndex & "'", " Where T_UUID = '0' And [Num] = 113 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[NumDoc] = 'المستودع', [Amount] = " & NoInv.SelectedIndex & ", [Note] = '" & Replace(Note14.Text, "'", "''") & "'", " Where T_UUID = '0' And [Num] = 114 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[NumDoc] = 'المجموعة', [Amount] = " & NoInv.SelectedIndex & ", [Note] = '" & Replace(Note15.Text, "'", "''") & "'", " Where T_UUID = '0' And [Num] = 115 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[NumDoc] = 'نوع العملة', [Amount] = " & NoInv.SelectedIndex & ", [Note] = '" & Replace(Note16.Text, "'", "''") & "'", " Where T_UUID = '0' And [Num] = 116 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[NumDoc] = 'رمز الفاتورة', [Amount] = " & NoInv.SelectedIndex & ", [Note] = '" & Replace(Note17.Text, "'", "''") & "'", " Where T_UUID = '0' And [Num] = 117 And [NumK] = " & NumRec)
        ' Val keeps only a leading number: "12abc" is stored as "12", and text that does not start
        ' with a number becomes "0".
        UpDateData("ACC_T", "[NumDoc] = 'عدد الخانات', [Amount] = " & NoInv.SelectedIndex & ", [Note] = '" & Val(Note18.Text) & "'", " Where T_UUID = '0' And [Num] = 118 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[NumDoc] = 'نسبة الضريبة', [Amount] = " & NoInv.SelectedIndex & ", [Note] = '" & Val(Note19.Text) & "'", " Where T_UUID = '0' And [Num] = 119 And [NumK] = " & NumRec)
        ' DS was cleared earlier, so table 8 is read again, this time as "List". It supplies
        ' default widths for columns that are checked but have a width of 0.
        Read_From_POS_To_DataSet("SELECT * FROM [List] Where [Table_Number] = 8 Order By [Def_Serial_Number]", "List", DS)
        ' When NoInv index is 0, 2 or 4, grid column 10 is hidden and set to width 0.
        If (NoInv.SelectedIndex = 0) Or (NoInv.SelectedIndex = 2) Or (NoInv.SelectedIndex = 4) Then
            Inv_Rec.Items(10) = False
            Inv_Rec.ItemsWidth(10) = 0
        End If
        ' Walks the columns by display slot, stopping one short of the last serial. ItemsSerial
        ' holds 1-based positions, so subtracting 1 gives the matching Note20_39 entry.
        For ISort = 0 To Inv_Rec.ItemsSerial.Count - 2
            Inv_Rec.ItemsText(ISort) = Note20_39.Items(Inv_Rec.ItemsSerial(ISort) - 1)
            Inv_Rec.Items(ISort) = Note20_39.GetItemChecked(Inv_Rec.ItemsSerial(ISort) - 1)
            If Note20_39.GetItemChecked(Inv_Rec.ItemsSerial(ISort) - 1) = False Then
                Inv_Rec.ItemsWidth(ISort) = 0
            Else
                ' A column that is checked again but has width 0 gets back the width from list row
                ' ISort.
                If Inv_Rec.ItemsWidth(ISort) = 0 Then Inv_Rec.ItemsWidth(ISort) = DS.Tables("List").Rows(ISort)("Field_Width").ToString
            End If
            ' Column 10 is forced hidden again here because the lines above have just reset it
            ' from the checklist.
            If (ISort = 10) And ((NoInv.SelectedIndex = 0) Or (NoInv.SelectedIndex = 2) Or (NoInv.SelectedIndex = 4)) Then
                Inv_Rec.Items(10) = False
                Inv_Rec.ItemsWidth(10) = 0
            End If
            ' Slot ISort is written to row ISort+120. NumDoc holds "width*serial" and Note holds
            ' "text|OItemsText". For example, slot 3 with width 80 and serial 5 updates row 123 to
            ' "80*5".
            UpDateData("ACC_T", "[NumDoc] = '" & Inv_Rec.ItemsWidth(ISort) & "*" & Inv_Rec.ItemsSerial(ISort) & "', [Amount] = " & NoInv.SelectedIndex & ", [Note] = '" & Replace(Inv_Rec.ItemsText(ISort).ToString, "'", "''") & "|" & Replace(Inv_Rec.OItemsText(ISort).ToString, "'", "''") & "'", " Where T_UUID = '0' And [Num] = " & ISort + 120 & " And [NumK] = " & NumRec)
        Next
        DS.Clear()
        UpDateData("ACC_T", "[NumDoc] = 'مركز التكلفة', [Amount] = " & NoInv.SelectedIndex & ", [Note] = '" & Replace(Note40.Text, "'", "''") & "'", " Where T_UUID = '0' And [Num] = 140 And [NumK] = " & NumRec)
        ' From here the layout flips: Note holds a fixed Arabic label and NumDoc holds the
        ' checkbox state converted by B_To_C. Rows 141 to 152 follow Note41_52 items 0 to 11 in
        ' order.
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'عند إضافة جديد تضمين نفس القيم', [NumDoc] = '" & B_To_C(Note41_52.GetItemChecked(0)) & "'", " Where T_UUID = '0' And [Num] = 141 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'السماح للمستخدم بتغيير ترحيل الحسابات', [NumDoc] = '" & B_To_C(Note41_52.GetItemChecked(1)) & "'", " Where T_UUID = '0' And [Num] = 142 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'تمكين التذكير بالفاتورة غير المسددة', [NumDoc] = '" & B_To_C(Note41_52.GetItemChecked(2)) & "'", " Where T_UUID = '0' And [Num] = 143 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'تمكين ميزة العروض والهدايا في الفواتير', [NumDoc] = '" & B_To_C(Note41_52.GetItemChecked(3)) & "'", " Where T_UUID = '0' And [Num] = 144 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'السماح للمستخدم بتجاوز كمية المادة المتوفرة', [NumDoc] = '" & B_To_C(Note41_52.GetItemChecked(4)) & "'", " Where T_UUID = '0' And [Num] = 145 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'طريقة التقسيط بإنشاء مستندات مالية', [NumDoc] = '" & B_To_C(Note41_52.GetItemChecked(5)) & "'", " Where T_UUID = '0' And [Num] = 146 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'التسعير والدفع بحسب بطاقة الحساب', [NumDoc] = '" & B_To_C(Note41_52.GetItemChecked(6)) & "'", " Where T_UUID = '0' And [Num] = 147 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'إضافة الضريبة إلى السعر عند طباعة الفاتورة', [NumDoc] = '" & B_To_C(Note41_52.GetItemChecked(7)) & "'", " Where T_UUID = '0' And [Num] = 148 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'السماح للمستخدم بتجاوز الحد الأدنى للسعر', [NumDoc] = '" & B_To_C(Note41_52.GetItemChecked(8)) & "'", " Where T_UUID = '0' And [Num] = 149 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'السماح للمستخدم بتغيير طريقة فرض الضريبة', [NumDoc] = '" & B_To_C(Note41_52.GetItemChecked(9)) & "'", " Where T_UUID = '0' And [Num] = 150 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'إظهار الإسم الثاني للمادة داخل الفاتورة', [NumDoc] = '" & B_To_C(Note41_52.GetItemChecked(10)) & "'", " Where T_UUID = '0' And [Num] = 151 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'السماح للمستخدم بتغيير ترحيل الفاتورة', [NumDoc] = '" & B_To_C(Note41_52.GetItemChecked(11)) & "'", " Where T_UUID = '0' And [Num] = 152 And [NumK] = " & NumRec)
        ' نوع الجدول
        If Option1.Checked Then
            Inv_Rec.TableType = 0
        Else
            If Option2.Checked Then
                Inv_Rec.TableType = 1
            Else
                If Option3.Checked Then
                    Inv_Rec.TableType = 2
                End If
            End If
        End If
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'نوع القائمة', [NumDoc] = '" & Inv_Rec.TableType & "'", " Where T_UUID = '0' And [Num] = 153 And [NumK] = " & NumRec)
        ' Rows 154 to 177 map, in order, to the items of the checklists Note54_58, Note59_61,
        ' Note62_66, Note67, Note68_71 and Note72_77.
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'تشكيل سند قيد آلي', [NumDoc] = '" & B_To_C(Note54_58.GetItemChecked(0)) & "'", " Where T_UUID = '0' And [Num] = 154 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'ترحيل إلى الحسابات بشكل آلي', [NumDoc] = '" & B_To_C(Note54_58.GetItemChecked(1)) & "'", " Where T_UUID = '0' And [Num] = 155 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'ترحيل الإضافات إلى الحساب', [NumDoc] = '" & B_To_C(Note54_58.GetItemChecked(2)) & "'", " Where T_UUID = '0' And [Num] = 156 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'مركز التكلفة يخص الحساب', [NumDoc] = '" & B_To_C(Note54_58.GetItemChecked(3)) & "'", " Where T_UUID = '0' And [Num] = 157 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'مركز التكلفة يخص عناصر الفاتورة', [NumDoc] = '" & B_To_C(Note54_58.GetItemChecked(4)) & "'", " Where T_UUID = '0' And [Num] = 158 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'الضريبة تؤثر على الأرباح والخسائر', [NumDoc] = '" & B_To_C(Note59_61.GetItemChecked(0)) & "'", " Where T_UUID = '0' And [Num] = 159 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'الحسميات تؤثر على الأرباح والخسائر', [NumDoc] = '" & B_To_C(Note59_61.GetItemChecked(1)) & "'", " Where T_UUID = '0' And [Num] = 160 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'الإضافات تؤثر على الأرباح والخسائر', [NumDoc] = '" & B_To_C(Note59_61.GetItemChecked(2)) & "'", " Where T_UUID = '0' And [Num] = 161 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'الاحتفاظ بآخر سعر يخص الحساب', [NumDoc] = '" & B_To_C(Note62_66.GetItemChecked(0)) & "'", " Where T_UUID = '0' And [Num] = 162 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'تأثير على آخر سعر تكلفة للمادة', [NumDoc] = '" & B_To_C(Note62_66.GetItemChecked(1)) & "'", " Where T_UUID = '0' And [Num] = 163 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'الضريبة تؤثر على سعر التكلفة', [NumDoc] = '" & B_To_C(Note62_66.GetItemChecked(2)) & "'", " Where T_UUID = '0' And [Num] = 164 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'الحسميات تؤثر على سعر التكلفة', [NumDoc] = '" & B_To_C(Note62_66.GetItemChecked(3)) & "'", " Where T_UUID = '0' And [Num] = 165 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'الإضافات تؤثر على سعر التكلفة', [NumDoc] = '" & B_To_C(Note62_66.GetItemChecked(4)) & "'", " Where T_UUID = '0' And [Num] = 166 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'ترحيل تلقائي إلى المستودعات', [NumDoc] = '" & B_To_C(Note67.GetItemChecked(0)) & "'", " Where T_UUID = '0' And [Num] = 167 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'استخدام ضريبة القيمة المضافة', [NumDoc] = '" & B_To_C(Note68_71.GetItemChecked(0)) & "'", " Where T_UUID = '0' And [Num] = 168 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'السعر يتضمن ضريبة القيمة المضافة', [NumDoc] = '" & B_To_C(Note68_71.GetItemChecked(1)) & "'", " Where T_UUID = '0' And [Num] = 169 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'احتساب الضريبة قبل الحسم والإضافة', [NumDoc] = '" & B_To_C(Note68_71.GetItemChecked(2)) & "'", " Where T_UUID = '0' And [Num] = 170 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'تطبيق الضريبة على الهدايا والعروض', [NumDoc] = '" & B_To_C(Note68_71.GetItemChecked(3)) & "'", " Where T_UUID = '0' And [Num] = 171 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'فاتورة نقدية', [NumDoc] = '" & B_To_C(Note72_77.GetItemChecked(0)) & "'", " Where T_UUID = '0' And [Num] = 172 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'تثبيت رقم الفاتورة', [NumDoc] = '" & B_To_C(Note72_77.GetItemChecked(1)) & "'", " Where T_UUID = '0' And [Num] = 173 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'تثبيت طريقة التسعير', [NumDoc] = '" & B_To_C(Note72_77.GetItemChecked(2)) & "'", " Where T_UUID = '0' And [Num] = 174 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'تثبيت تاريخ الفاتورة', [NumDoc] = '" & B_To_C(Note72_77.GetItemChecked(3)) & "'", " Where T_UUID = '0' And [Num] = 175 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'تثبيت حقول الحسم', [NumDoc] = '" & B_To_C(Note72_77.GetItemChecked(4)) & "'", " Where T_UUID = '0' And [Num] = 176 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'فرض حقل مركز التكلفة', [NumDoc] = '" & B_To_C(Note72_77.GetItemChecked(5)) & "'", " Where T_UUID = '0' And [Num] = 177 And [NumK] = " & NumRec)
        ' Row 178 stores the Note78 list index. Row 179 joins Note79 and EnNoInv with "|".
        UpDateData("ACC_T", "[NumDoc] = 'التسعير الأدنى', [Amount] = " & NoInv.SelectedIndex & ", [Note] = '" & Note78.SelectedIndex & "'", " Where T_UUID = '0' And [Num] = 178 And [NumK] = " & NumRec)
        UpDateData("ACC_T", "[NumDoc] = 'مستندات مالية', [Amount] = " & NoInv.SelectedIndex & ", [Note] = '" & Replace(Note79.Text, "'", "''") & "|" & Replace(EnNoInv.Text, "'", "''") & "'", " Where T_UUID = '0' And [Num] = 179 And [NumK] = " & NumRec)
        ' حفظ ونهاية
        LNumDoc01 = NumDoc01.Text
        LNumDoc02 = NumDoc02.Text
        Close_Net()
        ShowPosition()
        ' The form is marked unchanged only after every write has succeeded. Any error jumps to
        ' SaveFailed first.
        IsChanged = False

        Majed()
        Exit Sub
SaveFailed:
        ' Ok is set to False before Close_Net so that it reads False even if the message box is
        ' dismissed without further action.
        Ok = False : Close_Net()
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
    End Sub
End Class
