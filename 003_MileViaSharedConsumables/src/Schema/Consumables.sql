-- Consumables database (catalog "Consumables"): tables, lookup rows, views and the stored procedures
-- that 003's clsDBInterface calls. Plain T-SQL that SQL Server and the SQL stand-in (stubs/SqlServer) both run.
CREATE TABLE dbo.Manufacturers (
  ManufacturerID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  vchName nvarchar(50) NOT NULL
)
GO
CREATE TABLE dbo.ConsumableCategories (
  ConsumableCategoryID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  vchName nvarchar(50) NOT NULL,
  rDefaultHeight real NOT NULL,
  rDefaultWidth real NOT NULL,
  rDefaultLength real NOT NULL
)
GO
CREATE TABLE dbo.ConsumableDensities (
  ConsumableDensityID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  vchName nvarchar(50) NOT NULL,
  iRows smallint NOT NULL,
  iColumns smallint NOT NULL,
  rRowPitch real NOT NULL,
  rColumnPitch real NOT NULL,
  rDefaultRowOffset real NOT NULL,
  rDefaultcolumnOffset real NOT NULL
)
GO
CREATE TABLE dbo.WellsShapes (
  WellsShapeID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  vchName nvarchar(50) NOT NULL
)
GO
CREATE TABLE dbo.WellsBottomShapes (
  WellsBottomShapeID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  vchName nvarchar(50) NOT NULL
)
GO
CREATE TABLE dbo.Consumables (
  ConsumableID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  vchName nvarchar(100) NOT NULL,
  ConsumableCategoryID int NOT NULL,
  ConsumableDensityID int NOT NULL,
  WellsBottomShapeID int NOT NULL,
  WellsShapeID int NOT NULL,
  ManufacturerID int NOT NULL,
  bReadOnly bit NOT NULL,
  rRowOffset real NOT NULL,
  rColumnOffset real NOT NULL,
  rWidth real NOT NULL,
  rLength real NOT NULL,
  rHeight real NOT NULL,
  rWellsDiameter real NOT NULL,
  rWellsDepth real NOT NULL,
  vchDescription nvarchar(255) NOT NULL,
  vchPartNumber nvarchar(50) NOT NULL,
  rT2StackingHeight real NOT NULL,
  rT2StackingOffset real NOT NULL,
  rInsideWidth real NULL,
  rInsideLength real NULL,
  UserName nvarchar(50) NOT NULL,
  dtTimeStamp datetime NULL,
  Comment nvarchar(255) NOT NULL,
  bSource bit NOT NULL,
  bDestination bit NOT NULL,
  rTopWidth real NOT NULL,
  rTopLength real NOT NULL,
  rTopHeight real NOT NULL,
  bNotchUL bit NOT NULL DEFAULT 0,
  bNotchUR bit NOT NULL DEFAULT 0,
  bNotchLL bit NOT NULL DEFAULT 0,
  bNotchLR bit NOT NULL DEFAULT 0,
  vchColor nvarchar(50) NOT NULL DEFAULT '',
  Revision int NOT NULL DEFAULT 1,
  CONSTRAINT IX_ConsumablesName UNIQUE (vchName)
)
GO
CREATE TABLE dbo.ConsumablesArchive (
  ConsumableID int NOT NULL,
  vchName nvarchar(100) NOT NULL,
  ConsumableCategoryID int NOT NULL,
  ConsumableDensityID int NOT NULL,
  WellsBottomShapeID int NOT NULL,
  WellsShapeID int NOT NULL,
  ManufacturerID int NOT NULL,
  bReadOnly bit NOT NULL,
  rRowOffset real NOT NULL,
  rColumnOffset real NOT NULL,
  rWidth real NOT NULL,
  rLength real NOT NULL,
  rHeight real NOT NULL,
  rWellsDiameter real NOT NULL,
  rWellsDepth real NOT NULL,
  vchDescription nvarchar(255) NOT NULL,
  vchPartNumber nvarchar(50) NOT NULL,
  rT2StackingHeight real NOT NULL,
  rT2StackingOffset real NOT NULL,
  rInsideWidth real NULL,
  rInsideLength real NULL,
  UserName nvarchar(50) NOT NULL,
  dtTimeStamp datetime NULL,
  Comment nvarchar(255) NOT NULL,
  bSource bit NOT NULL,
  bDestination bit NOT NULL,
  rTopWidth real NOT NULL,
  rTopLength real NOT NULL,
  rTopHeight real NOT NULL,
  bNotchUL bit NOT NULL DEFAULT 0,
  bNotchUR bit NOT NULL DEFAULT 0,
  bNotchLL bit NOT NULL DEFAULT 0,
  bNotchLR bit NOT NULL DEFAULT 0,
  vchColor nvarchar(50) NOT NULL DEFAULT '',
  Revision int NOT NULL DEFAULT 1,
  CONSTRAINT PK_ConsumablesArchive PRIMARY KEY (ConsumableID, Revision)
)
GO
CREATE TABLE dbo.Accessories (
  AccessoryID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  AccessoryEnum int NOT NULL,
  vchName nvarchar(100) NOT NULL,
  vchDescription nvarchar(255) NOT NULL,
  ManufacturerID int NOT NULL,
  vchPartNumber nvarchar(50) NOT NULL,
  rWidth real NOT NULL,
  rLength real NOT NULL,
  rHeight real NOT NULL,
  bLeftClearanceNeeded bit NOT NULL,
  bRightClearanceNeeded bit NOT NULL,
  bTopClearanceNeeded bit NOT NULL,
  bBottomClearanceNeeded bit NOT NULL,
  rLeftSkirt real NOT NULL,
  rRightSkirt real NOT NULL,
  rFrontSkirt real NOT NULL,
  rRearSkirt real NOT NULL
)
GO
CREATE TABLE dbo.EditLog (
  EditLogID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  vchTable nvarchar(50) NOT NULL,
  vchAction nvarchar(50) NOT NULL,
  UserName nvarchar(50) NOT NULL,
  vchLogEntry nvarchar(500) NOT NULL,
  dtTimeStamp datetime NULL,
  iSource int NOT NULL
)
GO
INSERT INTO dbo.Manufacturers (vchName) VALUES ('Generic');
INSERT INTO dbo.Manufacturers (vchName) VALUES ('Greiner');
INSERT INTO dbo.Manufacturers (vchName) VALUES ('Corning');
INSERT INTO dbo.Manufacturers (vchName) VALUES ('Eppendorf');
GO
INSERT INTO dbo.ConsumableCategories (vchName, rDefaultHeight, rDefaultWidth, rDefaultLength) VALUES ('SBS Plate', 14.35, 85.48, 127.76);
INSERT INTO dbo.ConsumableCategories (vchName, rDefaultHeight, rDefaultWidth, rDefaultLength) VALUES ('Deep Well', 44, 85.48, 127.76);
INSERT INTO dbo.ConsumableCategories (vchName, rDefaultHeight, rDefaultWidth, rDefaultLength) VALUES ('Tip Box', 60, 85.48, 127.76);
INSERT INTO dbo.ConsumableCategories (vchName, rDefaultHeight, rDefaultWidth, rDefaultLength) VALUES ('Reservoir', 44, 85.48, 127.76);
INSERT INTO dbo.ConsumableCategories (vchName, rDefaultHeight, rDefaultWidth, rDefaultLength) VALUES ('Micronic Rack', 45, 85.48, 127.76);
INSERT INTO dbo.ConsumableCategories (vchName, rDefaultHeight, rDefaultWidth, rDefaultLength) VALUES ('Tubes', 45, 85.48, 127.76);
INSERT INTO dbo.ConsumableCategories (vchName, rDefaultHeight, rDefaultWidth, rDefaultLength) VALUES ('Wash Station', 40, 85.48, 127.76);
INSERT INTO dbo.ConsumableCategories (vchName, rDefaultHeight, rDefaultWidth, rDefaultLength) VALUES ('Lid', 8, 85.48, 127.76);
INSERT INTO dbo.ConsumableCategories (vchName, rDefaultHeight, rDefaultWidth, rDefaultLength) VALUES ('Collection Plate', 31, 85.48, 127.76);
INSERT INTO dbo.ConsumableCategories (vchName, rDefaultHeight, rDefaultWidth, rDefaultLength) VALUES ('SPE Plate', 31, 85.48, 127.76);
GO
INSERT INTO dbo.ConsumableDensities (vchName, iRows, iColumns, rRowPitch, rColumnPitch, rDefaultRowOffset, rDefaultcolumnOffset) VALUES ('1', 1, 1, 0, 0, 42.74, 63.88);
INSERT INTO dbo.ConsumableDensities (vchName, iRows, iColumns, rRowPitch, rColumnPitch, rDefaultRowOffset, rDefaultcolumnOffset) VALUES ('96', 8, 12, 9, 9, 11.24, 14.38);
INSERT INTO dbo.ConsumableDensities (vchName, iRows, iColumns, rRowPitch, rColumnPitch, rDefaultRowOffset, rDefaultcolumnOffset) VALUES ('384', 16, 24, 4.5, 4.5, 8.99, 12.13);
INSERT INTO dbo.ConsumableDensities (vchName, iRows, iColumns, rRowPitch, rColumnPitch, rDefaultRowOffset, rDefaultcolumnOffset) VALUES ('1536', 32, 48, 2.25, 2.25, 7.865, 11.005);
GO
INSERT INTO dbo.WellsShapes (vchName) VALUES ('Circle');
INSERT INTO dbo.WellsShapes (vchName) VALUES ('Square');
GO
INSERT INTO dbo.WellsBottomShapes (vchName) VALUES ('Flat');
INSERT INTO dbo.WellsBottomShapes (vchName) VALUES ('Conical');
INSERT INTO dbo.WellsBottomShapes (vchName) VALUES ('Angled');
INSERT INTO dbo.WellsBottomShapes (vchName) VALUES ('Spherical');
GO
INSERT INTO dbo.Accessories (AccessoryEnum, vchName, vchDescription, ManufacturerID, vchPartNumber, rWidth, rLength, rHeight, bLeftClearanceNeeded, bRightClearanceNeeded, bTopClearanceNeeded, bBottomClearanceNeeded, rLeftSkirt, rRightSkirt, rFrontSkirt, rRearSkirt)
  VALUES (1, 'Parking Station', 'Parking station for plates', 1, 'PS-1', 85.48, 127.76, 10, 0, 0, 1, 0, 0, 0, 0, 0);
