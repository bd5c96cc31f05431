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

-- ---------------------------------------------------------------------------------------------
-- Report signatures (013_Reports print forms: one row per signature line of a module's printing
-- template; the forms add rows in this column order through a MySqlDataAdapter)
-- ---------------------------------------------------------------------------------------------

CREATE TABLE IF NOT EXISTS `dorvolio_sys_sign` (
  `var_id` varchar(50) NOT NULL,
  `int_line` int NOT NULL,
  `int_sortor` int NOT NULL,
  `var_desc1` varchar(255) DEFAULT NULL,
  `var_desc2` varchar(255) DEFAULT NULL,
  `var_empid` varchar(50) DEFAULT NULL,
  `tin_display` tinyint(1) NOT NULL DEFAULT 0,
  `tin_per1` tinyint(1) NOT NULL DEFAULT 0,
  `tin_per2` tinyint(1) NOT NULL DEFAULT 0,
  `tin_per3` tinyint(1) NOT NULL DEFAULT 0,
  PRIMARY KEY (`var_id`, `int_line`, `int_sortor`)
);

-- ---------------------------------------------------------------------------------------------
-- Masters and settings of 011_MT: locations (MT_LOC, MT_LOC_POS_DEF_SET), price codes
-- (MT_PRI_COD), public holidays (MT_HOL), numbering (MT_PREFIX), printing templates of the users
-- (FL_USER, FL_USER_LIST) and the company record (MT_COM, the logo of MAIN)
-- ---------------------------------------------------------------------------------------------

-- tin_default = 1: the default location of the POS sale window (one row).
CREATE TABLE IF NOT EXISTS `dorvolio_mt_loc` (
  `var_id` varchar(50) NOT NULL,
  `var_name` varchar(255) DEFAULT NULL,
  `var_desc` varchar(2000) DEFAULT NULL,
  `tin_default` tinyint(1) NOT NULL DEFAULT 0,
  `tin_inactive` tinyint(1) NOT NULL DEFAULT 0,
  `var_claid` varchar(50) DEFAULT NULL,
  `tin_over_rev` tinyint(1) NOT NULL DEFAULT 0,
  `tin_over_cogs` tinyint(1) NOT NULL DEFAULT 0,
  `tin_over_dis` tinyint(1) NOT NULL DEFAULT 0,
  PRIMARY KEY (`var_id`)
);

CREATE TABLE IF NOT EXISTS `dorvolio_mt_pri_cod` (
  `var_id` varchar(50) NOT NULL,
  `var_name` varchar(255) DEFAULT NULL,
  `var_desc` varchar(2000) DEFAULT NULL,
  `tin_inactive` tinyint(1) NOT NULL DEFAULT 0,
  PRIMARY KEY (`var_id`)
);

CREATE TABLE IF NOT EXISTS `dorvolio_mt_hol` (
  `int_id` int NOT NULL,
  `dat_date` date NOT NULL,
  `var_name` varchar(255) DEFAULT NULL,
  PRIMARY KEY (`int_id`),
  UNIQUE KEY `dat_date` (`dat_date`)
);

-- One row per auto-numbered module: the next id is var_id + int_lastid padded to int_length digits.
CREATE TABLE IF NOT EXISTS `dorvolio_sys_prefix` (
  `var_modid` varchar(50) NOT NULL,
  `var_id` varchar(50) NOT NULL DEFAULT '',
  `int_length` int NOT NULL DEFAULT 5,
  `int_lastid` int NOT NULL DEFAULT 1,
  PRIMARY KEY (`var_modid`)
);

-- Printing templates and the users that have them.
CREATE TABLE IF NOT EXISTS `dorvolio_sys_pro_pri` (
  `int_id` int NOT NULL,
  `var_name` varchar(255) DEFAULT NULL,
  `var_desc` varchar(255) DEFAULT NULL,
  `tin_inactive` tinyint(1) NOT NULL DEFAULT 0,
  PRIMARY KEY (`int_id`)
);

CREATE TABLE IF NOT EXISTS `dorvolio_user_pro_pri_link` (
  `var_id` varchar(50) NOT NULL,
  `int_id` int NOT NULL,
  PRIMARY KEY (`var_id`, `int_id`)
);

