-- Tables of DiagramControl (SQL Server); the stand-in in stubs/SqlServer creates its SQLite database from this file.
CREATE TABLE ApplikationArchitektur (
    applikationnr int NOT NULL PRIMARY KEY,
    Xml1 varbinary(max) NULL,
    Jpg1 varbinary(max) NULL,
    Xml2 varbinary(max) NULL,
    Jpg2 varbinary(max) NULL,
    Xml3 varbinary(max) NULL,
    Jpg3 varbinary(max) NULL,
    Xml4 varbinary(max) NULL,
    Jpg4 varbinary(max) NULL
);
CREATE TABLE ApplikationArchitekturObject (
    ID int IDENTITY PRIMARY KEY,
    Applikationnr int NULL,
    Guid nvarchar(50) NULL,
    Name nvarchar(255) NULL,
    Description nvarchar(max) NULL,
    Erstellt_am datetime NULL,
    Mutiert_am datetime NULL,
    ImageNo int NULL,
    Mutierer int NULL
);
CREATE TABLE ApplikationArchitekturObjectdb (
    ID int IDENTITY PRIMARY KEY,
    Guid nvarchar(50) NULL,
    Datenbank nvarchar(255) NULL,
    Beschreibung nvarchar(max) NULL
);
CREATE TABLE ApplikationArchitekturObjectAppl (
    ID int IDENTITY PRIMARY KEY,
    Guid nvarchar(50) NULL,
    Applikation nvarchar(255) NULL,
    Beschreibung nvarchar(max) NULL
);
CREATE TABLE ApplikationArchitekturObjectVirt (
    ID int IDENTITY PRIMARY KEY,
    Guid nvarchar(50) NULL,
    Applikation nvarchar(255) NULL,
    Beschreibung nvarchar(max) NULL
);
CREATE TABLE ApplikationArchitekturObjectSST (
    ID int IDENTITY PRIMARY KEY,
    Guid nvarchar(50) NULL,
    SST nvarchar(255) NULL,
    Beschreibung nvarchar(max) NULL,
    SSTType nvarchar(50) NULL
);
