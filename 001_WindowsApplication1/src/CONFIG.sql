-- Schema of the configuration database template CONFIG.MDB (copied beside the exe; CopyConfigFile
-- copies it to the user folder, InitNewConfigFile opens it as gConfigFile). The .MDB is a SQLite
-- file read through the "Microsoft Access Driver (*.mdb)" stand-in (stubs/odbc); it is made from
-- this script with: sqlite3 CONFIG.MDB < CONFIG.sql (make -C stubs/odbc template).
-- The default rows are inserted by the program itself (InsertActual*).
CREATE TABLE Addition (Id INTEGER, Path VARCHAR(100), File VARCHAR(44));
CREATE TABLE Location (Name VARCHAR(100));
CREATE TABLE Type (Id INTEGER, Name VARCHAR(100));
CREATE TABLE Type2 (Id INTEGER, Name VARCHAR(100), Country VARCHAR(2));
CREATE TABLE Attribute (Id INTEGER, Name VARCHAR(100));
CREATE TABLE Attribute2 (Id INTEGER, Name VARCHAR(100), Country VARCHAR(2));
CREATE TABLE Attribute2Color (Id INTEGER, Name VARCHAR(100), Color INTEGER, Position INTEGER);
CREATE TABLE Reminders (Minutes INTEGER, Name VARCHAR(50));
CREATE TABLE Reminders2 (Minutes INTEGER, Name VARCHAR(50), Country VARCHAR(2));
CREATE TABLE Print (Id INTEGER, TypeItem SMALLINT, Item VARCHAR(200));
CREATE TABLE Filter (Name VARCHAR(100), Subject VARCHAR(255), Location VARCHAR(255), Body VARCHAR(255), Other TEXT, [Default] SMALLINT, DaysStart INTEGER, DaysEnd INTEGER, Week VARCHAR(7), Toolbar SMALLINT);
CREATE TABLE Filter2 (Name VARCHAR(100), Subject VARCHAR(255), Location VARCHAR(255), Body VARCHAR(255), Other TEXT, [Default] SMALLINT, DaysStart INTEGER, DaysEnd INTEGER, Week VARCHAR(7), Toolbar SMALLINT);
CREATE TABLE Filter3 (Name VARCHAR(100), Subject VARCHAR(255), Other TEXT, [Default] SMALLINT, DaysStart INTEGER, DaysEnd INTEGER, Week VARCHAR(7), Toolbar SMALLINT);
