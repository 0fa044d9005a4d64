-- Remote public database: the TBL_TELROLIX_Manage_* tables (columns from DbTableModel/Manage and
-- DbTableModel/UserListTable), the sync list that DbSynchronizer reads, and the procedures that
-- AppRegister calls. Plainest working form for MySQL/MariaDB.
CREATE DATABASE IF NOT EXISTS `telrolix_manage` DEFAULT CHARACTER SET utf8mb4;
USE `telrolix_manage`;

CREATE TABLE IF NOT EXISTS `TBL_TELROLIX_Manage_User` (
  `UserID` int(11) NOT NULL AUTO_INCREMENT, `UserName` varchar(64) NOT NULL, `Password` varchar(254) NOT NULL,
  `CompanyID` int(11) NOT NULL DEFAULT 0, `CreateTime` datetime DEFAULT NULL, `Mobile` varchar(64) DEFAULT NULL,
  `WeiXin` varchar(64) DEFAULT NULL, `Email` varchar(254) DEFAULT NULL, `IsValid` tinyint(1) NOT NULL DEFAULT 1,
  PRIMARY KEY (`UserID`), UNIQUE KEY (`UserName`));
CREATE TABLE IF NOT EXISTS `TBL_TELROLIX_Manage_LicenseList` (
  `LicenseID` varchar(64) NOT NULL, `CompanyName` varchar(254) DEFAULT NULL, `ReleaseDate` datetime DEFAULT NULL,
  `ValidDateTime` datetime DEFAULT NULL, `Remark` text, PRIMARY KEY (`LicenseID`));
CREATE TABLE IF NOT EXISTS `TBL_TELROLIX_Manage_CustomerList` (
  `CompanyID` int(11) NOT NULL AUTO_INCREMENT, `CompanyName` varchar(254) DEFAULT NULL, `CreateTime` datetime DEFAULT NULL,
  PRIMARY KEY (`CompanyID`));
CREATE TABLE IF NOT EXISTS `TBL_TELROLIX_Manage_AppList` (
  `ID` int(11) NOT NULL AUTO_INCREMENT, `ServiceID` int(11) DEFAULT NULL, `AppName` varchar(254) DEFAULT NULL,
  `AppVersion` varchar(64) DEFAULT NULL, `RegisterDateTime` datetime DEFAULT NULL, `LastActiveDateTime` datetime DEFAULT NULL,
  `Remark` text, PRIMARY KEY (`ID`));
CREATE TABLE IF NOT EXISTS `TBL_TELROLIX_Manage_AppLog` (
  `ID` int(11) NOT NULL AUTO_INCREMENT, `ServiceID` int(11) DEFAULT NULL, `AppName` varchar(254) DEFAULT NULL,
  `AppVersion` varchar(64) DEFAULT NULL, `ProjectName` varchar(254) DEFAULT NULL, `StationName` varchar(254) DEFAULT NULL,
  `TestPlan` varchar(254) DEFAULT NULL, `DateTime` datetime DEFAULT NULL, `LogType` varchar(32) DEFAULT NULL,
  `LogText` text, PRIMARY KEY (`ID`));
CREATE TABLE IF NOT EXISTS `TBL_TELROLIX_Manage_DataServiceList` (
  `ServiceID` int(11) NOT NULL AUTO_INCREMENT, `LicenseID` varchar(64) DEFAULT NULL, `LicenseValidDateTime` datetime DEFAULT NULL,
  `CompanyName` varchar(254) DEFAULT NULL, `TerminalOS` varchar(254) DEFAULT NULL, `TerminalType` varchar(64) DEFAULT NULL,
  `TerminalName` varchar(254) DEFAULT NULL, `TerminalAlias` varchar(254) DEFAULT NULL, `TerminalMAC` varchar(64) DEFAULT NULL,
  `ServiceVersion` varchar(64) DEFAULT NULL, `ServiceRegisterDateTime` datetime DEFAULT NULL,
  `ServiceLastActiveDateTime` datetime DEFAULT NULL, `ServiceValid` tinyint(1) DEFAULT 1, PRIMARY KEY (`ServiceID`));