INSERT INTO dbo.Accessories (AccessoryEnum, vchName, vchDescription, ManufacturerID, vchPartNumber, rWidth, rLength, rHeight, bLeftClearanceNeeded, bRightClearanceNeeded, bTopClearanceNeeded, bBottomClearanceNeeded, rLeftSkirt, rRightSkirt, rFrontSkirt, rRearSkirt)
  VALUES (3, 'Tip Wash', 'Tip wash station', 1, 'TW-1', 85.48, 127.76, 40, 0, 0, 1, 0, 1, 1, 1, 1);
GO
CREATE VIEW dbo.vw_Consumables AS
SELECT c.ConsumableID, c.vchName, c.vchDescription, m.vchName AS sManufacturer, c.vchPartNumber, cat.vchName AS sCategory,
  d.vchName AS sDensity, d.iRows, d.iColumns, d.rRowPitch, d.rColumnPitch, ws.vchName AS sWellsShape, bs.vchName AS sBottomShape,
  c.rRowOffset, c.rColumnOffset, c.rWidth, c.rLength, c.rHeight, c.rWellsDiameter, c.rWellsDepth, c.rT2StackingHeight,
  c.rT2StackingOffset, c.bReadOnly, c.rInsideLength, c.rInsideWidth, c.UserName, c.Comment, c.bSource, c.bDestination,
  c.rTopWidth, c.rTopLength, c.rTopHeight, c.bNotchUL, c.bNotchUR, c.bNotchLL, c.bNotchLR, c.vchColor, c.Revision, c.dtTimeStamp
