-- Main database `dorvolio`: the server-level tables, read before a company is chosen.
-- db/start loads this file into `dorvolio` when that database is missing.

-- Company list: one row per company database (var_id = database name).
-- 001_Backup/src/MT_COM_LIST.vb lists var_id, var_name, tin_inactive by int_line;
-- MT_COM_ADD.vb inserts and edits the rows.
CREATE TABLE `dorvolio_sys_com` (
  `var_id` varchar(50) NOT NULL,
  `var_name` varchar(255) DEFAULT NULL,
  `tin_inactive` tinyint(1) NOT NULL DEFAULT 0,
  `int_line` int DEFAULT NULL,
  `dat_create` datetime DEFAULT NULL,
  `dat_modify` datetime DEFAULT NULL,
  PRIMARY KEY (`var_id`)
);

-- Address of the licence server that MT_COM_LIST asks for the server MAC.
CREATE TABLE `dorvolio_configmac` (
  `ServerIP` varchar(50) DEFAULT NULL,
  `ServerPort` int DEFAULT NULL
);

-- Company limit of the licence, read by MT_COM_LIST before a company is added.
CREATE TABLE `dorvolio_package_limit` (
  `pl_com` varchar(255) DEFAULT NULL
);

INSERT INTO `dorvolio_sys_com` (`var_id`, `var_name`, `tin_inactive`, `int_line`, `dat_create`)
VALUES ('lab_dorvolio', 'Lab Company', 0, 1, NOW());