CREATE TABLE IF NOT EXISTS `TBL_TELROLIX_Manage_DataServiceLog` (
  `ID` int(11) NOT NULL AUTO_INCREMENT, `ServiceID` int(11) DEFAULT NULL, `ServiceVersion` varchar(64) DEFAULT NULL,
  `UpdateServiceVersion` varchar(64) DEFAULT NULL, `VendorName` varchar(254) DEFAULT NULL, `DateTime` datetime DEFAULT NULL,
  `PublicIp` varchar(64) DEFAULT NULL, `PrivateIp` varchar(64) DEFAULT NULL, `LogType` varchar(32) DEFAULT NULL,
  `LogText` text, PRIMARY KEY (`ID`));
CREATE TABLE IF NOT EXISTS `TBL_TELROLIX_Manage_DBList` (
  `DatabaseID` int(11) NOT NULL AUTO_INCREMENT, `DatabaseName` varchar(254) DEFAULT NULL, `DatabaseDesc` varchar(254) DEFAULT NULL,
  PRIMARY KEY (`DatabaseID`));
CREATE TABLE IF NOT EXISTS `TBL_TELROLIX_Manage_DevList` (
  `DevID` int(11) NOT NULL AUTO_INCREMENT, `DevName` varchar(254) DEFAULT NULL, `DevType` varchar(64) DEFAULT NULL,
  `MAC` varchar(64) DEFAULT NULL, `FirstLoginDate` datetime DEFAULT NULL, `LastOnlineDate` datetime DEFAULT NULL,
  `OnlineStatus` tinyint(1) DEFAULT NULL, `Valid` tinyint(1) DEFAULT 1, PRIMARY KEY (`DevID`));
CREATE TABLE IF NOT EXISTS `TBL_TELROLIX_Manage_DevLog` (
  `DevID` int(11) DEFAULT NULL, `DateTime` datetime DEFAULT NULL, `Public_IP` varchar(64) DEFAULT NULL,
  `Private_IP` varchar(64) DEFAULT NULL, `LicFileName` varchar(254) DEFAULT NULL, `AppName` varchar(254) DEFAULT NULL,
  `AppVersion` varchar(64) DEFAULT NULL, `TestPlan` varchar(254) DEFAULT NULL, `UserID` int(11) DEFAULT NULL,
  `Operation` text);
CREATE TABLE IF NOT EXISTS `TBL_TELROLIX_Manage_ErrCode` (
  `ErrCode` varchar(64) NOT NULL, `ErrMsg` varchar(254) DEFAULT NULL, `ErrColor` varchar(64) DEFAULT NULL,
  PRIMARY KEY (`ErrCode`));
CREATE TABLE IF NOT EXISTS `TBL_TELROLIX_Manage_FtpList` (
  `ID` int(11) NOT NULL AUTO_INCREMENT, `FtpService` varchar(254) DEFAULT NULL, `FtpPort` int(11) DEFAULT NULL,
  `FtpUser` varchar(64) DEFAULT NULL, `FtpPassword` varchar(254) DEFAULT NULL, PRIMARY KEY (`ID`));
CREATE TABLE IF NOT EXISTS `TBL_TELROLIX_Manage_Log` (
  `ID` int(11) NOT NULL AUTO_INCREMENT, `UserID` int(11) DEFAULT NULL, `DateTime` datetime DEFAULT NULL,
  `Operation` text, PRIMARY KEY (`ID`));
CREATE TABLE IF NOT EXISTS `TBL_TELROLIX_Manage_OperationList` (
  `OperationID` int(11) NOT NULL AUTO_INCREMENT, `OperationName` varchar(254) DEFAULT NULL,
  `OperationDesc` varchar(254) DEFAULT NULL, `OperationLevel` int(11) DEFAULT NULL, PRIMARY KEY (`OperationID`));