FROM dbo.Consumables c
  JOIN dbo.Manufacturers m ON m.ManufacturerID = c.ManufacturerID
  JOIN dbo.ConsumableCategories cat ON cat.ConsumableCategoryID = c.ConsumableCategoryID
  JOIN dbo.ConsumableDensities d ON d.ConsumableDensityID = c.ConsumableDensityID
  JOIN dbo.WellsShapes ws ON ws.WellsShapeID = c.WellsShapeID
  JOIN dbo.WellsBottomShapes bs ON bs.WellsBottomShapeID = c.WellsBottomShapeID
GO
CREATE VIEW dbo.vw_ArchivedConsumables AS
SELECT c.ConsumableID, c.vchName, c.vchDescription, m.vchName AS sManufacturer, c.vchPartNumber, cat.vchName AS sCategory,
  d.vchName AS sDensity, d.iRows, d.iColumns, d.rRowPitch, d.rColumnPitch, ws.vchName AS sWellsShape, bs.vchName AS sBottomShape,
  c.rRowOffset, c.rColumnOffset, c.rWidth, c.rLength, c.rHeight, c.rWellsDiameter, c.rWellsDepth, c.rT2StackingHeight,
  c.rT2StackingOffset, c.bReadOnly, c.rInsideLength, c.rInsideWidth, c.UserName, c.Comment, c.bSource, c.bDestination,
  c.rTopWidth, c.rTopLength, c.rTopHeight, c.bNotchUL, c.bNotchUR, c.bNotchLL, c.bNotchLR, c.vchColor, c.Revision, c.dtTimeStamp
