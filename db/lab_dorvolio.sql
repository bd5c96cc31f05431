-- One company database (the template that 001_Backup/src/MT_COM_ADD.vb imports for a new company).
-- db/start loads this file into `lab_dorvolio` when that database is missing.

-- ---------------------------------------------------------------------------------------------
-- Users, roles and permissions (CustomModule.MyPermission, 011_MT/src/FL_USER_PER.vb)
-- ---------------------------------------------------------------------------------------------

-- var_pwd holds DORVOLIOSecurity.MyEnc("[" & var_id & "]" & password).
CREATE TABLE `dorvolio_user` (
  `var_id` varchar(50) NOT NULL,
  `var_name` varchar(255) DEFAULT NULL,
  `var_pwd` varchar(255) DEFAULT NULL,
  `tin_inactive` tinyint(1) NOT NULL DEFAULT 0,
  PRIMARY KEY (`var_id`)
);

CREATE TABLE `dorvolio_sys_role` (
  `int_id` int NOT NULL,
  `var_name` varchar(100) DEFAULT NULL,
  `var_desc` varchar(255) DEFAULT NULL,
  `tin_inactive` tinyint(1) NOT NULL DEFAULT 0,
  PRIMARY KEY (`int_id`)
);

-- The roles of each user; a right is granted when any role of the user grants it.
CREATE TABLE `dorvolio_user_role` (
  `var_id` varchar(50) NOT NULL,
  `int_id` int NOT NULL,
  PRIMARY KEY (`var_id`, `int_id`)
);

-- Form rights of a role. The flag columns follow CustomModule.Permission 0-9; FL_USER_PER writes
-- the rows by position.
CREATE TABLE `dorvolio_user_per_frm` (
  `int_id` int NOT NULL,
  `var_modid` varchar(50) NOT NULL,
  `tin_view` tinyint(1) NOT NULL DEFAULT 0,
  `tin_add` tinyint(1) NOT NULL DEFAULT 0,
  `tin_edit` tinyint(1) NOT NULL DEFAULT 0,
  `tin_delete` tinyint(1) NOT NULL DEFAULT 0,
  `tin_preview` tinyint(1) NOT NULL DEFAULT 0,
  `tin_post` tinyint(1) NOT NULL DEFAULT 0,
  `tin_repost` tinyint(1) NOT NULL DEFAULT 0,
  `tin_delete_post` tinyint(1) NOT NULL DEFAULT 0,
  `tin_import` tinyint(1) NOT NULL DEFAULT 0,
  `tin_export` tinyint(1) NOT NULL DEFAULT 0,
  PRIMARY KEY (`int_id`, `var_modid`)
);

-- Report rights of a role (var_modid = report id of the report tree).
CREATE TABLE `dorvolio_user_per_rep` (
  `int_id` int NOT NULL,
  `var_modid` varchar(50) NOT NULL,
  `tin_view` tinyint(1) NOT NULL DEFAULT 0,
  PRIMARY KEY (`int_id`, `var_modid`)
);

-- Other rights of a role (var_modid = permission id, e.g. HIDE_COST).
CREATE TABLE `dorvolio_user_per_oth` (
  `int_id` int NOT NULL,
  `var_modid` varchar(50) NOT NULL,
  `tin_allow` tinyint(1) NOT NULL DEFAULT 0,
  PRIMARY KEY (`int_id`, `var_modid`)
);