CREATE TABLE IF NOT EXISTS `TBL_TELROLIX_Manage_ServiceLog` (
  `ID` int(11) NOT NULL AUTO_INCREMENT, `CompanyName` varchar(254), `AppName` varchar(254), `AppVersion` varchar(254),
  `DateTime` datetime NOT NULL, `DevPublicIP` varchar(254), `DevPrivateIP` varchar(254), `DevMac` varchar(254),
  `DevOS` varchar(254), `DevName` varchar(254), `DevUserName` varchar(254), `DevOnline` varchar(254),
  `LogType` varchar(254), `LogText` text, PRIMARY KEY (`ID`));
CREATE TABLE IF NOT EXISTS `TBL_TELROLIX_Manage_SwUpdate` (
  `SoftwareID` int(11) NOT NULL AUTO_INCREMENT, `SoftwareName` varchar(254) DEFAULT NULL, `LastVersion` varchar(64) DEFAULT NULL,
  `ReleaseDate` datetime DEFAULT NULL, `BinPackage` longblob, `BinPackageMd5` varchar(64) DEFAULT NULL,
  `PackageName` varchar(254) DEFAULT NULL, PRIMARY KEY (`SoftwareID`));
CREATE TABLE IF NOT EXISTS `TBL_TELROLIX_Manage_SyncList` (
  `ID` int(11) NOT NULL AUTO_INCREMENT, `TableName` varchar(254) NOT NULL, `RevisionID` int(11) NOT NULL DEFAULT 1,
  `SyncType` varchar(254) DEFAULT 'All', PRIMARY KEY (`ID`), UNIQUE KEY (`TableName`));
CREATE TABLE IF NOT EXISTS `TBL_TELROLIX_Manage_TelrolixCmdList` (
  `CmdID` int(11) NOT NULL AUTO_INCREMENT, `CmdType` varchar(254) NOT NULL, `CmdName` varchar(254) NOT NULL,
  `CmdDesc` varchar(254) DEFAULT NULL, `ParamCount` int(11) NOT NULL DEFAULT 0,
  `ParamDesc1` varchar(254), `ParamType1` varchar(254), `ParamLower1` varchar(254), `ParamUpper1` varchar(254), `ParamValue1` varchar(254),
  `ParamDesc2` varchar(254), `ParamType2` varchar(254), `ParamLower2` varchar(254), `ParamUpper2` varchar(254), `ParamValue2` varchar(254),
  `ParamDesc3` varchar(254), `ParamType3` varchar(254), `ParamLower3` varchar(254), `ParamUpper3` varchar(254), `ParamValue3` varchar(254),
  `ParamDesc4` varchar(254), `ParamType4` varchar(254), `ParamLower4` varchar(254), `ParamUpper4` varchar(254), `ParamValue4` varchar(254),
  `ParamDesc5` varchar(254), `ParamType5` varchar(254), `ParamLower5` varchar(254), `ParamUpper5` varchar(254), `ParamValue5` varchar(254),
  `ParamDesc6` varchar(254), `ParamType6` varchar(254), `ParamLower6` varchar(254), `ParamUpper6` varchar(254), `ParamValue6` varchar(254),
  -- TELROLIX_WR_Text_Bytes reads seven parameters.
  `ParamDesc7` varchar(254), `ParamType7` varchar(254), `ParamLower7` varchar(254), `ParamUpper7` varchar(254), `ParamValue7` varchar(254),
  PRIMARY KEY (`CmdID`));
CREATE TABLE IF NOT EXISTS `TBL_TELROLIX_Manage_TestPlanTips` (
  `ID` int(11) NOT NULL AUTO_INCREMENT, `ColName` varchar(254) DEFAULT NULL, `ColType` varchar(64) DEFAULT NULL,
  `ColDesc` varchar(254) DEFAULT NULL, `ColValue` varchar(254) DEFAULT NULL, PRIMARY KEY (`ID`));
