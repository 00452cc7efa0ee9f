-- Stand-in for the empty Access settings file settings_clean.mdb: the same tables in an SQLite file, which
-- the OLE DB stand-in (OleDb.vb beside this file) opens in place of Jet.
-- Make the file from the repository root with Debian's sqlite3 command line tool:
--   rm -f src/settings_clean.mdb && sqlite3 src/settings_clean.mdb < stubs/Jet/settings_clean.sql
-- Types as the program uses them: encrypted passwords are bytes (BLOB), Yes/No columns are BIT (-1 = Yes,
-- 0 = No, as Jet keeps them), LastConnectTime is a DATETIME that the stand-in stores as yyyy-MM-dd HH:mm:ss.

CREATE TABLE Servers (
    WindowsLoginName TEXT,
    LoginName TEXT,
    PWHash BLOB,
    ServerName TEXT,
    Port INT,
    LastConnectTime DATETIME,
    RootLogin BIT NOT NULL DEFAULT 0
);

CREATE TABLE EmailNotification (
    SMTPServer TEXT,
    SMTPLogin TEXT,
    SMTPPassword BLOB,
    SMTPPort INT,
    Subject TEXT,
    FromAddress TEXT,
    ToAddress TEXT,
    EmailNotificationEnabled BIT NOT NULL DEFAULT 0,
    UseSsl BIT NOT NULL DEFAULT 0,
    Body TEXT
);