FROM dbo.ConsumablesArchive c
  JOIN dbo.Manufacturers m ON m.ManufacturerID = c.ManufacturerID
  JOIN dbo.ConsumableCategories cat ON cat.ConsumableCategoryID = c.ConsumableCategoryID
  JOIN dbo.ConsumableDensities d ON d.ConsumableDensityID = c.ConsumableDensityID
  JOIN dbo.WellsShapes ws ON ws.WellsShapeID = c.WellsShapeID
  JOIN dbo.WellsBottomShapes bs ON bs.WellsBottomShapeID = c.WellsBottomShapeID
GO
CREATE VIEW dbo.vw_Accessories AS
SELECT a.AccessoryID, a.AccessoryEnum, a.vchName, a.vchDescription, m.vchName AS sManufacturer, a.vchPartNumber, a.rWidth, a.rLength,
  a.rHeight, a.bLeftClearanceNeeded, a.bRightClearanceNeeded, a.bTopClearanceNeeded, a.bBottomClearanceNeeded, a.rLeftSkirt,
  a.rRightSkirt, a.rFrontSkirt, a.rRearSkirt
FROM dbo.Accessories a JOIN dbo.Manufacturers m ON m.ManufacturerID = a.ManufacturerID
GO
CREATE PROCEDURE dbo.sp_GetManufacturers
AS
BEGIN
  SET NOCOUNT ON;
  SELECT vchName, ManufacturerID FROM dbo.Manufacturers ORDER BY vchName;
END
GO
CREATE PROCEDURE dbo.sp_GetDensities
AS
BEGIN
  SET NOCOUNT ON;
  SELECT vchName, ConsumableDensityID, rRowPitch, rColumnPitch, rDefaultRowOffset, rDefaultcolumnOffset FROM dbo.ConsumableDensities ORDER BY ConsumableDensityID;
END
GO
CREATE PROCEDURE dbo.sp_GetCategories
AS
BEGIN
  SET NOCOUNT ON;
  SELECT vchName, ConsumableCategoryID, rDefaultHeight, rDefaultWidth, rDefaultLength FROM dbo.ConsumableCategories ORDER BY ConsumableCategoryID;
END
GO
CREATE PROCEDURE dbo.sp_GetWellsShapes
AS
BEGIN
  SET NOCOUNT ON;
  SELECT vchName, WellsShapeID FROM dbo.WellsShapes ORDER BY WellsShapeID;
END
GO
CREATE PROCEDURE dbo.sp_GetWellsBottomShapes
AS
BEGIN
  SET NOCOUNT ON;
  SELECT vchName, WellsBottomShapeID FROM dbo.WellsBottomShapes ORDER BY WellsBottomShapeID;
