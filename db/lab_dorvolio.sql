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

-- ---------------------------------------------------------------------------------------------
-- Settings, users and masters of 011_MT (Setting menu, File menu, Maintain menu), 001_Backup,
-- 004_Reminder and 014_SYSMAIN: tables, procedures, functions and the seed rows they need.
-- Tables written by MySqlDataAdapter rows keep the column order the forms add values in;
-- their columns past the key take NULL, as a row added with fewer values sends it.
-- ---------------------------------------------------------------------------------------------

ALTER TABLE `dorvolio_sys_config` ADD COLUMN IF NOT EXISTS `var_desc` varchar(255) DEFAULT NULL;
-- A system role or printing template (tin_default = 1) cannot be deleted (FL_USER_LIST).
ALTER TABLE `dorvolio_sys_role` ADD COLUMN IF NOT EXISTS `tin_default` tinyint(1) DEFAULT 0;
ALTER TABLE `dorvolio_sys_pro_pri` ADD COLUMN IF NOT EXISTS `tin_default` tinyint(1) DEFAULT 0;
-- Extra numbering formats of a module: var_modid is then a format id (such as 00021) and
-- var_type the module it numbers (MT-ITE); a module's own row leaves var_type empty.
ALTER TABLE `dorvolio_sys_prefix` ADD COLUMN IF NOT EXISTS `var_type` varchar(50) DEFAULT NULL;
-- MT_ITE_MAIN adds unit rows without a level.
ALTER TABLE `dorvolio_mt_ite_uom` MODIFY `int_level` int DEFAULT 0;

-- The encoded user limit of the licence (FL_USER_LIST); no row = no limit set here.
CREATE TABLE IF NOT EXISTS `dorvolio_user_limit` (
  `user_limit` varchar(255) DEFAULT NULL
);

-- Reminder settings of a user (FL_USER_PRO): key SYS1..SYS10, days, on/off.
CREATE TABLE IF NOT EXISTS `dorvolio_user_pro_rem` (
  `var_id` varchar(50) NOT NULL,
  `var_remid` varchar(20) NOT NULL,
  `int_day` int DEFAULT 0,
  `tin_active` tinyint(1) DEFAULT 0,
  PRIMARY KEY (`var_id`, `var_remid`)
);

-- Default numbering format (a dorvolio_sys_prefix.var_modid) of a user for module var_modid.
CREATE TABLE IF NOT EXISTS `dorvolio_user_pro_def_pre` (
  `var_id` varchar(50) NOT NULL,
  `var_prefix` varchar(50) DEFAULT NULL,
  `var_modid` varchar(50) NOT NULL,
  PRIMARY KEY (`var_id`, `var_modid`)
);

-- The layouts (dorvolio_sys_pro_pri_2 lines) a printing template int_id gives for a module.
CREATE TABLE IF NOT EXISTS `dorvolio_user_pro_pri` (
  `int_id` int NOT NULL,
  `int_line` int NOT NULL,
  `var_modid` varchar(50) NOT NULL,
  `tin_per` tinyint(1) DEFAULT 0,
  `tin_default` tinyint(1) DEFAULT 0,
  PRIMARY KEY (`int_id`, `var_modid`, `int_line`)
);

-- Named print layouts of a module (the print forms of 013_Reports save them).
CREATE TABLE IF NOT EXISTS `dorvolio_sys_pro_pri_2` (
  `var_modid` varchar(50) NOT NULL,
  `int_line` int NOT NULL,
  `var_name` varchar(255) DEFAULT NULL,
  `var_desc` varchar(2000) DEFAULT NULL,
  `tin_per` tinyint(1) DEFAULT 0,
  `tin_system` tinyint(1) DEFAULT 0,
  PRIMARY KEY (`var_modid`, `int_line`)
);

-- The modules that print, listed by a printing template (FL_USER_PRO_PRI_1).
CREATE TABLE IF NOT EXISTS `dorvolio_sys_pro_pri_mod` (
  `var_modid` varchar(50) NOT NULL,
  `var_name` varchar(255) DEFAULT NULL,
  `int_sortor` int DEFAULT 0,
  PRIMARY KEY (`var_modid`)
);

-- The reminder kinds (MYREMINDER buttons SYS1..SYS10) with their defaults.
CREATE TABLE IF NOT EXISTS `dorvolio_sys_reminder` (
  `var_id` varchar(20) NOT NULL,
  `var_name` varchar(255) DEFAULT NULL,
  `var_modid` varchar(50) DEFAULT NULL,
  `int_day` int DEFAULT 0,
  `tin_active` tinyint(1) DEFAULT 0,
  `int_sortor` int DEFAULT 0,
  PRIMARY KEY (`var_id`)
);

-- Account types of the chart of accounts; tin_currency = 1: an account of the type has a currency.
CREATE TABLE IF NOT EXISTS `dorvolio_mt_acc_type` (
  `var_id` int NOT NULL,
  `var_name` varchar(255) DEFAULT NULL,
  `tin_currency` tinyint(1) DEFAULT 0,
  `tin_inactive` tinyint(1) DEFAULT 0,
  PRIMARY KEY (`var_id`)
);

-- Account of a mapping: var_type (AR, AP, IC, COGS, CASH-RCP, AR-GRO...), var_groupid (DEFAULT,
-- a party, group, item or location id), var_subgroupid (DEFAULT, NA, AC1..AC5).
CREATE TABLE IF NOT EXISTS `dorvolio_mt_acc_set` (
  `var_type` varchar(50) NOT NULL,
  `var_groupid` varchar(50) NOT NULL,
  `var_subgroupid` varchar(50) NOT NULL,
  `var_accid` varchar(50) DEFAULT NULL,
  PRIMARY KEY (`var_type`, `var_groupid`, `var_subgroupid`)
);

