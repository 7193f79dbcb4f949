-- Messenger messages: 027 otpnetFileSystem reads the date a message was sent, which keys the encryption of
-- the file attached to it. Load after PelriNorPro.sql:
--   mono stubs/SqlServer/bin/Debug/SqlServer.exe --data ./data --load PelriNorPro LinqLayer/Schema/otpnetFileSystem.sql

IF OBJECT_ID('dbo.MessengerMessages') IS NULL CREATE TABLE dbo.MessengerMessages (
    fldMessageID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    fldDateSent datetime NULL
);
