-- POS.dat: the program's interface texts and its settings for this computer (POSCon), next to
-- ACCOUNT.exe. Read through Read_From_POS_To_DataSet, written through Data_POS_Insert/UpDate/Delete.
--
-- The text tables (Translate, Keyboard and the group tables Accounts ... Warehouses) hold one row
-- per text: [Number] is the group, [NumP] the index, [Note0]/[Note1] the text in language 0 and 1
-- (ConnectionToServer.Lang picks the column). The interface texts themselves are not part of the
-- repository; each row carries its own key instead ("T2.8" is Translate group 2, index 8, that is
-- LMessage(8)), so that every label, message and list shows which text belongs there. A group
-- goes from index 0 to 5 past the highest index the code reads, since the arrays are filled in
-- row order. The on-screen keyboard (Keyboard) holds the keys of the US and Arabic (101) layouts.


-- Translate: groups 1-5 fill LCommand(150), LMessage(250), Llisting(200), LVoucher(100) and
-- LOthers1/LOthers2(100) by NumP (Read_Translate).

CREATE TABLE [Translate] (
    [Number] int NULL,
    [NumP] int NULL,
    [Type] nvarchar(255) NULL,
    [Note0] nvarchar(255) NULL,
    [Note1] nvarchar(255) NULL
);

INSERT INTO [Translate] ([Number], [NumP], [Type], [Note0], [Note1])
  WITH RECURSIVE g(n, m) AS (VALUES (1, 150), (2, 250), (3, 200), (4, 100), (5, 100)),
    r(n, i, m) AS (SELECT n, 0, m FROM g UNION ALL SELECT n, i + 1, m FROM r WHERE i < m)
  SELECT n, i, '', 'T' || n || '.' || i, 'T' || n || '.' || i FROM r;

-- Accounts: Read_TAccounts (TAccounts01-09).

CREATE TABLE [Accounts] (
    [Number] int NULL,
    [NumP] int NULL,
    [Type] nvarchar(255) NULL,
    [Note0] nvarchar(255) NULL,
    [Note1] nvarchar(255) NULL
);

INSERT INTO [Accounts] ([Number], [NumP], [Type], [Note0], [Note1])
  WITH RECURSIVE g(n, m) AS (VALUES (1, 40), (2, 43), (3, 58), (4, 34), (5, 59), (6, 54), (7, 31), (8, 42), (9, 67)),
    r(n, i, m) AS (SELECT n, 0, m FROM g UNION ALL SELECT n, i + 1, m FROM r WHERE i < m)
  SELECT n, i, '', 'Ac' || n || '.' || i, 'Ac' || n || '.' || i FROM r;

-- Additionals: Read_TAdditional (TAdditional01-18).

CREATE TABLE [Additionals] (
    [Number] int NULL,
    [NumP] int NULL,
    [Type] nvarchar(255) NULL,
    [Note0] nvarchar(255) NULL,
    [Note1] nvarchar(255) NULL
);

INSERT INTO [Additionals] ([Number], [NumP], [Type], [Note0], [Note1])
  WITH RECURSIVE g(n, m) AS (VALUES (1, 20), (2, 20), (3, 20), (4, 20), (5, 136), (6, 20), (7, 20), (8, 20), (9, 51), (10, 20), (11, 43), (12, 48), (13, 111), (14, 20), (15, 34), (16, 33), (17, 20), (18, 20)),
    r(n, i, m) AS (SELECT n, 0, m FROM g UNION ALL SELECT n, i + 1, m FROM r WHERE i < m)
  SELECT n, i, '', 'Ad' || n || '.' || i, 'Ad' || n || '.' || i FROM r;

-- Constants: Read_TConstants (TConstants01-07).

CREATE TABLE [Constants] (
    [Number] int NULL,
    [NumP] int NULL,
    [Type] nvarchar(255) NULL,
    [Note0] nvarchar(255) NULL,
    [Note1] nvarchar(255) NULL
);

INSERT INTO [Constants] ([Number], [NumP], [Type], [Note0], [Note1])
  WITH RECURSIVE g(n, m) AS (VALUES (1, 152), (2, 74), (3, 20), (4, 20), (5, 20), (6, 20), (7, 20)),
    r(n, i, m) AS (SELECT n, 0, m FROM g UNION ALL SELECT n, i + 1, m FROM r WHERE i < m)
  SELECT n, i, '', 'Co' || n || '.' || i, 'Co' || n || '.' || i FROM r;

-- Employees: Read_TEmployees (TEmployees01-07).

CREATE TABLE [Employees] (
    [Number] int NULL,
    [NumP] int NULL,
    [Type] nvarchar(255) NULL,
    [Note0] nvarchar(255) NULL,
    [Note1] nvarchar(255) NULL
);

INSERT INTO [Employees] ([Number], [NumP], [Type], [Note0], [Note1])
  WITH RECURSIVE g(n, m) AS (VALUES (1, 65), (2, 27), (3, 30), (4, 28), (5, 31), (6, 32), (7, 20)),
    r(n, i, m) AS (SELECT n, 0, m FROM g UNION ALL SELECT n, i + 1, m FROM r WHERE i < m)
  SELECT n, i, '', 'Em' || n || '.' || i, 'Em' || n || '.' || i FROM r;

-- Invoices: Read_TInvoices (TInvoices01-12).

CREATE TABLE [Invoices] (
    [Number] int NULL,
    [NumP] int NULL,
    [Type] nvarchar(255) NULL,
    [Note0] nvarchar(255) NULL,
    [Note1] nvarchar(255) NULL
);

INSERT INTO [Invoices] ([Number], [NumP], [Type], [Note0], [Note1])
  WITH RECURSIVE g(n, m) AS (VALUES (1, 80), (2, 78), (3, 81), (4, 87), (5, 58), (6, 40), (7, 62), (8, 70), (9, 52), (10, 70), (11, 111), (12, 25)),
    r(n, i, m) AS (SELECT n, 0, m FROM g UNION ALL SELECT n, i + 1, m FROM r WHERE i < m)
  SELECT n, i, '', 'In' || n || '.' || i, 'In' || n || '.' || i FROM r;

-- Models: Read_TModels (TModels01-10).

CREATE TABLE [Models] (
    [Number] int NULL,
    [NumP] int NULL,
    [Type] nvarchar(255) NULL,
    [Note0] nvarchar(255) NULL,
    [Note1] nvarchar(255) NULL
);

INSERT INTO [Models] ([Number], [NumP], [Type], [Note0], [Note1])
  WITH RECURSIVE g(n, m) AS (VALUES (1, 79), (2, 103), (3, 48), (4, 20), (5, 20), (6, 29), (7, 28), (8, 20), (9, 20), (10, 20)),
    r(n, i, m) AS (SELECT n, 0, m FROM g UNION ALL SELECT n, i + 1, m FROM r WHERE i < m)
  SELECT n, i, '', 'Mo' || n || '.' || i, 'Mo' || n || '.' || i FROM r;

-- Voucher: Read_TVoucher (TVoucher01-08).

CREATE TABLE [Voucher] (
    [Number] int NULL,
    [NumP] int NULL,
    [Type] nvarchar(255) NULL,
    [Note0] nvarchar(255) NULL,
    [Note1] nvarchar(255) NULL
);

INSERT INTO [Voucher] ([Number], [NumP], [Type], [Note0], [Note1])
  WITH RECURSIVE g(n, m) AS (VALUES (1, 35), (2, 35), (3, 61), (4, 71), (5, 36), (6, 24), (7, 44), (8, 22)),
    r(n, i, m) AS (SELECT n, 0, m FROM g UNION ALL SELECT n, i + 1, m FROM r WHERE i < m)
  SELECT n, i, '', 'Vo' || n || '.' || i, 'Vo' || n || '.' || i FROM r;

-- Warehouses: Read_TWarehouses (TWarehouses01-15).

CREATE TABLE [Warehouses] (
    [Number] int NULL,
    [NumP] int NULL,
    [Type] nvarchar(255) NULL,
    [Note0] nvarchar(255) NULL,
    [Note1] nvarchar(255) NULL
);

INSERT INTO [Warehouses] ([Number], [NumP], [Type], [Note0], [Note1])
  WITH RECURSIVE g(n, m) AS (VALUES (1, 119), (2, 59), (3, 34), (4, 27), (5, 32), (6, 62), (7, 45), (8, 45), (9, 32), (10, 41), (11, 32), (12, 40), (13, 20), (14, 25), (15, 23)),
    r(n, i, m) AS (SELECT n, 0, m FROM g UNION ALL SELECT n, i + 1, m FROM r WHERE i < m)
  SELECT n, i, '', 'Wa' || n || '.' || i, 'Wa' || n || '.' || i FROM r;

-- Keyboard: the on-screen keyboard (FrmBLA2): NumP 0-93 are the four rows of keys, plain and
-- shifted (13 + 13 + 11 + 10 keys), Note0 the Arabic (101) layout, Note1 the US layout; 94 is the
-- label of the key that switches the layout; 95 the caption of the POS keyboard (FrmKey), a keyed
-- text as the interface texts are.

CREATE TABLE [Keyboard] (
    [Number] int NULL,
    [NumP] int NULL,
    [Type] nvarchar(255) NULL,
    [Note0] nvarchar(255) NULL,
    [Note1] nvarchar(255) NULL
);

