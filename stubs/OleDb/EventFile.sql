-- Event file (*.mwe) schema for the Jet/OleDb stand-in (stubs/OleDb), which hands on to SQLite.
-- Base tables and columns only: the program adds its own columns and MW_FileLog when it opens a file.
-- Text compares case-insensitively as in Jet; ID is Jet's AutoNumber.
CREATE TABLE [MW_Settings] (
    [ListName] TEXT COLLATE NOCASE,
    [ListKey] TEXT COLLATE NOCASE,
    [ListValue] TEXT COLLATE NOCASE,
    [ListObject] BLOB
);
CREATE TABLE [MW_Classes] (
    [ID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [ClassCode] TEXT COLLATE NOCASE,
    [ClassGroup] TEXT COLLATE NOCASE,
    [ClassName] TEXT COLLATE NOCASE,
    [ClassInfo] TEXT COLLATE NOCASE,
    [ClassOrder] TEXT COLLATE NOCASE,
    [ClassAwards] TEXT COLLATE NOCASE,
    [RecordStatus] TEXT COLLATE NOCASE
);
CREATE TABLE [MW_Registrations] (
    [ID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [CPA_Number] TEXT COLLATE NOCASE,
    [First_Name] TEXT COLLATE NOCASE,
    [Last_Name] TEXT COLLATE NOCASE,
    [Email_Address] TEXT COLLATE NOCASE,
    [Phone_Number] TEXT COLLATE NOCASE,
    [Address_Street] TEXT COLLATE NOCASE,
    [Address_Street2] TEXT COLLATE NOCASE,
    [Address_City] TEXT COLLATE NOCASE,
    [Address_Province] TEXT COLLATE NOCASE,
    [Address_PostalCode] TEXT COLLATE NOCASE,
    [Address_Country] TEXT COLLATE NOCASE,
    [DOB] TEXT COLLATE NOCASE,
    [CPA_Class] TEXT COLLATE NOCASE,
    [CPA_Class_Code] TEXT COLLATE NOCASE,
    [CPA_Athlete_Number] TEXT COLLATE NOCASE,
    [ShowSortOrder] TEXT COLLATE NOCASE,
    [RecordStatus] TEXT COLLATE NOCASE
);
CREATE TABLE [MW_CustomFields] (
    [Email_Address] TEXT COLLATE NOCASE,
    [Custom_Fields] TEXT COLLATE NOCASE
);