-- The default account mappings of the general settings (var_id = the mapping's var_type).
CREATE TABLE IF NOT EXISTS `dorvolio_sys_def_acc` (
  `var_id` varchar(50) NOT NULL,
  `var_name` varchar(255) DEFAULT NULL,
  `var_sys_module` varchar(50) DEFAULT NULL,
  `var_group` varchar(100) DEFAULT NULL,
  `int_group_line` int DEFAULT 0,
  `tin_req` tinyint(1) DEFAULT 0,
  `int_sortor` int DEFAULT 0,
  PRIMARY KEY (`var_id`)
);

-- Additional COGS types AC1..AC5 (FL_COST_SET writes id, name, description, inactive).
CREATE TABLE IF NOT EXISTS `dorvolio_sys_add_cost` (
  `var_id` varchar(20) NOT NULL,
  `var_name` varchar(255) DEFAULT NULL,
  `var_desc` varchar(2000) DEFAULT NULL,
  `tin_inactive` tinyint(1) DEFAULT 0,
  `int_line` int DEFAULT NULL,
  PRIMARY KEY (`var_id`)
);

-- Product hierarchy levels (MT_GEN_SET writes id, name, inactive).
CREATE TABLE IF NOT EXISTS `dorvolio_sys_pro_hie` (
  `int_id` int NOT NULL,
  `var_name` varchar(255) DEFAULT NULL,
  `tin_inactive` tinyint(1) DEFAULT 1,
  `int_line` int DEFAULT NULL,
  PRIMARY KEY (`int_id`)
);

-- Saved choices of a dialog or report form var_id (MT_ITE_BAR, ReportForm).
CREATE TABLE IF NOT EXISTS `dorvolio_sys_dialog_con` (
  `var_id` varchar(50) NOT NULL,
  `int_line` int NOT NULL,
  `var_name` varchar(255) DEFAULT NULL,
  `var_value` varchar(2000) DEFAULT NULL,
  `tin_to` tinyint(1) DEFAULT 0,
  `tin_all` tinyint(1) DEFAULT 0,
  `tin_btn` tinyint(1) DEFAULT 0,
  `tin_int` tinyint(1) DEFAULT 0,
  `tin_dou` tinyint(1) DEFAULT 0,
  PRIMARY KEY (`var_id`, `int_line`)
);

-- Labels queued for the barcode printer (MT_ITE_BAR empties it before each run).
CREATE TABLE IF NOT EXISTS `dorvolio_sys_tem_barcode` (
  `r` int DEFAULT NULL,
  `c` int DEFAULT NULL,
  `itemid` varchar(50) DEFAULT NULL,
  `itemname` varchar(255) DEFAULT NULL,
  `price` varchar(50) DEFAULT NULL,
  `Barcode` varchar(100) DEFAULT NULL,
  `ItemCode` varchar(100) DEFAULT NULL,
  `UomID` varchar(50) DEFAULT NULL,
  `ItemNameKH` varchar(255) DEFAULT NULL,
  `generatebarcodeby` varchar(50) DEFAULT NULL,
  `ItemGroupID` varchar(50) DEFAULT NULL
);

-- Rates of currency var_id for AP, AR, GL or POS from dat_date: dou_rate in home terms (the
-- reciprocal of the entered rate for "Home To Foreign"), dou_rate1 as entered.
CREATE TABLE IF NOT EXISTS `dorvolio_mt_cur_rate` (
  `var_id` varchar(10) NOT NULL,
  `var_modid` varchar(10) NOT NULL,
  `dat_date` date NOT NULL,
  `dou_rate` double DEFAULT 1,
  `dou_rate1` double DEFAULT 1,
  PRIMARY KEY (`var_id`, `var_modid`, `dat_date`)
);

CREATE TABLE IF NOT EXISTS `dorvolio_mt_cla` (
  `var_id` varchar(50) NOT NULL,
  `var_name` varchar(255) DEFAULT NULL,
  `var_desc` varchar(2000) DEFAULT NULL,
  `tin_inactive` tinyint(1) DEFAULT 0,
  PRIMARY KEY (`var_id`)
);

CREATE TABLE IF NOT EXISTS `dorvolio_mt_uom` (
  `var_id` varchar(50) NOT NULL,
  `var_name` varchar(255) DEFAULT NULL,
  `var_desc` varchar(2000) DEFAULT NULL,
  `tin_inactive` tinyint(1) DEFAULT 0,
  PRIMARY KEY (`var_id`)
);

CREATE TABLE IF NOT EXISTS `dorvolio_mt_pmt_meth` (
  `var_id` varchar(50) NOT NULL,
  `var_name` varchar(255) DEFAULT NULL,
  `var_desc` varchar(2000) DEFAULT NULL,
  `tin_inactive` tinyint(1) DEFAULT 0,
  PRIMARY KEY (`var_id`)
);

CREATE TABLE IF NOT EXISTS `dorvolio_mt_cus_zone` (
  `var_id` varchar(50) NOT NULL,
  `var_name` varchar(255) DEFAULT NULL,
  `var_desc` varchar(2000) DEFAULT NULL,
  `tin_inactive` tinyint(1) DEFAULT 0,
  PRIMARY KEY (`var_id`)
);

CREATE TABLE IF NOT EXISTS `dorvolio_mt_cus_gro` (
  `var_id` varchar(50) NOT NULL,
  `var_name` varchar(255) DEFAULT NULL,
  `var_desc` varchar(2000) DEFAULT NULL,
  `tin_inactive` tinyint(1) DEFAULT 0,
  PRIMARY KEY (`var_id`)
);

CREATE TABLE IF NOT EXISTS `dorvolio_mt_ven_gro` (
  `var_id` varchar(50) NOT NULL,
  `var_name` varchar(255) DEFAULT NULL,
  `var_desc` varchar(2000) DEFAULT NULL,
  `tin_inactive` tinyint(1) DEFAULT 0,
  PRIMARY KEY (`var_id`)
);

CREATE TABLE IF NOT EXISTS `dorvolio_mt_emp_gro` (
  `var_id` varchar(50) NOT NULL,
  `var_name` varchar(255) DEFAULT NULL,
  `var_desc` varchar(2000) DEFAULT NULL,
  `tin_inactive` tinyint(1) DEFAULT 0,
  PRIMARY KEY (`var_id`)
);

-- Positions of the employees.
CREATE TABLE IF NOT EXISTS `dorvolio_mt_pos` (
  `var_id` varchar(50) NOT NULL,
  `var_name` varchar(255) DEFAULT NULL,
  `var_addr` varchar(2000) DEFAULT NULL,
  `var_desc` varchar(2000) DEFAULT NULL,
  `tin_inactive` tinyint(1) DEFAULT 0,
  PRIMARY KEY (`var_id`)
);

-- Penalties of late instalments: var_cal_type from the PENALTY_PERIOD list.
CREATE TABLE IF NOT EXISTS `dorvolio_mt_penalty` (
  `int_id` int NOT NULL,
  `var_name` varchar(255) DEFAULT NULL,
  `var_cal_type` varchar(50) DEFAULT NULL,
  `dou_rate` double DEFAULT 0,
  `int_day` int DEFAULT 0,
  PRIMARY KEY (`int_id`)
);

-- Leasing schedule lines of payment term var_id (MT_PMT_TERM_SD writes the first 14 by position).
CREATE TABLE IF NOT EXISTS `dorvolio_mt_pmt_term_sd` (
  `var_id` varchar(50) NOT NULL,
  `int_id` int NOT NULL,
  `var_period` varchar(50) DEFAULT NULL,
  `var_period_type` varchar(50) DEFAULT NULL,
  `var_method` varchar(50) DEFAULT NULL,
  `var_type` varchar(50) DEFAULT NULL,
  `var_desc` varchar(2000) DEFAULT NULL,
  `dou_type_per` double DEFAULT 0,
  `dou_rate_per` double DEFAULT 0,
  `int_term` int DEFAULT 0,
  `int_period_num` int DEFAULT 0,
  `var_amt_per` varchar(10) DEFAULT NULL,
  `var_cal_type` varchar(50) DEFAULT NULL,
  `tin_cal_basic` tinyint(1) DEFAULT 0,
  `var_term_type` varchar(50) DEFAULT NULL,
  PRIMARY KEY (`var_id`, `int_id`)
);

-- Alert messages of customers, vendors and employees (their int_msg).
CREATE TABLE IF NOT EXISTS `dorvolio_mt_msg` (
  `int_id` int NOT NULL,
  `var_desc` varchar(2000) DEFAULT NULL,
  `tin_inactive` tinyint(1) DEFAULT 0,
  PRIMARY KEY (`int_id`)
);

CREATE TABLE IF NOT EXISTS `dorvolio_mt_cus` (
  `var_id` varchar(50) NOT NULL,
  `var_name` varchar(255) DEFAULT NULL,
  `var_name_other` varchar(255) DEFAULT NULL,
  `var_name_con` varchar(255) DEFAULT NULL,
  `var_tel1` varchar(100) DEFAULT NULL,
  `var_tel2` varchar(100) DEFAULT NULL,
  `var_fax` varchar(100) DEFAULT NULL,
  `var_web` varchar(255) DEFAULT NULL,
  `var_email` varchar(255) DEFAULT NULL,
  `var_addr` varchar(2000) DEFAULT NULL,
  `var_addr1` varchar(255) DEFAULT NULL,
  `var_addr2` varchar(255) DEFAULT NULL,
  `var_addr3` varchar(255) DEFAULT NULL,
  `var_addr4` varchar(255) DEFAULT NULL,
  `var_addr5` varchar(255) DEFAULT NULL,
  `var_addr6` varchar(255) DEFAULT NULL,
  `var_addr7` varchar(255) DEFAULT NULL,
  `var_pricecode` varchar(50) DEFAULT NULL,
  `var_desc` varchar(2000) DEFAULT NULL,
  `var_groupid` varchar(50) DEFAULT NULL,
  `var_accid` varchar(50) DEFAULT NULL,
  `var_tax` varchar(100) DEFAULT NULL,
  `var_term` varchar(50) DEFAULT NULL,
  `var_pmttype` varchar(50) DEFAULT NULL,
  `var_cur` varchar(10) DEFAULT NULL,
  `var_img` varchar(255) DEFAULT NULL,
  `var_cus_zone` varchar(50) DEFAULT NULL,
  `dou_limit` double DEFAULT 0,
  `tin_inactive` tinyint(1) DEFAULT 0,
  `tin_so` tinyint(1) DEFAULT 0,
  `tin_si` tinyint(1) DEFAULT 0,
  `tin_overcredit` tinyint(1) DEFAULT 0,
  `tin_overduedate` tinyint(1) DEFAULT 0,
  `tin_block` tinyint(1) DEFAULT 0,
  `tin_alertmsg` tinyint(1) DEFAULT 0,
  `int_msg` int DEFAULT 0,
  `var_create` varchar(50) DEFAULT NULL,
  `dat_create` datetime DEFAULT NULL,
  `var_modify` varchar(50) DEFAULT NULL,
  `dat_modify` datetime DEFAULT NULL,
  PRIMARY KEY (`var_id`)
);

CREATE TABLE IF NOT EXISTS `dorvolio_mt_ven` (
  `var_id` varchar(50) NOT NULL,
  `var_name` varchar(255) DEFAULT NULL,
  `var_name_other` varchar(255) DEFAULT NULL,
  `var_name_con` varchar(255) DEFAULT NULL,
  `var_tel1` varchar(100) DEFAULT NULL,
  `var_tel2` varchar(100) DEFAULT NULL,
  `var_fax` varchar(100) DEFAULT NULL,
  `var_web` varchar(255) DEFAULT NULL,
  `var_email` varchar(255) DEFAULT NULL,
  `var_addr` varchar(2000) DEFAULT NULL,
  `var_addr1` varchar(255) DEFAULT NULL,
  `var_addr2` varchar(255) DEFAULT NULL,
  `var_addr3` varchar(255) DEFAULT NULL,
  `var_addr4` varchar(255) DEFAULT NULL,
  `var_addr5` varchar(255) DEFAULT NULL,
  `var_addr6` varchar(255) DEFAULT NULL,
  `var_addr7` varchar(255) DEFAULT NULL,
  `var_desc` varchar(2000) DEFAULT NULL,
  `var_groupid` varchar(50) DEFAULT NULL,
  `var_accid` varchar(50) DEFAULT NULL,
  `var_tax` varchar(100) DEFAULT NULL,
  `var_term` varchar(50) DEFAULT NULL,
  `var_pmttype` varchar(50) DEFAULT NULL,
  `var_cur` varchar(10) DEFAULT NULL,
  `var_img` varchar(255) DEFAULT NULL,
  `dou_limit` double DEFAULT 0,
  `tin_inactive` tinyint(1) DEFAULT 0,
  `tin_po` tinyint(1) DEFAULT 0,
  `tin_pi` tinyint(1) DEFAULT 0,
  `tin_overcredit` tinyint(1) DEFAULT 0,
  `tin_overduedate` tinyint(1) DEFAULT 0,
  `tin_block` tinyint(1) DEFAULT 0,
  `tin_alertmsg` tinyint(1) DEFAULT 0,
  `int_msg` int DEFAULT 0,
  `var_create` varchar(50) DEFAULT NULL,
  `dat_create` datetime DEFAULT NULL,
  `var_modify` varchar(50) DEFAULT NULL,
  `dat_modify` datetime DEFAULT NULL,
  PRIMARY KEY (`var_id`)
);

-- Employees; var_info1..5, int_info1..4, var_code, var_ref1/2 hold the imported option data.
CREATE TABLE IF NOT EXISTS `dorvolio_mt_emp` (
  `var_id` varchar(50) NOT NULL,
  `var_name` varchar(255) DEFAULT NULL,
  `var_name_other` varchar(255) DEFAULT NULL,
  `var_name_con` varchar(255) DEFAULT NULL,
  `var_tel1` varchar(100) DEFAULT NULL,
  `var_tel2` varchar(100) DEFAULT NULL,
  `var_fax` varchar(100) DEFAULT NULL,
  `var_web` varchar(255) DEFAULT NULL,
  `var_email` varchar(255) DEFAULT NULL,
  `var_addr` varchar(2000) DEFAULT NULL,
  `var_addr1` varchar(255) DEFAULT NULL,
  `var_addr2` varchar(255) DEFAULT NULL,
  `var_addr3` varchar(255) DEFAULT NULL,
  `var_addr4` varchar(255) DEFAULT NULL,
  `var_addr5` varchar(255) DEFAULT NULL,
  `var_addr6` varchar(255) DEFAULT NULL,
  `var_addr7` varchar(255) DEFAULT NULL,
  `var_desc` varchar(2000) DEFAULT NULL,
  `var_groupid` varchar(50) DEFAULT NULL,
  `var_posid` varchar(50) DEFAULT NULL,
  `var_cardid` varchar(50) DEFAULT NULL,
  `var_term` varchar(50) DEFAULT NULL,
  `var_pmttype` varchar(50) DEFAULT NULL,
  `var_cur` varchar(10) DEFAULT NULL,
  `var_img` varchar(255) DEFAULT NULL,
  `var_img1` varchar(255) DEFAULT NULL,
  `dou_limit` double DEFAULT 0,
  `tin_inactive` tinyint(1) DEFAULT 0,
  `tin_rep` tinyint(1) DEFAULT 0,
  `tin_overcredit` tinyint(1) DEFAULT 0,
  `tin_overduedate` tinyint(1) DEFAULT 0,
  `tin_block` tinyint(1) DEFAULT 0,
  `tin_alertmsg` tinyint(1) DEFAULT 0,
  `int_msg` int DEFAULT 0,
  `var_code` varchar(50) DEFAULT NULL,
  `var_info1` varchar(255) DEFAULT NULL,
  `var_info2` varchar(255) DEFAULT NULL,
  `var_info3` varchar(255) DEFAULT NULL,
  `var_info4` varchar(255) DEFAULT NULL,
  `var_info5` varchar(255) DEFAULT NULL,
  `int_info1` int DEFAULT NULL,
  `int_info2` int DEFAULT NULL,
  `int_info3` int DEFAULT NULL,
  `int_info4` int DEFAULT NULL,
  `var_ref1` varchar(255) DEFAULT NULL,
  `var_ref2` varchar(255) DEFAULT NULL,
  `var_create` varchar(50) DEFAULT NULL,
  `dat_create` datetime DEFAULT NULL,
  `var_modify` varchar(50) DEFAULT NULL,
  `dat_modify` datetime DEFAULT NULL,
  PRIMARY KEY (`var_id`)
);

-- The customer zones an employee serves (MT_EMP_ZONE writes employee, zone).
CREATE TABLE IF NOT EXISTS `dorvolio_mt_emp_zone` (
  `var_empid` varchar(50) NOT NULL,
  `var_cus_zone` varchar(50) NOT NULL,
  PRIMARY KEY (`var_empid`, `var_cus_zone`)
);

-- Shipping addresses of a customer, vendor or employee (var_type MT-CUS, MT-VEN, MT-EMP, var_num
-- the party, var_id the address no). MT_CUS copies its rows from DORVOLIO_PRO_LOAD_MT_PEOPLE T2
-- into columns 1.. by position, leaving int_auto to the server; int_num = 1 is a vendor's main
-- address, var_main an employee's.
CREATE TABLE IF NOT EXISTS `dorvolio_mt_ship_addr` (
  `int_auto` int NOT NULL AUTO_INCREMENT,
  `var_id` varchar(50) DEFAULT NULL,
  `var_name` varchar(255) DEFAULT NULL,
  `var_addr` varchar(2000) DEFAULT NULL,
  `var_addr1` varchar(255) DEFAULT NULL,
  `var_addr2` varchar(255) DEFAULT NULL,
  `var_addr3` varchar(255) DEFAULT NULL,
  `var_addr4` varchar(255) DEFAULT NULL,
  `var_addr5` varchar(255) DEFAULT NULL,
  `var_addr6` varchar(255) DEFAULT NULL,
  `var_addr7` varchar(255) DEFAULT NULL,
  `tin_default` tinyint(1) DEFAULT 0,
  `var_num` varchar(50) DEFAULT NULL,
  `var_type` varchar(20) DEFAULT NULL,
  `int_num` int DEFAULT 0,
  `var_main` tinyint(1) DEFAULT 0,
  `var_desc` varchar(2000) DEFAULT NULL,
  `var_tel1` varchar(100) DEFAULT NULL,
  `var_tel2` varchar(100) DEFAULT NULL,
  `var_person` varchar(255) DEFAULT NULL,
  PRIMARY KEY (`int_auto`),
  KEY `var_num` (`var_num`, `var_type`)
);

-- Temporary overdue-date allowance (AR-IN-ODD) of a vendor, customer or employee.
CREATE TABLE IF NOT EXISTS `dorvolio_mt_tem_odd` (
  `var_id` varchar(50) NOT NULL,
  `var_type` varchar(50) DEFAULT NULL,
  `var_cusid` varchar(50) DEFAULT NULL,
  `var_desc` varchar(2000) DEFAULT NULL,
  `var_status` varchar(20) DEFAULT 'Requested',
  `dat_date` datetime DEFAULT NULL,
  `dat_from` datetime DEFAULT NULL,
  `dat_to` datetime DEFAULT NULL,
  `var_create` varchar(50) DEFAULT NULL,
  `dat_create` datetime DEFAULT NULL,
  `var_modify` varchar(50) DEFAULT NULL,
  `dat_modify` datetime DEFAULT NULL,
  PRIMARY KEY (`var_id`)
);

-- Temporary credit (AR-IN-TC): dou_amt in var_cur at dou_rate, dou_funamt in the home currency.
CREATE TABLE IF NOT EXISTS `dorvolio_mt_tem_tc` (
  `var_id` varchar(50) NOT NULL,
  `var_type` varchar(50) DEFAULT NULL,
  `var_cusid` varchar(50) DEFAULT NULL,
  `var_desc` varchar(2000) DEFAULT NULL,
  `var_status` varchar(20) DEFAULT 'Requested',
  `dat_date` datetime DEFAULT NULL,
  `dat_from` datetime DEFAULT NULL,
  `dat_to` datetime DEFAULT NULL,
  `dou_amt` double DEFAULT 0,
  `var_cur` varchar(10) DEFAULT NULL,
  `dou_rate` double DEFAULT 1,
  `dou_funamt` double DEFAULT 0,
  `var_create` varchar(50) DEFAULT NULL,
  `dat_create` datetime DEFAULT NULL,
  `var_modify` varchar(50) DEFAULT NULL,
  `dat_modify` datetime DEFAULT NULL,
  PRIMARY KEY (`var_id`)
);

-- Item groups: var_type from IC_TYPE, var_prefix the numbering format of their items,
-- tin_addon = 1 a group of add-ons (POS).
CREATE TABLE IF NOT EXISTS `dorvolio_mt_ite_gro` (
  `var_id` varchar(50) NOT NULL,
  `var_type` varchar(50) DEFAULT NULL,
  `var_name` varchar(255) DEFAULT NULL,
  `var_desc` varchar(2000) DEFAULT NULL,
  `int_sort` int DEFAULT 0,
  `tin_inactive` tinyint(1) DEFAULT 0,
  `tin_pos` tinyint(1) DEFAULT 0,
  `var_img` varchar(255) DEFAULT NULL,
  `var_prefix` varchar(50) DEFAULT NULL,
  `tin_addon` tinyint(1) DEFAULT 0,
  PRIMARY KEY (`var_id`)
);

-- Items, in the column order of the item import sheet (005_ImportExport ItemImportForm);
-- var_mainid links an item made by MT_ITE_MAIN to its main item (sm_ite).
CREATE TABLE IF NOT EXISTS `dorvolio_mt_ite` (
  `var_id` varchar(50) NOT NULL,
  `var_itemcode` varchar(100) DEFAULT NULL,
  `var_barcode` varchar(100) DEFAULT NULL,
  `var_type` varchar(50) DEFAULT NULL,
  `var_name` varchar(255) DEFAULT NULL,
  `var_name_other` varchar(255) DEFAULT NULL,
  `var_uomid` varchar(50) DEFAULT NULL,
  `var_groupid` varchar(50) DEFAULT NULL,
  `dou_order_pt` double DEFAULT 0,
  `dou_order_qty` double DEFAULT 0,
  `var_img` varchar(255) DEFAULT NULL,
  `var_desc_pur` varchar(2000) DEFAULT NULL,
  `var_desc_sal` varchar(2000) DEFAULT NULL,
  `var_desc` varchar(2000) DEFAULT NULL,
  `tin_no_disc` tinyint(1) DEFAULT 0,
  `tin_no_sal` tinyint(1) DEFAULT 0,
  `tin_vat` tinyint(1) DEFAULT 0,
  `tin_wht` tinyint(1) DEFAULT 0,
  `tin_sct` tinyint(1) DEFAULT 0,
  `tin_lot` tinyint(1) DEFAULT 0,
  `tin_inactive` tinyint(1) DEFAULT 0,
  `var_venid` varchar(50) DEFAULT NULL,
  `var_create` varchar(50) DEFAULT NULL,
  `var_modify` varchar(50) DEFAULT NULL,
  `dat_create` datetime DEFAULT NULL,
  `dat_modify` datetime DEFAULT NULL,
  `var_prefix` varchar(50) DEFAULT NULL,
  `var_leasing_1` varchar(255) DEFAULT NULL,
  `var_leasing_2` varchar(255) DEFAULT NULL,
  `var_leasing_3` varchar(255) DEFAULT NULL,
  `var_leasing_4` varchar(255) DEFAULT NULL,
  `var_ite_otlid` varchar(50) DEFAULT NULL,
  `tin_svc` tinyint(1) DEFAULT 0,
  `tin_sch_item` tinyint(1) DEFAULT 0,
  `var_mainid` varchar(50) DEFAULT NULL,
  PRIMARY KEY (`var_id`)
);

-- Components of an assembly item var_id.
CREATE TABLE IF NOT EXISTS `dorvolio_mt_ite_ass` (
  `var_id` varchar(50) NOT NULL,
  `var_itemid` varchar(50) NOT NULL,
  `var_uomid_ass` varchar(50) NOT NULL DEFAULT '',
  `var_uomid` varchar(50) NOT NULL DEFAULT '',
  `int_line` int DEFAULT 0,
  `dou_qty` double DEFAULT 0,
  PRIMARY KEY (`var_id`, `var_itemid`, `var_uomid_ass`, `var_uomid`)
);

-- Prices of an item per price code, unit and currency (var_prog_type: school programme, '' else).
CREATE TABLE IF NOT EXISTS `dorvolio_mt_ite_pri` (
  `var_id` varchar(50) NOT NULL,
  `var_pricecode` varchar(50) NOT NULL,
  `var_uomid` varchar(50) NOT NULL,
  `var_cur` varchar(10) NOT NULL,
  `int_line` int DEFAULT 0,
  `dou_price` double DEFAULT 0,
  `var_prog_type` varchar(50) DEFAULT '',
  PRIMARY KEY (`var_id`, `var_pricecode`, `var_uomid`, `var_cur`)
);

-- Price changes, the newest last.
CREATE TABLE IF NOT EXISTS `dorvolio_mt_ite_pri_his` (
  `var_id` varchar(50) NOT NULL,
  `var_pricecode` varchar(50) DEFAULT NULL,
  `var_uomid` varchar(50) DEFAULT NULL,
  `var_cur` varchar(10) DEFAULT NULL,
  `dat_date` datetime DEFAULT NULL,
  `dou_price` double DEFAULT 0,
  `int_line` int NOT NULL AUTO_INCREMENT,
  PRIMARY KEY (`int_line`),
  KEY `var_id` (`var_id`)
);

-- Add-on item groups offered with an item (POS).
CREATE TABLE IF NOT EXISTS `dorvolio_mt_ite_gro_addon` (
  `var_id` varchar(50) NOT NULL,
  `var_groupid` varchar(50) NOT NULL,
  PRIMARY KEY (`var_id`, `var_groupid`)
);

-- Web-shop main items (MT_ITE_MAIN): the main item, its option items (sm_ite_det), their
-- attributes (sm_ite_attr), specifications (sm_ite_spec) and pictures (sm_ite_thumb); the option
-- lists (sm_opt, sm_opt_det) and the type tree (sm_typ, sm_typ_det).
CREATE TABLE IF NOT EXISTS `sm_ite` (
  `var_id` varchar(50) NOT NULL,
  `var_name` varchar(255) DEFAULT NULL,
  `var_groupid` varchar(50) DEFAULT NULL,
  `var_uomid` varchar(50) DEFAULT NULL,
  `int_category` int DEFAULT 0,
  `tin_inactive` tinyint(1) DEFAULT 0,
  `var_prefix` varchar(50) DEFAULT NULL,
  `var_create` varchar(50) DEFAULT NULL,
  `dat_create` datetime DEFAULT NULL,
  `var_modify` varchar(50) DEFAULT NULL,
  `dat_modify` datetime DEFAULT NULL,
  PRIMARY KEY (`var_id`)
);

CREATE TABLE IF NOT EXISTS `sm_ite_det` (
  `var_web_id` varchar(50) NOT NULL,
  `var_dorvolio_id` varchar(50) NOT NULL,
  `var_name` varchar(255) DEFAULT NULL,
  `tin_inventory` tinyint(1) DEFAULT 0,
  `tin_delivery` tinyint(1) DEFAULT 0,
  `dou_min_delivery` double DEFAULT 0,
  `dou_max_delivery` double DEFAULT 0,
  PRIMARY KEY (`var_web_id`, `var_dorvolio_id`)
);

CREATE TABLE IF NOT EXISTS `sm_ite_attr` (
  `var_web_id` varchar(50) NOT NULL,
  `var_dorvolio_id` varchar(50) NOT NULL,
  `var_name` varchar(255) NOT NULL,
  `var_value` varchar(255) DEFAULT NULL,
  PRIMARY KEY (`var_web_id`, `var_dorvolio_id`, `var_name`)
);

CREATE TABLE IF NOT EXISTS `sm_ite_spec` (
  `var_id` varchar(50) NOT NULL,
  `var_key` varchar(255) NOT NULL,
  `var_value` varchar(2000) DEFAULT NULL,
  `var_type` varchar(20) NOT NULL DEFAULT 'Specific',
  PRIMARY KEY (`var_id`, `var_type`, `var_key`)
);

CREATE TABLE IF NOT EXISTS `sm_ite_thumb` (
  `var_web_id` varchar(50) NOT NULL,
  `var_name` varchar(255) NOT NULL,
  `tin_isthumb` tinyint(1) DEFAULT 0,
  PRIMARY KEY (`var_web_id`, `var_name`)
);

CREATE TABLE IF NOT EXISTS `sm_opt` (
  `tin_id` int NOT NULL,
  `var_name` varchar(255) DEFAULT NULL,
  PRIMARY KEY (`tin_id`)
);

CREATE TABLE IF NOT EXISTS `sm_opt_det` (
  `int_id` int NOT NULL,
  `var_name` varchar(255) DEFAULT NULL,
  `tin_opt_id` int DEFAULT NULL,
  PRIMARY KEY (`int_id`)
);

CREATE TABLE IF NOT EXISTS `sm_typ` (
  `tin_id` int NOT NULL,
  `var_name` varchar(255) DEFAULT NULL,
  `tin_level` int DEFAULT 0,
  `var_value` varchar(255) DEFAULT NULL,
  `var_relation_id` int DEFAULT NULL,
  PRIMARY KEY (`tin_id`)
);

CREATE TABLE IF NOT EXISTS `sm_typ_det` (
  `int_id` int NOT NULL,
  `var_name` varchar(255) DEFAULT NULL,
  `int_parent` int DEFAULT 0,
  PRIMARY KEY (`int_id`)
);

DELIMITER $$

-- Pick lists and master lists (CustomClass.DIALOG, SHOW, Pagination_GridView): P1 the text typed
-- (matched in code and name, '' = all), P2 'TRUE' = active rows only. Column 0 is the code and
-- column 1 the name; the master forms bind the columns by position.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_MT_ACC`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_MT_ACC`(IN P1 VARCHAR(255), IN P2 VARCHAR(10))
BEGIN
  SELECT A.var_id AS `Account Code`, COALESCE(A.var_name, '') AS `Account Name`, A.int_typeid AS `Account Type`,
         COALESCE(T.var_name, '') AS `Account Type Name`, COALESCE(A.var_cur, '') AS `Currency`,
         COALESCE(A.var_desc, '') AS `Remark`, A.tin_inactive AS `Inactive`
    FROM dorvolio_mt_acc A LEFT JOIN dorvolio_mt_acc_type T ON T.var_id = A.int_typeid
   WHERE (COALESCE(P1, '') = '' OR A.var_id LIKE CONCAT('%', P1, '%') OR A.var_name LIKE CONCAT('%', P1, '%'))
     AND (COALESCE(P2, '') <> 'TRUE' OR COALESCE(A.tin_inactive, 0) = 0)
   ORDER BY A.var_id;
END$$

DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_MT_ACC_TYPE`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_MT_ACC_TYPE`(IN P1 VARCHAR(255), IN P2 VARCHAR(10))
BEGIN
  SELECT var_id AS `Account Type`, COALESCE(var_name, '') AS `Account Type Name`, tin_currency AS `Currency`
    FROM dorvolio_mt_acc_type
   WHERE (COALESCE(P1, '') = '' OR CAST(var_id AS CHAR) LIKE CONCAT('%', P1, '%') OR var_name LIKE CONCAT('%', P1, '%'))
     AND (COALESCE(P2, '') <> 'TRUE' OR COALESCE(tin_inactive, 0) = 0)
   ORDER BY var_id;
END$$

DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_MT_CLA`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_MT_CLA`(IN P1 VARCHAR(255), IN P2 VARCHAR(10))
BEGIN
  SELECT var_id AS `Class Code`, COALESCE(var_name, '') AS `Class Name`, COALESCE(var_desc, '') AS `Remark`, tin_inactive AS `Inactive`
    FROM dorvolio_mt_cla
   WHERE (COALESCE(P1, '') = '' OR var_id LIKE CONCAT('%', P1, '%') OR var_name LIKE CONCAT('%', P1, '%'))
     AND (COALESCE(P2, '') <> 'TRUE' OR COALESCE(tin_inactive, 0) = 0)
   ORDER BY var_id;
END$$

DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_MT_CUR`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_MT_CUR`(IN P1 VARCHAR(255), IN P2 VARCHAR(10))
BEGIN
  SELECT var_id AS `Currency Code`, COALESCE(var_name, '') AS `Currency Name`, COALESCE(var_symbol, '') AS `Symbol`,
         COALESCE(var_desc, '') AS `Remark`, COALESCE(var_type, '') AS `Currency Format`, tin_inactive AS `Inactive`
    FROM dorvolio_mt_cur
   WHERE (COALESCE(P1, '') = '' OR var_id LIKE CONCAT('%', P1, '%') OR var_name LIKE CONCAT('%', P1, '%'))
     AND (COALESCE(P2, '') <> 'TRUE' OR COALESCE(tin_inactive, 0) = 0)
   ORDER BY tin_default DESC, var_id;
END$$

DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_MT_CUS`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_MT_CUS`(IN P1 VARCHAR(255), IN P2 VARCHAR(10))
BEGIN
  SELECT var_id AS `Customer ID`, COALESCE(var_name, '') AS `Customer Name`, COALESCE(var_tel1, '') AS `Telephone`,
         COALESCE(var_groupid, '') AS `Customer Group`, COALESCE(var_term, '') AS `Payment Term`,
         COALESCE(var_pmttype, '') AS `Payment Method`, COALESCE(var_pricecode, '') AS `Price Code`,
         COALESCE(var_cur, '') AS `Currency`, tin_inactive AS `Inactive`
    FROM dorvolio_mt_cus
   WHERE (COALESCE(P1, '') = '' OR var_id LIKE CONCAT('%', P1, '%') OR var_name LIKE CONCAT('%', P1, '%'))
     AND (COALESCE(P2, '') <> 'TRUE' OR COALESCE(tin_inactive, 0) = 0)
   ORDER BY var_id;
END$$

DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_MT_CUS_GRO`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_MT_CUS_GRO`(IN P1 VARCHAR(255), IN P2 VARCHAR(10))
BEGIN
  SELECT var_id AS `Customer Group Code`, COALESCE(var_name, '') AS `Customer Group Name`, COALESCE(var_desc, '') AS `Remark`, tin_inactive AS `Inactive`
    FROM dorvolio_mt_cus_gro
   WHERE (COALESCE(P1, '') = '' OR var_id LIKE CONCAT('%', P1, '%') OR var_name LIKE CONCAT('%', P1, '%'))
     AND (COALESCE(P2, '') <> 'TRUE' OR COALESCE(tin_inactive, 0) = 0)
   ORDER BY var_id;
END$$

DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_MT_CUS_ZONE`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_MT_CUS_ZONE`(IN P1 VARCHAR(255), IN P2 VARCHAR(10))
BEGIN
  SELECT var_id AS `Customer Zone Code`, COALESCE(var_name, '') AS `Customer Zone Name`, COALESCE(var_desc, '') AS `Remark`, tin_inactive AS `Inactive`
    FROM dorvolio_mt_cus_zone
   WHERE (COALESCE(P1, '') = '' OR var_id LIKE CONCAT('%', P1, '%') OR var_name LIKE CONCAT('%', P1, '%'))
     AND (COALESCE(P2, '') <> 'TRUE' OR COALESCE(tin_inactive, 0) = 0)
   ORDER BY var_id;
END$$

DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_MT_EMP`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_MT_EMP`(IN P1 VARCHAR(255), IN P2 VARCHAR(10))
BEGIN
  SELECT var_id AS `Employee ID`, COALESCE(var_name, '') AS `Employee Name`, COALESCE(var_posid, '') AS `Position`,
         COALESCE(var_tel1, '') AS `Telephone`, COALESCE(var_term, '') AS `Payment Term`,
         COALESCE(var_pmttype, '') AS `Payment Method`, COALESCE(var_cur, '') AS `Currency`,
         tin_rep AS `Sales Representative`, tin_inactive AS `Inactive`
    FROM dorvolio_mt_emp
   WHERE (COALESCE(P1, '') = '' OR var_id LIKE CONCAT('%', P1, '%') OR var_name LIKE CONCAT('%', P1, '%'))
     AND (COALESCE(P2, '') <> 'TRUE' OR COALESCE(tin_inactive, 0) = 0)
   ORDER BY var_id;
END$$

DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_MT_EMP_GRO`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_MT_EMP_GRO`(IN P1 VARCHAR(255), IN P2 VARCHAR(10))
BEGIN
  SELECT var_id AS `Employee Group Code`, COALESCE(var_name, '') AS `Employee Group Name`, COALESCE(var_desc, '') AS `Remark`, tin_inactive AS `Inactive`
    FROM dorvolio_mt_emp_gro
   WHERE (COALESCE(P1, '') = '' OR var_id LIKE CONCAT('%', P1, '%') OR var_name LIKE CONCAT('%', P1, '%'))
     AND (COALESCE(P2, '') <> 'TRUE' OR COALESCE(tin_inactive, 0) = 0)
   ORDER BY var_id;
END$$

DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_MT_ITE`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_MT_ITE`(IN P1 VARCHAR(255), IN P2 VARCHAR(10))
BEGIN
  SELECT var_id AS `Item ID`, COALESCE(var_name, '') AS `Item Name`, COALESCE(var_type, '') AS `Item Type`,
         COALESCE(var_uomid, '') AS `Uom Id`, COALESCE(var_itemcode, '') AS `Item Code`, COALESCE(var_barcode, '') AS `Barcode`,
         COALESCE(var_groupid, '') AS `Item Group`, COALESCE(var_desc_sal, '') AS `Description`,
         tin_vat AS `VAT`, tin_wht AS `WHT`, tin_inactive AS `Inactive`
    FROM dorvolio_mt_ite
   WHERE (COALESCE(P1, '') = '' OR var_id LIKE CONCAT('%', P1, '%') OR var_name LIKE CONCAT('%', P1, '%')
          OR var_itemcode = P1 OR var_barcode = P1)
     AND (COALESCE(P2, '') <> 'TRUE' OR COALESCE(tin_inactive, 0) = 0)
   ORDER BY var_id;
END$$

DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_MT_ITE_GRO`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_MT_ITE_GRO`(IN P1 VARCHAR(255), IN P2 VARCHAR(10))
BEGIN
  SELECT var_id AS `Item Group Code`, COALESCE(var_name, '') AS `Item Group Name`, COALESCE(var_type, '') AS `Item Group Type`,
         COALESCE(var_prefix, '') AS `Prefix Number`, COALESCE(var_desc, '') AS `Remark`, tin_inactive AS `Inactive`
    FROM dorvolio_mt_ite_gro
   WHERE (COALESCE(P1, '') = '' OR var_id LIKE CONCAT('%', P1, '%') OR var_name LIKE CONCAT('%', P1, '%'))
     AND (COALESCE(P2, '') <> 'TRUE' OR COALESCE(tin_inactive, 0) = 0)
   ORDER BY int_sort, var_id;
END$$

DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_MT_ITE_GRO_ADDON`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_MT_ITE_GRO_ADDON`(IN P1 VARCHAR(255), IN P2 VARCHAR(10))
BEGIN
  SELECT var_id AS `Add On Group Id`, COALESCE(var_name, '') AS `Add On Group Name`
    FROM dorvolio_mt_ite_gro
   WHERE COALESCE(tin_addon, 0) = 1
     AND (COALESCE(P1, '') = '' OR var_id LIKE CONCAT('%', P1, '%') OR var_name LIKE CONCAT('%', P1, '%'))
     AND (COALESCE(P2, '') <> 'TRUE' OR COALESCE(tin_inactive, 0) = 0)
   ORDER BY int_sort, var_id;
END$$

-- Units of item P2 (P1 the unit typed).
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_MT_ITE_UOM`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_MT_ITE_UOM`(IN P1 VARCHAR(255), IN P2 VARCHAR(50))
BEGIN
  SELECT I.var_uomid AS `Uom Id`, COALESCE(U.var_name, '') AS `UOM Name`, I.dou_con AS `Conversion`,
         I.tin_pur AS `Purchases`, I.tin_sal AS `Sales`, I.tin_def AS `Default`
    FROM dorvolio_mt_ite_uom I LEFT JOIN dorvolio_mt_uom U ON U.var_id = I.var_uomid
   WHERE I.var_id = P2
     AND (COALESCE(P1, '') = '' OR I.var_uomid LIKE CONCAT('%', P1, '%') OR U.var_name LIKE CONCAT('%', P1, '%'))
   ORDER BY I.int_line, I.var_uomid;
END$$

-- Main items of the web shop.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_MT_ITE_MAIN`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_MT_ITE_MAIN`(IN P1 VARCHAR(255), IN P2 VARCHAR(10))
BEGIN
  SELECT var_id AS `Item ID`, COALESCE(var_name, '') AS `Item Name`, COALESCE(var_groupid, '') AS `Item Group`,
         COALESCE(var_uomid, '') AS `UOM Code`, tin_inactive AS `Inactive`
    FROM sm_ite
   WHERE (COALESCE(P1, '') = '' OR var_id LIKE CONCAT('%', P1, '%') OR var_name LIKE CONCAT('%', P1, '%'))
     AND (COALESCE(P2, '') <> 'TRUE' OR COALESCE(tin_inactive, 0) = 0)
   ORDER BY CAST(var_id AS UNSIGNED), var_id;
END$$

-- Items that can go under main item P4: items of no other main item, leaving out the quoted
-- list P5 of items already in its grid (P3 'TRUE' = active only as P2; P6 = the main item is new).
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_MT_ITE_IN_MAIN`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_MT_ITE_IN_MAIN`(IN P1 VARCHAR(255), IN P2 VARCHAR(10), IN P3 VARCHAR(10), IN P4 VARCHAR(50), IN P5 TEXT, IN P6 VARCHAR(10))
BEGIN
  SET @DORVOLIO_SQL = CONCAT(
    'SELECT var_id AS `Item ID`, COALESCE(var_name, '''') AS `Item Name`, COALESCE(var_uomid, '''') AS `Uom Id`, ',
    'COALESCE(var_barcode, '''') AS `Barcode`, COALESCE(var_itemcode, '''') AS `Item Code` FROM dorvolio_mt_ite ',
    'WHERE (? = '''' OR var_id LIKE CONCAT(''%'', ?, ''%'') OR var_name LIKE CONCAT(''%'', ?, ''%'')) ',
    'AND (? <> ''TRUE'' OR COALESCE(tin_inactive, 0) = 0) ',
    'AND (COALESCE(var_mainid, '''') = '''' OR (? = ''FALSE'' AND var_mainid = ?)) ',
    IF(COALESCE(P5, '') IN ('', '''''', ''''), '', CONCAT('AND var_id NOT IN (', P5, ') ')),
    'ORDER BY var_id');
  SET @DORVOLIO_P1 = COALESCE(P1, ''), @DORVOLIO_P2 = COALESCE(P2, ''), @DORVOLIO_P6 = IF(COALESCE(P6, '') IN ('1', 'TRUE', 'True'), 'TRUE', 'FALSE'), @DORVOLIO_P4 = COALESCE(P4, '');
  PREPARE DORVOLIO_STMT FROM @DORVOLIO_SQL;
  EXECUTE DORVOLIO_STMT USING @DORVOLIO_P1, @DORVOLIO_P1, @DORVOLIO_P1, @DORVOLIO_P2, @DORVOLIO_P6, @DORVOLIO_P4;
  DEALLOCATE PREPARE DORVOLIO_STMT;
END$$

-- Alert messages: code int_id, text.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_MT_MSG`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_MT_MSG`(IN P1 VARCHAR(255), IN P2 VARCHAR(10))
BEGIN
  SELECT int_id AS `Message Code`, COALESCE(var_desc, '') AS `Message`, tin_inactive AS `Inactive`
    FROM dorvolio_mt_msg
   WHERE (COALESCE(P1, '') = '' OR CAST(int_id AS CHAR) = P1 OR var_desc LIKE CONCAT('%', P1, '%'))
     AND (COALESCE(P2, '') <> 'TRUE' OR COALESCE(tin_inactive, 0) = 0)
   ORDER BY int_id;
END$$

DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_MT_PENALTY`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_MT_PENALTY`(IN P1 VARCHAR(255), IN P2 VARCHAR(10))
BEGIN
  SELECT int_id AS `Penalty Code`, COALESCE(var_name, '') AS `Penalty Name`, COALESCE(var_cal_type, '') AS `Calculation Type`,
         dou_rate AS `Penalty Rate`, int_day AS `Over Days`
    FROM dorvolio_mt_penalty
   WHERE COALESCE(P1, '') = '' OR CAST(int_id AS CHAR) = P1 OR var_name LIKE CONCAT('%', P1, '%')
   ORDER BY int_id;
END$$

DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_MT_PMT_METH`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_MT_PMT_METH`(IN P1 VARCHAR(255), IN P2 VARCHAR(10))
BEGIN
  SELECT var_id AS `Payment Method Code`, COALESCE(var_name, '') AS `Description`, COALESCE(var_desc, '') AS `Remark`, tin_inactive AS `Inactive`
    FROM dorvolio_mt_pmt_meth
   WHERE (COALESCE(P1, '') = '' OR var_id LIKE CONCAT('%', P1, '%') OR var_name LIKE CONCAT('%', P1, '%'))
     AND (COALESCE(P2, '') <> 'TRUE' OR COALESCE(tin_inactive, 0) = 0)
   ORDER BY var_id;
END$$

DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_MT_PMT_TERM`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_MT_PMT_TERM`(IN P1 VARCHAR(255), IN P2 VARCHAR(10))
BEGIN
  SELECT var_id AS `Payment Term Code`, COALESCE(var_name, '') AS `Description`, COALESCE(var_type, '') AS `Type`,
         int_daydue AS `Net Due Days`, dou_disc AS `Discount %`, int_daydisc AS `Discount Days`,
         int_dayminpay AS `Min Days to Pay`, tin_inactive AS `Inactive`
    FROM dorvolio_mt_pmt_term
   WHERE (COALESCE(P1, '') = '' OR var_id LIKE CONCAT('%', P1, '%') OR var_name LIKE CONCAT('%', P1, '%'))
     AND (COALESCE(P2, '') <> 'TRUE' OR COALESCE(tin_inactive, 0) = 0)
   ORDER BY var_id;
END$$

DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_MT_POS`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_MT_POS`(IN P1 VARCHAR(255), IN P2 VARCHAR(10))
BEGIN
  SELECT var_id AS `Position Code`, COALESCE(var_name, '') AS `Position Name`, COALESCE(var_addr, '') AS `Address`,
         COALESCE(var_desc, '') AS `Remark`, tin_inactive AS `Inactive`
    FROM dorvolio_mt_pos
   WHERE (COALESCE(P1, '') = '' OR var_id LIKE CONCAT('%', P1, '%') OR var_name LIKE CONCAT('%', P1, '%'))
     AND (COALESCE(P2, '') <> 'TRUE' OR COALESCE(tin_inactive, 0) = 0)
   ORDER BY var_id;
END$$

-- Temporary overdue-date and credit records: P1 the entry no typed.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_MT_TEM_ODD`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_MT_TEM_ODD`(IN P1 VARCHAR(255))
BEGIN
  SELECT var_id AS `Entry No`, dat_date AS `Date`, COALESCE(var_type, '') AS `Type`, COALESCE(var_cusid, '') AS `ID`,
         dat_from AS `From`, dat_to AS `To`, COALESCE(var_desc, '') AS `Description`, var_status AS `Status`
    FROM dorvolio_mt_tem_odd
   WHERE COALESCE(P1, '') = '' OR var_id LIKE CONCAT('%', P1, '%') OR var_cusid LIKE CONCAT('%', P1, '%')
   ORDER BY var_id;
END$$

DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_MT_TEM_TC`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_MT_TEM_TC`(IN P1 VARCHAR(255))
BEGIN
  SELECT var_id AS `Entry No`, dat_date AS `Date`, COALESCE(var_type, '') AS `Type`, COALESCE(var_cusid, '') AS `ID`,
         dat_from AS `From`, dat_to AS `To`, COALESCE(var_cur, '') AS `Currency`, dou_amt AS `Amount`,
         COALESCE(var_desc, '') AS `Description`, var_status AS `Status`
    FROM dorvolio_mt_tem_tc
   WHERE COALESCE(P1, '') = '' OR var_id LIKE CONCAT('%', P1, '%') OR var_cusid LIKE CONCAT('%', P1, '%')
   ORDER BY var_id;
END$$

DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_MT_UOM`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_MT_UOM`(IN P1 VARCHAR(255), IN P2 VARCHAR(10))
BEGIN
  SELECT var_id AS `UOM Code`, COALESCE(var_name, '') AS `UOM Name`, COALESCE(var_desc, '') AS `Remark`, tin_inactive AS `Inactive`
    FROM dorvolio_mt_uom
   WHERE (COALESCE(P1, '') = '' OR var_id LIKE CONCAT('%', P1, '%') OR var_name LIKE CONCAT('%', P1, '%'))
     AND (COALESCE(P2, '') <> 'TRUE' OR COALESCE(tin_inactive, 0) = 0)
   ORDER BY var_id;
END$$

DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_MT_VEN`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_MT_VEN`(IN P1 VARCHAR(255), IN P2 VARCHAR(10))
BEGIN
  SELECT var_id AS `Vendor ID`, COALESCE(var_name, '') AS `Vendor Name`, COALESCE(var_tel1, '') AS `Telephone`,
         COALESCE(var_groupid, '') AS `Vendor Group`, COALESCE(var_term, '') AS `Payment Term`,
         COALESCE(var_pmttype, '') AS `Payment Method`, COALESCE(var_cur, '') AS `Currency`, tin_inactive AS `Inactive`
    FROM dorvolio_mt_ven
   WHERE (COALESCE(P1, '') = '' OR var_id LIKE CONCAT('%', P1, '%') OR var_name LIKE CONCAT('%', P1, '%'))
     AND (COALESCE(P2, '') <> 'TRUE' OR COALESCE(tin_inactive, 0) = 0)
   ORDER BY var_id;
END$$

DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_MT_VEN_GRO`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_MT_VEN_GRO`(IN P1 VARCHAR(255), IN P2 VARCHAR(10))
BEGIN
  SELECT var_id AS `Vendor Group Code`, COALESCE(var_name, '') AS `Vendor Group Name`, COALESCE(var_desc, '') AS `Remark`, tin_inactive AS `Inactive`
    FROM dorvolio_mt_ven_gro
   WHERE (COALESCE(P1, '') = '' OR var_id LIKE CONCAT('%', P1, '%') OR var_name LIKE CONCAT('%', P1, '%'))
     AND (COALESCE(P2, '') <> 'TRUE' OR COALESCE(tin_inactive, 0) = 0)
   ORDER BY var_id;
END$$

DELIMITER ;

DELIMITER $$

-- Users (T0: id, name, encoded password, inactive), roles and printing templates (T1, T2:
-- id, name, description, inactive, system) of FL_USER_LIST.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_FL_USER_LIST`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_FL_USER_LIST`()
BEGIN
  SELECT var_id, COALESCE(var_name, '') AS var_name, COALESCE(var_pwd, '') AS var_pwd, tin_inactive
    FROM dorvolio_user ORDER BY var_id;
  SELECT int_id, COALESCE(var_name, '') AS var_name, COALESCE(var_desc, '') AS var_desc, tin_inactive, tin_default
    FROM dorvolio_sys_role ORDER BY var_name;
  SELECT int_id, COALESCE(var_name, '') AS var_name, COALESCE(var_desc, '') AS var_desc, tin_inactive, tin_default
    FROM dorvolio_sys_pro_pri ORDER BY var_name;
END$$

-- Deletes user, role or printing template P2 (P1 USER, ROLE, TEMPLATE) with what hangs on it.
-- The user ADMIN and the system roles and templates stay.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_EXC_FL_USER_DEL`$$
CREATE PROCEDURE `DORVOLIO_PRO_EXC_FL_USER_DEL`(IN P1 VARCHAR(20), IN P2 VARCHAR(50))
BEGIN
  IF P1 = 'USER' AND UPPER(P2) <> 'ADMIN' THEN
    DELETE FROM dorvolio_user_role WHERE var_id = P2;
    DELETE FROM dorvolio_user_pro_pri_link WHERE var_id = P2;
    DELETE FROM dorvolio_user_pro_rem WHERE var_id = P2;
    DELETE FROM dorvolio_user_pro_def_pre WHERE var_id = P2;
    DELETE FROM dorvolio_user WHERE var_id = P2;
  ELSEIF P1 = 'ROLE' AND NOT EXISTS (SELECT 1 FROM dorvolio_sys_role WHERE int_id = P2 AND COALESCE(tin_default, 0) = 1) THEN
    DELETE FROM dorvolio_user_per_frm WHERE int_id = P2;
    DELETE FROM dorvolio_user_per_rep WHERE int_id = P2;
    DELETE FROM dorvolio_user_per_oth WHERE int_id = P2;
    DELETE FROM dorvolio_user_role WHERE int_id = P2;
    DELETE FROM dorvolio_sys_role WHERE int_id = P2;
  ELSEIF P1 = 'TEMPLATE' AND NOT EXISTS (SELECT 1 FROM dorvolio_sys_pro_pri WHERE int_id = P2 AND COALESCE(tin_default, 0) = 1) THEN
    DELETE FROM dorvolio_user_pro_pri WHERE int_id = P2;
    DELETE FROM dorvolio_user_pro_pri_link WHERE int_id = P2;
    DELETE FROM dorvolio_sys_pro_pri WHERE int_id = P2;
  END IF;
END$$

-- The user log (FL_USER_LOG): var_column the date range ('All' = any date), P1 text found in
-- the entry no, module or user, P2..P3 the dates.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_FL_USER_LOG`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_FL_USER_LOG`(IN var_column VARCHAR(50), IN P1 VARCHAR(255), IN P2 DATE, IN P3 DATE)
BEGIN
  SELECT dat_date AS `Log Date`, COALESCE(var_uid, '') AS `User ID`, COALESCE(var_action, '') AS `Action Type`,
         COALESCE(var_modid, '') AS `Module ID`, COALESCE(var_id, '') AS `Entry No`
    FROM dorvolio_user_log
   WHERE (COALESCE(P1, '') = '' OR var_id LIKE CONCAT('%', P1, '%') OR var_modid = P1 OR var_uid = P1)
     AND (COALESCE(var_column, 'All') = 'All' OR DATE(dat_date) BETWEEN P2 AND P3)
   ORDER BY dat_date DESC, int_id DESC;
END$$

-- The same rows for the Excel export of the log.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_IMP_EXP_3`$$
CREATE PROCEDURE `DORVOLIO_PRO_IMP_EXP_3`(IN var_column VARCHAR(50), IN P1 VARCHAR(255), IN P2 DATE, IN P3 DATE)
BEGIN
  CALL DORVOLIO_PRO_LOAD_FL_USER_LOG(var_column, P1, P2, P3);
END$$

-- Reminders (T0: key, caption, on, days) and default numbering formats (T1: module, caption,
-- format id) of user P1.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_FL_USER_PRO`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_FL_USER_PRO`(IN P1 VARCHAR(50))
BEGIN
  SELECT R.var_id, COALESCE(R.var_name, '') AS var_name, COALESCE(U.tin_active, R.tin_active, 0) AS tin_active,
         COALESCE(U.int_day, R.int_day, 0) AS int_day
    FROM dorvolio_sys_reminder R LEFT JOIN dorvolio_user_pro_rem U ON U.var_remid = R.var_id AND U.var_id = P1
   ORDER BY R.int_sortor;
  SELECT M.var_modid, M.var_name, COALESCE(D.var_prefix, DORVOLIO_FUN_PREFIX_CUSTOM_DEF(P1, M.var_modid), '') AS var_prefix
    FROM (SELECT 'AP-PY' AS var_modid, 'Make Payment' AS var_name, 1 AS int_sortor
          UNION ALL SELECT 'AR-IN', 'Sales Invoice', 2 UNION ALL SELECT 'AR-PY', 'Receive Payment', 3
          UNION ALL SELECT 'GL-JE', 'Journal Entry', 4 UNION ALL SELECT 'MT-ITE', 'Item', 5) M
         LEFT JOIN dorvolio_user_pro_def_pre D ON D.var_modid = M.var_modid AND D.var_id = P1
   ORDER BY M.int_sortor;
END$$

-- Printing template P1 (FL_USER_PRO_PRI_1): per printing module its id, name, the names of
-- the layouts the template gives and the text of the button column.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_FL_USER_PRO_PRI`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_FL_USER_PRO_PRI`(IN P1 INT)
BEGIN
  SELECT M.var_modid AS `Module ID`, COALESCE(M.var_name, '') AS `Form Name`,
         COALESCE((SELECT GROUP_CONCAT(L.var_name ORDER BY L.int_line SEPARATOR ' , ')
                     FROM dorvolio_user_pro_pri P INNER JOIN dorvolio_sys_pro_pri_2 L ON L.var_modid = P.var_modid AND L.int_line = P.int_line
                    WHERE P.int_id = P1 AND P.var_modid = M.var_modid), '') AS `Template Name`,
         '...' AS `Button`
    FROM dorvolio_sys_pro_pri_mod M
   ORDER BY M.int_sortor, M.var_modid;
END$$

-- Copies the layouts of printing template P1 to the new template P2.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_EXE_DUP_PRO_PRI`$$
CREATE PROCEDURE `DORVOLIO_PRO_EXE_DUP_PRO_PRI`(IN P1 INT, IN P2 INT)
BEGIN
  DELETE FROM dorvolio_user_pro_pri WHERE int_id = P2;
  INSERT INTO dorvolio_user_pro_pri (int_id, int_line, var_modid, tin_per, tin_default)
  SELECT P2, int_line, var_modid, tin_per, tin_default FROM dorvolio_user_pro_pri WHERE int_id = P1;
END$$

-- General settings (MT_GEN_SET): P1 IMG_PATH, P2 TAX_BF_DISC, P3 POST_ONE_TIME, P4
-- STOCK_NEGATIVE, P5 RECEIVE, P6 ISSUE, P7 CLASS, P8 MULTI_CURRENCY, P9 EXC_SATURDAY, P10
-- EXC_SUNDAY, P11 EXC_HOLIDAY, P12 EXC_SD_TYPE, P13 LOT_NUMBER.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_EXE_CONFIG`$$
CREATE PROCEDURE `DORVOLIO_PRO_EXE_CONFIG`(IN P1 VARCHAR(255), IN P2 VARCHAR(10), IN P3 VARCHAR(10), IN P4 VARCHAR(10), IN P5 VARCHAR(10),
  IN P6 VARCHAR(10), IN P7 VARCHAR(10), IN P8 VARCHAR(10), IN P9 VARCHAR(10), IN P10 VARCHAR(10), IN P11 VARCHAR(10), IN P12 VARCHAR(10), IN P13 VARCHAR(10))
BEGIN
  INSERT INTO dorvolio_sys_config (var_id, var_name) VALUES
    ('IMG_PATH', P1), ('TAX_BF_DISC', P2), ('POST_ONE_TIME', P3), ('STOCK_NEGATIVE', P4), ('RECEIVE', P5), ('ISSUE', P6),
    ('CLASS', P7), ('MULTI_CURRENCY', P8), ('EXC_SATURDAY', P9), ('EXC_SUNDAY', P10), ('EXC_HOLIDAY', P11),
    ('EXC_SD_TYPE', P12), ('LOT_NUMBER', P13)
  ON DUPLICATE KEY UPDATE var_name = VALUES(var_name);
END$$

-- The advanced settings of FL_SET: P2..P8 and P13 as in EXE_CONFIG, P14 DEFAULT_VAT (its rate
-- stays in var_desc).
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_EXE_CONFIG_ADV`$$
CREATE PROCEDURE `DORVOLIO_PRO_EXE_CONFIG_ADV`(IN P2 VARCHAR(10), IN P3 VARCHAR(10), IN P4 VARCHAR(10), IN P5 VARCHAR(10),
  IN P6 VARCHAR(10), IN P7 VARCHAR(10), IN P8 VARCHAR(10), IN P13 VARCHAR(10), IN P14 VARCHAR(10))
BEGIN
  INSERT INTO dorvolio_sys_config (var_id, var_name) VALUES
    ('TAX_BF_DISC', P2), ('POST_ONE_TIME', P3), ('STOCK_NEGATIVE', P4), ('RECEIVE', P5), ('ISSUE', P6),
    ('CLASS', P7), ('MULTI_CURRENCY', P8), ('LOT_NUMBER', P13), ('DEFAULT_VAT', P14)
  ON DUPLICATE KEY UPDATE var_name = VALUES(var_name);
END$$

-- The leasing settings of MT_DATE_SET: P9..P12 as in EXE_CONFIG.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_EXE_CONFIG_LS`$$
CREATE PROCEDURE `DORVOLIO_PRO_EXE_CONFIG_LS`(IN P9 VARCHAR(10), IN P10 VARCHAR(10), IN P11 VARCHAR(10), IN P12 VARCHAR(10))
BEGIN
  INSERT INTO dorvolio_sys_config (var_id, var_name) VALUES
    ('EXC_SATURDAY', P9), ('EXC_SUNDAY', P10), ('EXC_HOLIDAY', P11), ('EXC_SD_TYPE', P12)
  ON DUPLICATE KEY UPDATE var_name = VALUES(var_name);
END$$

-- General settings: T0 default accounts (caption, account, name, mapping type, module, group,
-- group line, required), T1 additional COGS types, T2 settings, T3 hierarchy levels, T4 the
-- account groups.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_MT_GEN_SET`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_MT_GEN_SET`()
BEGIN
  SELECT COALESCE(D.var_name, D.var_id) AS `Account Setting`, COALESCE(S.var_accid, '') AS `Account Code`,
         COALESCE(A.var_name, '') AS `Account Name`, D.var_id AS `Type`, COALESCE(D.var_sys_module, '') AS var_sys_module,
         COALESCE(D.var_group, '') AS var_group, D.int_group_line, D.tin_req
    FROM dorvolio_sys_def_acc D
         LEFT JOIN dorvolio_mt_acc_set S ON S.var_type = D.var_id AND S.var_groupid = 'DEFAULT' AND S.var_subgroupid = 'DEFAULT'
         LEFT JOIN dorvolio_mt_acc A ON A.var_id = S.var_accid
   ORDER BY D.int_sortor, D.var_id;
  SELECT var_id AS `ID`, COALESCE(var_name, '') AS `Type of Additional COGS`, COALESCE(var_desc, '') AS `Description`, tin_inactive AS `Inactive`
    FROM dorvolio_sys_add_cost ORDER BY int_line, var_id;
  SELECT var_id, COALESCE(var_name, '') AS var_name FROM dorvolio_sys_config ORDER BY var_id;
  SELECT int_id, COALESCE(var_name, '') AS var_name, (COALESCE(tin_inactive, 1) = 1) AS tin_inactive, int_line
    FROM dorvolio_sys_pro_hie ORDER BY int_line;
  SELECT var_group FROM dorvolio_sys_def_acc GROUP BY var_group ORDER BY MIN(int_sortor);
END$$

-- Removes the default account mappings before the general settings write them again.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_MT_GEN_SET_DEL`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_MT_GEN_SET_DEL`()
BEGIN
  DELETE FROM dorvolio_mt_acc_set WHERE var_groupid = 'DEFAULT' AND var_subgroupid = 'DEFAULT'
     AND var_type IN (SELECT var_id FROM dorvolio_sys_def_acc);
END$$

-- The account of mapping P1 for group P2, subgroup P3.
DROP FUNCTION IF EXISTS `DORVOLIO_FUN_ACC`$$
CREATE FUNCTION `DORVOLIO_FUN_ACC`(P1 VARCHAR(50), P2 VARCHAR(50), P3 VARCHAR(50)) RETURNS VARCHAR(50)
BEGIN
  RETURN (SELECT var_accid FROM dorvolio_mt_acc_set WHERE var_type = P1 AND var_groupid = P2 AND var_subgroupid = P3 LIMIT 1);
END$$

-- The numbering formats (C_PREFIX lists): Module Id (a module's own row or a format id), Format
-- (the next number), Prefix, Type (the module numbered).
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_SYS_PREFIX_CUSTOM`$$
CREATE PROCEDURE `DORVOLIO_PRO_SYS_PREFIX_CUSTOM`()
BEGIN
  SELECT var_modid AS `Module Id`, CONCAT(var_id, LPAD(int_lastid, int_length, '0')) AS `Format`,
         var_id AS `Prefix`, COALESCE(NULLIF(var_type, ''), var_modid) AS `Type`
    FROM dorvolio_sys_prefix
   ORDER BY COALESCE(NULLIF(var_type, ''), var_modid), var_modid;
END$$

-- The format user P1 starts with for module P2: the one set in the user's profile, else the
-- module's first extra format, else the module's own row.
DROP FUNCTION IF EXISTS `DORVOLIO_FUN_PREFIX_CUSTOM_DEF`$$
CREATE FUNCTION `DORVOLIO_FUN_PREFIX_CUSTOM_DEF`(P1 VARCHAR(50), P2 VARCHAR(50)) RETURNS VARCHAR(50)
BEGIN
  RETURN COALESCE(
    (SELECT D.var_prefix FROM dorvolio_user_pro_def_pre D INNER JOIN dorvolio_sys_prefix S ON S.var_modid = D.var_prefix
      WHERE D.var_id = P1 AND D.var_modid = P2 LIMIT 1),
    (SELECT var_modid FROM dorvolio_sys_prefix WHERE COALESCE(NULLIF(var_type, ''), var_modid) = P2
      ORDER BY var_modid = P2, var_modid LIMIT 1));
END$$

-- The next number of format P1 (module P2 when P1 is no format); P3 = 1 takes it.
DROP FUNCTION IF EXISTS `DORVOLIO_FUN_PREFIX_CUSTOM`$$
CREATE FUNCTION `DORVOLIO_FUN_PREFIX_CUSTOM`(P1 VARCHAR(50), P2 VARCHAR(50), P3 INT) RETURNS VARCHAR(100)
BEGIN
  DECLARE N VARCHAR(100);
  IF NOT EXISTS (SELECT 1 FROM dorvolio_sys_prefix WHERE var_modid = P1) THEN
    RETURN DORVOLIO_FUN_PREFIX(P2, P3);
  END IF;
  SELECT CONCAT(var_id, LPAD(int_lastid, int_length, '0')) INTO N FROM dorvolio_sys_prefix WHERE var_modid = P1;
  IF P3 = 1 THEN
    UPDATE dorvolio_sys_prefix SET int_lastid = int_lastid + 1 WHERE var_modid = P1;
  END IF;
  RETURN N;
END$$

-- P1 'DEC_FUN': T0 the decimals of the home currency, T1 the home currency. P1 'DEC_FOR': T0
-- the rate of currency P2 now (1 when none), T1 its decimals.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_CUR_RATE_DEC`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_CUR_RATE_DEC`(IN P1 VARCHAR(20), IN P2 VARCHAR(10))
BEGIN
  IF P1 = 'DEC_FOR' THEN
    SELECT COALESCE((SELECT dou_rate1 FROM dorvolio_mt_cur_rate WHERE var_id = P2 AND dat_date <= CURDATE()
                      ORDER BY dat_date DESC, var_modid = 'GL' DESC LIMIT 1), 1) AS dou_rate;
    SELECT D.int_qty, D.int_cost, D.int_price, D.int_amt, D.int_rate, D.int_per
      FROM dorvolio_sys_decimal D WHERE D.var_id = P2;
  ELSE
    SELECT D.int_qty, D.int_cost, D.int_price, D.int_amt, D.int_rate, D.int_per
      FROM dorvolio_sys_decimal D INNER JOIN dorvolio_mt_cur C ON C.var_id = D.var_id
     WHERE C.tin_default = 1
     LIMIT 1;
    SELECT var_id FROM dorvolio_mt_cur WHERE tin_default = 1 LIMIT 1;
  END IF;
END$$

-- Stores rate P2 (as entered) of currency P1 for today, for every area.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_UPDATE_CUR_RATE`$$
CREATE PROCEDURE `DORVOLIO_PRO_UPDATE_CUR_RATE`(IN P1 VARCHAR(10), IN P2 DOUBLE)
BEGIN
  DECLARE V_RATE DOUBLE;
  IF COALESCE(P2, 0) > 0 THEN
    SET V_RATE = IF((SELECT var_type FROM dorvolio_mt_cur WHERE var_id = P1) = 'Home To Foreign', 1 / P2, P2);
    INSERT INTO dorvolio_mt_cur_rate (var_id, var_modid, dat_date, dou_rate, dou_rate1)
    SELECT P1, M.var_modid, CURDATE(), V_RATE, P2
      FROM (SELECT 'AP' AS var_modid UNION ALL SELECT 'AR' UNION ALL SELECT 'GL' UNION ALL SELECT 'POS') M
    ON DUPLICATE KEY UPDATE dou_rate = VALUES(dou_rate), dou_rate1 = VALUES(dou_rate1);
  END IF;
END$$

-- Exchange rates. P1 '': the latest rate of each foreign currency per area; a currency code: its
-- history; 'EXCHANGE_RATE;<code>': T0 the home currency, T1 the format and rate decimals of <code>.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_EXC_RAT`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_EXC_RAT`(IN P1 VARCHAR(100))
BEGIN
  IF P1 LIKE 'EXCHANGE_RATE;%' THEN
    SELECT var_id FROM dorvolio_mt_cur WHERE tin_default = 1 LIMIT 1;
    SELECT COALESCE(C.var_type, 'Home To Foreign') AS var_type, COALESCE(D.int_rate, 4) AS int_rate
      FROM dorvolio_mt_cur C LEFT JOIN dorvolio_sys_decimal D ON D.var_id = C.var_id
     WHERE C.var_id = SUBSTRING(P1, 15);
  ELSEIF COALESCE(P1, '') = '' THEN
    SELECT C.var_id AS `Currency Code`, COALESCE(C.var_name, '') AS `Currency Name`, COALESCE(C.var_type, '') AS `Currency Format`,
           (SELECT MAX(R.dat_date) FROM dorvolio_mt_cur_rate R WHERE R.var_id = C.var_id) AS `Last Date`,
           (SELECT R.dou_rate1 FROM dorvolio_mt_cur_rate R WHERE R.var_id = C.var_id AND R.var_modid = 'AP' ORDER BY R.dat_date DESC LIMIT 1) AS `AP Rate`,
           (SELECT R.dou_rate1 FROM dorvolio_mt_cur_rate R WHERE R.var_id = C.var_id AND R.var_modid = 'AR' ORDER BY R.dat_date DESC LIMIT 1) AS `AR Rate`,
           (SELECT R.dou_rate1 FROM dorvolio_mt_cur_rate R WHERE R.var_id = C.var_id AND R.var_modid = 'GL' ORDER BY R.dat_date DESC LIMIT 1) AS `GL Rate`,
           (SELECT R.dou_rate1 FROM dorvolio_mt_cur_rate R WHERE R.var_id = C.var_id AND R.var_modid = 'POS' ORDER BY R.dat_date DESC LIMIT 1) AS `POS Rate`
      FROM dorvolio_mt_cur C
     WHERE COALESCE(C.tin_default, 0) = 0 AND COALESCE(C.tin_inactive, 0) = 0
     ORDER BY C.var_id;
  ELSE
    SELECT R.dat_date AS `Date`, R.var_modid AS `Type`, R.dou_rate1 AS `Exchange Rate`, R.dou_rate AS `Rate to Home Currency`
      FROM dorvolio_mt_cur_rate R
     WHERE R.var_id = P1
     ORDER BY R.dat_date DESC, R.var_modid;
  END IF;
END$$

-- Decimal places (MT_DEC): T0 the home currency, T1 the others, in the column order of
-- dorvolio_sys_decimal.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_MT_DEC`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_MT_DEC`()
BEGIN
  SELECT D.var_id AS `Currency`, D.int_amt AS `Amount`, D.int_rate AS `Exchange Rate`, D.int_per AS `Percent`,
         D.int_qty AS `Quantity`, D.int_cost AS `Unit Cost`, D.int_price AS `Unit Price`
    FROM dorvolio_sys_decimal D INNER JOIN dorvolio_mt_cur C ON C.var_id = D.var_id
   WHERE C.tin_default = 1;
  SELECT D.var_id AS `Currency`, D.int_amt AS `Amount`, D.int_rate AS `Exchange Rate`, D.int_per AS `Percent`,
         D.int_qty AS `Quantity`, D.int_cost AS `Unit Cost`, D.int_price AS `Unit Price`
    FROM dorvolio_sys_decimal D INNER JOIN dorvolio_mt_cur C ON C.var_id = D.var_id
   WHERE COALESCE(C.tin_default, 0) = 0
   ORDER BY D.var_id;
END$$

-- The decimal places of a new currency P1: those of the home currency.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_UPDATE_CUR_DEC`$$
CREATE PROCEDURE `DORVOLIO_PRO_UPDATE_CUR_DEC`(IN P1 VARCHAR(10))
BEGIN
  INSERT IGNORE INTO dorvolio_sys_decimal (var_id, int_amt, int_rate, int_per, int_qty, int_cost, int_price)
  SELECT P1, COALESCE(MAX(D.int_amt), 2), COALESCE(MAX(D.int_rate), 4), COALESCE(MAX(D.int_per), 2),
         COALESCE(MAX(D.int_qty), 2), COALESCE(MAX(D.int_cost), 2), COALESCE(MAX(D.int_price), 2)
    FROM dorvolio_mt_cur C LEFT JOIN dorvolio_sys_decimal D ON D.var_id = C.var_id
   WHERE C.tin_default = 1;
END$$

-- The company record (MT_COM).
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_MT_COM`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_MT_COM`()
BEGIN
  SELECT var_id, COALESCE(var_name1, '') AS var_name1, COALESCE(var_name2, '') AS var_name2, COALESCE(var_tel1, '') AS var_tel1,
         COALESCE(var_tel2, '') AS var_tel2, COALESCE(var_fax, '') AS var_fax, COALESCE(var_email, '') AS var_email,
         COALESCE(var_website, '') AS var_website, COALESCE(var_addr1, '') AS var_addr1, COALESCE(var_addr2, '') AS var_addr2,
         COALESCE(var_repheader, '') AS var_repheader, COALESCE(var_taxid, '') AS var_taxid, COALESCE(var_desc, '') AS var_desc,
         COALESCE(var_quo_footer, '') AS var_quo_footer, COALESCE(var_logo1, '') AS var_logo1, COALESCE(var_logo2, '') AS var_logo2
    FROM dorvolio_mt_com LIMIT 1;
END$$

-- POS settings of location P1 (MT_LOC_POS_DEF_SET): class, override flags and the accounts of
-- its CASH-RCP, POS-SVC, POS-TIPS, REVENUE, COGS and DISC-AR-IN mappings.
DROP PROCEDURE IF EXISTS `POS_LOADING_LOC_DEF_SET`$$
CREATE PROCEDURE `POS_LOADING_LOC_DEF_SET`(IN P1 VARCHAR(50))
BEGIN
  SELECT COALESCE(L.var_claid, '') AS var_claid, COALESCE(C.var_name, '') AS var_cla_name,
         COALESCE(L.tin_over_rev, 0) AS tin_over_rev, COALESCE(L.tin_over_cogs, 0) AS tin_over_cogs, COALESCE(L.tin_over_dis, 0) AS tin_over_dis,
         COALESCE(S1.var_accid, '') AS Cash_ID, COALESCE(A1.var_name, '') AS Cash_Name,
         COALESCE(S2.var_accid, '') AS SVC_ID, COALESCE(A2.var_name, '') AS SVC_Name,
         COALESCE(S3.var_accid, '') AS TIPS_ID, COALESCE(A3.var_name, '') AS TIPS_Name,
         COALESCE(S4.var_accid, '') AS REVENUE_ID, COALESCE(A4.var_name, '') AS REVENUE_Name,
         COALESCE(S5.var_accid, '') AS COGS_ID, COALESCE(A5.var_name, '') AS COGS_Name,
         COALESCE(S6.var_accid, '') AS DIS_ID, COALESCE(A6.var_name, '') AS DIS_Name
    FROM dorvolio_mt_loc L
         LEFT JOIN dorvolio_mt_cla C ON C.var_id = L.var_claid
         LEFT JOIN dorvolio_mt_acc_set S1 ON S1.var_type = 'CASH-RCP' AND S1.var_groupid = L.var_id AND S1.var_subgroupid = 'DEFAULT'
         LEFT JOIN dorvolio_mt_acc A1 ON A1.var_id = S1.var_accid
         LEFT JOIN dorvolio_mt_acc_set S2 ON S2.var_type = 'POS-SVC' AND S2.var_groupid = L.var_id AND S2.var_subgroupid = 'DEFAULT'
         LEFT JOIN dorvolio_mt_acc A2 ON A2.var_id = S2.var_accid
         LEFT JOIN dorvolio_mt_acc_set S3 ON S3.var_type = 'POS-TIPS' AND S3.var_groupid = L.var_id AND S3.var_subgroupid = 'DEFAULT'
         LEFT JOIN dorvolio_mt_acc A3 ON A3.var_id = S3.var_accid
         LEFT JOIN dorvolio_mt_acc_set S4 ON S4.var_type = 'REVENUE' AND S4.var_groupid = L.var_id AND S4.var_subgroupid = 'DEFAULT'
         LEFT JOIN dorvolio_mt_acc A4 ON A4.var_id = S4.var_accid
         LEFT JOIN dorvolio_mt_acc_set S5 ON S5.var_type = 'COGS' AND S5.var_groupid = L.var_id AND S5.var_subgroupid = 'DEFAULT'
         LEFT JOIN dorvolio_mt_acc A5 ON A5.var_id = S5.var_accid
         LEFT JOIN dorvolio_mt_acc_set S6 ON S6.var_type = 'DISC-AR-IN' AND S6.var_groupid = L.var_id AND S6.var_subgroupid = 'DEFAULT'
         LEFT JOIN dorvolio_mt_acc A6 ON A6.var_id = S6.var_accid
   WHERE L.var_id = P1;
END$$

-- Renames code P4 to P3 everywhere in schema P1: the master's var_id and every column named P2.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_UPDATE_KEY`$$
CREATE PROCEDURE `DORVOLIO_PRO_UPDATE_KEY`(IN P1 VARCHAR(64), IN P2 VARCHAR(64), IN P3 VARCHAR(50), IN P4 VARCHAR(50))
BEGIN
  DECLARE V_DONE INT DEFAULT 0;
  DECLARE V_TABLE VARCHAR(64);
  DECLARE V_COLUMN VARCHAR(64);
  DECLARE C1 CURSOR FOR
    SELECT table_name, column_name FROM information_schema.columns
     WHERE table_schema = P1 AND column_name = P2
    UNION
    SELECT M.tbl, 'var_id' FROM (SELECT 'var_cusid' AS col, 'dorvolio_mt_cus' AS tbl UNION ALL SELECT 'var_venid', 'dorvolio_mt_ven'
           UNION ALL SELECT 'var_empid', 'dorvolio_mt_emp' UNION ALL SELECT 'var_itemid', 'dorvolio_mt_ite') M
     WHERE M.col = P2;
  DECLARE CONTINUE HANDLER FOR NOT FOUND SET V_DONE = 1;
  SET @DORVOLIO_NEW = P3, @DORVOLIO_OLD = P4;
  OPEN C1;
  L1: LOOP
    FETCH C1 INTO V_TABLE, V_COLUMN;
    IF V_DONE = 1 THEN LEAVE L1; END IF;
    SET @DORVOLIO_SQL = CONCAT('UPDATE `', P1, '`.`', V_TABLE, '` SET `', V_COLUMN, '` = ? WHERE `', V_COLUMN, '` = ?');
    PREPARE DORVOLIO_STMT FROM @DORVOLIO_SQL;
    EXECUTE DORVOLIO_STMT USING @DORVOLIO_NEW, @DORVOLIO_OLD;
    DEALLOCATE PREPARE DORVOLIO_STMT;
  END LOOP;
  CLOSE C1;
  IF P2 IN ('var_cusid', 'var_venid', 'var_empid') THEN
    UPDATE dorvolio_mt_ship_addr SET var_num = P3 WHERE var_num = P4
       AND var_type = CASE P2 WHEN 'var_cusid' THEN 'MT-CUS' WHEN 'var_venid' THEN 'MT-VEN' ELSE 'MT-EMP' END;
    UPDATE dorvolio_mt_acc_set SET var_groupid = P3 WHERE var_groupid = P4
       AND var_type = CASE P2 WHEN 'var_cusid' THEN 'AR' WHEN 'var_venid' THEN 'AP' ELSE '-' END;
  ELSEIF P2 = 'var_itemid' THEN
    UPDATE dorvolio_mt_ite_uom SET var_id = P3 WHERE var_id = P4;
    UPDATE dorvolio_mt_ite_pri SET var_id = P3 WHERE var_id = P4;
    UPDATE dorvolio_mt_ite_pri_his SET var_id = P3 WHERE var_id = P4;
    UPDATE dorvolio_mt_ite_ass SET var_id = P3 WHERE var_id = P4;
    UPDATE dorvolio_mt_ite_gro_addon SET var_id = P3 WHERE var_id = P4;
    UPDATE dorvolio_mt_acc_set SET var_groupid = P3 WHERE var_groupid = P4
       AND var_type IN ('IC', 'REVENUE', 'REVENUE_RETURN', 'COGS', 'IC-IA', 'IC-IU', 'UNEARNED_REVENUE', 'DEFERRED_DISCOUNT', 'FA_ACCU_DEPRE', 'FA_DEPRE_EXP');
  END IF;
END$$

DELIMITER ;

DELIMITER $$

-- Layouts of module P1 for printing template P2 (FL_USER_PRO_PRI_2): assigned, name, default,
-- system layout, line, and tin_per (users may change the layout); the flags come back as
-- check boxes.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_FL_USER_PRI_PRO`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_FL_USER_PRI_PRO`(IN P1 VARCHAR(50), IN P2 INT)
BEGIN
  DROP TEMPORARY TABLE IF EXISTS dorvolio_tmp_pri;
  CREATE TEMPORARY TABLE dorvolio_tmp_pri (
    `Assign` tinyint(1), `Template Name` varchar(255), `Default Selected Template` tinyint(1),
    `System Template` tinyint(1), `Line` int, `tin_per` int);
  INSERT INTO dorvolio_tmp_pri
  SELECT P.int_line IS NOT NULL, COALESCE(L.var_name, ''), COALESCE(P.tin_default, 0), COALESCE(L.tin_system, 0), L.int_line, COALESCE(P.tin_per, 0)
    FROM dorvolio_sys_pro_pri_2 L LEFT JOIN dorvolio_user_pro_pri P ON P.var_modid = L.var_modid AND P.int_line = L.int_line AND P.int_id = P2
   WHERE L.var_modid = P1
   ORDER BY L.int_line;
  SELECT * FROM dorvolio_tmp_pri ORDER BY `Line`;
  DROP TEMPORARY TABLE dorvolio_tmp_pri;
END$$

-- Transactions of a party for the master forms' Transactions tab (the three procedures below):
-- the documents of the modules in V_MODS (comma list) whose column V_COL is P1, P2 the status
-- ('All' = any), P3 the date range ('All' = any date) with P4..P5. Modules whose table is not
-- in this database yet are left out. Column 0 is the module, column 2 the entry no.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_PARTY_TRAN`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_PARTY_TRAN`(IN V_COL VARCHAR(64), IN V_MODS VARCHAR(255), IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 VARCHAR(50), IN P4 DATE, IN P5 DATE)
BEGIN
  SET @DORVOLIO_P1 = P1, @DORVOLIO_P2 = COALESCE(P2, 'All'), @DORVOLIO_P3 = COALESCE(P3, 'All'), @DORVOLIO_P4 = P4, @DORVOLIO_P5 = P5;
  SELECT GROUP_CONCAT(CONCAT('SELECT ''', M.var_modid, ''' AS var_modid, T.dat_date, T.var_id, T.var_ref, T.var_status, T.var_cur, T.dou_net FROM ',
                             M.tbl, ' T WHERE T.', V_COL, ' = @DORVOLIO_P1') SEPARATOR ' UNION ALL ')
    INTO @DORVOLIO_SQL
    FROM (SELECT var_modid, CONCAT('dorvolio_', LOWER(REPLACE(var_modid, '-', '_'))) AS tbl
            FROM (SELECT 'AP-PO' AS var_modid UNION ALL SELECT 'AP-IN' UNION ALL SELECT 'AP-RET' UNION ALL SELECT 'AP-DN' UNION ALL SELECT 'AP-PY'
                  UNION ALL SELECT 'AR-QUO' UNION ALL SELECT 'AR-SO' UNION ALL SELECT 'AR-IN' UNION ALL SELECT 'AR-RET' UNION ALL SELECT 'AR-CN'
                  UNION ALL SELECT 'AR-PY') A
           WHERE FIND_IN_SET(var_modid, V_MODS) > 0) M
   WHERE (SELECT COUNT(*) FROM information_schema.columns C WHERE C.table_schema = DATABASE() AND C.table_name = M.tbl
           AND C.column_name IN ('var_id', 'dat_date', 'var_ref', 'var_status', 'var_cur', 'dou_net', V_COL)) = 7;
  SET @DORVOLIO_SQL = CONCAT('SELECT var_modid AS `Module`, dat_date AS `Date`, var_id AS `Entry No`, COALESCE(var_ref, '''') AS `Reference`, ',
    'var_status AS `Status`, COALESCE(var_cur, '''') AS `Currency`, CAST(COALESCE(dou_net, 0) AS DECIMAL(20, 6)) AS `Amount` FROM (',
    COALESCE(@DORVOLIO_SQL, 'SELECT NULL AS var_modid, NULL AS dat_date, NULL AS var_id, NULL AS var_ref, NULL AS var_status, NULL AS var_cur, NULL AS dou_net FROM DUAL WHERE 1 = 0'),
    ') X WHERE (@DORVOLIO_P2 = ''All'' OR var_status = @DORVOLIO_P2) AND (@DORVOLIO_P3 = ''All'' OR DATE(dat_date) BETWEEN @DORVOLIO_P4 AND @DORVOLIO_P5) ',
    'ORDER BY dat_date, var_modid, var_id');
  PREPARE DORVOLIO_STMT FROM @DORVOLIO_SQL;
  EXECUTE DORVOLIO_STMT;
  DEALLOCATE PREPARE DORVOLIO_STMT;
END$$

-- Customer P1: P6..P11 = quotations, sales orders, invoices, returns, credit notes, receipts.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_MT_CUS_TRAN`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_MT_CUS_TRAN`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 VARCHAR(50), IN P4 DATE, IN P5 DATE,
  IN P6 INT, IN P7 INT, IN P8 INT, IN P9 INT, IN P10 INT, IN P11 INT)
BEGIN
  CALL DORVOLIO_PRO_LOAD_PARTY_TRAN('var_cusid', CONCAT_WS(',', IF(P6, 'AR-QUO', NULL), IF(P7, 'AR-SO', NULL), IF(P8, 'AR-IN', NULL),
       IF(P9, 'AR-RET', NULL), IF(P10, 'AR-CN', NULL), IF(P11, 'AR-PY', NULL)), P1, P2, P3, P4, P5);
END$$

-- Vendor P1: P6..P10 = purchase orders, invoices, returns, debit notes, payments.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_MT_VEN_TRAN`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_MT_VEN_TRAN`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 VARCHAR(50), IN P4 DATE, IN P5 DATE,
  IN P6 INT, IN P7 INT, IN P8 INT, IN P9 INT, IN P10 INT)
BEGIN
  CALL DORVOLIO_PRO_LOAD_PARTY_TRAN('var_venid', CONCAT_WS(',', IF(P6, 'AP-PO', NULL), IF(P7, 'AP-IN', NULL), IF(P8, 'AP-RET', NULL),
       IF(P9, 'AP-DN', NULL), IF(P10, 'AP-PY', NULL)), P1, P2, P3, P4, P5);
END$$

-- Employee (sales representative) P1: P6..P10 = quotations, sales orders, invoices, returns, credit notes.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_MT_EMP_TRAN`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_MT_EMP_TRAN`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 VARCHAR(50), IN P4 DATE, IN P5 DATE,
  IN P6 INT, IN P7 INT, IN P8 INT, IN P9 INT, IN P10 INT)
BEGIN
  CALL DORVOLIO_PRO_LOAD_PARTY_TRAN('var_empid', CONCAT_WS(',', IF(P6, 'AR-QUO', NULL), IF(P7, 'AR-SO', NULL), IF(P8, 'AR-IN', NULL),
       IF(P9, 'AR-RET', NULL), IF(P10, 'AR-CN', NULL)), P1, P2, P3, P4, P5);
END$$

-- Lines of item P1 in the documents of the modules V_MODS (comma list) posted or not (V_POSTED =
-- 1: posted only), P2 status, P3..P5 date range as above, P6 location ('' = any). Modules
-- whose line table is not in this database yet are left out.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_ITE_LINES`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_ITE_LINES`(IN V_MODS VARCHAR(255), IN V_POSTED INT, IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 VARCHAR(50), IN P4 DATE, IN P5 DATE, IN P6 VARCHAR(50))
BEGIN
  SET @DORVOLIO_P1 = P1, @DORVOLIO_P2 = COALESCE(P2, 'All'), @DORVOLIO_P3 = COALESCE(P3, 'All'), @DORVOLIO_P4 = P4, @DORVOLIO_P5 = P5, @DORVOLIO_P6 = COALESCE(P6, '');
  SELECT GROUP_CONCAT(CONCAT('SELECT ''', M.var_modid, ''' AS var_modid, ', M.sgn, ' AS sgn, H.dat_date, H.var_id, H.var_ref, H.var_status, ',
                             IF(EXISTS (SELECT 1 FROM information_schema.columns C WHERE C.table_schema = DATABASE() AND C.table_name = CONCAT(M.tbl, '_det') AND C.column_name = 'var_locid'), 'D.var_locid', 'NULL'),
                             ' AS var_locid, D.var_uomid, D.dou_qty FROM ', M.tbl, ' H INNER JOIN ', M.tbl, '_det D ON D.var_id = H.var_id WHERE D.var_itemid = @DORVOLIO_P1')
                      SEPARATOR ' UNION ALL ')
    INTO @DORVOLIO_SQL
    FROM (SELECT var_modid, sgn, CONCAT('dorvolio_', LOWER(REPLACE(var_modid, '-', '_'))) AS tbl
            FROM (SELECT 'AP-PO' AS var_modid, 0 AS sgn UNION ALL SELECT 'AP-IN', 1 UNION ALL SELECT 'AP-RET', -1 UNION ALL SELECT 'AP-DN', -1
                  UNION ALL SELECT 'AR-QUO', 0 UNION ALL SELECT 'AR-SO', 0 UNION ALL SELECT 'AR-IN', -1 UNION ALL SELECT 'AR-RET', 1
                  UNION ALL SELECT 'AR-CN', 1 UNION ALL SELECT 'IC-TF', 0 UNION ALL SELECT 'IC-IU', -1 UNION ALL SELECT 'IC-ICUOM', 0
                  UNION ALL SELECT 'IC-IP', 0 UNION ALL SELECT 'IC-IA', 1) A
           WHERE FIND_IN_SET(var_modid, V_MODS) > 0) M
   WHERE (SELECT COUNT(*) FROM information_schema.columns C WHERE C.table_schema = DATABASE() AND C.table_name = M.tbl
           AND C.column_name IN ('var_id', 'dat_date', 'var_ref', 'var_status')) = 4
     AND (SELECT COUNT(*) FROM information_schema.columns C WHERE C.table_schema = DATABASE() AND C.table_name = CONCAT(M.tbl, '_det')
           AND C.column_name IN ('var_id', 'var_itemid', 'var_uomid', 'dou_qty')) = 4;
  SET @DORVOLIO_SQL = CONCAT('SELECT var_modid AS `Module`, dat_date AS `Date`, var_id AS `Entry No`, COALESCE(var_ref, '''') AS `Reference`, ',
    'var_status AS `Status`, COALESCE(var_locid, '''') AS `Location`, COALESCE(var_uomid, '''') AS `UOM`, ',
    'CAST(IF(sgn >= 0, ABS(COALESCE(dou_qty, 0)), 0) AS DECIMAL(20, 6)) AS `Qty In`, CAST(IF(sgn < 0, ABS(COALESCE(dou_qty, 0)), 0) AS DECIMAL(20, 6)) AS `Qty Out` FROM (',
    COALESCE(@DORVOLIO_SQL, 'SELECT NULL AS var_modid, 0 AS sgn, NULL AS dat_date, NULL AS var_id, NULL AS var_ref, NULL AS var_status, NULL AS var_locid, NULL AS var_uomid, NULL AS dou_qty FROM DUAL WHERE 1 = 0'),
    ') X WHERE (@DORVOLIO_P2 = ''All'' OR var_status = @DORVOLIO_P2) AND (@DORVOLIO_P3 = ''All'' OR DATE(dat_date) BETWEEN @DORVOLIO_P4 AND @DORVOLIO_P5) ',
    'AND (@DORVOLIO_P6 = '''' OR var_locid = @DORVOLIO_P6)', IF(V_POSTED = 1, ' AND var_status = ''Posted''', ''),
    ' ORDER BY dat_date, var_modid, var_id');
  PREPARE DORVOLIO_STMT FROM @DORVOLIO_SQL;
  EXECUTE DORVOLIO_STMT;
  DEALLOCATE PREPARE DORVOLIO_STMT;
END$$

-- Item P1 in documents (MT_ITE Transactions tab): P6..P19 = AP-PO, AP-IN, AP-RET, AP-DN, AR-QUO,
-- AR-SO, AR-IN, AR-RET, AR-CN, IC-TF, IC-IU, IC-ICUOM, IC-IP, IC-IA; P20 the user.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_MT_ITE_TRAN`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_MT_ITE_TRAN`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 VARCHAR(50), IN P4 DATE, IN P5 DATE,
  IN P6 INT, IN P7 INT, IN P8 INT, IN P9 INT, IN P10 INT, IN P11 INT, IN P12 INT, IN P13 INT, IN P14 INT, IN P15 INT,
  IN P16 INT, IN P17 INT, IN P18 INT, IN P19 INT, IN P20 VARCHAR(50))
BEGIN
  CALL DORVOLIO_PRO_LOAD_ITE_LINES(CONCAT_WS(',', IF(P6, 'AP-PO', NULL), IF(P7, 'AP-IN', NULL), IF(P8, 'AP-RET', NULL), IF(P9, 'AP-DN', NULL),
       IF(P10, 'AR-QUO', NULL), IF(P11, 'AR-SO', NULL), IF(P12, 'AR-IN', NULL), IF(P13, 'AR-RET', NULL), IF(P14, 'AR-CN', NULL),
       IF(P15, 'IC-TF', NULL), IF(P16, 'IC-IU', NULL), IF(P17, 'IC-ICUOM', NULL), IF(P18, 'IC-IP', NULL), IF(P19, 'IC-IA', NULL)),
       0, P1, P2, P3, P4, P5, '');
END$$

-- Stock movements of item P1 (MT_ITE Item Movement tab): posted lines at location P2 ('' = all)
-- in range P3 (P4..P5) of the modules in P6 (the module codes joined by ','), P7 the user.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_MT_ITE_MOVE`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_MT_ITE_MOVE`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 VARCHAR(50), IN P4 DATE, IN P5 DATE, IN P6 TEXT, IN P7 VARCHAR(50))
BEGIN
  CALL DORVOLIO_PRO_LOAD_ITE_LINES(REPLACE(COALESCE(P6, ''), '''', ''), 1, P1, 'All', P3, P4, P5, P2);
END$$

-- The item record P1 (MT_ITE; P2 the user): T0 the item, T1 its units, T2 its assembly lines,
-- T3 its prices, T4 its numbering format, T5 stock on hand by location and batch, T6 its
-- add-on groups.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_MT_ITE`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_MT_ITE`(IN P1 VARCHAR(50), IN P2 VARCHAR(50))
BEGIN
  SELECT * FROM dorvolio_mt_ite WHERE var_id = P1;
  SELECT U.var_uomid AS `UOM Code`, U.dou_con AS `Conversion`, U.tin_pur AS `Purchases`, U.tin_sal AS `Sales`,
         U.int_level AS `Level`, U.tin_def AS `Default`
    FROM dorvolio_mt_ite_uom U WHERE U.var_id = P1 ORDER BY U.int_line, U.int_level, U.var_uomid;
  SELECT A.var_itemid AS `Item ID`, COALESCE(I.var_name, '') AS `Item Name`, A.var_uomid_ass AS `Assembly UOM Code`,
         A.var_uomid AS `UOM Code`, A.dou_qty AS `Quantity`
    FROM dorvolio_mt_ite_ass A LEFT JOIN dorvolio_mt_ite I ON I.var_id = A.var_itemid
   WHERE A.var_id = P1 ORDER BY A.int_line;
  SELECT var_pricecode AS `Price Code`, var_uomid AS `UOM Code`, var_cur AS `Currency Code`, dou_price AS `Price`
    FROM dorvolio_mt_ite_pri WHERE var_id = P1 AND COALESCE(var_prog_type, '') = '' ORDER BY int_line, var_pricecode;
  SELECT var_prefix AS `Prefix` FROM dorvolio_mt_ite WHERE var_id = P1 AND COALESCE(var_prefix, '') <> '';
  SELECT B.var_locid AS `Location Code`,
         CAST((SELECT SUM(B2.dou_qty) FROM dorvolio_sl_ic_batch B2 WHERE B2.var_itemid = P1 AND B2.var_locid = B.var_locid) AS DECIMAL(20, 6)) AS `Qty on Hand`,
         CAST((SELECT SUM(B2.dou_qty) FROM dorvolio_sl_ic_batch B2 WHERE B2.var_itemid = P1 AND B2.var_locid = B.var_locid AND B2.dou_qty > 0) AS DECIMAL(20, 6)) AS `Balance`,
         B.int_batchno AS `Batch No`, B.int_lotid AS `Lot`, CAST(B.dou_qty AS DECIMAL(20, 6)) AS `Batch Qty`
    FROM dorvolio_sl_ic_batch B WHERE B.var_itemid = P1 ORDER BY B.var_locid, B.int_batchno;
  SELECT G.var_groupid AS `Add On Group Id`, COALESCE(R.var_name, '') AS `Add On Group Name`
    FROM dorvolio_mt_ite_gro_addon G LEFT JOIN dorvolio_mt_ite_gro R ON R.var_id = G.var_groupid
   WHERE G.var_id = P1 ORDER BY G.var_groupid;
END$$

-- Current prices of item P1 or of the quoted list of items P1: item, price code, unit,
-- currency (the key), line, price.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_MT_ITE_PRI_HIS`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_MT_ITE_PRI_HIS`(IN P1 TEXT)
BEGIN
  IF LEFT(COALESCE(P1, ''), 1) = '''' THEN
    SET @DORVOLIO_SQL = CONCAT('SELECT var_id, var_pricecode, var_uomid, var_cur, int_line, dou_price FROM dorvolio_mt_ite_pri WHERE var_id IN (', P1, ') AND COALESCE(var_prog_type, '''') = ''''');
    PREPARE DORVOLIO_STMT FROM @DORVOLIO_SQL;
    EXECUTE DORVOLIO_STMT;
    DEALLOCATE PREPARE DORVOLIO_STMT;
  ELSE
    SELECT var_id, var_pricecode, var_uomid, var_cur, int_line, dou_price
      FROM dorvolio_mt_ite_pri WHERE var_id = P1 AND COALESCE(var_prog_type, '') = '';
  END IF;
END$$

-- Label data of item P1 at price code P2, currency P3 (MT_ITE_BAR): name, base unit, barcode,
-- item code, price of the base unit, stock on hand.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_ITE_DET`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_ITE_DET`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 VARCHAR(10))
BEGIN
  SELECT COALESCE(I.var_name, '') AS var_name, COALESCE(I.var_uomid, '') AS var_uomid, COALESCE(I.var_barcode, '') AS var_barcode,
         COALESCE(I.var_itemcode, '') AS var_itemcode,
         COALESCE((SELECT P.dou_price FROM dorvolio_mt_ite_pri P WHERE P.var_id = I.var_id AND P.var_pricecode = P2
                    AND P.var_cur = P3 AND P.var_uomid = I.var_uomid LIMIT 1), 0) AS price,
         COALESCE((SELECT SUM(B.dou_qty) FROM dorvolio_sl_ic_batch B WHERE B.var_itemid = I.var_id), 0) AS stock
    FROM dorvolio_mt_ite I WHERE I.var_id = P1;
END$$

-- The web main item P1 (MT_ITE_MAIN; P2 the user): T0 the value kept for each control of its
-- header (column 1 the control, column 2 the value), T1 the main item, T2 its specifications,
-- T3 its option items in the grid's column order, T4 its package lines.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_MT_ITE_MAIN`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_MT_ITE_MAIN`(IN P1 VARCHAR(50), IN P2 VARCHAR(50))
BEGIN
  SELECT S.var_id, CONCAT('K_', O.tin_id) AS var_control, '1' AS var_value
    FROM sm_ite S INNER JOIN sm_opt O
   WHERE S.var_id = P1
     AND EXISTS (SELECT 1 FROM sm_ite_attr A INNER JOIN sm_opt_det D ON D.var_name = A.var_name AND D.tin_opt_id = O.tin_id WHERE A.var_web_id = S.var_id)
  UNION ALL
  SELECT var_id, 'T_ID', var_id FROM sm_ite WHERE var_id = P1;
  SELECT * FROM sm_ite WHERE var_id = P1;
  SELECT var_key AS `Key`, COALESCE(var_value, '') AS `Value` FROM sm_ite_spec WHERE var_id = P1 AND var_type = 'Specific';
  SELECT 0 AS `Select`,
         (SELECT GROUP_CONCAT(A.var_value ORDER BY A.var_name SEPARATOR ',') FROM sm_ite_attr A WHERE A.var_web_id = D.var_web_id AND A.var_dorvolio_id = D.var_dorvolio_id) AS `Option Code`,
         D.var_name AS `Option`, D.tin_inventory AS `Inventory`, COALESCE(I.var_barcode, '') AS `Barcode`, COALESCE(I.var_itemcode, '') AS `Item Code`,
         COALESCE((SELECT P.dou_price FROM dorvolio_mt_ite_pri P WHERE P.var_id = D.var_dorvolio_id AND P.var_uomid = I.var_uomid ORDER BY P.int_line LIMIT 1), 0) AS `Price`,
         D.tin_delivery AS `Delivery`, D.dou_min_delivery AS `Min Delivery`, D.dou_max_delivery AS `Max Delivery`, D.var_dorvolio_id AS `Item ID`
    FROM sm_ite_det D LEFT JOIN dorvolio_mt_ite I ON I.var_id = D.var_dorvolio_id
   WHERE D.var_web_id = P1 ORDER BY D.var_dorvolio_id;
  SELECT var_key AS `Key`, COALESCE(var_value, '') AS `Value` FROM sm_ite_spec WHERE var_id = P1 AND var_type = 'Package';
END$$

-- Customer zones of employee P1 (MT_EMP_ZONE): T0 those not assigned, T1 those assigned; the
-- first column (SELECT) becomes the grid's check box.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_MT_EMP_ZONE`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_MT_EMP_ZONE`(IN P1 VARCHAR(50))
BEGIN
  SELECT 0 AS `SELECT`, Z.var_id AS `Customer Zone Code`, COALESCE(Z.var_name, '') AS `Customer Zone Name`
    FROM dorvolio_mt_cus_zone Z
   WHERE COALESCE(Z.tin_inactive, 0) = 0
     AND NOT EXISTS (SELECT 1 FROM dorvolio_mt_emp_zone E WHERE E.var_empid = P1 AND E.var_cus_zone = Z.var_id)
   ORDER BY Z.var_id;
  SELECT 0 AS `SELECT`, E.var_cus_zone AS `Customer Zone Code`, COALESCE(Z.var_name, '') AS `Customer Zone Name`
    FROM dorvolio_mt_emp_zone E LEFT JOIN dorvolio_mt_cus_zone Z ON Z.var_id = E.var_cus_zone
   WHERE E.var_empid = P1
   ORDER BY E.var_cus_zone;
END$$

-- Customers of the customer zones in the quoted list P1.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_MT_EMP_ZONE_LINK_CUS`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_MT_EMP_ZONE_LINK_CUS`(IN P1 TEXT)
BEGIN
  SET @DORVOLIO_SQL = CONCAT('SELECT C.var_id AS `Customer ID`, COALESCE(C.var_name, '''') AS `Customer Name`, COALESCE(C.var_cus_zone, '''') AS `Customer Zone Code`, ',
    'COALESCE(C.var_tel1, '''') AS `Telephone`, COALESCE(C.var_addr, '''') AS `Address` FROM dorvolio_mt_cus C WHERE C.var_cus_zone IN (',
    IF(COALESCE(P1, '') = '', '''''', P1), ') ORDER BY C.var_cus_zone, C.var_id');
  PREPARE DORVOLIO_STMT FROM @DORVOLIO_SQL;
  EXECUTE DORVOLIO_STMT;
  DEALLOCATE PREPARE DORVOLIO_STMT;
END$$

DELIMITER ;

DELIMITER $$

-- A customer, vendor or employee (P1 MT-CUS, MT-VEN, MT-EMP; P2 its id, ***NEW*** for the empty
-- shapes): T0 the record, T1 its balance (posted invoices less posted returns, notes and
-- payments; for an employee the posted cash advances not cleared), T2 its shipping addresses in
-- the column order of dorvolio_mt_ship_addr after int_auto (then int_main), T3 the temporary
-- credit in force, T4 the credit used (the balance), T5 1 when documents use the party (its
-- currency then stays), T6 an employee's customer zones.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_MT_PEOPLE`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_MT_PEOPLE`(IN P1 VARCHAR(20), IN P2 VARCHAR(50))
BEGIN
  DECLARE V_COL VARCHAR(20) DEFAULT CASE P1 WHEN 'MT-VEN' THEN 'var_venid' WHEN 'MT-EMP' THEN 'var_empid' ELSE 'var_cusid' END;
  DECLARE V_TYPE VARCHAR(20) DEFAULT CASE P1 WHEN 'MT-VEN' THEN 'Vendor' WHEN 'MT-EMP' THEN 'Employee' ELSE 'Customer' END;
  SET @DORVOLIO_P2 = P2;
  IF P1 = 'MT-VEN' THEN
    SELECT * FROM dorvolio_mt_ven WHERE var_id = P2;
  ELSEIF P1 = 'MT-EMP' THEN
    SELECT * FROM dorvolio_mt_emp WHERE var_id = P2;
  ELSE
    SELECT * FROM dorvolio_mt_cus WHERE var_id = P2;
  END IF;
  SELECT GROUP_CONCAT(CONCAT('SELECT ', M.sgn, ' * COALESCE(SUM(', M.amt, '), 0) AS v FROM ', M.tbl,
                             ' WHERE ', V_COL, ' = @DORVOLIO_P2 AND var_status = ''Posted''') SEPARATOR ' UNION ALL ')
    INTO @DORVOLIO_SQL
    FROM (SELECT 'MT-CUS' AS typ, 'dorvolio_ar_in' AS tbl, 1 AS sgn, 'dou_net' AS amt UNION ALL SELECT 'MT-CUS', 'dorvolio_ar_ret', -1, 'dou_net'
          UNION ALL SELECT 'MT-CUS', 'dorvolio_ar_cn', -1, 'dou_net' UNION ALL SELECT 'MT-CUS', 'dorvolio_ar_py', -1, 'dou_net'
          UNION ALL SELECT 'MT-VEN', 'dorvolio_ap_in', 1, 'dou_net' UNION ALL SELECT 'MT-VEN', 'dorvolio_ap_ret', -1, 'dou_net'
          UNION ALL SELECT 'MT-VEN', 'dorvolio_ap_dn', -1, 'dou_net' UNION ALL SELECT 'MT-VEN', 'dorvolio_ap_py', -1, 'dou_net'
          UNION ALL SELECT 'MT-EMP', 'dorvolio_cb_car', 1, 'dou_amt' UNION ALL SELECT 'MT-EMP', 'dorvolio_cb_cac', -1, 'dou_amt') M
   WHERE M.typ = P1
     AND (SELECT COUNT(*) FROM information_schema.columns C WHERE C.table_schema = DATABASE() AND C.table_name = M.tbl
           AND C.column_name IN (V_COL, 'var_status', M.amt)) = 3;
  SET @DORVOLIO_SQL = CONCAT('SELECT CAST(COALESCE(SUM(v), 0) AS DECIMAL(20, 6)) AS `Balance` FROM (', COALESCE(@DORVOLIO_SQL, 'SELECT 0 AS v'), ') X');
  PREPARE DORVOLIO_STMT FROM @DORVOLIO_SQL;
  EXECUTE DORVOLIO_STMT;
  SELECT var_id, var_name, var_addr, var_addr1, var_addr2, var_addr3, var_addr4, var_addr5, var_addr6, var_addr7, tin_default,
         var_num, var_type, COALESCE(int_num, 0) AS int_num, var_main, var_desc, var_tel1, var_tel2, var_person,
         COALESCE(var_main, 0) AS int_main
    FROM dorvolio_mt_ship_addr
   WHERE var_num = P2 AND var_type = P1
   ORDER BY CAST(var_id AS UNSIGNED), var_id;
  SELECT CAST(COALESCE(SUM(dou_amt), 0) AS DECIMAL(20, 6)) AS `Temporary Credit`
    FROM dorvolio_mt_tem_tc
   WHERE var_cusid = P2 AND var_type = V_TYPE AND COALESCE(var_status, '') <> 'Deleted'
     AND CURDATE() BETWEEN DATE(COALESCE(dat_from, dat_date)) AND DATE(COALESCE(dat_to, dat_from, dat_date));
  EXECUTE DORVOLIO_STMT;
  DEALLOCATE PREPARE DORVOLIO_STMT;
  SELECT GROUP_CONCAT(CONCAT('SELECT COUNT(*) AS n FROM ', C.table_name, ' WHERE ', V_COL, ' = @DORVOLIO_P2') SEPARATOR ' UNION ALL ')
    INTO @DORVOLIO_SQL
    FROM information_schema.columns C
   WHERE C.table_schema = DATABASE() AND C.column_name = V_COL
     AND C.table_name NOT LIKE 'dorvolio\_mt\_%' AND C.table_name NOT LIKE 'dorvolio\_sys\_%' AND C.table_name NOT LIKE 'dorvolio\_user%';
  SET @DORVOLIO_SQL = CONCAT('SELECT IF(COALESCE(SUM(n), 0) > 0, 1, 0) AS `Used` FROM (', COALESCE(@DORVOLIO_SQL, 'SELECT 0 AS n'), ') X');
  PREPARE DORVOLIO_STMT FROM @DORVOLIO_SQL;
  EXECUTE DORVOLIO_STMT;
  DEALLOCATE PREPARE DORVOLIO_STMT;
  SELECT E.var_cus_zone AS `Customer Zone Code`, COALESCE(Z.var_name, '') AS `Customer Zone Name`
    FROM dorvolio_mt_emp_zone E LEFT JOIN dorvolio_mt_cus_zone Z ON Z.var_id = E.var_cus_zone
   WHERE E.var_empid = P2 AND P1 = 'MT-EMP'
   ORDER BY E.var_cus_zone;
END$$

-- Payments made on document P2 of module P1, one row each, the amount last (AP_PY_HIS_1/2,
-- CB_CAC_HIS; CB-CAR: the clearances of a cash advance request). For MT-CUS, MT-EMP (the
-- invoices of a customer or sales representative) and MT-VEN (of a vendor), P2 is the party
-- (MT_IN_HIS): one row per posted invoice with its original amount and the payments to date.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_PY_HIS`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_PY_HIS`(IN P1 VARCHAR(20), IN P2 VARCHAR(50))
BEGIN
  DECLARE V_INV VARCHAR(64) DEFAULT IF(P1 = 'MT-VEN', 'dorvolio_ap_in', 'dorvolio_ar_in');
  DECLARE V_PY VARCHAR(64) DEFAULT IF(P1 = 'MT-VEN', 'dorvolio_ap_py', 'dorvolio_ar_py');
  DECLARE V_COL VARCHAR(20) DEFAULT CASE P1 WHEN 'MT-VEN' THEN 'var_venid' WHEN 'MT-EMP' THEN 'var_empid' ELSE 'var_cusid' END;
  IF P1 IN ('MT-CUS', 'MT-EMP', 'MT-VEN') THEN
    SET @DORVOLIO_P2 = P2;
    IF (SELECT COUNT(*) FROM information_schema.columns C WHERE C.table_schema = DATABASE() AND C.table_name = V_INV
          AND C.column_name IN ('var_id', 'dat_date', 'dat_due', 'var_ref', 'var_status', 'dou_net', V_COL)) = 7 THEN
      SET @DORVOLIO_SQL = CONCAT('SELECT T1.var_id AS `Entry No`, T1.dat_date AS `Date`, T1.dat_due AS `Due Date`, COALESCE(T1.var_ref, '''') AS `Reference`, ',
        'CAST(COALESCE(T1.dou_net, 0) AS DECIMAL(20, 6)) AS `Original Amount`, CAST(', 
        IF((SELECT COUNT(*) FROM information_schema.tables T WHERE T.table_schema = DATABASE() AND T.table_name IN (V_PY, CONCAT(V_PY, '_det'))) = 2,
           CONCAT('COALESCE((SELECT SUM(COALESCE(D.dou_amt, 0) + COALESCE(D.dou_app, 0) + COALESCE(D.dou_disc, 0)) FROM ', V_PY, '_det D INNER JOIN ', V_PY,
                  ' P ON P.var_id = D.var_id WHERE D.var_docid = T1.var_id AND P.var_status <> ''Deleted''), 0)'), '0'),
        ' AS DECIMAL(20, 6)) AS `Payment to Date` FROM ', V_INV, ' T1 WHERE T1.', V_COL, ' = @DORVOLIO_P2 AND T1.var_status = ''Posted'' ORDER BY T1.dat_date, T1.var_id');
    ELSE
      SET @DORVOLIO_SQL = 'SELECT NULL AS `Entry No`, NULL AS `Date`, NULL AS `Due Date`, NULL AS `Reference`, CAST(0 AS DECIMAL(20, 6)) AS `Original Amount`, CAST(0 AS DECIMAL(20, 6)) AS `Payment to Date` FROM DUAL WHERE 1 = 0';
    END IF;
    PREPARE DORVOLIO_STMT FROM @DORVOLIO_SQL;
    EXECUTE DORVOLIO_STMT;
    DEALLOCATE PREPARE DORVOLIO_STMT;
  ELSE
    SELECT T1.var_id AS `Entry No`, T1.dat_date AS `Date`, COALESCE(T1.var_ref, '') AS `Reference`,
           COALESCE(T1.var_desc, '') AS `Description`, T1.var_status AS `Status`, SUM(T2.dou_amount) AS `Amount`
      FROM dorvolio_cb_cac T1 INNER JOIN dorvolio_cb_cac_det T2 ON T2.var_id = T1.var_id
     WHERE P1 = 'CB-CAR' AND T2.var_doc = P2
     GROUP BY T1.var_id, T1.dat_date, T1.var_ref, T1.var_desc, T1.var_status
     ORDER BY T1.dat_date, T1.var_id;
  END IF;
END$$

-- The reminders of user P1 (MYREMINDER). P2 = 1: T0 one row per reminder the user has on (key,
-- caption with the count); P2 = 3: T0 the rows of reminder P3 (key, Module ID, Entry No or
-- Item ID, dates, party, amount). Documents whose table is not in this database yet count none.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_REMINDER`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_REMINDER`(IN P1 VARCHAR(50), IN P2 INT, IN P3 VARCHAR(20))
BEGIN
  DECLARE V_DONE INT DEFAULT 0;
  DECLARE V_KEY VARCHAR(20);
  DECLARE V_DAY INT;
  DECLARE C1 CURSOR FOR
    SELECT R.var_id, COALESCE(U.int_day, R.int_day, 0)
      FROM dorvolio_sys_reminder R LEFT JOIN dorvolio_user_pro_rem U ON U.var_remid = R.var_id AND U.var_id = P1
     WHERE COALESCE(U.tin_active, R.tin_active, 0) = 1 AND (P2 = 1 OR R.var_id = P3);
  DECLARE CONTINUE HANDLER FOR NOT FOUND SET V_DONE = 1;
  DROP TEMPORARY TABLE IF EXISTS dorvolio_tmp_rem;
  CREATE TEMPORARY TABLE dorvolio_tmp_rem (
    var_key varchar(20), var_modid varchar(20), var_id varchar(50), dat_date datetime, dat_due datetime,
    var_party varchar(50), var_name varchar(255), dou_amt decimal(20, 6));
  OPEN C1;
  L1: LOOP
    FETCH C1 INTO V_KEY, V_DAY;
    IF V_DONE = 1 THEN LEAVE L1; END IF;
    SET @DORVOLIO_KEY = V_KEY, @DORVOLIO_DAY = V_DAY;
    SET @DORVOLIO_SQL = (SELECT CONCAT('INSERT INTO dorvolio_tmp_rem SELECT @DORVOLIO_KEY, ''', M.modid, ''', T.var_id, T.dat_date, ', IF(M.due, 'T.dat_due', 'NULL'),
                  ', T.', M.col, ', P.var_name, T.dou_net FROM ', M.tbl, ' T LEFT JOIN ', M.party, ' P ON P.var_id = T.', M.col, ' WHERE ', M.cond)
      FROM (SELECT 'SYS1' AS k, 'AP-IN' AS modid, 'dorvolio_ap_in' AS tbl, 'var_venid' AS col, 'dorvolio_mt_ven' AS party, 1 AS due,
                   'T.var_status = ''Posted'' AND COALESCE(T.var_pmtstatus, '''') <> ''Paid'' AND DATE(T.dat_due) BETWEEN CURDATE() AND CURDATE() + INTERVAL @DORVOLIO_DAY DAY' AS cond
            UNION ALL SELECT 'SYS2', 'AR-IN', 'dorvolio_ar_in', 'var_cusid', 'dorvolio_mt_cus', 1,
                   'T.var_status = ''Posted'' AND COALESCE(T.var_pmtstatus, '''') <> ''Paid'' AND DATE(T.dat_due) BETWEEN CURDATE() AND CURDATE() + INTERVAL @DORVOLIO_DAY DAY'
            UNION ALL SELECT 'SYS3', 'AP-IN', 'dorvolio_ap_in', 'var_venid', 'dorvolio_mt_ven', 1,
                   'T.var_status = ''Posted'' AND COALESCE(T.var_pmtstatus, '''') <> ''Paid'' AND DATE(T.dat_due) <= CURDATE() - INTERVAL @DORVOLIO_DAY DAY'
            UNION ALL SELECT 'SYS4', 'AR-IN', 'dorvolio_ar_in', 'var_cusid', 'dorvolio_mt_cus', 1,
                   'T.var_status = ''Posted'' AND COALESCE(T.var_pmtstatus, '''') <> ''Paid'' AND DATE(T.dat_due) <= CURDATE() - INTERVAL @DORVOLIO_DAY DAY'
            UNION ALL SELECT 'SYS5', 'AP-PO', 'dorvolio_ap_po', 'var_venid', 'dorvolio_mt_ven', 0, 'T.var_status = ''Open'''
            UNION ALL SELECT 'SYS6', 'AR-QUO', 'dorvolio_ar_quo', 'var_cusid', 'dorvolio_mt_cus', 0, 'T.var_status = ''Open'''
            UNION ALL SELECT 'SYS7', 'AR-SO', 'dorvolio_ar_so', 'var_cusid', 'dorvolio_mt_cus', 0, 'T.var_status = ''Open'''
            UNION ALL SELECT 'SYS8', 'AR-IN', 'dorvolio_ar_in', 'var_cusid', 'dorvolio_mt_cus', 0,
                   'T.var_status = ''Posted'' AND NOT EXISTS (SELECT 1 FROM dorvolio_ar_sm_det SD INNER JOIN dorvolio_ar_sm SH ON SH.var_id = SD.var_id WHERE SD.var_poid = T.var_id AND SH.var_status <> ''Deleted'')') M
     WHERE M.k = V_KEY
       AND (SELECT COUNT(*) FROM information_schema.columns C WHERE C.table_schema = DATABASE() AND C.table_name = M.tbl
             AND C.column_name IN ('var_id', 'dat_date', 'dat_due', 'var_status', 'var_pmtstatus', 'dou_net', M.col)) = 7);
    IF @DORVOLIO_SQL IS NOT NULL THEN
      PREPARE DORVOLIO_STMT FROM @DORVOLIO_SQL;
      EXECUTE DORVOLIO_STMT;
      DEALLOCATE PREPARE DORVOLIO_STMT;
    END IF;
    IF V_KEY = 'SYS9' THEN
      INSERT INTO dorvolio_tmp_rem
      SELECT V_KEY, 'MT-ITE', I.var_id, NULL, NULL, COALESCE(I.var_uomid, ''), I.var_name, COALESCE((SELECT SUM(B.dou_qty) FROM dorvolio_sl_ic_batch B WHERE B.var_itemid = I.var_id), 0)
        FROM dorvolio_mt_ite I
       WHERE COALESCE(I.tin_inactive, 0) = 0 AND COALESCE(I.dou_order_pt, 0) > 0
         AND COALESCE((SELECT SUM(B.dou_qty) FROM dorvolio_sl_ic_batch B WHERE B.var_itemid = I.var_id), 0) < I.dou_order_pt;
    END IF;
    IF V_KEY = 'SYS10' AND (SELECT COUNT(*) FROM information_schema.tables T WHERE T.table_schema = DATABASE() AND T.table_name IN ('dorvolio_ar_in', 'dorvolio_ar_py_sd_det')) = 2 THEN
      SET @DORVOLIO_SQL = 'INSERT INTO dorvolio_tmp_rem SELECT @DORVOLIO_KEY, ''AR-IN'', T.var_id, T.dat_date, D.dat_date, T.var_cusid, P.var_name, D.dou_total FROM dorvolio_ar_py_sd_det D INNER JOIN dorvolio_ar_in T ON T.var_id = D.var_id LEFT JOIN dorvolio_mt_cus P ON P.var_id = T.var_cusid WHERE T.var_status = ''Posted'' AND COALESCE(D.dou_paid, 0) < COALESCE(D.dou_total, 0) AND DATE(D.dat_date) BETWEEN CURDATE() AND CURDATE() + INTERVAL @DORVOLIO_DAY DAY';
      IF (SELECT COUNT(*) FROM information_schema.columns C WHERE C.table_schema = DATABASE() AND C.table_name = 'dorvolio_ar_py_sd_det'
            AND C.column_name IN ('var_id', 'dat_date', 'dou_total', 'dou_paid')) = 4 THEN
        PREPARE DORVOLIO_STMT FROM @DORVOLIO_SQL;
        EXECUTE DORVOLIO_STMT;
        DEALLOCATE PREPARE DORVOLIO_STMT;
      END IF;
    END IF;
  END LOOP;
  CLOSE C1;
  IF P2 = 1 THEN
    SELECT R.var_id AS `Key`, CONCAT(R.var_name, ' (', (SELECT COUNT(*) FROM dorvolio_tmp_rem T WHERE T.var_key = R.var_id), ')') AS `Reminder`
      FROM dorvolio_sys_reminder R LEFT JOIN dorvolio_user_pro_rem U ON U.var_remid = R.var_id AND U.var_id = P1
     WHERE COALESCE(U.tin_active, R.tin_active, 0) = 1
     ORDER BY R.int_sortor;
  ELSEIF P3 = 'SYS9' THEN
    SELECT var_key AS `Key`, var_modid AS `Module ID`, var_id AS `Item ID`, var_name AS `Item Name`, var_party AS `UOM Code`, dou_amt AS `Qty on Hand`
      FROM dorvolio_tmp_rem ORDER BY var_id;
  ELSE
    SELECT var_key AS `Key`, var_modid AS `Module ID`, var_id AS `Entry No`, dat_date AS `Date`, dat_due AS `Due Date`,
           var_party AS `ID`, var_name AS `Name`, dou_amt AS `Amount`
      FROM dorvolio_tmp_rem ORDER BY dat_due, dat_date, var_id;
  END IF;
  DROP TEMPORARY TABLE dorvolio_tmp_rem;
