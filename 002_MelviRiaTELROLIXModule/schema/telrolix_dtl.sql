-- Remote private database of one customer (columns from DbTableModel/Customer): projects and their
-- stations, production lines and plans, orders, SN rules, and the sync list that DbSynchronizer
-- reads. Test-log tables (TBL_{project}_{station}_TestLog) are created by the code when a project
-- is released. Plainest working form for MySQL/MariaDB.
CREATE DATABASE IF NOT EXISTS `telrolix_dtl` DEFAULT CHARACTER SET utf8mb4;
USE `telrolix_dtl`;

CREATE TABLE IF NOT EXISTS `TBL_Project` (
  `ProjectID` int(11) NOT NULL AUTO_INCREMENT, `ProjectName` varchar(254) NOT NULL, `Description` text,
  `UserID` int(11) DEFAULT NULL, `CreateTime` datetime DEFAULT NULL, `Remark` text, `PreviewImage` longblob,
  `Price` varchar(64) DEFAULT NULL, PRIMARY KEY (`ProjectID`), UNIQUE KEY (`ProjectName`));
CREATE TABLE IF NOT EXISTS `TBL_StationList` (
  `StationID` int(11) NOT NULL AUTO_INCREMENT, `ProjectID` int(11) NOT NULL, `StationName` varchar(254) NOT NULL,
  `StationType` varchar(64) DEFAULT NULL, `ArtworkOrder` int(11) DEFAULT NULL, `StationDesc` text,
  `LastUpdateDate` datetime DEFAULT NULL, `LogTableName` varchar(254) DEFAULT NULL, `BinPackage` longblob,
  `BinPackageMd5` varchar(64) DEFAULT NULL, `PreviewImage` longblob, `Remark` text, `PacketName` varchar(254) DEFAULT NULL,
  PRIMARY KEY (`StationID`), UNIQUE KEY (`ProjectID`, `StationName`));
CREATE TABLE IF NOT EXISTS `TBL_SyncList` (
  `ID` int(11) NOT NULL AUTO_INCREMENT, `TableName` varchar(254) NOT NULL, `RevisionID` int(11) NOT NULL DEFAULT 1,
  `SyncType` varchar(254) DEFAULT 'All', PRIMARY KEY (`ID`), UNIQUE KEY (`TableName`));
CREATE TABLE IF NOT EXISTS `TBL_ProductionLine` (
  `ID` int(11) NOT NULL AUTO_INCREMENT, `Name` varchar(254) NOT NULL, `Description` varchar(254) DEFAULT NULL,
  `Remark` varchar(254) DEFAULT NULL, PRIMARY KEY (`ID`));
CREATE TABLE IF NOT EXISTS `TBL_ProductionPlan` (
  `ID` int(11) NOT NULL AUTO_INCREMENT, `OrderID` int(11) DEFAULT NULL, `ProductionLineID` int(11) DEFAULT NULL,
  `ProductionNumber` int(11) DEFAULT NULL, `ProductionTime` datetime DEFAULT NULL, `ActualOutput` int(11) DEFAULT NULL,
  `ObjectiveYield` int(11) DEFAULT NULL, `Remark` varchar(254) DEFAULT NULL, PRIMARY KEY (`ID`));
CREATE TABLE IF NOT EXISTS `TBL_Orders` (
  `OrderID` int(11) NOT NULL AUTO_INCREMENT, `CompanyID` int(11) DEFAULT NULL, `ProductID` int(11) DEFAULT NULL,
  `OrderNo` varchar(254) DEFAULT NULL, `OrderCount` int(11) DEFAULT NULL, `DeliveryTime` datetime DEFAULT NULL,
  `CreateTime` datetime DEFAULT NULL, `CostPrice` double DEFAULT NULL, `TransactPrice` double DEFAULT NULL,
  `OrderStatus` int(11) DEFAULT NULL, PRIMARY KEY (`OrderID`));
CREATE TABLE IF NOT EXISTS `TBL_OrderInternal` (
  `ID` int(11) NOT NULL AUTO_INCREMENT, `OrderID` int(11) NOT NULL, `InternalNo` varchar(254) DEFAULT NULL,
  `CreateTime` datetime DEFAULT NULL, `ObjectiveYield` int(11) DEFAULT NULL, `ObjectiveYieldTotal` int(11) DEFAULT NULL,
  PRIMARY KEY (`ID`));