CREATE TABLE IF NOT EXISTS `TBL_TELROLIX_Manage_UserAuth_Operation` (
  `ID` int(11) NOT NULL AUTO_INCREMENT, `UserID` int(11) DEFAULT NULL, `DatabaseID` int(11) DEFAULT NULL,
  `FullAccess` tinyint(1) DEFAULT 0, `ReadWriteAccess` tinyint(1) DEFAULT 0, `ReadOnlyAccess` tinyint(1) DEFAULT 0,
  PRIMARY KEY (`ID`));

-- Tables copied into each station's local file; a change to one bumps its RevisionID.
INSERT IGNORE INTO `TBL_TELROLIX_Manage_SyncList` (`TableName`, `RevisionID`, `SyncType`) VALUES
  ('TBL_TELROLIX_Manage_User', 1, 'All'), ('TBL_TELROLIX_Manage_ErrCode', 1, 'All'),
  ('TBL_TELROLIX_Manage_TelrolixCmdList', 1, 'All'), ('TBL_TELROLIX_Manage_TestPlanTips', 1, 'All');

-- The commands the executors in Test/Command implement: per parameter, in the order the executor reads
-- them, its description, type, lower and upper limit and default value.
INSERT IGNORE INTO `TBL_TELROLIX_Manage_TelrolixCmdList` (`CmdID`, `CmdType`, `CmdName`, `CmdDesc`, `ParamCount`, `ParamDesc1`, `ParamType1`, `ParamLower1`, `ParamUpper1`, `ParamValue1`)
  VALUES (1, 'System', 'Check_TELROLIX_Platform', '流程是否允许在当前平台测试', 1, '允许测试(False或0为不允许)', 'Boolean', '', '', 'True');
INSERT IGNORE INTO `TBL_TELROLIX_Manage_TelrolixCmdList` (`CmdID`, `CmdType`, `CmdName`, `CmdDesc`, `ParamCount`, `ParamDesc1`, `ParamType1`, `ParamLower1`, `ParamUpper1`, `ParamValue1`)
  VALUES (2, 'System', 'Check_TELROLIX_Version', '应用程序版本不低于指定版本', 1, '指定版本', 'Version', '', '', '1.0.0.0');
INSERT IGNORE INTO `TBL_TELROLIX_Manage_TelrolixCmdList` (`CmdID`, `CmdType`, `CmdName`, `CmdDesc`, `ParamCount`, `ParamDesc1`, `ParamType1`, `ParamLower1`, `ParamUpper1`, `ParamValue1`)
  VALUES (3, 'System', 'Show_TipImage', '显示站包资源目录中的提示图像', 1, '图像文件名', 'String', '', '', '');
INSERT IGNORE INTO `TBL_TELROLIX_Manage_TelrolixCmdList` (`CmdID`, `CmdType`, `CmdName`, `CmdDesc`, `ParamCount`, `ParamDesc1`, `ParamType1`, `ParamLower1`, `ParamUpper1`, `ParamValue1`, `ParamDesc2`, `ParamType2`, `ParamLower2`, `ParamUpper2`, `ParamValue2`, `ParamDesc3`, `ParamType3`, `ParamLower3`, `ParamUpper3`, `ParamValue3`, `ParamDesc4`, `ParamType4`, `ParamLower4`, `ParamUpper4`, `ParamValue4`, `ParamDesc5`, `ParamType5`, `ParamLower5`, `ParamUpper5`, `ParamValue5`)
  VALUES (4, 'System', 'Show_InputBox', '显示输入框，输入值按文本与上下限比较', 5, '提示文本', 'String', '', '', '', '标题', 'String', '', '', '', '默认文本', 'String', '', '', '', '下限', 'String', '', '', '', '上限', 'String', '', '', '');
