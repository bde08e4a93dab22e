#Region " إستيراد مساحات الأسماء "
Imports Microsoft.VisualBasic
Imports System
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Data
Imports System.Windows.Forms
Imports System.Diagnostics.FileVersionInfo
Imports System.Array
Imports System.Object
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices.Marshal
Imports System.Net.Dns
Imports System.Net.NetworkInformation
Imports System.Net.Mail
#End Region

Public Class FrmQAA7

#Region " تعريف عام " 

    ' قيمة الإختيار
    Dim Ok As Boolean

    ' مجموعة البيانات
    Dim DS As New DataSet

    ' متغير التهيئة
    Dim NewEdit As Boolean

    ' رمز السند
    Dim UUID As String = ""

    ' قائمة أسعار التعادل
    Dim LSolM As New ListBox

    ' رقم الفاتورة
    Dim NoInv As String

    ' رقم السند
    Dim SNumRec As String

#End Region

#Region " المتغيرات العامة "

    ' العمود الأخير
    Dim LastCol As Integer

    ' السطر الأخير
    Dim LastRow As Integer

    ' تم تعديل شيئ ما
    Dim IsChanged As Boolean = False

    ' لا تحرر
    Dim bDoNotEdit As Boolean = False

    ' مدين
    Dim Maden As Double

    ' دائن
    Dim Daen As Double

    ' مدين جزئي
    Dim tMaden As Double

    ' دائن جزئي
    Dim tDaen As Double

    ' رقم السجل
    Dim NumRec As Integer

    ' متغير عام
    Dim i As Integer

    ' رمز العملية
    Dim NumB As Integer

    ' الرقم السري
    Dim NumCodeD As Integer

#End Region

