-- Schema of MyRecords.mdb, an SQLite file here: the build makes it beside the exe when none is there.
CREATE TABLE R_Records (
    R_ID INTEGER PRIMARY KEY,
    R_Filename TEXT NOT NULL,
    R_ConvertDate TEXT NOT NULL,
    R_Size TEXT
);
CREATE TABLE SYS_System (
    SYS_ID INTEGER PRIMARY KEY,
    SYS_Kundennr TEXT NOT NULL,
    SYS_Name TEXT,
    SYS_Sourcpath TEXT NOT NULL,
    SYS_Destpath TEXT NOT NULL,
    SYS_Version TEXT,
    SYS_DVRM_Path TEXT NOT NULL,
    SYS_StartDate TEXT,
    SYS_StartTime TEXT,
    SYS_Intervall INTEGER,
    SYS_DeleteConverted INTEGER,
    SYS_Language TEXT,
    SYS_Licencekey TEXT
);
INSERT INTO SYS_System VALUES (1, '555', '', '', '', '', 'DVRMtoMPEG.exe', '01.01.1950', '01:00', 24, 0, 'DE', '');