-- The company record (one row, var_id = the company database); var_logo1/2 are files of IMG_PATH.
CREATE TABLE IF NOT EXISTS `dorvolio_mt_com` (
  `var_id` varchar(50) NOT NULL,
  `var_name1` varchar(255) DEFAULT NULL,
  `var_name2` varchar(255) DEFAULT NULL,
  `var_addr1` varchar(500) DEFAULT NULL,
  `var_addr2` varchar(500) DEFAULT NULL,
  `var_tel1` varchar(100) DEFAULT NULL,
  `var_tel2` varchar(100) DEFAULT NULL,
  `var_fax` varchar(100) DEFAULT NULL,
  `var_email` varchar(255) DEFAULT NULL,
  `var_website` varchar(255) DEFAULT NULL,
  `var_repheader` varchar(500) DEFAULT NULL,
  `var_taxid` varchar(100) DEFAULT NULL,
  `var_logo1` varchar(255) DEFAULT NULL,
  `var_logo2` varchar(255) DEFAULT NULL,
  `var_desc` text DEFAULT NULL,
  `var_quo_footer` text DEFAULT NULL,
  PRIMARY KEY (`var_id`)
);

DELIMITER $$

-- Location list and lookup: P1 code or name part ('' = all), P2 'TRUE' = active ones only.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_MT_LOC`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_MT_LOC`(IN P1 VARCHAR(255), IN P2 VARCHAR(10))
BEGIN
  SELECT var_id AS `Location Code`, COALESCE(var_name, '') AS `Location Name`, COALESCE(var_desc, '') AS `Remark`,
         tin_default AS `Default`, tin_inactive AS `Inactive`
    FROM dorvolio_mt_loc
   WHERE (COALESCE(P1, '') = '' OR var_id LIKE CONCAT('%', P1, '%') OR var_name LIKE CONCAT('%', P1, '%'))
     AND (COALESCE(P2, '') <> 'TRUE' OR tin_inactive = 0)
   ORDER BY var_id;
END$$

-- Price code list and lookup, as the location list.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_MT_PRI_COD`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_MT_PRI_COD`(IN P1 VARCHAR(255), IN P2 VARCHAR(10))
BEGIN
  SELECT var_id AS `Price Code`, COALESCE(var_name, '') AS `Price Code Name`, COALESCE(var_desc, '') AS `Remark`,
         tin_inactive AS `Inactive`
    FROM dorvolio_mt_pri_cod
   WHERE (COALESCE(P1, '') = '' OR var_id LIKE CONCAT('%', P1, '%') OR var_name LIKE CONCAT('%', P1, '%'))
     AND (COALESCE(P2, '') <> 'TRUE' OR tin_inactive = 0)
   ORDER BY var_id;
END$$

DELIMITER ;

-- ---------------------------------------------------------------------------------------------
-- Cash book of 009_Lib4 (cash advance requests CB_CAR, their clearances CB_CAC and the clearance
-- history CB_CAC_HIS) and the jobs of job costing (010_Lib5: JC_JOB, its details JC_JPL_HIS)
-- ---------------------------------------------------------------------------------------------

-- var_status: Open, Posted or Deleted; int_jid is the journal entry of a posted request.
CREATE TABLE IF NOT EXISTS `dorvolio_cb_car` (
  `var_id` varchar(50) NOT NULL,
  `var_type` varchar(100) DEFAULT NULL,
  `var_accid` varchar(50) DEFAULT NULL,
  `var_preaccid` varchar(50) DEFAULT NULL,
  `var_empid` varchar(50) DEFAULT NULL,
  `var_claid` varchar(50) DEFAULT NULL,
  `var_status` varchar(20) NOT NULL DEFAULT 'Open',
  `var_pmtstatus` varchar(20) DEFAULT NULL,
  `var_ref` varchar(255) DEFAULT NULL,
  `var_desc` varchar(2000) DEFAULT NULL,
  `var_pmttype` varchar(50) DEFAULT NULL,
  `var_pmtref` varchar(255) DEFAULT NULL,
  `dat_date` datetime DEFAULT NULL,
  `dat_due` datetime DEFAULT NULL,
  `dou_amt` double NOT NULL DEFAULT 0,
  `var_cur` varchar(10) DEFAULT NULL,
  `dou_rate` double NOT NULL DEFAULT 1,
  `dou_rate1` double NOT NULL DEFAULT 1,
  `dou_funamt` double NOT NULL DEFAULT 0,
  `int_jid` int DEFAULT NULL,
  `var_create` varchar(50) DEFAULT NULL,
  `dat_create` datetime DEFAULT NULL,
  `var_modify` varchar(50) DEFAULT NULL,
  `dat_modify` datetime DEFAULT NULL,
  PRIMARY KEY (`var_id`)
);

