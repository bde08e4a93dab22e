' Stores one numbered settings record, identified by NumRec, as a block of ACC_T rows with T_UUID
' '0', Num 101 to 179 and NumK equal to the record number. S_Save first checks the four required
' document fields and opens the connection. For a new record (NumRec 0) it rejects document
' numbers already in use, takes the next NumK and inserts all 79 rows, prefilling rows 120 to 139
' from List tables 8 and 108. It then rechecks duplicates against other records, carries renamed
' document numbers into ACC_D, ACC_E, Stock_F and linked ACC_T rows, and rewrites each row from
' the form's controls. State is shared through NumRec, Ok, Oky, LNumDoc01/LNumDoc02, DS and
' IsChanged, and SqlLiteral escapes text spliced into the SQL strings.
Partial Public Class FrmZNE501
    Inherits System.Windows.Forms.Form

#Region "حفظ البيانات"
    ''' <summary>
    ''' Turns Nothing into an empty string, then doubles each single quote so the text can sit
    ''' inside a '...' SQL literal; for example O'Neil becomes O''Neil. It does not add the
    ''' surrounding quotes, which each caller writes itself.
    ''' </summary>
    Private Function SqlLiteral(ByVal value As String) As String
        Return If(value, "").Replace("'", "''")
    End Function

    ''' <summary>
    ''' Ok reports the outcome to the caller: it ends True only when every step ran, and False on a
    ''' validation stop, a duplicate number or a runtime error. NumRec 0 means the record is not yet
    ''' stored.
    ''' </summary>
    Private Sub S_Save()

        ' A runtime error in any step stops the save at SaveFailed: it is reported and Ok is False,
        ' and IsChanged stays set. For example, a List table with fewer than 20 rows makes the
        ' matching seed insert fail there.
        On Error GoTo SaveFailed
        ' A True result from Check_Sync ends the save before validation and before the connection
        ' is opened, so no Close_Net is needed on this exit.
        If Check_Sync(True) Then
            Ok = False : Exit Sub
        End If

        ' All four fields are required. When several are empty, focus goes to the first in the
        ' order NumDoc01, NumDoc02, Note01, Note02.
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

        Else

            ' The connection is opened only after validation passes, so each early exit from here
            ' on calls Close_Net itself before leaving.
            Call Open_Net()
            Ok = True
            ' Oky starts True so the duplicate checks for an existing record run; the new-record
            ' branch sets it False because it has already made the same checks.
            Oky = True
            Call History_Check(65, "", "", NoInv.Text)

            ' Only a record not yet stored takes this branch, which allocates its NumK and creates
            ' its rows before the shared update code fills them.
            If NumRec = 0 Then
                ' For a new record, any existing Num 101 row with the same first document number
                ' counts as a clash, whatever its NumK.
                Read_To_DataSet("SELECT [NumDoc] FROM [ACC_T] Where T_UUID = '0' And [Num] = 101 And [NumDoc] = '" & SqlLiteral(NumDoc01.Text) & "'", "ACC_T", DS)

                If DS.Tables("ACC_T").Rows.Count > 0 Then
                    MsgBox(LMessage(42), MsgBoxStyle.Exclamation, STitle)
                    Call Close_Net() : DS.Clear() : Ok = False : NumDoc01.Focus() : Exit Sub
                End If

                Read_To_DataSet("SELECT [NumDoc] FROM [ACC_T] Where T_UUID = '0' And [Num] = 102 And [NumDoc] = '" & SqlLiteral(NumDoc02.Text) & "'", "ACC_T", DS)
                If DS.Tables("ACC_T").Rows.Count > 0 Then
                    MsgBox(LMessage(43), MsgBoxStyle.Exclamation, STitle)
                    Call Close_Net() : DS.Clear() : Ok = False : NumDoc02.Focus() : Exit Sub
                End If

                ' The first row of the descending sort gives the highest NumK, and the new record
                ' takes that value plus one; for example, a highest of 7 gives NumRec 8, and an
                ' empty table gives 1.
                Read_To_DataSet("SELECT [NumK] FROM [ACC_T] Where T_UUID = '0' And [Num] = 101 Order By [NumK] DESC", "ACC_T", DS)
                If DS.Tables("ACC_T").Rows.Count > 0 Then NumRec = DS.Tables("ACC_T").Rows(0).Item("NumK").ToString + 1 Else NumRec = 1

                ' List1 and List2 are read in Def_Serial_Number order, so row position k lines up
                ' with ACC_T row Num 120 + k in the seed loop below.
                Read_From_POS_To_DataSet("SELECT * FROM [List] Where [Table_Number] = 8 Order By [Def_Serial_Number]", "List1", DS) 'Inv_Rec
                Read_From_POS_To_DataSet("SELECT * FROM [List] Where [Table_Number] = 108 Order By [Def_Serial_Number]", "List2", DS) 'Inv_Rec1

                ' Inserts the 79 rows Num 101 to 179 for the new NumK, each with Amount set to
                ' NoInv.SelectedIndex. Later steps only update these rows, so a record without
                ' them would save nothing.
                For i = 101 To 179
                    If i >= 120 And i <= 139 Then
                        ' For i = 125, List row 5 is used: NumDoc becomes that row's Field_Width
                        ' followed by "*6", and Note becomes the List1 caption, a bar, and the
                        ' List2 caption. This is the same width*serial and caption|caption form
                        ' the column loop writes later.
                        Call InsertData("ACC_T", "T_UUID, [Num], [NumK], [NumDoc], [Amount], [Note]", "'0', " & i & ", " & NumRec & ", '" & SqlLiteral(DS.Tables("List1").Rows(i - 120).Item("Field_Width").ToString) & "*" & i - 119 & "', " & NoInv.SelectedIndex & ", '" & SqlLiteral(DS.Tables("List1").Rows(i - 120).Item("Field_Caption1").ToString) & "|" & SqlLiteral(DS.Tables("List2").Rows(i - 120).Item("Field_Caption1").ToString) & "'")
                    Else
                        ' Rows outside 120 to 139 start with empty NumDoc and Note; the updates
                        ' below fill them.
                        Call InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", "'0', " & i & ", " & NumRec & ", '', " & NoInv.SelectedIndex & ", ''")
                    End If
                Next

                ' DS.Clear drops List1 and List2 so the ACC_T and List tables read later start
                ' empty.
                Oky = False
                DS.Clear()
                ' The new record number is added to Id_Number and selected, so the form now points
                ' at the record just created.
                Id_Number.Items.Add(NumRec)
                Id_Number.SelectedIndex = Id_Number.Items.Count - 1
            End If

            If Oky Then
                ' Excluding the record's own NumK keeps a record whose document number is
                ' unchanged from matching itself.
                Read_To_DataSet("SELECT [NumDoc] FROM [ACC_T] Where T_UUID = '0' And [Num] = 101 And [NumDoc] = '" & SqlLiteral(NumDoc01.Text) & "' And [NumK] <> " & NumRec, "ACC_T", DS)
                'المستند المالي عند 3,110,120 -- المشتريات
                'المستند المالي عند 5,101,120 -- المبيعات
                'المستند المالي عند 7,103,120 -- المخزون
                'المستند المالي عند 9,103,120 -- الإهلاك
                If DS.Tables("ACC_T").Rows.Count > 0 Then
                    MsgBox(LMessage(42), MsgBoxStyle.Exclamation, STitle)
                    Call Close_Net() : DS.Clear() : Ok = False : NumDoc01.Focus() : Exit Sub
                End If

                Read_To_DataSet("SELECT [NumDoc] FROM [ACC_T] Where T_UUID = '0' And [Num] = 102 And [NumDoc] = '" & SqlLiteral(NumDoc02.Text) & "' And [NumK] <> " & NumRec, "ACC_T", DS)
                'المستند المالي عند 4,110,120 -- المشتريات
                'المستند المالي عند 6,101,120 -- المبيعات
                'المستند المالي عند 8,103,120 -- المخزون
                'المستند المالي عند 10,103,120 -- الإهلاك
                If DS.Tables("ACC_T").Rows.Count > 0 Then
                    MsgBox(LMessage(43), MsgBoxStyle.Exclamation, STitle)
                    Call Close_Net() : DS.Clear() : Ok = False : NumDoc02.Focus() : Exit Sub
                End If
            End If

            ' LNumDoc01 and LNumDoc02 hold the document numbers last saved; the renames run only
            ' when a previous first number is known and either number now differs.
            If LNumDoc01 <> "" And (LNumDoc01 <> NumDoc01.Text Or LNumDoc02 <> NumDoc02.Text) Then
                ' References in ACC_D, ACC_E and Stock_F are matched on the old first document
                ' number only and moved to the new numbers.
                Call DataUpDate("ACC_D", "[NoInv] = '" & SqlLiteral(NumDoc01.Text) & "', [NoInvE] = '" & SqlLiteral(NumDoc02.Text) & "'", " Where [NoInv] = '" & SqlLiteral(LNumDoc01) & "'", "", "", 0, False) 'الميزان
                Call DataUpDate("ACC_E", "[SNumInv] = '" & SqlLiteral(NumDoc01.Text) & "'", " Where [SNumInv] = '" & SqlLiteral(LNumDoc01) & "'", "", "", 0, False) 'السند
                Call DataUpDate("Stock_F", "NoInv = '" & SqlLiteral(NumDoc01.Text) & "', [NoInvE] = '" & SqlLiteral(NumDoc02.Text) & "'", " Where [NoInv] = '" & SqlLiteral(LNumDoc01) & "'", "", "", 0, False)

                'الترحيل التلقائي 0,170
                'المستند المالي عند 7,103,120 -- المخزون
                Call UpDateData("ACC_T", "[Note] = '" & SqlLiteral(NumDoc01.Text) & "|" & SqlLiteral(NumDoc02.Text) & "'", " Where [Note] = '" & SqlLiteral(LNumDoc01) & "|" & SqlLiteral(LNumDoc02) & "' And T_UUID = '0' And [Amount] >= 7 And [Amount] <= 8 And [Num] = 170")

                'الترحيل التلقائي 0,134
                'المستند المالي عند 9,103,120 -- المخزون
                Call UpDateData("ACC_T", "[Note] = '" & SqlLiteral(NumDoc01.Text) & "|" & SqlLiteral(NumDoc02.Text) & "'", " Where [Note] = '" & SqlLiteral(LNumDoc01) & "|" & SqlLiteral(LNumDoc02) & "' And T_UUID = '0' And [Amount] >= 51 And [Amount] <= 52 And [Num] = 134")
            End If

            'المستند المالي عند 1,101,120 -- المشتريات
            Call UpDateData("ACC_T", "[NumDoc] = '" & SqlLiteral(NumDoc01.Text) & "', [Amount] = " & NoInv.SelectedIndex & ", [Note] = '" & SqlLiteral(Note01.Text) & "'", " Where T_UUID = '0' And [Num] = 101 And [NumK] = " & NumRec)
            'المستند المالي عند 2,101,120 -- المشتريات
            Call UpDateData("ACC_T", "[NumDoc] = '" & SqlLiteral(NumDoc02.Text) & "', [Amount] = " & NoInv.SelectedIndex & ", [Note] = '" & SqlLiteral(Note02.Text) & "'", " Where T_UUID = '0' And [Num] = 102 And [NumK] = " & NumRec)
            '====================================================================================================================
            'إعدادات المشتريات 3,101,120
            Call UpDateData("ACC_T", "[NumDoc] = 'الألوان', [Amount] = " & NoInv.SelectedIndex & ", [Note] = '" & Note03.Tag & "'", " Where T_UUID = '0' And [Num] = 103 And [NumK] = " & NumRec)
            ' Rows 103 and 104 store the Tag of Note03 and Note04, not their text. Rows 112 and
            ' 113 store combo indexes, and rows 118 and 119 store Val of the text, so non-numeric
            ' input is saved as 0.
            Call UpDateData("ACC_T", "[NumDoc] = 'الألوان', [Amount] = " & NoInv.SelectedIndex & ", [Note] = '" & Note04.Tag & "'", " Where T_UUID = '0' And [Num] = 104 And [NumK] = " & NumRec)
            'المستند المالي عند 3,103,120
            Call UpDateData("ACC_T", "[NumDoc] = 'المواد', [Amount] = " & NoInv.SelectedIndex & ", [Note] = '" & SqlLiteral(Note05.Text) & "'", " Where T_UUID = '0' And [Num] = 105 And [NumK] = " & NumRec)
            'المستند المالي عند 4,103,120
            Call UpDateData("ACC_T", "[NumDoc] = 'الحسميات', [Amount] = " & NoInv.SelectedIndex & ", [Note] = '" & SqlLiteral(Note06.Text) & "'", " Where T_UUID = '0' And [Num] = 106 And [NumK] = " & NumRec)
            'المستند المالي عند 2,103,120
            Call UpDateData("ACC_T", "[NumDoc] = 'الإضافات', [Amount] = " & NoInv.SelectedIndex & ", [Note] = '" & SqlLiteral(Note07.Text) & "'", " Where T_UUID = '0' And [Num] = 107 And [NumK] = " & NumRec)
            'المستند المالي عند 1,103,120
            Call UpDateData("ACC_T", "[NumDoc] = 'النقديات', [Amount] = " & NoInv.SelectedIndex & ", [Note] = '" & SqlLiteral(Note08.Text) & "'", " Where T_UUID = '0' And [Num] = 108 And [NumK] = " & NumRec)
            'المستند المالي عند 5,101,120
            Call UpDateData("ACC_T", "[NumDoc] = 'القيمة المضافة', [Amount] = " & NoInv.SelectedIndex & ", [Note] = '" & SqlLiteral(Note09.Text) & "'", " Where T_UUID = '0' And [Num] = 109 And [NumK] = " & NumRec)
            'إعدادات المبيعات 6,101,120
            'المستند المالي عند 1,102,120
            Call UpDateData("ACC_T", "[NumDoc] = 'العروض', [Amount] = " & NoInv.SelectedIndex & ", [Note] = '" & SqlLiteral(Note10.Text) & "'", " Where T_UUID = '0' And [Num] = 110 And [NumK] = " & NumRec)
            'المستند المالي عند 2,102,120
            Call UpDateData("ACC_T", "[NumDoc] = 'مقابل العروض', [Amount] = " & NoInv.SelectedIndex & ", [Note] = '" & SqlLiteral(Note11.Text) & "'", " Where T_UUID = '0' And [Num] = 111 And [NumK] = " & NumRec)
            'المستند المالي عند 3,102,120
            Call UpDateData("ACC_T", "[NumDoc] = 'طريقة التسعير', [Amount] = " & NoInv.SelectedIndex & ", [Note] = '" & Note12.SelectedIndex & "'", " Where T_UUID = '0' And [Num] = 112 And [NumK] = " & NumRec)
            'المستند المالي عند 4,102,120
            Call UpDateData("ACC_T", "[NumDoc] = 'سعر العروض', [Amount] = " & NoInv.SelectedIndex & ", [Note] = '" & Note13.SelectedIndex & "'", " Where T_UUID = '0' And [Num] = 113 And [NumK] = " & NumRec)
            'المستند المالي عند 5,102,120
            Call UpDateData("ACC_T", "[NumDoc] = 'المستودع', [Amount] = " & NoInv.SelectedIndex & ", [Note] = '" & SqlLiteral(Note14.Text) & "'", " Where T_UUID = '0' And [Num] = 114 And [NumK] = " & NumRec)
            'المستند المالي عند 6,102,120
            Call UpDateData("ACC_T", "[NumDoc] = 'المجموعة', [Amount] = " & NoInv.SelectedIndex & ", [Note] = '" & SqlLiteral(Note15.Text) & "'", " Where T_UUID = '0' And [Num] = 115 And [NumK] = " & NumRec)
            'المستند المالي عند 7,102,120
            Call UpDateData("ACC_T", "[NumDoc] = 'نوع العملة', [Amount] = " & NoInv.SelectedIndex & ", [Note] = '" & SqlLiteral(Note16.Text) & "'", " Where T_UUID = '0' And [Num] = 116 And [NumK] = " & NumRec)
            'المستند المالي عند 8,102,120
            Call UpDateData("ACC_T", "[NumDoc] = 'رمز الفاتورة', [Amount] = " & NoInv.SelectedIndex & ", [Note] = '" & SqlLiteral(Note17.Text) & "'", " Where T_UUID = '0' And [Num] = 117 And [NumK] = " & NumRec)
            'المستند المالي عند 9,102,120
            Call UpDateData("ACC_T", "[NumDoc] = 'عدد الخانات', [Amount] = " & NoInv.SelectedIndex & ", [Note] = '" & Val(Note18.Text) & "'", " Where T_UUID = '0' And [Num] = 118 And [NumK] = " & NumRec)
            'المستند المالي عند 10,102,120
            Call UpDateData("ACC_T", "[NumDoc] = 'نسبة الضريبة', [Amount] = " & NoInv.SelectedIndex & ", [Note] = '" & Val(Note19.Text) & "'", " Where T_UUID = '0' And [Num] = 119 And [NumK] = " & NumRec)
            '====================================================================================================================

            'المستند المالي عند 0-39,120 من 1 وحتى 40
            Read_From_POS_To_DataSet("SELECT * FROM [List] Where [Table_Number] = 8 Order By [Def_Serial_Number]", "List", DS) 'Inv_Rec
            ' For NoInv indexes 0, 2 and 4, column 10 is hidden before the loop. The loop repeats
            ' this for i = 10, because it reloads Items(10) and ItemsWidth(10) from the checklist.
            If NoInv.SelectedIndex = 0 Or NoInv.SelectedIndex = 2 Or NoInv.SelectedIndex = 4 Then
                Inv_Rec.Items(10) = False
                Inv_Rec.ItemsWidth(10) = 0
            End If
            ' Goes through every ItemsSerial entry except the last, writing column i to row Num i
            ' + 120. ItemsSerial values are 1-based positions in Note20_39; for example, serial 3
            ' reads checklist item 2.
            For i = 0 To Inv_Rec.ItemsSerial.Count - 2
                Inv_Rec.ItemsText(i) = Note20_39.Items(Inv_Rec.ItemsSerial(i) - 1)
                Inv_Rec.Items(i) = Note20_39.GetItemChecked(Inv_Rec.ItemsSerial(i) - 1)
                If Not Note20_39.GetItemChecked(Inv_Rec.ItemsSerial(i) - 1) Then
                    Inv_Rec.ItemsWidth(i) = 0
                Else
                    ' A checked column whose width is 0 gets its default Field_Width from List row
                    ' i. An unchecked column is saved with width 0.
                    If Inv_Rec.ItemsWidth(i) = 0 Then Inv_Rec.ItemsWidth(i) = DS.Tables("List").Rows(i).Item("Field_Width").ToString
                End If
                If i = 10 And (NoInv.SelectedIndex = 0 Or NoInv.SelectedIndex = 2 Or NoInv.SelectedIndex = 4) Then
                    Inv_Rec.Items(10) = False
                    Inv_Rec.ItemsWidth(10) = 0
                End If

                ' NumDoc is stored as width*serial, for example "80*4" for width 80 and serial 4,
                ' and Note as the original caption, a bar, and the current caption.
                Call UpDateData("ACC_T", "[NumDoc] = '" & Inv_Rec.ItemsWidth(i) & "*" & Inv_Rec.ItemsSerial(i) & "', [Amount] = " & NoInv.SelectedIndex & ", [Note] = '" & SqlLiteral(Inv_Rec.OItemsText(i)) & "|" & SqlLiteral(Inv_Rec.ItemsText(i)) & "'", " Where T_UUID = '0' And [Num] = " & (i + 120) & " And [NumK] = " & NumRec)
            Next : DS.Clear()

            ' Row 140 holds the cost-centre text; rows 141 to 152 below hold the twelve Note41_52
            ' check states, item k going to Num 141 + k, each with a fixed label in Note.
            Call UpDateData("ACC_T", "[NumDoc] = 'مركز التكلفة', [Amount] = " & NoInv.SelectedIndex & ", [Note] = '" & SqlLiteral(Note40.Text) & "'", " Where T_UUID = '0' And [Num] = 140 And [NumK] = " & NumRec)
            ' B_To_C turns each checked state into the text stored in NumDoc.
            Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'عند إضافة جديد تضمين نفس القيم', [NumDoc] = '" & B_To_C(Note41_52.GetItemChecked(0)) & "'", " Where T_UUID = '0' And [Num] = 141 And [NumK] = " & NumRec)
            Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'السماح للمستخدم بتغيير ترحيل الحسابات', [NumDoc] = '" & B_To_C(Note41_52.GetItemChecked(1)) & "'", " Where T_UUID = '0' And [Num] = 142 And [NumK] = " & NumRec)
            Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'تمكين التذكير بالفاتورة غير المسددة', [NumDoc] = '" & B_To_C(Note41_52.GetItemChecked(2)) & "'", " Where T_UUID = '0' And [Num] = 143 And [NumK] = " & NumRec)
            Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'تمكين ميزة العروض والهدايا في الفواتير', [NumDoc] = '" & B_To_C(Note41_52.GetItemChecked(3)) & "'", " Where T_UUID = '0' And [Num] = 144 And [NumK] = " & NumRec)
            Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'السماح للمستخدم بتجاوز كمية المادة المتوفرة', [NumDoc] = '" & B_To_C(Note41_52.GetItemChecked(4)) & "'", " Where T_UUID = '0' And [Num] = 145 And [NumK] = " & NumRec)
            Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'طريقة التقسيط بإنشاء مستندات مالية', [NumDoc] = '" & B_To_C(Note41_52.GetItemChecked(5)) & "'", " Where T_UUID = '0' And [Num] = 146 And [NumK] = " & NumRec)
            Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'التسعير والدفع بحسب بطاقة الحساب', [NumDoc] = '" & B_To_C(Note41_52.GetItemChecked(6)) & "'", " Where T_UUID = '0' And [Num] = 147 And [NumK] = " & NumRec)
            Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'إضافة الضريبة إلى السعر عند طباعة الفاتورة', [NumDoc] = '" & B_To_C(Note41_52.GetItemChecked(7)) & "'", " Where T_UUID = '0' And [Num] = 148 And [NumK] = " & NumRec)
            Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'السماح للمستخدم بتجاوز الحد الأدنى للسعر', [NumDoc] = '" & B_To_C(Note41_52.GetItemChecked(8)) & "'", " Where T_UUID = '0' And [Num] = 149 And [NumK] = " & NumRec)
            Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'السماح للمستخدم بتغيير طريقة فرض الضريبة', [NumDoc] = '" & B_To_C(Note41_52.GetItemChecked(9)) & "'", " Where T_UUID = '0' And [Num] = 150 And [NumK] = " & NumRec)
            Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'إظهار الإسم الثاني للمادة داخل الفاتورة', [NumDoc] = '" & B_To_C(Note41_52.GetItemChecked(10)) & "'", " Where T_UUID = '0' And [Num] = 151 And [NumK] = " & NumRec)
            Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'السماح للمستخدم بتغيير ترحيل الفاتورة', [NumDoc] = '" & B_To_C(Note41_52.GetItemChecked(11)) & "'", " Where T_UUID = '0' And [Num] = 152 And [NumK] = " & NumRec)

            ' TableType follows the checked option button. If none is checked, it keeps its
            ' current value, and that value is what row 153 stores.
            If Option1.Checked Then
                Inv_Rec.TableType = 0
            ElseIf Option2.Checked Then
                Inv_Rec.TableType = 1
            ElseIf Option3.Checked Then
                Inv_Rec.TableType = 2
            End If
            ' Row 153 stores the list type as its number in NumDoc.
            Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'نوع القائمة', [NumDoc] = '" & Inv_Rec.TableType & "'", " Where T_UUID = '0' And [Num] = 153 And [NumK] = " & NumRec)

            ' Note54_58 items 0 to 4 map to rows 154 to 158 in order.
            Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'تشكيل سند قيد آلي', [NumDoc] = '" & B_To_C(Note54_58.GetItemChecked(0)) & "'", " Where T_UUID = '0' And [Num] = 154 And [NumK] = " & NumRec)
            Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'ترحيل إلى الحسابات بشكل آلي', [NumDoc] = '" & B_To_C(Note54_58.GetItemChecked(1)) & "'", " Where T_UUID = '0' And [Num] = 155 And [NumK] = " & NumRec)
            Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'ترحيل الإضافات إلى الحساب', [NumDoc] = '" & B_To_C(Note54_58.GetItemChecked(2)) & "'", " Where T_UUID = '0' And [Num] = 156 And [NumK] = " & NumRec)
            Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'مركز التكلفة يخص الحساب', [NumDoc] = '" & B_To_C(Note54_58.GetItemChecked(3)) & "'", " Where T_UUID = '0' And [Num] = 157 And [NumK] = " & NumRec)
            Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'مركز التكلفة يخص عناصر الفاتورة', [NumDoc] = '" & B_To_C(Note54_58.GetItemChecked(4)) & "'", " Where T_UUID = '0' And [Num] = 158 And [NumK] = " & NumRec)

            ' Note59_61 items go to rows 159 to 161, and Note62_66 items to rows 162 to 166.
            Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'الضريبة تؤثر على الأرباح والخسائر', [NumDoc] = '" & B_To_C(Note59_61.GetItemChecked(0)) & "'", " Where T_UUID = '0' And [Num] = 159 And [NumK] = " & NumRec)
            Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'الحسميات تؤثر على الأرباح والخسائر', [NumDoc] = '" & B_To_C(Note59_61.GetItemChecked(1)) & "'", " Where T_UUID = '0' And [Num] = 160 And [NumK] = " & NumRec)
            Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'الإضافات تؤثر على الأرباح والخسائر', [NumDoc] = '" & B_To_C(Note59_61.GetItemChecked(2)) & "'", " Where T_UUID = '0' And [Num] = 161 And [NumK] = " & NumRec)
            Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'الاحتفاظ بآخر سعر يخص الحساب', [NumDoc] = '" & B_To_C(Note62_66.GetItemChecked(0)) & "'", " Where T_UUID = '0' And [Num] = 162 And [NumK] = " & NumRec)
            Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'تأثير على آخر سعر تكلفة للمادة', [NumDoc] = '" & B_To_C(Note62_66.GetItemChecked(1)) & "'", " Where T_UUID = '0' And [Num] = 163 And [NumK] = " & NumRec)
            Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'الضريبة تؤثر على سعر التكلفة', [NumDoc] = '" & B_To_C(Note62_66.GetItemChecked(2)) & "'", " Where T_UUID = '0' And [Num] = 164 And [NumK] = " & NumRec)
            Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'الحسميات تؤثر على سعر التكلفة', [NumDoc] = '" & B_To_C(Note62_66.GetItemChecked(3)) & "'", " Where T_UUID = '0' And [Num] = 165 And [NumK] = " & NumRec)
            Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'الإضافات تؤثر على سعر التكلفة', [NumDoc] = '" & B_To_C(Note62_66.GetItemChecked(4)) & "'", " Where T_UUID = '0' And [Num] = 166 And [NumK] = " & NumRec)
            ' Note67 has one stored item, row 167; Note68_71 items 0 to 3 fill rows 168 to 171.
            Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'ترحيل تلقائي إلى المستودعات', [NumDoc] = '" & B_To_C(Note67.GetItemChecked(0)) & "'", " Where T_UUID = '0' And [Num] = 167 And [NumK] = " & NumRec)
            Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'استخدام ضريبة القيمة المضافة', [NumDoc] = '" & B_To_C(Note68_71.GetItemChecked(0)) & "'", " Where T_UUID = '0' And [Num] = 168 And [NumK] = " & NumRec)
            Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'السعر يتضمن ضريبة القيمة المضافة', [NumDoc] = '" & B_To_C(Note68_71.GetItemChecked(1)) & "'", " Where T_UUID = '0' And [Num] = 169 And [NumK] = " & NumRec)
            Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'احتساب الضريبة قبل الحسم والإضافة', [NumDoc] = '" & B_To_C(Note68_71.GetItemChecked(2)) & "'", " Where T_UUID = '0' And [Num] = 170 And [NumK] = " & NumRec)
            Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'تطبيق الضريبة على الهدايا والعروض', [NumDoc] = '" & B_To_C(Note68_71.GetItemChecked(3)) & "'", " Where T_UUID = '0' And [Num] = 171 And [NumK] = " & NumRec)
            ' Note72_77 items 0 to 5 map to rows 172 to 177.
            Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'فاتورة نقدية', [NumDoc] = '" & B_To_C(Note72_77.GetItemChecked(0)) & "'", " Where T_UUID = '0' And [Num] = 172 And [NumK] = " & NumRec)
            Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'تثبيت رقم الفاتورة', [NumDoc] = '" & B_To_C(Note72_77.GetItemChecked(1)) & "'", " Where T_UUID = '0' And [Num] = 173 And [NumK] = " & NumRec)
            Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'تثبيت طريقة التسعير', [NumDoc] = '" & B_To_C(Note72_77.GetItemChecked(2)) & "'", " Where T_UUID = '0' And [Num] = 174 And [NumK] = " & NumRec)
            Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'تثبيت تاريخ الفاتورة', [NumDoc] = '" & B_To_C(Note72_77.GetItemChecked(3)) & "'", " Where T_UUID = '0' And [Num] = 175 And [NumK] = " & NumRec)
            Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'تثبيت حقول الحسم', [NumDoc] = '" & B_To_C(Note72_77.GetItemChecked(4)) & "'", " Where T_UUID = '0' And [Num] = 176 And [NumK] = " & NumRec)
            Call UpDateData("ACC_T", "[Amount] = " & NoInv.SelectedIndex & ", [Note] = 'فرض حقل مركز التكلفة', [NumDoc] = '" & B_To_C(Note72_77.GetItemChecked(5)) & "'", " Where T_UUID = '0' And [Num] = 177 And [NumK] = " & NumRec)

            ' Row 178 stores Note78's selected index; row 179 stores ArNoInv and Note79 joined by
            ' a bar.
            Call UpDateData("ACC_T", "[NumDoc] = 'التسعير الأدنى', [Amount] = " & NoInv.SelectedIndex & ", [Note] = '" & Note78.SelectedIndex & "'", " Where T_UUID = '0' And [Num] = 178 And [NumK] = " & NumRec)
            Call UpDateData("ACC_T", "[NumDoc] = 'مستندات مالية', [Amount] = " & NoInv.SelectedIndex & ", [Note] = '" & SqlLiteral(ArNoInv.Text) & "|" & SqlLiteral(Note79.Text) & "'", " Where T_UUID = '0' And [Num] = 179 And [NumK] = " & NumRec)


            ' The new numbers become the baseline for the next rename check only after all updates
            ' ran; after a failure the old baseline stays.
            LNumDoc01 = NumDoc01.Text
            LNumDoc02 = NumDoc02.Text
            Call Close_Net()

            ' IsChanged is cleared only on this success path.
            ShowPosition() : IsChanged = False : Majed()
        End If

        ' Keeps the success path from running into the error handler.
        Exit Sub
SaveFailed:
        ' Ok is False so the caller sees the save did not finish; the error text is shown after
        ' the connection is closed.
        Ok = False : Call Close_Net()
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
    End Sub
#End Region


End Class