#Region " الإجراء العام " 

    ' إجراء تغيير ملصقات النماذج حسب اللغة المختارة
    Private Sub C_Labels()

        ' العنوان
        Me.Text = MdlConnection.TVoucher06(0) & " ..."

        ' تغيير الملصقات
        Me.Label6.Text = MdlConnection.TVoucher06(1) & " : "
        Me.Label5.Text = MdlConnection.TVoucher06(2) & " : "
        Me.Label4.Text = MdlConnection.TVoucher06(3) & " : "
        Me.Label3.Text = MdlConnection.TVoucher06(4) & " : "

        ' إختصارات
        Me.EditAC.Text = MdlConnection.TVoucher06(5)
        Me.MoveAC.Text = MdlConnection.TVoucher06(6)

        ' تغيير مفاتيح التحكم
        Me.CmdSave.Text = MdlConnection.LCommand(3)
        Me.CmdExit.Text = MdlConnection.LCommand(1)
        Me.CmdPrint.Text = MdlConnection.LCommand(16)
        Me.CmdXLS.Text = MdlConnection.TVoucher06(19)

        ' الحصول على تهيئة الزر الجديد
        NewEdit = MdlConnection.New_Edit(20)

    End Sub

    ' إجراء تحديد المساحة الأولية للنموذج على حسب مساحة النافذة الرئيسية
    Private Sub Auto_Size()

        ' تعيين موقع النافذة
        Me.Top = 20
        Me.Left = 20

        ' طول النافذة
        Me.Width = FrmMain.ToolStrip1.Width - 40

        ' ارتفاع النافذة
        Me.Height = FrmMain.Height - 40

        ' قراءة جدول الجمل
        MdlConnection.Read_TVoucher(6)

        ' تغيير الملصقات حسب اللغة المختارة
        C_Labels()

    End Sub

    ' إجراء لتعطيل وتفعيل الأزرار وفق الصلاحيات
    Private Sub Majed()

        ' في حالة حدوث خطأ
        On Error Resume Next

        ' تحقق مما إذا كانت قائمة البيانات غير فارغة
        If DG.RowCount > 0 Then

            If IsChanged Then CmdSave.Enabled = NewEdit Else CmdSave.Enabled = False

            ' الصلاحيات
            CmdXLS.Enabled = MdlConnection.Users_CheckL(25)
            CmdPrint.Enabled = MdlConnection.Users_CheckL(25)

            EditAC.Enabled = MdlConnection.Users_CheckL(2)
            MoveAC.Enabled = MdlConnection.Users_CheckL(153)
        Else

            ' لا يوجد بيانات
            CmdXLS.Enabled = False
            CmdSave.Enabled = False
            CmdPrint.Enabled = False
            EditAC.Enabled = False
            MoveAC.Enabled = False
        End If

    End Sub

    ' إجراء تغيير حجم الأعمدة وتسميتها في قائمة البيانات
    Private Sub DG_Size()

        ' في حالة حدوث خطأ
        On Error Resume Next

        ' إمرار على كل الأعمدة
        With DG

            For C As Integer = 1 To 12

                ' تسمية العمود
                .Columns(C).HeaderText = MdlConnection.TVoucher06(6 + C)
            Next

            ' حدد أطوال الأعمدة
            .Columns(1).Width = 80
            .Columns(2).Width = 180
            .Columns(3).Width = 80
            .Columns(4).Width = 80
            .Columns(5).Width = 40
            .Columns(6).Width = 70
            .Columns(7).Width = 80
            .Columns(8).Width = 180
            .Columns(10).Width = 50
            .Columns(11).Width = 80
            .Columns(12).Width = 40

            ' إخفاء
            .Columns(0).Visible = False

            ' تنسيق
            .Columns(3).DefaultCellStyle.Format = MdlConnection.Users_Format
            .Columns(6).DefaultCellStyle.Format = MdlConnection.Users_Format
            .Columns(11).DefaultCellStyle.Format = MdlConnection.Users_Format

            ' عرض تلقائي
            .Columns(9).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        End With

    End Sub

    ' إجراء التحديث
    Private Sub Ref()

        ' في حالة حدوث خطأ
        On Error Resume Next

        ' مسح محتويات قائمة البيانات
        With DG

            ' مسح محتويات قائمة البيانات
            For R As Integer = 0 To .RowCount - 1

                ' حذف السطور
                .Rows.RemoveAt(0)
            Next

            ' حجم الأعمدة في قائمة البيانات
            DG_Size()

            ' مؤشر الانتظار
            Cursor = Cursors.WaitCursor

            ' قراءة جميع حسابات الفرع
            MdlConnection.gStr = ""

            ' تحقق مما إذا كان المستخدم لديه صلاحية لعرض كل البيانات
            If MdlConnection.Users_CheckL(10) = False Then

                ' ربط سلسلة الإستعلام حسب إسم الفرع
                MdlConnection.gStr = " And [Kind] = '" & Replace(MdlConnection.Users_PartName, "'", "''") & "'"
            End If

            ' تحقق مما إذا كانت قاعدة البيانات من نوع إكسس
            If MdlConnection.DatabaseType = 1 Then

                ' فتح الجدول
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Rased] <> 0 And [NoName] = False" & MdlConnection.gStr & MdlConnection.SSP(0) & " Order By [Code]", "ACC_A", DS)

            Else

                ' فتح الجدول
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Rased] <> 0 And [NoName] = 'False'" & MdlConnection.gStr & MdlConnection.SSP(0) & " Order By [Code]", "ACC_A", DS)
            End If

            ' ملأ قائمة البيانات
            For X = 0 To DS.Tables("ACC_A").Rows.Count - 1

                ' إضافة سطر جديد
                .RowCount += 1

                ' الرمز المميز
                .Item(0, X).Value = DS.Tables("ACC_A").Rows(X).Item("UUID").ToString

                ' رمز الحساب
                .Item(1, X).Value = DS.Tables("ACC_A").Rows(X).Item("Code").ToString

                ' إسم الحساب
                .Item(2, X).Value = DS.Tables("ACC_A").Rows(X).Item("Name").ToString

                ' الرصيد الحالي
                .Item(3, X).Value = Val(DS.Tables("ACC_A").Rows(X).Item("Rased").ToString)

                ' نوع العملة
                .Item(4, X).Value = DS.Tables("ACC_A").Rows(X).Item("Money").ToString

                ' نوع حساب الرصيد
                .Item(5, X).Value = DS.Tables("ACC_A").Rows(X).Item("SRased").ToString

                ' مبلغ التسوية
                .Item(6, X).Value = ""

                ' رمز حساب التسوية
                .Item(7, X).Value = ""

                ' إسم حساب التسوية
                .Item(8, X).Value = ""

                ' البيان
                .Item(9, X).Value = ""

                ' سعر التعادل
                .Item(10, X).Value = ""

                ' الرصيد الجديد
                .Item(11, X).Value = ""

                ' نوع حساب الرصيد
                .Item(12, X).Value = ""

                ' تشغيل رسالة
                Application.DoEvents()

                ' رقم السطر
                .Rows(X).HeaderCell.Value = (X + 1).ToString

            Next

        End With

        ' مسح مجموعة البيانات
        DS.Clear()

        ' عرض الإسم الحالي للفرع
        NameD.Text = MdlConnection.Users_PartName

        ' العملة المختارة
        SMoney.Text = MdlConnection.Users_LMoney

        ' التاريخ الحالي
        SDate.Value = Now.Date

        ' لم يتم تغيير شيئ ما
        IsChanged = False

        ' تعطيل وتفعيل الزر وفقاً للصلاحيات
        Majed()

        ' المؤشر الافتراضي
        Cursor = Cursors.Default

    End Sub

    ' إجراء ضبط النصوص
    Private Sub Check_Wafa(TextValue As String, Col As Integer, Row As Integer)

        ' في حالة حدوث خطأ
        On Error Resume Next

        ' قائمة البيانات
        With DG

            ' تحقق مما إذا كان العمود عمود حساب التسوية وأن النص غير فارغ
            If (Col = 7 Or Col = 8) And TextValue <> "" Then

                ' تحقق مما إذا كان العمود هو 7
                If Col = 7 Then

                    ' فتح الجدول
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] like '%" & Replace(TextValue, "'", "''") & "%'" & MdlConnection.SSP(0), "ACC_A", DS)
                Else

                    ' فتح الجدول
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] like '%" & Replace(TextValue, "'", "''") & "%'" & MdlConnection.SSP(0), "ACC_A", DS)

                End If

                ' تحقق مما إذا كان السجل موجوداً
                If DS.Tables("ACC_A").Rows.Count = 1 Then

                    ' تحقق من حقل NoName للحساب
                    If CBool(DS.Tables("ACC_A").Rows(0).Item("NoName").ToString) Then

                        ' رسالة
                        MsgBox(MdlConnection.LMessage(125), MsgBoxStyle.Exclamation, MdlConnection.STitle)

                    Else

                        ' رمز الحساب
                        .Item(7, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Code").ToString

                        ' إسم الحساب
                        .Item(8, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                    End If
                Else

                    ' تحقق مما إذا كان العمود هو 7
                    If Col = 7 Then

                        ' مسح مجموعة البيانات
                        DS.Clear()

                        ' فتح شاشة قائمة الحسابات
                        Activation_FrmAL01(TextValue, "", Row)
                    Else

                        ' مسح مجموعة البيانات
                        DS.Clear()

                        ' فتح شاشة قائمة الحسابات
                        Activation_FrmAL01("", TextValue, Row)
                    End If
                End If

                ' مسح مجموعة البيانات
                DS.Clear()
            Else

                ' تعيين قيمة الخلية
                .Item(Col, Row).Value = TextValue.Trim
            End If
        End With

    End Sub

    ' إجراء بعد خروج النص البرمجي من الخلية البرمجية
    Private Sub PSetCellValue(Col As Integer, Row As Integer)

        ' في حالة حدوث خطأ
        On Error Resume Next

        ' تحقق مما إذا كان النص البرمجي مرئياً
        If Text1.Visible Then

            ' حسب العمود
            Select Case Col

                Case 6

                    ' تحقق مما إذا كان النص البرمجي يحتوي على رمز المساواة
                    If Text1.Text = "=" Then

                        ' الرصيد الحالي، مديناً كان أو دائناً
                        Text1.Text = Val(DG.Item(3, Row).Value)
                    End If

                    ' مبلغ التسوية
                    DG.Item(Col, Row).Value = Val(Text1.Text)

                    ' تحقق مما إذا كان سعر التعادل يساوي الصفر
                    If Val(DG.Item(10, Row).Value) = 0 Then

                        ' قراءة جدول العملات
                        Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] like '" & Replace(CStr(DG.Item(4, Row).Value), "'", "''") & "'", "ACC_Y", DS)

                        ' تحقق مما إذا وجد السجل
                        If DS.Tables("ACC_Y").Rows.Count > 0 Then

                            ' سعر التعادل
                            DG.Item(10, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                        End If

                        ' مسح الجدول
                        DS.Tables("ACC_Y").Clear()
                    End If

                    ' تحقق مما إذا كان رمز حساب التسوية فارغاً
                    If DG.Item(7, Row).Value = "" Then

                        ' رمز حساب التسوية
                        DG.Item(7, Row).Value = MdlConnection.Users_CEquation

                        ' قراءة جدول الحسابات
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(MdlConnection.Users_CEquation, "'", "''") & "'", "ACC_A", DS)

                        ' تحقق مما إذا وجد السجل
                        If DS.Tables("ACC_A").Rows.Count > 0 Then

                            ' إسم حساب التسوية
                            DG.Item(8, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                        End If

                        ' مسح مجموعة البيانات
                        DS.Clear()
                    End If

                    ' الرصيد الجديد
                    DG.Item(11, Row).Value = ""

                    ' نوع الرصيد
                    DG.Item(12, Row).Value = ""

                    ' الرصيد الجديد
                    DG.Item(11, Row).Value = Math.Round(Val(DG.Item(3, Row).Value) - Val(DG.Item(Col, Row).Value), MdlConnection.Users_Digits)

                    ' تحقق مما إذا كان نوع الرصيد مدين
                    If DG.Item(5, Row).Value = MdlConnection.BalanceType1(2) Then

                        ' تحقق مما إذا كان الرصيد الجديد أكبر من الصفر
                        If Val(DG.Item(11, Row).Value) > 0 Then

                            ' نوع الرصيد
                            DG.Item(12, Row).Value = MdlConnection.BalanceType1(2)
                        ElseIf Val(DG.Item(11, Row).Value) < 0 Then

                            ' نوع الرصيد
                            DG.Item(12, Row).Value = MdlConnection.BalanceType1(3)

                            ' الرصيد الجديد
                            DG.Item(11, Row).Value = Math.Abs(Val(DG.Item(11, Row).Value))
                        End If

                    Else
                        ' تحقق مما إذا كان نوع الرصيد دائن
                        If DG.Item(5, Row).Value = MdlConnection.BalanceType1(3) Then

                            ' تحقق مما إذا كان الرصيد الجديد أكبر من الصفر
                            If Val(DG.Item(11, Row).Value) > 0 Then

                                ' نوع الرصيد
                                DG.Item(12, Row).Value = MdlConnection.BalanceType1(3)
                            ElseIf Val(DG.Item(11, Row).Value) < 0 Then

                                ' نوع الرصيد
                                DG.Item(12, Row).Value = MdlConnection.BalanceType1(2)

                                ' الرصيد الجديد
                                DG.Item(11, Row).Value = Math.Abs(Val(DG.Item(11, Row).Value))
                            End If
                        End If
                    End If

                    ' تحقق مما إذا كان مبلغ التسوية يساوي الصفر
                    If Val(DG.Item(Col, Row).Value) = 0 Then

                        ' مبلغ التسوية
                        DG.Item(6, Row).Value = ""

                        ' رمز حساب التسوية
                        DG.Item(7, Row).Value = ""

                        ' إسم حساب التسوية
                        DG.Item(8, Row).Value = ""

                        ' البيان
                        DG.Item(9, Row).Value = ""

                        ' سعر التعادل
                        DG.Item(10, Row).Value = ""

                        ' الرصيد الجديد
                        DG.Item(11, Row).Value = ""

                        ' نوع الرصيد
                        DG.Item(12, Row).Value = ""
                    End If

                Case Else

                    ' تحقق مما إذا كان العمود 6
                    If Col = 6 Then

                        ' مبلغ التسوية
                        DG.Item(Col, Row).Value = Val(Text1.Text)
                    Else

                        ' ضبط النصوص
                        Check_Wafa(Text1.Text, Col, Row)
                    End If

            End Select

            ' خفي النص البرمجي
            Text1.Visible = False

        End If

        ' لا تحرر
        bDoNotEdit = False

    End Sub

    ' إجراء تنشيط العناصر
    Private Sub Activation_Item()

        ' في حالة حدوث خطأ
        On Error Resume Next

        ' لا تحرر
        bDoNotEdit = True

        ' السطر الأخير
        LastRow = DG.CurrentCell.RowIndex

        ' العمود الأخير
        LastCol = DG.CurrentCell.ColumnIndex

        ' حدد الخلية الحالية من قائمة البيانات
        With DG.CurrentCell

            ' مساحة الخلية الحالية المعروضة
            Dim Rect As Rectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)

            ' تحقق مما إذا كان العمود يساوي 1 أو 7
            If LastCol = 1 Or LastCol = 7 Then

                ' الحد الأقصى لطول النص الفرعي البرمجي
                Text1.MaxLength = 9

                ' تحقق مما إذا كان العمود يساوي 2 أو 8
            ElseIf LastCol = 2 Or LastCol = 8 Then

                ' الحد الأقصى لطول النص الفرعي البرمجي
                Text1.MaxLength = 50

                ' تحقق مما إذا كان العمود يساوي 4
            ElseIf LastCol = 4 Then

                ' الحد الأقصى لطول النص الفرعي البرمجي
                Text1.MaxLength = 25

                ' تحقق مما إذا كان العمود يساوي 5 أو 12
            ElseIf LastCol = 5 Or LastCol = 12 Then

                ' الحد الأقصى لطول النص الفرعي البرمجي
                Text1.MaxLength = 4

            ElseIf LastCol = 9 Then

                ' الحد الأقصى لطول النص الفرعي البرمجي
                Text1.MaxLength = 255

            Else

                ' الحد الأقصى لطول النص الفرعي البرمجي
                Text1.MaxLength = 12
            End If

            ' حجم النص الفرعي البرمجي
            Text1.Size = DG.CurrentCell.Size

            ' موقع النص البرمجي فوق الخلية
            Text1.Left = DG.Width - Rect.Width - Rect.Left + DG.Left
            Text1.Top = Rect.Top + DG.Top

            ' تغيير الألوان
            Text1.BackColor = DG.CurrentCell.Style.BackColor
            Text1.ForeColor = DG.CurrentCell.Style.ForeColor

            ' إظهار النص البرمجي
            Text1.Visible = True

            ' ركز عليه
            Text1.Focus()

        End With

    End Sub

    ' إجراء تنشيط شاشة قائمة الحسابات
    Private Sub Activation_FrmAL01(ttCode As String, ttName As String, Row As Integer)

        ' في حالة حدوث خطأ
        On Error Resume Next

        ' تحقق مما إذا كان المستخدم لديه الإذن لفتح النموذج
        If MdlConnection.Users_CheckL(1) Then

            ' شاشة قائمة الحسابات
            Dim FrmALA01 As New FrmALA01

            ' الرمز للبحث
            MdlConnection.tCode = ttCode

            ' الإسم للبحث
            MdlConnection.tName = ttName

            ' فتح الشاشة
            i = FrmALA01.ShowDialog(Me)

            ' تحقق مما إذا تم اختيار حساب من شاشة قائمة الحسابات
            If i = 6 Or i = 1 Then

                ' تم تغيير شيئ ما
                SomethingChanged()

                ' رمز حساب التسوية
                DG.Item(7, Row).Value = FrmALA01.DG.Item(1, FrmALA01.DG.CurrentRow.Index).Value

                ' إسم حساب التسوية
                DG.Item(8, Row).Value = FrmALA01.DG.Item(2, FrmALA01.DG.CurrentRow.Index).Value

            End If

            ' تحرير الشاشة
            FrmALA01.Dispose()

        End If

    End Sub

    ' إجراء تحرير Grid
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)

        ' في حالة حدوث خطأ
        On Error Resume Next

        ' تحقق مما إذا كان العمود خارج النطاق من 6 إلى 10
        If Col < 6 Or Col > 10 Then Exit Sub

        ' قائمة البيانات
        With DG

            ' تجاهل مفتاحي الإدخال والهروب
            If Asc(KeyCode) <> Keys.Enter And Asc(KeyCode) <> Keys.Escape Then

                Select Case Asc(KeyCode)

                    Case 0

                        ' تنشيط
                        Activation_Item()

                        ' قيمة الخلية الحالية
                        Text1.Text = .Item(Col, Row).Value

                        ' نقل المؤشر إلى نهاية النص
                        SendKeys.Send("{End}")

                    Case Else

                        ' تنشيط
                        Activation_Item()

                        ' مسح النص
                        Text1.Text = ""

                        ' إرسال المفتاح المضغوط
                        SendKeys.Send(Key_Text(KeyCode))

                        ' نقل المؤشر إلى نهاية النص
                        SendKeys.Send("{End}")

                End Select

            End If

        End With

    End Sub

    ' إجراء إضافة تسجيل
    Private Sub Add_Rec(Amount As Double, SCode As String, SName As String, TF As Boolean, X As Integer)

        ' في حالة حدوث خطأ
        On Error Resume Next

        ' المدين والدائن
        If TF = True Then

            ' ضبط قيمة المدين
            tMaden = Amount

            ' الجزئية
            tDaen = 0

        Else

            ' ضبط قيمة الدائن
            tDaen = Amount

            ' الجزئية
            tMaden = 0

        End If

        ' معادلة الصرف
        If MdlConnection.Users_Check(33) Then

            ' مجموع المدين والدائن
            Daen = Math.Round(Daen + (tDaen * Val(DG.Item(10, X).Value)), MdlConnection.Users_Digits)
            Maden = Math.Round(Maden + (tMaden * Val(DG.Item(10, X).Value)), MdlConnection.Users_Digits)

        Else

            ' مجموع المدين والدائن
            Daen = Math.Round(Daen + (tDaen / Val(DG.Item(10, X).Value)), MdlConnection.Users_Digits)
            Maden = Math.Round(Maden + (tMaden / Val(DG.Item(10, X).Value)), MdlConnection.Users_Digits)

        End If

        ' حفظ قيود الحسابات
        Save_Accounts_To_Vouchers(tMaden, tDaen, SCode, SName, "", "", DG.Item(9, X).Value, DG.Item(4, X).Value, Val(DG.Item(10, X).Value), "", "", 0, "", "", 0, SDate.Value, UUID, SNumRec, NoInv, SMoney.Text, SolM.Text, MdlConnection.Users_Check(12), "", 0, "", 0)

    End Sub

    ' إجراء حفظ التسجيل
    Private Sub S_Save()

        ' في حالة حدوث خطأ
        On Error Resume Next

        ' تحقق مما إذا كان يمكن تنفيذ العملية
        If MdlConnection.Check_Sync(True) Then

            ' تجاهل
            Ok = False
            Exit Sub
        End If

        ' هل تريد حفظ السجل الحالي
        If MsgBox(MdlConnection.LMessage(25), MsgBoxStyle.Question + MsgBoxStyle.YesNo, MdlConnection.STitle) <> MsgBoxResult.Yes Then
            Ok = False
            Exit Sub
        End If

        ' مؤشر الانتظار
        Cursor = Cursors.WaitCursor

        ' رقم الإشارة إلى الفاتورة
        NoInv = MdlConnection.OperationType1(0)

        ' إفتح قاعدة البيانات و خط الإتصال
        MdlConnection.Open_Net()

        ' قراءة رقم السند
        Read_NumB_ACC_D(0, NoInv, "", "000000", NumB, NumCodeD, SNumRec)

        ' مجموع المدين لهذا السند قبل تسجيله في السجل
        Maden = 0
        For R As Integer = 0 To DG.RowCount - 1
            If Val(DG.Item(6, R).Value) <> 0 And DG.Item(7, R).Value <> "" And Val(DG.Item(10, R).Value) <> 0 And (DG.Item(5, R).Value = MdlConnection.BalanceType1(2) Or DG.Item(5, R).Value = MdlConnection.BalanceType1(3)) Then
                If MdlConnection.Users_Check(33) Then Maden = Math.Round(Maden + Math.Abs(Val(DG.Item(6, R).Value)) * Val(DG.Item(10, R).Value), MdlConnection.Users_Digits) Else Maden = Math.Round(Maden + Math.Abs(Val(DG.Item(6, R).Value)) / Val(DG.Item(10, R).Value), MdlConnection.Users_Digits)
            End If
        Next

        ' تسجيل العملية في السجل
        History_Check(36, SNumRec, MdlConnection.OperationType1(0), Maden & " " & SMoney.Text)

        ' إضافة سجلات فارغة في صندوق القيود
        UUID = "" : NumRec = Add_Empty_Rec(12, "ACC_D", 0, SNumRec, NoInv, UUID)

        ' يجب أن يكون مدين
        Maden = 0

        ' يجب أن يكون دائن
        Daen = 0

        ' موقع الطباعة داخل مجموعة البيانات
        NumP = 1

        ' المرور على سطور قائمة البيانات
        With DG

            ' حفظ قيود التسوية
            For X = 0 To .RowCount - 1

                ' تجاوز السطور التي ليس لها مبلغ تسوية أو حساب تسوية أو سعر تعادل
                If Val(.Item(6, X).Value) = 0 Or .Item(7, X).Value = "" Or Val(.Item(10, X).Value) = 0 Then

                    ' تجاوز السطر
                    Continue For

                End If

                ' تحقق مما إذا كان الرصيد مدين ومبلغ التسوية موجب
                If .Item(5, X).Value = MdlConnection.BalanceType1(2) And Val(.Item(6, X).Value) > 0 Then

                    ' إضافة تسجيل
                    Add_Rec(Val(.Item(6, X).Value), .Item(7, X).Value, .Item(8, X).Value, True, X)

                    ' إضافة تسجيل
                    Add_Rec(Val(.Item(6, X).Value), .Item(1, X).Value, .Item(2, X).Value, False, X)

                Else

                    ' تحقق مما إذا كان الرصيد مدين ومبلغ التسوية سالب
                    If .Item(5, X).Value = MdlConnection.BalanceType1(2) And Val(.Item(6, X).Value) < 0 Then

                        ' إضافة تسجيل
                        Add_Rec(Math.Abs(Val(.Item(6, X).Value)), .Item(1, X).Value, .Item(2, X).Value, True, X)

                        ' إضافة تسجيل
                        Add_Rec(Math.Abs(Val(.Item(6, X).Value)), .Item(7, X).Value, .Item(8, X).Value, False, X)

                    Else

                        ' تحقق مما إذا كان الرصيد دائن ومبلغ التسوية موجب
                        If .Item(5, X).Value = MdlConnection.BalanceType1(3) And Val(.Item(6, X).Value) > 0 Then

                            ' إضافة تسجيل
                            Add_Rec(Val(.Item(6, X).Value), .Item(1, X).Value, .Item(2, X).Value, True, X)

                            ' إضافة تسجيل
                            Add_Rec(Val(.Item(6, X).Value), .Item(7, X).Value, .Item(8, X).Value, False, X)

                        Else

                            ' تحقق مما إذا كان الرصيد دائن ومبلغ التسوية سالب
                            If .Item(5, X).Value = MdlConnection.BalanceType1(3) And Val(.Item(6, X).Value) < 0 Then

                                ' إضافة تسجيل
                                Add_Rec(Math.Abs(Val(.Item(6, X).Value)), .Item(7, X).Value, .Item(8, X).Value, True, X)

                                ' إضافة تسجيل
                                Add_Rec(Math.Abs(Val(.Item(6, X).Value)), .Item(1, X).Value, .Item(2, X).Value, False, X)

                            End If

                        End If

                    End If

                End If

            Next

        End With

        ' تحديث بيانات السند
        DataUpDate("ACC_D", "[NumRec] = '" & SNumRec & "', [NumCodeD] = " & NumCodeD & ", " & "[Date] = '" & Format(SDate.Value, MdlConnection.S_Date) & "', " & "[NumB] = " & NumB & ", " & "[Code] = 0, " & "[NoInv] = '" & NoInv & "', " & "[SSendE] = '', " & "[NoInvE] = '" & MdlConnection.OperationType2(0) & "', " & "[Maden] = " & Math.Round(Maden, MdlConnection.Users_Digits) & ", " & "[Daen] = " & Math.Round(Daen, MdlConnection.Users_Digits) & ", " & "[Money] = '" & Replace(SMoney.Text.Trim, "'", "''") & "', " & "[SolM] = " & Val(SolM.Text) & ", " & "[NameD] = '" & Replace(NameD.Text.Trim, "'", "''") & "', " & "[Send] = " & Change_To_String(MdlConnection.Users_Check(12)) & ", " & "[UserName] = '" & Replace(MdlConnection.Users_UserName, "'", "''") & "', " & "[LastDate] = '" & Format(Now.Date, MdlConnection.S_Date) & "'", " Where [UUID] = '" & UUID & "'", SNumRec, NoInv, 0, False)

        ' إغلاق قاعدة البيانات
        MdlConnection.Close_Net()

        ' تحديث
        Ref()

        ' المؤشر الافتراضي
        Cursor = Cursors.Default

    End Sub