END$$

DELIMITER ;

-- ---------------------------------------------------------------------------------------------
-- Seed rows of the settings and masters
-- ---------------------------------------------------------------------------------------------

-- Settings; IMG_PATH is the pictures and attachments folder, relative to the program's
-- working folder (General Setting > Image Path sets another).
INSERT IGNORE INTO `dorvolio_sys_config` (`var_id`, `var_name`, `var_desc`) VALUES
  ('IMG_PATH', 'File\\IMG_STORE', NULL), ('TAX_BF_DISC', 'FALSE', NULL), ('POST_ONE_TIME', 'FALSE', NULL),
  ('STOCK_NEGATIVE', 'FALSE', NULL), ('RECEIVE', 'FALSE', NULL), ('ISSUE', 'FALSE', NULL), ('CLASS', 'FALSE', NULL),
  ('MULTI_CURRENCY', 'FALSE', NULL), ('EXC_SATURDAY', 'FALSE', NULL), ('EXC_SUNDAY', 'FALSE', NULL),
  ('EXC_HOLIDAY', 'FALSE', NULL), ('EXC_SD_TYPE', '2', NULL), ('EXC_SD_INTEREST', 'Actual', NULL),
  ('LOT_NUMBER', 'FALSE', NULL), ('DEFAULT_VAT', 'FALSE', '10'),
  ('DEFAULTCURRENCY', 'USD', NULL), ('DEFAULTPRICECODE', 'RETAIL', NULL);