CREATE TABLE IF NOT EXISTS `TBL_SnRules` (
  `ID` int(11) NOT NULL AUTO_INCREMENT, `OrderID` int(11) NOT NULL, `OrderInternalID` int(11) DEFAULT NULL,
  `ProductID` int(11) NOT NULL, `StationIDs` varchar(254) NOT NULL, `CreateTime` datetime DEFAULT NULL,
  `Sn_Prefix` varchar(64) NOT NULL DEFAULT '', `Sn_Start` varchar(64) NOT NULL, `Sn_End` varchar(64) NOT NULL,
  PRIMARY KEY (`ID`));
CREATE TABLE IF NOT EXISTS `TBL_FlowCtr` (
  `ID` int(11) NOT NULL AUTO_INCREMENT, `ProjectID` int(11) DEFAULT NULL, `DUT_SN` varchar(254) DEFAULT NULL,
  `ProcessRecord` text, PRIMARY KEY (`ID`));
CREATE TABLE IF NOT EXISTS `TBL_Log` (
  `ID` int(11) NOT NULL AUTO_INCREMENT, `UserID` int(11) DEFAULT NULL, `DateTime` datetime DEFAULT NULL,
  `Operation` text, PRIMARY KEY (`ID`));

-- Tables copied into each station's local file; a change to one bumps its RevisionID.
INSERT IGNORE INTO `TBL_SyncList` (`TableName`, `RevisionID`, `SyncType`) VALUES
  ('TBL_Project', 1, 'All'), ('TBL_StationList', 1, 'All'), ('TBL_ProductionLine', 1, 'All'),
  ('TBL_ProductionPlan', 1, 'All'), ('TBL_Orders', 1, 'All'), ('TBL_OrderInternal', 1, 'All'), ('TBL_SnRules', 1, 'All');

DELIMITER //
CREATE TRIGGER IF NOT EXISTS `TBL_Project_AfterInsert` AFTER INSERT ON `TBL_Project` FOR EACH ROW
  UPDATE `TBL_SyncList` SET `RevisionID` = `RevisionID` + 1 WHERE `TableName` = 'TBL_Project'//
CREATE TRIGGER IF NOT EXISTS `TBL_Project_AfterUpdate` AFTER UPDATE ON `TBL_Project` FOR EACH ROW
  UPDATE `TBL_SyncList` SET `RevisionID` = `RevisionID` + 1 WHERE `TableName` = 'TBL_Project'//
CREATE TRIGGER IF NOT EXISTS `TBL_Project_AfterDelete` AFTER DELETE ON `TBL_Project` FOR EACH ROW
  UPDATE `TBL_SyncList` SET `RevisionID` = `RevisionID` + 1 WHERE `TableName` = 'TBL_Project'//
CREATE TRIGGER IF NOT EXISTS `TBL_StationList_AfterInsert` AFTER INSERT ON `TBL_StationList` FOR EACH ROW
  UPDATE `TBL_SyncList` SET `RevisionID` = `RevisionID` + 1 WHERE `TableName` = 'TBL_StationList'//
CREATE TRIGGER IF NOT EXISTS `TBL_StationList_AfterUpdate` AFTER UPDATE ON `TBL_StationList` FOR EACH ROW
  UPDATE `TBL_SyncList` SET `RevisionID` = `RevisionID` + 1 WHERE `TableName` = 'TBL_StationList'//
CREATE TRIGGER IF NOT EXISTS `TBL_StationList_AfterDelete` AFTER DELETE ON `TBL_StationList` FOR EACH ROW
  UPDATE `TBL_SyncList` SET `RevisionID` = `RevisionID` + 1 WHERE `TableName` = 'TBL_StationList'//
CREATE TRIGGER IF NOT EXISTS `TBL_ProductionLine_AfterInsert` AFTER INSERT ON `TBL_ProductionLine` FOR EACH ROW
  UPDATE `TBL_SyncList` SET `RevisionID` = `RevisionID` + 1 WHERE `TableName` = 'TBL_ProductionLine'//
CREATE TRIGGER IF NOT EXISTS `TBL_ProductionLine_AfterUpdate` AFTER UPDATE ON `TBL_ProductionLine` FOR EACH ROW
  UPDATE `TBL_SyncList` SET `RevisionID` = `RevisionID` + 1 WHERE `TableName` = 'TBL_ProductionLine'//