CREATE TABLE IF NOT EXISTS `dorvolio_cb_cac` (
  `var_id` varchar(50) NOT NULL,
  `var_type` varchar(100) DEFAULT NULL,
  `var_accid` varchar(50) DEFAULT NULL,
  `var_empid` varchar(50) DEFAULT NULL,
  `var_claid` varchar(50) DEFAULT NULL,
  `var_status` varchar(20) NOT NULL DEFAULT 'Open',
  `var_ref` varchar(255) DEFAULT NULL,
  `var_desc` varchar(2000) DEFAULT NULL,
  `var_pmttype` varchar(50) DEFAULT NULL,
  `var_pmtref` varchar(255) DEFAULT NULL,
  `dat_date` datetime DEFAULT NULL,
  `dou_amt` double NOT NULL DEFAULT 0,
  `var_cur` varchar(10) DEFAULT NULL,
  `dou_rate` double NOT NULL DEFAULT 1,
  `dou_rate1` double NOT NULL DEFAULT 1,
  `dou_funamt` double NOT NULL DEFAULT 0,
  `int_jid` int DEFAULT NULL,
  `var_create` varchar(50) DEFAULT NULL,
  `dat_create` datetime DEFAULT NULL,
  `var_modify` varchar(50) DEFAULT NULL,
  `dat_modify` datetime DEFAULT NULL,
  PRIMARY KEY (`var_id`)
);

-- The lines of a clearance: var_doc is the cash advance request cleared, dou_amount how much.
CREATE TABLE IF NOT EXISTS `dorvolio_cb_cac_det` (
  `var_id` varchar(50) NOT NULL,
  `int_line` int NOT NULL,
  `var_doc` varchar(50) NOT NULL,
  `dou_amount` double NOT NULL DEFAULT 0,
  PRIMARY KEY (`var_id`, `int_line`),
  KEY `var_doc` (`var_doc`)
);

CREATE TABLE IF NOT EXISTS `dorvolio_jc_job` (
  `var_id` varchar(50) NOT NULL,
  `var_name` varchar(255) DEFAULT NULL,
  `var_desc` varchar(2000) DEFAULT NULL,
  `var_status` varchar(20) NOT NULL DEFAULT 'Open',
  `dat_date` datetime DEFAULT NULL,
  PRIMARY KEY (`var_id`)
);

DELIMITER $$

-- Payments (or clearances) made on document P2 of module P1, one row each, the amount last
-- (AP_PY_HIS_1/2, CB_CAC_HIS). CB-CAR: the clearances of a cash advance request.
CREATE PROCEDURE IF NOT EXISTS `DORVOLIO_PRO_LOAD_PY_HIS`(IN P1 VARCHAR(20), IN P2 VARCHAR(50))
BEGIN
  SELECT T1.var_id AS `Entry No`, T1.dat_date AS `Date`, COALESCE(T1.var_ref, '') AS `Reference`,
         COALESCE(T1.var_desc, '') AS `Description`, T1.var_status AS `Status`, SUM(T2.dou_amount) AS `Amount`
    FROM dorvolio_cb_cac T1 INNER JOIN dorvolio_cb_cac_det T2 ON T2.var_id = T1.var_id
   WHERE P1 = 'CB-CAR' AND T2.var_doc = P2
   GROUP BY T1.var_id, T1.dat_date, T1.var_ref, T1.var_desc, T1.var_status
   ORDER BY T1.dat_date, T1.var_id;
END$$

