-- The schema of DnD4e_DM.mdb; the build makes the database from it next to DnD4DMApp.exe.
-- Each encounter's own table is made by the program (CreateNewTable).
CREATE TABLE tblEncounters (ID INTEGER, TableName TEXT(255), DateCreated TEXT(255), LastAccessed TEXT(255), LastModified TEXT(255), CONSTRAINT id_pk PRIMARY KEY(ID));
CREATE TABLE tblNPCs (sName TEXT(255), iTotalHP INT, iAP INT);
CREATE TABLE tblPCs (sName TEXT(255), iTotalHP INT, iAP INT);
