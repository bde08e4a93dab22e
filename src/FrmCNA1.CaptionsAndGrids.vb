' Sets the form's visible text and fills two numbered grids, each edited through a text box laid
' over its cells. C_Labels assigns captions from the TConstants01 and LCommand arrays by fixed
' index, fills the Text02 choices, and lists the serial ports. Read_Users loads the user names and
' numbers. Each grid and its text box are found by name, "DG" and "Text" plus the same Index.
' Activation_Item sets bDoNotEdit, records LastRow and LastCol, and shows the box over the current
' cell; PSetCellValue later writes the box's text into a given cell, hides the box and clears
' bDoNotEdit.
Imports System.Drawing.Imaging
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Data.SqlClient
Imports System.CodeDom
Partial Public Class FrmCNA1
    Inherits Form

    ''' <summary>
    ''' Every caption comes from a fixed array position, so changing an index changes the text
    ''' shown. Labels get " : " appended, and tab pages and group boxes get a space on each side.
    ''' </summary>
    Private Sub C_Labels()
        Me.Text = TConstants01(0) & " ..."
        lblColumnsToPrint.Text = TConstants01(1)
        TabPage1.Text = " " + TConstants01(2) + " "
        TabPage3.Text = " " + TConstants01(3) + " "
        TabPage9.Text = " " + TConstants01(4) + " "
        TabPage4.Text = " " + TConstants01(5) + " "
        TabPage5.Text = " " + TConstants01(6) + " "
        TabPage2.Text = " " + TConstants01(7) + " "
        TabPage6.Text = " " + TConstants01(8) + " "
        ' Tab pages 7 and 8 take positions 83 and 84, not the ones right after 8, so the indexes
        ' don't follow control order.
        TabPage7.Text = " " + TConstants01(83) + " "
        TabPage8.Text = " " + TConstants01(84) + " "

        Label1.Text = TConstants01(9) + " : " 'الشركة
        Label8.Text = TConstants01(10) + " : " 'العنوان
        Label41.Text = TConstants01(11) + " : " 'المدينة
        Label13.Text = TConstants01(12) + " : " 'الرمز البريدى
        Label18.Text = TConstants01(13) + " : " ' الهاتف
        Label22.Text = TConstants01(14) + " : " ' فاكس
        Label19.Text = TConstants01(15) + " : " ' موبايل
        Label15.Text = TConstants01(16) + " : " 'موقع الانترنت
        Label4.Text = TConstants01(17) + " : " ' البريد الالكترونى
        Label2.Text = TConstants01(18) + " : " ' الرقم الضريبى
        Label3.Text = TConstants01(19) + " : " ' الرقم التجارى
        Label24.Text = TConstants01(20) + " : " 'ملاحظات
        Check0.Text = TConstants01(21) 'عمولة الموظف
        Check1.Text = TConstants01(22) 'طباعة أكواد الأصناف
        Check3.Text = TConstants01(23) 'غير مسئول عن كود الصنف
        Check10.Text = TConstants01(24) 'تعديل السعر
        Check23.Text = TConstants01(25) 'تقريب السعر
        Check36.Text = TConstants01(26) 'تقريب السعر
        Check17.Text = TConstants01(27) 'تقسيط عادى
        Check16.Text = TConstants01(28) 'تقسيط اقساط متساوية
        Check34.Text = TConstants01(29) 'عند التعديل ادخال كمية جديدة
        Check2.Text = TConstants01(30) 'ترجيع أرقام التسلسل
        Check33.Text = TConstants01(31) 'تخزين غير محدود
        Check25.Text = TConstants01(32) 'الاعتماد علي حركات الحسابات
        Check26.Text = TConstants01(33) 'عملة الكمبيوتر الثانية
        Check27.Text = TConstants01(116) 'عدم الاعتماد علي الوزن
        Check18.Text = TConstants01(124) 'الباركود تلقائي للبيع
        Check35.Text = TConstants01(144) 'الأصناف ذات الصلاحية تلقائيا
        Check20.Text = TConstants01(125) 'المخازن تلقائية للصرف
        Check21.Text = TConstants01(126) 'المخازن تلقائية للاضافة
        Check39.Text = TConstants01(147) 'عدم التقريب للصنف
        GroupBox11.Text = " " + TConstants01(34) + " "
        Check9.Text = TConstants01(35) 'طباعة سعر البيع
        Check11.Text = TConstants01(36) 'طباعة كود الصنف
        Check8.Text = TConstants01(37) 'طباعة أرقام التسلسل
        Label67.Text = TConstants01(120) + " : " 'عدد الصفحات
        Label12.Text = TConstants01(38) + " : " 'نوع التعريفة الجمركية
        Label20.Text = TConstants01(39) + " : " ' وقت التأمين
        Label25.Text = TConstants01(40) + " : " ' إدخال تأمين
        Label79.Text = TConstants01(146) + " : "
        Label23.Text = TConstants01(45) + " : " ' نظام الطابعة
        GroupBox1.Text = " " + TConstants01(46) + " " 'البطاقة
        GroupBox2.Text = " " + TConstants01(47) + " " 'النظام
        Check13.Text = TConstants01(48) 'ادخال السعر الشامل للضريبة
        Check14.Text = TConstants01(49) 'احتساب ضريبة متساوية
        Check30.Text = TConstants01(50) 'احتساب نسبة الضريبة
        Check31.Text = TConstants01(51) 'احتساب ضريبة مضاعفة
        Check5.Text = TConstants01(52) 'سهولة في الاستخدام
        Check6.Text = TConstants01(53)  'التقريب على اجمالي البيع
        Check7.Text = TConstants01(54)  ''قواعد الادخال
        Check12.Text = TConstants01(55)  'اخفاء عمود الوزن
        Check24.Text = TConstants01(56)  'الصلاحية تلقائية
        Check15.Text = TConstants01(57)  'حد اقصي للخصم
        Check19.Text = TConstants01(119)  'اسعار الاصناف
        Label9.Text = TConstants01(58) + " : " 'نمط الطابعة
        Label16.Text = TConstants01(59) + " : " 'المنفذ
        Label17.Text = TConstants01(60) + " : " 'حجم الورقة
        Label7.Text = TConstants01(61) + " : " 'عدادات الطباعة
        Label26.Text = TConstants01(62) + " : " 'الكمية
        Label27.Text = TConstants01(63) + " : " 'أوزان
        Label57.Text = TConstants01(64) + " : " 'الحساب المكتوب
        Label49.Text = TConstants01(65) + " : " 'كود الحساب
        Label68.Text = TConstants01(117) + " : "
        Label50.Text = TConstants01(118) + " : "
        Label39.Text = TConstants01(66) + " : " ' النص العلوي
        Label40.Text = TConstants01(67) + " : " ' النص السفلى
        Label10.Text = TConstants01(68) + " : " 'عدد النسخ
        Label42.Text = TConstants01(69) + " : " 'شخص البيع
        Label6.Text = TConstants01(70) + " : " ' شخص الشراء
        Label11.Text = TConstants01(71) + " : " 'تفاصيل الاصناف
        Label14.Text = TConstants01(72) + " : " 'بنود الفاتورة
        Label29.Text = TConstants01(73) + " : " 'جمل الفاتورة
        Check28.Text = TConstants01(74) 'قطع الورقة
        Check29.Text = TConstants01(75) 'تقريب المجموع
        Label21.Text = TConstants01(76) + " : " 'طباعة تلقائية
        Label5.Text = TConstants01(77) + " : " 'الاتجاه
        Cmd_Photo.Text = TConstants01(78) 'تصوير
        Cmd_Del.Text = TConstants01(79) 'مسح
        GroupBox4.Text = " " + TConstants01(80) + " " 'الاعدادات
        Label43.Text = TConstants01(81) + " : " 'عنوان الفاتورة
        Label44.Text = TConstants01(82) + " : " 'حجم الخط
        GroupBox10.Text = " " + TConstants01(85) + " " 'تبليغات السوق
        Check37.Text = TConstants01(86) 'جعل نفس أرقام الأصناف
        ScreenType1.Text = TConstants01(128)
        ScreenType2.Text = TConstants01(129)
        Label69.Text = TConstants01(127) + " : " 'وضع الشاشة
        Label48.Text = TConstants01(87) + " : " 'يلجأ إلى Zatca
        Label52.Text = TConstants01(88) + " : " 'لدخول إلى سيرفر
        Label53.Text = TConstants01(89) + " : " 'اسم مستخدم
        Label54.Text = TConstants01(90) + " : " 'كلمة السر
        Label55.Text = TConstants01(91) + " : " 'اسم قاعدة البيانات
        Label56.Text = TConstants01(92) + " : " 'جلب البيانات من Zatca
        Label30.Text = TConstants01(93) + " : " 'مراكز التكلفة
        Label51.Text = TConstants01(94) + " : " 'بيانات التسجيل
        GroupBox5.Text = " " + TConstants01(95) + " " 'الميزان
        Label66.Text = TConstants01(96) + " : " 'نوع الميزان
        ScaleType1.Text = TConstants01(97)
        ScaleType2.Text = TConstants01(98)
        Label65.Text = TConstants01(99) + " : " 'منفذ
        Label64.Text = TConstants01(100) + " : " 'معدل نقل
        Label63.Text = TConstants01(101) + " : " 'عدد البت
        Label59.Text = TConstants01(102)
        Label58.Text = TConstants01(103)
        Label62.Text = TConstants01(104)
        ' Label61 uses position 103, the same as Label58, so both show the same text.
        Label61.Text = TConstants01(103)
        Label60.Text = TConstants01(105)
        Label38.Text = TConstants01(106) + " : " 'الجهة المسؤلة
        Label37.Text = TConstants01(107) + " : " 'العمولة
        Label28.Text = TConstants01(108) + " : " 'مدة الضمان
        Label31.Text = TConstants01(109) + " : " 'رصيد الافتتاحي
        Label32.Text = TConstants01(110) + " : " 'سعر
        Label33.Text = TConstants01(111) + " : " 'الكلفة
        Label34.Text = TConstants01(112) + " : " 'الأعلى
        Label35.Text = TConstants01(113)
        Label36.Text = TConstants01(114)
        GroupBox8.Text = " " + TConstants01(115) + " " 'اعدادات الزكاة
        ' All four edit buttons share the caption at LCommand position 50.
        CmdEdit.Text = LCommand(50)
        CmdEdit1.Text = LCommand(50)
        CmdEdit2.Text = LCommand(50)
        CmdEdit3.Text = LCommand(50)

        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)
        Button1.Text = LCommand(38)
        CmdBackup.Text = LCommand(6)
        CmdRestore.Text = LCommand(7)

        ' Clearing first keeps repeated calls from duplicating items. The blank first entry makes
        ' list index 0 an empty choice, and indexes 1 to 3 match TConstants01 positions 121 to
        ' 123.
        Text02.Items.Clear()
        Text02.Items.Add("")
        Text02.Items.Add(TConstants01(121))
        Text02.Items.Add(TConstants01(122))
        Text02.Items.Add(TConstants01(123))
        Check32.Text = TConstants01(130)
        Label45.Text = TConstants01(131) + " : "
        Option221.Text = TConstants01(132)
        Option222.Text = TConstants01(133)
        Label78.Text = TConstants01(134) + " : "
        Label46.Text = TConstants01(135) + " : "
        Label47.Text = TConstants01(136) + " : "
        Label71.Text = TConstants01(137) + " : "
        Label72.Text = TConstants01(138) + " : "
        Label73.Text = TConstants01(139) + " : "
        Label74.Text = TConstants01(140) + " : "
        Label75.Text = TConstants01(141) + " : "
        Label76.Text = TConstants01(142) + " : "
        Label77.Text = TConstants01(143) + " : "

        ComPort.Items.Clear()
        ' Both port lists get the same names from SerialPort.GetPortNames; with no ports on the
        ' machine, no names are added.
        Dim nArray As Array = System.IO.Ports.SerialPort.GetPortNames()
        ComPort1.Items.AddRange(nArray)
        ComPort.Items.AddRange(nArray)

    End Sub

    ''' <summary>
    ''' Builds two parallel lists: item i of List_Id holds the Number of the same row whose UserName
    ''' is item i of Users_List, so a selected index in one finds the matching entry in the other.
    ''' Under On Error Resume Next, a failed query or missing column skips that statement and the
    ''' lists may be left partly filled.
    ''' </summary>
    Private Sub Read_Users()
        On Error Resume Next
        Users_List.Items.Clear()
        List_Id.Items.Clear()
        Read_To_DataSet("SELECT * FROM Users", "Users", DS)
        For i = 0 To DS.Tables!Users.Rows.Count - 1
            List_Id.Items.Add(DS.Tables!Users.Rows(i)!Number.ToString)
            Users_List.Items.Add(DS.Tables!Users.Rows(i)!UserName.ToString)
        Next
        ' Runs after the loop, so the rows are cleared only once they have been copied into both
        ' lists.
        DS.Clear()
    End Sub

    ''' <summary>
    ''' Rebuilds one grid, found by name anywhere in the nested controls, and sets both columns to
    ''' Fill width. Index 1 gets 19 rows of unit prices and Index 2 gets five rows of product
    ''' statuses. Any other Index only empties the grid, because neither branch runs. Errors are
    ''' skipped under On Error Resume Next.
    ''' </summary>
    Private Sub Ref(ByVal Index As Integer)

        On Error Resume Next
        Dim DG As Object = Me.Controls.Find("DG" & Index, True).FirstOrDefault
        With DG
            ' RowCount is read once when the loop starts, and the first row is removed on each
            ' pass; with 19 rows, row 0 is removed 19 times.
            For A = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next
            .Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            .Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            If Index = 1 Then
                .Columns(0).HeaderText = TConstants01(43)
                .Columns(1).HeaderText = TConstants01(44)
                ' Array positions 1 to 19 go to grid rows 0 to 18, so position 0 of UnitPrice1 and
                ' UnitPrice2 is not shown. For example, A = 1 puts UnitPrice1(1) and UnitPrice2(1)
                ' in row 0 with header "1", and A = 19 fills row 18 with header "19".
                For A = 1 To 19
                    .RowCount += 1
                    .Item(0, A - 1).Value = UnitPrice1(A)
                    .Item(1, A - 1).Value = UnitPrice2(A)
                    .Rows(A - 1).HeaderCell.Value = A.ToString
                Next
            ElseIf Index = 2 Then
                .Columns(0).HeaderText = TConstants01(41)
                .Columns(1).HeaderText = TConstants01(42)
                ' Here positions 0 to 4 map straight to rows 0 to 4, and the headers add one, so A
                ' = 0 shows as "1".
                For A = 0 To 4
                    .RowCount += 1
                    .Item(0, A).Value = ProductStatus1(A)
                    .Item(1, A).Value = ProductStatus2(A)
                    .Rows(A).HeaderCell.Value = (A + 1).ToString
                Next
            End If
        End With
    End Sub

    ''' <summary>
    ''' Commits the overlay box into cell (Col, Row) of grid Index, but only while the box is
    ''' visible. Text that is empty or only spaces leaves the cell unchanged, yet the box is still
    ''' hidden. bDoNotEdit is reset whether or not anything was written.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Index As Integer, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        Dim DG As Object = Me.Controls.Find("DG" & Index, True).FirstOrDefault
        Dim Txt As Object = Me.Controls.Find("Text" & Index, True).FirstOrDefault
        With DG
            ' Checking visibility first stops a second call from writing the same text again after
            ' the box is already hidden.
            If Txt.Visible Then
                If Txt.Text.Trim <> "" Then
                    .Item(Col, Row).Value = Txt.Text.Trim
                End If
                Txt.Visible = False
            End If
            bDoNotEdit = False
        End With
    End Sub

    ''' <summary>
    ''' Always records the current cell in LastRow and LastCol and sets bDoNotEdit; only A = 2 also
    ''' shows the text box. This method has no On Error handler, so a grid that isn't found or has
    ''' no current cell raises an exception to the caller.
    ''' </summary>
    Private Sub Activation_Item(ByVal Index As Integer, ByVal A As Byte)

        Dim DG As Object = Me.Controls.Find("DG" & Index, True).FirstOrDefault
        Dim Txt As Object = Me.Controls.Find("Text" & Index, True).FirstOrDefault
        bDoNotEdit = True
        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex
        If A = 2 Then
            With CType(DG.CurrentCell, DataGridViewCell)
                ' The display rectangle is relative to the grid. Adding DG.Left and DG.Top moves
                ' it into the coordinates of the grid's container, so the box lines up when it
                ' shares that container.
                Dim rect As Rectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                ' The box is left-aligned for column 0 and right-aligned for the second column.
                If LastCol = 0 Then
                    Txt.TextAlign = HorizontalAlignment.Left
                Else
                    Txt.TextAlign = HorizontalAlignment.Right
                End If
                Txt.Size = DG.CurrentCell.Size
                Txt.Left = rect.Left + DG.Left
                Txt.Top = rect.Top + DG.Top
                ' The box copies the cell's size and colors so it looks like the cell it covers.
                Txt.BackColor = DG.CurrentCell.Style.BackColor
                Txt.ForeColor = DG.CurrentCell.Style.ForeColor
                Txt.Visible = True
                ' Focus sends the user's typing to the box; PSetCellValue later reads it back into
                ' the grid.
                Txt.Focus()
            End With
        End If
    End Sub


End Class