#End Region

#Region " الزر إكسل "

    ' زر إكسل
    Private Sub CmdXls_Click(sender As Object, e As EventArgs) Handles CmdXLS.Click

        ' فتح النموذج
        ExpExcelA.DG = DG
        ExpExcelA.ViewHide = False
        ExpExcelA.ShowDialog(Me)

    End Sub

#End Region

#Region " زر الطباعة "

    ' زر الطباعة
    Private Sub CmdPrint_Click(sender As Object, e As EventArgs) Handles CmdPrint.Click

        ' الرأس
        MdlConnection.Header = "* " & MdlConnection.TVoucher06(0) & " *"

        ' التذييل
        MdlConnection.Footer = ""

        ' الجدول
        ClassPrinterA.Print_DataGridView(DG)

    End Sub

#End Region

#Region " زر الحفظ "

    ' زر الحفظ
    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click

        ' حفظ
        S_Save()

    End Sub

#End Region
 
#Region " الزر اغلاق "

    ' زر الاغلاق
    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click

        ' تحقق مما إذا كان الحفظ ممكناً والمستخدم لديه الإذن 3
        If CmdSave.Enabled = True And MdlConnection.Users_Check(3) Then

            ' هل تريد حفظ السجل الحالي
            Dim Answer As Integer = MsgBox(MdlConnection.LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel, MdlConnection.STitle)

            ' حدد ما نقوم به
            If Answer = 2 Then Exit Sub

            ' حالة إغلاق النموذج الأولية
            Ok = True

            ' مؤشر الانتظار
            Cursor = Cursors.WaitCursor

            ' تحقق من الحفظ
            If Answer = 6 Then S_Save()

            ' المؤشر الافتراضي
            Cursor = Cursors.Default

            ' تحقق مما إذا كان يمكن الإغلاق
            If Ok Then Me.Close()

        Else

            ' أغلق النموذج
            Me.Close()

        End If
    End Sub

