' Loads bilingual lookup captions from the ACC_T table into module-level arrays, then brings the
' caption tables in the POS database up to the running program version. A marker row in ACC_T
' (Number -109) holds the version the database was last upgraded to, and it is compared with
' Ver_Number. A stored value equal to one of the dated block labels starts a chain of upgrade
' blocks at that block. Once any block runs, UpgradeRunning forces every later block to run as
' well, so changes apply cumulatively and in file order. The marker is then rewritten to
' Ver_Number so the next start skips the chain. All database access goes through
' Read_From_POS_To_DataSet, Data_POS_Insert and Data_POS_UpDate, using the shared DataPOSSet.
Imports ACCOUNT.MdlGeneral
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Data.SqlClient
Imports CrystalDecisions.Shared
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports System.Management
Imports ZXing
Imports System.Data.OleDb

Partial Module MdlConnection

    Public Sub Read_All_POS_Constants()
        ' Any failing statement is skipped and execution moves to the next line. Examples are a
        ' row whose Num is outside an array's bounds or an insert the database rejects. Only that
        ' one statement is lost, and the rest of the load and upgrade still runs.
        On Error Resume Next
        ' Stays False until the first upgrade block runs. After that, every later If in the chain
        ' is entered whatever LVerNumber holds, which is how a database several versions behind
        ' receives every block after its stored version.
        Dim UpgradeRunning As Boolean = False
        ' Fetches every caption row whose Number lies between -36 and -7 inclusive, ordered by
        ' Num, into the "ACC_T" table of DataPOSSet, which the loop below reads.
        Read_From_POS_To_DataSet("Select * From [ACC_T] Where [Number] <= -7 And [Number] >= -36 Order By [Num]", "ACC_T", DataPOSSet)

        With DataPOSSet.Tables("ACC_T")
            For n As Object = 0 To .Rows.Count - 1 Step 1
                ' The Number text is compared numerically with each Case, so the row text "-7"
                ' matches Case -7. Numbers come in pairs: the odd one fills the array ending in 1
                ' and the following even one fills the array ending in 2. The rows inserted later
                ' for -13 and -14 show the first holding the Arabic caption and the second the
                ' English one.
                Select Case .Rows(n).Item("Number").ToString
                    Case -7
                        ' Val turns the Num text into the array index, so Num "3" writes slot 3.
                        ' Text with no leading digits gives 0, so such a row overwrites slot 0.
                        ' The Note text becomes the caption stored in that slot.
                        DocumentStatus1(Val(.Rows(n).Item("Num").ToString)) = .Rows(n).Item("Note").ToString
                    Case -8
                        DocumentStatus2(Val(.Rows(n).Item("Num").ToString)) = .Rows(n).Item("Note").ToString
                    Case -9
                        MethodOfPay1(Val(.Rows(n).Item("Num").ToString)) = .Rows(n).Item("Note").ToString
                    Case -10
                        MethodOfPay2(Val(.Rows(n).Item("Num").ToString)) = .Rows(n).Item("Note").ToString
                    Case -11
                        FinalAccount1(Val(.Rows(n).Item("Num").ToString)) = .Rows(n).Item("Note").ToString
                    Case -12
                        FinalAccount2(Val(.Rows(n).Item("Num").ToString)) = .Rows(n).Item("Note").ToString
                    Case -13
                        ListType1(Val(.Rows(n).Item("Num").ToString)) = .Rows(n).Item("Note").ToString
                    Case -14
                        ListType2(Val(.Rows(n).Item("Num").ToString)) = .Rows(n).Item("Note").ToString
                    Case -15
                        CustomerType1(Val(.Rows(n).Item("Num").ToString)) = .Rows(n).Item("Note").ToString
                    Case -16
                        CustomerType2(Val(.Rows(n).Item("Num").ToString)) = .Rows(n).Item("Note").ToString
                    Case -17
                        ProductType1(Val(.Rows(n).Item("Num").ToString)) = .Rows(n).Item("Note").ToString
                    Case -18
                        ProductType2(Val(.Rows(n).Item("Num").ToString)) = .Rows(n).Item("Note").ToString
                    Case -19
                        PaymentType1(Val(.Rows(n).Item("Num").ToString)) = .Rows(n).Item("Note").ToString
                    Case -20
                        PaymentType2(Val(.Rows(n).Item("Num").ToString)) = .Rows(n).Item("Note").ToString
                    Case -21
                        AccountType1(Val(.Rows(n).Item("Num").ToString)) = .Rows(n).Item("Note").ToString
                    Case -22
                        AccountType2(Val(.Rows(n).Item("Num").ToString)) = .Rows(n).Item("Note").ToString
                    Case -23
                        BalanceType1(Val(.Rows(n).Item("Num").ToString)) = .Rows(n).Item("Note").ToString
                    Case -24
                        BalanceType2(Val(.Rows(n).Item("Num").ToString)) = .Rows(n).Item("Note").ToString
                    Case -25
                        OperationType1(Val(.Rows(n).Item("Num").ToString)) = .Rows(n).Item("Note").ToString
                    Case -26
                        OperationType2(Val(.Rows(n).Item("Num").ToString)) = .Rows(n).Item("Note").ToString
                    Case -27
                        ShiftType1(Val(.Rows(n).Item("Num").ToString)) = .Rows(n).Item("Note").ToString
                    Case -28
                        ShiftType2(Val(.Rows(n).Item("Num").ToString)) = .Rows(n).Item("Note").ToString
                    Case -29
                        SalaryType1(Val(.Rows(n).Item("Num").ToString)) = .Rows(n).Item("Note").ToString
                    Case -30
                        SalaryType2(Val(.Rows(n).Item("Num").ToString)) = .Rows(n).Item("Note").ToString
                    Case -31
                        EmployeeStatus1(Val(.Rows(n).Item("Num").ToString)) = .Rows(n).Item("Note").ToString
                    Case -32
                        EmployeeStatus2(Val(.Rows(n).Item("Num").ToString)) = .Rows(n).Item("Note").ToString
                    Case -33
                        DailyWorking1(Val(.Rows(n).Item("Num").ToString)) = .Rows(n).Item("Note").ToString
                    Case -34
                        DailyWorking2(Val(.Rows(n).Item("Num").ToString)) = .Rows(n).Item("Note").ToString
                    Case -35
                        DaysName1(Val(.Rows(n).Item("Num").ToString)) = .Rows(n).Item("Note").ToString
                    Case -36
                        DaysName2(Val(.Rows(n).Item("Num").ToString)) = .Rows(n).Item("Note").ToString
                End Select
            Next
        End With

        ' Reads only the version marker row. Its Note column holds the program version that last
        ' upgraded this database.
        Read_From_POS_To_DataSet("Select * From [ACC_T] Where [Number] = -109", "ACC_T", DataPOSSet)
        ' With no marker, the database has never been through this routine. A marker holding the
        ' current Ver_Number is inserted and LVerNumber is cleared to "", so the chain starts at
        ' its very first block.
        If DataPOSSet.Tables("ACC_T").Rows.Count = 0 Then
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-109, 0, 0, '', 0, '" & Ver_Number & "'")
            LVerNumber = ""
        Else
            ' The stored version differs from the running one. LVerNumber takes the stored value,
            ' so the chain starts at the block labelled with that version.
            If Not Ver_Number = DataPOSSet.Tables("ACC_T").Rows(0).Item("Note").ToString Then
                LVerNumber = DataPOSSet.Tables("ACC_T").Rows(0).Item("Note").ToString
            Else
                ' The database is already at the current version, so no dated block matches unless
                ' Ver_Number is itself one of the labels.
                LVerNumber = Ver_Number
            End If
        End If

        ' The first block only runs for a database without a marker. Each Data_POS_UpDate call
        ' takes a table, a SET list and a WHERE clause. Here Note0 (Arabic) and Note1 (English)
        ' are relabelled on Constants rows 80 to 82 of group 1.
        If LVerNumber = "" Then
            Data_POS_UpDate("Constants", "[Note0] = 'معلومات حساب WhatsApp', [Note1] = 'WhatsApp Informations'", " Where [Number] = 1 And [NumP] = 80")
            Data_POS_UpDate("Constants", "[Note0] = 'WhatsApp Token', [Note1] = 'WhatsApp Token'", " Where [Number] = 1 And [NumP] = 81")
            Data_POS_UpDate("Constants", "[Note0] = 'WhatsApp Instance ID', [Note1] = 'WhatsApp Instance ID'", " Where [Number] = 1 And [NumP] = 82")
            UpgradeRunning = True
        End If
        ' Runs when the stored version is this label or when an earlier block has already run. It
        ' relabels Constants rows 83 and 84 and adds group 1 rows 130 to 143. Data_POS_Insert
        ' takes a table, a column list and a matching values list.
        If LVerNumber = "15-03-2023" Or UpgradeRunning = True Then
            Data_POS_UpDate("Constants", "[Note0] = 'الفواتير', [Note1] = 'Invoices'", " Where [Number] = 1 And [NumP] = 83")
            Data_POS_UpDate("Constants", "[Note0] = 'إضافية', [Note1] = 'More'", " Where [Number] = 1 And [NumP] = 84")

            ' Each inserted row carries its group in Number, its position in NumP, an Arabic group
            ' name in Type, and Arabic and English captions in Note0 and Note1. Nothing here
            ' checks whether the row already exists, so the marker update at the end is what keeps
            ' these inserts from repeating.
            Data_POS_Insert("Constants", "[Number], [NumP], [Type], [Note0], [Note1]", "1, 130, 'الثوابت العامة', 'تفعيل الفاتورة الإلكترونية', 'Activate E-Invoice'")
            Data_POS_Insert("Constants", "[Number], [NumP], [Type], [Note0], [Note1]", "1, 131, 'الثوابت العامة', 'حالة المرحلة', 'Stage Type'")
            Data_POS_Insert("Constants", "[Number], [NumP], [Type], [Note0], [Note1]", "1, 132, 'الثوابت العامة', 'تجريبية', 'Compliance'")
            Data_POS_Insert("Constants", "[Number], [NumP], [Type], [Note0], [Note1]", "1, 133, 'الثوابت العامة', 'فعلية', 'Production'")
            Data_POS_Insert("Constants", "[Number], [NumP], [Type], [Note0], [Note1]", "1, 134, 'الثوابت العامة', 'الإسم التجاري للمنشأة', 'Registration Name'")
            Data_POS_Insert("Constants", "[Number], [NumP], [Type], [Note0], [Note1]", "1, 135, 'الثوابت العامة', 'رقم السجل التجاري', 'Commercial Registration No'")
            Data_POS_Insert("Constants", "[Number], [NumP], [Type], [Note0], [Note1]", "1, 136, 'الثوابت العامة', 'الرمز البريدي', 'Postal Zone'")
            Data_POS_Insert("Constants", "[Number], [NumP], [Type], [Note0], [Note1]", "1, 137, 'الثوابت العامة', 'رقم المبنى', 'Building Number'")
            Data_POS_Insert("Constants", "[Number], [NumP], [Type], [Note0], [Note1]", "1, 138, 'الثوابت العامة', 'إسم الشارع', 'Street Name'")
            Data_POS_Insert("Constants", "[Number], [NumP], [Type], [Note0], [Note1]", "1, 139, 'الثوابت العامة', 'إسم شارع إضافي', 'Additional Street Name'")
            Data_POS_Insert("Constants", "[Number], [NumP], [Type], [Note0], [Note1]", "1, 140, 'الثوابت العامة', 'إسم المدينة', 'City Name'")
            Data_POS_Insert("Constants", "[Number], [NumP], [Type], [Note0], [Note1]", "1, 141, 'الثوابت العامة', 'إسم المنطقة أو الحي', 'City Subdivision Name'")
            Data_POS_Insert("Constants", "[Number], [NumP], [Type], [Note0], [Note1]", "1, 142, 'الثوابت العامة', 'رمز البلد', 'Country ID'")
            Data_POS_Insert("Constants", "[Number], [NumP], [Type], [Note0], [Note1]", "1, 143, 'الثوابت العامة', 'كود وسبب الإعفاء من الضريبة', 'Code && Reason For Tax Exemption'")

            UpgradeRunning = True
        End If
        ' Adds login-group (Number 5) rows 129 and 130 to the Additionals table.
        If LVerNumber = "20-03-2023" Or UpgradeRunning = True Then

            Data_POS_Insert("Additionals", "[Number], [NumP], [Type], [Note0], [Note1]", "5, 129, 'تسجيل الدخول', 'إسم الجدول', 'Table Name'")
            Data_POS_Insert("Additionals", "[Number], [NumP], [Type], [Note0], [Note1]", "5, 130, 'تسجيل الدخول', 'شرح العملية', 'Operation'")

            UpgradeRunning = True
        End If

        ' Adds Constants row 144 of group 1.
        If LVerNumber = "05-05-2023" Or UpgradeRunning = True Then

            Data_POS_Insert("Constants", "[Number], [NumP], [Type], [Note0], [Note1]", "1, 144, 'الثوابت العامة', 'ملئ القوائم المنسدلة في الفواتير', 'Fill Out The Drop-down Menus In Invoices'")

            UpgradeRunning = True
        End If

        If LVerNumber = "19-10-2023" Or UpgradeRunning = True Then
            ' Each List insert fills a column definition. The first value is the table number,
            ' then serial number, field name, two captions, width, default caption, default width,
            ' field type 'S', and a default serial equal to the serial. Tables 26 and 27 carry
            ' Arabic captions and their partners 126 and 127 carry the English ones.
            Data_POS_Insert("List", "[Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type], [Def_Serial_Number]",
                            "26, 16, 'NumOrder', 'مذكرة التفريغ', 'مذكرة التفريغ', 0, 'مذكرة التفريغ', 0, 'S', 16")
            Data_POS_Insert("List", "[Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type], [Def_Serial_Number]",
                            "27, 16, 'NumOrder', 'مذكرة التحميل', 'مذكرة التحميل', 0, 'مذكرة التحميل', 0, 'S', 16")
            Data_POS_Insert("List", "[Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type], [Def_Serial_Number]",
                            "126, 16, 'NumOrder', 'Unloading Note', 'Unloading Note', 0, 'Unloading Note', 0, 'S', 16")
            Data_POS_Insert("List", "[Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type], [Def_Serial_Number]",
                            "127, 16, 'NumOrder', 'Loading Note', 'Loading Note', 0, 'Loading Note', 0, 'S', 16")

            UpgradeRunning = True
        End If

        ' Adds two message texts, 238 and 239 of group 2, to the Translate table.
        If LVerNumber = "27-11-2023" Or UpgradeRunning = True Then

            Data_POS_Insert("Translate", "[Number], [NumP], [Type], [Note0], [Note1]", "2, 238, 'رسائل', 'إما الرقم المدخل غير موجود أو تم إفراغ المذكرة سابقا', 'Either The Entered Number Does Not Exist Or The Card Has Been Previously Emptied'")
            Data_POS_Insert("Translate", "[Number], [NumP], [Type], [Note0], [Note1]", "2, 239, 'رسائل', 'تم تصنيع البطاقة سابقاً ببطاقة رقم', 'The Card Was Previously Manufactured With Card No'")

            UpgradeRunning = True
        End If

        If LVerNumber = "01-12-2023" Or UpgradeRunning = True Then

            ' Adds trial-balance captions 37 to 39 of group 8 to the Accounts table for currency
            ' gains and losses.
            Data_POS_Insert("Accounts", "[Number], [NumP], [Type], [Note0], [Note1]", "8, 37, 'ميزان المراجعة', 'احتساب وإظهار فروقات العملات', 'View Currencies Gains && Losses'")
            Data_POS_Insert("Accounts", "[Number], [NumP], [Type], [Note0], [Note1]", "8, 38, 'ميزان المراجعة', 'أرباح فروقات عملات', 'Currencies Gains'")
            Data_POS_Insert("Accounts", "[Number], [NumP], [Type], [Note0], [Note1]", "8, 39, 'ميزان المراجعة', 'خسائر فروقات عملات', 'Currencies Losses'")

            UpgradeRunning = True
        End If

        ' Adds Constants row 145 of group 1.
        If LVerNumber = "01-01-2024" Or UpgradeRunning = True Then

            Data_POS_Insert("Constants", "[Number], [NumP], [Type], [Note0], [Note1]", "1, 145, 'الثوابت العامة', 'قائمة الفروع', 'Department List'")

            UpgradeRunning = True
        End If

        If LVerNumber = "03-03-2024" Or UpgradeRunning = True Then

            ' Adds rows 38 and 39 of group 11 and row 131 of group 5 to Additionals. It also
            ' relabels the existing group 5 rows 42, 45, 52, 54, 55 and 57.
            Data_POS_Insert("Additionals", "[Number], [NumP], [Type], [Note0], [Note1]", "11, 38, 'قواعد البيانات', 'FTP Options', 'FTP Options'")
            Data_POS_Insert("Additionals", "[Number], [NumP], [Type], [Note0], [Note1]", "11, 39, 'قواعد البيانات', 'Server Port No. :', 'Server Port No. :'")

            Data_POS_Insert("Additionals", "[Number], [NumP], [Type], [Note0], [Note1]", "5, 131, 'تسجيل الدخول', 'المناقلة', 'Transfers'")
            Data_POS_UpDate("Additionals", "[Note0] = 'استيراد من المطور 2024', [Note1] = 'Import From AC 2024'", " Where [Number] = 5 And [NumP] = 42")
            Data_POS_UpDate("Additionals", "[Note0] = 'تصدير إلى تطبيق البائع', [Note1] = 'Export To Salesman App'", " Where [Number] = 5 And [NumP] = 45")
            Data_POS_UpDate("Additionals", "[Note0] = 'ربط الإستيراد مع المزامنة الآلية', [Note1] = 'Link Import With Auto Sync'", " Where [Number] = 5 And [NumP] = 52")
            Data_POS_UpDate("Additionals", "[Note0] = 'استيراد من الخادم بشكل مباشر', [Note1] = 'Import From Server Directly'", " Where [Number] = 5 And [NumP] = 54")
            Data_POS_UpDate("Additionals", "[Note0] = 'ربط التصدير مع المزامنة الآلية', [Note1] = 'Link Export With Auto Sync'", " Where [Number] = 5 And [NumP] = 55")
            Data_POS_UpDate("Additionals", "[Note0] = 'تصدير إلى الخادم بشكل مباشر', [Note1] = 'Export To Server Directly'", " Where [Number] = 5 And [NumP] = 57")

            UpgradeRunning = True
        End If

        ' Worked example: for a stored marker of "01-05-2024", every earlier block is skipped
        ' because LVerNumber does not match and UpgradeRunning is still False. This block matches
        ' and sets the flag, so the blocks from 06-05-2024 through 01-09-2024 then run as well.
        If LVerNumber = "01-05-2024" Or UpgradeRunning = True Then

            Data_POS_Insert("Translate", "[Number], [NumP], [Type], [Note0], [Note1]", "3, 137, 'قوائم', 'جدول زيارات البائعين', 'Salesmen Visits Table'")
            ' Group 10 rows 25 to 36 of the Warehouses table hold the captions of the salesmen
            ' visits sheet. This block also adds a list caption, row 137 of group 3, to Translate.
            Data_POS_Insert("Warehouses", "[Number], [NumP], [Type], [Note0], [Note1]", "10, 25, 'كشوف المبيعات', 'جدول زيارات البائعين', 'Salesmen Visits Table'")
            Data_POS_Insert("Warehouses", "[Number], [NumP], [Type], [Note0], [Note1]", "10, 26, 'كشوف المبيعات', 'ملاحظات', 'Notes'")
            Data_POS_Insert("Warehouses", "[Number], [NumP], [Type], [Note0], [Note1]", "10, 27, 'كشوف المبيعات', 'إسم البائع', 'Salesman'")
            Data_POS_Insert("Warehouses", "[Number], [NumP], [Type], [Note0], [Note1]", "10, 28, 'كشوف المبيعات', 'عدد الزيارات', 'Visits Qty'")
            Data_POS_Insert("Warehouses", "[Number], [NumP], [Type], [Note0], [Note1]", "10, 29, 'كشوف المبيعات', 'قيمة الزيارات', 'Visits Value'")
            Data_POS_Insert("Warehouses", "[Number], [NumP], [Type], [Note0], [Note1]", "10, 30, 'كشوف المبيعات', 'التاريخ', 'Date'")
            Data_POS_Insert("Warehouses", "[Number], [NumP], [Type], [Note0], [Note1]", "10, 31, 'كشوف المبيعات', 'دخول', 'Entry'")
            Data_POS_Insert("Warehouses", "[Number], [NumP], [Type], [Note0], [Note1]", "10, 32, 'كشوف المبيعات', 'خروج', 'Exit'")
            Data_POS_Insert("Warehouses", "[Number], [NumP], [Type], [Note0], [Note1]", "10, 33, 'كشوف المبيعات', 'نوع الفاتورة', 'Invoice Type'")
            Data_POS_Insert("Warehouses", "[Number], [NumP], [Type], [Note0], [Note1]", "10, 34, 'كشوف المبيعات', 'القيمة', 'Total'")
            Data_POS_Insert("Warehouses", "[Number], [NumP], [Type], [Note0], [Note1]", "10, 35, 'كشوف المبيعات', 'رمز الحساب', 'Account Code'")
            Data_POS_Insert("Warehouses", "[Number], [NumP], [Type], [Note0], [Note1]", "10, 36, 'كشوف المبيعات', 'إسم الحساب', 'Account Name'")

            UpgradeRunning = True
        End If

        If LVerNumber = "06-05-2024" Or UpgradeRunning = True Then

            ' Adds Constants row 146 of group 1.
            Data_POS_Insert("Constants", "[Number], [NumP], [Type], [Note0], [Note1]", "1, 146, 'الثوابت العامة', 'عدد الساعات لليوم التالي', 'No Of Hours For Next Day'")

            UpgradeRunning = True
        End If

        If LVerNumber = "11-05-2024" Or UpgradeRunning = True Then

            ' Relabels Constants row 142, which the 15-03-2023 block inserted with other captions.
            ' Because blocks run in file order, a database upgraded from the start gets the insert
            ' first and then this relabel.
            Data_POS_UpDate("Constants", "[Note0] = 'إسم المحافظة', [Note1] = 'State Name'", " Where [Number] = 1 And [NumP] = 142")

            UpgradeRunning = True
        End If

        If LVerNumber = "08-06-2024" Or UpgradeRunning = True Then

            ' Adds row 70 to Constants group 2.
            Data_POS_Insert("Constants", "[Number], [NumP], [Type], [Note0], [Note1]", "2, 70, 'إدارة مستخدمين', 'المرتجع', 'Return POS'")

            UpgradeRunning = True
        End If

        If LVerNumber = "01-08-2024" Or UpgradeRunning = True Then

            ' Adds serials 21 and 22 to List table 70 with Arabic captions and to its partner
            ' table 170 with English ones.
            Data_POS_Insert("List", "[Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type], [Def_Serial_Number]",
                            "70, 21, 'NumOrder', 'رقم الطلبية', 'رقم الطلبية', 0, 'رقم الطلبية', 0, 'S', 21")
            Data_POS_Insert("List", "[Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type], [Def_Serial_Number]",
                            "70, 22, 'Identity', 'الرقم الضريبي', 'الرقم الضريبي', 0, 'الرقم الضريبي', 0, 'S', 22")
            Data_POS_Insert("List", "[Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type], [Def_Serial_Number]",
                            "170, 21, 'NumOrder', 'Order No', 'Order No', 0, 'Order No', 0, 'S', 21")
            Data_POS_Insert("List", "[Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type], [Def_Serial_Number]",
                            "170, 22, 'Identity', 'VAT No', 'VAT No', 0, 'VAT No', 0, 'S', 22")

            UpgradeRunning = True
        End If

        If LVerNumber = "24-08-2024" Or UpgradeRunning = True Then

            ' Adds entries 3 and 4 to the list-type pair -13 (Arabic) and -14 (English) in ACC_T.
            ' These rows are the kind the loop above loads into ListType1 and ListType2. That load
            ' already ran before this block, so the new entries only reach the arrays on the next
            ' call.
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-13, 3, 0, 'نوع القائمة', 0, 'الصناديق'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-13, 4, 0, 'نوع القائمة', 0, 'البنوك'")

            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-14, 3, 0, 'نوع القائمة', 0, 'Cash Boxs'")
            Data_POS_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-14, 4, 0, 'نوع القائمة', 0, 'Banks'")

            UpgradeRunning = True
        End If

        If LVerNumber = "01-09-2024" Or UpgradeRunning = True Then

            ' Adds Constants row 147 of group 1.
            Data_POS_Insert("Constants", "[Number], [NumP], [Type], [Note0], [Note1]", "1, 147, 'الثوابت العامة', 'فك ارتباط السعر بمعامل التحويل', 'De-Linking Unit Price With Packing Rate'")

            UpgradeRunning = True
        End If

        ' Stores the running version in the marker so the next start finds it equal and skips the
        ' chain. When the marker was inserted earlier in this call, LVerNumber is "" and the same
        ' value is written again.
        If Not LVerNumber = Ver_Number Then
            Data_POS_UpDate("ACC_T", "[Note] = '" & Ver_Number & "'", " Where [Number] = -109")
        End If

    End Sub

End Module