-- Combo lists.
INSERT IGNORE INTO `dorvolio_sys_type` (`var_id`, `var_name`, `int_sortor`) VALUES
  ('POST_ST', 'All', 1), ('POST_ST', 'Open', 2), ('POST_ST', 'Posted', 3), ('POST_ST', 'Deleted', 4),
  ('IC_TYPE', 'Inventory Part', 1), ('IC_TYPE', 'Inventory Assembly', 2), ('IC_TYPE', 'Non-Inventory Part', 3),
  ('IC_TYPE', 'Service', 4), ('IC_TYPE', 'Fixed Asset', 5),
  ('PENALTY_PERIOD', 'Daily', 1), ('PENALTY_PERIOD', 'Weekly', 2), ('PENALTY_PERIOD', 'Monthly', 3), ('PENALTY_PERIOD', 'One Time', 4),
  ('SCHEDULE', 'Daily', 1), ('SCHEDULE', 'Weekly', 2), ('SCHEDULE', 'Bi-Weekly', 3), ('SCHEDULE', 'Semi-Monthly', 4),
  ('SCHEDULE', 'Monthly', 5), ('SCHEDULE', 'Bi-Monthly', 6), ('SCHEDULE', 'Quarterly', 7), ('SCHEDULE', 'Semi-Annually', 8),
  ('SCHEDULE', 'Annually', 9),
  ('SCHEDULE_START', 'Day', 1), ('SCHEDULE_START', 'Week', 2), ('SCHEDULE_START', 'Month', 3), ('SCHEDULE_START', 'Year', 4);