#End Region

#Region " أحداث النموذج "

#Region " Me_KeyDown "

    ' عند الضغط على مفتاح في النموذج
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown

        ' تحديد المفاتيح
        If e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then

            ' قم بأداء Click زر CmdSave
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.F12 Then

            ' قم بأداء Click زر CmdExit
            CmdExit.PerformClick()
        End If
    End Sub

#End Region

#Region " Me_Load "

    ' عند تحميل النموذج
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' قراءة أسماء الفروع
        Read_PartName(NameD, "ACC_D", "NameD")

        ' قراءة قائمة العملات وأسعار التعادل
        Read_Money(SMoney, LSolM)

        ' تحديد حجم النموذج
        Auto_Size()

        ' تحديث
        Ref()

        ' إمرار على أدوات التحكم
        For Each c In GetAllControls(Me.Controls)

            ' تحقق من نوع الأداة
            If TypeOf (c) Is TextBox Then

                ' عند الضغط على المفتاح
                AddHandler DirectCast(c, TextBox).KeyPress, AddressOf Field_KeyPress

                ' تم تغيير شيئ ما
                AddHandler DirectCast(c, TextBox).TextChanged, Sub(a, b) SomethingChanged()

            ElseIf TypeOf (c) Is ComboBox Then

                ' عند الضغط على المفتاح
                AddHandler DirectCast(c, ComboBox).KeyPress, AddressOf Field_KeyPress

                ' تم تغيير شيئ ما
                AddHandler DirectCast(c, ComboBox).TextChanged, Sub(a, b) SomethingChanged()

                ' تم تغيير شيئ ما
                AddHandler DirectCast(c, ComboBox).SelectedIndexChanged, Sub(a, b) SomethingChanged()

            ElseIf TypeOf (c) Is DateTimePicker Then

                ' تم تغيير شيئ ما
                AddHandler DirectCast(c, DateTimePicker).ValueChanged, Sub(a, b) SomethingChanged()

            End If

            ' ربط حدث الضغط على المفتاح
            If c.AccessibleName = "K" Then AddHandler DirectCast(c, Control).KeyDown, AddressOf Field_KeyDown

        Next

    End Sub