-- Catalogue behind DORVOLIO_PRO_LOAD_FL_USER_PER: the forms with the rights that apply to each,
-- the reports (tin_exc = 1: Excel report, read by 013_Reports/src/ReportForm.vb) and the other
-- permissions. var_cusid '' is the standard edition, otherwise a Custom_Client code.
CREATE TABLE `dorvolio_sys_per_frm` (
  `var_modid` varchar(50) NOT NULL,
  `var_group` varchar(100) DEFAULT NULL,
  `var_name` varchar(100) DEFAULT NULL,
  `var_desc` varchar(255) DEFAULT NULL,
  `var_cusid` varchar(50) NOT NULL DEFAULT '',
  `int_sortor` int NOT NULL DEFAULT 0,
  `tin_view` tinyint(1) NOT NULL DEFAULT 1,
  `tin_add` tinyint(1) NOT NULL DEFAULT 1,
  `tin_edit` tinyint(1) NOT NULL DEFAULT 1,
  `tin_delete` tinyint(1) NOT NULL DEFAULT 1,
  `tin_preview` tinyint(1) NOT NULL DEFAULT 1,
  `tin_post` tinyint(1) NOT NULL DEFAULT 0,
  `tin_repost` tinyint(1) NOT NULL DEFAULT 0,
  `tin_delete_post` tinyint(1) NOT NULL DEFAULT 0,
  `tin_import` tinyint(1) NOT NULL DEFAULT 1,
  `tin_export` tinyint(1) NOT NULL DEFAULT 1,
  PRIMARY KEY (`var_modid`)
);

CREATE TABLE `dorvolio_sys_per_rep` (
  `var_modid` varchar(50) NOT NULL,
  `var_group` varchar(100) DEFAULT NULL,
  `var_name` varchar(255) DEFAULT NULL,
  `var_desc` varchar(255) DEFAULT NULL,
  `var_cusid` varchar(50) NOT NULL DEFAULT '',
  `int_sortor` int NOT NULL DEFAULT 0,
  `tin_exc` tinyint(1) NOT NULL DEFAULT 0,
  PRIMARY KEY (`var_modid`)
);

CREATE TABLE `dorvolio_sys_per_oth` (
  `var_modid` varchar(50) NOT NULL,
  `var_name` varchar(255) DEFAULT NULL,
  `int_sortor` int NOT NULL DEFAULT 0,
  PRIMARY KEY (`var_modid`)
);

-- User log written by CustomModule.MyLog and listed by 011_MT/src/FL_USER_LOG.vb
-- (var_modid = form id, var_id = entry no).
CREATE TABLE `dorvolio_user_log` (
  `int_id` int NOT NULL AUTO_INCREMENT,
  `dat_date` datetime NOT NULL,
  `var_uid` varchar(50) DEFAULT NULL,
  `var_action` varchar(50) DEFAULT NULL,
  `var_modid` varchar(50) DEFAULT NULL,
  `var_id` varchar(255) DEFAULT NULL,
  PRIMARY KEY (`int_id`),
  KEY `var_modid` (`var_modid`, `var_id`)
);

-- ---------------------------------------------------------------------------------------------
-- System settings and lists read by CustomModule
-- ---------------------------------------------------------------------------------------------

-- One row per setting; the flags are "TRUE"/"FALSE".
CREATE TABLE `dorvolio_sys_config` (
  `var_id` varchar(50) NOT NULL,
  `var_name` varchar(255) DEFAULT NULL,
  PRIMARY KEY (`var_id`)
);

-- Lists of the combo boxes (LoadSysType): var_id = list key, var_name = item.
CREATE TABLE `dorvolio_sys_type` (
  `var_id` varchar(50) NOT NULL,
  `var_name` varchar(100) NOT NULL,
  `int_sortor` int NOT NULL DEFAULT 0,
  PRIMARY KEY (`var_id`, `var_name`)
);

-- Currencies; tin_default = 1 is the home currency.
CREATE TABLE `dorvolio_mt_cur` (
  `var_id` varchar(10) NOT NULL,
  `var_name` varchar(100) DEFAULT NULL,
  `var_symbol` varchar(10) DEFAULT NULL,
  `var_desc` varchar(255) DEFAULT NULL,
  `var_type` varchar(50) DEFAULT NULL,
  `tin_inactive` tinyint(1) NOT NULL DEFAULT 0,
  `tin_default` tinyint(1) NOT NULL DEFAULT 0,
  PRIMARY KEY (`var_id`)
);

-- Decimal places per currency.
CREATE TABLE `dorvolio_sys_decimal` (
  `var_id` varchar(10) NOT NULL,
  `int_amt` int NOT NULL DEFAULT 2,
  `int_rate` int NOT NULL DEFAULT 4,
  `int_per` int NOT NULL DEFAULT 2,
  `int_qty` int NOT NULL DEFAULT 2,
  `int_cost` int NOT NULL DEFAULT 2,
  `int_price` int NOT NULL DEFAULT 2,
  PRIMARY KEY (`var_id`)
);

