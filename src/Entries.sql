-- Tables of Entries.accdb, the program's local database. The build makes the file from this
-- script when there is none.
CREATE TABLE tblTasks (
    ID INTEGER PRIMARY KEY AUTOINCREMENT,
    Enabled YESNO,
    TaskName TEXT COLLATE NOCASE,
    RunON TEXT,
    RunEvery TEXT,
    RunAt TEXT,
    StartingOn DATETIME,
    NextRunDate DATETIME,
    LastRunDate DATETIME,
    DateTimeStart DATETIME,
    DateTimeEnd DATETIME,
    Status TEXT,
    ProcessID INTEGER
);
CREATE TABLE tblVMs (
    ID INTEGER PRIMARY KEY AUTOINCREMENT,
    tblTasks_ID INTEGER,
    VMName TEXT COLLATE NOCASE,
    AutoDelete TEXT,
    CompressionLevel INTEGER,
    DisableQuiesce YESNO,
    TargetFolder TEXT,
    CopiesToKeep INTEGER,
    Status TEXT,
    DateTimeStarted DATETIME,
    DateTimeEnded DATETIME,
    DoMirror YESNO,
    MirrorTarget TEXT,
    OrderNumber INTEGER
);
CREATE TABLE tblLogs (
    ID INTEGER PRIMARY KEY AUTOINCREMENT,
    tblVMs_ID INTEGER,
    CreationDate DATETIME DEFAULT (datetime('now', 'localtime')),
    SizeOfFile INTEGER,
    BackupResult TEXT,
    FileName TEXT,
    Success YESNO,
    LogIdOnServer INTEGER,
    MirrorWorked YESNO,
    MirrorTarget TEXT
);