#End Region

#End Region

#Region " إجراءات النموذج "

    ' تم تغيير شيئ ما
    Private Sub SomethingChanged()

        If IsChanged Then Exit Sub

        ' تم تغيير شيئ ما
        IsChanged = True

        ' تغيير مفاتيح التحكم
        Majed()

    End Sub

    ' تغيير العملة
    Private Sub SMoney_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SMoney.SelectedIndexChanged

        ' المؤشر
        LSolM.SelectedIndex = SMoney.SelectedIndex

        ' سعر التعادل للعملة
        SolM.Text = LSolM.Text

    End Sub

#Region " زر Text1 "

    ' إجراء ضغط مفاتيح النص البرمجي
    Private Sub Text1_KeyDown(sender As Object, e As KeyEventArgs) Handles Text1.KeyDown

        ' في حالة حدوث خطأ
        On Error Resume Next

        ' حسب المفتاح
        Select Case e.KeyCode

                ' تم الضغط على المفتاح
            Case Keys.Enter

                ' تمرير البيانات إلى قائمة البيانات
                PSetCellValue(LastCol, LastRow)

                ' التركيز على قائمة البيانات
                DG.Focus()

                ' الحصول على العمود التالي
                i = CCell(DG, DG.CurrentCell.ColumnIndex)

                ' تحقق مما إذا كانت النتيجة -1
                If i = -1 Then

                    ' الانتقال إلى السطر التالي
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                Else

                    ' الانتقال إلى العمود التالي في نفس السطر
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If

                ' تم الضغط على المفتاح
            Case Keys.Escape

                ' إلغاء وضع التحرير
                bDoNotEdit = False

                ' خفي النص البرمجي
                Text1.Visible = False

                ' التركيز على قائمة البيانات
                DG.Focus()

                ' تم الضغط على المفتاح
            Case Keys.Up

                ' تمرير البيانات إلى قائمة البيانات
                PSetCellValue(LastCol, LastRow)

                ' التركيز على قائمة البيانات
                DG.Focus()

                ' الانتقال إلى السطر السابق
                SendKeys.Send("{Up}")

                ' تم الضغط على المفتاح
            Case Keys.Down

                ' تمرير البيانات إلى قائمة البيانات
                PSetCellValue(LastCol, LastRow)

                ' التركيز على قائمة البيانات
                DG.Focus()

                ' الانتقال إلى السطر التالي
                SendKeys.Send("{Down}")

        End Select

    End Sub