-- Chart of accounts (the currency of each account is checked by MyDisallowMultiCurrency).
CREATE TABLE `dorvolio_mt_acc` (
  `var_id` varchar(50) NOT NULL,
  `var_name` varchar(255) DEFAULT NULL,
  `int_typeid` int DEFAULT NULL,
  `var_cur` varchar(10) DEFAULT NULL,
  `var_desc` varchar(255) DEFAULT NULL,
  `tin_inactive` tinyint(1) NOT NULL DEFAULT 0,
  PRIMARY KEY (`var_id`)
);

-- Payment terms (SysDueDate adds int_daydue).
CREATE TABLE `dorvolio_mt_pmt_term` (
  `var_id` varchar(50) NOT NULL,
  `var_name` varchar(255) DEFAULT NULL,
  `var_type` varchar(50) DEFAULT NULL,
  `int_daydue` int DEFAULT 0,
  `dou_disc` double DEFAULT 0,
  `int_daydisc` int DEFAULT 0,
  `int_dayminpay` int DEFAULT 0,
  `tin_inactive` tinyint(1) NOT NULL DEFAULT 0,
  PRIMARY KEY (`var_id`)
);

-- Locked periods (SysLockPeriod); var_modid "UNDEFINE" = all modules.
CREATE TABLE `dorvolio_sys_lock` (
  `var_modid` varchar(50) NOT NULL DEFAULT 'UNDEFINE',
  `int_year` int NOT NULL,
  `int_month` int NOT NULL,
  `dat_start` date DEFAULT NULL,
  `dat_end` date DEFAULT NULL,
  `tin_lock` tinyint(1) NOT NULL DEFAULT 0,
  PRIMARY KEY (`var_modid`, `int_year`, `int_month`)
);

-- Where a master record is used (SysInUsed): a record of var_modid is in use when
-- var_table.var_column holds its id.
CREATE TABLE `dorvolio_sys_in_used` (
  `var_modid` varchar(50) NOT NULL,
  `var_table` varchar(64) NOT NULL,
  `var_column` varchar(64) NOT NULL,
  PRIMARY KEY (`var_modid`, `var_table`, `var_column`)
);

-- Grid layouts (GridProperty): the columns of document var_modid for its type var_type
-- ('' = every type), in int_order. var_coltype: TEXT, CHECK, DOUBLE or INTEGER.
CREATE TABLE `dorvolio_sys_grid` (
  `var_modid` varchar(50) NOT NULL,
  `var_type` varchar(100) NOT NULL DEFAULT '',
  `int_order` int NOT NULL,
  `var_name` varchar(100) NOT NULL,
  `var_header` varchar(100) DEFAULT NULL,
  `int_width` int NOT NULL DEFAULT 100,
  `tin_visible` tinyint(1) NOT NULL DEFAULT 1,
  `tin_readonly` tinyint(1) NOT NULL DEFAULT 0,
  `var_coltype` varchar(20) NOT NULL DEFAULT 'TEXT',
  `var_format` varchar(20) DEFAULT NULL,
  `tin_button` tinyint(1) NOT NULL DEFAULT 0,
  PRIMARY KEY (`var_modid`, `var_type`, `int_order`)
);

-- ---------------------------------------------------------------------------------------------
-- Procedures
-- ---------------------------------------------------------------------------------------------

DELIMITER $$