END
GO
CREATE PROCEDURE dbo.sp_GetConsumablesView
AS
BEGIN
  SET NOCOUNT ON;
  SELECT * FROM dbo.vw_Consumables ORDER BY sCategory, sDensity, vchName;
END
GO
CREATE PROCEDURE dbo.sp_GetConsumableView @ConsumableID int
AS
BEGIN
  SET NOCOUNT ON;
  SELECT * FROM dbo.vw_Consumables WHERE ConsumableID = @ConsumableID;
END
GO
CREATE PROCEDURE dbo.sp_GetArchivedConsumableView @ConsumableID int, @Revision int
AS
BEGIN
  SET NOCOUNT ON;
  SELECT * FROM dbo.vw_ArchivedConsumables WHERE ConsumableID = @ConsumableID AND Revision = @Revision;
END
GO
CREATE PROCEDURE dbo.sp_GetConsumableByNameView @ConsumableName nvarchar(100)
AS
BEGIN
  SET NOCOUNT ON;
  SELECT ConsumableID, Revision FROM dbo.Consumables WHERE vchName = @ConsumableName;
END
GO
CREATE PROCEDURE dbo.sp_GetAccessoriesView
AS
BEGIN
  SET NOCOUNT ON;
  SELECT * FROM dbo.vw_Accessories ORDER BY vchName;
END
GO
CREATE PROCEDURE dbo.sp_GetAccessory @AccessoryID int
AS
BEGIN
  SET NOCOUNT ON;
  SELECT * FROM dbo.vw_Accessories WHERE AccessoryID = @AccessoryID;
END
GO
CREATE PROCEDURE dbo.sp_Insert_Consumable @Name nvarchar(100), @CategoryID int, @DensityID int, @BottomShapeID int, @WellsShapeID int, @ManufacturerID int,
  @ReadOnly tinyint, @RowOffset real, @ColumnOffset real, @Width real, @Length real, @Height real,
  @WellsDiameter real, @WellsDepth real, @Description nvarchar(255), @PartNumber nvarchar(50), @T2StackingHeight real,
  @T2StackingOffset real, @ReservoirInsideWidth real, @ReservoirInsideLength real, @UserName nvarchar(50),
  @DateTimeStamp datetime, @Comment nvarchar(255), @Source tinyint, @Destination tinyint, @TopWidth real, @TopLength real, @TopHeight real
AS
BEGIN
  SET NOCOUNT ON;
  INSERT INTO dbo.Consumables (vchName, ConsumableCategoryID, ConsumableDensityID, WellsBottomShapeID, WellsShapeID, ManufacturerID, bReadOnly, rRowOffset, rColumnOffset, rWidth, rLength, rHeight, rWellsDiameter, rWellsDepth, vchDescription, vchPartNumber, rT2StackingHeight, rT2StackingOffset, rInsideWidth, rInsideLength, UserName, dtTimeStamp, Comment, bSource, bDestination, rTopWidth, rTopLength, rTopHeight)
  VALUES (@Name, @CategoryID, @DensityID, @BottomShapeID, @WellsShapeID, @ManufacturerID, @ReadOnly, @RowOffset, @ColumnOffset, @Width, @Length, @Height, @WellsDiameter, @WellsDepth, @Description, @PartNumber, @T2StackingHeight, @T2StackingOffset, @ReservoirInsideWidth, @ReservoirInsideLength, @UserName, @DateTimeStamp, @Comment, @Source, @Destination, @TopWidth, @TopLength, @TopHeight);
END
GO
CREATE PROCEDURE dbo.sp_Update_Consumable @ConsumableID int, @Name nvarchar(100), @CategoryID int, @DensityID int, @BottomShapeID int, @WellsShapeID int, @ManufacturerID int,
  @ReadOnly tinyint, @RowOffset real, @ColumnOffset real, @Width real, @Length real, @Height real,
  @WellsDiameter real, @WellsDepth real, @Description nvarchar(255), @PartNumber nvarchar(50), @T2StackingHeight real,
  @T2StackingOffset real, @ReservoirInsideWidth real, @ReservoirInsideLength real, @UserName nvarchar(50),
  @DateTimeStamp datetime, @Comment nvarchar(255), @Source tinyint, @Destination tinyint, @TopWidth real, @TopLength real, @TopHeight real
