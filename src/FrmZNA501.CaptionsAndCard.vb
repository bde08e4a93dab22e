' Fills the form's captions from the TModels01 and LCommand text tables, then loads one inventory
' record into the editing controls. C_Labels must run before Fill_Card, because Fill_Card checks
' list items by position against Inv_Rec.Check and so depends on the item lists that C_Labels
' builds. Fill_Card clears the card, reads record NumRec when it is positive, and turns two colour
' strings kept in the Tag of Note03 and Note04 into background colours. It ends by clearing
' IsChanged and calling Majed, so Save is disabled on a freshly loaded card.
Partial Public Class FrmZNA501
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Group box titles get a space on each side and labels get a " : " suffix. TModels01 indices 0
    ''' to 73 are used in order, except that GroupBox02 takes index 74.
    ''' </summary>
    Private Sub C_Labels()
        Text = TModels01(0)     '   عرض المواد

        GroupBox03.Text = " " & TModels01(1) & " "      '   تفقيط الأصناف
        GroupBox01.Text = " " & TModels01(2) & " "      '   تعريف الأصناف
        GroupBox05.Text = " " & TModels01(3) & " "      '   المؤشرات
        GroupBox10.Text = " " & TModels01(4) & " "      '   الحركات
        GroupBox11.Text = " " & TModels01(5) & " "      '   حركات الأيداع
        GroupBox12.Text = " " & TModels01(6) & " "      '   طباعة الباركود
        GroupBox07.Text = " " & TModels01(7) & " "      '   الرسومات
        GroupBox08.Text = " " & TModels01(8) & " "      '   المسؤولون
        GroupBox09.Text = " " & TModels01(9) & " "      '   حقول خاصة
        GroupBox04.Text = " " & TModels01(10) & " "     '   الملاحظات
        GroupBox02.Text = " " & TModels01(74) & " "     '   البيانات المساعدة

        Label15.Text = TModels01(11) & " : "    '   رقم الصنف
        Label16.Text = TModels01(12) & " : "    '   خط اساسي ايسير
        Label03.Text = TModels01(13) & " : "    '   اسم الصنف
        Label17.Text = TModels01(14) & " : "    '   باركود
        Label18.Text = TModels01(15) & " : "    '   إشاري
        Label19.Text = TModels01(16) & " : "    '   رقم سري
        Label05.Text = TModels01(17) & " : "    '   فئة
        Label25.Text = TModels01(18) & " : "    '   العملة
        Label24.Text = TModels01(19) & " : "    '   رقم القائمة
        Label22.Text = TModels01(20) & " : "    '   الأسعار
        Label69.Text = TModels01(21) & " : "    '   المخزن
        Label08.Text = TModels01(22) & " : "    '   المجموعة
        Label67.Text = TModels01(23) & " : "    '   الرقم
        Label68.Text = TModels01(24) & " : "    '   الكفالة
        Label71.Text = TModels01(25) & " : "    '   نقطة إعادة الطلب
        CmdFields.Text = TModels01(26)          '   مؤشرات إضافية

        Label09.Text = TModels01(27) & " : "    '   المرجع
        Label02.Text = TModels01(28) & " : "    '   اسم
        Label04.Text = TModels01(29) & " : "    '   تابع
        Label06.Text = TModels01(30) & " : "    '   مؤهل
        Label10.Text = TModels01(31) & " : "    '   العنوان
        Label12.Text = TModels01(32) & " : "    '   مشرف الفئة
        Label14.Text = TModels01(33) & " : "    '   الملاحظات
        Label01.Text = TModels01(34) & " : "    '   نوع الجدول
        Option1.Text = TModels01(35)
        Option2.Text = TModels01(36)
        Option3.Text = TModels01(37)

        ' Each list is cleared before filling, so calling C_Labels again does not duplicate items.
        ' The block sizes set how many flags Fill_Card reads for each list; for example, indices
        ' 38 to 49 give Note41_52 twelve items.
        Note41_52.Items.Clear()
        For I = 38 To 49
            Note41_52.Items.Add(TModels01(I))   '   مواصفات
        Next

        Note54_58.Items.Clear()
        For I = 50 To 54
            Note54_58.Items.Add(TModels01(I))   '   المؤشرات
        Next

        Note59_61.Items.Clear()
        For I = 55 To 57
            Note59_61.Items.Add(TModels01(I))   '   شؤون العاملين
        Next

        Note62_66.Items.Clear()
        For I = 58 To 62
            Note62_66.Items.Add(TModels01(I))   '   الحركات
        Next

        Note67.Items.Clear()
        Note67.Items.Add(TModels01(63))

        Note68_71.Items.Clear()
        For I = 64 To 67
            Note68_71.Items.Add(TModels01(I))   '   التبويب الضريبي
        Next

        Note72_77.Items.Clear()
        For I = 68 To 73
            Note72_77.Items.Add(TModels01(I))   '   المساحة
        Next

        CmdExit.Text = LCommand(1)      '   خروج
        CmdNew.Text = LCommand(2)       '   جديد
        CmdSave.Text = LCommand(3)      '   حفظ
        CmdBackup.Text = LCommand(6)    '   أنسخ احتياطي
        CmdRestore.Text = LCommand(7)   '   إستعادة احتياطي

    End Sub
    ''' <summary>
    ''' When Oky is True, account codes, names, quantities and every checked list are also reset;
    ''' when False, those fields keep their values unless a record is loaded. Because of On Error
    ''' Resume Next, any statement that fails is skipped and the method carries on with the next
    ''' one.
    ''' </summary>
    Private Sub Fill_Card(Oky As Boolean)
        On Error Resume Next

        ' LNumDoc01 and LNumDoc02 hold the shortcuts of the loaded record; they stay empty when no
        ' record is read.
        LNumDoc01 = ""
        LNumDoc02 = ""
        NumDoc01.Text = ""
        Note01.Text = ""
        NumDoc02.Text = ""
        Note02.Text = ""

        If Oky = True Then
            Note05.Text = ""            '   رقم الحساب
            Name05.Text = ""
            Note06.Text = ""            '   رقم الحساب
            Name06.Text = ""
            Note07.Text = ""            '   رقم الحساب
            Name07.Text = ""
            Note08.Text = ""            '   رقم الحساب
            Name08.Text = ""
            Note09.Text = ""            '   رقم الحساب
            Name09.Text = ""
            Note10.Text = ""            '   رقم الحساب
            Name10.Text = ""
            Note11.Text = ""            '   رقم الحساب
            Name11.Text = ""

            Note17.Text = ""
            ' These two fields get "0" instead of an empty string, giving them a numeric default.
            Note18.Text = "0"
            Note13.Text = "0"

            Note19.Text = ""

            Note40.Text = ""
            Name40.Text = ""

            Note20_39.SelectedIndex = -1
            Note67.SelectedIndex = -1

            For I = 0 To Note41_52.Items.Count - 1
                Note41_52.SetItemChecked(I, False)
            Next
            For I = 0 To Note54_58.Items.Count - 1
                Note54_58.SetItemChecked(I, False)
            Next
            For I = 0 To Note59_61.Items.Count - 1
                Note59_61.SetItemChecked(I, False)
            Next
            For I = 0 To Note62_66.Items.Count - 1
                Note62_66.SetItemChecked(I, False)
            Next
            For I = 0 To Note67.Items.Count - 1
                Note67.SetItemChecked(I, False)
            Next
            For I = 0 To Note68_71.Items.Count - 1
                Note68_71.SetItemChecked(I, False)
            Next
            For I = 0 To Note72_77.Items.Count - 1
                Note72_77.SetItemChecked(I, False)
            Next
        End If

        ' A NumRec of zero or less means no record, and the cleared card is left as it is.
        ' Read_Inv_Rec is given line NumRec with an empty file string and index 0, and fills
        ' Inv_Rec.
        If NumRec > 0 Then
            Dim LLine As Integer = NumRec
            Dim LFileSn As String = ""
            Dim LIndex As Integer = 0
            Read_Inv_Rec(LLine, LFileSn, LIndex, Inv_Rec)

            LNumDoc01 = Inv_Rec.Shortcut1
            LNumDoc02 = Inv_Rec.Shortcut2

            NumDoc01.Text = Inv_Rec.Shortcut1
            Note01.Text = Inv_Rec.Description1
            NumDoc02.Text = Inv_Rec.Shortcut2
            Note02.Text = Inv_Rec.Description2

            ' The colours are kept as text in Tag and only turned into BackColor after this block.
            Note03.Tag = Inv_Rec.Color1

            Note04.Tag = Inv_Rec.Color2

            Note05.Text = Inv_Rec.Code1
            Note06.Text = Inv_Rec.Code2
            Note07.Text = Inv_Rec.Code3
            Note08.Text = Inv_Rec.Code4
            Note09.Text = Inv_Rec.Code5
            Note10.Text = Inv_Rec.Code6
            Note11.Text = Inv_Rec.Code7
            Note16.Text = Inv_Rec.Money

            Note12.SelectedIndex = Inv_Rec.MethodOfPrice1
            Note13.SelectedIndex = Inv_Rec.MethodOfPrice2
            Note78.SelectedIndex = Inv_Rec.MethodOfPrice3

            Note14.Text = Inv_Rec.Stock                 '   المخزن
            Note15.Text = Inv_Rec.SGroup                '   رقم المجموعة
            Note17.Text = Inv_Rec.NumInv                '   رقم الجرد
            Note18.Text = Inv_Rec.InvQty                '   الكمية
            Note19.Text = Inv_Rec.VAT                   '   ضريبة المشتريات  

            Note40.Text = Inv_Rec.CCode                 '   رقم الأعمال
            Note20_39.Items.Clear()
            Note79.Text = Inv_Rec.DocNoInv

            For I As Integer = 0 To Inv_Rec.ItemsSerial.Count - 1
                For J As Integer = 0 To Inv_Rec.ItemsSerial.Count - 1
                    If I + 1 = Inv_Rec.ItemsSerial(J) Then
                        Note20_39.Items.Add(Inv_Rec.ItemsText(J))
                        Note20_39.SetItemChecked(I, Inv_Rec.Items(J))
                        Exit For
                    End If
                Next
            Next

            ' Inv_Rec.Check is one flat array split across the lists: 0 to 11 for Note41_52, 13 to
            ' 17 for Note54_58, 18 to 20 for Note59_61, 21 to 25 for Note62_66, 26 for Note67, 27
            ' to 30 for Note68_71 and 31 to 36 for Note72_77.
            For I = 0 To Note41_52.Items.Count - 1
                Note41_52.SetItemChecked(I, Inv_Rec.Check(I))
            Next

            ' Only TableType values 0, 1 and 2 select an option; any other value leaves the
            ' options unchanged.
            If Inv_Rec.TableType = 0 Then Option1.Checked = True
            If Inv_Rec.TableType = 1 Then Option2.Checked = True
            If Inv_Rec.TableType = 2 Then Option3.Checked = True

            For I = 0 To Note54_58.Items.Count - 1
                Note54_58.SetItemChecked(I, Inv_Rec.Check(I + 13))
            Next
            For I = 0 To Note59_61.Items.Count - 1
                Note59_61.SetItemChecked(I, Inv_Rec.Check(I + 18))
            Next
            For I = 0 To Note62_66.Items.Count - 1
                Note62_66.SetItemChecked(I, Inv_Rec.Check(I + 21))
            Next
            For I = 0 To Note67.Items.Count - 1
                Note67.SetItemChecked(I, Inv_Rec.Check(I + 26))
            Next
            For I = 0 To Note68_71.Items.Count - 1
                Note68_71.SetItemChecked(I, Inv_Rec.Check(I + 27))
            Next
            For I = 0 To Note72_77.Items.Count - 1
                Note72_77.SetItemChecked(I, Inv_Rec.Check(I + 31))
            Next
        End If

        ' The Tag must be 13 characters laid out as three 3-digit parts at positions 0, 5 and 10,
        ' with ";" at positions 3 and 8. For example, "255; 128; 064" gives red 255, green 128 and
        ' blue 64. Positions 4 and 9 are not read, and the digit strings are converted to integers
        ' implicitly.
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
        ' A freshly loaded card counts as unchanged, so Majed disables Save.
        IsChanged = False : Majed()
    End Sub
    ''' <summary>
    ''' Copies IsChanged onto the Save button's Enabled state, so it needs calling after each change
    ''' to IsChanged.
    ''' </summary>
    Private Sub Majed()
        CmdSave.Enabled = IsChanged
    End Sub
End Class