INSERT IGNORE INTO `TBL_TELROLIX_Manage_TelrolixCmdList` (`CmdID`, `CmdType`, `CmdName`, `CmdDesc`, `ParamCount`, `ParamDesc1`, `ParamType1`, `ParamLower1`, `ParamUpper1`, `ParamValue1`, `ParamDesc2`, `ParamType2`, `ParamLower2`, `ParamUpper2`, `ParamValue2`, `ParamDesc3`, `ParamType3`, `ParamLower3`, `ParamUpper3`, `ParamValue3`, `ParamDesc4`, `ParamType4`, `ParamLower4`, `ParamUpper4`, `ParamValue4`)
  VALUES (5, 'System', 'Show_MessageBox', '显示消息框，记录Yes或No并与下限比较', 4, '显示文本', 'String', '', '', '', '显示类型(0 OkOnly,4 YesNo)', 'Integer', '0', '4', '0', '标题', 'String', '', '', '', '下限(Yes或No)', 'String', '', '', '');
INSERT IGNORE INTO `TBL_TELROLIX_Manage_TelrolixCmdList` (`CmdID`, `CmdType`, `CmdName`, `CmdDesc`, `ParamCount`, `ParamDesc1`, `ParamType1`, `ParamLower1`, `ParamUpper1`, `ParamValue1`)
  VALUES (6, 'System', 'Delay_mS', '延时', 1, '延时(ms)', 'Integer', '0', '', '100');
INSERT IGNORE INTO `TBL_TELROLIX_Manage_TelrolixCmdList` (`CmdID`, `CmdType`, `CmdName`, `CmdDesc`, `ParamCount`, `ParamDesc1`, `ParamType1`, `ParamLower1`, `ParamUpper1`, `ParamValue1`, `ParamDesc2`, `ParamType2`, `ParamLower2`, `ParamUpper2`, `ParamValue2`, `ParamDesc3`, `ParamType3`, `ParamLower3`, `ParamUpper3`, `ParamValue3`)
  VALUES (7, 'TelrolixComPort', 'TELROLIX_Write_Text', '串口发送命令，不接收返回', 3, '接收地址', 'String', '', '', '01', '命令', 'String', '', '', '', '命令参数(:分隔)', 'String', '', '', '');
INSERT IGNORE INTO `TBL_TELROLIX_Manage_TelrolixCmdList` (`CmdID`, `CmdType`, `CmdName`, `CmdDesc`, `ParamCount`, `ParamDesc1`, `ParamType1`, `ParamLower1`, `ParamUpper1`, `ParamValue1`, `ParamDesc2`, `ParamType2`, `ParamLower2`, `ParamUpper2`, `ParamValue2`, `ParamDesc3`, `ParamType3`, `ParamLower3`, `ParamUpper3`, `ParamValue3`, `ParamDesc4`, `ParamType4`, `ParamLower4`, `ParamUpper4`, `ParamValue4`, `ParamDesc5`, `ParamType5`, `ParamLower5`, `ParamUpper5`, `ParamValue5`, `ParamDesc6`, `ParamType6`, `ParamLower6`, `ParamUpper6`, `ParamValue6`)
  VALUES (8, 'TelrolixComPort', 'TELROLIX_WR_Text_String', '串口收发命令，返回参数按文本比较(wrts)', 6, '接收地址', 'String', '', '', '01', '命令', 'String', '', '', '', '命令参数(:分隔)', 'String', '', '', '', '返回超时(ms)', 'Integer', '0', '', '300', '下限(:分隔)', 'String', '', '', '', '上限(:分隔)', 'String', '', '', '');