AS
BEGIN
  SET NOCOUNT ON;
  -- the archive copy and the change succeed or fail together: a refused change leaves no archive row
  SET XACT_ABORT ON;
  BEGIN TRANSACTION;
  INSERT INTO dbo.ConsumablesArchive SELECT * FROM dbo.Consumables WHERE ConsumableID = @ConsumableID;
  UPDATE dbo.Consumables SET vchName = @Name, ConsumableCategoryID = @CategoryID, ConsumableDensityID = @DensityID, WellsBottomShapeID = @BottomShapeID,
    WellsShapeID = @WellsShapeID, ManufacturerID = @ManufacturerID, bReadOnly = @ReadOnly, rRowOffset = @RowOffset, rColumnOffset = @ColumnOffset, rWidth = @Width, rLength = @Length,
    rHeight = @Height, rWellsDiameter = @WellsDiameter, rWellsDepth = @WellsDepth, vchDescription = @Description, vchPartNumber = @PartNumber,
    rT2StackingHeight = @T2StackingHeight, rT2StackingOffset = @T2StackingOffset, rInsideWidth = @ReservoirInsideWidth,
    rInsideLength = @ReservoirInsideLength, UserName = @UserName, dtTimeStamp = @DateTimeStamp, Comment = @Comment, bSource = @Source,
    bDestination = @Destination, rTopWidth = @TopWidth, rTopLength = @TopLength, rTopHeight = @TopHeight, Revision = Revision + 1
  WHERE ConsumableID = @ConsumableID;
  COMMIT TRANSACTION;
END
GO
CREATE PROCEDURE dbo.sp_Delete_Consumable @ConsumableID int
AS
BEGIN
  SET NOCOUNT ON;
  SET XACT_ABORT ON;
  BEGIN TRANSACTION;
  INSERT INTO dbo.ConsumablesArchive SELECT * FROM dbo.Consumables WHERE ConsumableID = @ConsumableID;
  DELETE FROM dbo.Consumables WHERE ConsumableID = @ConsumableID;
  COMMIT TRANSACTION;
END
GO
CREATE PROCEDURE dbo.p_get_foreign_keys_and_add_consumable @ConsumableID nvarchar(50), @Name nvarchar(100), @Category nvarchar(50), @Density nvarchar(50),
  @BottomShape nvarchar(50), @WellsShape nvarchar(50), @Manufacturer nvarchar(50), @ReadOnly tinyint, @RowOffset real, @ColumnOffset real, @Width real, @Length real, @Height real,
  @WellsDiameter real, @WellsDepth real, @Description nvarchar(255), @PartNumber nvarchar(50), @T2StackingHeight real,
  @T2StackingOffset real, @ReservoirInsideWidth real, @ReservoirInsideLength real, @UserName nvarchar(50),
  @DateTimeStamp datetime, @Comment nvarchar(255), @Source tinyint, @Destination tinyint, @TopWidth real, @TopLength real, @TopHeight real
AS
BEGIN
  SET NOCOUNT ON;
  INSERT INTO dbo.Consumables (vchName, ConsumableCategoryID, ConsumableDensityID, WellsBottomShapeID, WellsShapeID, ManufacturerID, bReadOnly, rRowOffset, rColumnOffset, rWidth, rLength, rHeight, rWellsDiameter, rWellsDepth, vchDescription, vchPartNumber, rT2StackingHeight, rT2StackingOffset, rInsideWidth, rInsideLength, UserName, dtTimeStamp, Comment, bSource, bDestination, rTopWidth, rTopLength, rTopHeight)
  SELECT @Name, (SELECT ConsumableCategoryID FROM dbo.ConsumableCategories WHERE vchName = @Category),
    (SELECT ConsumableDensityID FROM dbo.ConsumableDensities WHERE vchName = @Density),
    (SELECT WellsBottomShapeID FROM dbo.WellsBottomShapes WHERE vchName = @BottomShape),
    (SELECT WellsShapeID FROM dbo.WellsShapes WHERE vchName = @WellsShape),
    (SELECT ManufacturerID FROM dbo.Manufacturers WHERE vchName = @Manufacturer), @ReadOnly, @RowOffset, @ColumnOffset, @Width, @Length, @Height, @WellsDiameter, @WellsDepth, @Description, @PartNumber, @T2StackingHeight, @T2StackingOffset, @ReservoirInsideWidth, @ReservoirInsideLength, @UserName, @DateTimeStamp, @Comment, @Source, @Destination, @TopWidth, @TopLength, @TopHeight;