#End Region

#Region " زر DG "

    ' إجراء ضغط مفتاح DG
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown

        ' في حالة حدوث خطأ
        On Error Resume Next

        ' تحقق مما إذا لم تكن قائمة البيانات فارغة
        If DG.RowCount > 0 Then

            ' تحقق مما إذا كان المستخدم قد ضغط على الزر F2
            If e.KeyCode = Keys.F2 Then

                ' تحرير
                pEditGrid(Chr(0), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)

                ' تحقق مما إذا كان المستخدم قد ضغط على الزر F4 و العمود يساوي 7
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 7 Then

                ' فتح شاشة قائمة الحسابات
                Activation_FrmAL01(DG.Item(7, DG.CurrentRow.Index).Value, "", DG.CurrentRow.Index)

                'تحقق مما إذا كان المستخدم قد ضغط على الزر F4 و العمود يساوي 8
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 8 Then

                ' فتح شاشة قائمة الحسابات
                Activation_FrmAL01("", DG.Item(8, DG.CurrentRow.Index).Value, DG.CurrentRow.Index)

                'تحقق مما إذا كان المستخدم قد ضغط على الزر F8
            ElseIf e.KeyCode = Keys.F8 Then

                ' حذف السطور
                DG.Rows.RemoveAt(DG.CurrentRow.Index)

                ' تم تغيير شيئ ما
                SomethingChanged()

                ' تحقق مما إذا كان المستخدم قد ضغط على مفتاح الإدخال
            ElseIf e.KeyCode = Keys.Enter Then

                ' تتجاهل
                e.SuppressKeyPress = True

                ' الحصول على العمود التالي
                i = CCell(DG, DG.CurrentCell.ColumnIndex)

                ' تحقق مما إذا كانت النتيجة -1
                If i = -1 Then

                    ' الانتقال إلى السطر التالي
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                Else

                    ' الانتقال إلى العمود التالي في نفس السطر
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If

                ' السماح للنظام بمعالجة الرسائل
                Application.DoEvents()
            End If
        End If
    End Sub

    ' إجراء النقر المزدوج على DG
    Private Sub DG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick

        ' تحقق من العمود الحالي
        If DG.CurrentCell.ColumnIndex = 7 Then

            ' فتح شاشة قائمة الحسابات
            Activation_FrmAL01(DG.Item(7, DG.CurrentRow.Index).Value, "", DG.CurrentRow.Index)
        ElseIf DG.CurrentCell.ColumnIndex = 8 Then

            ' فتح شاشة قائمة الحسابات
            Activation_FrmAL01("", DG.Item(8, DG.CurrentRow.Index).Value, DG.CurrentRow.Index)
        End If
    End Sub

    ' إجراء النقر على خلية DG
    Private Sub DG_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellClick

        ' تحقق مما إذا كان التحرير جارياً
        If bDoNotEdit Then

            ' تمرير البيانات إلى قائمة البيانات
            PSetCellValue(LastCol, LastRow)
        End If

    End Sub

    ' إجراء ضغط مفتاح DG
    Private Sub DG_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DG.KeyPress

        ' تحقق مما إذا لم تكن قائمة البيانات فارغة
        If DG.RowCount > 0 Then

            ' تحرير
            pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
        End If

    End Sub

    ' إجراء تنسيق DG Cell
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting

        ' نمط خلية قائمة البيانات الزوجي
        DG.DefaultCellStyle.BackColor = Color.LightGreen

        ' نمط خلايا Grid الفردية
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White

    End Sub

    ' إجراء ضغط زر الفأرة
    Private Sub DG_MouseDown(sender As Object, e As MouseEventArgs) Handles DG.MouseDown

        ' في حالة حدوث خطأ
        On Error Resume Next

        ' تحقق مما إذا كانت قائمة البيانات فارغة
        If DG.RowCount = 0 Then Exit Sub

        ' تحقق مما إذا كان رمز الحساب في السطر الحالي فارغاً
        If DG.Item(1, DG.CurrentRow.Index).Value = "" Then Exit Sub

        ' تحقق مما إذا كان زر الفأرة الأيمن
        If e.Button = Windows.Forms.MouseButtons.Right Then

            ' إظهار القائمة المنبثقة
            PopMnu.Show(MousePosition.X, MousePosition.Y)

            ' رمز حساب السطر الحالي
            MdlConnection.tCode = DG.Item(1, DG.CurrentRow.Index).Value

            ' الرمز المميز للسطر الحالي
            MdlConnection.T_UUID = DG.Item(0, DG.CurrentRow.Index).Value

        End If
    End Sub