-- Numbering: the modules of the masters and of the default formats of a user profile, and the
-- extra formats 00021, 00023 (items) and 04 (sales invoices).
INSERT IGNORE INTO `dorvolio_sys_prefix` (`var_modid`, `var_id`, `int_length`, `int_lastid`, `var_type`) VALUES
  ('MT-CUS', 'CUS', 5, 1, NULL), ('MT-VEN', 'VEN', 5, 1, NULL), ('MT-EMP', 'EMP', 5, 1, NULL), ('MT-ITE', 'ITE', 5, 1, NULL),
  ('AR-IN-ODD', 'ODD', 5, 1, NULL), ('AR-IN-TC', 'TC', 5, 1, NULL), ('AP-PY', 'PV', 5, 1, NULL), ('AR-IN', 'INV', 5, 1, NULL),
  ('00021', 'IT', 5, 1, 'MT-ITE'), ('00023', 'SV', 5, 1, 'MT-ITE'), ('04', 'SI', 5, 1, 'AR-IN');

-- Decimal places of the home currency USD (a currency seeded before this block keeps its row).
INSERT IGNORE INTO `dorvolio_sys_decimal` (`var_id`, `int_amt`, `int_rate`, `int_per`, `int_qty`, `int_cost`, `int_price`)
VALUES ('USD', 2, 4, 2, 2, 2, 2);