CREATE TRIGGER IF NOT EXISTS `TBL_ProductionLine_AfterDelete` AFTER DELETE ON `TBL_ProductionLine` FOR EACH ROW
  UPDATE `TBL_SyncList` SET `RevisionID` = `RevisionID` + 1 WHERE `TableName` = 'TBL_ProductionLine'//
CREATE TRIGGER IF NOT EXISTS `TBL_ProductionPlan_AfterInsert` AFTER INSERT ON `TBL_ProductionPlan` FOR EACH ROW
  UPDATE `TBL_SyncList` SET `RevisionID` = `RevisionID` + 1 WHERE `TableName` = 'TBL_ProductionPlan'//
CREATE TRIGGER IF NOT EXISTS `TBL_ProductionPlan_AfterUpdate` AFTER UPDATE ON `TBL_ProductionPlan` FOR EACH ROW
  UPDATE `TBL_SyncList` SET `RevisionID` = `RevisionID` + 1 WHERE `TableName` = 'TBL_ProductionPlan'//
CREATE TRIGGER IF NOT EXISTS `TBL_ProductionPlan_AfterDelete` AFTER DELETE ON `TBL_ProductionPlan` FOR EACH ROW
  UPDATE `TBL_SyncList` SET `RevisionID` = `RevisionID` + 1 WHERE `TableName` = 'TBL_ProductionPlan'//
CREATE TRIGGER IF NOT EXISTS `TBL_Orders_AfterInsert` AFTER INSERT ON `TBL_Orders` FOR EACH ROW
  UPDATE `TBL_SyncList` SET `RevisionID` = `RevisionID` + 1 WHERE `TableName` = 'TBL_Orders'//
CREATE TRIGGER IF NOT EXISTS `TBL_Orders_AfterUpdate` AFTER UPDATE ON `TBL_Orders` FOR EACH ROW
  UPDATE `TBL_SyncList` SET `RevisionID` = `RevisionID` + 1 WHERE `TableName` = 'TBL_Orders'//
CREATE TRIGGER IF NOT EXISTS `TBL_Orders_AfterDelete` AFTER DELETE ON `TBL_Orders` FOR EACH ROW
  UPDATE `TBL_SyncList` SET `RevisionID` = `RevisionID` + 1 WHERE `TableName` = 'TBL_Orders'//
CREATE TRIGGER IF NOT EXISTS `TBL_OrderInternal_AfterInsert` AFTER INSERT ON `TBL_OrderInternal` FOR EACH ROW
  UPDATE `TBL_SyncList` SET `RevisionID` = `RevisionID` + 1 WHERE `TableName` = 'TBL_OrderInternal'//
CREATE TRIGGER IF NOT EXISTS `TBL_OrderInternal_AfterUpdate` AFTER UPDATE ON `TBL_OrderInternal` FOR EACH ROW
  UPDATE `TBL_SyncList` SET `RevisionID` = `RevisionID` + 1 WHERE `TableName` = 'TBL_OrderInternal'//
CREATE TRIGGER IF NOT EXISTS `TBL_OrderInternal_AfterDelete` AFTER DELETE ON `TBL_OrderInternal` FOR EACH ROW
  UPDATE `TBL_SyncList` SET `RevisionID` = `RevisionID` + 1 WHERE `TableName` = 'TBL_OrderInternal'//
CREATE TRIGGER IF NOT EXISTS `TBL_SnRules_AfterInsert` AFTER INSERT ON `TBL_SnRules` FOR EACH ROW
  UPDATE `TBL_SyncList` SET `RevisionID` = `RevisionID` + 1 WHERE `TableName` = 'TBL_SnRules'//
CREATE TRIGGER IF NOT EXISTS `TBL_SnRules_AfterUpdate` AFTER UPDATE ON `TBL_SnRules` FOR EACH ROW
  UPDATE `TBL_SyncList` SET `RevisionID` = `RevisionID` + 1 WHERE `TableName` = 'TBL_SnRules'//
CREATE TRIGGER IF NOT EXISTS `TBL_SnRules_AfterDelete` AFTER DELETE ON `TBL_SnRules` FOR EACH ROW
  UPDATE `TBL_SyncList` SET `RevisionID` = `RevisionID` + 1 WHERE `TableName` = 'TBL_SnRules'//
DELIMITER ;
