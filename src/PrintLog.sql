-- The print log that PrintUsagePro reads: one row per print job.
CREATE TABLE [dbo].[PrintLog] (
    [RecordID]    BIGINT        NOT NULL PRIMARY KEY,
    [TimeStamp]   DATETIME      NOT NULL,
    [ServerName]  NVARCHAR(255) NOT NULL,
    [JobName]     NVARCHAR(255) NOT NULL,
    [PrinterName] NVARCHAR(255) NOT NULL,
    [UserName]    NVARCHAR(255) NOT NULL,
    [PageCount]   INT           NOT NULL,
    [ByteCount]   BIGINT        NOT NULL
);