-- Permissions of role P1 for the edition P2 (011_MT/src/FL_USER_PER.vb): T0 forms (var_modid,
-- three texts, ten flags), T1 reports (id, three texts, flag), T2 other permissions (id, name,
-- flag), T3 which of the ten form flags apply to each form.
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_FL_USER_PER`(IN P1 INT, IN P2 VARCHAR(50))
BEGIN
  SELECT F.var_modid, F.var_group AS `Module`, F.var_name AS `Form`, F.var_desc AS `Description`,
         COALESCE(P.tin_view, 0) AS `Open`, COALESCE(P.tin_add, 0) AS `Add`, COALESCE(P.tin_edit, 0) AS `Edit`,
         COALESCE(P.tin_delete, 0) AS `Delete`, COALESCE(P.tin_preview, 0) AS `Preview`, COALESCE(P.tin_post, 0) AS `Post`,
         COALESCE(P.tin_repost, 0) AS `Repost`, COALESCE(P.tin_delete_post, 0) AS `Delete Posted`,
         COALESCE(P.tin_import, 0) AS `Import`, COALESCE(P.tin_export, 0) AS `Export`
    FROM dorvolio_sys_per_frm F LEFT JOIN dorvolio_user_per_frm P ON P.var_modid = F.var_modid AND P.int_id = P1
   WHERE F.var_cusid IN ('', COALESCE(P2, ''))
   ORDER BY F.int_sortor, F.var_modid;
  SELECT R.var_modid, R.var_group AS `Module`, R.var_name AS `Report`, R.var_desc AS `Description`, COALESCE(P.tin_view, 0) AS `Allow`
    FROM dorvolio_sys_per_rep R LEFT JOIN dorvolio_user_per_rep P ON P.var_modid = R.var_modid AND P.int_id = P1
   WHERE R.var_cusid IN ('', COALESCE(P2, ''))
   ORDER BY R.int_sortor, R.var_modid;
  SELECT O.var_modid, O.var_name AS `Permission`, COALESCE(P.tin_allow, 0) AS `Allow`
    FROM dorvolio_sys_per_oth O LEFT JOIN dorvolio_user_per_oth P ON P.var_modid = O.var_modid AND P.int_id = P1
   ORDER BY O.int_sortor, O.var_modid;
  SELECT var_modid, tin_view, tin_add, tin_edit, tin_delete, tin_preview, tin_post, tin_repost, tin_delete_post, tin_import, tin_export
    FROM dorvolio_sys_per_frm
   WHERE var_cusid IN ('', COALESCE(P2, ''));
END$$

DELIMITER ;

-- ---------------------------------------------------------------------------------------------
-- Seed
-- ---------------------------------------------------------------------------------------------

INSERT INTO `dorvolio_sys_role` (`int_id`, `var_name`, `var_desc`, `tin_inactive`) VALUES (1, 'Administrator', 'Every right', 0);
INSERT INTO `dorvolio_user_role` (`var_id`, `int_id`) VALUES ('ADMIN', 1);

INSERT INTO `dorvolio_sys_per_oth` (`var_modid`, `var_name`, `int_sortor`) VALUES ('HIDE_COST', 'Hide cost', 1);

INSERT INTO `dorvolio_sys_config` (`var_id`, `var_name`) VALUES
  ('CLASS', 'FALSE'), ('STOCK_NEGATIVE', 'FALSE'), ('MULTI_CURRENCY', 'FALSE');

INSERT INTO `dorvolio_mt_cur` (`var_id`, `var_name`, `var_symbol`, `var_desc`, `var_type`, `tin_inactive`, `tin_default`)
VALUES ('USD', 'US Dollar', '$', '', 'Home To Foreign', 0, 1);
INSERT INTO `dorvolio_sys_decimal` (`var_id`, `int_amt`, `int_rate`, `int_per`, `int_qty`, `int_cost`, `int_price`)
VALUES ('USD', 2, 4, 2, 2, 2, 2);

INSERT INTO `dorvolio_sys_type` (`var_id`, `var_name`, `int_sortor`) VALUES
  ('DATE_RANGE', 'All', 1), ('DATE_RANGE', 'Today', 2), ('DATE_RANGE', 'Yesterday', 3),
  ('DATE_RANGE', 'This Week', 4), ('DATE_RANGE', 'Last Week', 5), ('DATE_RANGE', 'This Month', 6),
  ('DATE_RANGE', 'Last Month', 7), ('DATE_RANGE', 'This Quarter', 8), ('DATE_RANGE', 'Last Quarter', 9),
  ('DATE_RANGE', 'This Year', 10), ('DATE_RANGE', 'Last Year', 11);