#End Region

#Region " زر PopMnu "

    ' زر تعديل الحساب
    Private Sub EditAC_Click(sender As Object, e As EventArgs) Handles EditAC.Click

        ' في حالة حدوث خطأ
        On Error Resume Next

        ' شاشة بطاقة الحساب
        Dim FrmANA01 As New FrmANA01

        ' صلاحية التعديل
        MdlConnection.New_Edit(0) = MdlConnection.Users_CheckL(2)

        ' نص البحث
        MdlConnection.GSearch(0) = ""

        ' لم يتم الحفظ
        MdlConnection.Is_Save(0) = False

        ' تحقق من إعدادات المستخدم
        If MdlConnection.Users_Check(10) Then

            ' فتح الشاشة
            FrmANA01.Show(Me)
        Else

            ' فتح الشاشة كنافذة حوار
            FrmANA01.ShowDialog(Me)

        End If

    End Sub

    ' زر حركة حساب
    Private Sub MoveAC_Click(sender As Object, e As EventArgs) Handles MoveAC.Click

        ' شاشة حركة الحساب
        Dim FrmAAA11 As New FrmAAA11

        ' تحقق من إعدادات المستخدم
        If MdlConnection.Users_Check(10) Then

            ' فتح الشاشة
            FrmAAA11.Show(Me)
        Else

            ' فتح الشاشة كنافذة حوار
            FrmAAA11.ShowDialog(Me)

        End If

    End Sub

#End Region

#End Region

End Class
