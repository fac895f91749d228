-- The database of Terminy: the tables that the program and the stand-in in stubs/ read.
-- Make one with: sqlite3 terminy.db < schema.sql
-- Dates are text, yyyy-MM-dd HH:mm:ss (or yyyy-MM-dd), so that they compare as text.
-- Flags (Aktivni, RozsireneNormy, Disabled, PlnePravo) are 0 or 1.
PRAGMA user_version = 1;

CREATE TABLE Employees (EmployeeId INTEGER PRIMARY KEY, Name TEXT);

CREATE TABLE Users (
    UserId INTEGER PRIMARY KEY,
    EmployeeId INTEGER,
    Name TEXT NOT NULL UNIQUE,
    Password TEXT NOT NULL DEFAULT '',
    Rights TEXT,
    BusinessTripRights TEXT,
    Rights3 TEXT,
    ShowAll INTEGER,
    CompaniesAll INTEGER,
    ValidFrom DATETIME,
    ValidTo DATETIME);

CREATE TABLE Objects (ObjectId INTEGER PRIMARY KEY, Name TEXT, Name2 TEXT, ObjectType INTEGER, Color INTEGER, Disabled INTEGER);

CREATE TABLE Auta (ObjectId INTEGER PRIMARY KEY REFERENCES Objects, RozsireneNormy INTEGER);

-- The vehicles that each user may see: PlnePravo 1 is full right to the vehicle, 0 a limited one.
CREATE TABLE UsersAuta (UserId INTEGER, ObjectId INTEGER, PlnePravo INTEGER, PRIMARY KEY (UserId, ObjectId));

-- Typ 1 is due after Datum; Typ 2 when more than Km kilometres have been driven since Datum.
-- Ikona is 1 to 16.
CREATE TABLE Upozorneni (
    UpozorneniId INTEGER PRIMARY KEY,
    ObjectId INTEGER,
    Typ INTEGER,
    Datum DATETIME,
    Km INTEGER,
    Aktivni INTEGER NOT NULL DEFAULT 0,
    Testovano DATETIME,
    Ikona INTEGER,
    Popis TEXT);

CREATE TABLE Jizdy (ObjectId INTEGER, StartTime DATETIME, Distance REAL, Distance2 REAL);

-- The rides source in Fleetware mode, in its plainest form: the rides of Jizdy.
CREATE VIEW uv_Rides_neJizdy AS SELECT ObjectId, StartTime, Distance, Distance2 FROM Jizdy;
