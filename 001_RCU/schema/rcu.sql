-- RCU's infrared code database (FrmInfraredFunction: 数据入库 page, the 下载 buttons): one row per
-- code packet, keyed by Type (空调/电视), Brand, Model and Version, with the packet's bytes and MD5.
-- Plainest working form for MySQL/MariaDB; the connection is My.Settings.ConnSQL.
CREATE DATABASE IF NOT EXISTS `rcu` DEFAULT CHARACTER SET utf8mb4;
USE `rcu`;

CREATE TABLE IF NOT EXISTS `TBL_RCU_InfraredPacket` (
  `ID` int(11) NOT NULL AUTO_INCREMENT, `Type` varchar(64) NOT NULL, `Brand` varchar(254) NOT NULL,
  `Model` varchar(254) NOT NULL, `Version` varchar(64) NOT NULL, `CreateDate` datetime DEFAULT NULL,
  `PacketName` varchar(254) DEFAULT NULL, `PacketData` longblob, `PacketMD5` varchar(64) DEFAULT NULL,
  `Remark` varchar(1024) NOT NULL DEFAULT '', `FW_Ver` varchar(64) NOT NULL DEFAULT '', PRIMARY KEY (`ID`));
