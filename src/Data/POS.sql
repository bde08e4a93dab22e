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
  WITH RECURSIVE g(n, m) AS (VALUES (1, 152), (2, 31), (3, 20), (4, 20), (5, 20), (6, 20), (7, 20)),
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
  WITH RECURSIVE g(n, m) AS (VALUES (1, 79), (2, 103), (3, 30), (4, 20), (5, 20), (6, 29), (7, 28), (8, 20), (9, 20), (10, 20)),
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
-- label of the key that switches the layout.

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
  (1, 94, '', 'EN', 'ع');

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

-- List: the columns of the list screens (Module01.Read_Records, Table_Number per screen; FrmFixedE
-- edits them). No rows: each screen's column set is not derived yet.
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
  SELECT -99, i, CASE WHEN i = 2 THEN 1 ELSE 0 END, '', 0, '' FROM r;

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
  VALUES (0, '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 'AL MOTAWAR.NET FOR ACCOUNTING 2021', '', '', '', 2, ''),
         (1, '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 'AL MOTAWAR.NET FOR ACCOUNTING 2021', '', '', '', 2, '');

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
  (-4, 1, 0, '', 0, 'Retail Price'), (-4, 2, 0, '', 0, 'Wholesale Price');

INSERT INTO [0ACC_T2] ([Number], [Num], [NumK], [NumDoc], [Amount], [Note]) VALUES
  (-3, 1, 0, '', 0, 'سعر المفرق'), (-3, 2, 0, '', 0, 'سعر الجملة'),
  (-4, 1, 0, '', 0, 'Retail Price'), (-4, 2, 0, '', 0, 'Wholesale Price');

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