-- P1 'DEC_FUN': the decimals of the home currency (T0) and the home currency (T1); otherwise the
-- decimals of currency P2.
CREATE PROCEDURE IF NOT EXISTS `DORVOLIO_PRO_LOAD_CUR_RATE_DEC`(IN P1 VARCHAR(20), IN P2 VARCHAR(10))
BEGIN
  SELECT D.int_qty, D.int_cost, D.int_price, D.int_amt, D.int_rate, D.int_per
    FROM dorvolio_sys_decimal D INNER JOIN dorvolio_mt_cur C ON C.var_id = D.var_id
   WHERE IF(P1 = 'DEC_FUN', C.tin_default = 1, C.var_id = P2)
   LIMIT 1;
  SELECT var_id FROM dorvolio_mt_cur WHERE tin_default = 1 LIMIT 1;
END$$

DELIMITER ;

-- ---------------------------------------------------------------------------------------------
-- Read by CustomModule (002_CustomClass/src/CustomModule.5.vb): option fields of the masters,
-- the employee linked to a user, stock on hand, and the captions of the POS forms
-- ---------------------------------------------------------------------------------------------

-- User-defined fields of the masters (MT_CUS, MT_EMP, MT_VEN, MT_ITE "Additional Information"):
-- var_type TEXT, NUMBER, DATE, TIME, DATE TIME, LIST (items in dorvolio_mt_of_list) or PARENT LIST
-- (ids of the master var_par_type: ITEM, CUSTOMER, EMPLOYEE, VENDOR); tin_cus/tin_emp/tin_ven/tin_ite
-- put the field on that master's page.
CREATE TABLE IF NOT EXISTS `dorvolio_mt_of` (
  `int_id` int NOT NULL,
  `var_name` varchar(255) DEFAULT NULL,
  `var_type` varchar(20) NOT NULL DEFAULT 'TEXT',
  `var_par_type` varchar(20) DEFAULT NULL,
  `tin_required` tinyint(1) NOT NULL DEFAULT 0,
  `tin_cus` tinyint(1) NOT NULL DEFAULT 0,
  `tin_emp` tinyint(1) NOT NULL DEFAULT 0,
  `tin_ven` tinyint(1) NOT NULL DEFAULT 0,
  `tin_ite` tinyint(1) NOT NULL DEFAULT 0,
  `tin_inactive` tinyint(1) NOT NULL DEFAULT 0,
  `int_sortor` int NOT NULL DEFAULT 0,
  PRIMARY KEY (`int_id`)
);

CREATE TABLE IF NOT EXISTS `dorvolio_mt_of_list` (
  `int_id` int NOT NULL,
  `int_line` int NOT NULL,
  `var_value` varchar(255) DEFAULT NULL,
  PRIMARY KEY (`int_id`, `int_line`)
);

-- The value of field int_id for record var_num of master var_modid (MT_CUS, MT_EMP, MT_VEN, MT_ITE);
-- dates as yyyy-MM-dd HH:mm:ss.
CREATE TABLE IF NOT EXISTS `dorvolio_mt_of_value` (
  `int_id` int NOT NULL,
  `var_modid` varchar(50) NOT NULL,
  `var_num` varchar(50) NOT NULL,
  `var_value` varchar(2000) DEFAULT NULL,
  PRIMARY KEY (`int_id`, `var_modid`, `var_num`)
);

-- The employee a user sells as (MyLoadEmployee, MyCheckEmployee, DIALOG.UserLinkEmployee).
ALTER TABLE `dorvolio_user` ADD COLUMN IF NOT EXISTS `var_empid` varchar(50) DEFAULT NULL;

-- Units of an item, in the column order the forms add rows: dou_con = base quantity of one unit,
-- tin_def = 1 for the base unit.
CREATE TABLE IF NOT EXISTS `dorvolio_mt_ite_uom` (
  `var_id` varchar(50) NOT NULL,
  `var_uomid` varchar(50) NOT NULL,
  `int_line` int NOT NULL DEFAULT 0,
  `dou_con` decimal(20,6) NOT NULL DEFAULT 1,
  `tin_pur` tinyint(1) NOT NULL DEFAULT 1,
  `tin_sal` tinyint(1) NOT NULL DEFAULT 1,
  `tin_def` tinyint(1) NOT NULL DEFAULT 0,
  `int_level` int NOT NULL DEFAULT 0,
  PRIMARY KEY (`var_id`, `var_uomid`)
);