INSERT INTO [Keyboard] ([Number], [NumP], [Type], [Note0], [Note1]) VALUES
  (1, 0, '', 'ذ', '`'),
  (1, 1, '', '1', '1'),
  (1, 2, '', '2', '2'),
  (1, 3, '', '3', '3'),
  (1, 4, '', '4', '4'),
  (1, 5, '', '5', '5'),
  (1, 6, '', '6', '6'),
  (1, 7, '', '7', '7'),
  (1, 8, '', '8', '8'),
  (1, 9, '', '9', '9'),
  (1, 10, '', '0', '0'),
  (1, 11, '', '-', '-'),
  (1, 12, '', '=', '='),
  (1, 13, '', 'ّ', '~'),
  (1, 14, '', '!', '!'),
  (1, 15, '', '@', '@'),
  (1, 16, '', '#', '#'),
  (1, 17, '', '$', '$'),
  (1, 18, '', '%', '%'),
  (1, 19, '', '^', '^'),
  (1, 20, '', '&', '&'),
  (1, 21, '', '*', '*'),
  (1, 22, '', ')', '('),
  (1, 23, '', '(', ')'),
  (1, 24, '', '_', '_'),
  (1, 25, '', '+', '+'),
  (1, 26, '', 'ض', 'q'),
  (1, 27, '', 'ص', 'w'),
  (1, 28, '', 'ث', 'e'),
  (1, 29, '', 'ق', 'r'),
  (1, 30, '', 'ف', 't'),
  (1, 31, '', 'غ', 'y'),
  (1, 32, '', 'ع', 'u'),
  (1, 33, '', 'ه', 'i'),
  (1, 34, '', 'خ', 'o'),
  (1, 35, '', 'ح', 'p'),
  (1, 36, '', 'ج', '['),
  (1, 37, '', 'د', ']'),
  (1, 38, '', '\', '\'),
  (1, 39, '', 'َ', 'Q'),
  (1, 40, '', 'ً', 'W'),
  (1, 41, '', 'ُ', 'E'),
  (1, 42, '', 'ٌ', 'R'),
  (1, 43, '', 'لإ', 'T'),
  (1, 44, '', 'إ', 'Y'),
  (1, 45, '', '‘', 'U'),
  (1, 46, '', '÷', 'I'),
  (1, 47, '', '×', 'O'),
  (1, 48, '', '؛', 'P'),
  (1, 49, '', '<', '{'),
  (1, 50, '', '>', '}'),
  (1, 51, '', '|', '|'),
  (1, 52, '', 'ش', 'a'),
  (1, 53, '', 'س', 's'),
  (1, 54, '', 'ي', 'd'),
  (1, 55, '', 'ب', 'f'),
  (1, 56, '', 'ل', 'g'),
  (1, 57, '', 'ا', 'h'),
  (1, 58, '', 'ت', 'j'),
  (1, 59, '', 'ن', 'k'),
  (1, 60, '', 'م', 'l'),
  (1, 61, '', 'ك', ';'),
  (1, 62, '', 'ط', ''''),
  (1, 63, '', 'ِ', 'A'),
  (1, 64, '', 'ٍ', 'S'),
  (1, 65, '', ']', 'D'),
  (1, 66, '', '[', 'F'),
  (1, 67, '', 'لأ', 'G'),
  (1, 68, '', 'أ', 'H'),
  (1, 69, '', 'ـ', 'J'),
  (1, 70, '', '،', 'K'),
  (1, 71, '', '/', 'L'),
  (1, 72, '', ':', ':'),
  (1, 73, '', '"', '"'),
  (1, 74, '', 'ئ', 'z'),
  (1, 75, '', 'ء', 'x'),
  (1, 76, '', 'ؤ', 'c'),
  (1, 77, '', 'ر', 'v'),
  (1, 78, '', 'لا', 'b'),
  (1, 79, '', 'ى', 'n'),
  (1, 80, '', 'ة', 'm'),
  (1, 81, '', 'و', ','),
  (1, 82, '', 'ز', '.'),
  (1, 83, '', 'ظ', '/'),
  (1, 84, '', '~', 'Z'),
  (1, 85, '', 'ْ', 'X'),
  (1, 86, '', '}', 'C'),
  (1, 87, '', '{', 'V'),
  (1, 88, '', 'لآ', 'B'),
  (1, 89, '', 'آ', 'N'),
  (1, 90, '', '''', 'M'),
  (1, 91, '', ',', '<'),
  (1, 92, '', '.', '>'),
  (1, 93, '', '؟', '?'),
  (1, 94, '', 'EN', 'ع'),
  (1, 95, '', 'Kb.95', 'Kb.95');

-- Tools: the buttons of the touch screen (FrmFixed1/FrmFixed2 write them).
CREATE TABLE [Tools] (
    [Serial_Number] int NULL,
    [Tool_Name] nvarchar(255) NULL,
    [ToolTipText] int NULL,
    [ToolTipText1] nvarchar(255) NULL,
    [ToolTipText2] nvarchar(255) NULL,
    [Image] int NULL,
    [Color] nvarchar(50) NULL,
    [CodeInv] int NULL,
    [NoInv] nvarchar(50) NULL,
    [ToolType] bit NOT NULL DEFAULT 0
);

-- List: the grid columns of the list screens, read by Module01.Read_Records (Table_Number per
-- screen: the Arabic screen's number, its English twin's number + 100; Def_Serial_Number is the
-- column's place after the columns the screen adds itself, such as UUID at 0) and edited by
-- FrmFixedE. Each screen's columns follow what its code reads by name or by position (the
-- branch and date that the delete checks read, the code, name and document type...); columns
-- kept only to hold those positions are hidden (width 0). Table 8 holds the 20 columns of the
-- invoice grid that the invoice style screens (FrmZNA501-503) start from.
CREATE TABLE [List] (
    [Id] INTEGER PRIMARY KEY AUTOINCREMENT,
    [Table_Number] int NULL,
    [Serial_Number] int NULL,
    [Field_Name] nvarchar(255) NULL,
    [Field_Caption1] nvarchar(255) NULL,
    [Field_Caption2] nvarchar(255) NULL,
    [Field_Width] int NULL,
    [Def_Field_Caption2] nvarchar(255) NULL,
    [Def_Field_Width] int NULL,
    [Field_Type] nvarchar(1) NULL,
    [Def_Serial_Number] int NULL
);

CREATE TEMP TABLE [ListCap] ([Field] text PRIMARY KEY, [Type] text, [Width] int, [Caption0] text, [Caption1] text);

INSERT INTO [ListCap] VALUES
  ('ACC_A.Addr1', 'S', 120, 'العنوان', 'Address'),
  ('ACC_A.Identity', 'S', 110, 'الرقم الضريبي', 'VAT No'),
  ('ACC_A.Phone3', 'S', 100, 'الجوال', 'Mobile'),
  ('ACC_B.Addr6', 'S', 90, 'الفرع', 'Branch'),
  ('ACC_B.Code', 'S', 90, 'الرمز', 'Code'),
  ('ACC_B.Name', 'S', 200, 'الإسم', 'Name'),
  ('ACC_B.Nationality', 'S', 90, 'الجنسية', 'Nationality'),
  ('ACC_B.SSelect', 'S', 30, 'تحديد', 'Select'),
  ('ACC_D_E.Abeer', 'S', 150, 'البيان', 'Description'),
  ('ACC_D_E.Amount', 'N', 100, 'المبلغ', 'Amount'),
  ('ACC_D_E.Audit', 'B', 50, 'مدقق', 'Audited'),
  ('ACC_D_E.CCode', 'S', 90, 'رمز مركز التكلفة', 'Cost Center Code'),
  ('ACC_D_E.CodeD', 'S', 90, 'رمز الصندوق', 'Cash Account Code'),
  ('ACC_D_E.Customer', 'S', 150, 'مركز التكلفة', 'Cost Center'),
  ('ACC_D_E.E_Code', 'S', 90, 'رمز الحساب', 'Account Code'),
  ('ACC_D_E.E_Date', 'D', 90, 'التاريخ', 'Date'),
  ('ACC_D_E.E_Maden', 'N', 100, 'مدين', 'Debit'),
  ('ACC_D_E.E_Money', 'S', 90, 'العملة', 'Currency'),
  ('ACC_D_E.E_Note', 'S', 150, 'البيان', 'Description'),
  ('ACC_D_E.E_SolM', 'N', 70, 'سعر الصرف', 'Exchange Rate'),
  ('ACC_D_E.Name', 'S', 200, 'الإسم', 'Name'),
  ('ACC_D_E.NameD', 'S', 90, 'الفرع', 'Branch'),
  ('ACC_D_E.NoInv', 'S', 110, 'نوع المستند', 'Document Type'),
  ('ACC_D_E.NumB', 'N', 60, 'الرقم', 'No'),
  ('ACC_D_E.NumRec', 'S', 90, 'رقم الإيصال', 'Receipt No'),
  ('ACC_D_E.SSend', 'S', 60, 'الترحيل', 'Posting'),
  ('ACC_D_E.UserName', 'S', 90, 'المستخدم', 'User'),
  ('ASale1', 'N', 80, 'متوسط سعر البيع 1', 'Average Sale Price 1'),
  ('Abeer', 'S', 150, 'البيان', 'Description'),
  ('AccName', 'S', 180, 'إسم الحساب', 'Account Name'),
  ('Addr1', 'S', 120, 'العنوان', 'Address'),
  ('Addr2', 'S', 100, 'المدينة', 'City'),
  ('Addr3', 'S', 100, 'الحي', 'District'),
  ('Addr4', 'S', 100, 'الشارع', 'Street'),
  ('Addr5', 'S', 90, 'الرمز البريدي', 'Postal Code'),
  ('Addr6', 'S', 90, 'الفرع', 'Branch'),
  ('Allow', 'N', 70, 'السماح', 'Allowance'),
  ('Amount', 'N', 100, 'المبلغ', 'Amount'),
  ('Audit', 'B', 50, 'مدقق', 'Audited'),
  ('B_NumNow1', 'N', 80, 'الكمية الحالية (المستودع) 1', 'Current Qty (Warehouse) 1'),
  ('Bak', 'N', 90, 'الرصيد السابق', 'Previous Balance'),
  ('BarCode', 'S', 100, 'الباركود', 'Barcode'),
  ('Birthday', 'D', 90, 'تاريخ الميلاد', 'Birthday'),
  ('CCode', 'S', 90, 'رمز مركز التكلفة', 'Cost Center Code'),
  ('Code', 'S', 90, 'الرمز', 'Code'),
  ('Code1', 'S', 90, 'رمز الحساب الأول', 'First Account Code'),
  ('Code2', 'S', 90, 'رمز الحساب الثاني', 'Second Account Code'),
  ('Code3', 'S', 90, 'رمز الحساب الثالث', 'Third Account Code'),
  ('CodeA', 'S', 90, 'رمز الحساب', 'Account Code'),
  ('CodeD', 'S', 90, 'رمز الصندوق', 'Cash Account Code'),
  ('CodeG', 'S', 90, 'رمز المادة البديلة', 'Alternative Item'),
  ('CodeI', 'S', 90, 'رمز المادة', 'Item Code'),
  ('CodeR', 'S', 90, 'رمز الحساب الرئيسي', 'Parent Code'),
  ('Color', 'S', 70, 'اللون', 'Color'),
  ('Cost', 'N', 90, 'التكلفة', 'Cost'),
  ('Customer', 'S', 150, 'مركز التكلفة', 'Cost Center'),
  ('Daen', 'N', 100, 'دائن', 'Credit'),
  ('Daen1', 'N', 90, 'دائن الشهر 1', 'Credit Month 1'),
  ('Daen10', 'N', 90, 'دائن الشهر 10', 'Credit Month 10'),
  ('Daen11', 'N', 90, 'دائن الشهر 11', 'Credit Month 11'),
  ('Daen12', 'N', 90, 'دائن الشهر 12', 'Credit Month 12'),
  ('Daen2', 'N', 90, 'دائن الشهر 2', 'Credit Month 2'),
  ('Daen3', 'N', 90, 'دائن الشهر 3', 'Credit Month 3'),
  ('Daen4', 'N', 90, 'دائن الشهر 4', 'Credit Month 4'),
  ('Daen5', 'N', 90, 'دائن الشهر 5', 'Credit Month 5'),
  ('Daen6', 'N', 90, 'دائن الشهر 6', 'Credit Month 6'),
  ('Daen7', 'N', 90, 'دائن الشهر 7', 'Credit Month 7'),
  ('Daen8', 'N', 90, 'دائن الشهر 8', 'Credit Month 8'),
  ('Daen9', 'N', 90, 'دائن الشهر 9', 'Credit Month 9'),
  ('Date', 'D', 90, 'التاريخ', 'Date'),
  ('Date1', 'D', 90, 'تاريخ الإنتاج', 'Production Date'),
  ('Date2', 'D', 90, 'تاريخ الصلاحية', 'Expiry Date'),
  ('Day', 'S', 60, 'يوم الدفع', 'Pay Day'),
  ('DefType', 'N', 60, 'الوحدة الافتراضية', 'Default Unit'),
  ('Discount', 'N', 70, 'الحسم', 'Discount'),
  ('EMail', 'S', 150, 'البريد الإلكتروني', 'E-Mail'),
  ('E_Code', 'S', 90, 'رمز الحساب', 'Account Code'),
  ('E_Daen', 'N', 100, 'دائن', 'Credit'),
  ('E_Date', 'D', 90, 'التاريخ', 'Date'),
  ('E_Maden', 'N', 100, 'مدين', 'Debit'),
  ('E_Money', 'S', 90, 'العملة', 'Currency'),
  ('E_Note', 'S', 150, 'البيان', 'Description'),
  ('E_NumInv', 'S', 90, 'رقم الفاتورة', 'Invoice No'),
  ('E_SolM', 'N', 70, 'سعر الصرف', 'Exchange Rate'),
  ('EmpName', 'S', 180, 'إسم الموظف', 'Employee Name'),
  ('EmpNameE', 'S', 150, 'الإسم الثاني', 'Second Name'),
  ('FDate', 'D', 90, 'تاريخ الإصدار', 'Issue Date'),
  ('FNum1', 'N', 80, 'الكمية الافتتاحية', 'Opening Qty'),
  ('FNum2', 'N', 80, 'الكمية الافتتاحية 2', 'Opening Qty 2'),
  ('FRased', 'N', 90, 'الرصيد الافتتاحي', 'Opening Balance'),
  ('Father', 'S', 90, 'إسم الأب', 'Father'),
  ('Fax', 'S', 90, 'فاكس', 'Fax'),
  ('FileName', 'S', 90, 'ملف الصورة', 'Picture File'),
  ('FirstName', 'S', 120, 'الإسم', 'First Name'),
  ('GCode', 'S', 90, 'الباركود', 'Barcode'),
  ('GNum', 'N', 60, 'رقم المجموعة', 'Group No'),
  ('G_Code', 'S', 90, 'رمز المادة', 'Item Code'),
  ('G_Color', 'S', 70, 'اللون', 'Color'),
  ('G_Discount', 'N', 70, 'حسم السطر', 'Line Discount'),
  ('G_Mensure', 'S', 70, 'القياس', 'Size'),
  ('G_Name', 'S', 180, 'إسم المادة', 'Item Name'),
  ('G_Note', 'S', 120, 'ملاحظات المادة', 'Item Notes'),
  ('G_SGroup', 'S', 110, 'المجموعة', 'Group'),
  ('G_Total', 'N', 100, 'إجمالي السطر', 'Line Total'),
  ('Gather', 'N', 50, 'تجميع', 'Assembly'),
  ('Gift', 'B', 50, 'هدايا', 'Gifts'),
  ('Hour1', 'S', 70, 'وقت الدخول', 'Time In'),
  ('Hour2', 'S', 70, 'وقت الخروج', 'Time Out'),
  ('Hours', 'N', 60, 'الساعات', 'Hours'),
  ('Hours1', 'N', 60, 'ساعات إضافية', 'Extra Hours'),
  ('Hours2', 'N', 60, 'ساعات التأخير', 'Late Hours'),
  ('IDExpiryDate', 'D', 90, 'انتهاء الهوية', 'ID Expiry'),
  ('IDIssueDate', 'D', 90, 'إصدار الهوية', 'ID Issue'),
  ('IDNumber', 'S', 100, 'رقم الهوية', 'ID No'),
  ('IIf(Max(Stock_A.GCode) = Max(Stock_F_G.Type), Max(Stock_A.GCode), '''') AS SType3', 'S', 70, 'الوحدة الثالثة', 'Unit 3'),
  ('IIf(Max(Stock_A.Type1) = Max(Stock_F_G.Type), Max(Stock_A.Type1), '''') AS SType1', 'S', 70, 'الوحدة الأولى', 'Unit 1'),
  ('IIf(Max(Stock_A.Type2) = Max(Stock_F_G.Type), Max(Stock_A.Type2), '''') AS SType2', 'S', 70, 'الوحدة الثانية', 'Unit 2'),
  ('Identity', 'S', 110, 'الرقم الضريبي', 'VAT No'),
  ('Job', 'S', 100, 'العمل', 'Job'),
  ('JobType', 'S', 100, 'الوظيفة', 'Job'),
  ('JoiningDate', 'D', 90, 'تاريخ التعيين', 'Joining Date'),
  ('Kind', 'S', 90, 'الفرع', 'Branch'),
  ('KindR', 'S', 90, 'التصنيف', 'Category'),
  ('LSale1', 'N', 80, 'آخر سعر بيع 1', 'Last Sale Price 1'),
  ('LSale2', 'N', 80, 'آخر سعر بيع 2', 'Last Sale Price 2'),
  ('LastDate', 'D', 120, 'آخر تعديل', 'Last Modified'),
  ('LastName', 'S', 120, 'الكنية', 'Last Name'),
  ('LeavingDate', 'D', 90, 'تاريخ ترك العمل', 'Leaving Date'),
  ('MVAT', 'N', 90, 'الضريبة', 'VAT'),
  ('Maden', 'N', 100, 'مدين', 'Debit'),
  ('Maden1', 'N', 90, 'مدين الشهر 1', 'Debit Month 1'),
  ('Maden10', 'N', 90, 'مدين الشهر 10', 'Debit Month 10'),
  ('Maden11', 'N', 90, 'مدين الشهر 11', 'Debit Month 11'),
  ('Maden12', 'N', 90, 'مدين الشهر 12', 'Debit Month 12'),
  ('Maden2', 'N', 90, 'مدين الشهر 2', 'Debit Month 2'),
  ('Maden3', 'N', 90, 'مدين الشهر 3', 'Debit Month 3'),
  ('Maden4', 'N', 90, 'مدين الشهر 4', 'Debit Month 4'),
  ('Maden5', 'N', 90, 'مدين الشهر 5', 'Debit Month 5'),
  ('Maden6', 'N', 90, 'مدين الشهر 6', 'Debit Month 6'),
  ('Maden7', 'N', 90, 'مدين الشهر 7', 'Debit Month 7'),
  ('Maden8', 'N', 90, 'مدين الشهر 8', 'Debit Month 8'),
  ('Maden9', 'N', 90, 'مدين الشهر 9', 'Debit Month 9'),
  ('Maker', 'S', 90, 'الشركة الصانعة', 'Maker'),
  ('Max(ACC_B.Allow) AS SAllow', 'N', 80, 'الهدف', 'Target'),
  ('Max(ACC_B.FRased) AS SRate', 'N', 70, 'النسبة', 'Rate'),
  ('Mensure', 'S', 70, 'القياس', 'Size'),
  ('Money', 'S', 90, 'العملة', 'Currency'),
  ('Mos', 'N', 50, 'المستوى', 'Level'),
  ('Mother', 'S', 90, 'إسم الأم', 'Mother'),
  ('Moving', 'N', 90, 'الحركة', 'Movement'),
  ('NDoc', 'N', 70, 'عدد الوثائق', 'Documents'),
  ('NH', 'N', 60, 'نسبة الربح', 'Profit Rate'),
  ('NOrder', 'S', 80, 'رقم الطلبية', 'Order No'),
  ('Name', 'S', 200, 'الإسم', 'Name'),
  ('Name1', 'S', 150, 'الحساب الأول', 'First Account'),
  ('Name2', 'S', 150, 'الحساب الثاني', 'Second Account'),
  ('Name3', 'S', 150, 'الحساب الثالث', 'Third Account'),
  ('NameA', 'S', 200, 'إسم المادة', 'Item Name'),
  ('NameD', 'S', 90, 'الفرع', 'Branch'),
  ('NameE', 'S', 150, 'الإسم الثاني', 'Second Name'),
  ('NameI', 'S', 180, 'إسم المادة', 'Item Name'),
  ('NameR', 'S', 150, 'الحساب الرئيسي', 'Parent Account'),
  ('Nationality', 'S', 90, 'الجنسية', 'Nationality'),
  ('NetTotal', 'N', 100, 'الصافي', 'Net'),
  ('NoInv', 'S', 110, 'نوع المستند', 'Document Type'),
  ('NoPec', 'S', 90, 'رقم القطعة', 'Part No'),
  ('NoPecE', 'S', 80, 'رقم القطعة E', 'Part No E'),
  ('NoTK', 'S', 90, 'الفرع', 'Branch'),
  ('NoTKE', 'S', 80, 'الفرع E', 'Branch E'),
  ('NoVAT', 'N', 90, 'بدون ضريبة', 'Without VAT'),
  ('Note', 'S', 150, 'ملاحظات', 'Notes'),
  ('NoteA', 'S', 150, 'البيان', 'Description'),
  ('Notes', 'S', 150, 'ملاحظات', 'Notes'),
  ('NumB', 'N', 60, 'الرقم', 'No'),
  ('NumDoc', 'S', 90, 'رقم الوثيقة', 'Document No'),
  ('NumG', 'N', 60, 'كمية الهدية', 'Gift Qty'),
  ('NumHigh', 'N', 70, 'الحد الأعلى', 'Maximum Level'),
  ('NumIn1', 'N', 80, 'الكمية الواردة', 'Qty In'),
  ('NumIn2', 'N', 80, 'الكمية الواردة 2', 'Qty In 2'),
  ('NumInv', 'S', 90, 'رقم المستند', 'Document No'),
  ('NumLow', 'N', 70, 'حد الطلب', 'Reorder Level'),
  ('NumNow1', 'N', 80, 'الكمية الحالية', 'Current Qty'),
  ('NumNow2', 'N', 80, 'الكمية الحالية 2', 'Current Qty 2'),
  ('NumOrder', 'S', 90, 'رقم الطلبية', 'Order No'),
  ('NumOut1', 'N', 80, 'الكمية الصادرة', 'Qty Out'),
  ('NumOut2', 'N', 80, 'الكمية الصادرة 2', 'Qty Out 2'),
  ('NumRec', 'S', 90, 'رقم الإيصال', 'Receipt No'),
  ('NumRec1', 'S', 90, 'رقم الشيك', 'Cheque No'),
  ('NumRec2', 'S', 90, 'البنك', 'Bank'),
  ('NumRec3', 'S', 90, 'الفرع البنكي', 'Bank Branch'),
  ('NumT', 'N', 60, 'كمية الشراء للهدية', 'Qty For Gift'),
  ('NumType', 'N', 60, 'عامل التحويل', 'Unit Factor'),
  ('OSale1', 'N', 80, 'سعر العرض 1', 'Offer Price 1'),
  ('OSale2', 'N', 80, 'سعر العرض 2', 'Offer Price 2'),
  ('Origin', 'S', 90, 'بلد المنشأ', 'Origin'),
  ('Others', 'N', 80, 'مصاريف أخرى', 'Other Charges'),
  ('PDate', 'D', 90, 'تاريخ الدفع', 'Payment Date'),
  ('Part1', 'S', 90, 'المستفيد', 'Beneficiary'),
  ('PassportExpiryDate', 'D', 90, 'انتهاء الجواز', 'Passport Expiry'),
  ('PassportIssueDate', 'D', 90, 'إصدار الجواز', 'Passport Issue'),
  ('PassportNo', 'S', 100, 'رقم الجواز', 'Passport No'),
  ('PayPer', 'N', 70, 'مدة السداد', 'Payment Term'),
  ('PayTime', 'S', 80, 'مدة الدفع', 'Payment Term'),
  ('Phone1', 'S', 100, 'هاتف 1', 'Phone 1'),
  ('Phone2', 'S', 100, 'هاتف 2', 'Phone 2'),
  ('Phone3', 'S', 100, 'الجوال', 'Mobile'),
  ('Place', 'S', 90, 'مكان التخزين', 'Location'),
  ('Price1', 'N', 80, 'السعر 1', 'Price 1'),
  ('Price2', 'N', 80, 'السعر 2', 'Price 2'),
  ('Price3', 'N', 80, 'السعر 3', 'Price 3'),
  ('Profit', 'N', 80, 'الربح', 'Profit'),
  ('Pur01', 'N', 90, 'سعر الشراء', 'Purchase Price'),
  ('Pur02', 'N', 80, 'سعر الشراء 02', 'Purchase Price 02'),
  ('Pur03', 'N', 80, 'سعر الشراء 03', 'Purchase Price 03'),
  ('Pur04', 'N', 80, 'سعر الشراء 04', 'Purchase Price 04'),
  ('Pur05', 'N', 80, 'سعر الشراء 05', 'Purchase Price 05'),
  ('Pur06', 'N', 80, 'سعر الشراء 06', 'Purchase Price 06'),
  ('Pur11', 'N', 80, 'سعر الشراء 11', 'Purchase Price 11'),
  ('Pur12', 'N', 80, 'سعر الشراء 12', 'Purchase Price 12'),
  ('Pur13', 'N', 80, 'سعر الشراء 13', 'Purchase Price 13'),
  ('Pur14', 'N', 80, 'سعر الشراء 14', 'Purchase Price 14'),
  ('Pur15', 'N', 80, 'سعر الشراء 15', 'Purchase Price 15'),
  ('Pur16', 'N', 80, 'سعر الشراء 16', 'Purchase Price 16'),
  ('PurF11', 'N', 80, 'سعر الشراء F11', 'Purchase Price F11'),
  ('PurF12', 'N', 80, 'سعر الشراء F12', 'Purchase Price F12'),
  ('PurF21', 'N', 80, 'سعر الشراء F21', 'Purchase Price F21'),
  ('PurF22', 'N', 80, 'سعر الشراء F22', 'Purchase Price F22'),
  ('Qty', 'N', 70, 'الكمية', 'Qty'),
  ('Qty1', 'N', 80, 'الكمية 1', 'Qty 1'),
  ('Qty2', 'N', 80, 'الكمية 2', 'Qty 2'),
  ('Qty3', 'N', 80, 'الكمية 3', 'Qty 3'),
  ('QtyIn', 'N', 80, 'الكمية الواردة', 'Qty In'),
  ('QtyNow', 'N', 80, 'الكمية المتبقية', 'Remaining Qty'),
  ('QtyOut', 'N', 80, 'الكمية الصادرة', 'Qty Out'),
  ('Quality', 'S', 90, 'النوعية', 'Quality'),
  ('RDaen', 'N', 100, 'دائن بعملة الحساب', 'Credit (Account Currency)'),
  ('RDaen1', 'N', 90, 'دائن 1 بعملة الحساب', 'Credit 1 (Account Currency)'),
  ('RDaen2', 'N', 90, 'دائن 2 بعملة الحساب', 'Credit 2 (Account Currency)'),
  ('RMaden', 'N', 100, 'مدين بعملة الحساب', 'Debit (Account Currency)'),
  ('RMaden1', 'N', 90, 'مدين 1 بعملة الحساب', 'Debit 1 (Account Currency)'),
  ('RMaden2', 'N', 90, 'مدين 2 بعملة الحساب', 'Debit 2 (Account Currency)'),
  ('RMoney', 'S', 60, 'رمز العملة', 'Currency Symbol'),
  ('Rased', 'N', 100, 'الرصيد', 'Balance'),
  ('Rased1', 'N', 90, 'رصيد الكمية', 'Qty Balance'),
  ('Rased2', 'N', 90, 'الرصيد بعد الحركة', 'Balance After'),
  ('RecInv', 'S', 80, 'رقم المرجع', 'Reference No'),
  ('ResidentExpiryDate', 'D', 90, 'انتهاء الإقامة', 'Residence Expiry'),
  ('ResidentFileNo', 'S', 100, 'رقم الإقامة', 'Residence No'),
  ('ResidentIssueDate', 'D', 90, 'إصدار الإقامة', 'Residence Issue'),
  ('SG_NumCode', 'S', 80, 'حالة المادة', 'Item State'),
  ('SGroup', 'S', 110, 'المجموعة', 'Group'),
  ('SNoName', 'S', 60, 'النوع', 'Type'),
  ('SNumDoc', 'S', 90, 'رقم الوثيقة', 'Document No'),
  ('SNumInv', 'S', 90, 'رقم المستند', 'Document No'),
  ('SPart', 'S', 80, 'الفرع', 'Branch'),
  ('SPay', 'S', 90, 'الفرع', 'Branch'),
  ('SQtyInAll', 'N', 80, 'مجموع المرتجع', 'Total Returned'),
  ('SRased', 'S', 60, 'نوع الرصيد', 'Balance Type'),
  ('SSelect', 'S', 30, 'تحديد', 'Select'),
  ('SSend', 'S', 60, 'الترحيل', 'Posting'),
  ('STable1.SPayment AS SPayment1', 'N', 100, 'المسدد حتى التاريخ', 'Paid To Date'),
  ('STable2.SPayment AS SPayment2', 'N', 100, 'المسدد بعد التاريخ', 'Paid After Date'),
  ('Salary', 'N', 90, 'الراتب', 'Salary'),
  ('Sale01', 'N', 90, 'سعر المفرق', 'Retail Price'),
  ('Sale02', 'N', 90, 'سعر الجملة', 'Wholesale Price'),
  ('Sale03', 'N', 80, 'سعر البيع 03', 'Sale Price 03'),
  ('Sale04', 'N', 80, 'سعر البيع 04', 'Sale Price 04'),
  ('Sale05', 'N', 80, 'سعر البيع 05', 'Sale Price 05'),
  ('Sale06', 'N', 80, 'سعر البيع 06', 'Sale Price 06'),
  ('Sale11', 'N', 80, 'سعر البيع 11', 'Sale Price 11'),
  ('Sale12', 'N', 80, 'سعر البيع 12', 'Sale Price 12'),
  ('Sale13', 'N', 80, 'سعر البيع 13', 'Sale Price 13'),
  ('Sale14', 'N', 80, 'سعر البيع 14', 'Sale Price 14'),
  ('Sale15', 'N', 80, 'سعر البيع 15', 'Sale Price 15'),
  ('Sale16', 'N', 80, 'سعر البيع 16', 'Sale Price 16'),
  ('SalesMan', 'S', 100, 'البائع', 'Salesman'),
  ('Send', 'B', 50, 'مرحل', 'Posted'),
  ('SendS', 'S', 60, 'الترحيل', 'Posting'),
  ('Serial', 'S', 90, 'الرقم التسلسلي', 'Serial No'),
  ('Serial1', 'S', 80, 'تسلسل 1', 'Serial 1'),
  ('Serial2', 'S', 80, 'تسلسل 2', 'Serial 2'),
  ('Shift', 'S', 70, 'الوردية', 'Shift'),
  ('Sol', 'N', 90, 'سقف الحساب', 'Credit Limit'),
  ('SolD', 'N', 90, 'المدفوع', 'Paid'),
  ('SolH', 'N', 80, 'الحسم', 'Discount'),
  ('SolM', 'N', 70, 'سعر الصرف', 'Exchange Rate'),
  ('SolNet', 'N', 100, 'الصافي', 'Net'),
  ('SolOther', 'N', 80, 'مصاريف أخرى', 'Other Charges'),
  ('SolPay', 'N', 90, 'الباقي', 'Remaining'),
  ('SolRet', 'N', 80, 'التكلفة', 'Cost'),
  ('Source', 'S', 90, 'المصدر', 'Source'),
  ('Stock', 'S', 100, 'المستودع', 'Warehouse'),
  ('Stock_F.CCode', 'S', 90, 'رمز مركز التكلفة', 'Cost Center Code'),
  ('Stock_F.Code', 'S', 90, 'الرمز', 'Code'),
  ('Stock_F.Customer', 'S', 150, 'مركز التكلفة', 'Cost Center'),
  ('Stock_F.Date', 'D', 90, 'التاريخ', 'Date'),
  ('Stock_F.Date AS InvDate', 'D', 90, 'تاريخ الفاتورة', 'Invoice Date'),
  ('Stock_F.MVAT', 'N', 90, 'الضريبة', 'VAT'),
  ('Stock_F.Money', 'S', 90, 'العملة', 'Currency'),
  ('Stock_F.Name', 'S', 200, 'الإسم', 'Name'),
  ('Stock_F.NoInv', 'S', 110, 'نوع المستند', 'Document Type'),
  ('Stock_F.Note', 'S', 150, 'ملاحظات', 'Notes'),
  ('Stock_F.NumB', 'N', 60, 'الرقم', 'No'),
  ('Stock_F.NumB AS InvNumB', 'N', 70, 'رقم الفاتورة', 'Invoice No'),
  ('Stock_F.NumInv', 'S', 90, 'رقم المستند', 'Document No'),
  ('Stock_F.NumOrder', 'S', 90, 'رقم الطلبية', 'Order No'),
  ('Stock_F.SalesMan', 'S', 100, 'البائع', 'Salesman'),
  ('Stock_F.SolH', 'N', 80, 'الحسم', 'Discount'),
  ('Stock_F.SolM', 'N', 70, 'سعر الصرف', 'Exchange Rate'),
  ('Stock_F.SolNet', 'N', 100, 'الصافي', 'Net'),
  ('Stock_F.TPay', 'S', 90, 'طريقة الدفع', 'Payment Method'),
  ('Stock_F.TPay AS InvTPay', 'S', 90, 'طريقة دفع الفاتورة', 'Invoice Payment'),
  ('Stock_F.TPayE', 'S', 90, 'الفرع', 'Branch'),
  ('Stock_F.Total', 'N', 100, 'الإجمالي', 'Total'),
  ('Stock_F.Total AS InvTotal', 'N', 100, 'قيمة الفاتورة', 'Invoice Total'),
  ('Stock_F_G.Code', 'S', 90, 'الرمز', 'Code'),
  ('Stock_F_G.Code AS Code', 'S', 90, 'الرمز', 'Code'),
  ('Stock_F_G.Color AS G_Color', 'S', 70, 'اللون', 'Color'),
  ('Stock_F_G.Date', 'D', 90, 'التاريخ', 'Date'),
  ('Stock_F_G.Mensure AS G_Mensure', 'S', 70, 'القياس', 'Size'),
  ('Stock_F_G.Name', 'S', 200, 'الإسم', 'Name'),
  ('Stock_F_G.Name AS Name', 'S', 200, 'الإسم', 'Name'),
  ('Stock_F_G.SGroup', 'S', 110, 'المجموعة', 'Group'),
  ('Stock_F_G.SGroup AS Sgroup', 'S', 110, 'المجموعة', 'Group'),
  ('Style', 'S', 90, 'الموديل', 'Model'),
  ('Sum(IIf(Stock_A.GCode = Stock_F_G.Type, [NetTotal], 0)) AS Price3', 'N', 80, 'السعر 3', 'Price 3'),
  ('Sum(IIf(Stock_A.GCode = Stock_F_G.Type, [QtyOut] - [QtyIn], 0)) AS Qty3', 'N', 80, 'الكمية 3', 'Qty 3'),
  ('Sum(IIf(Stock_A.Type1 = Stock_F_G.Type, [NetTotal], 0)) AS Price1', 'N', 80, 'السعر 1', 'Price 1'),
  ('Sum(IIf(Stock_A.Type1 = Stock_F_G.Type, [QtyOut] - [QtyIn], 0)) AS Qty1', 'N', 80, 'الكمية 1', 'Qty 1'),
  ('Sum(IIf(Stock_A.Type2 = Stock_F_G.Type, [NetTotal], 0)) AS Price2', 'N', 80, 'السعر 2', 'Price 2'),
  ('Sum(IIf(Stock_A.Type2 = Stock_F_G.Type, [QtyOut] - [QtyIn], 0)) AS Qty2', 'N', 80, 'الكمية 2', 'Qty 2'),
  ('Sum(IIf(Stock_F_G.Type = Stock_A.GCode, [QtyIn], 0)) AS Sothers', 'N', 80, 'المرتجع بالوحدة 3', 'Returned Unit 3'),
  ('Sum(IIf(Stock_F_G.Type = Stock_A.GCode, [QtyOut], 0)) AS SSVAT', 'N', 80, 'المبيع بالوحدة 3', 'Sold Unit 3'),
  ('Sum(IIf(Stock_F_G.Type = Stock_A.Type1, [QtyIn], 0)) AS SQtyIn', 'N', 80, 'المرتجع بالوحدة 1', 'Returned Unit 1'),
  ('Sum(IIf(Stock_F_G.Type = Stock_A.Type1, [QtyOut], 0)) AS Fqty', 'N', 80, 'المبيع بالوحدة 1', 'Sold Unit 1'),
  ('Sum(IIf(Stock_F_G.Type = Stock_A.Type2, [QtyIn], 0)) AS Ssdiscount', 'N', 80, 'المرتجع بالوحدة 2', 'Returned Unit 2'),
  ('Sum(IIf(Stock_F_G.Type = Stock_A.Type2, [QtyOut], 0)) AS QtyNow', 'N', 80, 'الكمية المتبقية', 'Remaining Qty'),
  ('Sum(IIf([CodeInv] <> 10, [QtyIn], 0)) AS SumIn1', 'N', 90, 'الكمية الواردة', 'Qty In'),
  ('Sum(IIf([CodeInv] = 10, [QtyIn], 0)) AS SFQty', 'N', 90, 'الكمية الافتتاحية', 'Opening Qty'),
  ('Sum(IIf([QtyIn] <> 0, Abs([NetTotal]), 0)) AS SumIn2', 'N', 100, 'قيمة الوارد', 'Value In'),
  ('Sum(IIf([QtyOut] <> 0, Abs([NetTotal]), 0)) AS Sstotal', 'N', 100, 'قيمة المبيعات', 'Sales Value'),
  ('Sum(IIf([QtyOut] <> 0, Abs([NetTotal]), 0)) AS SumOut', 'N', 100, 'قيمة الصادر', 'Value Out'),
  ('Sum([Daen]) AS SDaen', 'N', 100, 'مجموع الدائن', 'Total Credit'),
  ('Sum([G_SolRet] * [QtyOut]) AS Scost', 'N', 90, 'التكلفة', 'Cost'),
  ('Sum([G_Total]) AS SG_Total', 'N', 100, 'مجموع القيمة', 'Total Value'),
  ('Sum([Maden]) AS SMaden', 'N', 100, 'مجموع المدين', 'Total Debit'),
  ('Sum([NetTotal]) AS SNetTotal', 'N', 100, 'الصافي', 'Net'),
  ('Sum([Profit] * [QtyOut]) AS Sprofit', 'N', 100, 'الربح', 'Profit'),
  ('Sum([QtyIn]) AS SQtyIn', 'N', 80, 'المرتجع بالوحدة 1', 'Returned Unit 1'),
  ('Sum([QtyOut]) AS SQtyOut', 'N', 80, 'مجموع الصادر', 'Total Out'),
  ('Sum([QtyOut]) AS SumIn3', 'N', 90, 'الكمية الصادرة', 'Qty Out'),
  ('Sum([RDaen1]) AS SRDaen1', 'N', 100, 'مجموع الدائن 1', 'Total Credit 1'),
  ('Sum([RDaen2]) AS SRDaen2', 'N', 100, 'مجموع الدائن 2', 'Total Credit 2'),
  ('Sum([RDaen]) AS SRDaen', 'N', 100, 'مجموع الدائن بعملة الحساب', 'Total Credit (Account Currency)'),
  ('Sum([RMaden1]) AS SRMaden1', 'N', 100, 'مجموع المدين 1', 'Total Debit 1'),
  ('Sum([RMaden2]) AS SRMaden2', 'N', 100, 'مجموع المدين 2', 'Total Debit 2'),
  ('Sum([RMaden]) AS SRMaden', 'N', 100, 'مجموع المدين بعملة الحساب', 'Total Debit (Account Currency)'),
  ('TDate', 'D', 90, 'تاريخ الاستحقاق', 'Due Date'),
  ('TPay', 'S', 90, 'طريقة الدفع', 'Payment Method'),
  ('TPayE', 'S', 90, 'الفرع', 'Branch'),
  ('TSale', 'S', 90, 'طريقة التسعير', 'Price Level'),
  ('TVAT', 'N', 80, 'مبلغ الضريبة', 'VAT Amount'),
  ('Text01', 'S', 90, 'حقل إضافي 1', 'Extra Field 1'),
  ('Text02', 'S', 90, 'حقل إضافي 2', 'Extra Field 2'),
  ('Text03', 'S', 90, 'حقل إضافي 3', 'Extra Field 3'),
  ('Text04', 'S', 90, 'حقل إضافي 4', 'Extra Field 4'),
  ('Times', 'N', 60, 'المرات', 'Times'),
  ('Times1', 'N', 60, 'مرات إضافية', 'Extra Times'),
  ('Times2', 'N', 60, 'مرات التأخير', 'Late Times'),
  ('Total', 'N', 100, 'الإجمالي', 'Total'),
  ('Type', 'S', 70, 'الوحدة', 'Unit'),
  ('Type1', 'S', 70, 'الوحدة الأولى', 'Unit 1'),
  ('Type2', 'S', 70, 'الوحدة الثانية', 'Unit 2'),
  ('Type3', 'S', 70, 'الوحدة الثالثة', 'Unit 3'),
  ('TypeE', 'S', 40, 'نوع السطر', 'Line Kind'),
  ('TypeG1', 'S', 70, 'وحدة الهدية', 'Gift Unit'),
  ('TypeG2', 'S', 70, 'وحدة الشراء للهدية', 'Purchase Unit For Gift'),
  ('UFNum1', 'N', 80, 'الافتتاحي بالوحدة 1', 'Opening Qty (Unit) 1'),
  ('UFNum2', 'N', 80, 'الافتتاحي بالوحدة 2', 'Opening Qty (Unit) 2'),
  ('UNumIn1', 'N', 80, 'الوارد بالوحدة 1', 'Qty In (Unit) 1'),
  ('UNumIn2', 'N', 80, 'الوارد بالوحدة 2', 'Qty In (Unit) 2'),
  ('UNumNow1', 'N', 80, 'الحالي بالوحدة 1', 'Current Qty (Unit) 1'),
  ('UNumNow2', 'N', 80, 'الحالي بالوحدة 2', 'Current Qty (Unit) 2'),
  ('UNumOut1', 'N', 80, 'الصادر بالوحدة 1', 'Qty Out (Unit) 1'),
  ('UNumOut2', 'N', 80, 'الصادر بالوحدة 2', 'Qty Out (Unit) 2'),
  ('UPrice', 'N', 80, 'السعر', 'Price'),
  ('UserName', 'S', 90, 'المستخدم', 'User'),
  ('VAT', 'N', 60, 'الضريبة', 'VAT'),
  ('WSale1', 'N', 80, 'سعر الجملة 1', 'Wholesale Price 1'),
  ('WSale2', 'N', 80, 'سعر الجملة 2', 'Wholesale Price 2'),
  ('Web', 'S', 120, 'الموقع', 'Web Site'),
  ('[G_Code] AS G_Code', 'S', 90, 'رمز المادة', 'Item Code'),
  ('[Stock] AS Sstock', 'S', 100, 'المستودع', 'Warehouse');

CREATE TEMP TABLE [ListCols] ([Table_Number] int PRIMARY KEY, [Columns] text);

INSERT INTO [ListCols] VALUES
  (1, 'Code;Name;CodeR;NameR;Mos;SNoName~SNoNameE;Maden;Daen;Bak;Rased;SRased~SRasedE;Money;KindR;Note;Date;Kind;UserName@0;LastDate@0;SSelect'),  -- FrmAAA01, FrmAAA13, FrmAAA66, FrmAAE01, FrmAAE13, FrmAAE66
  (2, 'Code;Name;CodeR;NameR;SNoName~SNoNameE;Maden;Daen;Rased;SRased~SRasedE;Money;KindR;Nationality;Identity;TSale~TSaleE;Discount;TPay~TPayE;Day;PayPer;Phone1;Phone2;Phone3;Fax;EMail;Web;Addr1;Addr2;Addr3;Addr4;Addr5;Addr6@0;Note;Date;Sol;Kind;UserName@0;LastDate@0;SSelect'),  -- FrmAAA02, FrmAAE02
  (3, 'Code;Name;CodeR;NameR;SNoName~SNoNameE;Maden;Daen;Rased;SRased~SRasedE;Money;KindR;Identity;Phone1;Phone3;Phone2;Fax;EMail;Addr1;Addr2;Note;Kind;Date;UserName@0;LastDate@0;SSelect'),  -- FrmAAA03, FrmAAE03
  (4, 'Code;Name;CodeR;NameR;Mos;SNoName~SNoNameE;Maden;Daen;Rased;SRased~SRasedE;FRased;Money;KindR;Nationality;Phone1;Phone2;Phone3;Fax;Identity;Addr1;Addr2;Addr3;Allow;Addr6;Note;UserName@0;LastDate@0;SSelect'),  -- FrmAAA04, FrmAAE04
  (76, 'Code;Name;CodeR;NameR;SNoName~SNoNameE;Rased;SRased~SRasedE;Discount;Money;Phone1;Phone3;Note;Kind;SSelect'),  -- FrmAAA41, FrmAAE41
  (77, 'Code;Name;SNoName~SNoNameE;Rased;SRased~SRasedE;Discount;STable1.SPayment AS SPayment1;STable2.SPayment AS SPayment2;Money;Phone1;Phone3;Note;Kind;SSelect'),  -- FrmAAA42, FrmAAE42
  (5, 'Code;NameA;NameE;Stock;SGroup;GCode;NoPec;Mensure;Color;Type1;B_NumNow1;NumNow1;Pur01;Sale01;Sale02;NumLow;Note@0;NoPecE@0;Gather@0;FileName@0;GNum@0;Quality@0;Source@0;Place@0;Maker@0;Origin@0;Style@0;Type2@0;Serial1@0;Serial2@0;NumType@0;DefType@0;NumHigh@0;FNum1@0;FNum2@0;NumIn1@0;NumIn2@0;NumOut1@0;NumOut2@0;NumNow2@0;UFNum1@0;UFNum2@0;UNumIn1@0;UNumIn2@0;UNumOut1@0;UNumOut2@0;UNumNow1@0;UNumNow2@0;NH@0;VAT@0;Gift@0;NumG@0;CodeG@0;TypeG1@0;NumT@0;TypeG2@0;Money@0;RMoney@0;NoTKE@0;Pur02@0;Pur03@0;Pur04@0;Pur05@0;Pur06@0;Pur11@0;Pur12@0;Pur13@0;Pur14@0;Pur15@0;Pur16@0;PurF11@0;PurF12@0;PurF21@0;PurF22@0;Sale03@0;Sale04@0;Sale05@0;Sale06@0;Sale11@0;Sale12@0;Sale13@0;Sale14@0;Sale15@0;Sale16@0;LSale1@0;OSale1@0;WSale1@0;ASale1@0;LSale2@0;OSale2@0;WSale2@0;NoTK;SSelect'),  -- FrmBAA1, FrmBAE1
  (61, 'Code;NameA;NameE;SGroup;Stock;GCode;Mensure;Color;Type1;NumNow1;SolRet^Profit;Sale01;Sale02;Pur01;Note;NoTK;SSelect'),  -- FrmBAA51, FrmBAE51
  (6, 'NumB;NoInv~NoInvE;NumInv;NumOrder;Code;Name;CCode;Customer;Total;SolH;SolOther;MVAT;SolNet;SolD;SolPay;Money;SolM;TPay;PayTime;SalesMan;Note;SSend~SSendE;Audit;TPayE;Date;UserName@0;Send@0'),  -- FrmSAA11, FrmSAE11
  (9, 'NumB;NoInv~NoInvE;NumInv;NumOrder;Code;Name;CCode;Customer;Total;SolH;SolOther;MVAT;SolNet;SolD;SolPay;Money;SolM;TPay;PayTime;SalesMan;Note;SSend~SSendE;Audit;TPayE;Date;UserName@0;Send@0'),  -- FrmSAA12, FrmSAE12
  (10, 'NumB;NoInv~NoInvE;NumInv;NumOrder;Code;Name;CCode;Customer;Total;SolH;SolOther;MVAT;SolNet;SolD;SolPay;Money;SolM;TPay;PayTime;SalesMan;Note;SSend~SSendE;Audit;TPayE;Date;UserName@0;Send@0'),  -- FrmSAA13, FrmSAE13
  (13, 'NumB;NoInv~NoInvE;NumInv;NumOrder;Code;Name;CCode;Customer;Total;SolH;SolOther;MVAT;SolNet;SolD;SolPay;Money;SolM;TPay;SalesMan;Note;SSend~SSendE;Audit;TPayE;Date;PayTime;UserName@0;Send@0'),  -- FrmSAA20, FrmSAE20
  (15, 'NumB;NoInv~NoInvE;NumInv;NumOrder;Code;Name;CCode;Customer;Total;SolH;SolOther;MVAT;SolNet;SolD;SolPay;Money;SolM;TPayE;Date;TPay;PayTime;SalesMan;Note;SSend~SSendE;Audit;UserName@0;Send@0'),  -- FrmSAA50, FrmSAE50
  (16, 'NumB;NoInv~NoInvE;NumInv;NumOrder;Code;Name;CCode;Customer;Total;SolH;SolOther;MVAT;SolNet;SolD;SolPay;Money;SolM;TPayE;Date;TPay;PayTime;SalesMan;Note;SSend~SSendE;Audit;UserName@0;Send@0'),  -- FrmSAA50, FrmSAE50
  (29, 'NumB;NoInv~NoInvE;NumInv;NumOrder;Code;Name;CCode;Customer;Total;SolH;SolOther;MVAT;SolNet;SolD;SolPay;Money;SolM;TPay;SalesMan;Note;SSend~SSendE;Audit;TPayE;Date;PayTime;UserName@0;Send@0'),  -- FrmSAA61, FrmSAE61
  (30, 'NumB;NoInv~NoInvE;NumInv;NumOrder;Code;Name;CCode;Customer;Total;SolH;SolOther;MVAT;SolNet;SolD;SolPay;Money;SolM;TPay;SalesMan;Note;SSend~SSendE;Audit;TPayE;Date;PayTime;UserName@0;Send@0'),  -- FrmSAA61, FrmSAE61
  (31, 'NumB;NoInv~NoInvE;NumInv;NumOrder;Code;Name;CCode;Customer;Total;SolH;SolOther;MVAT;SolNet;SolD;SolPay;Money;TPayE;Date;SolM;TPay;PayTime;SalesMan;Note;SSend~SSendE;Audit;UserName@0;Send@0'),  -- FrmSAA63, FrmSAE63
  (32, 'NumB;NoInv~NoInvE;NumInv;NumOrder;Code;Name;CCode;Customer;Total;SolH;SolOther;MVAT;SolNet;SolD;SolPay;Money;TPayE;Date;SolM;TPay;PayTime;SalesMan;Note;SSend~SSendE;Audit;UserName@0;Send@0'),  -- FrmSAA63, FrmSAE63
  (35, 'NumB;NoInv~NoInvE;NumInv;NumOrder;Code;Name;CCode;Customer;Total;SolH;SolOther;MVAT;SolNet;SolD;SolPay;Money;SolM;TPay;SalesMan;Note;SSend~SSendE;Audit;TPayE;Date;UserName@0;Send@0'),  -- FrmSAA70, FrmSAE70
  (36, 'NumB;NoInv~NoInvE;NumInv;NumOrder;Code;Name;CCode;Customer;Total;SolH;SolOther;MVAT;SolNet;SolD;SolPay;Money;SolM;TPay;SalesMan;Note;SSend~SSendE;Audit;TPayE;Date;UserName@0;Send@0'),  -- FrmSAA70, FrmSAE70
  (17, 'NumB;NoInv~NoInvE;NumInv;Code;Name;CCode;Customer;Total;MVAT;SolNet;Money;SolM;Note;TPayE;Date;SSend~SSendE;Audit;UserName@0'),  -- FrmSAA30, FrmSAE30
  (19, 'NumB;NoInv~NoInvE;NumInv;Code;Name;Total;Note;TPayE;Date;Money;SolM;SSend~SSendE;Audit;UserName@0'),  -- FrmSAA30, FrmSAE30
  (24, 'NumB;NoInv~NoInvE;NumInv;Code;Name;CCode;Customer;TPayE;Date;Total;Note;SSend~SSendE;Money;SolM;UserName@0'),  -- FrmSAA40, FrmSAE40
  (26, 'NumB;NoInv~NoInvE;NumInv;Code;Name;Stock;G_Code;G_Name;Qty;Type;TPayE;Date;UPrice;G_Total;Note;NumOrder@0;G_Note;SSend~SSendE'),  -- FrmSAA40, FrmSAE40
  (27, 'NumB;NoInv~NoInvE;NumInv;Code;Name;Stock;G_Code;G_Name;Qty;Type;TPayE;Date;UPrice;G_Total;Note;NumOrder@0;G_Note;SSend~SSendE'),  -- FrmSAA40, FrmSAE40
  (39, 'NumB;NoInv~NoInvE;Date;NumInv;NumRec;Code;Name;CCode;Customer;Total;Discount;SolH;SolNet;SolD;Money;SolM;Note;SSend~SSendE;Audit;SalesMan;UserName@0'),  -- FrmSAA80, FrmSAE80
  (41, 'NumB;NoInv~NoInvE;Date;NumInv;NumRec;Code;Name;CCode;Customer;Total;Discount;SolH;SolNet;SolD;Money;SolM;Note;SSend~SSendE;Audit;SalesMan;UserName@0'),  -- FrmSAA80, FrmSAE80
  (64, 'NumB;Date;NoInv~NoInvE;NumInv;Code;Name;CCode;Customer;Total;SolH;MVAT;SolNet;SolRet^Profit;Money;SolM;TPay;Note;TPayE;SSend~SSendE'),  -- FrmBAA54, FrmBAE54
  (70, 'Stock_F.NumB;Stock_F.Date;Stock_F.NoInv~Stock_F.NoInvE;Stock_F.NumInv;Stock_F.Code;Stock_F.Name;ACC_A.Phone3;ACC_A.Addr1;Stock_F.CCode;Stock_F.Customer;Stock_F.Total;Stock_F.SolH;Stock_F.MVAT;Stock_F.SolNet;Stock_F.Money;Stock_F.SolM;Stock_F.TPay;Stock_F.SalesMan;Stock_F.Note;Stock_F.TPayE;Stock_F.NumOrder@0;ACC_A.Identity@0'),  -- FrmBAA81, FrmBAE81
  (52, 'NumB;Date;NumInv;Code;Name;CCode;Customer;Stock;SGroup;QtyIn;QtyOut;UPrice;G_Total;Money;G_Code;G_Name;Mensure;Color;Type;Serial;G_Discount;TVAT;Note;NoInv~NoInvE;SSend~SSendE'),  -- FrmBAA41, FrmBAE41
  (54, 'NumB;Date;NumInv;Code;Name;CCode;Customer;Stock;SGroup;Mensure;QtyIn;QtyOut;UPrice;G_Total;Money;G_Code;G_Name;Color;Type;Serial;G_Discount;TVAT;Note;NoInv~NoInvE;SSend~SSendE'),  -- FrmBAA41, FrmBAE41
  (55, 'Date;NumInv;NumOrder;Code;Name;CCode;Customer;Money;SolM;Stock;TypeE@0;SGroup;NoInv~NoInvE;TPayE;Sum([QtyIn]) AS SQtyIn;Sum([QtyOut]) AS SQtyOut;Sum([G_Total]) AS SG_Total;Sum([Profit] * [QtyOut]) AS Sprofit'),  -- FrmBAA42, FrmBAE42
  (56, 'Date;NumInv;NumOrder;Code;Name;CCode;Customer;Money;SolM;TypeE@0;Stock;NoInv~NoInvE;TPayE;Sum([QtyIn]) AS SQtyIn;Sum([QtyOut]) AS SQtyOut;Sum([G_Total]) AS SG_Total;Sum([Profit] * [QtyOut]) AS Sprofit'),  -- FrmBAA43, FrmBAE43
  (12, 'NumB;NumRec;E_Date;NoInv~NoInvE;E_Code;Name;E_Maden;E_Daen;E_Note;CodeD;Amount;E_Money;E_SolM;CCode;Customer;E_NumInv;SNumDoc;Abeer;SSend~SSendE;NameD;Audit;UserName@0'),  -- FrmQAA3, FrmQAE3
  (49, 'NumB;NumRec;E_Date;CodeD;E_Code;Name;E_Maden;E_Daen;E_Money;E_SolM;E_Note;CCode;Customer;E_NumInv;NoInv~NoInvE;NameD;SSend~SSendE;UserName@0'),  -- FrmQAA4, FrmQAE4
  (37, 'ACC_D_E.NumB;ACC_D_E.NoInv~ACC_D_E.NoInvE;Stock_F.NumB AS InvNumB;Stock_F.Date AS InvDate;ACC_D_E.Name;ACC_D_E.E_Code;Stock_F.Total AS InvTotal;ACC_D_E.E_Note;ACC_D_E.NumRec;ACC_D_E.E_Date;ACC_D_E.E_Maden;ACC_D_E.Amount;ACC_D_E.E_Money;ACC_D_E.E_SolM;ACC_D_E.CCode;ACC_D_E.Customer;ACC_D_E.CodeD;ACC_D_E.Abeer;ACC_D_E.SSend~ACC_D_E.SSendE;ACC_D_E.Audit;Stock_F.TPay AS InvTPay;ACC_D_E.NameD;ACC_D_E.UserName@0'),  -- FrmQAA8, FrmQAE8
  (21, 'NumB;NumDoc;NoInv~NoInvE;TDate;FDate;PDate;NumRec1;NumRec2;NumRec3;Part1;Amount;SolPay;Money;SolM;Code1;Name1;Code2;Name2;Code3;Name3;CCode;Customer;Note;NumInv;SSend~SSendE;Audit;SPay;Type;UserName@0'),  -- FrmQAA5, FrmQAE5
  (22, 'NumB;NoInv~NoInvE;NumInv;NumRec;Code2;Name2;Total;NDoc;Money;Date;Name1;Code1;SolM;Note;SSend~SSendE;Audit;UserName@0'),  -- FrmQAA6, FrmQAE6
  (42, 'ACC_B.Code;ACC_B.Name;NameE;JobType;Salary;ACC_B.Nationality;PassportNo;IDNumber;ResidentFileNo;JoiningDate;LeavingDate;PassportExpiryDate;ResidentExpiryDate;IDExpiryDate;Phone1;Phone3;Rased;SRased~SRasedE;Money;Addr1;Addr2;Notes;Text01@0;Text02@0;Text03@0;Text04@0;ACC_B.Addr6;ACC_B.SSelect'),  -- FrmEAA1, FrmEAE1
  (43, 'CCode;Customer;Hour1;Hour2;Times;Hours;Times1;Hours1;Times2;Hours2;Shift;Date;UserName;Note;Audit'),  -- FrmEAA3, FrmEAE3
  (82, 'Code;FirstName;LastName;Father;Mother;Birthday;Nationality;Phone1;Phone2;Phone3;Fax;EMail;Web;Addr1;Addr2;Job;Note;UserName@0'),  -- FrmZAA40, FrmZAE40
  (83, 'Code;NameA^EmpName;NameE^EmpNameE;JobType;Salary;Nationality;IDNumber;ResidentFileNo;JoiningDate;LeavingDate;PassportIssueDate;PassportExpiryDate;ResidentIssueDate;ResidentExpiryDate;IDIssueDate;IDExpiryDate;PassportNo;Notes;Text01@0;Text02@0;UserName@0'),  -- FrmZAA60, FrmZAE60
  (84, 'Code;NameA^EmpName;NameE^EmpNameE;JobType;Salary;Nationality;IDNumber;ResidentFileNo;JoiningDate;LeavingDate;PassportNo;Notes;Text01@0;Text02@0;Text03@0;UserName@0'),  -- FrmZAA70, FrmZAE70
  (8, 'Stock;SGroup;Code;Name@180;BarCode;Mensure;Color;Serial;Qty;Type;Discount;UPrice;VAT;TVAT;NoVAT;Total;Note;Date1;Date2;QtyNow'),  -- FrmZNA501-503 (invoice grid)
  (20, 'Stock;G_SGroup;Code;NameA;NameE;Quality@0;G_Mensure;Source@0;Place@0;Maker@0;G_Color;Origin@0;SG_NumCode;Date2;Type1;Qty1;Price1;Type2;Qty2;Price2;Type3;Qty3;Price3;Total;NoTK;SSelect'),  -- FrmBAA2, FrmBAE2
  (57, 'SGroup;Stock;G_Code;G_Name;Mensure;Color;Type;Sum(IIf([CodeInv] = 10, [QtyIn], 0)) AS SFQty;Sum(IIf([CodeInv] <> 10, [QtyIn], 0)) AS SumIn1;Sum(IIf([QtyIn] <> 0, Abs([NetTotal]), 0)) AS SumIn2;Sum([QtyOut]) AS SumIn3;Sum(IIf([QtyOut] <> 0, Abs([NetTotal]), 0)) AS SumOut;Sum([Profit] * [QtyOut]) AS Sprofit'),  -- FrmBAA47, FrmBAE47
  (60, 'SGroup;Stock;G_Code;G_Name;Mensure;Color;Type;Sum(IIf([CodeInv] = 10, [QtyIn], 0)) AS SFQty;Sum(IIf([CodeInv] <> 10, [QtyIn], 0)) AS SumIn1;Sum(IIf([QtyIn] <> 0, Abs([NetTotal]), 0)) AS SumIn2;Sum([QtyOut]) AS SumIn3;Sum(IIf([QtyOut] <> 0, Abs([NetTotal]), 0)) AS SumOut;Sum([Profit] * [QtyOut]) AS Sprofit'),  -- FrmBAA4A, FrmBAA4B, FrmBAE4A, FrmBAE4B
  (58, 'Stock;SGroup;Sum(IIf([CodeInv] = 10, [QtyIn], 0)) AS SFQty;Sum(IIf([CodeInv] <> 10, [QtyIn], 0)) AS SumIn1;Sum(IIf([QtyIn] <> 0, Abs([NetTotal]), 0)) AS SumIn2;Sum([QtyOut]) AS SumIn3;Sum(IIf([QtyOut] <> 0, Abs([NetTotal]), 0)) AS SumOut;Sum([Profit] * [QtyOut]) AS Sprofit'),  -- FrmBAA48, FrmBAE48
  (59, 'Stock;Sum(IIf([CodeInv] = 10, [QtyIn], 0)) AS SFQty;Sum(IIf([CodeInv] <> 10, [QtyIn], 0)) AS SumIn1;Sum(IIf([QtyIn] <> 0, Abs([NetTotal]), 0)) AS SumIn2;Sum([QtyOut]) AS SumIn3;Sum(IIf([QtyOut] <> 0, Abs([NetTotal]), 0)) AS SumOut;Sum([Profit] * [QtyOut]) AS Sprofit'),  -- FrmBAA49, FrmBAE49
  (62, 'Code;Name;Sum(IIf([CodeInv] = 10, [QtyIn], 0)) AS SFQty;Sum(IIf([CodeInv] <> 10, [QtyIn], 0)) AS SumIn1;Sum(IIf([QtyIn] <> 0, Abs([NetTotal]), 0)) AS SumIn2;Sum([QtyOut]) AS SumIn3;Sum(IIf([QtyOut] <> 0, Abs([NetTotal]), 0)) AS SumOut;Sum([Profit] * [QtyOut]) AS Sprofit'),  -- FrmBAA52, FrmBAE52
  (63, 'CCode;Customer;Sum(IIf([CodeInv] = 10, [QtyIn], 0)) AS SFQty;Sum(IIf([CodeInv] <> 10, [QtyIn], 0)) AS SumIn1;Sum(IIf([QtyIn] <> 0, Abs([NetTotal]), 0)) AS SumIn2;Sum([QtyOut]) AS SumIn3;Sum(IIf([QtyOut] <> 0, Abs([NetTotal]), 0)) AS SumOut;Sum([Profit] * [QtyOut]) AS Sprofit'),  -- FrmBAA53, FrmBAE53
  (65, 'Stock_F_G.SGroup;[Stock] AS Sstock;G_Code;NameA;NameE;Stock_F_G.Mensure AS G_Mensure;Stock_F_G.Color AS G_Color;IIf(Max(Stock_A.Type1) = Max(Stock_F_G.Type), Max(Stock_A.Type1), '''') AS SType1;Sum(IIf(Stock_A.Type1 = Stock_F_G.Type, [QtyOut] - [QtyIn], 0)) AS Qty1;Sum(IIf(Stock_A.Type1 = Stock_F_G.Type, [NetTotal], 0)) AS Price1;IIf(Max(Stock_A.Type2) = Max(Stock_F_G.Type), Max(Stock_A.Type2), '''') AS SType2;Sum(IIf(Stock_A.Type2 = Stock_F_G.Type, [QtyOut] - [QtyIn], 0)) AS Qty2;Sum(IIf(Stock_A.Type2 = Stock_F_G.Type, [NetTotal], 0)) AS Price2;IIf(Max(Stock_A.GCode) = Max(Stock_F_G.Type), Max(Stock_A.GCode), '''') AS SType3;Sum(IIf(Stock_A.GCode = Stock_F_G.Type, [QtyOut] - [QtyIn], 0)) AS Qty3;Sum(IIf(Stock_A.GCode = Stock_F_G.Type, [NetTotal], 0)) AS Price3;Stock_F_G.Name;Stock_F_G.Code'),  -- FrmBAA63, FrmBAE63
  (66, 'Stock_F_G.Code;Stock_F_G.Name;Stock_F_G.SGroup;[Stock] AS Sstock;G_Code;NameA;NameE;Stock_F_G.Mensure AS G_Mensure;Stock_F_G.Color AS G_Color;IIf(Max(Stock_A.Type1) = Max(Stock_F_G.Type), Max(Stock_A.Type1), '''') AS SType1;Sum(IIf(Stock_A.Type1 = Stock_F_G.Type, [QtyOut] - [QtyIn], 0)) AS Qty1;Sum(IIf(Stock_A.Type1 = Stock_F_G.Type, [NetTotal], 0)) AS Price1;IIf(Max(Stock_A.Type2) = Max(Stock_F_G.Type), Max(Stock_A.Type2), '''') AS SType2;Sum(IIf(Stock_A.Type2 = Stock_F_G.Type, [QtyOut] - [QtyIn], 0)) AS Qty2;Sum(IIf(Stock_A.Type2 = Stock_F_G.Type, [NetTotal], 0)) AS Price2;IIf(Max(Stock_A.GCode) = Max(Stock_F_G.Type), Max(Stock_A.GCode), '''') AS SType3;Sum(IIf(Stock_A.GCode = Stock_F_G.Type, [QtyOut] - [QtyIn], 0)) AS Qty3;Sum(IIf(Stock_A.GCode = Stock_F_G.Type, [NetTotal], 0)) AS Price3'),  -- FrmBAA64, FrmBAE64
  (67, '[Stock] AS Sstock;Stock_F_G.SGroup;IIf(Max(Stock_A.Type1) = Max(Stock_F_G.Type), Max(Stock_A.Type1), '''') AS SType1;Sum(IIf(Stock_A.Type1 = Stock_F_G.Type, [QtyOut] - [QtyIn], 0)) AS Qty1;Sum(IIf(Stock_A.Type1 = Stock_F_G.Type, [NetTotal], 0)) AS Price1;IIf(Max(Stock_A.Type2) = Max(Stock_F_G.Type), Max(Stock_A.Type2), '''') AS SType2;Sum(IIf(Stock_A.Type2 = Stock_F_G.Type, [QtyOut] - [QtyIn], 0)) AS Qty2;Sum(IIf(Stock_A.Type2 = Stock_F_G.Type, [NetTotal], 0)) AS Price2;IIf(Max(Stock_A.GCode) = Max(Stock_F_G.Type), Max(Stock_A.GCode), '''') AS SType3;Sum(IIf(Stock_A.GCode = Stock_F_G.Type, [QtyOut] - [QtyIn], 0)) AS Qty3;Sum(IIf(Stock_A.GCode = Stock_F_G.Type, [NetTotal], 0)) AS Price3;Stock_F_G.Code;Stock_F_G.Name'),  -- FrmBAA65, FrmBAE65
  (68, 'Stock_F_G.Code;Stock_F_G.Name;Stock_F_G.SGroup;[Stock] AS Sstock;IIf(Max(Stock_A.Type1) = Max(Stock_F_G.Type), Max(Stock_A.Type1), '''') AS SType1;Sum(IIf(Stock_A.Type1 = Stock_F_G.Type, [QtyOut] - [QtyIn], 0)) AS Qty1;Sum(IIf(Stock_A.Type1 = Stock_F_G.Type, [NetTotal], 0)) AS Price1;IIf(Max(Stock_A.Type2) = Max(Stock_F_G.Type), Max(Stock_A.Type2), '''') AS SType2;Sum(IIf(Stock_A.Type2 = Stock_F_G.Type, [QtyOut] - [QtyIn], 0)) AS Qty2;Sum(IIf(Stock_A.Type2 = Stock_F_G.Type, [NetTotal], 0)) AS Price2;IIf(Max(Stock_A.GCode) = Max(Stock_F_G.Type), Max(Stock_A.GCode), '''') AS SType3;Sum(IIf(Stock_A.GCode = Stock_F_G.Type, [QtyOut] - [QtyIn], 0)) AS Qty3;Sum(IIf(Stock_A.GCode = Stock_F_G.Type, [NetTotal], 0)) AS Price3'),  -- FrmBAA66, FrmBAE66
  (69, 'SalesMan;Stock_F_G.Date;Stock;Stock_F_G.SGroup AS Sgroup;[G_Code] AS G_Code;NameA;Sum(IIf(Stock_F_G.Type = Stock_A.Type1, [QtyOut], 0)) AS Fqty;Sum(IIf(Stock_F_G.Type = Stock_A.Type2, [QtyOut], 0)) AS QtyNow;Sum(IIf(Stock_F_G.Type = Stock_A.GCode, [QtyOut], 0)) AS SSVAT;Sum(IIf(Stock_F_G.Type = Stock_A.Type1, [QtyIn], 0)) AS SQtyIn;Sum(IIf(Stock_F_G.Type = Stock_A.Type2, [QtyIn], 0)) AS Ssdiscount;Sum(IIf(Stock_F_G.Type = Stock_A.GCode, [QtyIn], 0)) AS Sothers;Sum([QtyOut]) AS SQtyOut;Sum([QtyIn]) AS VAT^SQtyInAll;Sum([G_SolRet] * [QtyOut]) AS Scost;Sum(IIf([QtyOut] <> 0, Abs([NetTotal]), 0)) AS Sstotal;Sum([NetTotal]) AS SNetTotal;Stock_F_G.Mensure AS G_Mensure@0;Stock_F_G.Name AS Name;Stock_F_G.Code AS Code;Max(ACC_B.Allow) AS SAllow;Max(ACC_B.FRased) AS SRate'),  -- FrmBAA61, FrmBAE61
  (46, 'Date;NumRec;RecInv;NOrder;SNumInv;NoteA;Maden;Daen;Rased;SRased;NoInv;Money;SolM;NameA^AccName;CodeA;CCode;Customer;SPart;Stock;CodeI;NameI;Qty;UPrice;Total;Type;Serial;Note;SendS;SNumDoc'),  -- FrmANA11, FrmANE11
  (48, 'Date;NumRec;RecInv;NOrder;SNumInv;NoteA;Maden;Daen;Rased;SRased;NoInv;Money;SolM;NameA^AccName;CodeA;CCode;Customer;SPart;Stock;CodeI;NameI;Qty;UPrice;Total;Type;Serial;Note;SendS;SNumDoc'),  -- FrmANA12, FrmANE12
  (73, 'Date;NumRec;NoInv;NoteA;Maden;Daen;Rased;SRased;Money;SolM;NameA^AccName;CodeA;CCode;Customer;SNumDoc'),  -- FrmENA2, FrmENE2
  (79, 'CodeA;NameA^AccName;CCode;Customer;Date;NumRec;RecInv;Maden;Daen;Rased;SRased;NoInv;Money;SolM;NoteA;SNumDoc'),  -- FrmANA45, FrmANE45
  (47, 'Date;RecInv;NOrder;CodeA;NameA^AccName;CCode;Customer;Stock;SGroup;CodeI;NameI;Type;Serial;Mensure;Color;QtyIn;QtyOut;UPrice;Discount;VAT;Others;Total;NetTotal;Cost;SolRet;Money;SolM;NoInv;NoteA;Note;SendS;Rased1;Rased2'),  -- FrmBNA44, FrmBNE44
  (53, 'Date;RecInv;NOrder;SPart;CodeA;NameA^AccName;CCode;Customer;Stock;SGroup;CodeI;NameI;Type;Serial;Mensure;Color;QtyIn;QtyOut;UPrice;Discount;VAT;Others;Total;NetTotal;Cost;SolRet;Money;SolM;NoInv;NoteA;Note;SendS;Rased1;Rased2'),  -- FrmBNA44, FrmBNE44
  (50, 'Date;RecInv;NOrder;CodeA;NameA^AccName;CCode;Customer;Stock;CodeI;NameI;Type;QtyIn;QtyOut;UPrice;Total;NetTotal;NoInv;Money;SolM;NoteA;SendS;Rased1;Rased2;Cost;SolRet'),  -- FrmBNA45, FrmBNE45
  (51, 'Date;RecInv;NOrder;CodeA;NameA^AccName;CCode;Customer;Stock;CodeI;NameI;Type;QtyIn;QtyOut;UPrice;Total;NetTotal;NoInv;Money;SolM;NoteA;SendS;Rased1;Rased2;Cost;SolRet'),  -- FrmBNA46, FrmBNE46
  (71, 'CodeR;NameR;Name;Money;SolM;Code;Maden;Daen;RMaden;RDaen'),  -- FrmANA21, FrmANE21
  (72, 'NameR;Money;Sum([Maden]) AS SMaden;Sum([Daen]) AS SDaen;Sum([RMaden]) AS SRMaden;Sum([RDaen]) AS SRDaen'),  -- FrmANA21, FrmANE21
  (74, 'Code;Name;CodeR;NameR;Money;SolM;Maden;Daen;RMaden;RDaen;Maden1;Daen1;Maden2;Daen2;Maden3;Daen3;Maden4;Daen4;Maden5;Daen5;Maden6;Daen6;Maden7;Daen7;Maden8;Daen8;Maden9;Daen9;Maden10;Daen10;Maden11;Daen11;Maden12;Daen12'),  -- FrmANA22, FrmANE22
  (75, 'NameR;Money;Sum([Maden]) AS SMaden;Sum([Daen]) AS SDaen;Sum([RMaden]) AS SRMaden;Sum([RDaen]) AS SRDaen'),  -- FrmANA22, FrmANE22
  (80, 'CodeR;NameR;Name;Money;SolM;Code;Maden;Daen;RMaden;RDaen;Maden1;Daen1;RMaden1;RDaen1;Maden2;Daen2;RMaden2;RDaen2'),  -- FrmANA23, FrmANE23
  (81, 'NameR;Money;Sum([Maden]) AS SMaden;Sum([Daen]) AS SDaen;Sum([RMaden]) AS SRMaden;Sum([RDaen]) AS SRDaen;Sum([RMaden1]) AS SRMaden1;Sum([RDaen1]) AS SRDaen1;Sum([RMaden2]) AS SRMaden2;Sum([RDaen2]) AS SRDaen2'),  -- FrmANA23, FrmANE23
  (85, 'CodeR;NameR;SNoName;Name;Money;SolM;Code;Maden;Daen'),  -- FrmANA30, FrmANE30
  (86, 'CodeR;NameR;SNoName;Name;Money;SolM;Code;RMaden;RDaen'),  -- FrmANA30, FrmANE30
  (87, 'NameR;Money;SolM;Sum([Maden]) AS SMaden;Sum([Daen]) AS SDaen'),  -- FrmANA30, FrmANE30
  (88, 'NameR;Money;SolM;Sum([RMaden]) AS SRMaden;Sum([RDaen]) AS SRDaen'),  -- FrmANA30, FrmANE30
  (78, 'CodeR;NameR;Name;Money;SolM;Code;Maden;Daen;RMaden;RDaen;Moving');  -- FrmANA43, FrmANA44, FrmANE43, FrmANE44

-- Each entry "Field[~EnglishField][^CaptionKey][@Width]" of [Columns] becomes one List row for the
-- Arabic screen (Table_Number) and one for the English screen (Table_Number + 100): "~" gives the
-- English screen its own field, "^" takes type and captions from another ListCap entry, "@" sets
-- the width (0 hides the column); the rest comes from ListCap.
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type], [Def_Serial_Number])
  WITH RECURSIVE s(t, n, item, rest) AS (
      SELECT [Table_Number], 0, '', [Columns] || ';' FROM [ListCols]
      UNION ALL
      SELECT t, n + 1, substr(rest, 1, instr(rest, ';') - 1), substr(rest, instr(rest, ';') + 1) FROM s WHERE rest <> ''),
    w(t, n, f, w) AS (
      SELECT t, n, CASE WHEN instr(item, '@') > 0 THEN substr(item, 1, instr(item, '@') - 1) ELSE item END,
             CASE WHEN instr(item, '@') > 0 THEN CAST(substr(item, instr(item, '@') + 1) AS int) END
      FROM s WHERE n > 0),
    k(t, n, f, k, w) AS (
      SELECT t, n, CASE WHEN instr(f, '^') > 0 THEN substr(f, 1, instr(f, '^') - 1) ELSE f END,
             CASE WHEN instr(f, '^') > 0 THEN substr(f, instr(f, '^') + 1) END, w FROM w),
    c(t, n, fa, fe, k, w) AS (
      SELECT t, n, CASE WHEN instr(f, '~') > 0 THEN substr(f, 1, instr(f, '~') - 1) ELSE f END,
             CASE WHEN instr(f, '~') > 0 THEN substr(f, instr(f, '~') + 1) ELSE f END, k, w FROM k),
    l(t, n, lang, f, k, w) AS (
      SELECT t, n, 0, fa, coalesce(k, fa), w FROM c
      UNION ALL
      SELECT t + 100, n, 1, fe, coalesce(k, fa), w FROM c)
  SELECT l.t, l.n, l.f,
         CASE l.lang WHEN 0 THEN p.[Caption0] ELSE p.[Caption1] END, CASE l.lang WHEN 0 THEN p.[Caption0] ELSE p.[Caption1] END,
         coalesce(l.w, p.[Width]), CASE l.lang WHEN 0 THEN p.[Caption0] ELSE p.[Caption1] END, coalesce(l.w, p.[Width]), p.[Type], l.n
  FROM l JOIN [ListCap] p ON p.[Field] = l.k
  ORDER BY l.t, l.n;

DROP TABLE [ListCols];
DROP TABLE [ListCap];

-- The entry grids whose columns the designer makes (Read_Flex_Records: voucher, item, cheque,
-- payment and wage grids): one row per grid column in the designer's order, with its header
-- and width (0 for the columns the designer hides).
INSERT INTO [List] ([Table_Number], [Serial_Number], [Field_Name], [Field_Caption1], [Field_Caption2], [Field_Width], [Def_Field_Caption2], [Def_Field_Width], [Field_Type], [Def_Serial_Number]) VALUES
  (7, 1, 'DGMaden', 'مدين', 'مدين', 100, 'مدين', 100, 'S', 1),
  (7, 2, 'DGDaen', 'دائن', 'دائن', 100, 'دائن', 100, 'S', 2),
  (7, 3, 'DGCode', 'رمز الحساب', 'رمز الحساب', 100, 'رمز الحساب', 100, 'S', 3),
  (7, 4, 'DGName', 'إسم الحساب', 'إسم الحساب', 100, 'إسم الحساب', 100, 'S', 4),
  (7, 5, 'DGCCode', 'رمز المركز', 'رمز المركز', 100, 'رمز المركز', 100, 'S', 5),
  (7, 6, 'DGCustomer', 'إسم المركز', 'إسم المركز', 100, 'إسم المركز', 100, 'S', 6),
  (7, 7, 'SGNote', 'البيــــــــان', 'البيــــــــان', 100, 'البيــــــــان', 100, 'S', 7),
  (7, 8, 'DGMoney', 'نوع العملة', 'نوع العملة', 100, 'نوع العملة', 100, 'S', 8),
  (7, 9, 'DGSolM', 'سعر التعادل', 'سعر التعادل', 100, 'سعر التعادل', 100, 'S', 9),
  (7, 10, 'DGType', 'نوع المستند', 'نوع المستند', 100, 'نوع المستند', 100, 'S', 10),
  (7, 11, 'DGSNumDoc', 'رقم المستند', 'رقم المستند', 100, 'رقم المستند', 100, 'S', 11),
  (7, 12, 'DGRMoney', 'الفئة', 'الفئة', 0, 'الفئة', 0, 'S', 12),
  (7, 13, 'DGDate', 'التاريخ', 'التاريخ', 100, 'التاريخ', 100, 'S', 13),
  (7, 14, 'DGNumInv', 'NumInv', 'NumInv', 0, 'NumInv', 0, 'S', 14),
  (7, 15, 'DGNumDoc', 'NumDoc', 'NumDoc', 0, 'NumDoc', 0, 'S', 15),
  (7, 16, 'Column1', 'SNumInv', 'SNumInv', 0, 'SNumInv', 0, 'S', 16),
  (7, 17, 'Column2', 'SType', 'SType', 0, 'SType', 0, 'S', 17),
  (7, 18, 'Column3', 'NumCode', 'NumCode', 0, 'NumCode', 0, 'S', 18),
  (107, 1, 'DGMaden', 'Debit', 'Debit', 100, 'Debit', 100, 'S', 1),
  (107, 2, 'DGDaen', 'Credit', 'Credit', 100, 'Credit', 100, 'S', 2),
  (107, 3, 'DGCode', 'Account Code', 'Account Code', 100, 'Account Code', 100, 'S', 3),
  (107, 4, 'DGName', 'Account Name', 'Account Name', 100, 'Account Name', 100, 'S', 4),
  (107, 5, 'DGCCode', 'Center Code', 'Center Code', 100, 'Center Code', 100, 'S', 5),
  (107, 6, 'DGCustomer', 'Cost Center Name', 'Cost Center Name', 100, 'Cost Center Name', 100, 'S', 6),
  (107, 7, 'SGNote', 'Description', 'Description', 100, 'Description', 100, 'S', 7),
  (107, 8, 'DGMoney', 'Currency', 'Currency', 100, 'Currency', 100, 'S', 8),
  (107, 9, 'DGSolM', 'Exchange Rate', 'Exchange Rate', 100, 'Exchange Rate', 100, 'S', 9),
  (107, 10, 'DGType', 'Document Type', 'Document Type', 100, 'Document Type', 100, 'S', 10),
  (107, 11, 'DGSNumDoc', 'Document No', 'Document No', 100, 'Document No', 100, 'S', 11),
  (107, 12, 'DGRMoney', 'Category', 'Category', 0, 'Category', 0, 'S', 12),
  (107, 13, 'DGDate', 'Date', 'Date', 100, 'Date', 100, 'S', 13),
  (107, 14, 'DGNumInv', 'NumInv', 'NumInv', 0, 'NumInv', 0, 'S', 14),
  (107, 15, 'DGNumDoc', 'NumDoc', 'NumDoc', 0, 'NumDoc', 0, 'S', 15),
  (107, 16, 'Column1', 'SNumInv', 'SNumInv', 0, 'SNumInv', 0, 'S', 16),
  (107, 17, 'Column2', 'SType', 'SType', 0, 'SType', 0, 'S', 17),
  (107, 18, 'Column3', 'NumCode', 'NumCode', 0, 'NumCode', 0, 'S', 18),
  (14, 1, 'DGStock', 'المستودع', 'المستودع', 100, 'المستودع', 100, 'S', 1),
  (14, 2, 'DGGroup', 'المجموعة', 'المجموعة', 100, 'المجموعة', 100, 'S', 2),
  (14, 3, 'DGCode', 'رمز المادة', 'رمز المادة', 100, 'رمز المادة', 100, 'S', 3),
  (14, 4, 'DGName', 'إسم المادة', 'إسم المادة', 100, 'إسم المادة', 100, 'S', 4),
  (14, 5, 'DGBarCode', 'الباركود', 'الباركود', 100, 'الباركود', 100, 'S', 5),
  (14, 6, 'DGMensure', 'القياس', 'القياس', 100, 'القياس', 100, 'S', 6),
  (14, 7, 'DGColor', 'اللون', 'اللون', 100, 'اللون', 100, 'S', 7),
  (14, 8, 'DGSerial', 'Serial No', 'Serial No', 100, 'Serial No', 100, 'S', 8),
  (14, 9, 'DGQty', 'الكمية', 'الكمية', 100, 'الكمية', 100, 'S', 9),
  (14, 10, 'DGType', 'الوحدة', 'الوحدة', 100, 'الوحدة', 100, 'S', 10),
  (14, 11, 'DGUPrice', 'السعر الإفرادي', 'السعر الإفرادي', 100, 'السعر الإفرادي', 100, 'S', 11),
  (14, 12, 'DGTotal', 'السعر الإجمالي', 'السعر الإجمالي', 100, 'السعر الإجمالي', 100, 'S', 12),
  (14, 13, 'DGNote', 'ملاحظات', 'ملاحظات', 100, 'ملاحظات', 100, 'S', 13),
  (14, 14, 'DGDate1', 'تاريخ الإنتاج', 'تاريخ الإنتاج', 100, 'تاريخ الإنتاج', 100, 'S', 14),
  (14, 15, 'DGDate2', 'تاريخ الصلاحية', 'تاريخ الصلاحية', 100, 'تاريخ الصلاحية', 100, 'S', 15),
  (14, 16, 'Column5', 'إسم المادة الثاني', 'إسم المادة الثاني', 140, 'إسم المادة الثاني', 140, 'S', 16),
  (14, 17, 'Column1', 'KG', 'KG', 0, 'KG', 0, 'S', 17),
  (14, 18, 'Column11', 'TypeE', 'TypeE', 0, 'TypeE', 0, 'S', 18),
  (14, 19, 'Column4', 'عامل تحويل', 'عامل تحويل', 0, 'عامل تحويل', 0, 'S', 19),
  (114, 1, 'DGStock', 'Warehouse', 'Warehouse', 100, 'Warehouse', 100, 'S', 1),
  (114, 2, 'DGGroup', 'Group', 'Group', 100, 'Group', 100, 'S', 2),
  (114, 3, 'DGCode', 'Product Code', 'Product Code', 100, 'Product Code', 100, 'S', 3),
  (114, 4, 'DGName', 'Product Name', 'Product Name', 100, 'Product Name', 100, 'S', 4),
  (114, 5, 'DGBarCode', 'Barcode', 'Barcode', 100, 'Barcode', 100, 'S', 5),
  (114, 6, 'DGMensure', 'Size', 'Size', 100, 'Size', 100, 'S', 6),
  (114, 7, 'DGColor', 'Color', 'Color', 100, 'Color', 100, 'S', 7),
  (114, 8, 'DGSerial', 'Serial No', 'Serial No', 100, 'Serial No', 100, 'S', 8),
  (114, 9, 'DGQty', 'Qty', 'Qty', 100, 'Qty', 100, 'S', 9),
  (114, 10, 'DGType', 'Unit', 'Unit', 100, 'Unit', 100, 'S', 10),
  (114, 11, 'DGUPrice', 'Unit Price', 'Unit Price', 100, 'Unit Price', 100, 'S', 11),
  (114, 12, 'DGTotal', 'Total Amount', 'Total Amount', 100, 'Total Amount', 100, 'S', 12),
  (114, 13, 'DGNote', 'Note', 'Note', 100, 'Note', 100, 'S', 13),
  (114, 14, 'DGDate1', 'Production', 'Production', 100, 'Production', 100, 'S', 14),
  (114, 15, 'DGDate2', 'Expiry Date', 'Expiry Date', 100, 'Expiry Date', 100, 'S', 15),
  (114, 16, 'Column5', 'Second Product Name', 'Second Product Name', 140, 'Second Product Name', 140, 'S', 16),
  (114, 17, 'Column1', 'KG', 'KG', 0, 'KG', 0, 'S', 17),
  (114, 18, 'Column11', 'TypeE', 'TypeE', 0, 'TypeE', 0, 'S', 18),
  (114, 19, 'Column4', 'Packing', 'Packing', 0, 'Packing', 0, 'S', 19),
  (23, 1, 'Column10', 'نوع المستند', 'نوع المستند', 100, 'نوع المستند', 100, 'S', 1),
  (23, 2, 'DGStock', 'رقم المستند', 'رقم المستند', 100, 'رقم المستند', 100, 'S', 2),
  (23, 3, 'DGGroup', 'حساب العميل', 'حساب العميل', 100, 'حساب العميل', 100, 'S', 3),
  (23, 4, 'DGCode', 'إسم مركز التكلفة', 'إسم مركز التكلفة', 100, 'إسم مركز التكلفة', 100, 'S', 4),
  (23, 5, 'DGName', 'حساب المستندات المالية', 'حساب المستندات المالية', 100, 'حساب المستندات المالية', 100, 'S', 5),
  (23, 6, 'DGBarCode', 'قيمة المستند', 'قيمة المستند', 100, 'قيمة المستند', 100, 'S', 6),
  (23, 7, 'DGSerial', 'تاريخ التحرير', 'تاريخ التحرير', 100, 'تاريخ التحرير', 100, 'S', 7),
  (23, 8, 'DGMensure', 'تاريخ الإستحقاق', 'تاريخ الإستحقاق', 100, 'تاريخ الإستحقاق', 100, 'S', 8),
  (23, 9, 'DGColor', 'المبلغ المسدد', 'المبلغ المسدد', 100, 'المبلغ المسدد', 100, 'S', 9),
  (23, 10, 'DGQty', 'حالة المستند', 'حالة المستند', 100, 'حالة المستند', 100, 'S', 10),
  (23, 11, 'DGType', 'ملاحظات', 'ملاحظات', 100, 'ملاحظات', 100, 'S', 11),
  (23, 12, 'Column4', 'Number', 'Number', 0, 'Number', 0, 'S', 12),
  (23, 13, 'Column5', 'K_UUID', 'K_UUID', 0, 'K_UUID', 0, 'S', 13),
  (23, 14, 'Column6', 'Ccode', 'Ccode', 0, 'Ccode', 0, 'S', 14),
  (23, 15, 'Column1', 'Database', 'Database', 0, 'Database', 0, 'S', 15),
  (23, 16, 'Column12', 'Code1', 'Code1', 0, 'Code1', 0, 'S', 16),
  (123, 1, 'Column10', 'Document Type', 'Document Type', 100, 'Document Type', 100, 'S', 1),
  (123, 2, 'DGStock', 'Document No', 'Document No', 100, 'Document No', 100, 'S', 2),
  (123, 3, 'DGGroup', 'Client Account', 'Client Account', 100, 'Client Account', 100, 'S', 3),
  (123, 4, 'DGCode', 'Cost Center', 'Cost Center', 100, 'Cost Center', 100, 'S', 4),
  (123, 5, 'DGName', 'Document Account', 'Document Account', 100, 'Document Account', 100, 'S', 5),
  (123, 6, 'DGBarCode', 'Document Value', 'Document Value', 100, 'Document Value', 100, 'S', 6),
  (123, 7, 'DGSerial', 'Date Of Writing', 'Date Of Writing', 100, 'Date Of Writing', 100, 'S', 7),
  (123, 8, 'DGMensure', 'Due To Date', 'Due To Date', 100, 'Due To Date', 100, 'S', 8),
  (123, 9, 'DGColor', 'Paid Value', 'Paid Value', 100, 'Paid Value', 100, 'S', 9),
  (123, 10, 'DGQty', 'Document Case', 'Document Case', 100, 'Document Case', 100, 'S', 10),
  (123, 11, 'DGType', 'Notes', 'Notes', 100, 'Notes', 100, 'S', 11),
  (123, 12, 'Column4', 'Number', 'Number', 0, 'Number', 0, 'S', 12),
  (123, 13, 'Column5', 'K_UUID', 'K_UUID', 0, 'K_UUID', 0, 'S', 13),
  (123, 14, 'Column6', 'Ccode', 'Ccode', 0, 'Ccode', 0, 'S', 14),
  (123, 15, 'Column1', 'Database', 'Database', 0, 'Database', 0, 'S', 15),
  (123, 16, 'Column12', 'Code1', 'Code1', 0, 'Code1', 0, 'S', 16),
  (38, 1, 'DGCCode', 'تاريخ الدفعة', 'تاريخ الدفعة', 100, 'تاريخ الدفعة', 100, 'S', 1),
  (38, 2, 'DGCode', 'رمز الحساب', 'رمز الحساب', 100, 'رمز الحساب', 100, 'S', 2),
  (38, 3, 'DGName', 'إسم الحساب', 'إسم الحساب', 100, 'إسم الحساب', 100, 'S', 3),
  (38, 4, 'DGCustomer', 'نوع الفاتورة', 'نوع الفاتورة', 100, 'نوع الفاتورة', 100, 'S', 4),
  (38, 5, 'DGMaden', 'رقم الفاتورة', 'رقم الفاتورة', 100, 'رقم الفاتورة', 100, 'S', 5),
  (38, 6, 'SGNote', 'صافي الفاتورة', 'صافي الفاتورة', 100, 'صافي الفاتورة', 100, 'S', 6),
  (38, 7, 'DGMoney', 'نوع العملة', 'نوع العملة', 100, 'نوع العملة', 100, 'S', 7),
  (38, 8, 'DGSolM', 'سعر التعادل', 'سعر التعادل', 100, 'سعر التعادل', 100, 'S', 8),
  (38, 9, 'DGDate', 'المبلغ المسدد', 'المبلغ المسدد', 100, 'المبلغ المسدد', 100, 'S', 9),
  (38, 10, 'Column2', 'طريقة التسديد', 'طريقة التسديد', 100, 'طريقة التسديد', 100, 'S', 10),
  (38, 11, 'Column3', 'ملاحظات', 'ملاحظات', 100, 'ملاحظات', 100, 'S', 11),
  (38, 12, 'DGDaen', 'تاريخ الفاتورة', 'تاريخ الفاتورة', 100, 'تاريخ الفاتورة', 100, 'S', 12),
  (38, 13, 'Column4', 'المرجع', 'المرجع', 100, 'المرجع', 100, 'S', 13),
  (38, 14, 'Column1', 'INumber', 'INumber', 0, 'INumber', 0, 'S', 14),
  (38, 15, 'Column6', 'INoInv', 'INoInv', 0, 'INoInv', 0, 'S', 15),
  (38, 16, 'Column7', 'ICodeInv', 'ICodeInv', 0, 'ICodeInv', 0, 'S', 16),
  (38, 17, 'Column8', 'Balance', 'Balance', 0, 'Balance', 0, 'S', 17),
  (38, 18, 'Column5', 'Number', 'Number', 0, 'Number', 0, 'S', 18),
  (38, 19, 'Column9', 'NumCode', 'NumCode', 0, 'NumCode', 0, 'S', 19),
  (38, 20, 'Column10', 'رقم الشيك', 'رقم الشيك', 0, 'رقم الشيك', 0, 'S', 20),
  (38, 21, 'Column11', 'تاريخ الاستحقاق', 'تاريخ الاستحقاق', 0, 'تاريخ الاستحقاق', 0, 'S', 21),
  (38, 22, 'Column12', 'قيمة الإيصال', 'قيمة الإيصال', 0, 'قيمة الإيصال', 0, 'S', 22),
  (38, 23, 'Column13', 'إسم البنك', 'إسم البنك', 0, 'إسم البنك', 0, 'S', 23),
  (38, 24, 'Column14', 'IsChanged', 'IsChanged', 0, 'IsChanged', 0, 'S', 24),
  (38, 25, 'Column15', 'NumP', 'NumP', 0, 'NumP', 0, 'S', 25),
  (38, 26, 'Column16', 'CCode', 'CCode', 0, 'CCode', 0, 'S', 26),
  (38, 27, 'Column17', 'Customer', 'Customer', 0, 'Customer', 0, 'S', 27),
  (38, 28, 'Column18', 'CodeD', 'CodeD', 0, 'CodeD', 0, 'S', 28),
  (138, 1, 'DGCCode', 'Payment Date', 'Payment Date', 100, 'Payment Date', 100, 'S', 1),
  (138, 2, 'DGCode', 'Account Code', 'Account Code', 100, 'Account Code', 100, 'S', 2),
  (138, 3, 'DGName', 'Account Name', 'Account Name', 100, 'Account Name', 100, 'S', 3),
  (138, 4, 'DGCustomer', 'Invoice Type', 'Invoice Type', 100, 'Invoice Type', 100, 'S', 4),
  (138, 5, 'DGMaden', 'Invoice No', 'Invoice No', 100, 'Invoice No', 100, 'S', 5),
  (138, 6, 'SGNote', 'Net Invoice', 'Net Invoice', 100, 'Net Invoice', 100, 'S', 6),
  (138, 7, 'DGMoney', 'Currency', 'Currency', 100, 'Currency', 100, 'S', 7),
  (138, 8, 'DGSolM', 'Exchange Rate', 'Exchange Rate', 100, 'Exchange Rate', 100, 'S', 8),
  (138, 9, 'DGDate', 'Payment', 'Payment', 100, 'Payment', 100, 'S', 9),
  (138, 10, 'Column2', 'Method Of Pay', 'Method Of Pay', 100, 'Method Of Pay', 100, 'S', 10),
  (138, 11, 'Column3', 'Notes', 'Notes', 100, 'Notes', 100, 'S', 11),
  (138, 12, 'DGDaen', 'Invoice Date', 'Invoice Date', 100, 'Invoice Date', 100, 'S', 12),
  (138, 13, 'Column4', 'Reference', 'Reference', 100, 'Reference', 100, 'S', 13),
  (138, 14, 'Column1', 'INumber', 'INumber', 0, 'INumber', 0, 'S', 14),
  (138, 15, 'Column6', 'INoInv', 'INoInv', 0, 'INoInv', 0, 'S', 15),
  (138, 16, 'Column7', 'ICodeInv', 'ICodeInv', 0, 'ICodeInv', 0, 'S', 16),
  (138, 17, 'Column8', 'Balance', 'Balance', 0, 'Balance', 0, 'S', 17),
  (138, 18, 'Column5', 'Number', 'Number', 0, 'Number', 0, 'S', 18),
  (138, 19, 'Column9', 'NumCode', 'NumCode', 0, 'NumCode', 0, 'S', 19),
  (138, 20, 'Column10', 'رقم الشيك', 'رقم الشيك', 0, 'رقم الشيك', 0, 'S', 20),
  (138, 21, 'Column11', 'تاريخ الاستحقاق', 'تاريخ الاستحقاق', 0, 'تاريخ الاستحقاق', 0, 'S', 21),
  (138, 22, 'Column12', 'قيمة الإيصال', 'قيمة الإيصال', 0, 'قيمة الإيصال', 0, 'S', 22),
  (138, 23, 'Column13', 'إسم البنك', 'إسم البنك', 0, 'إسم البنك', 0, 'S', 23),
  (138, 24, 'Column14', 'IsChanged', 'IsChanged', 0, 'IsChanged', 0, 'S', 24),
  (138, 25, 'Column15', 'NumP', 'NumP', 0, 'NumP', 0, 'S', 25),
  (138, 26, 'Column16', 'CCode', 'CCode', 0, 'CCode', 0, 'S', 26),
  (138, 27, 'Column17', 'Customer', 'Customer', 0, 'Customer', 0, 'S', 27),
  (138, 28, 'Column18', 'CodeD', 'CodeD', 0, 'CodeD', 0, 'S', 28),
  (44, 1, 'DGDaen', 'رمز الموظف', 'رمز الموظف', 100, 'رمز الموظف', 100, 'S', 1),
  (44, 2, 'DGMaden', 'إسم الموظف', 'إسم الموظف', 100, 'إسم الموظف', 100, 'S', 2),
  (44, 3, 'DGCode', 'الرصيد', 'الرصيد', 100, 'الرصيد', 100, 'S', 3),
  (44, 4, 'DGName', 'قيمة الساعة', 'قيمة الساعة', 100, 'قيمة الساعة', 100, 'S', 4),
  (44, 5, 'SGNote', 'ساعات العمل', 'ساعات العمل', 100, 'ساعات العمل', 100, 'S', 5),
  (44, 6, 'DGType', 'إضافي', 'إضافي', 100, 'إضافي', 100, 'S', 6),
  (44, 7, 'DGSNumDoc', 'الأجور', 'الأجور', 100, 'الأجور', 100, 'S', 7),
  (44, 8, 'DGMoney', 'إسم العملة', 'إسم العملة', 100, 'إسم العملة', 100, 'S', 8),
  (44, 9, 'DGSolM', 'سعر التعادل', 'سعر التعادل', 100, 'سعر التعادل', 100, 'S', 9),
  (44, 10, 'DGCcode', 'ملاحظات', 'ملاحظات', 100, 'ملاحظات', 100, 'S', 10),
  (44, 11, 'DGRMoney', 'رمز الحساب', 'رمز الحساب', 0, 'رمز الحساب', 0, 'S', 11),
  (44, 12, 'Column1', 'Column1', 'Column1', 0, 'Column1', 0, 'S', 12),
  (144, 1, 'DGDaen', 'Employee Code', 'Employee Code', 100, 'Employee Code', 100, 'S', 1),
  (144, 2, 'DGMaden', 'Employee Name', 'Employee Name', 100, 'Employee Name', 100, 'S', 2),
  (144, 3, 'DGCode', 'Balance', 'Balance', 100, 'Balance', 100, 'S', 3),
  (144, 4, 'DGName', 'Hour Rate', 'Hour Rate', 100, 'Hour Rate', 100, 'S', 4),
  (144, 5, 'SGNote', 'Hours Working', 'Hours Working', 100, 'Hours Working', 100, 'S', 5),
  (144, 6, 'DGType', 'Extra', 'Extra', 100, 'Extra', 100, 'S', 6),
  (144, 7, 'DGSNumDoc', 'Wages', 'Wages', 100, 'Wages', 100, 'S', 7),
  (144, 8, 'DGMoney', 'Currency', 'Currency', 100, 'Currency', 100, 'S', 8),
  (144, 9, 'DGSolM', 'Exchange Rate', 'Exchange Rate', 100, 'Exchange Rate', 100, 'S', 9),
  (144, 10, 'DGCcode', 'Notes', 'Notes', 100, 'Notes', 100, 'S', 10),
  (144, 11, 'DGRMoney', 'Account Code', 'Account Code', 0, 'Account Code', 0, 'S', 11),
  (144, 12, 'Column1', 'Column1', 'Column1', 0, 'Column1', 0, 'S', 12),
  (45, 1, 'DGDaen', 'رمز الموظف', 'رمز الموظف', 100, 'رمز الموظف', 100, 'S', 1),
  (45, 2, 'DGMaden', 'إسم الموظف', 'إسم الموظف', 100, 'إسم الموظف', 100, 'S', 2),
  (45, 3, 'SGNote', 'ساعات العمل', 'ساعات العمل', 100, 'ساعات العمل', 100, 'S', 3),
  (45, 4, 'DGName', 'قيمة الساعة', 'قيمة الساعة', 100, 'قيمة الساعة', 100, 'S', 4),
  (45, 5, 'DGType', 'إضافي', 'إضافي', 100, 'إضافي', 100, 'S', 5),
  (45, 6, 'DGSNumDoc', 'الأجور', 'الأجور', 100, 'الأجور', 100, 'S', 6),
  (45, 7, 'DGCode', 'الرصيد', 'الرصيد', 100, 'الرصيد', 100, 'S', 7),
  (45, 8, 'Column2', 'الدفعة', 'الدفعة', 100, 'الدفعة', 100, 'S', 8),
  (45, 9, 'DGMoney', 'إسم العملة', 'إسم العملة', 100, 'إسم العملة', 100, 'S', 9),
  (45, 10, 'DGSolM', 'سعر التعادل', 'سعر التعادل', 100, 'سعر التعادل', 100, 'S', 10),
  (45, 11, 'DGCcode', 'ملاحظات', 'ملاحظات', 100, 'ملاحظات', 100, 'S', 11),
  (45, 12, 'DGRMoney', 'رمز الحساب', 'رمز الحساب', 0, 'رمز الحساب', 0, 'S', 12),
  (45, 13, 'Column1', 'Column1', 'Column1', 0, 'Column1', 0, 'S', 13),
  (145, 1, 'DGDaen', 'Employee Code', 'Employee Code', 100, 'Employee Code', 100, 'S', 1),
  (145, 2, 'DGMaden', 'Employee Name', 'Employee Name', 100, 'Employee Name', 100, 'S', 2),
  (145, 3, 'SGNote', 'Hours Working', 'Hours Working', 100, 'Hours Working', 100, 'S', 3),
  (145, 4, 'DGName', 'Hour Rate', 'Hour Rate', 100, 'Hour Rate', 100, 'S', 4),
  (145, 5, 'DGType', 'Extra', 'Extra', 100, 'Extra', 100, 'S', 5),
  (145, 6, 'DGSNumDoc', 'Wages', 'Wages', 100, 'Wages', 100, 'S', 6),
  (145, 7, 'DGCode', 'Balance', 'Balance', 100, 'Balance', 100, 'S', 7),
  (145, 8, 'Column2', 'Payment', 'Payment', 100, 'Payment', 100, 'S', 8),
  (145, 9, 'DGMoney', 'Currency', 'Currency', 100, 'Currency', 100, 'S', 9),
  (145, 10, 'DGSolM', 'Exchange Rate', 'Exchange Rate', 100, 'Exchange Rate', 100, 'S', 10),
  (145, 11, 'DGCcode', 'Notes', 'Notes', 100, 'Notes', 100, 'S', 11),
  (145, 12, 'DGRMoney', 'Account Code', 'Account Code', 0, 'Account Code', 0, 'S', 12),
  (145, 13, 'Column1', 'Column1', 'Column1', 0, 'Column1', 0, 'S', 13);

-- ACC_T: settings kept by [Number]: -109 the version of these files (Read_All_POS_Constants
-- upgrades the texts when it differs from Ver_Number, and the company file is then taken for an
-- old one), -99 the receipt printer (Read_POS_Printer reads rows 1-62 by position, FrmReceiptA/E
-- update them), -7 to -36 the lists of Read_All_POS_Constants, -81 to -90 and 0 the saved choices
-- of report screens (written by the screens).

CREATE TABLE [ACC_T] (
    [Number] int NULL,
    [Num] int NULL,
    [NumK] int NULL,
    [NumDoc] nvarchar(100) NULL,
    [Amount] float NULL,
    [Note] nvarchar(255) NULL
);

INSERT INTO [ACC_T] ([Number], [Num], [NumK], [NumDoc], [Amount], [Note]) VALUES (-109, 0, 0, '', 0, '16-10-2025');

-- The lists of Read_All_POS_Constants, -7/-8 DocumentStatus1/2(5) ... -35/-36 DaysName1/2(7): one row
-- per entry from Num 0, keyed like the texts above ("L-19.5" is PaymentType1(5)).

INSERT INTO [ACC_T] ([Number], [Num], [NumK], [NumDoc], [Amount], [Note])
  WITH RECURSIVE g(n, m) AS (VALUES (-7, 5), (-8, 5), (-9, 5), (-10, 5), (-11, 5), (-12, 5), (-13, 5), (-14, 5), (-15, 3), (-16, 3), (-17, 2), (-18, 2), (-19, 11), (-20, 11), (-21, 2), (-22, 2), (-23, 4), (-24, 4), (-25, 40), (-26, 40), (-27, 4), (-28, 4), (-29, 4), (-30, 4), (-31, 2), (-32, 2), (-33, 3), (-34, 3), (-35, 7), (-36, 7)),
    r(n, i, m) AS (SELECT n, 0, m FROM g UNION ALL SELECT n, i + 1, m FROM r WHERE i < m)
  SELECT n, i, 0, '', 0, 'L' || n || '.' || i FROM r;

INSERT INTO [ACC_T] ([Number], [Num], [NumK], [NumDoc], [Amount], [Note])
  WITH RECURSIVE r(i) AS (SELECT 1 UNION ALL SELECT i + 1 FROM r WHERE i < 62)
  SELECT -99, i, CASE WHEN i = 2 THEN 1 WHEN i = 4 THEN 275 ELSE 0 END, '', 0, '' FROM r;

-- The templates of a new company file (FrmNewA reads the Arabic, FrmNewE the English ones).
-- 0Others and 0Constants: row 0 when the full chart of accounts is chosen (Option1), else row 1;
-- Constants.UserName must be the program's title (STitle), which GeneralConnection checks when a
-- company file is opened; Digits and NumCode2-14 are written into the SQL as numbers.

CREATE TABLE [0Others] (
    [Number] int NULL,
    [Text01] nvarchar(255) NULL,
    [Text02] nvarchar(255) NULL,
    [Text03] nvarchar(255) NULL,
    [Text04] nvarchar(255) NULL,
    [Text05] nvarchar(255) NULL,
    [Text06] nvarchar(255) NULL,
    [Text07] nvarchar(255) NULL,
    [Text08] nvarchar(255) NULL,
    [Text09] nvarchar(255) NULL,
    [Text10] nvarchar(255) NULL,
    [Text11] nvarchar(255) NULL,
    [Text12] nvarchar(255) NULL,
    [Text13] nvarchar(255) NULL,
    [Text14] nvarchar(255) NULL,
    [Text15] nvarchar(255) NULL,
    [Text16] nvarchar(255) NULL,
    [Text17] nvarchar(255) NULL,
    [Text18] nvarchar(255) NULL,
    [Text19] nvarchar(255) NULL,
    [Text20] nvarchar(255) NULL,
    [UUID] nvarchar(100) NULL
);

INSERT INTO [0Others] ([Number], [Text01], [Text02], [Text03], [Text04], [Text05], [Text06], [Text07], [Text08], [Text09], [Text10], [Text11], [Text12], [Text13], [Text14], [Text15], [Text16], [Text17], [Text18], [Text19], [Text20])
  VALUES (0, '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', ''),
         (1, '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '');

CREATE TABLE [0Constants] (
    [Number] int NULL,
    [Check0] bit NOT NULL DEFAULT 0,
    [Check1] bit NOT NULL DEFAULT 0,
    [Check2] bit NOT NULL DEFAULT 0,
    [Check3] bit NOT NULL DEFAULT 0,
    [Check4] bit NOT NULL DEFAULT 0,
    [Check5] bit NOT NULL DEFAULT 0,
    [Check6] bit NOT NULL DEFAULT 0,
    [Check7] bit NOT NULL DEFAULT 0,
    [Check8] bit NOT NULL DEFAULT 0,
    [Check9] bit NOT NULL DEFAULT 0,
    [Check10] bit NOT NULL DEFAULT 0,
    [Check11] bit NOT NULL DEFAULT 0,
    [Check12] bit NOT NULL DEFAULT 0,
    [Check13] bit NOT NULL DEFAULT 0,
    [Check14] bit NOT NULL DEFAULT 0,
    [Check15] bit NOT NULL DEFAULT 0,
    [Check16] bit NOT NULL DEFAULT 0,
    [Check17] bit NOT NULL DEFAULT 0,
    [Check18] bit NOT NULL DEFAULT 0,
    [Check19] bit NOT NULL DEFAULT 0,
    [Check20] bit NOT NULL DEFAULT 0,
    [Check21] bit NOT NULL DEFAULT 0,
    [Check22] bit NOT NULL DEFAULT 0,
    [Check23] bit NOT NULL DEFAULT 0,
    [Check24] bit NOT NULL DEFAULT 0,
    [Check25] bit NOT NULL DEFAULT 0,
    [Check26] bit NOT NULL DEFAULT 0,
    [Check27] bit NOT NULL DEFAULT 0,
    [Check28] bit NOT NULL DEFAULT 0,
    [Check29] bit NOT NULL DEFAULT 0,
    [Check30] bit NOT NULL DEFAULT 0,
    [Check31] bit NOT NULL DEFAULT 0,
    [Check32] bit NOT NULL DEFAULT 0,
    [Check33] bit NOT NULL DEFAULT 0,
    [Check34] bit NOT NULL DEFAULT 0,
    [Check35] bit NOT NULL DEFAULT 0,
    [Check36] bit NOT NULL DEFAULT 0,
    [Check37] bit NOT NULL DEFAULT 0,
    [Check38] bit NOT NULL DEFAULT 0,
    [Check39] bit NOT NULL DEFAULT 0,
    [Stock] nvarchar(50) NULL,
    [SGroup] nvarchar(50) NULL,
    [Kind] nvarchar(50) NULL,
    [Money] nvarchar(25) NULL,
    [SalePrice] nvarchar(50) NULL,
    [SalePriceE] nvarchar(50) NULL,
    [PurPrice] nvarchar(50) NULL,
    [PurPriceE] nvarchar(50) NULL,
    [Code1] nvarchar(9) NULL,
    [Name1] nvarchar(50) NULL,
    [Code2] nvarchar(9) NULL,
    [Name2] nvarchar(50) NULL,
    [Code3] nvarchar(9) NULL,
    [Name3] nvarchar(50) NULL,
    [Code4] nvarchar(9) NULL,
    [Name4] nvarchar(50) NULL,
    [Code5] nvarchar(9) NULL,
    [Name5] nvarchar(50) NULL,
    [Code6] nvarchar(9) NULL,
    [Name6] nvarchar(50) NULL,
    [Code7] nvarchar(9) NULL,
    [Name7] nvarchar(50) NULL,
    [Code8] nvarchar(9) NULL,
    [Name8] nvarchar(50) NULL,
    [Code9] nvarchar(9) NULL,
    [Name9] nvarchar(50) NULL,
    [Code10] nvarchar(9) NULL,
    [Name10] nvarchar(50) NULL,
    [Code11] nvarchar(9) NULL,
    [Name11] nvarchar(50) NULL,
    [Code12] nvarchar(9) NULL,
    [Name12] nvarchar(50) NULL,
    [Code13] nvarchar(9) NULL,
    [Name13] nvarchar(50) NULL,
    [Code14] nvarchar(9) NULL,
    [Name14] nvarchar(50) NULL,
    [NumCode1] int NULL,
    [NumCode2] int NULL,
    [NumCode3] int NULL,
    [NumCode4] int NULL,
    [NumCode5] int NULL,
    [NumCode6] int NULL,
    [NumCode7] int NULL,
    [NumCode8] int NULL,
    [NumCode9] int NULL,
    [NumCode10] int NULL,
    [NumCode11] int NULL,
    [NumCode12] int NULL,
    [NumCode13] int NULL,
    [NumCode14] int NULL,
    [UserName] nvarchar(50) NULL,
    [Title1] nvarchar(255) NULL,
    [Title2] nvarchar(255) NULL,
    [Title3] nvarchar(255) NULL,
    [Digits] tinyint NULL,
    [SDataBase] nvarchar(255) NULL,
    [UUID] nvarchar(100) NULL
);

INSERT INTO [0Constants] ([Number], [Stock], [SGroup], [Kind], [Money], [SalePrice], [SalePriceE], [PurPrice], [PurPriceE], [Code1], [Name1], [Code2], [Name2], [Code3], [Name3], [Code4], [Name4], [Code5], [Name5], [Code6], [Name6], [Code7], [Name7], [Code8], [Name8], [Code9], [Name9], [Code10], [Name10], [Code11], [Name11], [Code12], [Name12], [Code13], [Name13], [Code14], [Name14], [NumCode1], [NumCode2], [NumCode3], [NumCode4], [NumCode5], [NumCode6], [NumCode7], [NumCode8], [NumCode9], [NumCode10], [NumCode11], [NumCode12], [NumCode13], [NumCode14], [UserName], [Title1], [Title2], [Title3], [Digits], [SDataBase])
  VALUES (0, '', '', '0', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 'AL MOTAWAR.NET FOR ACCOUNTING 2021', '', '', '', 2, ''),
         (1, '', '', '0', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 'AL MOTAWAR.NET FOR ACCOUNTING 2021', '', '', '', 2, '');

-- 0ACC_T1/0ACC_T2 (0ACC_T2 when Option2 is chosen): -3/-4 the price levels (Arabic/English) that
-- new accounts get; -5/-6 (item states) and 0 (defaults of voucher fields) have no rows.

CREATE TABLE [0ACC_T1] (
    [Number] int NULL,
    [Num] int NULL,
    [NumK] int NULL,
    [NumDoc] nvarchar(100) NULL,
    [Amount] float NULL,
    [Note] nvarchar(255) NULL
);

CREATE TABLE [0ACC_T2] (
    [Number] int NULL,
    [Num] int NULL,
    [NumK] int NULL,
    [NumDoc] nvarchar(100) NULL,
    [Amount] float NULL,
    [Note] nvarchar(255) NULL
);

INSERT INTO [0ACC_T1] ([Number], [Num], [NumK], [NumDoc], [Amount], [Note]) VALUES
  (-3, 1, 0, '', 0, 'سعر المفرق'), (-3, 2, 0, '', 0, 'سعر الجملة'),
  (-3, 3, 0, '', 0, 'سعر 3'), (-3, 4, 0, '', 0, 'سعر 4'), (-3, 5, 0, '', 0, 'سعر 5'), (-3, 6, 0, '', 0, 'سعر 6'), (-3, 7, 0, '', 0, 'سعر 7'), (-3, 8, 0, '', 0, 'سعر 8'), (-3, 9, 0, '', 0, 'سعر 9'), (-3, 10, 0, '', 0, 'سعر 10'), (-3, 11, 0, '', 0, 'سعر 11'), (-3, 12, 0, '', 0, 'سعر 12'), (-3, 13, 0, '', 0, 'سعر 13'), (-3, 14, 0, '', 0, 'سعر 14'), (-3, 15, 0, '', 0, 'سعر 15'), (-3, 16, 0, '', 0, 'سعر 16'), (-3, 17, 0, '', 0, 'سعر 17'), (-3, 18, 0, '', 0, 'سعر 18'), (-3, 19, 0, '', 0, 'سعر 19'),
  (-4, 1, 0, '', 0, 'Retail Price'), (-4, 2, 0, '', 0, 'Wholesale Price'),
  (-4, 3, 0, '', 0, 'Price 3'), (-4, 4, 0, '', 0, 'Price 4'), (-4, 5, 0, '', 0, 'Price 5'), (-4, 6, 0, '', 0, 'Price 6'), (-4, 7, 0, '', 0, 'Price 7'), (-4, 8, 0, '', 0, 'Price 8'), (-4, 9, 0, '', 0, 'Price 9'), (-4, 10, 0, '', 0, 'Price 10'), (-4, 11, 0, '', 0, 'Price 11'), (-4, 12, 0, '', 0, 'Price 12'), (-4, 13, 0, '', 0, 'Price 13'), (-4, 14, 0, '', 0, 'Price 14'), (-4, 15, 0, '', 0, 'Price 15'), (-4, 16, 0, '', 0, 'Price 16'), (-4, 17, 0, '', 0, 'Price 17'), (-4, 18, 0, '', 0, 'Price 18'), (-4, 19, 0, '', 0, 'Price 19');

INSERT INTO [0ACC_T2] ([Number], [Num], [NumK], [NumDoc], [Amount], [Note]) VALUES
  (-3, 1, 0, '', 0, 'سعر المفرق'), (-3, 2, 0, '', 0, 'سعر الجملة'),
  (-3, 3, 0, '', 0, 'سعر 3'), (-3, 4, 0, '', 0, 'سعر 4'), (-3, 5, 0, '', 0, 'سعر 5'), (-3, 6, 0, '', 0, 'سعر 6'), (-3, 7, 0, '', 0, 'سعر 7'), (-3, 8, 0, '', 0, 'سعر 8'), (-3, 9, 0, '', 0, 'سعر 9'), (-3, 10, 0, '', 0, 'سعر 10'), (-3, 11, 0, '', 0, 'سعر 11'), (-3, 12, 0, '', 0, 'سعر 12'), (-3, 13, 0, '', 0, 'سعر 13'), (-3, 14, 0, '', 0, 'سعر 14'), (-3, 15, 0, '', 0, 'سعر 15'), (-3, 16, 0, '', 0, 'سعر 16'), (-3, 17, 0, '', 0, 'سعر 17'), (-3, 18, 0, '', 0, 'سعر 18'), (-3, 19, 0, '', 0, 'سعر 19'),
  (-4, 1, 0, '', 0, 'Retail Price'), (-4, 2, 0, '', 0, 'Wholesale Price'),
  (-4, 3, 0, '', 0, 'Price 3'), (-4, 4, 0, '', 0, 'Price 4'), (-4, 5, 0, '', 0, 'Price 5'), (-4, 6, 0, '', 0, 'Price 6'), (-4, 7, 0, '', 0, 'Price 7'), (-4, 8, 0, '', 0, 'Price 8'), (-4, 9, 0, '', 0, 'Price 9'), (-4, 10, 0, '', 0, 'Price 10'), (-4, 11, 0, '', 0, 'Price 11'), (-4, 12, 0, '', 0, 'Price 12'), (-4, 13, 0, '', 0, 'Price 13'), (-4, 14, 0, '', 0, 'Price 14'), (-4, 15, 0, '', 0, 'Price 15'), (-4, 16, 0, '', 0, 'Price 16'), (-4, 17, 0, '', 0, 'Price 17'), (-4, 18, 0, '', 0, 'Price 18'), (-4, 19, 0, '', 0, 'Price 19');

-- 0ACC_AA/0ACC_AE (full) and 0ACC_SA/0ACC_SE (short) charts of accounts: empty, a new company
-- file starts without accounts.

CREATE TABLE [0ACC_AA] (
    [Number] int NULL,
    [Code] nvarchar(9) NULL,
    [Name] nvarchar(50) NULL,
    [CodeR] nvarchar(9) NULL,
    [NameR] nvarchar(50) NULL,
    [Mos] tinyint NULL,
    [NoName] bit NOT NULL DEFAULT 0,
    [SNoName] nvarchar(5) NULL,
    [SNoNameE] nvarchar(4) NULL,
    [NameKh] nvarchar(20) NULL,
    [NameKhE] nvarchar(20) NULL,
    [Maden] float NULL,
    [Daen] float NULL,
    [Sol] float NULL,
    [Bak] float NULL,
    [Rased] float NULL,
    [SRased] nvarchar(4) NULL,
    [SRasedE] nvarchar(6) NULL,
    [Money] nvarchar(25) NULL,
    [RMoney] nvarchar(10) NULL,
    [Kind] nvarchar(20) NULL,
    [KindE] nvarchar(20) NULL,
    [KindR] nvarchar(50) NULL,
    [Date] datetime NULL,
    [Note] nvarchar(120) NULL,
    [Nationality] nvarchar(25) NULL,
    [Phone1] nvarchar(15) NULL,
    [Phone2] nvarchar(15) NULL,
    [Phone3] nvarchar(15) NULL,
    [Fax] nvarchar(15) NULL,
    [Identity] nvarchar(25) NULL,
    [EMail] nvarchar(80) NULL,
    [Web] nvarchar(80) NULL,
    [Addr1] nvarchar(50) NULL,
    [Addr2] nvarchar(50) NULL,
    [Addr3] nvarchar(50) NULL,
    [Addr4] nvarchar(80) NULL,
    [Addr5] nvarchar(30) NULL,
    [Addr6] nvarchar(120) NULL,
    [TSale] nvarchar(25) NULL,
    [TSaleE] nvarchar(25) NULL,
    [Discount] float NULL,
    [Gift] bit NOT NULL DEFAULT 0,
    [TPay] nvarchar(20) NULL,
    [TPayE] nvarchar(20) NULL,
    [Day] nvarchar(10) NULL,
    [PayPer] float NULL,
    [SP] bit NOT NULL DEFAULT 0,
    [Tools] bit NOT NULL DEFAULT 0,
    [SSelect] nvarchar(1) NULL,
    [UserName] nvarchar(50) NULL,
    [LastDate] datetime NULL,
    [UUID] nvarchar(100) NULL
);

CREATE TABLE [0ACC_AE] (
    [Number] int NULL,
    [Code] nvarchar(9) NULL,
    [Name] nvarchar(50) NULL,
    [CodeR] nvarchar(9) NULL,
    [NameR] nvarchar(50) NULL,
    [Mos] tinyint NULL,
    [NoName] bit NOT NULL DEFAULT 0,
    [SNoName] nvarchar(5) NULL,
    [SNoNameE] nvarchar(4) NULL,
    [NameKh] nvarchar(20) NULL,
    [NameKhE] nvarchar(20) NULL,
    [Maden] float NULL,
    [Daen] float NULL,
    [Sol] float NULL,
    [Bak] float NULL,
    [Rased] float NULL,
    [SRased] nvarchar(4) NULL,
    [SRasedE] nvarchar(6) NULL,
    [Money] nvarchar(25) NULL,
    [RMoney] nvarchar(10) NULL,
    [Kind] nvarchar(20) NULL,
    [KindE] nvarchar(20) NULL,
    [KindR] nvarchar(50) NULL,
    [Date] datetime NULL,
    [Note] nvarchar(120) NULL,
    [Nationality] nvarchar(25) NULL,
    [Phone1] nvarchar(15) NULL,
    [Phone2] nvarchar(15) NULL,
    [Phone3] nvarchar(15) NULL,
    [Fax] nvarchar(15) NULL,
    [Identity] nvarchar(25) NULL,
    [EMail] nvarchar(80) NULL,
    [Web] nvarchar(80) NULL,
    [Addr1] nvarchar(50) NULL,
    [Addr2] nvarchar(50) NULL,
    [Addr3] nvarchar(50) NULL,
    [Addr4] nvarchar(80) NULL,
    [Addr5] nvarchar(30) NULL,
    [Addr6] nvarchar(120) NULL,
    [TSale] nvarchar(25) NULL,
    [TSaleE] nvarchar(25) NULL,
    [Discount] float NULL,
    [Gift] bit NOT NULL DEFAULT 0,
    [TPay] nvarchar(20) NULL,
    [TPayE] nvarchar(20) NULL,
    [Day] nvarchar(10) NULL,
    [PayPer] float NULL,
    [SP] bit NOT NULL DEFAULT 0,
    [Tools] bit NOT NULL DEFAULT 0,
    [SSelect] nvarchar(1) NULL,
    [UserName] nvarchar(50) NULL,
    [LastDate] datetime NULL,
    [UUID] nvarchar(100) NULL
);

CREATE TABLE [0ACC_SA] (
    [Number] int NULL,
    [Code] nvarchar(9) NULL,
    [Name] nvarchar(50) NULL,
    [CodeR] nvarchar(9) NULL,
    [NameR] nvarchar(50) NULL,
    [Mos] tinyint NULL,
    [NoName] bit NOT NULL DEFAULT 0,
    [SNoName] nvarchar(5) NULL,
    [SNoNameE] nvarchar(4) NULL,
    [NameKh] nvarchar(20) NULL,
    [NameKhE] nvarchar(20) NULL,
    [Maden] float NULL,
    [Daen] float NULL,
    [Sol] float NULL,
    [Bak] float NULL,
    [Rased] float NULL,
    [SRased] nvarchar(4) NULL,
    [SRasedE] nvarchar(6) NULL,
    [Money] nvarchar(25) NULL,
    [RMoney] nvarchar(10) NULL,
    [Kind] nvarchar(20) NULL,
    [KindE] nvarchar(20) NULL,
    [KindR] nvarchar(50) NULL,
    [Date] datetime NULL,
    [Note] nvarchar(120) NULL,
    [Nationality] nvarchar(25) NULL,
    [Phone1] nvarchar(15) NULL,
    [Phone2] nvarchar(15) NULL,
    [Phone3] nvarchar(15) NULL,
    [Fax] nvarchar(15) NULL,
    [Identity] nvarchar(25) NULL,
    [EMail] nvarchar(80) NULL,
    [Web] nvarchar(80) NULL,
    [Addr1] nvarchar(50) NULL,
    [Addr2] nvarchar(50) NULL,
    [Addr3] nvarchar(50) NULL,
    [Addr4] nvarchar(80) NULL,
    [Addr5] nvarchar(30) NULL,
    [Addr6] nvarchar(120) NULL,
    [TSale] nvarchar(25) NULL,
    [TSaleE] nvarchar(25) NULL,
    [Discount] float NULL,
    [Gift] bit NOT NULL DEFAULT 0,
    [TPay] nvarchar(20) NULL,
    [TPayE] nvarchar(20) NULL,
    [Day] nvarchar(10) NULL,
    [PayPer] float NULL,
    [SP] bit NOT NULL DEFAULT 0,
    [Tools] bit NOT NULL DEFAULT 0,
    [SSelect] nvarchar(1) NULL,
    [UserName] nvarchar(50) NULL,
    [LastDate] datetime NULL,
    [UUID] nvarchar(100) NULL
);

CREATE TABLE [0ACC_SE] (
    [Number] int NULL,
    [Code] nvarchar(9) NULL,
    [Name] nvarchar(50) NULL,
    [CodeR] nvarchar(9) NULL,
    [NameR] nvarchar(50) NULL,
    [Mos] tinyint NULL,
    [NoName] bit NOT NULL DEFAULT 0,
    [SNoName] nvarchar(5) NULL,
    [SNoNameE] nvarchar(4) NULL,
    [NameKh] nvarchar(20) NULL,
    [NameKhE] nvarchar(20) NULL,
    [Maden] float NULL,
    [Daen] float NULL,
    [Sol] float NULL,
    [Bak] float NULL,
    [Rased] float NULL,
    [SRased] nvarchar(4) NULL,
    [SRasedE] nvarchar(6) NULL,
    [Money] nvarchar(25) NULL,
    [RMoney] nvarchar(10) NULL,
    [Kind] nvarchar(20) NULL,
    [KindE] nvarchar(20) NULL,
    [KindR] nvarchar(50) NULL,
    [Date] datetime NULL,
    [Note] nvarchar(120) NULL,
    [Nationality] nvarchar(25) NULL,
    [Phone1] nvarchar(15) NULL,
    [Phone2] nvarchar(15) NULL,
    [Phone3] nvarchar(15) NULL,
    [Fax] nvarchar(15) NULL,
    [Identity] nvarchar(25) NULL,
    [EMail] nvarchar(80) NULL,
    [Web] nvarchar(80) NULL,
    [Addr1] nvarchar(50) NULL,
    [Addr2] nvarchar(50) NULL,
    [Addr3] nvarchar(50) NULL,
    [Addr4] nvarchar(80) NULL,
    [Addr5] nvarchar(30) NULL,
    [Addr6] nvarchar(120) NULL,
    [TSale] nvarchar(25) NULL,
    [TSaleE] nvarchar(25) NULL,
    [Discount] float NULL,
    [Gift] bit NOT NULL DEFAULT 0,
    [TPay] nvarchar(20) NULL,
    [TPayE] nvarchar(20) NULL,
    [Day] nvarchar(10) NULL,
    [PayPer] float NULL,
    [SP] bit NOT NULL DEFAULT 0,
    [Tools] bit NOT NULL DEFAULT 0,
    [SSelect] nvarchar(1) NULL,
    [UserName] nvarchar(50) NULL,
    [LastDate] datetime NULL,
    [UUID] nvarchar(100) NULL
);

-- 0ACC_YA/0ACC_YE: the currencies offered for a new company file (name, symbol, fraction, digits).

CREATE TABLE [0ACC_YA] (
    [Number] int NULL,
    [Money] nvarchar(25) NULL,
    [RMoney] nvarchar(10) NULL,
    [PMoney] nvarchar(10) NULL,
    [SolM] float NULL,
    [SolN] float NULL,
    [SolO] smallint NULL,
    [UserName] nvarchar(50) NULL,
    [LastDate] datetime NULL,
    [UUID] nvarchar(100) NULL
);

CREATE TABLE [0ACC_YE] (
    [Number] int NULL,
    [Money] nvarchar(25) NULL,
    [RMoney] nvarchar(10) NULL,
    [PMoney] nvarchar(10) NULL,
    [SolM] float NULL,
    [SolN] float NULL,
    [SolO] smallint NULL,
    [UserName] nvarchar(50) NULL,
    [LastDate] datetime NULL,
    [UUID] nvarchar(100) NULL
);

INSERT INTO [0ACC_YA] ([Number], [Money], [RMoney], [PMoney], [SolM], [SolN], [SolO]) VALUES
  (1, 'دولار أمريكي', 'USD', 'سنت', 1, 1, 2), (2, 'يورو', 'EUR', 'سنت', 1, 1, 2), (3, 'ريال سعودي', 'SAR', 'هللة', 1, 1, 2);

INSERT INTO [0ACC_YE] ([Number], [Money], [RMoney], [PMoney], [SolM], [SolN], [SolO]) VALUES
  (1, 'US Dollar', 'USD', 'Cent', 1, 1, 2), (2, 'Euro', 'EUR', 'Cent', 1, 1, 2), (3, 'Saudi Riyal', 'SAR', 'Halala', 1, 1, 2);