INSERT IGNORE INTO `dorvolio_mt_pri_cod` (`var_id`, `var_name`, `var_desc`, `tin_inactive`) VALUES ('RETAIL', 'Retail Price', '', 0);

INSERT IGNORE INTO `dorvolio_mt_com` (`var_id`, `var_name1`, `var_name2`) VALUES ('lab_dorvolio', 'Lab Company', 'Lab Company');

-- Account types and the accounts the default mappings point at.
INSERT IGNORE INTO `dorvolio_mt_acc_type` (`var_id`, `var_name`, `tin_currency`, `tin_inactive`) VALUES
  (1, 'Cash and Bank', 1, 0), (2, 'Accounts Receivable', 1, 0), (3, 'Other Current Asset', 0, 0), (4, 'Inventory', 0, 0),
  (5, 'Fixed Asset', 0, 0), (6, 'Other Asset', 0, 0), (7, 'Accounts Payable', 1, 0), (8, 'Other Current Liability', 0, 0),
  (9, 'Long Term Liability', 0, 0), (10, 'Equity', 0, 0), (11, 'Income', 0, 0), (12, 'Cost of Goods Sold', 0, 0),
  (13, 'Expense', 0, 0), (14, 'Other Income', 0, 0), (15, 'Other Expense', 0, 0);