-- Stock on hand by batch in the base unit (kept by the posting procedures; dou_qty > 0 = available).
CREATE TABLE IF NOT EXISTS `dorvolio_sl_ic_batch` (
  `var_itemid` varchar(50) NOT NULL,
  `var_locid` varchar(50) NOT NULL,
  `int_batchno` int NOT NULL DEFAULT 0,
  `int_lotid` int DEFAULT NULL,
  `dou_qty` decimal(20,6) NOT NULL DEFAULT 0,
  KEY `var_itemid` (`var_itemid`, `var_locid`)
);

-- Captions of the POS forms (Load_Language) in language var_lang, the setting LANGUAGE:
-- int_type 0 = a control of form var_form (or the form itself), 1 = a grid column of it.
CREATE TABLE IF NOT EXISTS `dorvolio_sys_lang` (
  `var_lang` varchar(20) NOT NULL,
  `var_form` varchar(50) NOT NULL,
  `int_type` int NOT NULL DEFAULT 0,
  `var_keyword` varchar(100) NOT NULL,
  `var_text` varchar(500) DEFAULT NULL,
  PRIMARY KEY (`var_lang`, `var_form`, `int_type`, `var_keyword`)
);
INSERT IGNORE INTO `dorvolio_sys_config` (`var_id`, `var_name`) VALUES ('LANGUAGE', 'EN');

-- ---------------------------------------------------------------------------------------------
-- Accounts receivable of 007_Lib2: receipts (AR_PY, and AR_IN_PY for one invoice), their lines
-- and credit applications (AR_PY_APP), shipments (AR_SM, AR_SM_LIS, AR_SM_HIS) and the numbering
-- the forms take (C_PREFIX lists, DORVOLIO_FUN_PREFIX_CUSTOM)
-- ---------------------------------------------------------------------------------------------

-- var_status: Open, Posted or Deleted; tin_paid = 1 for the receipt made by an invoice (AR_IN_PY).
CREATE TABLE IF NOT EXISTS `dorvolio_ar_py` (
  `var_id` varchar(50) NOT NULL,
  `var_type` varchar(100) DEFAULT NULL,
  `var_accid` varchar(50) DEFAULT NULL,
  `var_cusid` varchar(50) DEFAULT NULL,
  `var_claid` varchar(50) DEFAULT NULL,
  `var_empid` varchar(50) DEFAULT NULL,
  `var_status` varchar(20) NOT NULL DEFAULT 'Open',
  `var_pmtstatus` varchar(20) DEFAULT NULL,
  `var_prefix` varchar(50) DEFAULT NULL,
  `var_ref` varchar(255) DEFAULT NULL,
  `var_desc` varchar(2000) DEFAULT NULL,
  `var_pmttype` varchar(50) DEFAULT NULL,
  `var_pmtref` varchar(255) DEFAULT NULL,
  `dat_date` datetime DEFAULT NULL,
  `dou_disc` double NOT NULL DEFAULT 0,
  `dou_app` double NOT NULL DEFAULT 0,
  `dou_amt` double NOT NULL DEFAULT 0,
  `dou_net` double NOT NULL DEFAULT 0,
  `tin_paid` tinyint(1) NOT NULL DEFAULT 0,
  `var_cur` varchar(10) DEFAULT NULL,
  `dou_rate` double NOT NULL DEFAULT 1,
  `dou_rate1` double NOT NULL DEFAULT 1,
  `dou_funapp` double NOT NULL DEFAULT 0,
  `dou_fundisc` double NOT NULL DEFAULT 0,
  `dou_funamt` double NOT NULL DEFAULT 0,
  `dou_funnet` double NOT NULL DEFAULT 0,
  `dou_funar` double NOT NULL DEFAULT 0,
  `var_create` varchar(50) DEFAULT NULL,
  `dat_create` datetime DEFAULT NULL,
  `var_modify` varchar(50) DEFAULT NULL,
  `dat_modify` datetime DEFAULT NULL,
  PRIMARY KEY (`var_id`)
);

