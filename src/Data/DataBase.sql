-- DataBase.Mdb: the program's own settings next to ACCOUNT.exe (Application.StartupPath).
-- Read by GetConnection/Read_XLang (ConnectionToServer), FrmMain/FrmOpenA/FrmOpenE/FrmNewA/FrmNewE
-- (Files: the list of company files), His_GeneralConnection/FrmNewH (ConnectionHistory),
-- Synchronize/FrmSycAA/FrmSycAN (PartList, Reference) and the export/import screens
-- (ConnectionExport, ConnectionImport).

-- One row: database type 1 (Access, the Jet stand-in), on this computer, interface language 0.
CREATE TABLE [ConnectionToServer] (
    [Id] INTEGER PRIMARY KEY AUTOINCREMENT,
    [SType] tinyint NULL,
    [OnLocalComputer] bit NOT NULL DEFAULT 0,
    [OnComputerServer] bit NOT NULL DEFAULT 0,
    [ServerIPAddress] nvarchar(50) NULL,
    [ServerName] nvarchar(255) NULL,
    [UserName] nvarchar(50) NULL,
    [UserPassword] nvarchar(50) NULL,
    [Lang] tinyint NULL
);
INSERT INTO [ConnectionToServer] ([SType], [OnLocalComputer], [OnComputerServer], [ServerIPAddress], [ServerName], [UserName], [UserPassword], [Lang])
  VALUES (1, 1, 0, '', '', '', '', 0);

-- The company files: FrmOpenA/FrmOpenE show the columns by position (Id, DataName, FileName, Type,
-- SType); [Type] marks the file FrmMain opens at start. Empty until "new file" adds one.
CREATE TABLE [Files] (
    [Id] INTEGER PRIMARY KEY AUTOINCREMENT,
    [DataName] nvarchar(255) NULL,
    [FileName] nvarchar(255) NULL,
    [Type] bit NOT NULL DEFAULT 0,
    [SType] tinyint NULL
);

-- One row (His_GeneralConnection reads the first): no History file yet, no synchronisation.
CREATE TABLE [ConnectionHistory] (
    [Id] INTEGER PRIMARY KEY AUTOINCREMENT,
    [HistoryPath] nvarchar(255) NULL,
    [ServerNum] int NULL,
    [SycVer] bit NOT NULL DEFAULT 0,
    [PartName] nvarchar(50) NULL,
    [PartCode] nvarchar(20) NULL,
    [SycTime] nvarchar(20) NULL
);
INSERT INTO [ConnectionHistory] ([HistoryPath], [ServerNum], [SycVer], [PartName], [PartCode], [SycTime])
  VALUES ('', 0, 0, '', '', '');

-- The branches that synchronise, and what each exchanges (Reference.Id is the PartList Id).
CREATE TABLE [PartList] (
    [Id] INTEGER PRIMARY KEY AUTOINCREMENT,
    [PartCode] nvarchar(20) NULL,
    [PartName] nvarchar(50) NULL,
    [Export] bit NOT NULL DEFAULT 0,
    [Import] bit NOT NULL DEFAULT 0,
    [Folder] nvarchar(255) NULL,
    [Email] nvarchar(255) NULL
);
CREATE TABLE [Reference] (
    [Id] int NULL,
    [HistoryCode] int NULL,
    [HistoryDesc] nvarchar(255) NULL,
    [Export] bit NOT NULL DEFAULT 0,
    [Import] bit NOT NULL DEFAULT 0
);

-- Where exports go and imports come from (FrmCServer edits the one row of each; FrmExpA1/FrmExpE1
-- read the row with Lang 1): the Access form, no server.
CREATE TABLE [ConnectionExport] (
    [Id] INTEGER PRIMARY KEY AUTOINCREMENT,
    [SType] tinyint NULL,
    [OnLocalComputer] bit NOT NULL DEFAULT 0,
    [OnComputerServer] bit NOT NULL DEFAULT 0,
    [ServerIPAddress] nvarchar(50) NULL,
    [ServerName] nvarchar(255) NULL,
    [UserName] nvarchar(50) NULL,
    [UserPassword] nvarchar(50) NULL,
    [Lang] tinyint NULL
);
INSERT INTO [ConnectionExport] ([SType], [OnLocalComputer], [OnComputerServer], [ServerIPAddress], [ServerName], [UserName], [UserPassword], [Lang])
  VALUES (1, 1, 0, '', '', '', '', 1);
CREATE TABLE [ConnectionImport] (
    [Id] INTEGER PRIMARY KEY AUTOINCREMENT,
    [SType] tinyint NULL,
    [OnLocalComputer] bit NOT NULL DEFAULT 0,
    [OnComputerServer] bit NOT NULL DEFAULT 0,
    [ServerIPAddress] nvarchar(50) NULL,
    [ServerName] nvarchar(255) NULL,
    [UserName] nvarchar(50) NULL,
    [UserPassword] nvarchar(50) NULL,
    [Lang] tinyint NULL
);
INSERT INTO [ConnectionImport] ([SType], [OnLocalComputer], [OnComputerServer], [ServerIPAddress], [ServerName], [UserName], [UserPassword], [Lang])
  VALUES (1, 1, 0, '', '', '', '', 1);
