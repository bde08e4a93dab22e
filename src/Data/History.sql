-- History.dat: the History file template that "new file" copies beside the company file
-- (FrmNewA/FrmNewE/FrmNewH). It holds every table and view of Company.sql (as
-- Create_Tables_History runs Create_Tables_Data on the History connection) and the two tables of
-- Module03.Create_Tables_History: the change log History and HistoryList, the 42 notes that
-- FrmHisAA/FrmHisEA show by number (entries 72 to 113 of Additionals group 5, see POS.sql).

CREATE TABLE [History] (
    [Number] INTEGER PRIMARY KEY AUTOINCREMENT,
    [IsExport] nvarchar(1) NULL,
    [SerialNo] int NULL,
    [TableName] nvarchar(50) NULL,
    [PartName] nvarchar(20) NULL,
    [UserName] nvarchar(50) NULL,
    [LastDate] datetime NULL,
    [LastTime] nvarchar(5) NULL,
    [MasterKey1] nvarchar(20) NULL,
    [MasterKey2] nvarchar(20) NULL,
    [CodeInv] int NULL,
    [Send] bit NOT NULL DEFAULT 0,
    [SCommand] ntext NULL,
    [CommandType] nvarchar(6) NULL,
    [UUID] nvarchar(100) NULL
);

CREATE TABLE [HistoryList] (
    [Number] INTEGER PRIMARY KEY AUTOINCREMENT,
    [Note0] nvarchar(225) NULL,
    [Note1] nvarchar(225) NULL
);

INSERT INTO [HistoryList] ([Note0], [Note1])
  WITH RECURSIVE n(i) AS (SELECT 72 UNION ALL SELECT i + 1 FROM n WHERE i < 113)
  SELECT 'Ad5.' || i, 'Ad5.' || i FROM n;
