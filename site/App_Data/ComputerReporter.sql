-- Computer Reporter database: sqlite3 App_Data/ComputerReporter.mdb < App_Data/ComputerReporter.sql
-- Hardware and Applications are filled by the check-in agent on each computer.
CREATE TABLE _Settings ([Control] INTEGER, LicenseKey TEXT COLLATE NOCASE, HDAlert BOOLEAN, HDValue DOUBLE,
    RAMAlert BOOLEAN, RAMValue DOUBLE, SoftYes BOOLEAN);
INSERT INTO _Settings VALUES (-1, NULL, 1, 80, 1, 1024, 1);

CREATE TABLE SoftwareAlerts (SoftwareName TEXT COLLATE NOCASE, YesNo BOOLEAN);

CREATE TABLE MonthCheck (CpuID INTEGER, iMonth INTEGER, iYear INTEGER);

CREATE TABLE Hardware (ID INTEGER PRIMARY KEY AUTOINCREMENT, ComputerName TEXT COLLATE NOCASE,
    Username TEXT COLLATE NOCASE, Manufacturer TEXT COLLATE NOCASE, Model TEXT COLLATE NOCASE,
    BiosSerial TEXT COLLATE NOCASE, OS TEXT COLLATE NOCASE, SP TEXT COLLATE NOCASE, CpuSpeed INTEGER,
    Memory INTEGER, Description TEXT COLLATE NOCASE, OU TEXT COLLATE NOCASE, cfree DOUBLE, ctotal DOUBLE,
    nic1 TEXT COLLATE NOCASE, mac1 TEXT COLLATE NOCASE, [Date] DATETIME, iMonth INTEGER, iYear INTEGER);

CREATE TABLE Applications (CpuID INTEGER, AppName TEXT COLLATE NOCASE, iMonth INTEGER, iYear INTEGER);