-- One line of a receipt: the invoice it pays (var_docid) or the account it goes to (var_accid).
CREATE TABLE IF NOT EXISTS `dorvolio_ar_py_det` (
  `var_id` varchar(50) NOT NULL,
  `int_line` int NOT NULL,
  `var_docid` varchar(50) DEFAULT NULL,
  `var_accid` varchar(50) DEFAULT NULL,
  `var_claid` varchar(50) DEFAULT NULL,
  `var_desc` varchar(2000) DEFAULT NULL,
  `dou_app` double NOT NULL DEFAULT 0,
  `dou_disc` double NOT NULL DEFAULT 0,
  `dou_amt` double NOT NULL DEFAULT 0,
  `dou_funapp` double NOT NULL DEFAULT 0,
  `dou_fundisc` double NOT NULL DEFAULT 0,
  `dou_funamt` double NOT NULL DEFAULT 0,
  `dou_funnet` double NOT NULL DEFAULT 0,
  PRIMARY KEY (`var_id`, `int_line`),
  KEY `var_docid` (`var_docid`)
);

-- A credit (return, credit note, prepayment: var_doctype/var_docid) or GL account applied to the
-- document var_num of receipt var_id (AR_PY_APP).
CREATE TABLE IF NOT EXISTS `dorvolio_ar_py_app` (
  `var_id` varchar(50) NOT NULL,
  `int_line` int NOT NULL,
  `var_num` varchar(50) DEFAULT NULL,
  `var_doctype` varchar(100) DEFAULT NULL,
  `var_docid` varchar(50) DEFAULT NULL,
  `var_claid` varchar(50) DEFAULT NULL,
  `var_desc` varchar(2000) DEFAULT NULL,
  `dou_app` double NOT NULL DEFAULT 0,
  `dou_funapp` double NOT NULL DEFAULT 0,
  PRIMARY KEY (`var_id`, `int_line`)
);

-- Shipments: var_type the kind of document shipped (AR-IN, AR-RET, AR-CN), var_status In Progress,
-- Completed or Deleted.
CREATE TABLE IF NOT EXISTS `dorvolio_ar_sm` (
  `var_id` varchar(50) NOT NULL,
  `var_type` varchar(20) DEFAULT NULL,
  `var_cusid` varchar(50) DEFAULT NULL,
  `dat_date` datetime DEFAULT NULL,
  `var_ref` varchar(255) DEFAULT NULL,
  `var_desc` varchar(2000) DEFAULT NULL,
  `var_status` varchar(20) NOT NULL DEFAULT 'In Progress',
  `var_create` varchar(50) DEFAULT NULL,
  `dat_create` datetime DEFAULT NULL,
  `var_modify` varchar(50) DEFAULT NULL,
  `dat_modify` datetime DEFAULT NULL,
  PRIMARY KEY (`var_id`)
);

-- The lines of a shipment: document var_poid line int_poline, ordered, shipped before, this time.
CREATE TABLE IF NOT EXISTS `dorvolio_ar_sm_det` (
  `var_id` varchar(50) NOT NULL,
  `int_line` int NOT NULL,
  `var_poid` varchar(50) DEFAULT NULL,
  `int_poline` int NOT NULL DEFAULT 0,
  `var_itemid` varchar(50) DEFAULT NULL,
  `txt_desc` varchar(2000) DEFAULT NULL,
  `var_uom` varchar(50) DEFAULT NULL,
  `dou_qtyord` double NOT NULL DEFAULT 0,
  `dou_qtyprev` double NOT NULL DEFAULT 0,
  `dou_qty` double NOT NULL DEFAULT 0,
  PRIMARY KEY (`var_id`, `int_line`),
  KEY `var_poid` (`var_poid`)
);

INSERT IGNORE INTO `dorvolio_sys_prefix` (`var_modid`, `var_id`, `int_length`, `int_lastid`) VALUES ('AR-PY', 'RC', 5, 1), ('AR-SM', 'SM', 5, 1);

DELIMITER $$

-- The numbering formats the forms list (C_PREFIX): the next number of each module.
CREATE PROCEDURE IF NOT EXISTS `DORVOLIO_PRO_SYS_PREFIX_CUSTOM`()
BEGIN
  SELECT var_modid AS `Module Id`, var_modid AS `Type`,
         CONCAT(var_id, LPAD(int_lastid, int_length, '0')) AS `Format`
    FROM dorvolio_sys_prefix
   ORDER BY var_modid;
END$$

-- The format user P1 starts with for module P2: the module's own.
CREATE FUNCTION IF NOT EXISTS `DORVOLIO_FUN_PREFIX_CUSTOM_DEF`(P1 VARCHAR(50), P2 VARCHAR(50)) RETURNS VARCHAR(50)
BEGIN
  RETURN (SELECT var_modid FROM dorvolio_sys_prefix WHERE var_modid = P2);
