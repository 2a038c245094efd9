-- Vision results of 001 (catalog "NGS", table VisionData): one row a checked deck location, the
-- images XML-serialised. Plain T-SQL that SQL Server and the SQL stand-in (stubs/SqlServer) both run.
CREATE TABLE dbo.VisionData (
  VisionDataID varchar(50) NOT NULL PRIMARY KEY,
  Feature varchar(20) NOT NULL,
  DeckLocation varchar(10) NOT NULL,
  ExpectedValue varchar(255) NULL,
  Error int NOT NULL,
  Image0 text NULL,
  Image1 text NULL,
  Image2 text NULL,
  Image3 text NULL
)
GO