INSERT IGNORE INTO `TBL_TELROLIX_Manage_TelrolixCmdList` (`CmdID`, `CmdType`, `CmdName`, `CmdDesc`, `ParamCount`, `ParamDesc1`, `ParamType1`, `ParamLower1`, `ParamUpper1`, `ParamValue1`, `ParamDesc2`, `ParamType2`, `ParamLower2`, `ParamUpper2`, `ParamValue2`, `ParamDesc3`, `ParamType3`, `ParamLower3`, `ParamUpper3`, `ParamValue3`, `ParamDesc4`, `ParamType4`, `ParamLower4`, `ParamUpper4`, `ParamValue4`, `ParamDesc5`, `ParamType5`, `ParamLower5`, `ParamUpper5`, `ParamValue5`, `ParamDesc6`, `ParamType6`, `ParamLower6`, `ParamUpper6`, `ParamValue6`)
  VALUES (9, 'TelrolixComPort', 'TELROLIX_WR_Text_Integer', '串口收发命令，返回参数按整数比较(wrti)', 6, '接收地址', 'String', '', '', '01', '命令', 'String', '', '', '', '命令参数(:分隔)', 'String', '', '', '', '返回超时(ms)', 'Integer', '0', '', '300', '下限(:分隔)', 'String', '', '', '', '上限(:分隔)', 'String', '', '', '');
INSERT IGNORE INTO `TBL_TELROLIX_Manage_TelrolixCmdList` (`CmdID`, `CmdType`, `CmdName`, `CmdDesc`, `ParamCount`, `ParamDesc1`, `ParamType1`, `ParamLower1`, `ParamUpper1`, `ParamValue1`, `ParamDesc2`, `ParamType2`, `ParamLower2`, `ParamUpper2`, `ParamValue2`, `ParamDesc3`, `ParamType3`, `ParamLower3`, `ParamUpper3`, `ParamValue3`, `ParamDesc4`, `ParamType4`, `ParamLower4`, `ParamUpper4`, `ParamValue4`, `ParamDesc5`, `ParamType5`, `ParamLower5`, `ParamUpper5`, `ParamValue5`, `ParamDesc6`, `ParamType6`, `ParamLower6`, `ParamUpper6`, `ParamValue6`)
  VALUES (10, 'TelrolixComPort', 'TELROLIX_WR_Text_Double', '串口收发命令，返回参数按浮点数比较(wrtd)', 6, '接收地址', 'String', '', '', '01', '命令', 'String', '', '', '', '命令参数(:分隔)', 'String', '', '', '', '返回超时(ms)', 'Integer', '0', '', '300', '下限(:分隔)', 'String', '', '', '', '上限(:分隔)', 'String', '', '', '');
INSERT IGNORE INTO `TBL_TELROLIX_Manage_TelrolixCmdList` (`CmdID`, `CmdType`, `CmdName`, `CmdDesc`, `ParamCount`, `ParamDesc1`, `ParamType1`, `ParamLower1`, `ParamUpper1`, `ParamValue1`, `ParamDesc2`, `ParamType2`, `ParamLower2`, `ParamUpper2`, `ParamValue2`, `ParamDesc3`, `ParamType3`, `ParamLower3`, `ParamUpper3`, `ParamValue3`, `ParamDesc4`, `ParamType4`, `ParamLower4`, `ParamUpper4`, `ParamValue4`, `ParamDesc5`, `ParamType5`, `ParamLower5`, `ParamUpper5`, `ParamValue5`, `ParamDesc6`, `ParamType6`, `ParamLower6`, `ParamUpper6`, `ParamValue6`, `ParamDesc7`, `ParamType7`, `ParamLower7`, `ParamUpper7`, `ParamValue7`)
  VALUES (11, 'TelrolixComPort', 'TELROLIX_WR_Text_Bytes', '串口收发命令，返回字节按表达式计算后比较', 7, '接收地址', 'String', '', '', '01', '命令', 'String', '', '', '', '命令参数(:分隔)', 'String', '', '', '', '返回超时(ms)', 'Integer', '0', '', '300', '字节表达式(如B0*256+B1,:分隔)', 'String', '', '', '', '下限(:分隔)', 'String', '', '', '', '上限(:分隔)', 'String', '', '', '');