INSERT IGNORE INTO `dorvolio_mt_acc` (`var_id`, `var_name`, `int_typeid`, `var_cur`, `var_desc`, `tin_inactive`) VALUES
  ('1000', 'Cash on Hand', 1, 'USD', '', 0), ('1100', 'Accounts Receivable', 2, 'USD', '', 0),
  ('1200', 'Inventory', 4, 'USD', '', 0), ('1500', 'Fixed Assets', 5, 'USD', '', 0),
  ('1590', 'Accumulated Depreciation', 5, 'USD', '', 0), ('2000', 'Accounts Payable', 7, 'USD', '', 0),
  ('2300', 'Unearned Revenue', 8, 'USD', '', 0), ('2310', 'Deferred Discount', 8, 'USD', '', 0),
  ('3000', 'Owner Equity', 10, 'USD', '', 0), ('4000', 'Sales Revenue', 11, 'USD', '', 0),
  ('4100', 'Sales Returns', 11, 'USD', '', 0), ('5000', 'Cost of Goods Sold', 12, 'USD', '', 0),
  ('5100', 'Inventory Adjustment', 12, 'USD', '', 0), ('5200', 'Inventory Usage', 13, 'USD', '', 0),
  ('6100', 'Depreciation Expense', 13, 'USD', '', 0);

-- Additional COGS types and product hierarchy levels.
INSERT IGNORE INTO `dorvolio_sys_add_cost` (`var_id`, `var_name`, `var_desc`, `tin_inactive`, `int_line`) VALUES
  ('AC1', 'Additional Cost 1', '', 0, 1), ('AC2', 'Additional Cost 2', '', 0, 2), ('AC3', 'Additional Cost 3', '', 0, 3),
  ('AC4', 'Additional Cost 4', '', 0, 4), ('AC5', 'Additional Cost 5', '', 0, 5);

INSERT IGNORE INTO `dorvolio_sys_pro_hie` (`int_id`, `var_name`, `tin_inactive`, `int_line`) VALUES
  (1, '', 1, 1), (2, '', 1, 2), (3, '', 1, 3), (4, '', 1, 4), (5, '', 1, 5);

-- The default account mappings of the general settings and their accounts.
INSERT IGNORE INTO `dorvolio_sys_def_acc` (`var_id`, `var_name`, `var_sys_module`, `var_group`, `int_group_line`, `tin_req`, `int_sortor`) VALUES
  ('AR', 'Accounts Receivable', 'AR', 'Sales', 1, 1, 1),
  ('REVENUE', 'Revenue', 'AR', 'Sales', 2, 1, 2),
  ('REVENUE_RETURN', 'Sales Return', 'AR', 'Sales', 3, 0, 3),
  ('UNEARNED_REVENUE', 'Unearned Revenue', 'AR', 'Sales', 4, 0, 4),
  ('DEFERRED_DISCOUNT', 'Deferred Discount', 'AR', 'Sales', 5, 0, 5),
  ('AP', 'Accounts Payable', 'AP', 'Purchases', 1, 1, 6),
  ('IC', 'Inventory Asset', 'IC', 'Inventory', 1, 1, 7),
  ('COGS', 'Cost of Goods Sold', 'IC', 'Inventory', 2, 1, 8),
  ('COGS-AC1', 'Additional Costing: Additional Cost 1', 'IC', 'Inventory', 3, 0, 9),
  ('COGS-AC2', 'Additional Costing: Additional Cost 2', 'IC', 'Inventory', 4, 0, 10),
  ('COGS-AC3', 'Additional Costing: Additional Cost 3', 'IC', 'Inventory', 5, 0, 11),
  ('COGS-AC4', 'Additional Costing: Additional Cost 4', 'IC', 'Inventory', 6, 0, 12),
  ('COGS-AC5', 'Additional Costing: Additional Cost 5', 'IC', 'Inventory', 7, 0, 13),
  ('IC-IA', 'Inventory Adjustment', 'IC', 'Inventory', 8, 0, 14),
  ('IC-IU', 'Inventory Usage', 'IC', 'Inventory', 9, 0, 15),
  ('FA_ACCU_DEPRE', 'Accumulated Depreciation', 'FA', 'Fixed Asset', 1, 0, 16),
  ('FA_DEPRE_EXP', 'Depreciation Expense', 'FA', 'Fixed Asset', 2, 0, 17);