END$$

-- The next number of format P1 (module P2); P3 = 1 takes it, so the following call gives the next.
CREATE FUNCTION IF NOT EXISTS `DORVOLIO_FUN_PREFIX_CUSTOM`(P1 VARCHAR(50), P2 VARCHAR(50), P3 INT) RETURNS VARCHAR(100)
BEGIN
  DECLARE N VARCHAR(100);
  SELECT CONCAT(var_id, LPAD(int_lastid, int_length, '0')) INTO N FROM dorvolio_sys_prefix WHERE var_modid = P1;
  IF P3 = 1 THEN
    UPDATE dorvolio_sys_prefix SET int_lastid = int_lastid + 1 WHERE var_modid = P1;
  END IF;
  RETURN N;
END$$

DELIMITER ;

-- ---------------------------------------------------------------------------------------------
-- General ledger journals (002_CustomClass: the journal entry window GL_JE, the Post Transaction
-- window POST) and the numbering and account lookup they use
-- ---------------------------------------------------------------------------------------------

-- One row per journal: entered in GL_JE (var_modid 'GL-JE', var_id numbered by
-- DORVOLIO_FUN_PREFIX) or written by the posting of a document (var_modid its module code such as
-- 'AP-IN', var_docid its id). A posted document keeps int_jid in its own int_jid and opens the
-- journal with INDEX_NUM("dorvolio_gl_je", int_jid), which finds var_id; so a journal written by
-- a posting takes var_id = int_jid as text. var_status: Open, Posted or Deleted. The amounts of
-- the lines are in var_cur, the home currency.
CREATE TABLE IF NOT EXISTS `dorvolio_gl_je` (
  `int_jid` int NOT NULL AUTO_INCREMENT,
  `var_id` varchar(50) NOT NULL,
  `var_modid` varchar(20) NOT NULL DEFAULT 'GL-JE',
  `var_docid` varchar(50) DEFAULT NULL,
  `dat_date` datetime DEFAULT NULL,
  `var_ref` varchar(255) DEFAULT NULL,
  `var_desc` varchar(2000) DEFAULT NULL,
  `var_cur` varchar(10) DEFAULT NULL,
  `var_status` varchar(20) NOT NULL DEFAULT 'Open',
  `var_create` varchar(50) DEFAULT NULL,
  `dat_create` datetime DEFAULT NULL,
  `var_modify` varchar(50) DEFAULT NULL,
  `dat_modify` datetime DEFAULT NULL,
  `var_post` varchar(50) DEFAULT NULL,
  `dat_post` datetime DEFAULT NULL,
  PRIMARY KEY (`int_jid`),
  UNIQUE KEY `var_id` (`var_id`),
  KEY `var_docid` (`var_modid`, `var_docid`)
);

-- The lines: one account each, debit or credit.
CREATE TABLE IF NOT EXISTS `dorvolio_gl_je_det` (
  `int_jid` int NOT NULL,
  `int_line` int NOT NULL,
  `var_accid` varchar(50) NOT NULL,
  `var_desc` varchar(2000) DEFAULT NULL,
  `dou_debit` double NOT NULL DEFAULT 0,
  `dou_credit` double NOT NULL DEFAULT 0,
  `var_claid` varchar(50) DEFAULT NULL,
  PRIMARY KEY (`int_jid`, `int_line`),
  KEY `var_accid` (`var_accid`)
);

INSERT IGNORE INTO `dorvolio_sys_prefix` (`var_modid`, `var_id`, `int_length`, `int_lastid`) VALUES ('GL-JE', 'JE', 5, 1);

DELIMITER $$