-- One tip per field row of the plan editor's row grid (PlanColHelper reads ID, ColName, ColType, ColDesc).
INSERT IGNORE INTO `TBL_TELROLIX_Manage_TestPlanTips` (`ID`, `ColName`, `ColType`, `ColDesc`, `ColValue`) VALUES
  (1, 'RowType', 'Enum', '行类型：Module、Control 可含子行，Flow 执行一条命令；FixedModule 为固定阶段', 'Flow'),
  (2, 'Label', 'String', '行标签，显示在流程树中', ''),
  (3, 'Description', 'String', '行描述，显示在流程树的 '' 之后', ''),
  (4, 'Action', 'Boolean', '是否执行本行(勾选)', 'True'),
  (5, 'RecordName', 'String', '测试记录名，命令返回值记入此列；为空时不记录', ''),
  (6, 'Retry', 'Integer', '失败后的重试次数', '1'),
  (7, 'RetryInterval', 'Integer', '重试间隔(ms)', '100'),
  (8, 'ErrorCode', 'String', '失败时的错误代码', ''),
  (9, 'ErrorMessage', 'String', '失败时的错误信息', ''),
  (10, 'CommandType', 'String', '命令大类，来自命令表：System、TelrolixComPort', ''),
  (11, 'Command', 'String', '命令名称，来自命令表；选定后参数按命令重置', ''),
  (12, 'Parameters', 'String', '命令参数；选定命令后每个参数一行', '');

DELIMITER //
CREATE TRIGGER IF NOT EXISTS `TBL_TELROLIX_Manage_User_AfterInsert` AFTER INSERT ON `TBL_TELROLIX_Manage_User` FOR EACH ROW
  UPDATE `TBL_TELROLIX_Manage_SyncList` SET `RevisionID` = `RevisionID` + 1 WHERE `TableName` = 'TBL_TELROLIX_Manage_User'//
CREATE TRIGGER IF NOT EXISTS `TBL_TELROLIX_Manage_User_AfterUpdate` AFTER UPDATE ON `TBL_TELROLIX_Manage_User` FOR EACH ROW
  UPDATE `TBL_TELROLIX_Manage_SyncList` SET `RevisionID` = `RevisionID` + 1 WHERE `TableName` = 'TBL_TELROLIX_Manage_User'//
CREATE TRIGGER IF NOT EXISTS `TBL_TELROLIX_Manage_User_AfterDelete` AFTER DELETE ON `TBL_TELROLIX_Manage_User` FOR EACH ROW
  UPDATE `TBL_TELROLIX_Manage_SyncList` SET `RevisionID` = `RevisionID` + 1 WHERE `TableName` = 'TBL_TELROLIX_Manage_User'//
CREATE TRIGGER IF NOT EXISTS `TBL_TELROLIX_Manage_ErrCode_AfterInsert` AFTER INSERT ON `TBL_TELROLIX_Manage_ErrCode` FOR EACH ROW
  UPDATE `TBL_TELROLIX_Manage_SyncList` SET `RevisionID` = `RevisionID` + 1 WHERE `TableName` = 'TBL_TELROLIX_Manage_ErrCode'//
CREATE TRIGGER IF NOT EXISTS `TBL_TELROLIX_Manage_ErrCode_AfterUpdate` AFTER UPDATE ON `TBL_TELROLIX_Manage_ErrCode` FOR EACH ROW
  UPDATE `TBL_TELROLIX_Manage_SyncList` SET `RevisionID` = `RevisionID` + 1 WHERE `TableName` = 'TBL_TELROLIX_Manage_ErrCode'//
CREATE TRIGGER IF NOT EXISTS `TBL_TELROLIX_Manage_ErrCode_AfterDelete` AFTER DELETE ON `TBL_TELROLIX_Manage_ErrCode` FOR EACH ROW
  UPDATE `TBL_TELROLIX_Manage_SyncList` SET `RevisionID` = `RevisionID` + 1 WHERE `TableName` = 'TBL_TELROLIX_Manage_ErrCode'//