END
GO
CREATE PROCEDURE dbo.p_get_foreign_keys_and_Update_Consumable @ConsumableID int, @Name nvarchar(100), @Category nvarchar(50), @Density nvarchar(50),
  @BottomShape nvarchar(50), @WellsShape nvarchar(50), @Manufacturer nvarchar(50), @ReadOnly tinyint, @RowOffset real, @ColumnOffset real, @Width real, @Length real, @Height real,
  @WellsDiameter real, @WellsDepth real, @Description nvarchar(255), @PartNumber nvarchar(50), @T2StackingHeight real,
  @T2StackingOffset real, @ReservoirInsideWidth real, @ReservoirInsideLength real, @UserName nvarchar(50),
  @DateTimeStamp datetime, @Comment nvarchar(255), @Source tinyint, @Destination tinyint, @TopWidth real, @TopLength real, @TopHeight real
AS
BEGIN
  SET NOCOUNT ON;
  SET XACT_ABORT ON;
  BEGIN TRANSACTION;
  INSERT INTO dbo.ConsumablesArchive SELECT * FROM dbo.Consumables WHERE ConsumableID = @ConsumableID;
  UPDATE dbo.Consumables SET vchName = @Name,
    ConsumableCategoryID = (SELECT ConsumableCategoryID FROM dbo.ConsumableCategories WHERE vchName = @Category),
    ConsumableDensityID = (SELECT ConsumableDensityID FROM dbo.ConsumableDensities WHERE vchName = @Density),
    WellsBottomShapeID = (SELECT WellsBottomShapeID FROM dbo.WellsBottomShapes WHERE vchName = @BottomShape),
    WellsShapeID = (SELECT WellsShapeID FROM dbo.WellsShapes WHERE vchName = @WellsShape),
    ManufacturerID = (SELECT ManufacturerID FROM dbo.Manufacturers WHERE vchName = @Manufacturer),
    bReadOnly = @ReadOnly, rRowOffset = @RowOffset, rColumnOffset = @ColumnOffset, rWidth = @Width, rLength = @Length,
    rHeight = @Height, rWellsDiameter = @WellsDiameter, rWellsDepth = @WellsDepth, vchDescription = @Description, vchPartNumber = @PartNumber,
    rT2StackingHeight = @T2StackingHeight, rT2StackingOffset = @T2StackingOffset, rInsideWidth = @ReservoirInsideWidth,
    rInsideLength = @ReservoirInsideLength, UserName = @UserName, dtTimeStamp = @DateTimeStamp, Comment = @Comment, bSource = @Source,
    bDestination = @Destination, rTopWidth = @TopWidth, rTopLength = @TopLength, rTopHeight = @TopHeight, Revision = Revision + 1
  WHERE ConsumableID = @ConsumableID;
  COMMIT TRANSACTION;
END
GO
CREATE PROCEDURE dbo.sp_InsertIntoEditLog @Table nvarchar(50), @Action nvarchar(50), @UserName nvarchar(50), @LogEntry nvarchar(500), @DateTimeStamp datetime, @Source int
AS
BEGIN
  SET NOCOUNT ON;
  INSERT INTO dbo.EditLog (vchTable, vchAction, UserName, vchLogEntry, dtTimeStamp, iSource) VALUES (@Table, @Action, @UserName, @LogEntry, @DateTimeStamp, @Source);
END
GO