INSERT IGNORE INTO `dorvolio_mt_acc_set` (`var_type`, `var_groupid`, `var_subgroupid`, `var_accid`) VALUES
  ('AR', 'DEFAULT', 'DEFAULT', '1100'), ('REVENUE', 'DEFAULT', 'DEFAULT', '4000'), ('REVENUE_RETURN', 'DEFAULT', 'DEFAULT', '4100'),
  ('UNEARNED_REVENUE', 'DEFAULT', 'DEFAULT', '2300'), ('DEFERRED_DISCOUNT', 'DEFAULT', 'DEFAULT', '2310'),
  ('AP', 'DEFAULT', 'DEFAULT', '2000'), ('IC', 'DEFAULT', 'DEFAULT', '1200'), ('COGS', 'DEFAULT', 'DEFAULT', '5000'),
  ('IC-IA', 'DEFAULT', 'DEFAULT', '5100'), ('IC-IU', 'DEFAULT', 'DEFAULT', '5200'),
  ('FA_ACCU_DEPRE', 'DEFAULT', 'DEFAULT', '1590'), ('FA_DEPRE_EXP', 'DEFAULT', 'DEFAULT', '6100');

-- Reminder kinds (FL_USER_PRO captions; days before or after the due date).
INSERT IGNORE INTO `dorvolio_sys_reminder` (`var_id`, `var_name`, `var_modid`, `int_day`, `tin_active`, `int_sortor`) VALUES
  ('SYS1', 'Almost due payment of purchase invoice', 'AP-IN', 7, 1, 1),
  ('SYS2', 'Almost due payment of sale invoices', 'AR-IN', 7, 1, 2),
  ('SYS3', 'Overdue purchase invoices', 'AP-IN', 0, 1, 3),
  ('SYS4', 'Overdue sale invoices', 'AR-IN', 0, 1, 4),
  ('SYS5', 'New Purchases Order', 'AP-PO', 0, 0, 5),
  ('SYS6', 'New Quotation', 'AR-QUO', 0, 0, 6),
  ('SYS7', 'New Sales Order', 'AR-SO', 0, 0, 7),
  ('SYS8', 'New Invoice for Shipment', 'AR-IN', 0, 0, 8),
  ('SYS9', 'Inventory falling below re-order point', 'MT-ITE', 0, 1, 9),
  ('SYS10', 'Payment schedule of sale invoices', 'AR-IN', 7, 0, 10);

-- The modules that print with a layout (FL_USER_PRO_PRI_1/2).
INSERT IGNORE INTO `dorvolio_sys_pro_pri_mod` (`var_modid`, `var_name`, `int_sortor`) VALUES
  ('AP-PR', 'Purchase Request', 1), ('AP-PO', 'Purchase Order', 2), ('AP-IN', 'Purchase Invoice', 3), ('AP-RET', 'Purchase Return', 4),
  ('AP-DN', 'Debit Note', 5), ('AP-PY', 'Make Payment', 6), ('AP-RF', 'Receive Refund', 7), ('AP-VS', 'Vendor Statement', 8),
  ('AR-QUO', 'Quotation', 9), ('AR-SO', 'Sales Order', 10), ('AR-IN', 'Sales Invoice', 11), ('AR-RET', 'Sales Return', 12),
  ('AR-CN', 'Credit Note', 13), ('AR-PY', 'Receive Payment', 14), ('AR-PY-SD', 'Payment Schedule', 15), ('AR-RF', 'Pay Refund', 16),
  ('AR-CS', 'Customer Statement', 17), ('AR-SM', 'Shipment', 18), ('IC-TF', 'Inventory Transfer', 19), ('IC-IU', 'Internal Usage', 20),
  ('IC-IP', 'Inventory Production', 21), ('IC-ICUOM', 'Inventory Convert UOM', 22), ('IC-IA', 'Inventory Adjustment', 23),
  ('IC-IA-LIS', 'Inventory Count Sheet', 24), ('CB-CAR', 'Cash Advance Request', 25), ('CB-CAC', 'Cash Advance Clearance', 26),
  ('GL-JE', 'Journal Entry', 27), ('JC-JOB', 'Job', 28), ('JC-JOB-TEM', 'Job Template', 29);

-- The permission catalogue: every form id the program checks with MyPermission or opens with
-- GetChild, with the rights that apply to it.
INSERT IGNORE INTO `dorvolio_sys_per_frm` (`var_modid`, `var_group`, `var_name`, `var_desc`, `var_cusid`, `int_sortor`,
  `tin_view`, `tin_add`, `tin_edit`, `tin_delete`, `tin_preview`, `tin_post`, `tin_repost`, `tin_delete_post`, `tin_import`, `tin_export`) VALUES
  ('FL_USER_LIST', 'File', 'Users', 'Users, roles and printing templates', '', 1, 1, 1, 1, 1, 0, 0, 0, 0, 0, 0),
  ('FL_CHA_PWD', 'File', 'Change Your Password', '', '', 2, 1, 0, 1, 0, 0, 0, 0, 0, 0, 0),
  ('FL_USER_LOG', 'File', 'User Logs', '', '', 3, 1, 0, 0, 0, 0, 0, 0, 0, 0, 1),
  ('FL_BACKUP', 'File', 'Backup and Restore', '', '', 4, 1, 1, 1, 0, 0, 0, 0, 0, 0, 0),
  ('MYREMINDER', 'File', 'Reminder', '', '', 5, 1, 0, 0, 0, 0, 0, 0, 0, 0, 0),
  ('MT_GEN_SET', 'Setting', 'General Setting', '', '', 10, 1, 0, 1, 0, 0, 0, 0, 0, 0, 0),
  ('FL_SET', 'Setting', 'Advanced Setting', '', '', 11, 1, 0, 1, 0, 0, 0, 0, 0, 0, 0),
  ('FL_ACC_SET_DEF', 'Setting', 'Default Accounts', '', '', 12, 1, 0, 1, 0, 0, 0, 0, 0, 0, 0),
  ('FL_COST_SET', 'Setting', 'Additional Cost', '', '', 13, 1, 0, 1, 0, 0, 0, 0, 0, 0, 0),
  ('FL_IMG_PATH', 'Setting', 'Image Path', '', '', 14, 1, 0, 1, 0, 0, 0, 0, 0, 0, 0),
  ('MT_DATE_SET', 'Setting', 'Leasing Setting', '', '', 15, 1, 0, 1, 0, 0, 0, 0, 0, 0, 0),
  ('MT_INT_ACC_SET', 'Setting', 'Interest Setting', '', '', 16, 1, 0, 1, 0, 0, 0, 0, 0, 0, 0),
  ('MT_PENALTY', 'Setting', 'Penalty Setting', '', '', 17, 1, 1, 1, 1, 0, 0, 0, 0, 0, 0),
  ('MT_HOL', 'Setting', 'PH Setting', '', '', 18, 1, 1, 1, 1, 0, 0, 0, 0, 0, 0),
  ('MT_CUR', 'Setting', 'Currency', '', '', 19, 1, 1, 1, 1, 0, 0, 0, 0, 1, 1),
  ('MT_EXC_RAT', 'Setting', 'Exchange Rate', '', '', 20, 1, 1, 1, 0, 0, 0, 0, 0, 0, 0),
  ('MT_EXC_RAT_LIS', 'Setting', 'Exchange Rate List', '', '', 21, 1, 1, 1, 0, 0, 0, 0, 0, 0, 0),
  ('MT_DEC', 'Setting', 'Decimal Places', '', '', 22, 1, 0, 1, 0, 0, 0, 0, 0, 0, 0),
  ('MT_PREFIX', 'Setting', 'Number Prefix', '', '', 23, 1, 0, 1, 0, 0, 0, 0, 0, 0, 0),
  ('MT_LOCK', 'Setting', 'Lock Transaction', '', '', 24, 1, 0, 1, 0, 0, 0, 0, 0, 0, 0),
  ('MT_CLA', 'Setting', 'Class', '', '', 25, 1, 1, 1, 1, 0, 0, 0, 0, 1, 1),
  ('MT_LOC', 'Setting', 'Location', '', '', 26, 1, 1, 1, 1, 0, 0, 0, 0, 1, 1),
  ('MT_PRI_COD', 'Setting', 'Price Code', '', '', 27, 1, 1, 1, 1, 0, 0, 0, 0, 1, 1),
  ('MT_UOM', 'Setting', 'Unit of Measure', '', '', 28, 1, 1, 1, 1, 0, 0, 0, 0, 1, 1),
  ('MT_VEN_GRO', 'Setting', 'Vendor Group', '', '', 29, 1, 1, 1, 1, 0, 0, 0, 0, 1, 1),
  ('MT_CUS_GRO', 'Setting', 'Customer Group', '', '', 30, 1, 1, 1, 1, 0, 0, 0, 0, 1, 1),
  ('MT_CUS_ZONE', 'Setting', 'Customer Zone', '', '', 31, 1, 1, 1, 1, 0, 0, 0, 0, 1, 1),
  ('MT_ITE_GRO', 'Setting', 'Item Group', '', '', 32, 1, 1, 1, 1, 0, 0, 0, 0, 1, 1),
  ('MT_POS', 'Setting', 'Position', '', '', 33, 1, 1, 1, 1, 0, 0, 0, 0, 1, 1),
  ('MT_EMP_GRO', 'Setting', 'Employee Group', '', '', 34, 1, 1, 1, 1, 0, 0, 0, 0, 1, 1),
  ('MT_PMT_TERM', 'Setting', 'Payment Term', '', '', 35, 1, 1, 1, 1, 0, 0, 0, 0, 1, 1),
  ('MT_PMT_METH', 'Setting', 'Payment Method', '', '', 36, 1, 1, 1, 1, 0, 0, 0, 0, 1, 1),
  ('MT_COM', 'Maintain', 'Company Information', '', '', 40, 1, 1, 1, 0, 0, 0, 0, 0, 0, 0),
  ('MT_ACC', 'Maintain', 'Chart of Account', '', '', 41, 1, 1, 1, 1, 0, 0, 0, 0, 1, 1),
  ('MT_VEN', 'Maintain', 'Vendor', '', '', 42, 1, 1, 1, 1, 1, 0, 0, 0, 1, 1),
  ('MT_CUS', 'Maintain', 'Customer', '', '', 43, 1, 1, 1, 1, 1, 0, 0, 0, 1, 1),
  ('MT_EMP', 'Maintain', 'Employee', '', '', 44, 1, 1, 1, 1, 0, 0, 0, 0, 1, 1),
  ('MT_ITE', 'Maintain', 'Item', '', '', 45, 1, 1, 1, 1, 1, 0, 0, 0, 1, 1),
  ('MT_ITE_MAIN', 'Maintain', 'Main Item', '', '', 46, 1, 1, 1, 1, 0, 0, 0, 0, 1, 1),
  ('MT_TEM_ODD', 'Maintain', 'Temporary Overdue Date', '', '', 47, 1, 1, 1, 1, 0, 0, 0, 0, 0, 0),
  ('MT_TEM_TC', 'Maintain', 'Temporary Credit', '', '', 48, 1, 1, 1, 1, 0, 0, 0, 0, 0, 0),
  ('AP_PR', 'Account Payable', 'Purchase Request', '', '', 50, 1, 1, 1, 1, 1, 0, 0, 0, 1, 1),
  ('AP_PO', 'Account Payable', 'Purchase Order', '', '', 51, 1, 1, 1, 1, 1, 0, 0, 0, 1, 1),
  ('AP_IN', 'Account Payable', 'Purchase / Receive Inventory', '', '', 52, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1),
  ('AP_RET', 'Account Payable', 'Purchase Return', '', '', 53, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1),
  ('AP_DN', 'Account Payable', 'Debit Note', '', '', 54, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1),
  ('AP_PY', 'Account Payable', 'Make Payment', '', '', 55, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1),
  ('AP_RF', 'Account Payable', 'Receive Refund', '', '', 56, 1, 1, 1, 1, 1, 1, 1, 1, 0, 0),
  ('AR_QUO', 'Account Receivable', 'Quotation', '', '', 60, 1, 1, 1, 1, 1, 0, 0, 0, 1, 1),
  ('AR_SO', 'Account Receivable', 'Sales Order', '', '', 61, 1, 1, 1, 1, 1, 0, 0, 0, 1, 1),
  ('AR_IN', 'Account Receivable', 'Sales Invoicing', '', '', 62, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1),
  ('AR_RET', 'Account Receivable', 'Sales Return', '', '', 63, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1),
  ('AR_CN', 'Account Receivable', 'Credit Note', '', '', 64, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1),
  ('AR_SM', 'Account Receivable', 'Shipment', '', '', 65, 1, 1, 1, 1, 1, 0, 0, 0, 0, 0),
  ('AR_PY', 'Account Receivable', 'Receive Payment', '', '', 66, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1),
  ('AR_RF', 'Account Receivable', 'Pay Refund', '', '', 67, 1, 1, 1, 1, 1, 1, 1, 1, 0, 0),
  ('AR_PY_SD_LIS1', 'Account Receivable', 'Payment Schedule', '', '', 68, 1, 1, 1, 1, 1, 0, 0, 0, 0, 0),
  ('AR_PY_SD_LIS2', 'Account Receivable', 'Payment Schedule Lines', '', '', 69, 1, 1, 1, 1, 1, 0, 0, 0, 0, 0),
  ('IC_TF', 'Inventory Control', 'Inventory Transfer', '', '', 70, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1),
  ('IC_IU', 'Inventory Control', 'Internal Usage', '', '', 71, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1),
  ('IC_IU_TEM', 'Inventory Control', 'Internal Usage Template', '', '', 72, 1, 1, 1, 1, 1, 0, 0, 0, 0, 0),
  ('IC_ICUOM', 'Inventory Control', 'Inventory Convert UOM', '', '', 73, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1),
  ('IC_IP', 'Inventory Control', 'Inventory Production', '', '', 74, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1),
  ('IC_IA', 'Inventory Control', 'Inventory Adjustment', '', '', 75, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1),
  ('GL_JE', 'General Ledger', 'Make Journal Entry', '', '', 80, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1),
  ('POST', 'General Ledger', 'Post Transaction', '', '', 81, 1, 0, 0, 0, 0, 1, 1, 1, 0, 0),
  ('CB_CAR', 'Cash Book', 'Cash Advance Request', '', '', 85, 1, 1, 1, 1, 1, 1, 1, 1, 0, 0),
  ('CB_CAC', 'Cash Book', 'Cash Advance Clearance', '', '', 86, 1, 1, 1, 1, 1, 1, 1, 1, 0, 0),
  ('JC_JOB', 'Job Costing', 'Job', '', '', 90, 1, 1, 1, 1, 1, 0, 0, 0, 0, 0),
  ('POS_CARD_TYPE', 'POS', 'Membership Card Type', '', '', 95, 1, 1, 1, 1, 0, 0, 0, 0, 1, 1),
  ('POS_CARD_TRAN', 'POS', 'Membership Card Transaction', '', '', 96, 1, 1, 1, 1, 0, 0, 0, 0, 0, 0),
  ('RPT_CTRL', 'Report', 'Report Selector', '', '', 99, 1, 0, 0, 0, 1, 0, 0, 0, 0, 1);

-- Role 1 (ADMIN's) is the system role with every right that applies (HIDE_COST, which takes a
-- right away, stays off).
UPDATE `dorvolio_sys_role` SET `tin_default` = 1 WHERE `int_id` = 1;
INSERT IGNORE INTO `dorvolio_user_per_frm` (`int_id`, `var_modid`, `tin_view`, `tin_add`, `tin_edit`, `tin_delete`, `tin_preview`,
  `tin_post`, `tin_repost`, `tin_delete_post`, `tin_import`, `tin_export`)
SELECT 1, var_modid, tin_view, tin_add, tin_edit, tin_delete, tin_preview, tin_post, tin_repost, tin_delete_post, tin_import, tin_export
  FROM `dorvolio_sys_per_frm`;
INSERT IGNORE INTO `dorvolio_user_per_rep` (`int_id`, `var_modid`, `tin_view`) SELECT 1, var_modid, 1 FROM `dorvolio_sys_per_rep`;
INSERT IGNORE INTO `dorvolio_user_per_oth` (`int_id`, `var_modid`, `tin_allow`) SELECT 1, var_modid, 0 FROM `dorvolio_sys_per_oth`;

-- Where each master is used (SysInUsed): every table of this database but the master's own
-- that has the master's reference column. A block that adds document tables later can run the
-- same statement again.
INSERT IGNORE INTO `dorvolio_sys_in_used` (`var_modid`, `var_table`, `var_column`)
SELECT M.var_modid, C.table_name, C.column_name
  FROM (SELECT 'MT_ACC' AS var_modid, 'var_accid' AS col, 'dorvolio_mt_acc' AS own UNION ALL SELECT 'MT_ACC', 'var_preaccid', 'dorvolio_mt_acc'
        UNION ALL SELECT 'MT_CLA', 'var_claid', 'dorvolio_mt_cla' UNION ALL SELECT 'MT_CUR', 'var_cur', 'dorvolio_mt_cur'
        UNION ALL SELECT 'MT_UOM', 'var_uomid', 'dorvolio_mt_uom' UNION ALL SELECT 'MT_LOC', 'var_locid', 'dorvolio_mt_loc'
        UNION ALL SELECT 'MT_PRI_COD', 'var_pricecode', 'dorvolio_mt_pri_cod' UNION ALL SELECT 'MT_PMT_TERM', 'var_term', 'dorvolio_mt_pmt_term'
        UNION ALL SELECT 'MT_PMT_METH', 'var_pmttype', 'dorvolio_mt_pmt_meth' UNION ALL SELECT 'MT_CUS', 'var_cusid', 'dorvolio_mt_cus'
        UNION ALL SELECT 'MT_VEN', 'var_venid', 'dorvolio_mt_ven' UNION ALL SELECT 'MT_EMP', 'var_empid', 'dorvolio_mt_emp'
        UNION ALL SELECT 'MT_ITE', 'var_itemid', 'dorvolio_mt_ite' UNION ALL SELECT 'MT_POS', 'var_posid', 'dorvolio_mt_pos'
        UNION ALL SELECT 'MT_CUS_ZONE', 'var_cus_zone', 'dorvolio_mt_cus_zone') M
       INNER JOIN information_schema.columns C ON C.table_schema = DATABASE() AND C.column_name = M.col
 WHERE C.table_name <> M.own AND C.table_name NOT LIKE 'dorvolio\_sys\_tem%' AND C.table_name NOT LIKE 'dorvolio\_tmp%'
   AND NOT (M.var_modid = 'MT_CUS' AND C.table_name IN ('dorvolio_mt_tem_odd', 'dorvolio_mt_tem_tc'));
INSERT IGNORE INTO `dorvolio_sys_in_used` (`var_modid`, `var_table`, `var_column`) VALUES
  ('MT_CUS_GRO', 'dorvolio_mt_cus', 'var_groupid'),
  ('MT_VEN_GRO', 'dorvolio_mt_ven', 'var_groupid'), ('MT_EMP_GRO', 'dorvolio_mt_emp', 'var_groupid'),
  ('MT_ITE_GRO', 'dorvolio_mt_ite', 'var_groupid'), ('MT_UOM', 'dorvolio_mt_ite', 'var_uomid'),
  ('MT_ACC', 'dorvolio_mt_cus', 'var_accid'), ('MT_ACC', 'dorvolio_mt_ven', 'var_accid');