CREATE TRIGGER IF NOT EXISTS `TBL_TELROLIX_Manage_TelrolixCmdList_AfterInsert` AFTER INSERT ON `TBL_TELROLIX_Manage_TelrolixCmdList` FOR EACH ROW
  UPDATE `TBL_TELROLIX_Manage_SyncList` SET `RevisionID` = `RevisionID` + 1 WHERE `TableName` = 'TBL_TELROLIX_Manage_TelrolixCmdList'//
CREATE TRIGGER IF NOT EXISTS `TBL_TELROLIX_Manage_TelrolixCmdList_AfterUpdate` AFTER UPDATE ON `TBL_TELROLIX_Manage_TelrolixCmdList` FOR EACH ROW
  UPDATE `TBL_TELROLIX_Manage_SyncList` SET `RevisionID` = `RevisionID` + 1 WHERE `TableName` = 'TBL_TELROLIX_Manage_TelrolixCmdList'//
CREATE TRIGGER IF NOT EXISTS `TBL_TELROLIX_Manage_TelrolixCmdList_AfterDelete` AFTER DELETE ON `TBL_TELROLIX_Manage_TelrolixCmdList` FOR EACH ROW
  UPDATE `TBL_TELROLIX_Manage_SyncList` SET `RevisionID` = `RevisionID` + 1 WHERE `TableName` = 'TBL_TELROLIX_Manage_TelrolixCmdList'//
CREATE TRIGGER IF NOT EXISTS `TBL_TELROLIX_Manage_TestPlanTips_AfterInsert` AFTER INSERT ON `TBL_TELROLIX_Manage_TestPlanTips` FOR EACH ROW
  UPDATE `TBL_TELROLIX_Manage_SyncList` SET `RevisionID` = `RevisionID` + 1 WHERE `TableName` = 'TBL_TELROLIX_Manage_TestPlanTips'//
CREATE TRIGGER IF NOT EXISTS `TBL_TELROLIX_Manage_TestPlanTips_AfterUpdate` AFTER UPDATE ON `TBL_TELROLIX_Manage_TestPlanTips` FOR EACH ROW
  UPDATE `TBL_TELROLIX_Manage_SyncList` SET `RevisionID` = `RevisionID` + 1 WHERE `TableName` = 'TBL_TELROLIX_Manage_TestPlanTips'//
CREATE TRIGGER IF NOT EXISTS `TBL_TELROLIX_Manage_TestPlanTips_AfterDelete` AFTER DELETE ON `TBL_TELROLIX_Manage_TestPlanTips` FOR EACH ROW
  UPDATE `TBL_TELROLIX_Manage_SyncList` SET `RevisionID` = `RevisionID` + 1 WHERE `TableName` = 'TBL_TELROLIX_Manage_TestPlanTips'//

-- AppRegister: registration and heartbeat of a station application.
CREATE PROCEDURE IF NOT EXISTS `RegisterApp` (IN pServiceID int, IN pAppName varchar(254), IN pAppVersion varchar(64), IN pNow datetime)
BEGIN
  IF EXISTS (SELECT 1 FROM `TBL_TELROLIX_Manage_AppList` WHERE `ServiceID` = pServiceID AND `AppName` = pAppName) THEN
    UPDATE `TBL_TELROLIX_Manage_AppList` SET `AppVersion` = pAppVersion, `LastActiveDateTime` = pNow
      WHERE `ServiceID` = pServiceID AND `AppName` = pAppName;
  ELSE
    INSERT INTO `TBL_TELROLIX_Manage_AppList` (`ServiceID`, `AppName`, `AppVersion`, `RegisterDateTime`, `LastActiveDateTime`)
      VALUES (pServiceID, pAppName, pAppVersion, pNow, pNow);
  END IF;
END//
CREATE PROCEDURE IF NOT EXISTS `UpdataTimeTo_TBL_TELROLIX_Manage_AppList` (IN pServiceID int, IN pAppName varchar(254))
BEGIN
  UPDATE `TBL_TELROLIX_Manage_AppList` SET `LastActiveDateTime` = NOW() WHERE `ServiceID` = pServiceID AND `AppName` = pAppName;
END//
DELIMITER ;