-- The next number of module P1 (its dorvolio_sys_prefix row; a module without one starts at the
-- code without dashes, 5 digits, 1). P2 = 0 only shows it, P2 = 1 takes it.
CREATE FUNCTION IF NOT EXISTS `DORVOLIO_FUN_PREFIX`(P1 VARCHAR(50), P2 INT) RETURNS VARCHAR(100)
BEGIN
  DECLARE V_PRE VARCHAR(50);
  DECLARE V_LEN INT;
  DECLARE V_LAST INT;
  SELECT COALESCE(MAX(var_id), REPLACE(P1, '-', '')), COALESCE(MAX(int_length), 5), COALESCE(MAX(int_lastid), 1)
    INTO V_PRE, V_LEN, V_LAST
    FROM dorvolio_sys_prefix WHERE var_modid = P1;
  IF P2 = 1 THEN
    INSERT INTO dorvolio_sys_prefix (var_modid, var_id, int_length, int_lastid) VALUES (P1, V_PRE, V_LEN, V_LAST + 1)
      ON DUPLICATE KEY UPDATE int_lastid = V_LAST + 1;
  END IF;
  RETURN CONCAT(V_PRE, LPAD(V_LAST, V_LEN, '0'));
END$$

-- Account lookup: P1 code or name part ('' = all), P2 'TRUE' = active ones only.
CREATE PROCEDURE IF NOT EXISTS `DORVOLIO_PRO_DIALOG_MT_ACC`(IN P1 VARCHAR(255), IN P2 VARCHAR(10))
BEGIN
  SELECT var_id AS `Account Id`, COALESCE(var_name, '') AS `Account Name`, COALESCE(var_cur, '') AS `Currency`,
         COALESCE(var_desc, '') AS `Description`
    FROM dorvolio_mt_acc
   WHERE (COALESCE(P1, '') = '' OR var_id LIKE CONCAT('%', P1, '%') OR var_name LIKE CONCAT('%', P1, '%'))
     AND (COALESCE(P2, '') <> 'TRUE' OR tin_inactive = 0)
   ORDER BY var_id;
END$$

-- Journal lookup of GL_JE: P1 entry no, reference or memo part ('' = all).
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_GL_JE`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_GL_JE`(IN P1 VARCHAR(255))
BEGIN
  SELECT var_id AS `Entry No`, dat_date AS `Date`, var_modid AS `Source`, COALESCE(var_docid, '') AS `Document No`,
         COALESCE(var_ref, '') AS `Reference`, COALESCE(var_desc, '') AS `Memo`, var_status AS `Status`
    FROM dorvolio_gl_je
   WHERE COALESCE(P1, '') = '' OR var_id LIKE CONCAT('%', P1, '%') OR var_ref LIKE CONCAT('%', P1, '%')
      OR var_desc LIKE CONCAT('%', P1, '%')
   ORDER BY var_id;
END$$

-- Posts the Open journal entry P1 for user P2 (P3 -1 as the documents pass it). A journal with
-- no line, or whose debits and credits differ, is refused.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_POST_GL_JE_1`$$
CREATE PROCEDURE `DORVOLIO_PRO_POST_GL_JE_1`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 INT)
BEGIN
  IF NOT EXISTS (SELECT 1 FROM dorvolio_gl_je H INNER JOIN dorvolio_gl_je_det D ON D.int_jid = H.int_jid
                  WHERE H.var_id = P1 GROUP BY H.int_jid HAVING ROUND(SUM(D.dou_debit) - SUM(D.dou_credit), 6) = 0) THEN
    SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = 'The journal entry is not in balance.';
  END IF;
  UPDATE dorvolio_gl_je SET var_status = 'Posted', var_post = P2, dat_post = NOW()
   WHERE var_id = P1 AND var_status = 'Open';
END$$

DELIMITER ;

-- ---------------------------------------------------------------------------------------------
-- The first user, ADMIN with password "admin" (003_DORVOLIO/src/LOGIN.vb checks it as
-- 011_MT/src/PRIRONOR/FL_CHA_PWD.vb stores it): var_pwd = DORVOLIOSecurity.MyEnc("[ADMIN]admin").
-- ---------------------------------------------------------------------------------------------
INSERT IGNORE INTO `dorvolio_user` (`var_id`, `var_name`, `var_pwd`, `tin_inactive`)
VALUES ('ADMIN', 'Administrator', '118Q;CAI;D3W;EEO;E2W;F1W;11EW;12AT;133N;14EZ;142N;151N', 0);

-- The rate of DEFAULT_VAT is its var_desc (011_MT/src/FL_SET.vb saves it, LOGIN reads it).
ALTER TABLE `dorvolio_sys_config` ADD COLUMN IF NOT EXISTS `var_desc` varchar(255) DEFAULT NULL;
