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


-- ---------------------------------------------------------------------------------------------
-- Read by CustomModule (002_CustomClass/src/CustomModule.OptionFields.vb): option fields of the masters,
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



DELIMITER ;

-- ---------------------------------------------------------------------------------------------
-- Seed rows of the settings and masters
-- ---------------------------------------------------------------------------------------------

-- Settings; IMG_PATH is the pictures and attachments folder, relative to the program's
-- working folder (General Setting > Image Path sets another).
INSERT IGNORE INTO `dorvolio_sys_config` (`var_id`, `var_name`, `var_desc`) VALUES
  ('IMG_PATH', 'File\\IMG_STORE', NULL), ('TAX_BF_DISC', 'FALSE', NULL), ('POST_ONE_TIME', 'FALSE', NULL),
  ('STOCK_NEGATIVE', 'FALSE', NULL), ('RECEIVE', 'FALSE', NULL), ('ISSUE', 'TRUE', NULL), ('CLASS', 'FALSE', NULL),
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

-- ---------------------------------------------------------------------------------------------
-- Reports (013_Reports): the templates and signatures of the print forms, the documents'
-- prints, the statements, the report selector's tree, criteria and reports. A report file
-- (File\RPT\<name>.RPT) holds a title and a CALL of one of the DORVOLIO_PRO_REP_RPT_* procedures
-- below with the parameters the program sets (D1..D5 = user, currency flag, home currency, sort
-- field, sort order; P1..Pn = the criteria or the print form's values).
-- ---------------------------------------------------------------------------------------------

-- Customer-specific report files (File\RPT\CUSTOM\<var_id>) of a Custom_Client.
CREATE TABLE IF NOT EXISTS `dorvolio_sys_custom_rep` (
  `var_id` varchar(255) NOT NULL,
  `var_name` varchar(255) DEFAULT NULL,
  `var_cusid` varchar(50) NOT NULL DEFAULT '',
  `var_modid` varchar(50) NOT NULL DEFAULT '',
  `int_line` int NOT NULL DEFAULT 0,
  PRIMARY KEY (`var_cusid`, `var_modid`, `var_id`)
);

-- The signature grid of the print forms (GridProperty "SIGNATURE"), in the order of
-- dorvolio_sys_sign's columns: tin_display, var_desc1, var_desc2, var_empid, tin_per1..3, int_line.
INSERT IGNORE INTO `dorvolio_sys_grid` (`var_modid`, `var_type`, `int_order`, `var_name`, `var_header`, `int_width`, `tin_visible`, `tin_readonly`, `var_coltype`, `tin_button`) VALUES
  ('SIGNATURE', '', 0, 'Display', 'Display', 50, 1, 0, 'CHECK', 0),
  ('SIGNATURE', '', 1, 'Title', 'Title', 150, 1, 0, 'TEXT', 0),
  ('SIGNATURE', '', 2, 'Description', 'Description', 150, 1, 0, 'TEXT', 0),
  ('SIGNATURE', '', 3, 'Employee ID', 'Employee ID', 100, 1, 0, 'TEXT', 1),
  ('SIGNATURE', '', 4, 'Show Name', 'Show Name', 70, 1, 0, 'CHECK', 0),
  ('SIGNATURE', '', 5, 'Show Position', 'Show Position', 70, 1, 0, 'CHECK', 0),
  ('SIGNATURE', '', 6, 'Show Date', 'Show Date', 70, 1, 0, 'CHECK', 0),
  ('SIGNATURE', '', 7, 'Line', 'Line', 30, 0, 1, 'INTEGER', 0);

-- The statements of a document's print, one result set each, in int_line order: SQL with one "?",
-- the document id (DORVOLIO_PRO_REP_RPT_DOC runs them).
CREATE TABLE IF NOT EXISTS `dorvolio_sys_rep_doc` (
  `var_modid` varchar(50) NOT NULL,
  `int_line` int NOT NULL,
  `var_sql` text NOT NULL,
  PRIMARY KEY (`var_modid`, `int_line`)
);

INSERT IGNORE INTO `dorvolio_sys_rep_doc` (`var_modid`, `int_line`, `var_sql`) VALUES
  ('AP-PR', 1, 'SELECT T.*, E.var_name AS `Requester Name` FROM dorvolio_ap_pr T LEFT JOIN dorvolio_mt_emp E ON E.var_id = T.var_empid WHERE T.var_id = ?'),
  ('AP-PR', 2, 'SELECT * FROM dorvolio_ap_pr_det WHERE var_id = ? ORDER BY int_line'),
  ('AP-PO', 1, 'SELECT T.*, V.var_name AS `Vendor Name` FROM dorvolio_ap_po T LEFT JOIN dorvolio_mt_ven V ON V.var_id = T.var_venid WHERE T.var_id = ?'),
  ('AP-PO', 2, 'SELECT * FROM dorvolio_ap_po_det WHERE var_id = ? ORDER BY int_line'),
  ('AP-IN', 1, 'SELECT T.*, V.var_name AS `Vendor Name` FROM dorvolio_ap_in T LEFT JOIN dorvolio_mt_ven V ON V.var_id = T.var_venid WHERE T.var_id = ?'),
  ('AP-IN', 2, 'SELECT * FROM dorvolio_ap_in_det WHERE var_id = ? ORDER BY int_line'),
  ('AP-RET', 1, 'SELECT T.*, V.var_name AS `Vendor Name` FROM dorvolio_ap_ret T LEFT JOIN dorvolio_mt_ven V ON V.var_id = T.var_venid WHERE T.var_id = ?'),
  ('AP-RET', 2, 'SELECT * FROM dorvolio_ap_ret_det WHERE var_id = ? ORDER BY int_line'),
  ('AP-DN', 1, 'SELECT T.*, V.var_name AS `Vendor Name` FROM dorvolio_ap_dn T LEFT JOIN dorvolio_mt_ven V ON V.var_id = T.var_venid WHERE T.var_id = ?'),
  ('AP-DN', 2, 'SELECT * FROM dorvolio_ap_dn_det WHERE var_id = ? ORDER BY int_line'),
  ('AP-PY', 1, 'SELECT T.*, V.var_name AS `Vendor Name` FROM dorvolio_ap_py T LEFT JOIN dorvolio_mt_ven V ON V.var_id = T.var_venid WHERE T.var_id = ?'),
  ('AP-PY', 2, 'SELECT * FROM dorvolio_ap_py_det WHERE var_id = ? ORDER BY int_line'),
  ('AP-PY', 3, 'SELECT * FROM dorvolio_ap_py_app WHERE var_id = ? ORDER BY int_line'),
  ('AP-RF', 1, 'SELECT T.*, V.var_name AS `Vendor Name` FROM dorvolio_ap_rf T LEFT JOIN dorvolio_mt_ven V ON V.var_id = T.var_venid WHERE T.var_id = ?'),
  ('AP-RF', 2, 'SELECT * FROM dorvolio_ap_rf_1 WHERE var_id = ?'),
  ('AP-RF', 3, 'SELECT * FROM dorvolio_ap_rf_2 WHERE var_id = ?'),
  ('AR-QUO', 1, 'SELECT T.*, C.var_name AS `Customer Name` FROM dorvolio_ar_quo T LEFT JOIN dorvolio_mt_cus C ON C.var_id = T.var_cusid WHERE T.var_id = ?'),
  ('AR-QUO', 2, 'SELECT * FROM dorvolio_ar_quo_det WHERE var_id = ? ORDER BY int_line'),
  ('AR-SO', 1, 'SELECT T.*, C.var_name AS `Customer Name` FROM dorvolio_ar_so T LEFT JOIN dorvolio_mt_cus C ON C.var_id = T.var_cusid WHERE T.var_id = ?'),
  ('AR-SO', 2, 'SELECT * FROM dorvolio_ar_so_det WHERE var_id = ? ORDER BY int_line'),
  ('AR-IN', 1, 'SELECT T.*, C.var_name AS `Customer Name` FROM dorvolio_ar_in T LEFT JOIN dorvolio_mt_cus C ON C.var_id = T.var_cusid WHERE T.var_id = ?'),
  ('AR-IN', 2, 'SELECT * FROM dorvolio_ar_in_det WHERE var_id = ? ORDER BY int_line'),
  ('AR-RET', 1, 'SELECT T.*, C.var_name AS `Customer Name` FROM dorvolio_ar_ret T LEFT JOIN dorvolio_mt_cus C ON C.var_id = T.var_cusid WHERE T.var_id = ?'),
  ('AR-RET', 2, 'SELECT * FROM dorvolio_ar_ret_det WHERE var_id = ? ORDER BY int_line'),
  ('AR-CN', 1, 'SELECT T.*, C.var_name AS `Customer Name` FROM dorvolio_ar_cn T LEFT JOIN dorvolio_mt_cus C ON C.var_id = T.var_cusid WHERE T.var_id = ?'),
  ('AR-CN', 2, 'SELECT * FROM dorvolio_ar_cn_det WHERE var_id = ? ORDER BY int_line'),
  ('AR-PY', 1, 'SELECT T.*, C.var_name AS `Customer Name` FROM dorvolio_ar_py T LEFT JOIN dorvolio_mt_cus C ON C.var_id = T.var_cusid WHERE T.var_id = ?'),
  ('AR-PY', 2, 'SELECT * FROM dorvolio_ar_py_det WHERE var_id = ? ORDER BY int_line'),
  ('AR-PY', 3, 'SELECT * FROM dorvolio_ar_py_app WHERE var_id = ? ORDER BY int_line'),
  ('AR-RF', 1, 'SELECT T.*, C.var_name AS `Customer Name` FROM dorvolio_ar_rf T LEFT JOIN dorvolio_mt_cus C ON C.var_id = T.var_cusid WHERE T.var_id = ?'),
  ('AR-RF', 2, 'SELECT * FROM dorvolio_ar_rf_1 WHERE var_id = ?'),
  ('AR-RF', 3, 'SELECT * FROM dorvolio_ar_rf_2 WHERE var_id = ?'),
  ('AR-SM', 1, 'SELECT T.*, C.var_name AS `Customer Name` FROM dorvolio_ar_sm T LEFT JOIN dorvolio_mt_cus C ON C.var_id = T.var_cusid WHERE T.var_id = ?'),
  ('AR-SM', 2, 'SELECT * FROM dorvolio_ar_sm_det WHERE var_id = ? ORDER BY int_line'),
  ('AR-PY-SD', 1, 'SELECT T.*, C.var_name AS `Customer Name` FROM dorvolio_ar_in T LEFT JOIN dorvolio_mt_cus C ON C.var_id = T.var_cusid WHERE T.var_id = ?'),
  ('AR-PY-SD', 2, 'SELECT * FROM dorvolio_ar_py_sd WHERE var_id = ?'),
  ('AR-PY-SD-D', 1, 'SELECT T.*, C.var_name AS `Customer Name` FROM dorvolio_ar_in T LEFT JOIN dorvolio_mt_cus C ON C.var_id = T.var_cusid WHERE T.var_id = ?'),
  ('AR-PY-SD-D', 2, 'SELECT * FROM dorvolio_ar_py_sd_det WHERE var_id = ? ORDER BY int_id, int_line'),
  ('AR-PY-SD-HIS', 1, 'SELECT P.var_id AS `Receipt No`, P.dat_date AS `Date`, P.var_ref AS `Reference`, D.dou_amt AS `Amount`, D.dou_disc AS `Discount`, D.dou_app AS `Applied`, P.var_status AS `Status` FROM dorvolio_ar_py_det D INNER JOIN dorvolio_ar_py P ON P.var_id = D.var_id WHERE D.var_docid = ? AND P.var_status <> ''Deleted'' ORDER BY P.dat_date, P.var_id'),
  ('IC-TF', 1, 'SELECT * FROM dorvolio_ic_tf WHERE var_id = ?'),
  ('IC-TF', 2, 'SELECT * FROM dorvolio_ic_tf_det WHERE var_id = ?'),
  ('IC-IA', 1, 'SELECT * FROM dorvolio_ic_ia WHERE var_id = ?'),
  ('IC-IA', 2, 'SELECT * FROM dorvolio_ic_ia_det WHERE var_id = ?'),
  ('IC-IU', 1, 'SELECT * FROM dorvolio_ic_iu WHERE var_id = ?'),
  ('IC-IU', 2, 'SELECT * FROM dorvolio_ic_iu_det WHERE var_id = ?'),
  ('IC-ICUOM', 1, 'SELECT * FROM dorvolio_ic_icuom WHERE var_id = ?'),
  ('IC-ICUOM', 2, 'SELECT * FROM dorvolio_ic_icuom_det WHERE var_id = ?'),
  ('IC-IP', 1, 'SELECT * FROM dorvolio_ic_ip WHERE var_id = ?'),
  ('IC-IP', 2, 'SELECT * FROM dorvolio_ic_ip_det WHERE var_id = ?'),
  ('IC-IU-TEM', 1, 'SELECT * FROM dorvolio_ic_iu_form_1 WHERE var_id = ?'),
  ('IC-IU-TEM', 2, 'SELECT * FROM dorvolio_ic_iu_form_2 WHERE var_id = ?'),
  ('CB-CAR', 1, 'SELECT T.*, E.var_name AS `Employee Name` FROM dorvolio_cb_car T LEFT JOIN dorvolio_mt_emp E ON E.var_id = T.var_empid WHERE T.var_id = ?'),
  ('CB-CAR', 2, 'SELECT C.var_id AS `Clearance No`, C.dat_date AS `Date`, C.var_status AS `Status`, D.dou_amount AS `Amount` FROM dorvolio_cb_cac_det D INNER JOIN dorvolio_cb_cac C ON C.var_id = D.var_id WHERE D.var_doc = ? AND C.var_status <> ''Deleted'' ORDER BY C.dat_date, C.var_id'),
  ('CB-CAC', 1, 'SELECT T.*, E.var_name AS `Employee Name` FROM dorvolio_cb_cac T LEFT JOIN dorvolio_mt_emp E ON E.var_id = T.var_empid WHERE T.var_id = ?'),
  ('CB-CAC', 2, 'SELECT * FROM dorvolio_cb_cac_det WHERE var_id = ? ORDER BY int_line'),
  ('GL-JE', 1, 'SELECT * FROM dorvolio_gl_je WHERE var_id = ?'),
  ('GL-JE', 2, 'SELECT D.int_line AS `Line`, D.var_accid AS `Account Id`, A.var_name AS `Account Name`, D.var_desc AS `Description`, D.dou_debit AS `Debit`, D.dou_credit AS `Credit`, D.var_claid AS `Class` FROM dorvolio_gl_je_det D INNER JOIN dorvolio_gl_je H ON H.int_jid = D.int_jid LEFT JOIN dorvolio_mt_acc A ON A.var_id = D.var_accid WHERE H.var_id = ? ORDER BY D.int_line'),
  ('GL-JE', 3, 'SELECT COALESCE(SUM(D.dou_debit), 0) AS `Total Debit`, COALESCE(SUM(D.dou_credit), 0) AS `Total Credit` FROM dorvolio_gl_je_det D INNER JOIN dorvolio_gl_je H ON H.int_jid = D.int_jid WHERE H.var_id = ?'),
  ('JC-JOB', 1, 'SELECT * FROM dorvolio_jc_job WHERE var_id = ?'),
  ('JC-JOB', 2, 'SELECT * FROM dorvolio_jc_job_2 WHERE var_jobid = ?'),
  ('JC-JOB-TEM', 1, 'SELECT * FROM dorvolio_jc_job WHERE var_id = ?'),
  ('JC-JOB-TEM', 2, 'SELECT * FROM dorvolio_jc_job_2 WHERE var_jobid = ?');

-- Report selector: the report groups. A group is listed when it carries its licence key in
-- var_status (written by a licence; none here, so the selector lists nothing).
CREATE TABLE IF NOT EXISTS `dorvolio_sys_rep_mod` (
  `var_id` varchar(100) NOT NULL,
  `int_sortor` int NOT NULL DEFAULT 0,
  `var_status` varchar(4000) DEFAULT NULL,
  PRIMARY KEY (`var_id`)
);

-- The reports of the tree (dorvolio_sys_per_rep, var_group = the group): their layouts (report
-- files) and the layouts' names joined with ";" and the sort fields (";" per layout, "," per field).
ALTER TABLE `dorvolio_sys_per_rep` ADD COLUMN IF NOT EXISTS `var_name_rep` varchar(1000) DEFAULT NULL;
ALTER TABLE `dorvolio_sys_per_rep` ADD COLUMN IF NOT EXISTS `var_sd1` varchar(1000) DEFAULT NULL;
ALTER TABLE `dorvolio_sys_per_rep` ADD COLUMN IF NOT EXISTS `var_sdso1` varchar(1000) DEFAULT NULL;

INSERT IGNORE INTO `dorvolio_sys_rep_mod` (`var_id`, `int_sortor`) VALUES
  ('Accounts Payable', 1), ('Accounts Receivable', 2), ('General Ledger', 4), ('Cash Book', 8), ('Job/Project Costing', 9);

INSERT INTO `dorvolio_sys_per_rep` (`var_modid`, `var_group`, `var_name`, `var_desc`, `int_sortor`, `var_name_rep`, `var_sd1`, `var_sdso1`) VALUES
  ('M001D001', 'Accounts Payable', 'AP Summary', 'Payable documents by date', 101, 'M001D001_M1.RPT', 'AP Summary', 'Date,Document No,Vendor'),
  ('M002D001', 'Accounts Receivable', 'AR Summary', 'Receivable documents by date', 201, 'M002D001_M1.RPT', 'AR Summary', 'Date,Document No,Customer'),
  ('M004D001', 'General Ledger', 'General Ledger', 'Posted journal lines by account', 401, 'M004D001_M1.RPT;M004D001_D1.RPT', 'General Ledger Summary;General Ledger Detail', 'Account;Account,Date'),
  ('M008D001', 'Cash Book', 'Cash Advance Request', 'Cash advance requests and what is cleared', 801, 'M008D001_M1.RPT', 'Cash Advance Request', 'Date,Document No,Employee'),
  ('M008D002', 'Cash Book', 'Cash Advance Clearance', 'Cash advance clearances', 802, 'M008D002_M1.RPT', 'Cash Advance Clearance', 'Date,Document No,Employee'),
  ('M009D001', 'Job/Project Costing', 'Job List', 'Jobs by date', 901, 'M009D001_M1.RPT', 'Job List', 'Date,Document No')
ON DUPLICATE KEY UPDATE `var_name_rep` = VALUES(`var_name_rep`), `var_sd1` = VALUES(`var_sd1`), `var_sdso1` = VALUES(`var_sdso1`);

-- The administrator's role may preview them.
INSERT IGNORE INTO `dorvolio_user_per_rep` (`int_id`, `var_modid`, `tin_view`) VALUES
  (1, 'M001D001', 1), (1, 'M002D001', 1), (1, 'M004D001', 1), (1, 'M008D001', 1), (1, 'M008D002', 1), (1, 'M009D001', 1);

INSERT IGNORE INTO `dorvolio_sys_dialog_con` (`var_id`, `int_line`, `var_name`, `var_value`, `tin_to`, `tin_all`, `tin_btn`) VALUES
  ('M001D001', 0, 'D_Dates', 'All;Today;This Week;This Month;Last Month;This Year;Last Year;Range', 1, 0, 0),
  ('M001D001', 1, 'T_Vendor', NULL, 1, 1, 0),
  ('M002D001', 0, 'D_Dates', 'All;Today;This Week;This Month;Last Month;This Year;Last Year;Range', 1, 0, 0),
  ('M002D001', 1, 'T_Customer', NULL, 1, 1, 0),
  ('M004D001', 0, 'D_Dates', 'All;Today;This Week;This Month;Last Month;This Year;Last Year;Range', 1, 0, 0),
  ('M004D001', 1, 'T_Account', NULL, 1, 1, 0),
  ('M008D001', 0, 'D_Dates', 'All;Today;This Week;This Month;Last Month;This Year;Last Year;Range', 1, 0, 0),
  ('M008D002', 0, 'D_Dates', 'All;Today;This Week;This Month;Last Month;This Year;Last Year;Range', 1, 0, 0),
  ('M009D001', 0, 'D_Dates', 'All;Today;This Week;This Month;Last Month;This Year;Last Year;Range', 1, 0, 0);

DELIMITER $$


-- A printed document: the company (T0), the statements of layout P1 (dorvolio_sys_rep_doc) for
-- document P2, and the signature rows shown of module P3's template P4 (of no template, 0, when
-- the template has none).
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_DOC`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_DOC`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 VARCHAR(50), IN P4 VARCHAR(20))
BEGIN
  DECLARE V_DONE INT DEFAULT 0;
  DECLARE V_SQL TEXT;
  DECLARE V_LINE INT DEFAULT IF(COALESCE(P4, '') REGEXP '^[0-9]+$', P4, 0);
  DECLARE C CURSOR FOR SELECT var_sql FROM dorvolio_sys_rep_doc WHERE var_modid = P1 ORDER BY int_line;
  DECLARE CONTINUE HANDLER FOR NOT FOUND SET V_DONE = 1;
  IF NOT EXISTS (SELECT 1 FROM dorvolio_sys_rep_doc WHERE var_modid = P1) THEN
    SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = 'This document has no print layout.';
  END IF;
  SELECT var_name1 AS `Company`, var_name2 AS `Company Other Name`, var_addr1 AS `Address`, var_tel1 AS `Phone`,
         var_email AS `Email`, var_taxid AS `Tax Id`, var_repheader AS `Header`
    FROM dorvolio_mt_com LIMIT 1;
  SET @REP_DOC_ID = P2;
  OPEN C;
  L: LOOP
    FETCH C INTO V_SQL;
    IF V_DONE = 1 THEN LEAVE L; END IF;
    SET @REP_DOC_SQL = V_SQL;
    PREPARE S FROM @REP_DOC_SQL;
    EXECUTE S USING @REP_DOC_ID;
    DEALLOCATE PREPARE S;
  END LOOP;
  CLOSE C;
  IF NOT EXISTS (SELECT 1 FROM dorvolio_sys_sign WHERE var_id = P3 AND int_line = V_LINE) THEN SET V_LINE = 0; END IF;
  SELECT var_desc1 AS `Title`, var_desc2 AS `Description`, var_empid AS `Employee ID`
    FROM dorvolio_sys_sign WHERE var_id = P3 AND int_line = V_LINE AND tin_display = 1 ORDER BY int_sortor;
END$$

-- 1 when date D is in the period the criteria give: P1 "All" (any date), "AS OF" (up to P3) or
-- another range, whose dates the form put in P2 and P3.
DROP FUNCTION IF EXISTS `DORVOLIO_FUN_REP_PERIOD`$$
CREATE FUNCTION `DORVOLIO_FUN_REP_PERIOD`(D DATETIME, P1 VARCHAR(50), P2 DATETIME, P3 DATETIME) RETURNS TINYINT DETERMINISTIC
RETURN CASE WHEN UPPER(COALESCE(P1, 'ALL')) = 'ALL' THEN 1
            WHEN UPPER(P1) = 'AS OF' THEN DATE(D) <= DATE(P3)
            ELSE DATE(D) BETWEEN DATE(P2) AND DATE(P3) END$$

-- 1 when code V is in the range from P1 to P2 ("All" or blank: no bound).
DROP FUNCTION IF EXISTS `DORVOLIO_FUN_REP_RANGE`$$
CREATE FUNCTION `DORVOLIO_FUN_REP_RANGE`(V VARCHAR(255), P1 VARCHAR(255), P2 VARCHAR(255)) RETURNS TINYINT DETERMINISTIC
RETURN (COALESCE(P1, '') IN ('', 'All') OR V >= P1) AND (COALESCE(P2, '') IN ('', 'All') OR V <= P2)$$


-- Count sheet (RPT_IA_LIS): the stock on hand by location P1 (blank or "All": every location),
-- with a column to write the count in; P2 = 1 leaves out what is not in stock.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_IC_IA_LIS`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_IC_IA_LIS`(IN P1 VARCHAR(50), IN P2 VARCHAR(5))
BEGIN
  SELECT var_name1 AS `Company`, var_addr1 AS `Address` FROM dorvolio_mt_com LIMIT 1;
  SELECT B.var_locid AS `Location`, B.var_itemid AS `Item Id`, I.var_name AS `Item Name`, B.int_batchno AS `Batch No`,
         B.dou_qty AS `On Hand`, NULL AS `Counted`
    FROM dorvolio_sl_ic_batch B LEFT JOIN dorvolio_mt_ite I ON I.var_id = B.var_itemid
   WHERE DORVOLIO_FUN_REP_RANGE(B.var_locid, P1, P1) AND (P2 <> '1' OR B.dou_qty <> 0)
   ORDER BY B.var_locid, B.var_itemid, B.int_batchno;
END$$

-- Report selector tree (013_Reports/src/ReportForm.vb): T0 the report groups with their licence
-- key (Status), only those that have one; T1 the reports of edition P1: id, name, image, id,
-- layouts, the layouts' names and sort fields.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_TREE`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_TREE`(IN P1 VARCHAR(50))
BEGIN
  SELECT var_id AS `Module`, var_status AS `Status` FROM dorvolio_sys_rep_mod WHERE var_status IS NOT NULL ORDER BY int_sortor;
  SELECT var_modid, var_name AS `Report`, 0 AS `Image`, var_group AS `Module`, var_name_rep, var_sd1 AS SD1, var_sdso1 AS SDSO1
    FROM dorvolio_sys_per_rep
   WHERE var_cusid IN ('', COALESCE(P1, '')) AND COALESCE(var_name_rep, '') <> ''
   ORDER BY int_sortor, var_modid;
END$$

-- AP Summary (M001D001_M1): the payable documents in the period P1..P3 of vendors P4..P5, in the
-- documents' currency when D2 = 1, else in the home currency D3; sorted by D4 (Date, Document No,
-- Vendor), D5 A-Z / Z-A. P_MODULE and P_ID open the document.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M001D001_M1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M001D001_M1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(50), IN P5 VARCHAR(50))
BEGIN
  SELECT X.P_MODULE, X.P_ID, X.`Date`, X.P_VEN, V.var_name AS P_VEN_NAME, IF(D2 = '1', X.var_cur, D3) AS `Currency`,
         IF(D2 = '1', X.dou_net, X.dou_funnet) AS `Amount`, X.var_status AS `Status`
    FROM (SELECT 'AP-PO' AS P_MODULE, var_id AS P_ID, dat_date AS `Date`, var_venid AS P_VEN, var_cur, dou_net, dou_funnet, var_status FROM dorvolio_ap_po
          UNION ALL SELECT 'AP-IN', var_id, dat_date, var_venid, var_cur, dou_net, dou_funnet, var_status FROM dorvolio_ap_in
          UNION ALL SELECT 'AP-RET', var_id, dat_date, var_venid, var_cur, dou_net, dou_funnet, var_status FROM dorvolio_ap_ret
          UNION ALL SELECT 'AP-DN', var_id, dat_date, var_venid, var_cur, dou_net, dou_funnet, var_status FROM dorvolio_ap_dn
          UNION ALL SELECT 'AP-PY', var_id, dat_date, var_venid, var_cur, dou_net, dou_funnet, var_status FROM dorvolio_ap_py) X
    LEFT JOIN dorvolio_mt_ven V ON V.var_id = X.P_VEN
   WHERE X.var_status <> 'Deleted' AND DORVOLIO_FUN_REP_PERIOD(X.`Date`, P1, P2, P3) AND DORVOLIO_FUN_REP_RANGE(X.P_VEN, P4, P5)
   ORDER BY CASE WHEN D5 <> 'Z-A' THEN CASE D4 WHEN 'Document No' THEN X.P_ID WHEN 'Vendor' THEN V.var_name ELSE DATE_FORMAT(X.`Date`, '%Y%m%d%H%i%s') END END,
            CASE WHEN D5 = 'Z-A' THEN CASE D4 WHEN 'Document No' THEN X.P_ID WHEN 'Vendor' THEN V.var_name ELSE DATE_FORMAT(X.`Date`, '%Y%m%d%H%i%s') END END DESC,
            X.P_ID;
END$$

-- AR Summary (M002D001_M1): as the AP Summary, for the receivable documents of customers P4..P5.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M002D001_M1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M002D001_M1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(50), IN P5 VARCHAR(50))
BEGIN
  SELECT X.P_MODULE, X.P_ID, X.`Date`, X.P_CUS, C.var_name AS P_CUS_NAME, IF(D2 = '1', X.var_cur, D3) AS `Currency`,
         IF(D2 = '1', X.dou_net, X.dou_funnet) AS `Amount`, X.var_status AS `Status`
    FROM (SELECT 'AR-QUO' AS P_MODULE, var_id AS P_ID, dat_date AS `Date`, var_cusid AS P_CUS, var_cur, dou_net, dou_funnet, var_status FROM dorvolio_ar_quo
          UNION ALL SELECT 'AR-SO', var_id, dat_date, var_cusid, var_cur, dou_net, dou_funnet, var_status FROM dorvolio_ar_so
          UNION ALL SELECT 'AR-IN', var_id, dat_date, var_cusid, var_cur, dou_net, dou_funnet, var_status FROM dorvolio_ar_in
          UNION ALL SELECT 'AR-RET', var_id, dat_date, var_cusid, var_cur, dou_net, dou_funnet, var_status FROM dorvolio_ar_ret
          UNION ALL SELECT 'AR-CN', var_id, dat_date, var_cusid, var_cur, dou_net, dou_funnet, var_status FROM dorvolio_ar_cn
          UNION ALL SELECT 'AR-PY', var_id, dat_date, var_cusid, var_cur, dou_net, dou_funnet, var_status FROM dorvolio_ar_py) X
    LEFT JOIN dorvolio_mt_cus C ON C.var_id = X.P_CUS
   WHERE X.var_status <> 'Deleted' AND DORVOLIO_FUN_REP_PERIOD(X.`Date`, P1, P2, P3) AND DORVOLIO_FUN_REP_RANGE(X.P_CUS, P4, P5)
   ORDER BY CASE WHEN D5 <> 'Z-A' THEN CASE D4 WHEN 'Document No' THEN X.P_ID WHEN 'Customer' THEN C.var_name ELSE DATE_FORMAT(X.`Date`, '%Y%m%d%H%i%s') END END,
            CASE WHEN D5 = 'Z-A' THEN CASE D4 WHEN 'Document No' THEN X.P_ID WHEN 'Customer' THEN C.var_name ELSE DATE_FORMAT(X.`Date`, '%Y%m%d%H%i%s') END END DESC,
            X.P_ID;
END$$

DELIMITER ;

-- The AP and AR reports whose drill-downs 013_Reports/src/CrystalView.DoubleClickPage.vb (DoubleClickPage) has:
-- their layouts (a summary _M1 whose rows open the detail _D1, whose rows open the document), the
-- criteria at the parameter numbers the drill-downs set, and the routines below.
INSERT INTO `dorvolio_sys_per_rep` (`var_modid`, `var_group`, `var_name`, `var_desc`, `int_sortor`, `var_name_rep`, `var_sd1`, `var_sdso1`) VALUES
  ('M001D002', 'Accounts Payable', 'AP by Vendor Group', 'Payable documents by vendor group and vendor', 102, 'M001D002_M1.RPT;M001D002_D1.RPT', 'AP by Vendor Group Summary;AP by Vendor Group Detail', 'Vendor,Vendor Name;Date,Document No'),
  ('M001D003', 'Accounts Payable', 'AP Payment Detail', 'Purchased items and accounts with what is paid of them', 103, 'M001D003_M1.RPT;M001D003_D1.RPT', 'AP Payment Summary;AP Payment Detail', 'Item,Item Name;Date,Document No'),
  ('M001D004', 'Accounts Payable', 'AP Days', 'Days the open invoices are outstanding, by vendor', 104, 'M001D004_M1.RPT;M001D004_D1.RPT', 'AP Days Summary;AP Days Detail', 'Vendor,Vendor Name;Date,Document No'),
  ('M001D005', 'Accounts Payable', 'AP Aging by Due', 'Open invoices by days past due, by vendor', 105, 'M001D005_M1.RPT;M001D005_D1.RPT', 'AP Aging by Due Summary;AP Aging by Due Detail', 'Vendor,Vendor Name;Date,Document No'),
  ('M001D006', 'Accounts Payable', 'AP Invoice Group by Reference', 'Purchase invoices by vendor and reference', 106, 'M001D006_M1.RPT;M001D006_D1.RPT', 'AP Invoice by Reference Summary;AP Invoice by Reference Detail', 'Vendor,Vendor Name;Date,Document No'),
  ('M001D007', 'Accounts Payable', 'AP Paid Down', 'Payments and the invoices they paid', 107, 'M001D007_M1.RPT', 'AP Paid Down', 'Date,Document No'),
  ('M001D008', 'Accounts Payable', 'Vendor Balance', 'Vendors with their balance before, in and after the period', 108, 'M001D008_M1.RPT', 'Vendor Balance', 'Vendor,Vendor Name'),
  ('M001D009', 'Accounts Payable', 'AP Refund', 'Refunds from vendors', 109, 'M001D009_M1.RPT', 'AP Refund', 'Date,Document No'),
  ('M002D002', 'Accounts Receivable', 'AR by Customer', 'Receivable documents by customer', 202, 'M002D002_M1.RPT;M002D002_D1.RPT', 'AR by Customer Summary;AR by Customer Detail', 'Customer,Customer Name;Date,Document No'),
  ('M002D003', 'Accounts Receivable', 'AR by Customer Group', 'Receivable documents by customer group and customer', 203, 'M002D003_M1.RPT;M002D003_D1.RPT', 'AR by Customer Group Summary;AR by Customer Group Detail', 'Customer,Customer Name;Date,Document No'),
  ('M002D004', 'Accounts Receivable', 'AR by Location', 'Lines of invoices, returns and credit notes by location', 204, 'M002D004_M1.RPT;M002D004_D1.RPT', 'AR by Location Summary;AR by Location Detail', 'Location,Location Name;Date,Document No'),
  ('M002D005', 'Accounts Receivable', 'AR by Item', 'Lines of invoices, returns and credit notes by item or account', 205, 'M002D005_M1.RPT;M002D005_D1.RPT', 'AR by Item Summary;AR by Item Detail', 'Item,Item Name;Date,Document No'),
  ('M002D006', 'Accounts Receivable', 'AR Aging by Due', 'Open invoices by days past due, by customer', 206, 'M002D006_M1.RPT;M002D006_D1.RPT', 'AR Aging by Due Summary;AR Aging by Due Detail', 'Customer,Customer Name;Date,Document No'),
  ('M002D007', 'Accounts Receivable', 'AR Invoice Group by Reference', 'Sales invoices by customer and reference', 207, 'M002D007_M1.RPT;M002D007_D1.RPT', 'AR Invoice by Reference Summary;AR Invoice by Reference Detail', 'Customer,Customer Name;Date,Document No'),
  ('M002D008', 'Accounts Receivable', 'AR Paid Down', 'Receipts and the invoices they paid', 208, 'M002D008_M1.RPT', 'AR Paid Down', 'Date,Document No'),
  ('M002D009', 'Accounts Receivable', 'AR Receive Detail', 'Invoices, returns and credit notes with what settles them', 209, 'M002D009_M1.RPT;M002D009_D1.RPT', 'AR Receive Summary;AR Receive Detail', 'Date,Document No;Date,Document No'),
  ('M002D017', 'Accounts Receivable', 'Customer Balance', 'Customers with their balance before, in and after the period', 217, 'M002D017_M1.RPT', 'Customer Balance', 'Customer,Customer Name'),
  ('M002D018', 'Accounts Receivable', 'AR Refund', 'Refunds to customers', 218, 'M002D018_M1.RPT', 'AR Refund', 'Date,Document No')
ON DUPLICATE KEY UPDATE `var_name_rep` = VALUES(`var_name_rep`), `var_sd1` = VALUES(`var_sd1`), `var_sdso1` = VALUES(`var_sdso1`);

INSERT IGNORE INTO `dorvolio_user_per_rep` (`int_id`, `var_modid`, `tin_view`) VALUES
  (1, 'M001D002', 1), (1, 'M001D003', 1), (1, 'M001D004', 1), (1, 'M001D005', 1), (1, 'M001D006', 1), (1, 'M001D007', 1), (1, 'M001D008', 1),
  (1, 'M001D009', 1), (1, 'M002D002', 1), (1, 'M002D003', 1), (1, 'M002D004', 1), (1, 'M002D005', 1), (1, 'M002D006', 1), (1, 'M002D007', 1),
  (1, 'M002D008', 1), (1, 'M002D009', 1), (1, 'M002D017', 1), (1, 'M002D018', 1);

-- Each report's criteria (R: the report and its list; C: the rows of each list, L naming the lists
-- a row is in); a date range gives three values (P1..P3), a status or check box one, a code range
-- two, in the order of int_line, so the drill-downs find the vendor, customer, item and others at
-- the parameter numbers they set (see the routines).
INSERT IGNORE INTO `dorvolio_sys_dialog_con` (`var_id`, `int_line`, `var_name`, `var_value`, `tin_to`, `tin_all`, `tin_btn`)
  SELECT R.var_id, C.int_line, C.var_name, C.var_value, C.tin_to, C.tin_all, 0
    FROM (SELECT 'M001D002' AS var_id, 'AP' AS L UNION ALL SELECT 'M001D003', 'APL' UNION ALL SELECT 'M001D004', 'AP' UNION ALL SELECT 'M001D005', 'AP'
          UNION ALL SELECT 'M001D006', 'APR' UNION ALL SELECT 'M001D007', 'APS' UNION ALL SELECT 'M001D008', 'APB' UNION ALL SELECT 'M001D009', 'APS'
          UNION ALL SELECT 'M002D002', 'AR' UNION ALL SELECT 'M002D003', 'ARG' UNION ALL SELECT 'M002D004', 'ARL' UNION ALL SELECT 'M002D005', 'ARL'
          UNION ALL SELECT 'M002D006', 'AR' UNION ALL SELECT 'M002D007', 'ARR' UNION ALL SELECT 'M002D008', 'ARS' UNION ALL SELECT 'M002D009', 'ARL'
          UNION ALL SELECT 'M002D017', 'ARB' UNION ALL SELECT 'M002D018', 'ARS') R
   INNER JOIN (SELECT 'AP,APL,APR,APS,APB,AR,ARL,ARG,ARR,ARS,ARB' AS L, 0 AS int_line, 'D_Dates' AS var_name, 'All;Today;This Week;This Month;Last Month;This Year;Last Year;Range' AS var_value, 1 AS tin_to, 0 AS tin_all
               UNION ALL SELECT 'AP,APL,APR', 1, 'T_Document No', NULL, 1, 1 UNION ALL SELECT 'AP,APL,APR', 2, 'T_Reference', NULL, 1, 1
               UNION ALL SELECT 'AP,APL', 3, 'T_Class', NULL, 1, 1 UNION ALL SELECT 'AP,APL', 4, 'C_Status', 'All;Open;Posted', 0, 0
               UNION ALL SELECT 'AP,APL', 5, 'T_Vendor', NULL, 1, 1 UNION ALL SELECT 'AP,APL,APR', 6, 'T_Vendor Group', NULL, 1, 1
               UNION ALL SELECT 'APL', 7, 'T_Location', NULL, 1, 1 UNION ALL SELECT 'APL', 8, 'T_Item Group', NULL, 1, 1
               UNION ALL SELECT 'APL', 9, 'T_Item', NULL, 1, 1 UNION ALL SELECT 'APL', 10, 'T_Account', NULL, 1, 1
               UNION ALL SELECT 'APR', 3, 'C_Status', 'All;Open;Posted', 0, 0 UNION ALL SELECT 'APR', 4, 'T_Vendor', NULL, 1, 1
               UNION ALL SELECT 'APR', 5, 'T_Class', NULL, 1, 1
               UNION ALL SELECT 'APS,APB', 1, 'T_Vendor', NULL, 1, 1 UNION ALL SELECT 'APS,APB', 2, 'T_Vendor Group', NULL, 1, 1
               UNION ALL SELECT 'APS,ARS', 3, 'T_Document No', NULL, 1, 1
               UNION ALL SELECT 'AR,ARL,ARG,ARR', 1, 'C_Status', 'All;Open;Posted', 0, 0 UNION ALL SELECT 'AR,ARL,ARG,ARR', 2, 'T_Class', NULL, 1, 1
               UNION ALL SELECT 'AR,ARL,ARG,ARR', 3, 'T_Document No', NULL, 1, 1 UNION ALL SELECT 'AR,ARL,ARG', 4, 'T_Reference', NULL, 1, 1
               UNION ALL SELECT 'AR,ARL', 5, 'T_Customer', NULL, 1, 1 UNION ALL SELECT 'AR,ARL,ARR', 6, 'T_Customer Group', NULL, 1, 1
               UNION ALL SELECT 'AR,ARL,ARR', 7, 'T_Employee', NULL, 1, 1 UNION ALL SELECT 'AR,ARL,ARG,ARR', 8, 'T_Currency', NULL, 1, 1
               UNION ALL SELECT 'ARL', 9, 'T_Location', NULL, 1, 1 UNION ALL SELECT 'ARL', 10, 'T_Item Group', NULL, 1, 1
               UNION ALL SELECT 'ARL', 11, 'T_Item', NULL, 1, 1 UNION ALL SELECT 'ARL', 12, 'T_Account', NULL, 1, 1
               UNION ALL SELECT 'ARL', 13, 'K_Invoices', NULL, 0, 0 UNION ALL SELECT 'ARL', 14, 'K_Returns', NULL, 0, 0
               UNION ALL SELECT 'ARL', 15, 'K_Credit Notes', NULL, 0, 0
               UNION ALL SELECT 'ARG', 5, 'T_Customer Group', NULL, 1, 1 UNION ALL SELECT 'ARG', 6, 'T_Employee', NULL, 1, 1
               UNION ALL SELECT 'ARG', 7, 'T_Customer', NULL, 1, 1
               UNION ALL SELECT 'ARR', 4, 'T_Customer', NULL, 1, 1 UNION ALL SELECT 'ARR', 5, 'T_Reference', NULL, 1, 1
               UNION ALL SELECT 'ARS,ARB', 1, 'T_Customer', NULL, 1, 1 UNION ALL SELECT 'ARS,ARB', 2, 'T_Customer Group', NULL, 1, 1) C
      ON FIND_IN_SET(R.L, C.L);

DELIMITER $$

-- The documents of an AP (M = 'AP') or AR (M = 'AR') report of the report selector, in
-- tmp_rep_doc: the invoices, returns (with debit and credit notes), payments and refunds that are
-- not deleted, of the period P1..P3, status S, numbers DF..DT, references RF..RT, classes CF..CT,
-- vendors or customers VF..VT (P_VEN), their groups GF..GT, employees EF..ET and currencies UF..UT
-- ("All" or blank: no bound). P_AMT is what the document adds to the balance, as the statements
-- count it; P_PAID what is paid or received of an invoice, or used of a return, up to the period's
-- end (tmp_rep_set: the payments and refunds that settle them); in the documents' currency when
-- D2 = 1, else in the home currency D3 (P_RATE converts the document's own amounts).
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_DOC`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_DOC`(IN M VARCHAR(2), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME,
  IN S VARCHAR(50), IN DF VARCHAR(255), IN DT VARCHAR(255), IN RF VARCHAR(255), IN RT VARCHAR(255), IN CF VARCHAR(255), IN CT VARCHAR(255),
  IN VF VARCHAR(255), IN VT VARCHAR(255), IN GF VARCHAR(255), IN GT VARCHAR(255), IN EF VARCHAR(255), IN ET VARCHAR(255), IN UF VARCHAR(255), IN UT VARCHAR(255))
BEGIN
  DECLARE V_TO DATE DEFAULT IF(UPPER(COALESCE(P1, 'ALL')) = 'ALL', '9999-12-31', DATE(P3));
  DROP TEMPORARY TABLE IF EXISTS tmp_rep_doc, tmp_rep_set;
  CREATE TEMPORARY TABLE tmp_rep_doc AS
  SELECT X.P_MODULE, X.P_KIND, X.P_ID, X.P_DATE, X.P_DUE, X.P_VEN, COALESCE(V.var_name, C.var_name) AS P_VEN_NAME,
         COALESCE(V.var_groupid, C.var_groupid) AS P_VEN_GRO, COALESCE(VG.var_name, CG.var_name) AS P_GRO_NAME, X.P_REF, X.P_TYPE,
         IF(D2 = '1', X.var_cur, D3) AS P_CUR, IF(X.P_KIND IN ('Invoice', 'Refund'), 1, -1) * IF(D2 = '1', X.A, X.FA) AS P_AMT,
         IF(D2 = '1', 1, COALESCE(X.FA / NULLIF(X.A, 0), 1)) AS P_RATE, X.C * IF(D2 = '1', 1, COALESCE(X.FA / NULLIF(X.A, 0), 1)) AS P_PAID
    FROM (SELECT 'AP-IN' AS P_MODULE, 'Invoice' AS P_KIND, var_id AS P_ID, dat_date AS P_DATE, dat_due AS P_DUE, var_venid AS P_VEN, var_ref AS P_REF,
                 var_type AS P_TYPE, var_claid, NULL AS var_empid, var_status, var_cur, dou_net AS A, dou_funnet AS FA,
                 IF(var_status = 'Posted' AND COALESCE(var_carid, '') <> '', dou_net, 0) AS C FROM dorvolio_ap_in WHERE M = 'AP'
          UNION ALL SELECT 'AP-RET', 'Return', var_id, dat_date, dat_due, var_venid, var_ref, var_type, var_claid, NULL, var_status, var_cur, dou_net, dou_funnet, 0 FROM dorvolio_ap_ret WHERE M = 'AP'
          UNION ALL SELECT 'AP-DN', 'Return', var_id, dat_date, dat_due, var_venid, var_ref, var_type, var_claid, NULL, var_status, var_cur, dou_net, dou_funnet, 0 FROM dorvolio_ap_dn WHERE M = 'AP'
          UNION ALL SELECT 'AP-PY', 'Payment', var_id, dat_date, dat_date, var_venid, var_ref, var_type, var_claid, NULL, var_status, var_cur, dou_amt + dou_disc, dou_funamt + dou_fundisc, 0 FROM dorvolio_ap_py WHERE M = 'AP'
          UNION ALL SELECT 'AP-RF', 'Refund', var_id, dat_date, dat_date, var_venid, var_ref, var_type, var_claid, NULL, var_status, var_cur, dou_amt + dou_app, dou_funamt + dou_funapp, 0 FROM dorvolio_ap_rf WHERE M = 'AP'
          UNION ALL SELECT 'AR-IN', 'Invoice', var_id, dat_date, dat_due, var_cusid, var_ref, var_type, var_claid, var_empid, var_status, var_cur, dou_net, dou_funnet, 0 FROM dorvolio_ar_in WHERE M = 'AR'
          UNION ALL SELECT 'AR-RET', 'Return', var_id, dat_date, dat_due, var_cusid, var_ref, var_type, var_claid, var_empid, var_status, var_cur, dou_net, dou_funnet, 0 FROM dorvolio_ar_ret WHERE M = 'AR'
          UNION ALL SELECT 'AR-CN', 'Return', var_id, dat_date, dat_due, var_cusid, var_ref, var_type, var_claid, var_empid, var_status, var_cur, dou_net, dou_funnet, 0 FROM dorvolio_ar_cn WHERE M = 'AR'
          UNION ALL SELECT 'AR-PY', 'Payment', var_id, dat_date, dat_date, var_cusid, var_ref, var_type, var_claid, var_empid, var_status, var_cur, dou_amt + dou_disc, dou_funamt + dou_fundisc, 0 FROM dorvolio_ar_py WHERE M = 'AR'
          UNION ALL SELECT 'AR-RF', 'Refund', var_id, dat_date, dat_date, var_cusid, var_ref, var_type, var_claid, NULL, var_status, var_cur, dou_amt + dou_app, dou_funamt + dou_funapp, 0 FROM dorvolio_ar_rf WHERE M = 'AR') X
    LEFT JOIN dorvolio_mt_ven V ON M = 'AP' AND V.var_id = X.P_VEN LEFT JOIN dorvolio_mt_ven_gro VG ON VG.var_id = V.var_groupid
    LEFT JOIN dorvolio_mt_cus C ON M = 'AR' AND C.var_id = X.P_VEN LEFT JOIN dorvolio_mt_cus_gro CG ON CG.var_id = C.var_groupid
   WHERE X.var_status <> 'Deleted' AND COALESCE(S, 'All') IN ('', 'All', X.var_status) AND DORVOLIO_FUN_REP_PERIOD(X.P_DATE, P1, P2, P3)
     AND DORVOLIO_FUN_REP_RANGE(X.P_ID, DF, DT) AND DORVOLIO_FUN_REP_RANGE(X.P_REF, RF, RT) AND DORVOLIO_FUN_REP_RANGE(X.var_claid, CF, CT)
     AND DORVOLIO_FUN_REP_RANGE(X.P_VEN, VF, VT) AND DORVOLIO_FUN_REP_RANGE(COALESCE(V.var_groupid, C.var_groupid), GF, GT)
     AND DORVOLIO_FUN_REP_RANGE(X.var_empid, EF, ET) AND DORVOLIO_FUN_REP_RANGE(X.var_cur, UF, UT);
  CREATE TEMPORARY TABLE tmp_rep_set AS
  SELECT S.P_DOC, S.P_MODULE, S.P_ID, S.P_DATE, S.A
    FROM (SELECT D.var_docid AS P_DOC, 'AP-PY' AS P_MODULE, Y.var_id AS P_ID, Y.dat_date AS P_DATE, D.dou_amt + D.dou_app + D.dou_disc AS A, Y.var_status
            FROM dorvolio_ap_py_det D INNER JOIN dorvolio_ap_py Y ON Y.var_id = D.var_id WHERE M = 'AP'
          UNION ALL SELECT D.var_docid, 'AP-PY', Y.var_id, Y.dat_date, D.dou_app, Y.var_status FROM dorvolio_ap_py_app D INNER JOIN dorvolio_ap_py Y ON Y.var_id = D.var_id WHERE M = 'AP'
          UNION ALL SELECT D.var_refid, 'AP-RF', Y.var_id, Y.dat_date, D.dou_amt + D.dou_app, Y.var_status FROM dorvolio_ap_rf_1 D INNER JOIN dorvolio_ap_rf Y ON Y.var_id = D.var_id WHERE M = 'AP'
          UNION ALL SELECT D.var_docid, 'AR-PY', Y.var_id, Y.dat_date, D.dou_amt + D.dou_app + D.dou_disc, Y.var_status FROM dorvolio_ar_py_det D INNER JOIN dorvolio_ar_py Y ON Y.var_id = D.var_id WHERE M = 'AR'
          UNION ALL SELECT D.var_docid, 'AR-PY', Y.var_id, Y.dat_date, D.dou_app, Y.var_status FROM dorvolio_ar_py_app D INNER JOIN dorvolio_ar_py Y ON Y.var_id = D.var_id WHERE M = 'AR'
          UNION ALL SELECT D.var_refid, 'AR-RF', Y.var_id, Y.dat_date, D.dou_amt + D.dou_app, Y.var_status FROM dorvolio_ar_rf_1 D INNER JOIN dorvolio_ar_rf Y ON Y.var_id = D.var_id WHERE M = 'AR') S
   WHERE S.var_status <> 'Deleted' AND DATE(S.P_DATE) <= V_TO AND S.P_DOC IN (SELECT P_ID FROM tmp_rep_doc WHERE P_KIND IN ('Invoice', 'Return'));
  UPDATE tmp_rep_doc T SET T.P_PAID = T.P_PAID + T.P_RATE * (SELECT COALESCE(SUM(S.A), 0) FROM tmp_rep_set S WHERE S.P_DOC = T.P_ID)
   WHERE T.P_KIND IN ('Invoice', 'Return');
END$$

-- The lines of the invoices, returns and credit notes in tmp_rep_doc (purchase invoices for AP), in
-- tmp_rep_line: of locations L1..L2, item groups G1..G2 and items I1..I2 (item lines) or accounts
-- A1..A2 (lines of "Apply to GL Account" documents, or of a credit note without item); while only
-- items or only accounts are bounded, the other lines are left out. K1, K2, K3 ("1" or "0") list the
-- invoices', returns' and credit notes' lines. Returns' and credit notes' quantities and amounts
-- are negative; PD is the line's share of what is paid, received or used of its document.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_LINE`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_LINE`(IN L1 VARCHAR(255), IN L2 VARCHAR(255), IN G1 VARCHAR(255), IN G2 VARCHAR(255), IN I1 VARCHAR(255), IN I2 VARCHAR(255),
  IN A1 VARCHAR(255), IN A2 VARCHAR(255), IN K1 VARCHAR(5), IN K2 VARCHAR(5), IN K3 VARCHAR(5))
BEGIN
  DECLARE V_I TINYINT DEFAULT NOT (COALESCE(I1, '') IN ('', 'All') AND COALESCE(I2, '') IN ('', 'All'));
  DECLARE V_A TINYINT DEFAULT NOT (COALESCE(A1, '') IN ('', 'All') AND COALESCE(A2, '') IN ('', 'All'));
  DROP TEMPORARY TABLE IF EXISTS tmp_rep_line;
  CREATE TEMPORARY TABLE tmp_rep_line AS
  SELECT T.P_MODULE, T.P_ID, T.P_DATE, T.P_VEN, T.P_VEN_NAME, T.P_CUR, L.P_TYPE, L.P_ITE, COALESCE(I.var_name, A.var_name) AS P_ITE_NAME,
         L.P_LOC, O.var_name AS P_LOC_NAME, IF(T.P_KIND = 'Return', -1, 1) * L.Q AS Q, IF(T.P_KIND = 'Return', -1, 1) * L.N * T.P_RATE AS N,
         IF(T.P_KIND = 'Return', -1, 1) * L.N * T.P_RATE * LEAST(COALESCE(T.P_PAID / NULLIF(ABS(T.P_AMT), 0), 0), 1) AS PD
    FROM tmp_rep_doc T
   INNER JOIN (SELECT 'AP-IN' AS M, H.var_id, IF(H.var_type = 'Apply to GL Account', 'Account', 'Item') AS P_TYPE, D.var_itemid AS P_ITE, D.var_locid AS P_LOC,
                      D.dou_qty AS Q, D.dou_net AS N FROM dorvolio_ap_in_det D INNER JOIN dorvolio_ap_in H ON H.var_id = D.var_id
               UNION ALL SELECT 'AR-IN', H.var_id, IF(H.var_type = 'Apply to GL Account', 'Account', 'Item'), D.var_itemid, D.var_locid, D.dou_qty, D.dou_net
                 FROM dorvolio_ar_in_det D INNER JOIN dorvolio_ar_in H ON H.var_id = D.var_id
               UNION ALL SELECT 'AR-RET', H.var_id, IF(H.var_type = 'Apply to GL Account', 'Account', 'Item'), D.var_itemid, D.var_locid, D.dou_qty, D.dou_net
                 FROM dorvolio_ar_ret_det D INNER JOIN dorvolio_ar_ret H ON H.var_id = D.var_id
               UNION ALL SELECT 'AR-CN', var_id, IF(COALESCE(var_itemid, '') <> '', 'Item', 'Account'), COALESCE(NULLIF(var_itemid, ''), var_accid), var_locid, dou_qty, dou_net
                 FROM dorvolio_ar_cn_det) L ON L.M = T.P_MODULE AND L.var_id = T.P_ID
    LEFT JOIN dorvolio_mt_ite I ON L.P_TYPE = 'Item' AND I.var_id = L.P_ITE
    LEFT JOIN dorvolio_mt_acc A ON L.P_TYPE = 'Account' AND A.var_id = L.P_ITE
    LEFT JOIN dorvolio_mt_loc O ON O.var_id = L.P_LOC
   WHERE CASE T.P_MODULE WHEN 'AR-RET' THEN K2 WHEN 'AR-CN' THEN K3 ELSE K1 END = '1'
     AND DORVOLIO_FUN_REP_RANGE(L.P_LOC, L1, L2) AND DORVOLIO_FUN_REP_RANGE(I.var_groupid, G1, G2)
     AND IF(L.P_TYPE = 'Item', DORVOLIO_FUN_REP_RANGE(L.P_ITE, I1, I2) AND (V_I OR NOT V_A), DORVOLIO_FUN_REP_RANGE(L.P_ITE, A1, A2) AND (V_A OR NOT V_I));
END$$

-- What an AP or AR report shows of tmp_rep_doc, tmp_rep_set and tmp_rep_line (above), by layout R:
-- per partner (PARTNER_M, GROUP_M: by group first) and its documents (PARTNER_D); the open invoices
-- by days since their date (DAYS_M, DAYS_D) or past due (DUE_M, DUE_D) at the period's end P3
-- (today for All); invoices per reference (REF_M, REF_D); partner balances before, in and at the
-- end of the period P2..P3 (BAL); payment lines (PAID); refunds (REFUND); documents with what is
-- received or used (RECEIVE_M) and what settles them (RECEIVE_D); lines per item or account
-- (ITEM_M, ITEM_D) or per location (LOC_M, LOC_D). D4 the sort field (a code, a name ending in
-- "Name", "Document No" or the date), D5 A-Z / Z-A.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_DOC_SHOW`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_DOC_SHOW`(IN R VARCHAR(20), IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN D4 VARCHAR(50), IN D5 VARCHAR(5))
BEGIN
  DECLARE V_FROM DATE DEFAULT IF(UPPER(COALESCE(P1, 'ALL')) IN ('ALL', 'AS OF'), '1000-01-01', DATE(P2));
  DECLARE V_ASOF DATE DEFAULT IF(UPPER(COALESCE(P1, 'ALL')) = 'ALL', CURDATE(), DATE(P3));
  DECLARE V_Z TINYINT DEFAULT COALESCE(D5, '') = 'Z-A';
  DECLARE V_NAME TINYINT DEFAULT COALESCE(D4, '') LIKE '%Name';
  DECLARE V_NO TINYINT DEFAULT COALESCE(D4, '') = 'Document No';
  IF R IN ('PARTNER_M', 'GROUP_M') THEN
    SELECT P_VEN_GRO, P_GRO_NAME, P_VEN, P_VEN_NAME, P_CUR AS `Currency`, SUM(IF(P_KIND = 'Invoice', P_AMT, 0)) AS `Invoices`,
           SUM(IF(P_KIND = 'Return', -P_AMT, 0)) AS `Returns`, SUM(IF(P_KIND = 'Payment', -P_AMT, 0)) AS `Payments`,
           SUM(IF(P_KIND = 'Refund', P_AMT, 0)) AS `Refunds`, SUM(P_AMT) AS `Net Change`
      FROM tmp_rep_doc GROUP BY P_VEN_GRO, P_GRO_NAME, P_VEN, P_VEN_NAME, P_CUR
     ORDER BY IF(R = 'GROUP_M', P_VEN_GRO, NULL), CASE WHEN NOT V_Z THEN IF(V_NAME, P_VEN_NAME, P_VEN) END,
              CASE WHEN V_Z THEN IF(V_NAME, P_VEN_NAME, P_VEN) END DESC, P_VEN, P_CUR;
  ELSEIF R = 'PARTNER_D' THEN
    SELECT P_VEN_GRO, P_VEN, P_VEN_NAME, P_MODULE, P_ID, P_DATE AS `Date`, P_REF AS `Reference`, P_CUR AS `Currency`, P_AMT AS `Amount`
      FROM tmp_rep_doc
     ORDER BY P_VEN_GRO, P_VEN, CASE WHEN NOT V_Z THEN IF(V_NO, P_ID, DATE_FORMAT(P_DATE, '%Y%m%d%H%i%s')) END,
              CASE WHEN V_Z THEN IF(V_NO, P_ID, DATE_FORMAT(P_DATE, '%Y%m%d%H%i%s')) END DESC, P_ID;
  ELSEIF R IN ('DAYS_M', 'DUE_M', 'DAYS_D', 'DUE_D') THEN
    DROP TEMPORARY TABLE IF EXISTS tmp_rep_age;
    CREATE TEMPORARY TABLE tmp_rep_age AS
    SELECT *, P_AMT - P_PAID AS B, DATEDIFF(V_ASOF, IF(R LIKE 'DUE%', P_DUE, P_DATE)) AS N
      FROM tmp_rep_doc WHERE P_KIND = 'Invoice' AND ROUND(P_AMT - P_PAID, 6) <> 0;
    IF R = 'DAYS_M' THEN
      SELECT P_VEN, P_VEN_NAME, P_CUR AS `Currency`, COUNT(*) AS `Invoices`, SUM(B) AS `Balance`,
             ROUND(SUM(B * N) / NULLIF(SUM(B), 0)) AS `Average Days`, MAX(N) AS `Oldest Days`
        FROM tmp_rep_age GROUP BY P_VEN, P_VEN_NAME, P_CUR
       ORDER BY CASE WHEN NOT V_Z THEN IF(V_NAME, P_VEN_NAME, P_VEN) END, CASE WHEN V_Z THEN IF(V_NAME, P_VEN_NAME, P_VEN) END DESC, P_VEN, P_CUR;
    ELSEIF R = 'DUE_M' THEN
      SELECT P_VEN, P_VEN_NAME, P_CUR AS `Currency`, SUM(IF(N <= 0, B, 0)) AS `Current`, SUM(IF(N BETWEEN 1 AND 30, B, 0)) AS `1-30 Days`,
             SUM(IF(N BETWEEN 31 AND 60, B, 0)) AS `31-60 Days`, SUM(IF(N BETWEEN 61 AND 90, B, 0)) AS `61-90 Days`,
             SUM(IF(N > 90, B, 0)) AS `Over 90 Days`, SUM(B) AS `Balance`
        FROM tmp_rep_age GROUP BY P_VEN, P_VEN_NAME, P_CUR
       ORDER BY CASE WHEN NOT V_Z THEN IF(V_NAME, P_VEN_NAME, P_VEN) END, CASE WHEN V_Z THEN IF(V_NAME, P_VEN_NAME, P_VEN) END DESC, P_VEN, P_CUR;
    ELSE
      SELECT P_VEN, P_VEN_NAME, P_MODULE, P_ID, P_DATE AS `Date`, P_DUE AS `Due Date`, N AS `Days`, P_CUR AS `Currency`,
             P_AMT AS `Amount`, P_PAID AS `Paid`, B AS `Balance`
        FROM tmp_rep_age
       ORDER BY P_VEN, CASE WHEN NOT V_Z THEN IF(V_NO, P_ID, DATE_FORMAT(P_DATE, '%Y%m%d%H%i%s')) END,
                CASE WHEN V_Z THEN IF(V_NO, P_ID, DATE_FORMAT(P_DATE, '%Y%m%d%H%i%s')) END DESC, P_ID;
    END IF;
    DROP TEMPORARY TABLE tmp_rep_age;
  ELSEIF R = 'REF_M' THEN
    SELECT P_VEN, P_VEN_NAME, P_REF AS `Reference`, P_CUR AS `Currency`, COUNT(*) AS `Invoices`, SUM(P_AMT) AS `Amount`,
           SUM(P_PAID) AS `Paid`, SUM(P_AMT - P_PAID) AS `Balance`
      FROM tmp_rep_doc WHERE P_KIND = 'Invoice' GROUP BY P_VEN, P_VEN_NAME, P_REF, P_CUR
     ORDER BY CASE WHEN NOT V_Z THEN IF(V_NAME, P_VEN_NAME, P_VEN) END, CASE WHEN V_Z THEN IF(V_NAME, P_VEN_NAME, P_VEN) END DESC, P_VEN, P_REF, P_CUR;
  ELSEIF R = 'REF_D' THEN
    SELECT P_VEN, P_VEN_NAME, P_REF AS `Reference`, P_MODULE, P_ID, P_DATE AS `Date`, P_CUR AS `Currency`, P_AMT AS `Amount`,
           P_PAID AS `Paid`, P_AMT - P_PAID AS `Balance`
      FROM tmp_rep_doc WHERE P_KIND = 'Invoice'
     ORDER BY P_VEN, P_REF, CASE WHEN NOT V_Z THEN IF(V_NO, P_ID, DATE_FORMAT(P_DATE, '%Y%m%d%H%i%s')) END,
              CASE WHEN V_Z THEN IF(V_NO, P_ID, DATE_FORMAT(P_DATE, '%Y%m%d%H%i%s')) END DESC, P_ID;
  ELSEIF R = 'BAL' THEN
    SELECT P_VEN AS P_ID, P_VEN_NAME, P_GRO_NAME, P_CUR AS `Currency`, SUM(IF(DATE(P_DATE) < V_FROM, P_AMT, 0)) AS `Opening`,
           SUM(IF(DATE(P_DATE) >= V_FROM AND P_KIND = 'Invoice', P_AMT, 0)) AS `Invoices`, SUM(IF(DATE(P_DATE) >= V_FROM AND P_KIND = 'Return', -P_AMT, 0)) AS `Returns`,
           SUM(IF(DATE(P_DATE) >= V_FROM AND P_KIND = 'Payment', -P_AMT, 0)) AS `Payments`, SUM(IF(DATE(P_DATE) >= V_FROM AND P_KIND = 'Refund', P_AMT, 0)) AS `Refunds`,
           SUM(P_AMT) AS `Balance`
      FROM tmp_rep_doc GROUP BY P_VEN, P_VEN_NAME, P_GRO_NAME, P_CUR
     ORDER BY CASE WHEN NOT V_Z THEN IF(V_NAME, P_VEN_NAME, P_VEN) END, CASE WHEN V_Z THEN IF(V_NAME, P_VEN_NAME, P_VEN) END DESC, P_VEN, P_CUR;
  ELSEIF R = 'PAID' THEN
    SELECT T.P_ID, T.P_DATE AS `Date`, T.P_VEN, T.P_VEN_NAME, D.var_docid AS `Document No`, T.P_CUR AS `Currency`, D.A * T.P_RATE AS `Paid`
      FROM tmp_rep_doc T
     INNER JOIN (SELECT 'AP-PY' AS M, var_id, var_docid, dou_amt + dou_app + dou_disc AS A FROM dorvolio_ap_py_det
                 UNION ALL SELECT 'AR-PY', var_id, var_docid, dou_amt + dou_app + dou_disc FROM dorvolio_ar_py_det) D ON D.M = T.P_MODULE AND D.var_id = T.P_ID
     ORDER BY CASE WHEN NOT V_Z THEN IF(V_NO, T.P_ID, DATE_FORMAT(T.P_DATE, '%Y%m%d%H%i%s')) END,
              CASE WHEN V_Z THEN IF(V_NO, T.P_ID, DATE_FORMAT(T.P_DATE, '%Y%m%d%H%i%s')) END DESC, T.P_ID, D.var_docid;
  ELSEIF R = 'REFUND' THEN
    SELECT P_ID, P_DATE AS `Date`, P_VEN, P_VEN_NAME, P_REF AS `Reference`, P_CUR AS `Currency`, P_AMT AS `Amount`
      FROM tmp_rep_doc WHERE P_KIND = 'Refund'
     ORDER BY CASE WHEN NOT V_Z THEN IF(V_NO, P_ID, DATE_FORMAT(P_DATE, '%Y%m%d%H%i%s')) END,
              CASE WHEN V_Z THEN IF(V_NO, P_ID, DATE_FORMAT(P_DATE, '%Y%m%d%H%i%s')) END DESC, P_ID;
  ELSEIF R IN ('RECEIVE_M', 'RECEIVE_D') THEN
    DELETE FROM tmp_rep_doc WHERE P_KIND NOT IN ('Invoice', 'Return') OR P_ID NOT IN (SELECT P_ID FROM tmp_rep_line);
    IF R = 'RECEIVE_M' THEN
      SELECT P_MODULE, P_ID, P_DATE AS `Date`, P_VEN, P_VEN_NAME, P_CUR AS `Currency`, ABS(P_AMT) AS `Amount`, P_PAID AS `Received`,
             ABS(P_AMT) - P_PAID AS `Left`
        FROM tmp_rep_doc
       ORDER BY CASE WHEN NOT V_Z THEN IF(V_NO, P_ID, DATE_FORMAT(P_DATE, '%Y%m%d%H%i%s')) END,
                CASE WHEN V_Z THEN IF(V_NO, P_ID, DATE_FORMAT(P_DATE, '%Y%m%d%H%i%s')) END DESC, P_ID;
    ELSE
      SELECT X.P_DOC AS `Document No`, X.P_MODULE, X.P_ID, X.P_DATE AS `Date`, T.P_CUR AS `Currency`, X.A * T.P_RATE AS `Amount`,
             SUM(X.A * T.P_RATE) OVER (PARTITION BY X.P_DOC ORDER BY X.Q, X.P_DATE, X.P_ID) AS `Left`
        FROM (SELECT P_ID AS P_DOC, P_MODULE, P_ID, P_DATE, ABS(P_AMT) / P_RATE AS A, 0 AS Q FROM tmp_rep_doc
              UNION ALL SELECT P_DOC, P_MODULE, P_ID, P_DATE, -A, 1 FROM tmp_rep_set) X
       INNER JOIN tmp_rep_doc T ON T.P_ID = X.P_DOC
       ORDER BY CASE WHEN NOT V_Z THEN IF(V_NO, T.P_ID, DATE_FORMAT(T.P_DATE, '%Y%m%d%H%i%s')) END,
                CASE WHEN V_Z THEN IF(V_NO, T.P_ID, DATE_FORMAT(T.P_DATE, '%Y%m%d%H%i%s')) END DESC, X.P_DOC, X.Q, X.P_DATE, X.P_ID;
    END IF;
  ELSEIF R = 'ITEM_M' THEN
    SELECT P_TYPE, P_ITE, P_ITE_NAME, P_CUR AS `Currency`, SUM(Q) AS `Quantity`, SUM(N) AS `Amount`, SUM(PD) AS `Paid`, SUM(N - PD) AS `Balance`
      FROM tmp_rep_line GROUP BY P_TYPE, P_ITE, P_ITE_NAME, P_CUR
     ORDER BY CASE WHEN NOT V_Z THEN IF(V_NAME, P_ITE_NAME, P_ITE) END, CASE WHEN V_Z THEN IF(V_NAME, P_ITE_NAME, P_ITE) END DESC, P_TYPE, P_ITE, P_CUR;
  ELSEIF R = 'LOC_M' THEN
    SELECT P_LOC, P_LOC_NAME, P_CUR AS `Currency`, SUM(Q) AS `Quantity`, SUM(N) AS `Amount`, SUM(PD) AS `Paid`, SUM(N - PD) AS `Balance`
      FROM tmp_rep_line GROUP BY P_LOC, P_LOC_NAME, P_CUR
     ORDER BY CASE WHEN NOT V_Z THEN IF(V_NAME, P_LOC_NAME, P_LOC) END, CASE WHEN V_Z THEN IF(V_NAME, P_LOC_NAME, P_LOC) END DESC, P_LOC, P_CUR;
  ELSEIF R IN ('ITEM_D', 'LOC_D') THEN
    SELECT P_TYPE, P_ITE, P_ITE_NAME, P_LOC, P_LOC_NAME, P_MODULE, P_ID, P_DATE AS `Date`, P_VEN, P_VEN_NAME, P_CUR AS `Currency`,
           Q AS `Quantity`, N AS `Amount`, PD AS `Paid`, N - PD AS `Balance`
      FROM tmp_rep_line
     ORDER BY IF(R = 'ITEM_D', P_ITE, P_LOC), CASE WHEN NOT V_Z THEN IF(V_NO, P_ID, DATE_FORMAT(P_DATE, '%Y%m%d%H%i%s')) END,
              CASE WHEN V_Z THEN IF(V_NO, P_ID, DATE_FORMAT(P_DATE, '%Y%m%d%H%i%s')) END DESC, P_ID;
  END IF;
  DROP TEMPORARY TABLE IF EXISTS tmp_rep_doc, tmp_rep_set, tmp_rep_line;
END$$

-- AP by Vendor Group (M001D002): per vendor group and vendor the period's invoices, returns and debit
-- notes, payments and refunds (P_VEN opens the detail, _D1: the documents, P_MODULE and P_ID open one).
-- Criteria: P1..P3 dates, P4..P5 document no, P6..P7 reference, P8..P9 class, P10 status, P11..P12
-- vendor, P13..P14 vendor group.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M001D002_M1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M001D002_M1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(255), IN P5 VARCHAR(255), IN P6 VARCHAR(255), IN P7 VARCHAR(255), IN P8 VARCHAR(255), IN P9 VARCHAR(255),
  IN P10 VARCHAR(255), IN P11 VARCHAR(255), IN P12 VARCHAR(255), IN P13 VARCHAR(255), IN P14 VARCHAR(255))
BEGIN
  CALL DORVOLIO_PRO_REP_DOC('AP', D2, D3, P1, P2, P3, P10, P4, P5, P6, P7, P8, P9, P11, P12, P13, P14, 'All', 'All', 'All', 'All');
  CALL DORVOLIO_PRO_REP_DOC_SHOW('GROUP_M', P1, P2, P3, D4, D5);
END$$
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M001D002_D1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M001D002_D1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(255), IN P5 VARCHAR(255), IN P6 VARCHAR(255), IN P7 VARCHAR(255), IN P8 VARCHAR(255), IN P9 VARCHAR(255),
  IN P10 VARCHAR(255), IN P11 VARCHAR(255), IN P12 VARCHAR(255), IN P13 VARCHAR(255), IN P14 VARCHAR(255))
BEGIN
  CALL DORVOLIO_PRO_REP_DOC('AP', D2, D3, P1, P2, P3, P10, P4, P5, P6, P7, P8, P9, P11, P12, P13, P14, 'All', 'All', 'All', 'All');
  CALL DORVOLIO_PRO_REP_DOC_SHOW('PARTNER_D', P1, P2, P3, D4, D5);
END$$

-- AP Payment Detail (M001D003): the purchase invoices' lines per item or account (P_TYPE, P_ITE open the
-- detail, _D1: the lines, P_MODULE and P_ID open the invoice) with the share of each invoice paid.
-- Criteria as M001D002, then P15..P16 location, P17..P18 item group, P19..P20 item, P21..P22 account.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M001D003_M1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M001D003_M1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(255), IN P5 VARCHAR(255), IN P6 VARCHAR(255), IN P7 VARCHAR(255), IN P8 VARCHAR(255), IN P9 VARCHAR(255),
  IN P10 VARCHAR(255), IN P11 VARCHAR(255), IN P12 VARCHAR(255), IN P13 VARCHAR(255), IN P14 VARCHAR(255),
  IN P15 VARCHAR(255), IN P16 VARCHAR(255), IN P17 VARCHAR(255), IN P18 VARCHAR(255), IN P19 VARCHAR(255),
  IN P20 VARCHAR(255), IN P21 VARCHAR(255), IN P22 VARCHAR(255))
BEGIN
  CALL DORVOLIO_PRO_REP_DOC('AP', D2, D3, P1, P2, P3, P10, P4, P5, P6, P7, P8, P9, P11, P12, P13, P14, 'All', 'All', 'All', 'All');
  CALL DORVOLIO_PRO_REP_LINE(P15, P16, P17, P18, P19, P20, P21, P22, '1', '0', '0');
  CALL DORVOLIO_PRO_REP_DOC_SHOW('ITEM_M', P1, P2, P3, D4, D5);
END$$
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M001D003_D1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M001D003_D1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(255), IN P5 VARCHAR(255), IN P6 VARCHAR(255), IN P7 VARCHAR(255), IN P8 VARCHAR(255), IN P9 VARCHAR(255),
  IN P10 VARCHAR(255), IN P11 VARCHAR(255), IN P12 VARCHAR(255), IN P13 VARCHAR(255), IN P14 VARCHAR(255),
  IN P15 VARCHAR(255), IN P16 VARCHAR(255), IN P17 VARCHAR(255), IN P18 VARCHAR(255), IN P19 VARCHAR(255),
  IN P20 VARCHAR(255), IN P21 VARCHAR(255), IN P22 VARCHAR(255))
BEGIN
  CALL DORVOLIO_PRO_REP_DOC('AP', D2, D3, P1, P2, P3, P10, P4, P5, P6, P7, P8, P9, P11, P12, P13, P14, 'All', 'All', 'All', 'All');
  CALL DORVOLIO_PRO_REP_LINE(P15, P16, P17, P18, P19, P20, P21, P22, '1', '0', '0');
  CALL DORVOLIO_PRO_REP_DOC_SHOW('ITEM_D', P1, P2, P3, D4, D5);
END$$

-- AP Days (M001D004): the open invoices of the period per vendor, the days they are outstanding since
-- their date at the period's end (today for All). Criteria as M001D002.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M001D004_M1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M001D004_M1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(255), IN P5 VARCHAR(255), IN P6 VARCHAR(255), IN P7 VARCHAR(255), IN P8 VARCHAR(255), IN P9 VARCHAR(255),
  IN P10 VARCHAR(255), IN P11 VARCHAR(255), IN P12 VARCHAR(255), IN P13 VARCHAR(255), IN P14 VARCHAR(255))
BEGIN
  CALL DORVOLIO_PRO_REP_DOC('AP', D2, D3, P1, P2, P3, P10, P4, P5, P6, P7, P8, P9, P11, P12, P13, P14, 'All', 'All', 'All', 'All');
  CALL DORVOLIO_PRO_REP_DOC_SHOW('DAYS_M', P1, P2, P3, D4, D5);
END$$
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M001D004_D1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M001D004_D1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(255), IN P5 VARCHAR(255), IN P6 VARCHAR(255), IN P7 VARCHAR(255), IN P8 VARCHAR(255), IN P9 VARCHAR(255),
  IN P10 VARCHAR(255), IN P11 VARCHAR(255), IN P12 VARCHAR(255), IN P13 VARCHAR(255), IN P14 VARCHAR(255))
BEGIN
  CALL DORVOLIO_PRO_REP_DOC('AP', D2, D3, P1, P2, P3, P10, P4, P5, P6, P7, P8, P9, P11, P12, P13, P14, 'All', 'All', 'All', 'All');
  CALL DORVOLIO_PRO_REP_DOC_SHOW('DAYS_D', P1, P2, P3, D4, D5);
END$$

-- AP Aging by Due (M001D005): the open invoices of the period per vendor by days past due at the
-- period's end (today for All). Criteria as M001D002.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M001D005_M1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M001D005_M1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(255), IN P5 VARCHAR(255), IN P6 VARCHAR(255), IN P7 VARCHAR(255), IN P8 VARCHAR(255), IN P9 VARCHAR(255),
  IN P10 VARCHAR(255), IN P11 VARCHAR(255), IN P12 VARCHAR(255), IN P13 VARCHAR(255), IN P14 VARCHAR(255))
BEGIN
  CALL DORVOLIO_PRO_REP_DOC('AP', D2, D3, P1, P2, P3, P10, P4, P5, P6, P7, P8, P9, P11, P12, P13, P14, 'All', 'All', 'All', 'All');
  CALL DORVOLIO_PRO_REP_DOC_SHOW('DUE_M', P1, P2, P3, D4, D5);
END$$
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M001D005_D1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M001D005_D1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(255), IN P5 VARCHAR(255), IN P6 VARCHAR(255), IN P7 VARCHAR(255), IN P8 VARCHAR(255), IN P9 VARCHAR(255),
  IN P10 VARCHAR(255), IN P11 VARCHAR(255), IN P12 VARCHAR(255), IN P13 VARCHAR(255), IN P14 VARCHAR(255))
BEGIN
  CALL DORVOLIO_PRO_REP_DOC('AP', D2, D3, P1, P2, P3, P10, P4, P5, P6, P7, P8, P9, P11, P12, P13, P14, 'All', 'All', 'All', 'All');
  CALL DORVOLIO_PRO_REP_DOC_SHOW('DUE_D', P1, P2, P3, D4, D5);
END$$

-- AP Invoice Group by Reference (M001D006): the period's invoices per vendor and reference. Criteria:
-- P1..P3 dates, P4..P5 document no, P6..P7 reference, P8 status, P9..P10 vendor, P11..P12 class,
-- P13..P14 vendor group.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M001D006_M1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M001D006_M1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(255), IN P5 VARCHAR(255), IN P6 VARCHAR(255), IN P7 VARCHAR(255), IN P8 VARCHAR(255), IN P9 VARCHAR(255),
  IN P10 VARCHAR(255), IN P11 VARCHAR(255), IN P12 VARCHAR(255), IN P13 VARCHAR(255), IN P14 VARCHAR(255))
BEGIN
  CALL DORVOLIO_PRO_REP_DOC('AP', D2, D3, P1, P2, P3, P8, P4, P5, P6, P7, P11, P12, P9, P10, P13, P14, 'All', 'All', 'All', 'All');
  CALL DORVOLIO_PRO_REP_DOC_SHOW('REF_M', P1, P2, P3, D4, D5);
END$$
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M001D006_D1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M001D006_D1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(255), IN P5 VARCHAR(255), IN P6 VARCHAR(255), IN P7 VARCHAR(255), IN P8 VARCHAR(255), IN P9 VARCHAR(255),
  IN P10 VARCHAR(255), IN P11 VARCHAR(255), IN P12 VARCHAR(255), IN P13 VARCHAR(255), IN P14 VARCHAR(255))
BEGIN
  CALL DORVOLIO_PRO_REP_DOC('AP', D2, D3, P1, P2, P3, P8, P4, P5, P6, P7, P11, P12, P9, P10, P13, P14, 'All', 'All', 'All', 'All');
  CALL DORVOLIO_PRO_REP_DOC_SHOW('REF_D', P1, P2, P3, D4, D5);
END$$

-- AP Paid Down (M001D007): the period's payments, a row for each invoice paid (P_ID opens the payment).
-- Criteria: P1..P3 dates, P4..P5 vendor, P6..P7 vendor group, P8..P9 document no.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M001D007_M1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M001D007_M1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(255), IN P5 VARCHAR(255), IN P6 VARCHAR(255), IN P7 VARCHAR(255), IN P8 VARCHAR(255), IN P9 VARCHAR(255))
BEGIN
  CALL DORVOLIO_PRO_REP_DOC('AP', D2, D3, P1, P2, P3, 'All', P8, P9, 'All', 'All', 'All', 'All', P4, P5, P6, P7, 'All', 'All', 'All', 'All');
  CALL DORVOLIO_PRO_REP_DOC_SHOW('PAID', P1, P2, P3, D4, D5);
END$$

-- Vendor Balance (M001D008): per vendor the balance before the period, the period's documents and the
-- balance at its end (P_ID opens the vendor). Criteria: P1..P3 dates, P4..P5 vendor, P6..P7 group.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M001D008_M1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M001D008_M1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(255), IN P5 VARCHAR(255), IN P6 VARCHAR(255), IN P7 VARCHAR(255))
BEGIN
  CALL DORVOLIO_PRO_REP_DOC('AP', D2, D3, IF(UPPER(COALESCE(P1, 'ALL')) = 'ALL', 'All', 'AS OF'), P2, P3, 'All', 'All', 'All', 'All', 'All', 'All', 'All', P4, P5, P6, P7, 'All', 'All', 'All', 'All');
  CALL DORVOLIO_PRO_REP_DOC_SHOW('BAL', P1, P2, P3, D4, D5);
END$$

-- AP Refund (M001D009): the period's refunds from vendors (P_ID opens one). Criteria as M001D007.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M001D009_M1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M001D009_M1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(255), IN P5 VARCHAR(255), IN P6 VARCHAR(255), IN P7 VARCHAR(255), IN P8 VARCHAR(255), IN P9 VARCHAR(255))
BEGIN
  CALL DORVOLIO_PRO_REP_DOC('AP', D2, D3, P1, P2, P3, 'All', P8, P9, 'All', 'All', 'All', 'All', P4, P5, P6, P7, 'All', 'All', 'All', 'All');
  CALL DORVOLIO_PRO_REP_DOC_SHOW('REFUND', P1, P2, P3, D4, D5);
END$$

-- AR by Customer (M002D002): per customer the period's invoices, returns and credit notes, receipts and
-- refunds (P_VEN opens the detail, _D1: the documents, P_MODULE and P_ID open one). Criteria: P1..P3
-- dates, P4 status, P5..P6 class, P7..P8 document no, P9..P10 reference, P11..P12 customer, P13..P14
-- customer group, P15..P16 employee, P17..P18 currency.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M002D002_M1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M002D002_M1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(255), IN P5 VARCHAR(255), IN P6 VARCHAR(255), IN P7 VARCHAR(255), IN P8 VARCHAR(255), IN P9 VARCHAR(255),
  IN P10 VARCHAR(255), IN P11 VARCHAR(255), IN P12 VARCHAR(255), IN P13 VARCHAR(255), IN P14 VARCHAR(255),
  IN P15 VARCHAR(255), IN P16 VARCHAR(255), IN P17 VARCHAR(255), IN P18 VARCHAR(255))
BEGIN
  CALL DORVOLIO_PRO_REP_DOC('AR', D2, D3, P1, P2, P3, P4, P7, P8, P9, P10, P5, P6, P11, P12, P13, P14, P15, P16, P17, P18);
  CALL DORVOLIO_PRO_REP_DOC_SHOW('PARTNER_M', P1, P2, P3, D4, D5);
END$$
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M002D002_D1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M002D002_D1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(255), IN P5 VARCHAR(255), IN P6 VARCHAR(255), IN P7 VARCHAR(255), IN P8 VARCHAR(255), IN P9 VARCHAR(255),
  IN P10 VARCHAR(255), IN P11 VARCHAR(255), IN P12 VARCHAR(255), IN P13 VARCHAR(255), IN P14 VARCHAR(255),
  IN P15 VARCHAR(255), IN P16 VARCHAR(255), IN P17 VARCHAR(255), IN P18 VARCHAR(255))
BEGIN
  CALL DORVOLIO_PRO_REP_DOC('AR', D2, D3, P1, P2, P3, P4, P7, P8, P9, P10, P5, P6, P11, P12, P13, P14, P15, P16, P17, P18);
  CALL DORVOLIO_PRO_REP_DOC_SHOW('PARTNER_D', P1, P2, P3, D4, D5);
END$$

-- AR by Customer Group (M002D003): as M002D002 per customer group and customer; the criteria have the
-- customer group at P11..P12, the employee at P13..P14 and the customer at P15..P16.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M002D003_M1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M002D003_M1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(255), IN P5 VARCHAR(255), IN P6 VARCHAR(255), IN P7 VARCHAR(255), IN P8 VARCHAR(255), IN P9 VARCHAR(255),
  IN P10 VARCHAR(255), IN P11 VARCHAR(255), IN P12 VARCHAR(255), IN P13 VARCHAR(255), IN P14 VARCHAR(255),
  IN P15 VARCHAR(255), IN P16 VARCHAR(255), IN P17 VARCHAR(255), IN P18 VARCHAR(255))
BEGIN
  CALL DORVOLIO_PRO_REP_DOC('AR', D2, D3, P1, P2, P3, P4, P7, P8, P9, P10, P5, P6, P15, P16, P11, P12, P13, P14, P17, P18);
  CALL DORVOLIO_PRO_REP_DOC_SHOW('GROUP_M', P1, P2, P3, D4, D5);
END$$
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M002D003_D1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M002D003_D1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(255), IN P5 VARCHAR(255), IN P6 VARCHAR(255), IN P7 VARCHAR(255), IN P8 VARCHAR(255), IN P9 VARCHAR(255),
  IN P10 VARCHAR(255), IN P11 VARCHAR(255), IN P12 VARCHAR(255), IN P13 VARCHAR(255), IN P14 VARCHAR(255),
  IN P15 VARCHAR(255), IN P16 VARCHAR(255), IN P17 VARCHAR(255), IN P18 VARCHAR(255))
BEGIN
  CALL DORVOLIO_PRO_REP_DOC('AR', D2, D3, P1, P2, P3, P4, P7, P8, P9, P10, P5, P6, P15, P16, P11, P12, P13, P14, P17, P18);
  CALL DORVOLIO_PRO_REP_DOC_SHOW('PARTNER_D', P1, P2, P3, D4, D5);
END$$

-- AR by Location (M002D004): the lines of the period's invoices, returns and credit notes per location
-- (P_LOC opens the detail, _D1: the lines, P_MODULE and P_ID open the document). Criteria as M002D002,
-- then P19..P20 location, P21..P22 item group, P23..P24 item, P25..P26 account, P27 invoices, P28
-- returns, P29 credit notes ("1": listed).
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M002D004_M1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M002D004_M1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(255), IN P5 VARCHAR(255), IN P6 VARCHAR(255), IN P7 VARCHAR(255), IN P8 VARCHAR(255), IN P9 VARCHAR(255),
  IN P10 VARCHAR(255), IN P11 VARCHAR(255), IN P12 VARCHAR(255), IN P13 VARCHAR(255), IN P14 VARCHAR(255),
  IN P15 VARCHAR(255), IN P16 VARCHAR(255), IN P17 VARCHAR(255), IN P18 VARCHAR(255), IN P19 VARCHAR(255),
  IN P20 VARCHAR(255), IN P21 VARCHAR(255), IN P22 VARCHAR(255), IN P23 VARCHAR(255), IN P24 VARCHAR(255),
  IN P25 VARCHAR(255), IN P26 VARCHAR(255), IN P27 VARCHAR(255), IN P28 VARCHAR(255), IN P29 VARCHAR(255))
BEGIN
  CALL DORVOLIO_PRO_REP_DOC('AR', D2, D3, P1, P2, P3, P4, P7, P8, P9, P10, P5, P6, P11, P12, P13, P14, P15, P16, P17, P18);
  CALL DORVOLIO_PRO_REP_LINE(P19, P20, P21, P22, P23, P24, P25, P26, P27, P28, P29);
  CALL DORVOLIO_PRO_REP_DOC_SHOW('LOC_M', P1, P2, P3, D4, D5);
END$$
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M002D004_D1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M002D004_D1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(255), IN P5 VARCHAR(255), IN P6 VARCHAR(255), IN P7 VARCHAR(255), IN P8 VARCHAR(255), IN P9 VARCHAR(255),
  IN P10 VARCHAR(255), IN P11 VARCHAR(255), IN P12 VARCHAR(255), IN P13 VARCHAR(255), IN P14 VARCHAR(255),
  IN P15 VARCHAR(255), IN P16 VARCHAR(255), IN P17 VARCHAR(255), IN P18 VARCHAR(255), IN P19 VARCHAR(255),
  IN P20 VARCHAR(255), IN P21 VARCHAR(255), IN P22 VARCHAR(255), IN P23 VARCHAR(255), IN P24 VARCHAR(255),
  IN P25 VARCHAR(255), IN P26 VARCHAR(255), IN P27 VARCHAR(255), IN P28 VARCHAR(255), IN P29 VARCHAR(255))
BEGIN
  CALL DORVOLIO_PRO_REP_DOC('AR', D2, D3, P1, P2, P3, P4, P7, P8, P9, P10, P5, P6, P11, P12, P13, P14, P15, P16, P17, P18);
  CALL DORVOLIO_PRO_REP_LINE(P19, P20, P21, P22, P23, P24, P25, P26, P27, P28, P29);
  CALL DORVOLIO_PRO_REP_DOC_SHOW('LOC_D', P1, P2, P3, D4, D5);
END$$

-- AR by Item (M002D005): the same lines per item or account (P_TYPE, P_ITE open the detail) with the
-- share of each document received. Criteria as M002D004.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M002D005_M1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M002D005_M1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(255), IN P5 VARCHAR(255), IN P6 VARCHAR(255), IN P7 VARCHAR(255), IN P8 VARCHAR(255), IN P9 VARCHAR(255),
  IN P10 VARCHAR(255), IN P11 VARCHAR(255), IN P12 VARCHAR(255), IN P13 VARCHAR(255), IN P14 VARCHAR(255),
  IN P15 VARCHAR(255), IN P16 VARCHAR(255), IN P17 VARCHAR(255), IN P18 VARCHAR(255), IN P19 VARCHAR(255),
  IN P20 VARCHAR(255), IN P21 VARCHAR(255), IN P22 VARCHAR(255), IN P23 VARCHAR(255), IN P24 VARCHAR(255),
  IN P25 VARCHAR(255), IN P26 VARCHAR(255), IN P27 VARCHAR(255), IN P28 VARCHAR(255), IN P29 VARCHAR(255))
BEGIN
  CALL DORVOLIO_PRO_REP_DOC('AR', D2, D3, P1, P2, P3, P4, P7, P8, P9, P10, P5, P6, P11, P12, P13, P14, P15, P16, P17, P18);
  CALL DORVOLIO_PRO_REP_LINE(P19, P20, P21, P22, P23, P24, P25, P26, P27, P28, P29);
  CALL DORVOLIO_PRO_REP_DOC_SHOW('ITEM_M', P1, P2, P3, D4, D5);
END$$
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M002D005_D1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M002D005_D1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(255), IN P5 VARCHAR(255), IN P6 VARCHAR(255), IN P7 VARCHAR(255), IN P8 VARCHAR(255), IN P9 VARCHAR(255),
  IN P10 VARCHAR(255), IN P11 VARCHAR(255), IN P12 VARCHAR(255), IN P13 VARCHAR(255), IN P14 VARCHAR(255),
  IN P15 VARCHAR(255), IN P16 VARCHAR(255), IN P17 VARCHAR(255), IN P18 VARCHAR(255), IN P19 VARCHAR(255),
  IN P20 VARCHAR(255), IN P21 VARCHAR(255), IN P22 VARCHAR(255), IN P23 VARCHAR(255), IN P24 VARCHAR(255),
  IN P25 VARCHAR(255), IN P26 VARCHAR(255), IN P27 VARCHAR(255), IN P28 VARCHAR(255), IN P29 VARCHAR(255))
BEGIN
  CALL DORVOLIO_PRO_REP_DOC('AR', D2, D3, P1, P2, P3, P4, P7, P8, P9, P10, P5, P6, P11, P12, P13, P14, P15, P16, P17, P18);
  CALL DORVOLIO_PRO_REP_LINE(P19, P20, P21, P22, P23, P24, P25, P26, P27, P28, P29);
  CALL DORVOLIO_PRO_REP_DOC_SHOW('ITEM_D', P1, P2, P3, D4, D5);
END$$

-- AR Aging by Due (M002D006): the open invoices of the period per customer by days past due at the
-- period's end (today for All). Criteria as M002D002.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M002D006_M1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M002D006_M1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(255), IN P5 VARCHAR(255), IN P6 VARCHAR(255), IN P7 VARCHAR(255), IN P8 VARCHAR(255), IN P9 VARCHAR(255),
  IN P10 VARCHAR(255), IN P11 VARCHAR(255), IN P12 VARCHAR(255), IN P13 VARCHAR(255), IN P14 VARCHAR(255),
  IN P15 VARCHAR(255), IN P16 VARCHAR(255), IN P17 VARCHAR(255), IN P18 VARCHAR(255))
BEGIN
  CALL DORVOLIO_PRO_REP_DOC('AR', D2, D3, P1, P2, P3, P4, P7, P8, P9, P10, P5, P6, P11, P12, P13, P14, P15, P16, P17, P18);
  CALL DORVOLIO_PRO_REP_DOC_SHOW('DUE_M', P1, P2, P3, D4, D5);
END$$
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M002D006_D1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M002D006_D1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(255), IN P5 VARCHAR(255), IN P6 VARCHAR(255), IN P7 VARCHAR(255), IN P8 VARCHAR(255), IN P9 VARCHAR(255),
  IN P10 VARCHAR(255), IN P11 VARCHAR(255), IN P12 VARCHAR(255), IN P13 VARCHAR(255), IN P14 VARCHAR(255),
  IN P15 VARCHAR(255), IN P16 VARCHAR(255), IN P17 VARCHAR(255), IN P18 VARCHAR(255))
BEGIN
  CALL DORVOLIO_PRO_REP_DOC('AR', D2, D3, P1, P2, P3, P4, P7, P8, P9, P10, P5, P6, P11, P12, P13, P14, P15, P16, P17, P18);
  CALL DORVOLIO_PRO_REP_DOC_SHOW('DUE_D', P1, P2, P3, D4, D5);
END$$

-- AR Invoice Group by Reference (M002D007): the period's invoices per customer and reference; the
-- criteria as M002D002 with the customer at P9..P10 and the reference at P11..P12.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M002D007_M1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M002D007_M1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(255), IN P5 VARCHAR(255), IN P6 VARCHAR(255), IN P7 VARCHAR(255), IN P8 VARCHAR(255), IN P9 VARCHAR(255),
  IN P10 VARCHAR(255), IN P11 VARCHAR(255), IN P12 VARCHAR(255), IN P13 VARCHAR(255), IN P14 VARCHAR(255),
  IN P15 VARCHAR(255), IN P16 VARCHAR(255), IN P17 VARCHAR(255), IN P18 VARCHAR(255))
BEGIN
  CALL DORVOLIO_PRO_REP_DOC('AR', D2, D3, P1, P2, P3, P4, P7, P8, P11, P12, P5, P6, P9, P10, P13, P14, P15, P16, P17, P18);
  CALL DORVOLIO_PRO_REP_DOC_SHOW('REF_M', P1, P2, P3, D4, D5);
END$$
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M002D007_D1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M002D007_D1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(255), IN P5 VARCHAR(255), IN P6 VARCHAR(255), IN P7 VARCHAR(255), IN P8 VARCHAR(255), IN P9 VARCHAR(255),
  IN P10 VARCHAR(255), IN P11 VARCHAR(255), IN P12 VARCHAR(255), IN P13 VARCHAR(255), IN P14 VARCHAR(255),
  IN P15 VARCHAR(255), IN P16 VARCHAR(255), IN P17 VARCHAR(255), IN P18 VARCHAR(255))
BEGIN
  CALL DORVOLIO_PRO_REP_DOC('AR', D2, D3, P1, P2, P3, P4, P7, P8, P11, P12, P5, P6, P9, P10, P13, P14, P15, P16, P17, P18);
  CALL DORVOLIO_PRO_REP_DOC_SHOW('REF_D', P1, P2, P3, D4, D5);
END$$

-- AR Paid Down (M002D008): the period's receipts, a row for each invoice paid (P_ID opens the receipt).
-- Criteria: P1..P3 dates, P4..P5 customer, P6..P7 customer group, P8..P9 document no.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M002D008_M1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M002D008_M1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(255), IN P5 VARCHAR(255), IN P6 VARCHAR(255), IN P7 VARCHAR(255), IN P8 VARCHAR(255), IN P9 VARCHAR(255))
BEGIN
  CALL DORVOLIO_PRO_REP_DOC('AR', D2, D3, P1, P2, P3, 'All', P8, P9, 'All', 'All', 'All', 'All', P4, P5, P6, P7, 'All', 'All', 'All', 'All');
  CALL DORVOLIO_PRO_REP_DOC_SHOW('PAID', P1, P2, P3, D4, D5);
END$$

-- AR Receive Detail (M002D009): the period's invoices, returns and credit notes with lines in the
-- criteria, what is received or used of each and what is left (P_ID and P_MODULE open the detail, _D1:
-- each document and the receipts and refunds that settle it). Criteria as M002D004.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M002D009_M1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M002D009_M1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(255), IN P5 VARCHAR(255), IN P6 VARCHAR(255), IN P7 VARCHAR(255), IN P8 VARCHAR(255), IN P9 VARCHAR(255),
  IN P10 VARCHAR(255), IN P11 VARCHAR(255), IN P12 VARCHAR(255), IN P13 VARCHAR(255), IN P14 VARCHAR(255),
  IN P15 VARCHAR(255), IN P16 VARCHAR(255), IN P17 VARCHAR(255), IN P18 VARCHAR(255), IN P19 VARCHAR(255),
  IN P20 VARCHAR(255), IN P21 VARCHAR(255), IN P22 VARCHAR(255), IN P23 VARCHAR(255), IN P24 VARCHAR(255),
  IN P25 VARCHAR(255), IN P26 VARCHAR(255), IN P27 VARCHAR(255), IN P28 VARCHAR(255), IN P29 VARCHAR(255))
BEGIN
  CALL DORVOLIO_PRO_REP_DOC('AR', D2, D3, P1, P2, P3, P4, P7, P8, P9, P10, P5, P6, P11, P12, P13, P14, P15, P16, P17, P18);
  CALL DORVOLIO_PRO_REP_LINE(P19, P20, P21, P22, P23, P24, P25, P26, P27, P28, P29);
  CALL DORVOLIO_PRO_REP_DOC_SHOW('RECEIVE_M', P1, P2, P3, D4, D5);
END$$
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M002D009_D1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M002D009_D1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(255), IN P5 VARCHAR(255), IN P6 VARCHAR(255), IN P7 VARCHAR(255), IN P8 VARCHAR(255), IN P9 VARCHAR(255),
  IN P10 VARCHAR(255), IN P11 VARCHAR(255), IN P12 VARCHAR(255), IN P13 VARCHAR(255), IN P14 VARCHAR(255),
  IN P15 VARCHAR(255), IN P16 VARCHAR(255), IN P17 VARCHAR(255), IN P18 VARCHAR(255), IN P19 VARCHAR(255),
  IN P20 VARCHAR(255), IN P21 VARCHAR(255), IN P22 VARCHAR(255), IN P23 VARCHAR(255), IN P24 VARCHAR(255),
  IN P25 VARCHAR(255), IN P26 VARCHAR(255), IN P27 VARCHAR(255), IN P28 VARCHAR(255), IN P29 VARCHAR(255))
BEGIN
  CALL DORVOLIO_PRO_REP_DOC('AR', D2, D3, P1, P2, P3, P4, P7, P8, P9, P10, P5, P6, P11, P12, P13, P14, P15, P16, P17, P18);
  CALL DORVOLIO_PRO_REP_LINE(P19, P20, P21, P22, P23, P24, P25, P26, P27, P28, P29);
  CALL DORVOLIO_PRO_REP_DOC_SHOW('RECEIVE_D', P1, P2, P3, D4, D5);
END$$

-- Customer Balance (M002D017): as the Vendor Balance, per customer (P_ID opens the customer).
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M002D017_M1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M002D017_M1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(255), IN P5 VARCHAR(255), IN P6 VARCHAR(255), IN P7 VARCHAR(255))
BEGIN
  CALL DORVOLIO_PRO_REP_DOC('AR', D2, D3, IF(UPPER(COALESCE(P1, 'ALL')) = 'ALL', 'All', 'AS OF'), P2, P3, 'All', 'All', 'All', 'All', 'All', 'All', 'All', P4, P5, P6, P7, 'All', 'All', 'All', 'All');
  CALL DORVOLIO_PRO_REP_DOC_SHOW('BAL', P1, P2, P3, D4, D5);
END$$

-- AR Refund (M002D018): the period's refunds to customers (P_ID opens one). Criteria as M002D008.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M002D018_M1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M002D018_M1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(255), IN P5 VARCHAR(255), IN P6 VARCHAR(255), IN P7 VARCHAR(255), IN P8 VARCHAR(255), IN P9 VARCHAR(255))
BEGIN
  CALL DORVOLIO_PRO_REP_DOC('AR', D2, D3, P1, P2, P3, 'All', P8, P9, 'All', 'All', 'All', 'All', P4, P5, P6, P7, 'All', 'All', 'All', 'All');
  CALL DORVOLIO_PRO_REP_DOC_SHOW('REFUND', P1, P2, P3, D4, D5);
END$$

-- General Ledger Summary (M004D001_M1): the posted lines of accounts P4..P5 in the period
-- P1..P3, one row per account (P_ACC opens its detail). D2..D5 are not used: the journals are in
-- the home currency, the rows in account order.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M004D001_M1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M004D001_M1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(50), IN P5 VARCHAR(50))
BEGIN
  SELECT D.var_accid AS P_ACC, A.var_name AS P_ACC_NAME, SUM(D.dou_debit) AS `Debit`, SUM(D.dou_credit) AS `Credit`,
         SUM(D.dou_debit) - SUM(D.dou_credit) AS `Balance`
    FROM dorvolio_gl_je_det D INNER JOIN dorvolio_gl_je H ON H.int_jid = D.int_jid
    LEFT JOIN dorvolio_mt_acc A ON A.var_id = D.var_accid
   WHERE H.var_status = 'Posted' AND DORVOLIO_FUN_REP_PERIOD(H.dat_date, P1, P2, P3) AND DORVOLIO_FUN_REP_RANGE(D.var_accid, P4, P5)
   GROUP BY D.var_accid, A.var_name
   ORDER BY CASE WHEN D5 <> 'Z-A' THEN D.var_accid END, CASE WHEN D5 = 'Z-A' THEN D.var_accid END DESC;
END$$

-- General Ledger Detail (M004D001_D1): the posted lines of accounts P4..P5 in the period P1..P3
-- with each account's running balance; P_ID opens the journal, P_ACC_NAME the account's detail.
-- P6.. (further criteria of the reports that open it) are not used.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M004D001_D1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M004D001_D1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(50), IN P5 VARCHAR(50))
BEGIN
  SELECT D.var_accid AS P_ACC, A.var_name AS P_ACC_NAME, H.var_id AS P_ID, H.dat_date AS `Date`, H.var_modid AS `Source`,
         H.var_docid AS `Document No`, D.var_desc AS `Description`, D.dou_debit AS `Debit`, D.dou_credit AS `Credit`,
         SUM(D.dou_debit - D.dou_credit) OVER (PARTITION BY D.var_accid ORDER BY H.dat_date, H.int_jid, D.int_line) AS `Balance`
    FROM dorvolio_gl_je_det D INNER JOIN dorvolio_gl_je H ON H.int_jid = D.int_jid
    LEFT JOIN dorvolio_mt_acc A ON A.var_id = D.var_accid
   WHERE H.var_status = 'Posted' AND DORVOLIO_FUN_REP_PERIOD(H.dat_date, P1, P2, P3) AND DORVOLIO_FUN_REP_RANGE(D.var_accid, P4, P5)
   ORDER BY D.var_accid, H.dat_date, H.int_jid, D.int_line;
END$$

DELIMITER ;

-- The reports of inventory (M003), the financial statements (M005) and the membership cards
-- (M010) whose drill-down the viewer has (013_Reports/src/CrystalView.DoubleClickPage.vb, DoubleClickPage):
-- their groups, the reports with their layouts, the administrator's right to preview them and
-- their criteria (P1..Pn in int_line order, as ReportForm passes them).
INSERT IGNORE INTO `dorvolio_sys_rep_mod` (`var_id`, `int_sortor`) VALUES
  ('Inventory Control', 3), ('Financial Statements', 5), ('Membership Card', 10);

INSERT INTO `dorvolio_sys_per_rep` (`var_modid`, `var_group`, `var_name`, `var_desc`, `var_cusid`, `int_sortor`, `var_name_rep`, `var_sd1`, `var_sdso1`) VALUES
  ('M003D001', 'Inventory Control', 'Inventory Movement Lot Detail', 'Stock in and out by location, item and lot, and its lines', '', 301,
   'M003D001_M1.RPT;M003D001_D1.RPT', 'Inventory Movement Lot Summary;Inventory Movement Detail by Location', 'Location,Item;Location,Item'),
  ('M003D002', 'Inventory Control', 'Inventory Movement Detail', 'Stock in and out by location and item', '', 302,
   'M003D002_M1.RPT', 'Inventory Movement Summary', 'Location,Item'),
  ('M003D003', 'Inventory Control', 'Inventory On Hand', 'Stock on hand as of a date by location and item or batch', '', 303,
   'M003D003_M1.RPT;M003D003_M3.RPT;M003D003_M4.RPT', 'Inventory On Hand by Location;Inventory On Hand by Batch;Inventory On Hand Value by Batch',
   'Location,Item;Location,Item;Location,Item'),
  ('M003D004', 'Inventory Control', 'Inventory Balance', 'Opening, in, out and closing stock of a period', '', 304,
   'M003D004_M1.RPT;M003D004_M4.RPT;M003D004_M5.RPT', 'Inventory Balance by Location;Inventory Balance by Batch;Inventory Balance Value by Batch',
   'Location,Item;Location,Item;Location,Item'),
  ('M003D005', 'Inventory Control', 'Item Reorder', 'Items at or below their reorder point', '', 305, 'M003D005_M1.RPT', 'Item Reorder', 'Item,Vendor'),
  ('M005D001', 'Financial Statements', 'Balance Sheet', 'Asset, liability and equity accounts as of a date', '', 501, 'M005D001_M1.RPT', 'Balance Sheet', 'Account'),
  ('M005D002', 'Financial Statements', 'Balance Sheet by Month', 'Month-end balances of a year', '', 502, 'M005D002_M1.RPT', 'Balance Sheet by Month', 'Account'),
  ('M005D004', 'Financial Statements', 'Income Statement', 'Revenue and expense accounts of a period', '', 504, 'M005D004_M1.RPT', 'Income Statement', 'Account'),
  ('M005D005', 'Financial Statements', 'Income Statement by Month', 'Revenue and expense accounts per month of a year', '', 505, 'M005D005_M1.RPT', 'Income Statement by Month', 'Account'),
  ('M005D007', 'Financial Statements', 'Balance Sheet with Previous Year', 'Balance sheet beside the one of a year before', '', 507, 'M005D007_M1.RPT', 'Balance Sheet with Previous Year', 'Account'),
  ('M005D008', 'Financial Statements', 'Balance Sheet by Month with Previous Year', 'Month-end balances beside the balance of a year before', '', 508,
   'M005D008_M1.RPT', 'Balance Sheet by Month with Previous Year', 'Account'),
  ('M005D010', 'Financial Statements', 'Income Statement with Previous Year', 'Income statement beside the one of a year before', '', 510, 'M005D010_M1.RPT', 'Income Statement with Previous Year', 'Account'),
  ('M010D001', 'Membership Card', 'Card History', 'Cards with what was put on and taken off them, and their balance', '', 1001, 'M010D001_M1.RPT', 'Card History', 'Card,Customer'),
  ('M010D002', 'Membership Card', 'Card Transaction', 'Card transactions of a period', '', 1002, 'M010D002_M1.RPT', 'Card Transaction', 'Date,Card'),
  ('M010D003', 'Membership Card', 'Card Transaction History', 'Card transactions with each card''s running balance', '', 1003,
   'M010D003_M3.RPT', 'Card Transaction History All Column (Running Balance)', 'Card')
ON DUPLICATE KEY UPDATE `var_name_rep` = VALUES(`var_name_rep`), `var_sd1` = VALUES(`var_sd1`), `var_sdso1` = VALUES(`var_sdso1`);

INSERT IGNORE INTO `dorvolio_user_per_rep` (`int_id`, `var_modid`, `tin_view`) VALUES
  (1, 'M003D001', 1), (1, 'M003D002', 1), (1, 'M003D003', 1), (1, 'M003D004', 1), (1, 'M003D005', 1), (1, 'M005D001', 1), (1, 'M005D002', 1),
  (1, 'M005D004', 1), (1, 'M005D005', 1), (1, 'M005D007', 1), (1, 'M005D008', 1), (1, 'M005D010', 1), (1, 'M010D001', 1), (1, 'M010D002', 1),
  (1, 'M010D003', 1);

-- The balance sheets are as of the date (P3), the on hand stock too; M003D003's P6 is one item
-- group; M010D001's last two (P6, P7) are the ones its drill-down leaves out.
INSERT IGNORE INTO `dorvolio_sys_dialog_con` (`var_id`, `int_line`, `var_name`, `var_value`, `tin_to`, `tin_all`, `tin_btn`) VALUES
  ('M003D001', 0, 'D_Dates', 'All;Today;This Week;This Month;Last Month;This Year;Last Year;Range', 1, 0, 0),
  ('M003D001', 1, 'T_Location', NULL, 1, 1, 1), ('M003D001', 2, 'T_Item Group', NULL, 1, 1, 1), ('M003D001', 3, 'T_Item', NULL, 1, 1, 1),
  ('M003D002', 0, 'D_Dates', 'All;Today;This Week;This Month;Last Month;This Year;Last Year;Range', 1, 0, 0),
  ('M003D002', 1, 'T_Location', NULL, 1, 1, 1), ('M003D002', 2, 'T_Item Group', NULL, 1, 1, 1), ('M003D002', 3, 'T_Item', NULL, 1, 1, 1),
  ('M003D003', 0, 'D_Dates', 'All;Today;This Week;This Month;Last Month;This Year;Last Year;Range', 0, 0, 0),
  ('M003D003', 1, 'T_Location', NULL, 1, 1, 1), ('M003D003', 2, 'T_Item Group', NULL, 0, 1, 1),
  ('M003D004', 0, 'D_Dates', 'All;Today;This Week;This Month;Last Month;This Year;Last Year;Range', 1, 0, 0),
  ('M003D004', 1, 'T_Location', NULL, 1, 1, 1), ('M003D004', 2, 'T_Item Group', NULL, 1, 1, 1), ('M003D004', 3, 'T_Item', NULL, 1, 1, 1),
  ('M003D005', 0, 'T_Location', NULL, 1, 1, 1), ('M003D005', 1, 'T_Item Group', NULL, 1, 1, 1), ('M003D005', 2, 'T_Item', NULL, 1, 1, 1),
  ('M003D005', 3, 'T_Vendor', NULL, 1, 1, 1),
  ('M005D001', 0, 'D_Dates', 'All;Today;This Week;This Month;Last Month;This Year;Last Year;Range', 0, 0, 0), ('M005D001', 1, 'T_Account', NULL, 1, 1, 1),
  ('M005D002', 0, 'D_Dates', 'All;Today;This Week;This Month;Last Month;This Year;Last Year;Range', 0, 0, 0), ('M005D002', 1, 'T_Account', NULL, 1, 1, 1),
  ('M005D004', 0, 'D_Dates', 'All;Today;This Week;This Month;Last Month;This Year;Last Year;Range', 1, 0, 0), ('M005D004', 1, 'T_Account', NULL, 1, 1, 1),
  ('M005D005', 0, 'D_Dates', 'All;Today;This Week;This Month;Last Month;This Year;Last Year;Range', 1, 0, 0), ('M005D005', 1, 'T_Account', NULL, 1, 1, 1),
  ('M005D007', 0, 'D_Dates', 'All;Today;This Week;This Month;Last Month;This Year;Last Year;Range', 0, 0, 0), ('M005D007', 1, 'T_Account', NULL, 1, 1, 1),
  ('M005D008', 0, 'D_Dates', 'All;Today;This Week;This Month;Last Month;This Year;Last Year;Range', 0, 0, 0), ('M005D008', 1, 'T_Account', NULL, 1, 1, 1),
  ('M005D010', 0, 'D_Dates', 'All;Today;This Week;This Month;Last Month;This Year;Last Year;Range', 1, 0, 0), ('M005D010', 1, 'T_Account', NULL, 1, 1, 1),
  ('M010D001', 0, 'D_Dates', 'All;Today;This Week;This Month;Last Month;This Year;Last Year;Range', 1, 0, 0),
  ('M010D001', 1, 'T_Card', NULL, 1, 1, 1), ('M010D001', 2, 'T_Customer', NULL, 1, 1, 1),
  ('M010D002', 0, 'D_Dates', 'All;Today;This Week;This Month;Last Month;This Year;Last Year;Range', 1, 0, 0), ('M010D002', 1, 'T_Card', NULL, 1, 1, 1),
  ('M010D003', 0, 'D_Dates', 'All;Today;This Week;This Month;Last Month;This Year;Last Year;Range', 1, 0, 0), ('M010D003', 1, 'T_Card', NULL, 1, 1, 1);

DELIMITER $$

-- 1 when date D is before the period the criteria give: a range's P2 ("All" and "AS OF" have
-- nothing before them).
DROP FUNCTION IF EXISTS `DORVOLIO_FUN_REP_BEFORE`$$
CREATE FUNCTION `DORVOLIO_FUN_REP_BEFORE`(D DATETIME, P1 VARCHAR(50), P2 DATETIME) RETURNS TINYINT DETERMINISTIC
RETURN UPPER(COALESCE(P1, 'ALL')) NOT IN ('ALL', 'AS OF') AND DATE(D) < DATE(P2)$$

-- The order of an inventory report's rows: by item, then location, when the sort D4 is "Item",
-- else by location, then item.
DROP FUNCTION IF EXISTS `DORVOLIO_FUN_REP_IC_KEY`$$
CREATE FUNCTION `DORVOLIO_FUN_REP_IC_KEY`(D4 VARCHAR(50), LOC VARCHAR(50), ITE VARCHAR(50)) RETURNS VARCHAR(110) DETERMINISTIC
RETURN IF(D4 = 'Item', CONCAT(ITE, '|', LOC), CONCAT(LOC, '|', ITE))$$

-- The stock ledger (dorvolio_sl_ic_tran) of locations P4..P5, item groups P6..P7 and items
-- P8..P9, per location, item, batch and lot: what was on hand before the period P1..P3 (Opening)
-- and what came in and went out in it, into the temporary table rep_ic_move the inventory
-- summaries read.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_IC_MOVE`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_IC_MOVE`(IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(50), IN P5 VARCHAR(50),
  IN P6 VARCHAR(50), IN P7 VARCHAR(50), IN P8 VARCHAR(50), IN P9 VARCHAR(50))
BEGIN
  DROP TEMPORARY TABLE IF EXISTS rep_ic_move;
  CREATE TEMPORARY TABLE rep_ic_move AS
  SELECT T.var_locid AS P_LOC, L.var_name AS P_LOC_NAME, T.var_itemid AS P_ITE, I.var_name AS P_ITE_NAME, I.var_uomid AS `UOM`,
         T.int_batchno AS P_BATCH, S.var_name AS `Lot`,
         SUM(IF(DORVOLIO_FUN_REP_BEFORE(T.dat_date, P1, P2), T.dou_qty, 0)) AS `Opening`,
         SUM(IF(DORVOLIO_FUN_REP_PERIOD(T.dat_date, P1, P2, P3) AND T.dou_qty > 0, T.dou_qty, 0)) AS `In`,
         SUM(IF(DORVOLIO_FUN_REP_PERIOD(T.dat_date, P1, P2, P3) AND T.dou_qty < 0, -T.dou_qty, 0)) AS `Out`
    FROM dorvolio_sl_ic_tran T LEFT JOIN dorvolio_mt_loc L ON L.var_id = T.var_locid
    LEFT JOIN dorvolio_mt_ite I ON I.var_id = T.var_itemid LEFT JOIN dorvolio_sys_lot S ON S.int_lotid = T.int_lotid
   WHERE DORVOLIO_FUN_REP_RANGE(T.var_locid, P4, P5) AND DORVOLIO_FUN_REP_RANGE(COALESCE(I.var_groupid, ''), P6, P7)
     AND DORVOLIO_FUN_REP_RANGE(T.var_itemid, P8, P9)
     AND (DORVOLIO_FUN_REP_BEFORE(T.dat_date, P1, P2) OR DORVOLIO_FUN_REP_PERIOD(T.dat_date, P1, P2, P3))
   GROUP BY T.var_locid, L.var_name, T.var_itemid, I.var_name, I.var_uomid, T.int_batchno, IFNULL(T.int_lotid, 0), S.var_name;
END$$

-- Inventory Movement Lot Summary (M003D001_M1): what came in and went out in the period P1..P3
-- per location, item and lot (criteria as DORVOLIO_PRO_REP_IC_MOVE); a location's name opens its
-- lines (M003D001_D1), another field the lines of the location's item.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M003D001_M1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M003D001_M1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(50), IN P5 VARCHAR(50), IN P6 VARCHAR(50), IN P7 VARCHAR(50),
  IN P8 VARCHAR(50), IN P9 VARCHAR(50))
BEGIN
  CALL DORVOLIO_PRO_REP_IC_MOVE(P1, P2, P3, P4, P5, P6, P7, P8, P9);
  SELECT P_LOC, P_LOC AS P_LOC_1, P_LOC_NAME, P_ITE, P_ITE AS P_ITE_1, P_ITE_NAME, `Lot`, `UOM`, SUM(`In`) AS `In`, SUM(`Out`) AS `Out`
    FROM rep_ic_move GROUP BY P_LOC, P_LOC_NAME, P_ITE, P_ITE_NAME, `Lot`, `UOM` HAVING `In` <> 0 OR `Out` <> 0
   ORDER BY CASE WHEN D5 <> 'Z-A' THEN DORVOLIO_FUN_REP_IC_KEY(D4, P_LOC, P_ITE) END, CASE WHEN D5 = 'Z-A' THEN DORVOLIO_FUN_REP_IC_KEY(D4, P_LOC, P_ITE) END DESC, `Lot`;
  DROP TEMPORARY TABLE rep_ic_move;
END$$

-- Inventory Movement Detail by Location (M003D001_D1_1): the stock ledger lines of locations
-- P4..P5, item groups P6..P7, items P8..P9 and batches P18..P19 in the period P1..P3, each with
-- the balance of its location's item (of its batch when the batch is given) from what was on hand
-- before; P_MODULE and P_ID open the document. P10..P17 and P20 (further criteria of the reports
-- that open it) are not used.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M003D001_D1_1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M003D001_D1_1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(50), IN P5 VARCHAR(50), IN P6 VARCHAR(50), IN P7 VARCHAR(50),
  IN P8 VARCHAR(50), IN P9 VARCHAR(50), IN P18 VARCHAR(50), IN P19 VARCHAR(50))
BEGIN
  SELECT X.P_LOC, X.P_LOC_NAME, X.P_ITE, X.P_ITE_NAME, X.`Date`, X.P_MODULE, X.P_ID, X.P_BATCH, X.`Lot`, X.`In`, X.`Out`, X.`Balance`,
         X.`Unit Cost`, X.`Amount`
    FROM (SELECT T.var_locid AS P_LOC, L.var_name AS P_LOC_NAME, T.var_itemid AS P_ITE, I.var_name AS P_ITE_NAME, T.dat_date AS `Date`,
                 T.var_modid AS P_MODULE, T.var_docid AS P_ID, T.int_batchno AS P_BATCH, S.var_name AS `Lot`, T.int_id,
                 GREATEST(T.dou_qty, 0) AS `In`, GREATEST(-T.dou_qty, 0) AS `Out`,
                 SUM(T.dou_qty) OVER (PARTITION BY T.var_locid, T.var_itemid ORDER BY T.dat_date, T.int_id) AS `Balance`,
                 T.dou_cost AS `Unit Cost`, T.dou_qty * T.dou_cost AS `Amount`, DORVOLIO_FUN_REP_PERIOD(T.dat_date, P1, P2, P3) AS V_IN
            FROM dorvolio_sl_ic_tran T LEFT JOIN dorvolio_mt_loc L ON L.var_id = T.var_locid
            LEFT JOIN dorvolio_mt_ite I ON I.var_id = T.var_itemid LEFT JOIN dorvolio_sys_lot S ON S.int_lotid = T.int_lotid
           WHERE DORVOLIO_FUN_REP_RANGE(T.var_locid, P4, P5) AND DORVOLIO_FUN_REP_RANGE(COALESCE(I.var_groupid, ''), P6, P7)
             AND DORVOLIO_FUN_REP_RANGE(T.var_itemid, P8, P9)
             AND (COALESCE(P18, '') IN ('', 'All') OR T.int_batchno >= P18) AND (COALESCE(P19, '') IN ('', 'All') OR T.int_batchno <= P19)
             AND (DORVOLIO_FUN_REP_BEFORE(T.dat_date, P1, P2) OR DORVOLIO_FUN_REP_PERIOD(T.dat_date, P1, P2, P3))) X
   WHERE X.V_IN = 1
   ORDER BY CASE WHEN D5 <> 'Z-A' THEN DORVOLIO_FUN_REP_IC_KEY(D4, X.P_LOC, X.P_ITE) END,
            CASE WHEN D5 = 'Z-A' THEN DORVOLIO_FUN_REP_IC_KEY(D4, X.P_LOC, X.P_ITE) END DESC, X.`Date`, X.int_id;
END$$

-- Inventory Movement Detail by Location (M003D001_D1): as M003D001_D1_1, of every batch.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M003D001_D1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M003D001_D1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(50), IN P5 VARCHAR(50), IN P6 VARCHAR(50), IN P7 VARCHAR(50),
  IN P8 VARCHAR(50), IN P9 VARCHAR(50))
BEGIN
  CALL DORVOLIO_PRO_REP_RPT_M003D001_D1_1(D1, D2, D3, D4, D5, P1, P2, P3, P4, P5, P6, P7, P8, P9, 'All', 'All');
END$$

-- Inventory Movement Summary (M003D002_M1): as M003D001_M1 per location and item.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M003D002_M1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M003D002_M1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(50), IN P5 VARCHAR(50), IN P6 VARCHAR(50), IN P7 VARCHAR(50),
  IN P8 VARCHAR(50), IN P9 VARCHAR(50))
BEGIN
  CALL DORVOLIO_PRO_REP_IC_MOVE(P1, P2, P3, P4, P5, P6, P7, P8, P9);
  SELECT P_LOC, P_LOC AS P_LOC_1, P_LOC_NAME, P_ITE, P_ITE AS P_ITE_1, P_ITE_NAME, `UOM`, SUM(`In`) AS `In`, SUM(`Out`) AS `Out`
    FROM rep_ic_move GROUP BY P_LOC, P_LOC_NAME, P_ITE, P_ITE_NAME, `UOM` HAVING `In` <> 0 OR `Out` <> 0
   ORDER BY CASE WHEN D5 <> 'Z-A' THEN DORVOLIO_FUN_REP_IC_KEY(D4, P_LOC, P_ITE) END, CASE WHEN D5 = 'Z-A' THEN DORVOLIO_FUN_REP_IC_KEY(D4, P_LOC, P_ITE) END DESC;
  DROP TEMPORARY TABLE rep_ic_move;
END$$


-- Inventory On Hand (M003D003_M1 by location and item, _M3 by batch, _M4 by batch with the
-- batch's unit cost and value): the stock of locations P4..P5 and item group P6 as of P3 (P1
-- "All": of every move). A location's or item's name opens the location's (item's) lines
-- (M003D001_D1), another field those of the item (_M3, _M4: of the batch, M003D001_D1_1).
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M003D003_M1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M003D003_M1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(50), IN P5 VARCHAR(50), IN P6 VARCHAR(50))
BEGIN
  CALL DORVOLIO_PRO_REP_IC_MOVE(IF(UPPER(P1) = 'ALL', 'All', 'AS OF'), P2, P3, P4, P5, P6, P6, 'All', 'All');
  SELECT P_LOC, P_LOC AS P_LOC_1, P_LOC_NAME, P_ITE, P_ITE AS P_ITE_1, P_ITE_NAME, `UOM`, SUM(`In` - `Out`) AS `On Hand`
    FROM rep_ic_move GROUP BY P_LOC, P_LOC_NAME, P_ITE, P_ITE_NAME, `UOM` HAVING `On Hand` <> 0
   ORDER BY CASE WHEN D5 <> 'Z-A' THEN DORVOLIO_FUN_REP_IC_KEY(D4, P_LOC, P_ITE) END, CASE WHEN D5 = 'Z-A' THEN DORVOLIO_FUN_REP_IC_KEY(D4, P_LOC, P_ITE) END DESC;
  DROP TEMPORARY TABLE rep_ic_move;
END$$

DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M003D003_M3`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M003D003_M3`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(50), IN P5 VARCHAR(50), IN P6 VARCHAR(50))
BEGIN
  CALL DORVOLIO_PRO_REP_IC_MOVE(IF(UPPER(P1) = 'ALL', 'All', 'AS OF'), P2, P3, P4, P5, P6, P6, 'All', 'All');
  SELECT P_LOC, P_LOC AS P_LOC_1, P_LOC_NAME, P_ITE, P_ITE AS P_ITE_1, P_ITE_NAME, P_BATCH, `Lot`, `UOM`, `In` - `Out` AS `On Hand`
    FROM rep_ic_move WHERE `In` <> `Out`
   ORDER BY CASE WHEN D5 <> 'Z-A' THEN DORVOLIO_FUN_REP_IC_KEY(D4, P_LOC, P_ITE) END, CASE WHEN D5 = 'Z-A' THEN DORVOLIO_FUN_REP_IC_KEY(D4, P_LOC, P_ITE) END DESC, P_BATCH;
  DROP TEMPORARY TABLE rep_ic_move;
END$$

DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M003D003_M4`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M003D003_M4`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(50), IN P5 VARCHAR(50), IN P6 VARCHAR(50))
BEGIN
  CALL DORVOLIO_PRO_REP_IC_MOVE(IF(UPPER(P1) = 'ALL', 'All', 'AS OF'), P2, P3, P4, P5, P6, P6, 'All', 'All');
  SELECT X.*, X.`On Hand` * X.`Unit Cost` AS `Value`
    FROM (SELECT M.P_LOC, M.P_LOC AS P_LOC_1, M.P_LOC_NAME, M.P_ITE, M.P_ITE AS P_ITE_1, M.P_ITE_NAME, M.P_BATCH, M.`Lot`, M.`UOM`, M.`In` - M.`Out` AS `On Hand`,
                 (SELECT MAX(B.dou_cost) FROM dorvolio_sl_ic_batch B WHERE B.var_itemid = M.P_ITE AND B.var_locid = M.P_LOC AND B.int_batchno = M.P_BATCH) AS `Unit Cost`
            FROM rep_ic_move M WHERE M.`In` <> M.`Out`) X
   ORDER BY CASE WHEN D5 <> 'Z-A' THEN DORVOLIO_FUN_REP_IC_KEY(D4, X.P_LOC, X.P_ITE) END, CASE WHEN D5 = 'Z-A' THEN DORVOLIO_FUN_REP_IC_KEY(D4, X.P_LOC, X.P_ITE) END DESC, X.P_BATCH;
  DROP TEMPORARY TABLE rep_ic_move;
END$$

-- Inventory Balance (M003D004_M1 by location and item, _M4 by batch, _M5 by batch with the batch's
-- unit cost and the closing value): opening, in, out and closing stock of the period P1..P3
-- (criteria as DORVOLIO_PRO_REP_IC_MOVE). The fields open the lines as M003D003's do, of the period.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M003D004_M1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M003D004_M1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(50), IN P5 VARCHAR(50), IN P6 VARCHAR(50), IN P7 VARCHAR(50),
  IN P8 VARCHAR(50), IN P9 VARCHAR(50))
BEGIN
  CALL DORVOLIO_PRO_REP_IC_MOVE(P1, P2, P3, P4, P5, P6, P7, P8, P9);
  SELECT P_LOC, P_LOC AS P_LOC_1, P_LOC_NAME, P_ITE, P_ITE AS P_ITE_1, P_ITE_NAME, `UOM`, SUM(`Opening`) AS `Opening`, SUM(`In`) AS `In`,
         SUM(`Out`) AS `Out`, SUM(`Opening` + `In` - `Out`) AS `Closing`
    FROM rep_ic_move GROUP BY P_LOC, P_LOC_NAME, P_ITE, P_ITE_NAME, `UOM` HAVING `Opening` <> 0 OR `In` <> 0 OR `Out` <> 0
   ORDER BY CASE WHEN D5 <> 'Z-A' THEN DORVOLIO_FUN_REP_IC_KEY(D4, P_LOC, P_ITE) END, CASE WHEN D5 = 'Z-A' THEN DORVOLIO_FUN_REP_IC_KEY(D4, P_LOC, P_ITE) END DESC;
  DROP TEMPORARY TABLE rep_ic_move;
END$$

DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M003D004_M4`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M003D004_M4`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(50), IN P5 VARCHAR(50), IN P6 VARCHAR(50), IN P7 VARCHAR(50),
  IN P8 VARCHAR(50), IN P9 VARCHAR(50))
BEGIN
  CALL DORVOLIO_PRO_REP_IC_MOVE(P1, P2, P3, P4, P5, P6, P7, P8, P9);
  SELECT P_LOC, P_LOC AS P_LOC_1, P_LOC_NAME, P_ITE, P_ITE AS P_ITE_1, P_ITE_NAME, P_BATCH, `Lot`, `UOM`, `Opening`, `In`, `Out`,
         `Opening` + `In` - `Out` AS `Closing`
    FROM rep_ic_move WHERE `Opening` <> 0 OR `In` <> 0 OR `Out` <> 0
   ORDER BY CASE WHEN D5 <> 'Z-A' THEN DORVOLIO_FUN_REP_IC_KEY(D4, P_LOC, P_ITE) END, CASE WHEN D5 = 'Z-A' THEN DORVOLIO_FUN_REP_IC_KEY(D4, P_LOC, P_ITE) END DESC, P_BATCH;
  DROP TEMPORARY TABLE rep_ic_move;
END$$

DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M003D004_M5`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M003D004_M5`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(50), IN P5 VARCHAR(50), IN P6 VARCHAR(50), IN P7 VARCHAR(50),
  IN P8 VARCHAR(50), IN P9 VARCHAR(50))
BEGIN
  CALL DORVOLIO_PRO_REP_IC_MOVE(P1, P2, P3, P4, P5, P6, P7, P8, P9);
  SELECT X.*, X.`Closing` * X.`Unit Cost` AS `Value`
    FROM (SELECT M.P_LOC, M.P_LOC AS P_LOC_1, M.P_LOC_NAME, M.P_ITE, M.P_ITE AS P_ITE_1, M.P_ITE_NAME, M.P_BATCH, M.`Lot`, M.`UOM`, M.`Opening`, M.`In`, M.`Out`,
                 M.`Opening` + M.`In` - M.`Out` AS `Closing`,
                 (SELECT MAX(B.dou_cost) FROM dorvolio_sl_ic_batch B WHERE B.var_itemid = M.P_ITE AND B.var_locid = M.P_LOC AND B.int_batchno = M.P_BATCH) AS `Unit Cost`
            FROM rep_ic_move M WHERE M.`Opening` <> 0 OR M.`In` <> 0 OR M.`Out` <> 0) X
   ORDER BY CASE WHEN D5 <> 'Z-A' THEN DORVOLIO_FUN_REP_IC_KEY(D4, X.P_LOC, X.P_ITE) END, CASE WHEN D5 = 'Z-A' THEN DORVOLIO_FUN_REP_IC_KEY(D4, X.P_LOC, X.P_ITE) END DESC, X.P_BATCH;
  DROP TEMPORARY TABLE rep_ic_move;
END$$

-- Item Reorder (M003D005_M1): the active items of item groups P3..P4, items P5..P6 and vendors
-- P7..P8 that have a reorder point and hold no more than it in locations P1..P2; P_ITE opens the
-- item. Sorted by D4 (Item, Vendor).
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M003D005_M1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M003D005_M1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 VARCHAR(50), IN P4 VARCHAR(50), IN P5 VARCHAR(50), IN P6 VARCHAR(50), IN P7 VARCHAR(50),
  IN P8 VARCHAR(50))
BEGIN
  SELECT I.var_id AS P_ITE, I.var_name AS P_ITE_NAME, I.var_groupid AS `Item Group`, I.var_uomid AS `UOM`, I.var_venid AS `Vendor`,
         V.var_name AS `Vendor Name`, COALESCE(SUM(B.dou_qty), 0) * 1e0 AS `On Hand`, I.dou_order_pt AS `Reorder Point`, I.dou_order_qty AS `Reorder Qty`
    FROM dorvolio_mt_ite I LEFT JOIN dorvolio_sl_ic_batch B ON B.var_itemid = I.var_id AND DORVOLIO_FUN_REP_RANGE(B.var_locid, P1, P2)
    LEFT JOIN dorvolio_mt_ven V ON V.var_id = I.var_venid
   WHERE I.dou_order_pt > 0 AND COALESCE(I.tin_inactive, 0) = 0 AND DORVOLIO_FUN_REP_RANGE(COALESCE(I.var_groupid, ''), P3, P4)
     AND DORVOLIO_FUN_REP_RANGE(I.var_id, P5, P6) AND DORVOLIO_FUN_REP_RANGE(COALESCE(I.var_venid, ''), P7, P8)
   GROUP BY I.var_id, I.var_name, I.var_groupid, I.var_uomid, I.var_venid, V.var_name, I.dou_order_pt, I.dou_order_qty
  HAVING `On Hand` <= I.dou_order_pt
   ORDER BY CASE WHEN D5 <> 'Z-A' THEN IF(D4 = 'Vendor', CONCAT(COALESCE(I.var_venid, ''), '|', I.var_id), I.var_id) END,
            CASE WHEN D5 = 'Z-A' THEN IF(D4 = 'Vendor', CONCAT(COALESCE(I.var_venid, ''), '|', I.var_id), I.var_id) END DESC;
END$$

-- +1 for the accounts whose balance is a debit (types 1-6 assets, 12, 13, 15 costs and expenses of
-- dorvolio_mt_acc_type), -1 for the others, so that a statement shows each balance on its side.
DROP FUNCTION IF EXISTS `DORVOLIO_FUN_REP_ACC_SIGN`$$
CREATE FUNCTION `DORVOLIO_FUN_REP_ACC_SIGN`(T INT) RETURNS INT DETERMINISTIC
RETURN IF(T IN (1, 2, 3, 4, 5, 6, 12, 13, 15), 1, -1)$$

-- The month column (M1..M12, of the year of P3) a posted date D adds to in a statement by month,
-- as the drill-down opens that month: in an income statement (P_IS = 1) the month of D, up to P3
-- in P3's month (0: none); in a balance sheet the first month-end balance it is in (1 for an
-- earlier year, 13: none).
DROP FUNCTION IF EXISTS `DORVOLIO_FUN_REP_MONTH`$$
CREATE FUNCTION `DORVOLIO_FUN_REP_MONTH`(D DATETIME, P3 DATETIME, P_IS TINYINT) RETURNS INT DETERMINISTIC
RETURN CASE WHEN YEAR(D) <> YEAR(P3) THEN IF(P_IS = 1, 0, IF(YEAR(D) < YEAR(P3), 1, 13))
            WHEN MONTH(D) = MONTH(P3) AND DATE(D) > DATE(P3) THEN IF(P_IS = 1, 0, MONTH(D) + 1) ELSE MONTH(D) END$$

-- The balances of the asset, liability and equity accounts P4..P5 (types 1-10) as of P3 (P1 "All":
-- of every posted line), and as of the same date a year before, into the temporary table rep_gl_bs
-- the balance sheets read (M005D001_M1, M005D007_M1). The revenue and expense accounts (11-15) give
-- one equity line, the earnings up to that date (Net Profit (Loss), no account).
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_GL_BS`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_GL_BS`(IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(50), IN P5 VARCHAR(50))
BEGIN
  DROP TEMPORARY TABLE IF EXISTS rep_gl_bs;
  CREATE TEMPORARY TABLE rep_gl_bs AS
  SELECT A.int_typeid, T.var_name AS `Type`, A.P_ACC, A.var_name AS P_ACC_NAME,
         DORVOLIO_FUN_REP_ACC_SIGN(A.int_typeid) * SUM(D.dou_debit - D.dou_credit) AS `Amount`,
         DORVOLIO_FUN_REP_ACC_SIGN(A.int_typeid) * SUM(IF(DATE(H.dat_date) <= DATE(P3) - INTERVAL 1 YEAR, D.dou_debit - D.dou_credit, 0)) AS `Previous Year`
    FROM dorvolio_gl_je_det D INNER JOIN dorvolio_gl_je H ON H.int_jid = D.int_jid
    INNER JOIN (SELECT var_id, IF(int_typeid > 10, NULL, var_id) AS P_ACC, IF(int_typeid > 10, 'Net Profit (Loss)', var_name) AS var_name,
               LEAST(int_typeid, 10) AS int_typeid FROM dorvolio_mt_acc) A ON A.var_id = D.var_accid LEFT JOIN dorvolio_mt_acc_type T ON T.var_id = A.int_typeid
   WHERE H.var_status = 'Posted' AND A.int_typeid BETWEEN 1 AND 10 AND DORVOLIO_FUN_REP_RANGE(D.var_accid, P4, P5)
     AND DORVOLIO_FUN_REP_PERIOD(H.dat_date, IF(UPPER(P1) = 'ALL', 'All', 'AS OF'), P2, P3)
   GROUP BY A.int_typeid, T.var_name, A.P_ACC, A.var_name;
END$$

-- Balance Sheet (M005D001_M1): the balances of DORVOLIO_PRO_REP_GL_BS; a row opens the account's
-- detail as of that date (M004D001_D1). D4 is "Account", D5 A-Z / Z-A within each type.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M005D001_M1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M005D001_M1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(50), IN P5 VARCHAR(50))
BEGIN
  CALL DORVOLIO_PRO_REP_GL_BS(P1, P2, P3, P4, P5);
  SELECT `Type`, P_ACC, P_ACC_NAME, `Amount` FROM rep_gl_bs
   ORDER BY int_typeid, CASE WHEN D5 <> 'Z-A' THEN P_ACC END, CASE WHEN D5 = 'Z-A' THEN P_ACC END DESC;
  DROP TEMPORARY TABLE rep_gl_bs;
END$$

-- Balance Sheet with Previous Year (M005D007_M1): as M005D001_M1, with each balance as of the same
-- date a year before.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M005D007_M1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M005D007_M1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(50), IN P5 VARCHAR(50))
BEGIN
  CALL DORVOLIO_PRO_REP_GL_BS(P1, P2, P3, P4, P5);
  SELECT `Type`, P_ACC, P_ACC_NAME, `Amount`, `Previous Year` FROM rep_gl_bs
   ORDER BY int_typeid, CASE WHEN D5 <> 'Z-A' THEN P_ACC END, CASE WHEN D5 = 'Z-A' THEN P_ACC END DESC;
  DROP TEMPORARY TABLE rep_gl_bs;
END$$

-- The balances of the asset, liability and equity accounts P4..P5 at each month end (M1..M12) of
-- the year of P3, P3 itself in its month, and as of P3 a year before, into the temporary table
-- rep_gl_bs the balance sheets by month read (M005D002_M1, M005D008_M1); the earnings as in
-- DORVOLIO_PRO_REP_GL_BS.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_GL_BS_MONTH`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_GL_BS_MONTH`(IN P3 DATETIME, IN P4 VARCHAR(50), IN P5 VARCHAR(50))
BEGIN
  DROP TEMPORARY TABLE IF EXISTS rep_gl_bs;
  CREATE TEMPORARY TABLE rep_gl_bs AS
  SELECT A.int_typeid, T.var_name AS `Type`, A.P_ACC, A.var_name AS P_ACC_NAME,
         DORVOLIO_FUN_REP_ACC_SIGN(A.int_typeid) * SUM(IF(X.K <= 1, X.X, 0)) AS M1, DORVOLIO_FUN_REP_ACC_SIGN(A.int_typeid) * SUM(IF(X.K <= 2, X.X, 0)) AS M2,
         DORVOLIO_FUN_REP_ACC_SIGN(A.int_typeid) * SUM(IF(X.K <= 3, X.X, 0)) AS M3, DORVOLIO_FUN_REP_ACC_SIGN(A.int_typeid) * SUM(IF(X.K <= 4, X.X, 0)) AS M4,
         DORVOLIO_FUN_REP_ACC_SIGN(A.int_typeid) * SUM(IF(X.K <= 5, X.X, 0)) AS M5, DORVOLIO_FUN_REP_ACC_SIGN(A.int_typeid) * SUM(IF(X.K <= 6, X.X, 0)) AS M6,
         DORVOLIO_FUN_REP_ACC_SIGN(A.int_typeid) * SUM(IF(X.K <= 7, X.X, 0)) AS M7, DORVOLIO_FUN_REP_ACC_SIGN(A.int_typeid) * SUM(IF(X.K <= 8, X.X, 0)) AS M8,
         DORVOLIO_FUN_REP_ACC_SIGN(A.int_typeid) * SUM(IF(X.K <= 9, X.X, 0)) AS M9, DORVOLIO_FUN_REP_ACC_SIGN(A.int_typeid) * SUM(IF(X.K <= 10, X.X, 0)) AS M10,
         DORVOLIO_FUN_REP_ACC_SIGN(A.int_typeid) * SUM(IF(X.K <= 11, X.X, 0)) AS M11, DORVOLIO_FUN_REP_ACC_SIGN(A.int_typeid) * SUM(IF(X.K <= 12, X.X, 0)) AS M12,
         DORVOLIO_FUN_REP_ACC_SIGN(A.int_typeid) * SUM(IF(DATE(X.dat_date) <= DATE(P3) - INTERVAL 1 YEAR, X.X, 0)) AS `Previous Year`
    FROM (SELECT D.var_accid AS P_ACC, H.dat_date, DORVOLIO_FUN_REP_MONTH(H.dat_date, P3, 0) AS K, D.dou_debit - D.dou_credit AS X
            FROM dorvolio_gl_je_det D INNER JOIN dorvolio_gl_je H ON H.int_jid = D.int_jid
           WHERE H.var_status = 'Posted' AND DORVOLIO_FUN_REP_RANGE(D.var_accid, P4, P5)) X
    INNER JOIN (SELECT var_id, IF(int_typeid > 10, NULL, var_id) AS P_ACC, IF(int_typeid > 10, 'Net Profit (Loss)', var_name) AS var_name,
               LEAST(int_typeid, 10) AS int_typeid FROM dorvolio_mt_acc) A ON A.var_id = X.P_ACC LEFT JOIN dorvolio_mt_acc_type T ON T.var_id = A.int_typeid
   WHERE A.int_typeid BETWEEN 1 AND 10 AND X.K <= 12
   GROUP BY A.int_typeid, T.var_name, A.P_ACC, A.var_name;
END$$

-- Balance Sheet by Month (M005D002_M1): the month-end balances of DORVOLIO_PRO_REP_GL_BS_MONTH; a
-- month opens the account's detail as of that month end, the account's name as of P3.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M005D002_M1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M005D002_M1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(50), IN P5 VARCHAR(50))
BEGIN
  CALL DORVOLIO_PRO_REP_GL_BS_MONTH(P3, P4, P5);
  SELECT `Type`, P_ACC, P_ACC_NAME, M1, M2, M3, M4, M5, M6, M7, M8, M9, M10, M11, M12 FROM rep_gl_bs
   ORDER BY int_typeid, CASE WHEN D5 <> 'Z-A' THEN P_ACC END, CASE WHEN D5 = 'Z-A' THEN P_ACC END DESC;
  DROP TEMPORARY TABLE rep_gl_bs;
END$$

-- Balance Sheet by Month with Previous Year (M005D008_M1): as M005D002_M1, with each balance as of
-- P3 a year before.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M005D008_M1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M005D008_M1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(50), IN P5 VARCHAR(50))
BEGIN
  CALL DORVOLIO_PRO_REP_GL_BS_MONTH(P3, P4, P5);
  SELECT `Type`, P_ACC, P_ACC_NAME, M1, M2, M3, M4, M5, M6, M7, M8, M9, M10, M11, M12, `Previous Year` FROM rep_gl_bs
   ORDER BY int_typeid, CASE WHEN D5 <> 'Z-A' THEN P_ACC END, CASE WHEN D5 = 'Z-A' THEN P_ACC END DESC;
  DROP TEMPORARY TABLE rep_gl_bs;
END$$

-- Income Statement (M005D004_M1): T0 the revenue and expense accounts P4..P5 (types 11-15) with
-- what they took in the period P1..P3, revenue as credit and expenses as debit balances; a row
-- opens the account's detail of the period (M004D001_D1). T1 the net profit (P_PL), which opens
-- this statement again.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M005D004_M1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M005D004_M1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(50), IN P5 VARCHAR(50))
BEGIN
  SELECT T.var_name AS `Type`, D.var_accid AS P_ACC, A.var_name AS P_ACC_NAME,
         DORVOLIO_FUN_REP_ACC_SIGN(A.int_typeid) * SUM(D.dou_debit - D.dou_credit) AS `Amount`
    FROM dorvolio_gl_je_det D INNER JOIN dorvolio_gl_je H ON H.int_jid = D.int_jid
    INNER JOIN dorvolio_mt_acc A ON A.var_id = D.var_accid LEFT JOIN dorvolio_mt_acc_type T ON T.var_id = A.int_typeid
   WHERE H.var_status = 'Posted' AND A.int_typeid BETWEEN 11 AND 15 AND DORVOLIO_FUN_REP_RANGE(D.var_accid, P4, P5)
     AND DORVOLIO_FUN_REP_PERIOD(H.dat_date, P1, P2, P3)
   GROUP BY A.int_typeid, T.var_name, D.var_accid, A.var_name
   ORDER BY A.int_typeid, CASE WHEN D5 <> 'Z-A' THEN D.var_accid END, CASE WHEN D5 = 'Z-A' THEN D.var_accid END DESC;
  SELECT 'Net Profit (Loss)' AS P_PL_NAME, COALESCE(SUM(D.dou_credit - D.dou_debit), 0) AS P_PL
    FROM dorvolio_gl_je_det D INNER JOIN dorvolio_gl_je H ON H.int_jid = D.int_jid INNER JOIN dorvolio_mt_acc A ON A.var_id = D.var_accid
   WHERE H.var_status = 'Posted' AND A.int_typeid BETWEEN 11 AND 15 AND DORVOLIO_FUN_REP_RANGE(D.var_accid, P4, P5)
     AND DORVOLIO_FUN_REP_PERIOD(H.dat_date, P1, P2, P3);
END$$

-- Income Statement with Previous Year (M005D010_M1): as M005D004_M1, with the same period a year
-- before (none for P1 "All"); the net profit opens the Income Statement (M005D004_M1).
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M005D010_M1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M005D010_M1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(50), IN P5 VARCHAR(50))
BEGIN
  DECLARE V_PY TINYINT DEFAULT UPPER(COALESCE(P1, 'ALL')) <> 'ALL';
  SELECT T.var_name AS `Type`, D.var_accid AS P_ACC, A.var_name AS P_ACC_NAME,
         DORVOLIO_FUN_REP_ACC_SIGN(A.int_typeid) * SUM(IF(DORVOLIO_FUN_REP_PERIOD(H.dat_date, P1, P2, P3), D.dou_debit - D.dou_credit, 0)) AS `Amount`,
         IF(V_PY, DORVOLIO_FUN_REP_ACC_SIGN(A.int_typeid) * SUM(IF(DORVOLIO_FUN_REP_PERIOD(H.dat_date + INTERVAL 1 YEAR, P1, P2, P3), D.dou_debit - D.dou_credit, 0)), NULL) AS `Previous Year`
    FROM dorvolio_gl_je_det D INNER JOIN dorvolio_gl_je H ON H.int_jid = D.int_jid
    INNER JOIN dorvolio_mt_acc A ON A.var_id = D.var_accid LEFT JOIN dorvolio_mt_acc_type T ON T.var_id = A.int_typeid
   WHERE H.var_status = 'Posted' AND A.int_typeid BETWEEN 11 AND 15 AND DORVOLIO_FUN_REP_RANGE(D.var_accid, P4, P5)
     AND (DORVOLIO_FUN_REP_PERIOD(H.dat_date, P1, P2, P3) OR V_PY AND DORVOLIO_FUN_REP_PERIOD(H.dat_date + INTERVAL 1 YEAR, P1, P2, P3))
   GROUP BY A.int_typeid, T.var_name, D.var_accid, A.var_name
   ORDER BY A.int_typeid, CASE WHEN D5 <> 'Z-A' THEN D.var_accid END, CASE WHEN D5 = 'Z-A' THEN D.var_accid END DESC;
  SELECT 'Net Profit (Loss)' AS P_PL_NAME, COALESCE(SUM(IF(DORVOLIO_FUN_REP_PERIOD(H.dat_date, P1, P2, P3), D.dou_credit - D.dou_debit, 0)), 0) AS P_PL,
         IF(V_PY, COALESCE(SUM(IF(DORVOLIO_FUN_REP_PERIOD(H.dat_date + INTERVAL 1 YEAR, P1, P2, P3), D.dou_credit - D.dou_debit, 0)), 0), NULL) AS `Previous Year`
    FROM dorvolio_gl_je_det D INNER JOIN dorvolio_gl_je H ON H.int_jid = D.int_jid INNER JOIN dorvolio_mt_acc A ON A.var_id = D.var_accid
   WHERE H.var_status = 'Posted' AND A.int_typeid BETWEEN 11 AND 15 AND DORVOLIO_FUN_REP_RANGE(D.var_accid, P4, P5);
END$$

-- Income Statement by Month (M005D005_M1): what the revenue and expense accounts P4..P5 took in
-- each month (M1..M12) of the year of P3, up to P3 in its month, and in the period (P_ACC_TOTAL:
-- from the first of P2's month to P3, P1 "All": the year of P3); a month or the total opens the
-- account's detail of that month or period.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M005D005_M1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M005D005_M1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(50), IN P5 VARCHAR(50))
BEGIN
  SELECT T.var_name AS `Type`, X.P_ACC, A.var_name AS P_ACC_NAME,
         DORVOLIO_FUN_REP_ACC_SIGN(A.int_typeid) * SUM(IF(X.K = 1, X.X, 0)) AS M1, DORVOLIO_FUN_REP_ACC_SIGN(A.int_typeid) * SUM(IF(X.K = 2, X.X, 0)) AS M2,
         DORVOLIO_FUN_REP_ACC_SIGN(A.int_typeid) * SUM(IF(X.K = 3, X.X, 0)) AS M3, DORVOLIO_FUN_REP_ACC_SIGN(A.int_typeid) * SUM(IF(X.K = 4, X.X, 0)) AS M4,
         DORVOLIO_FUN_REP_ACC_SIGN(A.int_typeid) * SUM(IF(X.K = 5, X.X, 0)) AS M5, DORVOLIO_FUN_REP_ACC_SIGN(A.int_typeid) * SUM(IF(X.K = 6, X.X, 0)) AS M6,
         DORVOLIO_FUN_REP_ACC_SIGN(A.int_typeid) * SUM(IF(X.K = 7, X.X, 0)) AS M7, DORVOLIO_FUN_REP_ACC_SIGN(A.int_typeid) * SUM(IF(X.K = 8, X.X, 0)) AS M8,
         DORVOLIO_FUN_REP_ACC_SIGN(A.int_typeid) * SUM(IF(X.K = 9, X.X, 0)) AS M9, DORVOLIO_FUN_REP_ACC_SIGN(A.int_typeid) * SUM(IF(X.K = 10, X.X, 0)) AS M10,
         DORVOLIO_FUN_REP_ACC_SIGN(A.int_typeid) * SUM(IF(X.K = 11, X.X, 0)) AS M11, DORVOLIO_FUN_REP_ACC_SIGN(A.int_typeid) * SUM(IF(X.K = 12, X.X, 0)) AS M12,
         DORVOLIO_FUN_REP_ACC_SIGN(A.int_typeid) * SUM(IF(X.V_TOTAL, X.X, 0)) AS P_ACC_TOTAL
    FROM (SELECT D.var_accid AS P_ACC, DORVOLIO_FUN_REP_MONTH(H.dat_date, P3, 1) AS K, D.dou_debit - D.dou_credit AS X,
                 IF(UPPER(COALESCE(P1, 'ALL')) = 'ALL', YEAR(H.dat_date) = YEAR(P3), DATE(H.dat_date) BETWEEN DATE_FORMAT(P2, '%Y-%m-01') AND DATE(P3)) AS V_TOTAL
            FROM dorvolio_gl_je_det D INNER JOIN dorvolio_gl_je H ON H.int_jid = D.int_jid
           WHERE H.var_status = 'Posted' AND DORVOLIO_FUN_REP_RANGE(D.var_accid, P4, P5)) X
    INNER JOIN dorvolio_mt_acc A ON A.var_id = X.P_ACC LEFT JOIN dorvolio_mt_acc_type T ON T.var_id = A.int_typeid
   WHERE A.int_typeid BETWEEN 11 AND 15 AND (X.K > 0 OR X.V_TOTAL)
   GROUP BY A.int_typeid, T.var_name, X.P_ACC, A.var_name
   ORDER BY A.int_typeid, CASE WHEN D5 <> 'Z-A' THEN X.P_ACC END, CASE WHEN D5 = 'Z-A' THEN X.P_ACC END DESC;
END$$

-- Card History (M010D001_M1): the cards P4..P5 of customers P6..P7 with what was put on them
-- (Refill, Adjust, Transfer In) and taken off them (Transfer Out, Refund) in the period P1..P3
-- (pos_card_tran), and the money and points they hold at its end; P_ID (the card) opens its
-- transactions with their running balance (M010D003_M3).
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M010D001_M1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M010D001_M1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(50), IN P5 VARCHAR(50), IN P6 VARCHAR(50), IN P7 VARCHAR(50))
BEGIN
  SELECT C.var_id AS P_ID, C.var_cusid AS `Customer`, U.var_name AS `Customer Name`, C.var_typeid AS `Card Type`,
         COALESCE(SUM(IF(Y.V_IN AND Y.var_type = 'Refill', Y.A, 0)), 0) AS `Refill`, COALESCE(SUM(IF(Y.V_IN AND Y.var_type = 'Adjust', Y.A, 0)), 0) AS `Adjust`,
         COALESCE(SUM(IF(Y.V_IN AND Y.var_type = 'Transfer' AND Y.A > 0, Y.A, 0)), 0) AS `Transfer In`,
         COALESCE(SUM(IF(Y.V_IN AND Y.var_type = 'Transfer' AND Y.A < 0, -Y.A, 0)), 0) AS `Transfer Out`,
         COALESCE(SUM(IF(Y.V_IN AND Y.var_type = 'Refund', -Y.A, 0)), 0) AS `Refund`, COALESCE(SUM(Y.A), 0) AS `Balance`, COALESCE(SUM(Y.PT), 0) AS `Point`
    FROM pos_card C LEFT JOIN dorvolio_mt_cus U ON U.var_id = C.var_cusid
    LEFT JOIN (SELECT var_cardid AS P_CARD, var_type, IF(var_type IN ('Transfer', 'Refund'), -1, 1) * COALESCE(dou_amt, 0) AS A,
                      IF(var_type IN ('Transfer', 'Refund'), -1, 1) * COALESCE(dou_point, 0) AS PT, DORVOLIO_FUN_REP_PERIOD(dat_date, P1, P2, P3) AS V_IN, dat_date
                 FROM pos_card_tran
               UNION ALL SELECT var_tocardid, var_type, COALESCE(dou_amt, 0), COALESCE(dou_point, 0), DORVOLIO_FUN_REP_PERIOD(dat_date, P1, P2, P3), dat_date
                 FROM pos_card_tran WHERE var_type = 'Transfer') Y
      ON Y.P_CARD = C.var_id AND (Y.V_IN OR DORVOLIO_FUN_REP_BEFORE(Y.dat_date, P1, P2))
   WHERE DORVOLIO_FUN_REP_RANGE(C.var_id, P4, P5) AND DORVOLIO_FUN_REP_RANGE(COALESCE(C.var_cusid, ''), P6, P7)
   GROUP BY C.var_id, C.var_cusid, U.var_name, C.var_typeid
   ORDER BY CASE WHEN D5 <> 'Z-A' THEN IF(D4 = 'Customer', CONCAT(COALESCE(U.var_name, ''), '|', C.var_id), C.var_id) END,
            CASE WHEN D5 = 'Z-A' THEN IF(D4 = 'Customer', CONCAT(COALESCE(U.var_name, ''), '|', C.var_id), C.var_id) END DESC;
END$$

-- Card Transaction (M010D002_M1): the transactions of the period P1..P3 from or to the cards
-- P4..P5; P_ID opens the transaction (POS_CARD_TRAN).
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M010D002_M1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M010D002_M1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(50), IN P5 VARCHAR(50))
BEGIN
  SELECT T.var_id AS P_ID, T.dat_date AS `Date`, T.var_cardid AS `Card`, U.var_name AS `Customer Name`, T.var_type AS `Type`,
         T.var_tocardid AS `To Card`, T.dou_amt AS `Amount`, T.dou_point AS `Point`, T.var_desc AS `Description`, T.var_uid AS `User`
    FROM pos_card_tran T LEFT JOIN pos_card C ON C.var_id = T.var_cardid LEFT JOIN dorvolio_mt_cus U ON U.var_id = C.var_cusid
   WHERE DORVOLIO_FUN_REP_PERIOD(T.dat_date, P1, P2, P3)
     AND (DORVOLIO_FUN_REP_RANGE(T.var_cardid, P4, P5) OR T.var_type = 'Transfer' AND DORVOLIO_FUN_REP_RANGE(T.var_tocardid, P4, P5))
   ORDER BY CASE WHEN D5 <> 'Z-A' THEN IF(D4 = 'Card', CONCAT(T.var_cardid, '|', DATE_FORMAT(T.dat_date, '%Y%m%d%H%i%s')), DATE_FORMAT(T.dat_date, '%Y%m%d%H%i%s')) END,
            CASE WHEN D5 = 'Z-A' THEN IF(D4 = 'Card', CONCAT(T.var_cardid, '|', DATE_FORMAT(T.dat_date, '%Y%m%d%H%i%s')), DATE_FORMAT(T.dat_date, '%Y%m%d%H%i%s')) END DESC,
            T.var_id;
END$$

-- Card Transaction History All Column (Running Balance) (M010D003_M3): each card's P4..P5
-- transactions of the period P1..P3 (a transfer on both cards), money and points in and out, with
-- the card's running balances from what it held before; P_ID opens the transaction.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M010D003_M3`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M010D003_M3`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME, IN P4 VARCHAR(50), IN P5 VARCHAR(50))
BEGIN
  SELECT X.P_CARD, X.P_ID, X.`Date`, X.`Type`, X.`Other Card`, GREATEST(X.A, 0) AS `Amount In`, GREATEST(-X.A, 0) AS `Amount Out`, X.`Balance`,
         GREATEST(X.PT, 0) AS `Point In`, GREATEST(-X.PT, 0) AS `Point Out`, X.`Point Balance`, X.`Description`
    FROM (SELECT Y.*, SUM(Y.A) OVER (PARTITION BY Y.P_CARD ORDER BY Y.`Date`, Y.P_ID) AS `Balance`,
                 SUM(Y.PT) OVER (PARTITION BY Y.P_CARD ORDER BY Y.`Date`, Y.P_ID) AS `Point Balance`
            FROM (SELECT var_cardid AS P_CARD, var_id AS P_ID, dat_date AS `Date`, var_type AS `Type`, var_tocardid AS `Other Card`,
                         IF(var_type IN ('Transfer', 'Refund'), -1, 1) * COALESCE(dou_amt, 0) AS A,
                         IF(var_type IN ('Transfer', 'Refund'), -1, 1) * COALESCE(dou_point, 0) AS PT, var_desc AS `Description`
                    FROM pos_card_tran
                  UNION ALL SELECT var_tocardid, var_id, dat_date, var_type, var_cardid, COALESCE(dou_amt, 0), COALESCE(dou_point, 0), var_desc
                    FROM pos_card_tran WHERE var_type = 'Transfer') Y
           WHERE DORVOLIO_FUN_REP_RANGE(Y.P_CARD, P4, P5)
             AND (DORVOLIO_FUN_REP_BEFORE(Y.`Date`, P1, P2) OR DORVOLIO_FUN_REP_PERIOD(Y.`Date`, P1, P2, P3))) X
   WHERE DORVOLIO_FUN_REP_PERIOD(X.`Date`, P1, P2, P3)
   ORDER BY CASE WHEN D5 <> 'Z-A' THEN X.P_CARD END, CASE WHEN D5 = 'Z-A' THEN X.P_CARD END DESC, X.`Date`, X.P_ID;
END$$

-- Cash Advance Request (M008D001_M1): the requests of the period P1..P3 with what is cleared and
-- what is left; P_ID opens the request. Amounts in the request's currency when D2 = 1, else home.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M008D001_M1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M008D001_M1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME)
BEGIN
  SELECT R.var_id AS P_ID, R.dat_date AS `Date`, R.var_empid AS `Employee`, R.var_desc AS `Description`, IF(D2 = '1', R.var_cur, D3) AS `Currency`,
         IF(D2 = '1', R.dou_amt, R.dou_funamt) AS `Amount`,
         IF(D2 = '1', 1, R.dou_rate) * COALESCE(SUM(CD.dou_amount), 0) AS `Cleared`,
         IF(D2 = '1', R.dou_amt, R.dou_funamt) - IF(D2 = '1', 1, R.dou_rate) * COALESCE(SUM(CD.dou_amount), 0) AS `Balance`, R.var_status AS `Status`
    FROM dorvolio_cb_car R
    LEFT JOIN (dorvolio_cb_cac_det CD INNER JOIN dorvolio_cb_cac C ON C.var_id = CD.var_id AND C.var_status <> 'Deleted') ON CD.var_doc = R.var_id
   WHERE R.var_status <> 'Deleted' AND DORVOLIO_FUN_REP_PERIOD(R.dat_date, P1, P2, P3)
   GROUP BY R.var_id, R.dat_date, R.var_empid, R.var_desc, R.var_cur, R.dou_amt, R.dou_funamt, R.dou_rate, R.var_status
   ORDER BY CASE WHEN D5 <> 'Z-A' THEN CASE D4 WHEN 'Document No' THEN R.var_id WHEN 'Employee' THEN R.var_empid ELSE DATE_FORMAT(R.dat_date, '%Y%m%d%H%i%s') END END,
            CASE WHEN D5 = 'Z-A' THEN CASE D4 WHEN 'Document No' THEN R.var_id WHEN 'Employee' THEN R.var_empid ELSE DATE_FORMAT(R.dat_date, '%Y%m%d%H%i%s') END END DESC,
            R.var_id;
END$$

-- Cash Advance Clearance (M008D002_M1): the clearances of the period P1..P3; P_ID opens one.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M008D002_M1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M008D002_M1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME)
BEGIN
  SELECT C.var_id AS P_ID, C.dat_date AS `Date`, C.var_empid AS `Employee`, C.var_desc AS `Description`, IF(D2 = '1', C.var_cur, D3) AS `Currency`,
         IF(D2 = '1', C.dou_amt, C.dou_funamt) AS `Amount`, C.var_status AS `Status`
    FROM dorvolio_cb_cac C
   WHERE C.var_status <> 'Deleted' AND DORVOLIO_FUN_REP_PERIOD(C.dat_date, P1, P2, P3)
   ORDER BY CASE WHEN D5 <> 'Z-A' THEN CASE D4 WHEN 'Document No' THEN C.var_id WHEN 'Employee' THEN C.var_empid ELSE DATE_FORMAT(C.dat_date, '%Y%m%d%H%i%s') END END,
            CASE WHEN D5 = 'Z-A' THEN CASE D4 WHEN 'Document No' THEN C.var_id WHEN 'Employee' THEN C.var_empid ELSE DATE_FORMAT(C.dat_date, '%Y%m%d%H%i%s') END END DESC,
            C.var_id;
END$$

-- Job List (M009D001_M1): the jobs of the period P1..P3; P_ID opens the job.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M009D001_M1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M009D001_M1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 DATETIME, IN P3 DATETIME)
BEGIN
  SELECT J.var_id AS P_ID, J.var_name AS `Job Name`, J.dat_date AS `Date`, J.var_desc AS `Description`, J.var_status AS `Status`
    FROM dorvolio_jc_job J
   WHERE J.var_status <> 'Deleted' AND DORVOLIO_FUN_REP_PERIOD(J.dat_date, P1, P2, P3)
   ORDER BY CASE WHEN D5 <> 'Z-A' THEN IF(D4 = 'Document No', J.var_id, DATE_FORMAT(J.dat_date, '%Y%m%d%H%i%s')) END,
            CASE WHEN D5 = 'Z-A' THEN IF(D4 = 'Document No', J.var_id, DATE_FORMAT(J.dat_date, '%Y%m%d%H%i%s')) END DESC,
            J.var_id;
END$$

DELIMITER ;

-- ---------------------------------------------------------------------------------------------
-- Accounts receivable documents of 007_Lib2: quotations (AR_QUO), sales orders (AR_SO), sales
-- invoices (AR_IN, AR_IN_PY, AR_IN_PY_SD), instalment schedules (AR_PY_SD_*), returns (AR_RET),
-- credit notes (AR_CN) and refunds (AR_RF), with their posting (stock out at cost in
-- sl_ic_batch/sl_ic_tran, journals in gl_je/gl_je_det).
-- ---------------------------------------------------------------------------------------------

-- Headers, in the columns the forms read (Field) and write. var_status: Open, Posted, Deleted
-- (quotations also Close - Won/Close - Lost); var_pmtstatus: Unpaid, Partially Paid, Fully Paid
-- (quotations and orders: Unpaid, Partially Received, Fully Received as they are invoiced). var_so and
-- var_po: the source order or quotation and the customer's order. int_jid: the journal of a
-- posted document.
CREATE TABLE IF NOT EXISTS `dorvolio_ar_quo` (
  `var_id` varchar(50) NOT NULL,
  `var_type` varchar(100) DEFAULT NULL,
  `var_cusid` varchar(50) DEFAULT NULL,
  `var_empid` varchar(50) DEFAULT NULL,
  `var_claid` varchar(50) DEFAULT NULL,
  `var_pricecode` varchar(50) DEFAULT NULL,
  `var_term` varchar(50) DEFAULT NULL,
  `var_ref` varchar(255) DEFAULT NULL,
  `var_desc` varchar(2000) DEFAULT NULL,
  `var_status` varchar(30) NOT NULL DEFAULT 'Open',
  `var_pmtstatus` varchar(30) DEFAULT NULL,
  `var_retpmtstatus` varchar(30) DEFAULT NULL,
  `var_shippmtstatus` varchar(30) DEFAULT NULL,
  `var_prefix` varchar(50) DEFAULT NULL,
  `dat_date` datetime DEFAULT NULL,
  `dat_due` datetime DEFAULT NULL,
  `dat_from` datetime DEFAULT NULL,
  `dat_to` datetime DEFAULT NULL,
  `dou_sub` double NOT NULL DEFAULT 0,
  `dou_disper` double NOT NULL DEFAULT 0,
  `dou_disdol` double NOT NULL DEFAULT 0,
  `dou_taxper` double NOT NULL DEFAULT 0,
  `dou_taxdol` double NOT NULL DEFAULT 0,
  `dou_taxper1` double NOT NULL DEFAULT 0,
  `dou_taxdol1` double NOT NULL DEFAULT 0,
  `dou_net` double NOT NULL DEFAULT 0,
  `var_cur` varchar(10) DEFAULT NULL,
  `dou_rate` double NOT NULL DEFAULT 1,
  `dou_rate1` double NOT NULL DEFAULT 1,
  `var_shipid` varchar(50) DEFAULT NULL,
  `var_shipaddr` varchar(2000) DEFAULT NULL,
  `var_po` varchar(50) DEFAULT NULL,
  `var_so` varchar(50) DEFAULT NULL,
  `dou_funsub` double NOT NULL DEFAULT 0,
  `dou_fundisdol` double NOT NULL DEFAULT 0,
  `dou_funtaxdol` double NOT NULL DEFAULT 0,
  `dou_funtaxdol1` double NOT NULL DEFAULT 0,
  `dou_funnet` double NOT NULL DEFAULT 0,
  `tin_paid_sd` tinyint(1) NOT NULL DEFAULT 0,
  `int_jid` int DEFAULT NULL,
  `var_post` varchar(50) DEFAULT NULL,
  `dat_post` datetime DEFAULT NULL,
  `var_create` varchar(50) DEFAULT NULL,
  `dat_create` datetime DEFAULT NULL,
  `var_modify` varchar(50) DEFAULT NULL,
  `dat_modify` datetime DEFAULT NULL,
  PRIMARY KEY (`var_id`)
);
CREATE TABLE IF NOT EXISTS `dorvolio_ar_so` LIKE `dorvolio_ar_quo`;
CREATE TABLE IF NOT EXISTS `dorvolio_ar_in` LIKE `dorvolio_ar_quo`;
CREATE TABLE IF NOT EXISTS `dorvolio_ar_ret` LIKE `dorvolio_ar_quo`;
CREATE TABLE IF NOT EXISTS `dorvolio_ar_cn` LIKE `dorvolio_ar_quo`;

-- Lines of quotations and orders, in the order AR_QUO (clsARQuoDetail) and AR_SO (DcDefTrans) add
-- them: item (the account of "Apply to GL Account" lines) ... amounts in the document currency,
-- the VAT and ST share of the line, the quantities still open (dou_orderqty/foc, an order's
-- source lines), the line number later documents refer to (int_poline), the comparative price
-- and the home-currency amounts.
CREATE TABLE IF NOT EXISTS `dorvolio_ar_quo_det` (
  `var_id` varchar(50) NOT NULL,
  `int_line` int NOT NULL,
  `var_itemid` varchar(50) DEFAULT NULL,
  `txt_desc` text DEFAULT NULL,
  `var_locid` varchar(50) DEFAULT NULL,
  `var_claid` varchar(50) DEFAULT NULL,
  `var_uomid` varchar(50) DEFAULT NULL,
  `dou_qty` double NOT NULL DEFAULT 0,
  `dou_price` double NOT NULL DEFAULT 0,
  `dou_amt` double NOT NULL DEFAULT 0,
  `dou_disper` double NOT NULL DEFAULT 0,
  `dou_disdol` double NOT NULL DEFAULT 0,
  `dou_taxper` double NOT NULL DEFAULT 0,
  `dou_taxdol` double NOT NULL DEFAULT 0,
  `dou_taxper1` double NOT NULL DEFAULT 0,
  `dou_taxdol1` double NOT NULL DEFAULT 0,
  `dou_net` double NOT NULL DEFAULT 0,
  `dou_foc` double NOT NULL DEFAULT 0,
  `tin_vat` tinyint(1) NOT NULL DEFAULT 0,
  `tin_wht` tinyint(1) NOT NULL DEFAULT 0,
  `dou_orderqty` double NOT NULL DEFAULT 0,
  `dou_orderfoc` double NOT NULL DEFAULT 0,
  `int_poline` int NOT NULL DEFAULT 0,
  `dou_comprice` double NOT NULL DEFAULT 0,
  `dou_funprice` double NOT NULL DEFAULT 0,
  `dou_funcomprice` double NOT NULL DEFAULT 0,
  `dou_funsub` double NOT NULL DEFAULT 0,
  `dou_fundisdol` double NOT NULL DEFAULT 0,
  `dou_funtaxdol` double NOT NULL DEFAULT 0,
  `dou_funtaxdol1` double NOT NULL DEFAULT 0,
  `dou_funnet` double NOT NULL DEFAULT 0,
  PRIMARY KEY (`var_id`, `int_line`)
);
CREATE TABLE IF NOT EXISTS `dorvolio_ar_so_det` LIKE `dorvolio_ar_quo_det`;

-- Lines of sales invoices, in the order AR_IN (class DetailState.DetailWriter) adds them: as an order line, then the
-- source document (var_poid, of type var_potype AR-QUO or AR-SO) after int_poline, the
-- home-currency amounts, the lot, the job line and the school-fee columns; the posting keeps the
-- home cost of the stock taken out (dou_funcost).
CREATE TABLE IF NOT EXISTS `dorvolio_ar_in_det` (
  `var_id` varchar(50) NOT NULL,
  `int_line` int NOT NULL,
  `var_itemid` varchar(50) DEFAULT NULL,
  `txt_desc` text DEFAULT NULL,
  `var_locid` varchar(50) DEFAULT NULL,
  `var_claid` varchar(50) DEFAULT NULL,
  `var_uomid` varchar(50) DEFAULT NULL,
  `dou_qty` double NOT NULL DEFAULT 0,
  `dou_price` double NOT NULL DEFAULT 0,
  `dou_amt` double NOT NULL DEFAULT 0,
  `dou_disper` double NOT NULL DEFAULT 0,
  `dou_disdol` double NOT NULL DEFAULT 0,
  `dou_taxper` double NOT NULL DEFAULT 0,
  `dou_taxdol` double NOT NULL DEFAULT 0,
  `dou_taxper1` double NOT NULL DEFAULT 0,
  `dou_taxdol1` double NOT NULL DEFAULT 0,
  `dou_net` double NOT NULL DEFAULT 0,
  `dou_foc` double NOT NULL DEFAULT 0,
  `tin_vat` tinyint(1) NOT NULL DEFAULT 0,
  `tin_wht` tinyint(1) NOT NULL DEFAULT 0,
  `dou_orderqty` double NOT NULL DEFAULT 0,
  `dou_orderfoc` double NOT NULL DEFAULT 0,
  `int_poline` int NOT NULL DEFAULT 0,
  `var_poid` varchar(50) DEFAULT NULL,
  `var_potype` varchar(20) DEFAULT NULL,
  `dou_comprice` double NOT NULL DEFAULT 0,
  `dou_funprice` double NOT NULL DEFAULT 0,
  `dou_funcomprice` double NOT NULL DEFAULT 0,
  `dou_funsub` double NOT NULL DEFAULT 0,
  `dou_fundisdol` double NOT NULL DEFAULT 0,
  `dou_funtaxdol` double NOT NULL DEFAULT 0,
  `dou_funtaxdol1` double NOT NULL DEFAULT 0,
  `dou_funnet` double NOT NULL DEFAULT 0,
  `int_lotid` int NOT NULL DEFAULT 0,
  `var_jobid` varchar(50) DEFAULT NULL,
  `int_taskid` int NOT NULL DEFAULT 0,
  `int_planline` int NOT NULL DEFAULT 0,
  `var_progtype` varchar(50) DEFAULT NULL,
  `var_grade` varchar(50) DEFAULT NULL,
  `var_session` varchar(50) DEFAULT NULL,
  `int_sequence` int NOT NULL DEFAULT 0,
  `var_termstart` varchar(50) DEFAULT NULL,
  `dat_start` datetime DEFAULT NULL,
  `dat_accstart` datetime DEFAULT NULL,
  `var_termend` varchar(50) DEFAULT NULL,
  `dat_end` datetime DEFAULT NULL,
  `dat_accend` datetime DEFAULT NULL,
  `int_numterm` int NOT NULL DEFAULT 0,
  `dou_funcost` double NOT NULL DEFAULT 0,
  PRIMARY KEY (`var_id`, `int_line`),
  KEY `var_poid` (`var_poid`, `int_poline`)
);

-- Lines an invoice would take out of stock (Update_DTVSD2 writes them while checking, read by
-- DORVOLIO_PRO_SYS_NEGATIVE): item, location, quantity and free quantity, lot.
CREATE TABLE IF NOT EXISTS `dorvolio_sys_tem_ar_in` (
  `int_line` int NOT NULL AUTO_INCREMENT,
  `var_id` varchar(50) DEFAULT NULL,
  `var_itemid` varchar(50) DEFAULT NULL,
  `var_locid` varchar(50) DEFAULT NULL,
  `dou_qty` double NOT NULL DEFAULT 0,
  `dou_foc` double NOT NULL DEFAULT 0,
  `int_lotid` int NOT NULL DEFAULT 0,
  PRIMARY KEY (`int_line`),
  KEY `var_id` (`var_id`)
);

-- Stock movements (the same table the purchase side keeps): what each posting took from or gave to
-- a batch, so that deleting the posting can put it back; batches keep their home unit cost.
ALTER TABLE `dorvolio_sl_ic_batch` ADD COLUMN IF NOT EXISTS `dou_cost` double NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS `dat_date` datetime DEFAULT NULL;
CREATE TABLE IF NOT EXISTS `dorvolio_sl_ic_tran` (
  `int_id` int NOT NULL AUTO_INCREMENT,
  `var_modid` varchar(20) NOT NULL,
  `var_docid` varchar(50) NOT NULL,
  `int_line` int NOT NULL DEFAULT 0,
  `var_itemid` varchar(50) NOT NULL,
  `var_locid` varchar(50) NOT NULL,
  `int_batchno` int NOT NULL DEFAULT 0,
  `int_lotid` int DEFAULT NULL,
  `dat_date` datetime DEFAULT NULL,
  `dou_qty` double NOT NULL DEFAULT 0,
  `dou_cost` double NOT NULL DEFAULT 0,
  PRIMARY KEY (`int_id`),
  KEY `var_docid` (`var_modid`, `var_docid`)
);
CREATE TABLE IF NOT EXISTS `dorvolio_sys_lot` (
  `int_lotid` int NOT NULL,
  `var_name` varchar(100) NOT NULL,
  PRIMARY KEY (`int_lotid`),
  UNIQUE KEY `var_name` (`var_name`)
);

-- Receipts: the schedule instalment a receipt pays (AR_IN_PY_SD).
ALTER TABLE `dorvolio_ar_py` ADD COLUMN IF NOT EXISTS `tin_paid_sd` tinyint(1) NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS `int_sdid` int NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS `int_sdline` int NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS `int_jid` int DEFAULT NULL,
  ADD COLUMN IF NOT EXISTS `var_post` varchar(50) DEFAULT NULL,
  ADD COLUMN IF NOT EXISTS `dat_post` datetime DEFAULT NULL;

-- Instalment schedules of an invoice (AR_PY_SD_LIS2 writes both by position): one header row per
-- version int_id of the schedule of invoice var_id, and its instalments.
CREATE TABLE IF NOT EXISTS `dorvolio_ar_py_sd` (
  `var_id` varchar(50) NOT NULL,
  `int_sdid` int NOT NULL DEFAULT 1,
  `int_id` int NOT NULL,
  `dat_start` datetime DEFAULT NULL,
  `var_tag` varchar(255) DEFAULT NULL,
  `var_period` varchar(50) DEFAULT NULL,
  `var_method` varchar(50) DEFAULT NULL,
  `var_pmttype` varchar(50) DEFAULT NULL,
  `var_desc` varchar(2000) DEFAULT NULL,
  `dou_amt` double NOT NULL DEFAULT 0,
  `dou_rate` double NOT NULL DEFAULT 0,
  `dou_other` double NOT NULL DEFAULT 0,
  `int_term` int NOT NULL DEFAULT 0,
  `dou_type_amt` double NOT NULL DEFAULT 0,
  `dou_other1` double NOT NULL DEFAULT 0,
  `var_per` varchar(50) DEFAULT NULL,
  `var_cal_type` varchar(50) DEFAULT NULL,
  PRIMARY KEY (`var_id`, `int_sdid`, `int_id`)
);
CREATE TABLE IF NOT EXISTS `dorvolio_ar_py_sd_det` (
  `var_id` varchar(50) NOT NULL,
  `int_sdid` int NOT NULL DEFAULT 1,
  `int_id` int NOT NULL,
  `int_line` int NOT NULL,
  `dat_date` datetime DEFAULT NULL,
  `dou_balance` double NOT NULL DEFAULT 0,
  `dou_principal` double NOT NULL DEFAULT 0,
  `dou_interest` double NOT NULL DEFAULT 0,
  `dou_total` double NOT NULL DEFAULT 0,
  `dou_balance_after` double NOT NULL DEFAULT 0,
  `dou_paid` double NOT NULL DEFAULT 0,
  `int_day` int NOT NULL DEFAULT 0,
  `dou_wave` double NOT NULL DEFAULT 0,
  PRIMARY KEY (`var_id`, `int_sdid`, `int_id`, `int_line`)
);

-- Transaction types, numbering and the accounts the posting of sales needs besides the defaults
-- the general settings keep (VAT and specific tax collected, cash received).
INSERT IGNORE INTO `dorvolio_sys_type` (`var_id`, `var_name`, `int_sortor`) VALUES
  ('AR_IN_TT', 'General Item Sale', 1), ('AR_IN_TT', 'Apply to GL Account', 2),
  ('AR_PY_TT', 'Apply to Sale Invoice', 1), ('AR_PY_TT', 'Prepayment', 2),
  ('AR_RF', 'Sales Return', 1), ('AR_RF', 'Credit Note', 2), ('AR_RF', 'Prepayment', 3);
INSERT IGNORE INTO `dorvolio_sys_prefix` (`var_modid`, `var_id`, `int_length`, `int_lastid`) VALUES
  ('AR-QUO', 'QUO', 5, 1), ('AR-SO', 'SO', 5, 1), ('AR-RET', 'SRT', 5, 1), ('AR-CN', 'CN', 5, 1), ('AR-RF', 'RFR', 5, 1);
INSERT IGNORE INTO `dorvolio_sys_def_acc` (`var_id`, `var_name`, `var_sys_module`, `var_group`, `int_group_line`, `tin_req`, `int_sortor`) VALUES
  ('VAT-AR', 'VAT Collected', 'AR', 'Sales', 6, 0, 41), ('ST-AR', 'Specific Tax Collected', 'AR', 'Sales', 7, 0, 42),
  ('DISC-AR', 'Discount Allowed', 'AR', 'Sales', 8, 0, 43), ('CASH-RCP', 'Cash Received', 'AR', 'Sales', 9, 0, 44);
INSERT IGNORE INTO `dorvolio_mt_acc` (`var_id`, `var_name`, `int_typeid`, `var_cur`, `var_desc`, `tin_inactive`) VALUES
  ('2100', 'VAT Collected', 8, 'USD', '', 0), ('2110', 'Specific Tax Collected', 8, 'USD', '', 0), ('4200', 'Discount Allowed', 11, 'USD', '', 0);
INSERT IGNORE INTO `dorvolio_mt_acc_set` (`var_type`, `var_groupid`, `var_subgroupid`, `var_accid`) VALUES
  ('VAT-AR', 'DEFAULT', 'DEFAULT', '2100'), ('ST-AR', 'DEFAULT', 'DEFAULT', '2110'), ('DISC-AR', 'DEFAULT', 'DEFAULT', '4200'),
  ('CASH-RCP', 'DEFAULT', 'DEFAULT', '1000');

-- Grid columns of the sales documents per transaction type, in the order the forms read them by
-- position (quantity 6, price 7, amount 8, discount 9-10, net 11, FOC 12, VAT 13, ST 14 on item
-- lines; amount 4, discount 5-6, net 7, VAT 8, ST 9 on account lines) and the order
-- DORVOLIO_PRO_LOAD_DETAIL and DORVOLIO_PRO_LOAD_ORDER return.
INSERT IGNORE INTO `dorvolio_sys_grid` (`var_modid`, `var_type`, `int_order`, `var_name`, `var_header`, `int_width`, `tin_visible`, `tin_readonly`, `var_coltype`, `var_format`, `tin_button`) VALUES
  ('AR-QUO', 'General Item Sale', 0, 'Item Id', 'Item Id', 90, 1, 0, 'TEXT', NULL, 1),
  ('AR-QUO', 'General Item Sale', 1, 'Item Name', 'Item Name', 160, 1, 1, 'TEXT', NULL, 0),
  ('AR-QUO', 'General Item Sale', 2, 'Description', 'Description', 160, 1, 0, 'TEXT', NULL, 1),
  ('AR-QUO', 'General Item Sale', 3, 'Location Id', 'Location', 80, 1, 0, 'TEXT', NULL, 1),
  ('AR-QUO', 'General Item Sale', 4, 'Class Id', 'Class', 70, 1, 0, 'TEXT', NULL, 1),
  ('AR-QUO', 'General Item Sale', 5, 'Uom Id', 'Unit', 60, 1, 0, 'TEXT', NULL, 1),
  ('AR-QUO', 'General Item Sale', 6, 'Qty', 'Qty', 70, 1, 0, 'DOUBLE', 'N2', 0),
  ('AR-QUO', 'General Item Sale', 7, 'Price', 'Unit Price', 80, 1, 0, 'DOUBLE', 'N2', 0),
  ('AR-QUO', 'General Item Sale', 8, 'Amount', 'Amount', 90, 1, 0, 'DOUBLE', 'N2', 0),
  ('AR-QUO', 'General Item Sale', 9, 'Disc %', 'Disc %', 55, 1, 0, 'DOUBLE', 'N2', 0),
  ('AR-QUO', 'General Item Sale', 10, 'Disc', 'Disc', 70, 1, 0, 'DOUBLE', 'N2', 0),
  ('AR-QUO', 'General Item Sale', 11, 'Net', 'Net Amount', 90, 1, 1, 'DOUBLE', 'N2', 0),
  ('AR-QUO', 'General Item Sale', 12, 'FOC', 'FOC', 55, 1, 0, 'DOUBLE', 'N2', 0),
  ('AR-QUO', 'General Item Sale', 13, 'VAT', 'VAT', 40, 1, 0, 'CHECK', NULL, 0),
  ('AR-QUO', 'General Item Sale', 14, 'WHT', 'ST', 40, 1, 0, 'CHECK', NULL, 0),
  ('AR-QUO', 'General Item Sale', 15, 'Order Qty', 'Order Qty', 60, 0, 1, 'DOUBLE', 'N2', 0),
  ('AR-QUO', 'General Item Sale', 16, 'Order FOC', 'Order FOC', 60, 0, 1, 'DOUBLE', 'N2', 0),
  ('AR-QUO', 'General Item Sale', 17, 'Line', 'Line', 40, 0, 1, 'INTEGER', NULL, 0),
  ('AR-QUO', 'General Item Sale', 18, 'Comparative Price', 'Comparative Price', 90, 1, 0, 'DOUBLE', 'N2', 0),
  ('AR-QUO', 'Apply to GL Account', 0, 'Account Id', 'Account Id', 90, 1, 0, 'TEXT', NULL, 1),
  ('AR-QUO', 'Apply to GL Account', 1, 'Account Name', 'Account Name', 180, 1, 1, 'TEXT', NULL, 0),
  ('AR-QUO', 'Apply to GL Account', 2, 'Description', 'Description', 200, 1, 0, 'TEXT', NULL, 1),
  ('AR-QUO', 'Apply to GL Account', 3, 'Class Id', 'Class', 70, 1, 0, 'TEXT', NULL, 1),
  ('AR-QUO', 'Apply to GL Account', 4, 'Amount', 'Amount', 90, 1, 0, 'DOUBLE', 'N2', 0),
  ('AR-QUO', 'Apply to GL Account', 5, 'Disc %', 'Disc %', 55, 1, 0, 'DOUBLE', 'N2', 0),
  ('AR-QUO', 'Apply to GL Account', 6, 'Disc', 'Disc', 70, 1, 0, 'DOUBLE', 'N2', 0),
  ('AR-QUO', 'Apply to GL Account', 7, 'Net', 'Net Amount', 90, 1, 1, 'DOUBLE', 'N2', 0),
  ('AR-QUO', 'Apply to GL Account', 8, 'VAT', 'VAT', 40, 1, 0, 'CHECK', NULL, 0),
  ('AR-QUO', 'Apply to GL Account', 9, 'WHT', 'ST', 40, 1, 0, 'CHECK', NULL, 0),
  ('AR-QUO', 'Apply to GL Account', 10, 'Line', 'Line', 40, 0, 1, 'INTEGER', NULL, 0);
INSERT IGNORE INTO `dorvolio_sys_grid` (`var_modid`, `var_type`, `int_order`, `var_name`, `var_header`, `int_width`, `tin_visible`, `tin_readonly`, `var_coltype`, `var_format`, `tin_button`)
SELECT M.var_modid, G.var_type, G.int_order, G.var_name, G.var_header, G.int_width, G.tin_visible, G.tin_readonly, G.var_coltype, G.var_format, G.tin_button
  FROM dorvolio_sys_grid G CROSS JOIN (SELECT 'AR-SO' AS var_modid UNION ALL SELECT 'AR-IN') M
 WHERE G.var_modid = 'AR-QUO';
-- An invoice line also names its source, lot, job line and the school-fee terms it bills.
INSERT IGNORE INTO `dorvolio_sys_grid` (`var_modid`, `var_type`, `int_order`, `var_name`, `var_header`, `int_width`, `tin_visible`, `tin_readonly`, `var_coltype`, `var_format`, `tin_button`) VALUES
  ('AR-IN', 'General Item Sale', 19, 'Num', 'Source', 80, 1, 1, 'TEXT', NULL, 0),
  ('AR-IN', 'General Item Sale', 20, 'NumType', 'Source Type', 60, 0, 1, 'TEXT', NULL, 0),
  ('AR-IN', 'General Item Sale', 21, 'Lot', 'Lot', 40, 0, 1, 'INTEGER', NULL, 0),
  ('AR-IN', 'General Item Sale', 22, 'Lot Number', 'Lot Number', 90, 1, 0, 'TEXT', NULL, 1),
  ('AR-IN', 'General Item Sale', 23, 'Job No.', 'Job No.', 70, 1, 0, 'TEXT', NULL, 1),
  ('AR-IN', 'General Item Sale', 24, 'Job Task No.', 'Job Task No.', 60, 1, 0, 'INTEGER', NULL, 1),
  ('AR-IN', 'General Item Sale', 25, 'Job Planning Line No.', 'Job Planning Line No.', 60, 1, 0, 'INTEGER', NULL, 1),
  ('AR-IN', 'General Item Sale', 26, 'Program Type', 'Program Type', 80, 0, 0, 'TEXT', NULL, 1),
  ('AR-IN', 'General Item Sale', 27, 'Grade', 'Grade', 60, 0, 0, 'TEXT', NULL, 1),
  ('AR-IN', 'General Item Sale', 28, 'Session', 'Session', 60, 0, 0, 'TEXT', NULL, 1),
  ('AR-IN', 'General Item Sale', 29, 'Sequence', 'Sequence', 50, 0, 1, 'INTEGER', NULL, 0),
  ('AR-IN', 'General Item Sale', 30, 'Term Start', 'Term Start', 70, 0, 0, 'TEXT', NULL, 1),
  ('AR-IN', 'General Item Sale', 31, 'Start Date', 'Start Date', 80, 0, 1, 'TEXT', NULL, 0),
  ('AR-IN', 'General Item Sale', 32, 'Acc. Start Date', 'Acc. Start Date', 80, 0, 1, 'TEXT', NULL, 0),
  ('AR-IN', 'General Item Sale', 33, 'Term End', 'Term End', 70, 0, 0, 'TEXT', NULL, 1),
  ('AR-IN', 'General Item Sale', 34, 'End Date', 'End Date', 80, 0, 1, 'TEXT', NULL, 0),
  ('AR-IN', 'General Item Sale', 35, 'Acc. End Date', 'Acc. End Date', 80, 0, 1, 'TEXT', NULL, 0),
  ('AR-IN', 'General Item Sale', 36, 'Num. of Term', 'Num. of Term', 50, 0, 0, 'INTEGER', NULL, 0),
  ('AR-IN', 'Apply to GL Account', 11, 'Num', 'Source', 80, 1, 1, 'TEXT', NULL, 0),
  ('AR-IN', 'Apply to GL Account', 12, 'NumType', 'Source Type', 60, 0, 1, 'TEXT', NULL, 0),
  ('AR-IN', 'Apply to GL Account', 13, 'Job No.', 'Job No.', 70, 1, 0, 'TEXT', NULL, 1),
  ('AR-IN', 'Apply to GL Account', 14, 'Job Task No.', 'Job Task No.', 60, 1, 0, 'INTEGER', NULL, 1),
  ('AR-IN', 'Apply to GL Account', 15, 'Job Planning Line No.', 'Job Planning Line No.', 60, 1, 0, 'INTEGER', NULL, 1);

DELIMITER $$

-- Lookups of the sales documents: P1 part of the number, reference or customer ('' = all).
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_AR_DOC_LIST`$$
CREATE PROCEDURE `DORVOLIO_PRO_AR_DOC_LIST`(IN P_TABLE VARCHAR(30), IN P1 VARCHAR(255))
BEGIN
  SET @SQL = CONCAT('SELECT T1.var_id AS `Entry No`, T1.dat_date AS `Date`, COALESCE(T1.var_ref, '''') AS `Reference`, ',
    'COALESCE(T1.var_cusid, '''') AS `Customer Id`, COALESCE(T2.var_name, '''') AS `Customer Name`, ',
    'COALESCE(T1.var_type, '''') AS `Type`, T1.var_status AS `Status`, COALESCE(T1.var_cur, '''') AS `Currency`, ',
    IF(P_TABLE IN ('dorvolio_ar_py', 'dorvolio_ar_rf'), 'T1.dou_amt', 'T1.dou_net'), ' AS `Amount` ',
    'FROM ', P_TABLE, ' T1 LEFT JOIN dorvolio_mt_cus T2 ON T2.var_id = T1.var_cusid',
    ' WHERE (? = '''' OR T1.var_id LIKE ? OR T1.var_ref LIKE ? OR T1.var_cusid LIKE ? OR T2.var_name LIKE ?) ORDER BY T1.var_id');
  SET @P = COALESCE(P1, ''), @L = CONCAT('%', COALESCE(P1, ''), '%');
  PREPARE S FROM @SQL;
  EXECUTE S USING @P, @L, @L, @L, @L;
  DEALLOCATE PREPARE S;
END$$

DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_AR_QUO`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_AR_QUO`(IN P1 VARCHAR(255))
BEGIN
  CALL DORVOLIO_PRO_AR_DOC_LIST('dorvolio_ar_quo', P1);
END$$
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_AR_SO`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_AR_SO`(IN P1 VARCHAR(255))
BEGIN
  CALL DORVOLIO_PRO_AR_DOC_LIST('dorvolio_ar_so', P1);
END$$
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_AR_IN`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_AR_IN`(IN P1 VARCHAR(255))
BEGIN
  CALL DORVOLIO_PRO_AR_DOC_LIST('dorvolio_ar_in', P1);
END$$
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_AR_RET`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_AR_RET`(IN P1 VARCHAR(255))
BEGIN
  CALL DORVOLIO_PRO_AR_DOC_LIST('dorvolio_ar_ret', P1);
END$$
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_AR_CN`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_AR_CN`(IN P1 VARCHAR(255))
BEGIN
  CALL DORVOLIO_PRO_AR_DOC_LIST('dorvolio_ar_cn', P1);
END$$
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_AR_PY`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_AR_PY`(IN P1 VARCHAR(255))
BEGIN
  CALL DORVOLIO_PRO_AR_DOC_LIST('dorvolio_ar_py', P1);
END$$
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_AR_RF`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_AR_RF`(IN P1 VARCHAR(255))
BEGIN
  CALL DORVOLIO_PRO_AR_DOC_LIST('dorvolio_ar_rf', P1);
END$$

-- The account of kind P1 (AR, REVENUE, COGS, IC, VAT-AR, ST-AR, CASH-RCP ...) for record P2
-- (customer, item) of group P3: the record's own, its group's (P1-GRO), else the default.
DROP FUNCTION IF EXISTS `DORVOLIO_FUN_AR_ACC`$$
CREATE FUNCTION `DORVOLIO_FUN_AR_ACC`(P1 VARCHAR(50), P2 VARCHAR(50), P3 VARCHAR(50)) RETURNS VARCHAR(50)
BEGIN
  RETURN COALESCE(
    (SELECT NULLIF(var_accid, '') FROM dorvolio_mt_acc_set WHERE var_type = P1 AND var_groupid = COALESCE(P2, '') AND var_subgroupid = 'NA' LIMIT 1),
    (SELECT NULLIF(var_accid, '') FROM dorvolio_mt_acc_set WHERE var_type = CONCAT(P1, '-GRO') AND var_groupid = COALESCE(P3, '') AND var_subgroupid = 'NA' LIMIT 1),
    (SELECT NULLIF(var_accid, '') FROM dorvolio_mt_acc_set WHERE var_type = P1 AND var_groupid = 'DEFAULT' AND var_subgroupid = 'DEFAULT' LIMIT 1));
END$$

-- Defaults of item P3 on a sales line of customer P2 (AR_QUO, AR_SO, AR_IN, AR_CN): T0 the unit
-- (P4, or the item's sales unit), the sales description, the VAT and specific-tax ticks and the
-- comparative price (the price of the base unit times the unit's size); T1 the price of price code
-- P5 in that unit and currency (first part of P6; an AR-IN school line adds its programme type).
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_DEF_UOM_AR`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_DEF_UOM_AR`(IN P2 VARCHAR(50), IN P3 VARCHAR(50), IN P4 VARCHAR(50), IN P5 VARCHAR(50), IN P6 VARCHAR(255))
BEGIN
  DECLARE V_UOM VARCHAR(50);
  DECLARE V_CUR VARCHAR(10) DEFAULT SUBSTRING_INDEX(COALESCE(P6, ''), ';', 1);
  DECLARE V_PROG VARCHAR(50) DEFAULT IF(LOCATE(';', COALESCE(P6, '')) > 0, SUBSTRING_INDEX(SUBSTRING_INDEX(P6, ';', 2), ';', -1), '');
  SET V_UOM = COALESCE(NULLIF(P4, ''),
                       (SELECT var_uomid FROM dorvolio_mt_ite_uom WHERE var_id = P3 AND tin_sal = 1 ORDER BY tin_def DESC, int_line LIMIT 1),
                       (SELECT var_uomid FROM dorvolio_mt_ite WHERE var_id = P3), '');
  SELECT V_UOM AS DEF_UOM, COALESCE(NULLIF(I.var_desc_sal, ''), I.var_name, '') AS DEF_DESC,
         I.tin_vat AS DEF_VAT, I.tin_sct AS DEF_SCT,
         COALESCE((SELECT P.dou_price FROM dorvolio_mt_ite_pri P WHERE P.var_id = P3 AND P.var_pricecode = P5 AND P.var_cur = V_CUR
                     AND P.var_uomid = I.var_uomid LIMIT 1) * (SELECT U.dou_con FROM dorvolio_mt_ite_uom U WHERE U.var_id = P3 AND U.var_uomid = V_UOM), 0) AS DEF_COM_PRICE
    FROM dorvolio_mt_ite I WHERE I.var_id = P3;
  SELECT P.dou_price FROM dorvolio_mt_ite_pri P
   WHERE P.var_id = P3 AND P.var_pricecode = COALESCE(P5, '') AND P.var_uomid = V_UOM AND P.var_cur = V_CUR
   ORDER BY COALESCE(P.var_prog_type, '') = V_PROG DESC LIMIT 1;
END$$



-- Lines of the quotations or orders P2 (a quoted list 'A','B') still to invoice (P1 AR-IN-QUO,
-- AR-IN-SO; AR-SO: the quotations an order is made from), other than document P3, in currency P4.
-- T0 the source headers; T1 the lines in the columns of the grid (an order's first 19, an
-- invoice's 37), then the keys and limits the forms check: NumType, var_id, int_poline,
-- var_itemid, var_locid, var_uomid, dou_orderqty, dou_orderfoc, QtyMaxPO/QtyMaxSO.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_ORDER_AR`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_ORDER_AR`(IN P1 VARCHAR(20), IN P2 TEXT, IN P3 VARCHAR(255), IN P4 VARCHAR(10))
BEGIN
  DECLARE V_TYPE VARCHAR(10) DEFAULT IF(P1 = 'AR-IN-SO', 'AR-SO', 'AR-QUO');
  DECLARE V_IDS TEXT DEFAULT REPLACE(REPLACE(COALESCE(P2, ''), '''', ''), ' ', '');
  CALL DORVOLIO_PRO_AR_ORDER_OPEN(V_TYPE, V_IDS, P3);
  SELECT H.var_id, H.dat_date, H.var_cusid, H.var_cur, H.dou_net
    FROM (SELECT var_id, dat_date, var_cusid, var_cur, dou_net FROM dorvolio_ar_quo WHERE V_TYPE = 'AR-QUO'
          UNION ALL SELECT var_id, dat_date, var_cusid, var_cur, dou_net FROM dorvolio_ar_so WHERE V_TYPE = 'AR-SO') H
   WHERE FIND_IN_SET(H.var_id, V_IDS) > 0 ORDER BY H.var_id;
  SELECT O.var_itemid AS `Item Id`, COALESCE(I.var_name, '') AS `Item Name`, COALESCE(O.txt_desc, '') AS `Description`,
         COALESCE(O.var_locid, '') AS `Location Id`, COALESCE(O.var_claid, '') AS `Class Id`, COALESCE(O.var_uomid, '') AS `Uom Id`,
         GREATEST(O.dou_orderqty, 0) AS `Qty`, O.dou_price AS `Price`, ROUND(GREATEST(O.dou_orderqty, 0) * O.dou_price, 6) AS `Amount`,
         O.dou_disper AS `Disc %`, ROUND(GREATEST(O.dou_orderqty, 0) * O.dou_price * O.dou_disper / 100, 2) AS `Disc`,
         ROUND(GREATEST(O.dou_orderqty, 0) * O.dou_price * (1 - O.dou_disper / 100), 2) AS `Net`, GREATEST(O.dou_orderfoc, 0) AS `FOC`,
         O.tin_vat AS `VAT`, O.tin_wht AS `WHT`, GREATEST(O.dou_orderqty, 0) AS `Order Qty`, GREATEST(O.dou_orderfoc, 0) AS `Order FOC`,
         O.int_poline AS `Line`, O.dou_comprice AS `Comparative Price`,
         O.var_id AS `Num`, O.NumType AS `Type`, NULL AS `Lot`, '' AS `Lot Number`, '' AS `Job No.`, NULL AS `Job Task No.`,
         NULL AS `Job Planning Line No.`, '' AS `Program Type`, '' AS `Grade`, '' AS `Session`, NULL AS `Sequence`, '' AS `Term Start`,
         NULL AS `Start Date`, NULL AS `Acc. Start Date`, '' AS `Term End`, NULL AS `End Date`, NULL AS `Acc. End Date`, NULL AS `Num. of Term`,
         O.NumType, O.var_id, O.int_poline, O.var_itemid, COALESCE(O.var_locid, '') AS var_locid, COALESCE(O.var_uomid, '') AS var_uomid,
         O.dou_orderqty, O.dou_orderfoc, O.dou_orderqty + O.dou_orderfoc AS QtyMaxPO, O.dou_orderqty + O.dou_orderfoc AS QtyMaxSO
    FROM dorvolio_tmp_ar_open O LEFT JOIN dorvolio_mt_ite I ON I.var_id = O.var_itemid
   WHERE P1 = 'AR-SO' OR O.dou_orderqty > 0 OR O.dou_orderfoc > 0
   ORDER BY O.var_id, O.int_line;
  DROP TEMPORARY TABLE IF EXISTS dorvolio_tmp_ar_open;
END$$





-- Non-zero when line P3 (item P4, location P5, unit P6) of invoice P2 is used further on (a
-- return made from it), so it can no longer be edited.
DROP FUNCTION IF EXISTS `DORVOLIO_FUN_EDIT_ITE`$$
CREATE FUNCTION `DORVOLIO_FUN_EDIT_ITE`(P1 VARCHAR(20), P2 VARCHAR(50), P3 VARCHAR(20), P4 VARCHAR(50), P5 VARCHAR(50), P6 VARCHAR(50)) RETURNS INT
BEGIN
  RETURN (SELECT COUNT(*) FROM dorvolio_ar_ret_det D INNER JOIN dorvolio_ar_ret H ON H.var_id = D.var_id
           WHERE P1 = 'AR-IN' AND D.var_poid = P2 AND D.int_poline = CAST(COALESCE(NULLIF(P3, ''), '0') AS INT) AND D.var_itemid = P4
             AND H.var_status <> 'Deleted');
END$$

-- Credit position of customer P2 for invoice P3 dated P4 (AR_IN): may it go over its limit, the
-- limit, what is still available under it (other invoices' balances and temporary credit
-- counted), may it buy while overdue, the days overdue allowed and whether it has an overdue
-- invoice.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_OCL_ODD`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_OCL_ODD`(IN P1 VARCHAR(20), IN P2 VARCHAR(50), IN P3 VARCHAR(50), IN P4 DATETIME, IN P5 INT)
BEGIN
  DECLARE V_OPEN DOUBLE DEFAULT 0;
  SELECT COALESCE(SUM(H.dou_net - DORVOLIO_FUN_AR_PY_PAID('AR-IN', H.var_id, 6)), 0) INTO V_OPEN
    FROM dorvolio_ar_in H WHERE H.var_cusid = P2 AND H.var_status <> 'Deleted' AND H.var_id <> COALESCE(P3, '');
  SELECT COALESCE(C.tin_overcredit, 0) AS tin_overcredit, COALESCE(C.dou_limit, 0) AS dou_limit,
         ROUND(COALESCE(C.dou_limit, 0) - V_OPEN, COALESCE(P5, 2)) AS dou_outstanding,
         COALESCE(C.tin_overduedate, 0) AS tin_overduedate, COALESCE(T.int_daydue, 0) AS int_daydue,
         IF(EXISTS (SELECT 1 FROM dorvolio_ar_in H WHERE H.var_cusid = P2 AND H.var_status <> 'Deleted' AND H.var_id <> COALESCE(P3, '')
                     AND COALESCE(H.var_pmtstatus, 'Unpaid') <> 'Fully Paid' AND DATE(H.dat_due) < DATE(P4)), 1, 0) AS tin_existoverduedate
    FROM dorvolio_mt_cus C LEFT JOIN dorvolio_mt_pmt_term T ON T.var_id = C.var_term
   WHERE C.var_id = P2;
END$$

-- The default account of kind P1 (CASH-PMT, CASH-PMT-PRE, CASH-RCP, CASH-RCP-PRE): id and name.
DROP PROCEDURE IF EXISTS `DORVOLIO_LOAD_DEF_ACC`$$
CREATE PROCEDURE `DORVOLIO_LOAD_DEF_ACC`(IN P1 VARCHAR(50))
BEGIN
  SELECT A.var_id, COALESCE(A.var_name, '') FROM dorvolio_mt_acc A
   WHERE A.var_id = COALESCE((SELECT var_accid FROM dorvolio_mt_acc_set WHERE var_type = P1 AND var_groupid = 'DEFAULT' AND var_subgroupid = 'DEFAULT' LIMIT 1),
                             (SELECT var_accid FROM dorvolio_mt_acc_set WHERE var_type = SUBSTRING_INDEX(P1, '-PRE', 1) AND var_groupid = 'DEFAULT' AND var_subgroupid = 'DEFAULT' LIMIT 1));
END$$

-- Home cost of one unit P2 of item P1 at location P3 on date P4: the average cost of the stock on
-- hand (every location when none is there; the newest batch's cost at P3 when there is no stock on
-- hand), times the size of the unit.
DROP FUNCTION IF EXISTS `DORVOLIO_FUN_ITEM_COST`$$
CREATE FUNCTION `DORVOLIO_FUN_ITEM_COST`(P1 VARCHAR(50), P2 VARCHAR(50), P3 VARCHAR(50), P4 VARCHAR(20)) RETURNS DOUBLE
BEGIN
  DECLARE V_COST DOUBLE;
  SELECT SUM(dou_qty * dou_cost) / NULLIF(SUM(dou_qty), 0) INTO V_COST FROM dorvolio_sl_ic_batch
   WHERE var_itemid = P1 AND var_locid = P3 AND dou_qty > 0 AND (dat_date IS NULL OR DATE(dat_date) <= DATE(P4));
  IF V_COST IS NULL THEN
    SELECT SUM(dou_qty * dou_cost) / NULLIF(SUM(dou_qty), 0) INTO V_COST FROM dorvolio_sl_ic_batch WHERE var_itemid = P1 AND dou_qty > 0;
  END IF;
  RETURN COALESCE(V_COST, (SELECT dou_cost FROM dorvolio_sl_ic_batch WHERE var_itemid = P1 AND var_locid = P3 ORDER BY dat_date DESC, int_batchno DESC LIMIT 1), 0)
         * COALESCE((SELECT dou_con FROM dorvolio_mt_ite_uom WHERE var_id = P1 AND var_uomid = P2), 1);
END$$

-- Takes quantity P_QTY (base unit) of item P_ITEM out of stock at location P_LOC for line P_LINE
-- of document P_DOC of module P_MOD, oldest batch first (lot P_LOT when given), and returns the
-- home cost taken. What the batches lack is taken from the newest batch at its cost (stock may
-- go negative when the settings allow it). Every movement is kept in sl_ic_tran.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_AR_STOCK_OUT`$$
CREATE PROCEDURE `DORVOLIO_PRO_AR_STOCK_OUT`(IN P_MOD VARCHAR(20), IN P_DOC VARCHAR(50), IN P_LINE INT, IN P_ITEM VARCHAR(50),
                                            IN P_LOC VARCHAR(50), IN P_LOT INT, IN P_QTY DOUBLE, IN P_DATE DATETIME, OUT P_COST DOUBLE)
BEGIN
  DECLARE V_DONE INT DEFAULT 0;
  DECLARE V_BATCH INT;
  DECLARE V_LOTID INT;
  DECLARE V_ON, V_UNIT, V_TAKE DOUBLE;
  DECLARE V_LEFT DOUBLE DEFAULT P_QTY;
  DECLARE C CURSOR FOR
    SELECT int_batchno, COALESCE(int_lotid, 0), dou_qty, dou_cost FROM dorvolio_sl_ic_batch
     WHERE var_itemid = P_ITEM AND var_locid = P_LOC AND dou_qty > 0 AND (COALESCE(P_LOT, 0) = 0 OR int_lotid = P_LOT)
     ORDER BY dat_date, int_batchno;
  DECLARE CONTINUE HANDLER FOR NOT FOUND SET V_DONE = 1;
  SET P_COST = 0;
  OPEN C;
  L: LOOP
    IF V_LEFT <= 0 THEN LEAVE L; END IF;
    FETCH C INTO V_BATCH, V_LOTID, V_ON, V_UNIT;
    IF V_DONE = 1 THEN LEAVE L; END IF;
    SET V_TAKE = LEAST(V_ON, V_LEFT);
    UPDATE dorvolio_sl_ic_batch SET dou_qty = dou_qty - V_TAKE
     WHERE var_itemid = P_ITEM AND var_locid = P_LOC AND int_batchno = V_BATCH AND COALESCE(int_lotid, 0) = V_LOTID;
    INSERT INTO dorvolio_sl_ic_tran (var_modid, var_docid, int_line, var_itemid, var_locid, int_batchno, int_lotid, dat_date, dou_qty, dou_cost)
    VALUES (P_MOD, P_DOC, P_LINE, P_ITEM, P_LOC, V_BATCH, V_LOTID, P_DATE, -V_TAKE, V_UNIT);
    SET P_COST = P_COST + V_TAKE * V_UNIT, V_LEFT = V_LEFT - V_TAKE;
  END LOOP;
  CLOSE C;
  IF V_LEFT > 0 THEN
    SET V_BATCH = NULL, V_UNIT = NULL;
    SELECT int_batchno, COALESCE(int_lotid, 0), dou_cost INTO V_BATCH, V_LOTID, V_UNIT FROM dorvolio_sl_ic_batch
     WHERE var_itemid = P_ITEM AND var_locid = P_LOC ORDER BY dat_date DESC, int_batchno DESC LIMIT 1;
    IF V_BATCH IS NULL THEN
      SET V_BATCH = 0, V_LOTID = COALESCE(P_LOT, 0), V_UNIT = DORVOLIO_FUN_ITEM_COST(P_ITEM, '', P_LOC, P_DATE);
      INSERT INTO dorvolio_sl_ic_batch (var_itemid, var_locid, int_batchno, int_lotid, dou_qty, dou_cost, dat_date)
      VALUES (P_ITEM, P_LOC, 0, V_LOTID, 0, V_UNIT, P_DATE);
    END IF;
    UPDATE dorvolio_sl_ic_batch SET dou_qty = dou_qty - V_LEFT
     WHERE var_itemid = P_ITEM AND var_locid = P_LOC AND int_batchno = V_BATCH AND COALESCE(int_lotid, 0) = V_LOTID;
    INSERT INTO dorvolio_sl_ic_tran (var_modid, var_docid, int_line, var_itemid, var_locid, int_batchno, int_lotid, dat_date, dou_qty, dou_cost)
    VALUES (P_MOD, P_DOC, P_LINE, P_ITEM, P_LOC, V_BATCH, V_LOTID, P_DATE, -V_LEFT, V_UNIT);
    SET P_COST = P_COST + V_LEFT * V_UNIT;
  END IF;
END$$

-- Undoes what the posting of document P2 of module P1 did: puts back the stock it moved and
-- removes its journal.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_AR_UNPOST`$$
CREATE PROCEDURE `DORVOLIO_PRO_AR_UNPOST`(IN P1 VARCHAR(20), IN P2 VARCHAR(50))
BEGIN
  UPDATE dorvolio_sl_ic_batch B
         INNER JOIN (SELECT var_itemid, var_locid, int_batchno, COALESCE(int_lotid, 0) AS int_lotid, SUM(dou_qty) AS dou_qty
                       FROM dorvolio_sl_ic_tran WHERE var_modid = P1 AND var_docid = P2
                      GROUP BY var_itemid, var_locid, int_batchno, COALESCE(int_lotid, 0)) T
                 ON T.var_itemid = B.var_itemid AND T.var_locid = B.var_locid AND T.int_batchno = B.int_batchno AND T.int_lotid = COALESCE(B.int_lotid, 0)
     SET B.dou_qty = B.dou_qty - T.dou_qty;
  DELETE FROM dorvolio_sl_ic_tran WHERE var_modid = P1 AND var_docid = P2;
  DELETE D FROM dorvolio_gl_je_det D INNER JOIN dorvolio_gl_je H ON H.int_jid = D.int_jid WHERE H.var_modid = P1 AND H.var_docid = P2;
  DELETE FROM dorvolio_gl_je WHERE var_modid = P1 AND var_docid = P2;
END$$

-- A journal of document P2 of module P1 dated P3 for user P5 from the lines in the temporary table
-- dorvolio_tmp_ar_je (account, description, class, debit, credit; lines of one account and class
-- are added together). Refuses a journal out of balance or with a line that has no account;
-- returns its number.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_AR_JOURNAL`$$
CREATE PROCEDURE `DORVOLIO_PRO_AR_JOURNAL`(IN P1 VARCHAR(20), IN P2 VARCHAR(50), IN P3 DATETIME, IN P4 VARCHAR(2000), IN P5 VARCHAR(50), OUT P_JID INT)
BEGIN
  IF EXISTS (SELECT 1 FROM dorvolio_tmp_ar_je WHERE COALESCE(var_accid, '') = '' AND ROUND(dou_debit - dou_credit, 6) <> 0) THEN
    SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = 'An account of this posting is not set (Setting > General Setting, or the customer or item).';
  END IF;
  IF ROUND((SELECT COALESCE(SUM(dou_debit - dou_credit), 0) FROM dorvolio_tmp_ar_je), 4) <> 0 THEN
    SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = 'The journal of this posting is not in balance.';
  END IF;
  INSERT INTO dorvolio_gl_je (var_id, var_modid, var_docid, dat_date, var_ref, var_desc, var_cur, var_status, var_create, dat_create, var_post, dat_post)
  VALUES (CONCAT('#', P1, '-', P2), P1, P2, P3, P2, P4, (SELECT var_id FROM dorvolio_mt_cur WHERE tin_default = 1 LIMIT 1), 'Posted', P5, NOW(), P5, NOW());
  SET P_JID = LAST_INSERT_ID();
  UPDATE dorvolio_gl_je SET var_id = CAST(P_JID AS CHAR) WHERE int_jid = P_JID;
  SET @N = 0;
  INSERT INTO dorvolio_gl_je_det (int_jid, int_line, var_accid, var_desc, dou_debit, dou_credit, var_claid)
  SELECT P_JID, (@N := @N + 1), var_accid, var_desc, IF(V > 0, V, 0), IF(V < 0, -V, 0), var_claid
    FROM (SELECT var_accid, MIN(var_desc) AS var_desc, COALESCE(var_claid, '') AS var_claid, ROUND(SUM(dou_debit - dou_credit), 6) AS V, MIN(int_sort) AS int_sort
            FROM dorvolio_tmp_ar_je GROUP BY var_accid, COALESCE(var_claid, '')) J
   WHERE V <> 0 ORDER BY int_sort;
END$$

-- Posts the Open sales invoice P1 for user P2 (P3..P6 -1): the stock of its item lines goes out
-- at cost (oldest batch first) and a journal is written: the customer's receivable against the
-- sales (net of discount) of each line's revenue account (or the line's account on "Apply to GL
-- Account" invoices), VAT and specific tax collected, and cost of goods sold against inventory.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_POST_AR_IN_1`$$
CREATE PROCEDURE `DORVOLIO_PRO_POST_AR_IN_1`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 INT, IN P4 INT, IN P5 INT, IN P6 INT)
BEGIN
  DECLARE V_DONE INT DEFAULT 0;
  DECLARE V_TYPE, V_CUS, V_CUSGRO VARCHAR(100);
  DECLARE V_DATE DATETIME;
  DECLARE V_LINE, V_LOT, V_JID INT;
  DECLARE V_ITEM, V_LOC, V_UOM, V_CLA, V_GRO VARCHAR(50);
  DECLARE V_QTY, V_COST, V_CON DOUBLE;
  DECLARE V_STOCK TINYINT;
  DECLARE C CURSOR FOR
    SELECT D.int_line, D.var_itemid, COALESCE(D.var_locid, ''), COALESCE(D.var_uomid, ''), COALESCE(D.var_claid, ''), D.dou_qty + D.dou_foc,
           D.int_lotid, COALESCE(I.var_groupid, ''), COALESCE(I.var_type, '') NOT IN ('Service', 'Non-Inventory Part')
      FROM dorvolio_ar_in_det D INNER JOIN dorvolio_mt_ite I ON I.var_id = D.var_itemid
     WHERE D.var_id = P1 AND D.dou_qty + D.dou_foc <> 0;
  DECLARE CONTINUE HANDLER FOR NOT FOUND SET V_DONE = 1;
  SELECT H.var_type, H.var_cusid, COALESCE(C.var_groupid, ''), H.dat_date INTO V_TYPE, V_CUS, V_CUSGRO, V_DATE
    FROM dorvolio_ar_in H LEFT JOIN dorvolio_mt_cus C ON C.var_id = H.var_cusid
   WHERE H.var_id = P1 AND H.var_status = 'Open';
  IF V_CUS IS NULL THEN
    SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = 'Only an Open sales invoice can be posted.';
  END IF;
  DROP TEMPORARY TABLE IF EXISTS dorvolio_tmp_ar_je;
  CREATE TEMPORARY TABLE dorvolio_tmp_ar_je (int_sort INT, var_accid VARCHAR(50), var_desc VARCHAR(2000), var_claid VARCHAR(50), dou_debit DOUBLE, dou_credit DOUBLE);
  -- Stock out at cost.
  IF V_TYPE <> 'Apply to GL Account' THEN
    OPEN C;
    L: LOOP
      FETCH C INTO V_LINE, V_ITEM, V_LOC, V_UOM, V_CLA, V_QTY, V_LOT, V_GRO, V_STOCK;
      IF V_DONE = 1 THEN LEAVE L; END IF;
      IF V_STOCK THEN
        SET V_CON = COALESCE((SELECT dou_con FROM dorvolio_mt_ite_uom WHERE var_id = V_ITEM AND var_uomid = V_UOM), 1);
        CALL DORVOLIO_PRO_AR_STOCK_OUT('AR-IN', P1, V_LINE, V_ITEM, V_LOC, V_LOT, V_QTY * V_CON, V_DATE, V_COST);
        UPDATE dorvolio_ar_in_det SET dou_funcost = V_COST WHERE var_id = P1 AND int_line = V_LINE;
        INSERT INTO dorvolio_tmp_ar_je VALUES (4, DORVOLIO_FUN_AR_ACC('COGS', V_ITEM, V_GRO), CONCAT('Cost of ', V_ITEM), V_CLA, V_COST, 0),
                                              (5, DORVOLIO_FUN_AR_ACC('IC', V_ITEM, V_GRO), CONCAT('Cost of ', V_ITEM), V_CLA, 0, V_COST);
      END IF;
    END LOOP;
    CLOSE C;
  END IF;
  -- Receivable, sales, VAT and specific tax.
  INSERT INTO dorvolio_tmp_ar_je
  SELECT 1, DORVOLIO_FUN_AR_ACC('AR', V_CUS, V_CUSGRO), CONCAT('Sales invoice ', P1), H.var_claid,
         SUM(D.dou_funnet + D.dou_funtaxdol + D.dou_funtaxdol1), 0
    FROM dorvolio_ar_in H INNER JOIN dorvolio_ar_in_det D ON D.var_id = H.var_id WHERE H.var_id = P1 GROUP BY H.var_claid;
  INSERT INTO dorvolio_tmp_ar_je
  SELECT 2, IF(V_TYPE = 'Apply to GL Account', D.var_itemid, DORVOLIO_FUN_AR_ACC('REVENUE', D.var_itemid, I.var_groupid)),
         COALESCE(NULLIF(D.txt_desc, ''), D.var_itemid), D.var_claid, 0, D.dou_funnet
    FROM dorvolio_ar_in_det D LEFT JOIN dorvolio_mt_ite I ON I.var_id = D.var_itemid WHERE D.var_id = P1;
  INSERT INTO dorvolio_tmp_ar_je
  SELECT 3, DORVOLIO_FUN_AR_ACC('VAT-AR', '', ''), 'VAT', '', 0, SUM(dou_funtaxdol) FROM dorvolio_ar_in_det WHERE var_id = P1
  UNION ALL
  SELECT 3, DORVOLIO_FUN_AR_ACC('ST-AR', '', ''), 'Specific tax', '', 0, SUM(dou_funtaxdol1) FROM dorvolio_ar_in_det WHERE var_id = P1;
  CALL DORVOLIO_PRO_AR_JOURNAL('AR-IN', P1, V_DATE, CONCAT('Sales invoice ', P1, ' to ', V_CUS), P2, V_JID);
  DROP TEMPORARY TABLE IF EXISTS dorvolio_tmp_ar_je;
  UPDATE dorvolio_ar_in SET var_status = 'Posted', int_jid = V_JID, var_post = P2, dat_post = NOW(),
                            var_pmtstatus = COALESCE(var_pmtstatus, 'Unpaid')
   WHERE var_id = P1;
END$$

-- Posted sales invoice P1: P3 = 1 posts it again as it now stands, P3 = 0 deletes the posting
-- (stock and journal undone, the invoice Open again).
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_POST_AR_IN_2`$$
CREATE PROCEDURE `DORVOLIO_PRO_POST_AR_IN_2`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 INT)
BEGIN
  CALL DORVOLIO_PRO_AR_UNPOST('AR-IN', P1);
  UPDATE dorvolio_ar_in_det SET dou_funcost = 0 WHERE var_id = P1;
  UPDATE dorvolio_ar_in SET var_status = 'Open', int_jid = NULL, var_post = NULL, dat_post = NULL WHERE var_id = P1 AND var_status <> 'Deleted';
  IF P3 = 1 THEN
    CALL DORVOLIO_PRO_POST_AR_IN_1(P1, P2, -1, -1, -1, -1);
  END IF;
END$$


DELIMITER ;

-- Procedures both the sales and the purchase side call: each sends the sales modules (AR-...) to
-- its _AR procedure above; the purchase branches go in the same procedure.

-- ---------------------------------------------------------------------------------------------
-- Point of sale of 012_POS: the restaurant sale window POS_SALE_RES (table groups and tables, open
-- bills, take-away orders, the menu panels CTR_* of 002_CustomClass), the POS invoices a tendered
-- bill becomes, membership cards, card types (POS_CARD_TYPE) and card transactions (POS_CARD_TRAN)
-- ---------------------------------------------------------------------------------------------

-- Table groups and tables (dine in); imported by SYS_IE in this column order.
CREATE TABLE IF NOT EXISTS `pos_otl_gro` (
  `var_id` varchar(50) NOT NULL,
  `var_name` varchar(255) DEFAULT NULL,
  `tin_inactive` tinyint(1) NOT NULL DEFAULT 0,
  PRIMARY KEY (`var_id`)
);

CREATE TABLE IF NOT EXISTS `pos_otl` (
  `var_id` varchar(50) NOT NULL,
  `var_groupid` varchar(50) DEFAULT NULL,
  `var_name` varchar(255) DEFAULT NULL,
  `var_desc` varchar(2000) DEFAULT NULL,
  `tin_active` tinyint(1) NOT NULL DEFAULT 1,
  PRIMARY KEY (`var_id`)
);

-- Open bills: one header per bill of a table (var_otlid = table code) or of a take-away order
-- (var_otlid = its number, "NEW" while it is being taken), and their lines. A line's int_line_main
-- is the item line its add-ons belong to. The sale window writes every column of a row, so the
-- columns it does not fill stay nullable.
CREATE TABLE IF NOT EXISTS `pos_bill` (
  `var_otlid` varchar(50) NOT NULL,
  `int_billid` int NOT NULL,
  `var_type` varchar(20) DEFAULT NULL,
  `var_cusid` varchar(50) DEFAULT NULL,
  `var_cusname` varchar(255) DEFAULT NULL,
  `var_pricecode` varchar(50) DEFAULT NULL,
  `var_cur` varchar(10) DEFAULT NULL,
  `var_cardid` varchar(50) DEFAULT NULL,
  `int_cus_count` int DEFAULT NULL,
  `dat_date` datetime DEFAULT NULL,
  `var_uid` varchar(50) DEFAULT NULL,
  `dou_sub` double DEFAULT NULL,
  `dou_disper` double DEFAULT NULL,
  `dou_disdol` double DEFAULT NULL,
  `dou_afterdis` double DEFAULT NULL,
  `dou_taxper` double DEFAULT NULL,
  `dou_taxdol` double DEFAULT NULL,
  `dou_taxper1` double DEFAULT NULL,
  `dou_taxdol1` double DEFAULT NULL,
  `dou_svcper` double DEFAULT NULL,
  `dou_svcdol` double DEFAULT NULL,
  `dou_net` double DEFAULT NULL,
  `dou_tip` double DEFAULT NULL,
  `var_staff` varchar(50) DEFAULT NULL,
  `var_cashier` varchar(50) DEFAULT NULL,
  `var_authorize` varchar(50) DEFAULT NULL,
  `var_closer` varchar(50) DEFAULT NULL,
  `var_note` varchar(2000) DEFAULT NULL,
  `bit_active` tinyint(1) DEFAULT NULL,
  `bit_void` tinyint(1) DEFAULT NULL,
  `dat_void` datetime DEFAULT NULL,
  `bit_complimentary` tinyint(1) DEFAULT NULL,
  `dou_amt_pax` double DEFAULT NULL,
  `dou_total_pax` double DEFAULT NULL,
  `int_num_of_bill` int DEFAULT NULL,
  PRIMARY KEY (`var_otlid`, `int_billid`)
);

-- int_dis, int_st, int_tax, int_svc: the line takes the bill's discount, specific tax, VAT and
-- service charge (L_DIS_Click); set from the item's flags when a line is written without them.
CREATE TABLE IF NOT EXISTS `pos_bill_det` (
  `var_otlid` varchar(50) NOT NULL,
  `int_billid` int NOT NULL,
  `int_line` int NOT NULL,
  `int_line_main` int DEFAULT NULL,
  `var_itemid` varchar(50) DEFAULT NULL,
  `var_itemname` varchar(255) DEFAULT NULL,
  `var_uomid` varchar(50) DEFAULT NULL,
  `dou_qty` double DEFAULT NULL,
  `dou_price` double DEFAULT NULL,
  `dou_sub` double DEFAULT NULL,
  `dou_disper` double DEFAULT NULL,
  `dou_disdol` double DEFAULT NULL,
  `dou_afterdis` double DEFAULT NULL,
  `dou_taxper` double DEFAULT NULL,
  `dou_taxdol` double DEFAULT NULL,
  `dou_taxper1` double DEFAULT NULL,
  `dou_taxdol1` double DEFAULT NULL,
  `dou_svcper` double DEFAULT NULL,
  `dou_svcdol` double DEFAULT NULL,
  `dou_net` double DEFAULT NULL,
  `dou_print` double DEFAULT NULL,
  `tin_addon` tinyint(1) DEFAULT NULL,
  `tin_no_disc` tinyint(1) DEFAULT NULL,
  `tin_vat` tinyint(1) DEFAULT NULL,
  `tin_sct` tinyint(1) DEFAULT NULL,
  `tin_svc` tinyint(1) DEFAULT NULL,
  `int_free_order` int DEFAULT NULL,
  `int_dis` tinyint(1) DEFAULT NULL,
  `int_st` tinyint(1) DEFAULT NULL,
  `int_tax` tinyint(1) DEFAULT NULL,
  `int_svc` tinyint(1) DEFAULT NULL,
  `var_note` varchar(2000) DEFAULT NULL,
  `int_qty` int DEFAULT NULL,
  `int_qty_print` int DEFAULT NULL,
  `int_qty_bef_void` int DEFAULT NULL,
  `bit_void` tinyint(1) DEFAULT NULL,
  `bit_print` tinyint(1) DEFAULT NULL,
  `bit_change_item` tinyint(1) DEFAULT NULL,
  `dat_void` datetime DEFAULT NULL,
  `var_void` varchar(50) DEFAULT NULL,
  `var_voidto` varchar(50) DEFAULT NULL,
  `var_disrea` varchar(255) DEFAULT NULL,
  PRIMARY KEY (`var_otlid`, `int_billid`, `int_line`)
);

-- A tendered bill: its header and lines as they were (B_TENDER), numbered by the POS_INV prefix.
CREATE TABLE IF NOT EXISTS `pos_ar_in` LIKE `pos_bill`;
ALTER TABLE `pos_ar_in` ADD COLUMN IF NOT EXISTS `var_id` varchar(50) NOT NULL FIRST;
ALTER TABLE `pos_ar_in` DROP PRIMARY KEY, ADD PRIMARY KEY (`var_id`);
CREATE TABLE IF NOT EXISTS `pos_ar_in_det` LIKE `pos_bill_det`;
ALTER TABLE `pos_ar_in_det` ADD COLUMN IF NOT EXISTS `var_id` varchar(50) NOT NULL FIRST;
ALTER TABLE `pos_ar_in_det` DROP PRIMARY KEY, ADD PRIMARY KEY (`var_id`, `int_line`);

-- Cashier shifts (the sale window shows whether the user's shift is open).
CREATE TABLE IF NOT EXISTS `pos_shift` (
  `var_id` varchar(50) NOT NULL,
  `var_uid_in` varchar(50) DEFAULT NULL,
  `dat_in` datetime DEFAULT NULL,
  `var_uid_out` varchar(50) DEFAULT NULL,
  `dat_out` datetime DEFAULT NULL,
  `var_status` varchar(20) DEFAULT NULL,
  PRIMARY KEY (`var_id`)
);

-- The rates of a new line (percent): VAT, specific tax, service charge; the first row counts.
CREATE TABLE IF NOT EXISTS `pos_tax` (
  `dou_vat` double NOT NULL DEFAULT 0,
  `dou_stax` double NOT NULL DEFAULT 0,
  `dou_svc` double NOT NULL DEFAULT 0
);

-- Membership cards (SYS_IE imports them by these names), card types and what a type applies to.
CREATE TABLE IF NOT EXISTS `pos_card` (
  `var_id` varchar(50) NOT NULL,
  `var_pin` varchar(255) DEFAULT NULL,
  `var_typeid` varchar(50) DEFAULT NULL,
  `var_cusid` varchar(50) DEFAULT NULL,
  `var_cur` varchar(10) DEFAULT NULL,
  `var_locid` varchar(50) DEFAULT NULL,
  `dou_disper` double DEFAULT NULL,
  `dat_sdate` datetime DEFAULT NULL,
  `dat_edate` datetime DEFAULT NULL,
  `tin_reset` tinyint(1) DEFAULT NULL,
  `tin_limit` tinyint(1) DEFAULT NULL,
  `tin_valid` tinyint(1) DEFAULT NULL,
  `tin_dismiss` tinyint(1) DEFAULT NULL,
  `var_empid` varchar(50) DEFAULT NULL,
  `var_desc` varchar(2000) DEFAULT NULL,
  `dat_create` datetime DEFAULT NULL,
  PRIMARY KEY (`var_id`)
);

CREATE TABLE IF NOT EXISTS `pos_card_type` (
  `var_id` varchar(50) NOT NULL,
  `var_name` varchar(255) DEFAULT NULL,
  `var_desc` varchar(2000) DEFAULT NULL,
  `dou_disper` double DEFAULT NULL,
  `dou_amt` double DEFAULT NULL,
  `dou_point` double DEFAULT NULL,
  `var_dis_type` varchar(50) DEFAULT NULL,
  `var_pmt_type` varchar(50) DEFAULT NULL,
  `tin_refill` tinyint(1) NOT NULL DEFAULT 0,
  `tin_refill_point` tinyint(1) NOT NULL DEFAULT 0,
  `tin_adjust` tinyint(1) NOT NULL DEFAULT 0,
  `tin_adjust_point` tinyint(1) NOT NULL DEFAULT 0,
  `tin_transfer` tinyint(1) NOT NULL DEFAULT 0,
  `tin_transfer_point` tinyint(1) NOT NULL DEFAULT 0,
  `tin_refund` tinyint(1) NOT NULL DEFAULT 0,
  `tin_refund_point` tinyint(1) NOT NULL DEFAULT 0,
  `tin_amt_neg` tinyint(1) NOT NULL DEFAULT 0,
  `tin_point_neg` tinyint(1) NOT NULL DEFAULT 0,
  `tin_inactive` tinyint(1) NOT NULL DEFAULT 0,
  PRIMARY KEY (`var_id`)
);

-- Written by row position (POS_CARD_TYPE.Insert_Detail): the type first.
CREATE TABLE IF NOT EXISTS `pos_card_ite_dis` (
  `var_typeid` varchar(50) NOT NULL,
  `var_itemid` varchar(50) NOT NULL,
  `var_uomid` varchar(50) NOT NULL DEFAULT '',
  PRIMARY KEY (`var_typeid`, `var_itemid`, `var_uomid`)
);
CREATE TABLE IF NOT EXISTS `pos_card_ite_pmt` LIKE `pos_card_ite_dis`;
CREATE TABLE IF NOT EXISTS `pos_card_point_conv` (
  `var_typeid` varchar(50) NOT NULL,
  `var_curid` varchar(10) NOT NULL,
  `dou_amt` double DEFAULT NULL,
  `dou_point` double DEFAULT NULL,
  PRIMARY KEY (`var_typeid`, `var_curid`)
);
CREATE TABLE IF NOT EXISTS `pos_card_ite_pri_point` (
  `var_typeid` varchar(50) NOT NULL,
  `var_itemid` varchar(50) NOT NULL,
  `var_uomid` varchar(50) NOT NULL DEFAULT '',
  `dou_point` double DEFAULT NULL,
  PRIMARY KEY (`var_typeid`, `var_itemid`, `var_uomid`)
);

-- Money or points put on (Refill), adjusted on (Adjust), moved from (Transfer, to var_tocardid) or
-- refunded from (Refund) a card.
CREATE TABLE IF NOT EXISTS `pos_card_tran` (
  `var_id` varchar(50) NOT NULL,
  `dat_date` datetime DEFAULT NULL,
  `var_cardid` varchar(50) DEFAULT NULL,
  `var_type` varchar(20) DEFAULT NULL,
  `var_tocardid` varchar(50) DEFAULT NULL,
  `dou_amt` double DEFAULT NULL,
  `dou_point` double DEFAULT NULL,
  `var_desc` varchar(2000) DEFAULT NULL,
  `var_uid` varchar(50) DEFAULT NULL,
  PRIMARY KEY (`var_id`)
);

DELIMITER $$

DROP TRIGGER IF EXISTS `POS_TRG_BILL_DET_FLAGS`$$
CREATE TRIGGER `POS_TRG_BILL_DET_FLAGS` BEFORE INSERT ON `pos_bill_det` FOR EACH ROW
BEGIN
  SET NEW.int_dis = COALESCE(NEW.int_dis, NOT COALESCE(NEW.tin_no_disc, 0));
  SET NEW.int_st = COALESCE(NEW.int_st, COALESCE(NEW.tin_sct, 0));
  SET NEW.int_tax = COALESCE(NEW.int_tax, COALESCE(NEW.tin_vat, 0));
  SET NEW.int_svc = COALESCE(NEW.int_svc, COALESCE(NEW.tin_svc, 0));
END$$

-- The next number of module P2 (DORVOLIO_FUN_PREFIX, taken), skipping numbers already used by a
-- take-away order (POS_QUE) or a POS invoice (POS_INV). P1: the format, '' = the module's own.
DROP FUNCTION IF EXISTS `DORVOLIO_FUN_PREFIX_LOOP`$$
CREATE FUNCTION `DORVOLIO_FUN_PREFIX_LOOP`(P1 VARCHAR(50), P2 VARCHAR(50)) RETURNS VARCHAR(100)
BEGIN
  DECLARE V_ID VARCHAR(100);
  REPEAT
    SET V_ID = DORVOLIO_FUN_PREFIX(P2, 1);
  UNTIL NOT EXISTS (SELECT 1 FROM pos_bill WHERE var_otlid = V_ID)
    AND NOT EXISTS (SELECT 1 FROM pos_ar_in WHERE var_id = V_ID) END REPEAT;
  RETURN V_ID;
END$$

-- Table groups of the sale window (CTR_OTL_GRO).
DROP PROCEDURE IF EXISTS `POS_PRO_LOAD_MENU_OTL_GRO_NEW`$$
CREATE PROCEDURE `POS_PRO_LOAD_MENU_OTL_GRO_NEW`()
BEGIN
  SELECT var_id, var_name FROM pos_otl_gro WHERE tin_inactive = 0 ORDER BY var_id;
END$$

-- Tables of group P1 (CTR_OTL): the guests and the start of their open bills (NULL = free).
DROP PROCEDURE IF EXISTS `POS_PRO_LOAD_MENU_OTL_NEW`$$
CREATE PROCEDURE `POS_PRO_LOAD_MENU_OTL_NEW`(IN P1 VARCHAR(50))
BEGIN
  SELECT T1.var_id, T1.var_name, COALESCE(SUM(T2.int_cus_count), 0) AS int_cus_count, MIN(T2.dat_date) AS dat_date
    FROM pos_otl T1 LEFT JOIN pos_bill T2 ON T2.var_otlid = T1.var_id
   WHERE T1.var_groupid = P1
   GROUP BY T1.var_id, T1.var_name ORDER BY T1.var_id;
END$$

-- The open bills of table or take-away order P1 (T0) and their lines, add-ons after their item (T1).
DROP PROCEDURE IF EXISTS `POS_PRO_LOAD_MENU_OTL_DET_NEW`$$
CREATE PROCEDURE `POS_PRO_LOAD_MENU_OTL_DET_NEW`(IN P1 VARCHAR(50))
BEGIN
  SELECT * FROM pos_bill WHERE var_otlid = P1 ORDER BY int_billid;
  SELECT * FROM pos_bill_det WHERE var_otlid = P1 ORDER BY int_billid, int_line_main, int_line;
END$$

-- Open take-away orders (CTR_TAKE_AWAY), with the customer of their first bill.
DROP PROCEDURE IF EXISTS `POS_PRO_LOAD_MENU_TAKE_AWAY_NEW`$$
CREATE PROCEDURE `POS_PRO_LOAD_MENU_TAKE_AWAY_NEW`()
BEGIN
  SELECT T1.var_otlid, T1.var_cusid, T1.var_cusname, T2.var_tel1, T2.var_addr, T1.dat_date
    FROM pos_bill T1 LEFT JOIN dorvolio_mt_cus T2 ON T2.var_id = T1.var_cusid
   WHERE T1.var_type = 'Take Away' AND T1.var_otlid <> 'NEW'
     AND T1.int_billid = (SELECT MIN(T3.int_billid) FROM pos_bill T3 WHERE T3.var_otlid = T1.var_otlid)
   ORDER BY T1.dat_date, T1.var_otlid;
END$$

-- Item groups of the menu (CTR_ITE_GRO): the active groups marked for POS.
DROP PROCEDURE IF EXISTS `POS_PRO_LOAD_MENU_ITE_GRO_NEW`$$
CREATE PROCEDURE `POS_PRO_LOAD_MENU_ITE_GRO_NEW`()
BEGIN
  SELECT var_id, var_name, var_img FROM dorvolio_mt_ite_gro
   WHERE COALESCE(tin_pos, 0) = 1 AND COALESCE(tin_inactive, 0) = 0 ORDER BY int_sort, var_id;
END$$

-- Items of group P1 for sale (CTR_ITE): T0 the items, T1 the price of each sales unit in price
-- code P2 and currency P3 (0 where the unit has none), the item's base unit first.
DROP PROCEDURE IF EXISTS `POS_PRO_LOAD_MENU_ITE_NEW`$$
CREATE PROCEDURE `POS_PRO_LOAD_MENU_ITE_NEW`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 VARCHAR(10))
BEGIN
  SELECT T1.var_id, T1.var_name, T1.var_img, T1.tin_sct, T1.tin_vat, T1.tin_svc, T1.tin_no_disc
    FROM dorvolio_mt_ite T1
   WHERE T1.var_groupid = P1 AND COALESCE(T1.tin_inactive, 0) = 0 AND COALESCE(T1.tin_no_sal, 0) = 0
     AND EXISTS (SELECT 1 FROM dorvolio_mt_ite_uom U WHERE U.var_id = T1.var_id AND U.tin_sal = 1)
   ORDER BY T1.var_name, T1.var_id;
  SELECT U.var_id, U.var_uomid, COALESCE(P.dou_price, 0) AS dou_price
    FROM dorvolio_mt_ite T1 INNER JOIN dorvolio_mt_ite_uom U ON U.var_id = T1.var_id AND U.tin_sal = 1
    LEFT JOIN dorvolio_mt_ite_pri P ON P.var_id = U.var_id AND P.var_uomid = U.var_uomid AND P.var_pricecode = P2 AND P.var_cur = P3
   WHERE T1.var_groupid = P1
   ORDER BY U.var_id, U.tin_def DESC, U.int_line, U.var_uomid;
END$$

-- Add-ons of item P1 (CTR_ITE_ADD_ON): the items of the add-on groups linked to it, at the base
-- unit's price in the first active price code and the home currency.
DROP PROCEDURE IF EXISTS `POS_PRO_LOAD_MENU_ITE_ADDON_NEW`$$
CREATE PROCEDURE `POS_PRO_LOAD_MENU_ITE_ADDON_NEW`(IN P1 VARCHAR(50))
BEGIN
  SELECT T1.var_id, T1.var_name, U.var_uomid, COALESCE(P.dou_price, 0) AS dou_price,
         T1.tin_sct, T1.tin_vat, T1.tin_svc, T1.tin_no_disc
    FROM dorvolio_mt_ite_gro_addon A
    INNER JOIN dorvolio_mt_ite_gro G ON G.var_id = A.var_groupid AND G.tin_addon = 1
    INNER JOIN dorvolio_mt_ite T1 ON T1.var_groupid = G.var_id AND COALESCE(T1.tin_inactive, 0) = 0
    INNER JOIN dorvolio_mt_ite_uom U ON U.var_id = T1.var_id AND U.tin_def = 1
    LEFT JOIN dorvolio_mt_ite_pri P ON P.var_id = T1.var_id AND P.var_uomid = U.var_uomid
         AND P.var_pricecode = (SELECT MIN(C.var_id) FROM dorvolio_mt_pri_cod C WHERE C.tin_inactive = 0)
         AND P.var_cur = (SELECT MIN(R.var_id) FROM dorvolio_mt_cur R WHERE R.tin_default = 1)
   WHERE A.var_id = P1
   ORDER BY T1.var_name, T1.var_id;
END$$

-- Touch lookups of the sale window (POS_DIALOG): P1 text typed, P2 EMPLOYEE, CUSTOMER or ITEM.
-- An item comes with the base unit's price (as the add-ons) and the rates of pos_tax its flags
-- take; tin_wht is its specific-tax flag (B_SEARCH_Click keeps it as tin_sct).
DROP PROCEDURE IF EXISTS `POS_PRO_LOAD_DIALOG`$$
CREATE PROCEDURE `POS_PRO_LOAD_DIALOG`(IN P1 VARCHAR(255), IN P2 VARCHAR(20), IN P3 DATETIME, IN P4 DATETIME)
BEGIN
  DECLARE V_LIKE VARCHAR(260) DEFAULT CONCAT('%', COALESCE(P1, ''), '%');
  IF P2 = 'EMPLOYEE' THEN
    SELECT var_id, var_name, var_cardid, var_tel1, var_tel2 FROM dorvolio_mt_emp
     WHERE COALESCE(tin_inactive, 0) = 0 AND (var_id LIKE V_LIKE OR var_name LIKE V_LIKE) ORDER BY var_id;
  ELSEIF P2 = 'CUSTOMER' THEN
    SELECT var_id, var_name, var_pricecode, var_cur, var_tel1, var_addr FROM dorvolio_mt_cus
     WHERE COALESCE(tin_inactive, 0) = 0 AND (var_id LIKE V_LIKE OR var_name LIKE V_LIKE OR var_tel1 LIKE V_LIKE) ORDER BY var_id;
  ELSE
    SELECT T1.var_id, T1.var_name, T1.var_itemcode, T1.var_barcode, U.var_uomid, COALESCE(P.dou_price, 0) AS dou_price,
           IF(T1.tin_sct = 1, X.dou_stax, 0) AS dou_st, IF(T1.tin_vat = 1, X.dou_vat, 0) AS dou_vat, IF(T1.tin_svc = 1, X.dou_svc, 0) AS dou_svc,
           T1.tin_sct AS tin_wht, T1.tin_vat, T1.tin_svc, T1.tin_no_disc
      FROM dorvolio_mt_ite T1
      INNER JOIN dorvolio_mt_ite_uom U ON U.var_id = T1.var_id AND U.tin_def = 1
      LEFT JOIN dorvolio_mt_ite_pri P ON P.var_id = T1.var_id AND P.var_uomid = U.var_uomid
           AND P.var_pricecode = (SELECT MIN(C.var_id) FROM dorvolio_mt_pri_cod C WHERE C.tin_inactive = 0)
           AND P.var_cur = (SELECT MIN(R.var_id) FROM dorvolio_mt_cur R WHERE R.tin_default = 1)
      LEFT JOIN (SELECT dou_vat, dou_stax, dou_svc FROM pos_tax LIMIT 1) X ON 1 = 1
     WHERE COALESCE(T1.tin_inactive, 0) = 0 AND COALESCE(T1.tin_no_sal, 0) = 0
       AND (T1.var_id LIKE V_LIKE OR T1.var_name LIKE V_LIKE OR T1.var_itemcode LIKE V_LIKE OR T1.var_barcode = P1)
     ORDER BY T1.var_id;
  END IF;
END$$

-- Card type lookup and list (POS_CARD_TYPE): P1 code or name part, P2 'TRUE' = active ones only.
DROP PROCEDURE IF EXISTS `POS_PRO_DIALOG_CARD_TYPE`$$
CREATE PROCEDURE `POS_PRO_DIALOG_CARD_TYPE`(IN P1 VARCHAR(255), IN P2 VARCHAR(10))
BEGIN
  SELECT var_id AS `Card Type ID`, var_name AS `Card Type Name`, var_desc AS `Description`, tin_inactive AS `Inactive`
    FROM pos_card_type
   WHERE (var_id LIKE CONCAT('%', COALESCE(P1, ''), '%') OR var_name LIKE CONCAT('%', COALESCE(P1, ''), '%'))
     AND (P2 <> 'TRUE' OR tin_inactive = 0)
   ORDER BY var_id;
END$$

-- Card lookup (sale window, POS_CARD_TRAN): P1 card, customer or type part; P2 'TRUE' = valid ones.
DROP PROCEDURE IF EXISTS `POS_PRO_DIALOG_CARD`$$
CREATE PROCEDURE `POS_PRO_DIALOG_CARD`(IN P1 VARCHAR(255), IN P2 VARCHAR(10))
BEGIN
  SELECT T1.var_id AS `Card ID`, T2.var_name AS `Customer Name`, T1.var_typeid AS `Card Type`, T1.dat_edate AS `Expiry Date`
    FROM pos_card T1 LEFT JOIN dorvolio_mt_cus T2 ON T2.var_id = T1.var_cusid
   WHERE (T1.var_id LIKE CONCAT('%', COALESCE(P1, ''), '%') OR T2.var_name LIKE CONCAT('%', COALESCE(P1, ''), '%')
          OR T1.var_typeid LIKE CONCAT('%', COALESCE(P1, ''), '%'))
     AND (P2 <> 'TRUE' OR COALESCE(T1.tin_valid, 1) = 1)
   ORDER BY T1.var_id;
END$$

-- Card transaction lookup (POS_CARD_TRAN): P1 transaction or card part.
DROP PROCEDURE IF EXISTS `POS_PRO_DIALOG_CARD_TRAN`$$
CREATE PROCEDURE `POS_PRO_DIALOG_CARD_TRAN`(IN P1 VARCHAR(255))
BEGIN
  SELECT var_id AS `Transaction ID`, dat_date AS `Date`, var_cardid AS `Card ID`, var_type AS `Type`, dou_amt AS `Amount`, dou_point AS `Point`
    FROM pos_card_tran
   WHERE var_id LIKE CONCAT('%', COALESCE(P1, ''), '%') OR var_cardid LIKE CONCAT('%', COALESCE(P1, ''), '%')
   ORDER BY var_id;
END$$

-- A card type's accounts (T0) and what it applies to: discount items (T1), payment items (T2),
-- point conversion per currency (T3), item prices in points (T4).
DROP PROCEDURE IF EXISTS `POS_PRO_LOAD_CARD_ITE`$$
CREATE PROCEDURE `POS_PRO_LOAD_CARD_ITE`(IN P1 VARCHAR(50))
BEGIN
  SELECT T1.var_type, T1.var_accid, COALESCE(T2.var_name, '') AS var_name
    FROM dorvolio_mt_acc_set T1 LEFT JOIN dorvolio_mt_acc T2 ON T2.var_id = T1.var_accid
   WHERE T1.var_groupid = P1 AND T1.var_type IN ('MEM-CARD-PAY', 'MEM-CARD-POINT', 'MEM-CARD-DIS', 'MEM-CARD-SVC');
  SELECT T1.var_itemid, COALESCE(T2.var_name, '') AS var_name, T1.var_uomid
    FROM pos_card_ite_dis T1 LEFT JOIN dorvolio_mt_ite T2 ON T2.var_id = T1.var_itemid WHERE T1.var_typeid = P1 ORDER BY T1.var_itemid;
  SELECT T1.var_itemid, COALESCE(T2.var_name, '') AS var_name, T1.var_uomid
    FROM pos_card_ite_pmt T1 LEFT JOIN dorvolio_mt_ite T2 ON T2.var_id = T1.var_itemid WHERE T1.var_typeid = P1 ORDER BY T1.var_itemid;
  SELECT var_curid, dou_amt, dou_point FROM pos_card_point_conv WHERE var_typeid = P1 ORDER BY var_curid;
  SELECT T1.var_itemid, COALESCE(T2.var_name, '') AS var_name, T1.var_uomid, T1.dou_point
    FROM pos_card_ite_pri_point T1 LEFT JOIN dorvolio_mt_ite T2 ON T2.var_id = T1.var_itemid WHERE T1.var_typeid = P1 ORDER BY T1.var_itemid;
END$$

DELIMITER ;

-- Seed: the default POS location, the rates of new lines, the sale window's settings (add-on
-- panel of 3 columns, no delivery service, a second pick of an item adds a line), the numbering
-- of take-away orders and POS invoices, and where the masters are used by POS rows.
INSERT IGNORE INTO `dorvolio_mt_loc` (`var_id`, `var_name`, `tin_default`) VALUES ('MAIN', 'Main', 1);
INSERT INTO `pos_tax` (`dou_vat`, `dou_stax`, `dou_svc`) SELECT 10, 0, 0 FROM DUAL WHERE NOT EXISTS (SELECT 1 FROM `pos_tax`);
INSERT IGNORE INTO `dorvolio_sys_config` (`var_id`, `var_name`) VALUES
  ('POS_ADD_ON', 'TRUE'), ('POS_ADD_ON_COL', '3'), ('POS_DELIVERY', 'FALSE'), ('DELIVERY_API', ''), ('POS_SPL_ITE', 'FALSE');
INSERT IGNORE INTO `dorvolio_sys_prefix` (`var_modid`, `var_id`, `int_length`, `int_lastid`) VALUES ('POS_QUE', 'Q', 5, 1), ('POS_INV', 'POS', 6, 1);
INSERT IGNORE INTO `dorvolio_sys_in_used` (`var_modid`, `var_table`, `var_column`) VALUES
  ('MT_CUS', 'pos_bill', 'var_cusid'), ('MT_CUS', 'pos_ar_in', 'var_cusid'), ('MT_CUS', 'pos_card', 'var_cusid'),
  ('MT_ITE', 'pos_bill_det', 'var_itemid'), ('MT_ITE', 'pos_ar_in_det', 'var_itemid'), ('MT_ITE', 'pos_card_ite_dis', 'var_itemid'),
  ('MT_ITE', 'pos_card_ite_pmt', 'var_itemid'), ('MT_ITE', 'pos_card_ite_pri_point', 'var_itemid'), ('MT_LOC', 'pos_card', 'var_locid'),
  ('POS_CARD_TYPE', 'pos_card', 'var_typeid');

-- ---------------------------------------------------------------------------------------------
-- Accounts payable of 006_Lib1: purchase requests (AP_PR, AP_PR_VEN), orders (AP_PO), purchases
-- (AP_IN, AP_IN_COST, AP_IN_LOT, AP_IN_PY), returns (AP_RET), debit notes (AP_DN), payments
-- (AP_PY, AP_PY_APP, AP_PY_HIS_1/2) and refunds (AP_RF, AP_RF_APP), their lookups, loaders and
-- posting (stock in sl_ic_batch/sl_ic_tran, journals in gl_je/gl_je_det).
-- ---------------------------------------------------------------------------------------------

-- Headers. var_status: Open, Posted, Deleted; orders and requests also Cancelled, Partially
-- Received, Fully Received. int_jid: the journal of a posted document.
CREATE TABLE IF NOT EXISTS `dorvolio_ap_pr` (
  `var_id` varchar(50) NOT NULL,
  `var_type` varchar(100) DEFAULT NULL,
  `var_empid` varchar(50) DEFAULT NULL,
  `var_claid` varchar(50) DEFAULT NULL,
  `var_term` varchar(50) DEFAULT NULL,
  `var_ref` varchar(255) DEFAULT NULL,
  `var_desc` varchar(2000) DEFAULT NULL,
  `var_status` varchar(30) NOT NULL DEFAULT 'Open',
  `var_pmtstatus` varchar(30) DEFAULT NULL,
  `dat_date` datetime DEFAULT NULL,
  `dat_due` datetime DEFAULT NULL,
  `dou_sub` double NOT NULL DEFAULT 0,
  `dou_disper` double NOT NULL DEFAULT 0,
  `dou_disdol` double NOT NULL DEFAULT 0,
  `dou_taxper` double NOT NULL DEFAULT 0,
  `dou_taxdol` double NOT NULL DEFAULT 0,
  `dou_taxper1` double NOT NULL DEFAULT 0,
  `dou_taxdol1` double NOT NULL DEFAULT 0,
  `dou_net` double NOT NULL DEFAULT 0,
  `var_cur` varchar(10) DEFAULT NULL,
  `dou_rate` double NOT NULL DEFAULT 1,
  `dou_rate1` double NOT NULL DEFAULT 1,
  `dou_funsub` double NOT NULL DEFAULT 0,
  `dou_fundisdol` double NOT NULL DEFAULT 0,
  `dou_funtaxdol` double NOT NULL DEFAULT 0,
  `dou_funtaxdol1` double NOT NULL DEFAULT 0,
  `dou_funnet` double NOT NULL DEFAULT 0,
  `var_shipid` varchar(50) DEFAULT NULL,
  `var_shipaddr` varchar(2000) DEFAULT NULL,
  `var_create` varchar(50) DEFAULT NULL,
  `dat_create` datetime DEFAULT NULL,
  `var_modify` varchar(50) DEFAULT NULL,
  `dat_modify` datetime DEFAULT NULL,
  PRIMARY KEY (`var_id`)
);

CREATE TABLE IF NOT EXISTS `dorvolio_ap_po` LIKE `dorvolio_ap_pr`;
ALTER TABLE `dorvolio_ap_po` CHANGE COLUMN IF EXISTS `var_empid` `var_venid` varchar(50) DEFAULT NULL;

CREATE TABLE IF NOT EXISTS `dorvolio_ap_in` LIKE `dorvolio_ap_po`;
ALTER TABLE `dorvolio_ap_in` DROP COLUMN IF EXISTS `var_shipid`, DROP COLUMN IF EXISTS `var_shipaddr`,
  ADD COLUMN IF NOT EXISTS `var_retpmtstatus` varchar(30) DEFAULT NULL AFTER `var_pmtstatus`,
  ADD COLUMN IF NOT EXISTS `var_po` varchar(50) DEFAULT NULL,
  ADD COLUMN IF NOT EXISTS `var_cal_ac` varchar(50) DEFAULT NULL,
  ADD COLUMN IF NOT EXISTS `dou_cal_ac` double NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS `dou_ac` double NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS `dou_funac` double NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS `var_carid` varchar(50) DEFAULT NULL,
  ADD COLUMN IF NOT EXISTS `int_jid` int DEFAULT NULL,
  ADD COLUMN IF NOT EXISTS `var_post` varchar(50) DEFAULT NULL,
  ADD COLUMN IF NOT EXISTS `dat_post` datetime DEFAULT NULL;

-- A return or debit note names the purchase it comes from in var_po.
CREATE TABLE IF NOT EXISTS `dorvolio_ap_ret` LIKE `dorvolio_ap_po`;
ALTER TABLE `dorvolio_ap_ret` DROP COLUMN IF EXISTS `var_shipid`, DROP COLUMN IF EXISTS `var_shipaddr`,
  ADD COLUMN IF NOT EXISTS `var_po` varchar(50) DEFAULT NULL,
  ADD COLUMN IF NOT EXISTS `int_jid` int DEFAULT NULL,
  ADD COLUMN IF NOT EXISTS `var_post` varchar(50) DEFAULT NULL,
  ADD COLUMN IF NOT EXISTS `dat_post` datetime DEFAULT NULL;
CREATE TABLE IF NOT EXISTS `dorvolio_ap_dn` LIKE `dorvolio_ap_ret`;

-- Lines of orders and requests, in the order AP_PO and AP_PR_Handle add them: the type,
-- the item (or the account of "Apply to GL Account" lines), amounts in the document currency,
-- the received limits, the source line (int_poline) and the home-currency amounts; the last
-- column is the source document of an order line, the vendor of a request line.
CREATE TABLE IF NOT EXISTS `dorvolio_ap_po_det` (
  `var_id` varchar(50) NOT NULL,
  `var_type` varchar(100) DEFAULT NULL,
  `int_line` int NOT NULL,
  `var_itemid` varchar(50) DEFAULT NULL,
  `txt_desc` text DEFAULT NULL,
  `var_locid` varchar(50) DEFAULT NULL,
  `var_claid` varchar(50) DEFAULT NULL,
  `var_uomid` varchar(50) DEFAULT NULL,
  `dou_qty` double NOT NULL DEFAULT 0,
  `dou_cost` double NOT NULL DEFAULT 0,
  `dou_amt` double NOT NULL DEFAULT 0,
  `dou_disper` double NOT NULL DEFAULT 0,
  `dou_disdol` double NOT NULL DEFAULT 0,
  `dou_taxper` double NOT NULL DEFAULT 0,
  `dou_taxdol` double NOT NULL DEFAULT 0,
  `dou_taxper1` double NOT NULL DEFAULT 0,
  `dou_taxdol1` double NOT NULL DEFAULT 0,
  `dou_net` double NOT NULL DEFAULT 0,
  `dou_foc` double NOT NULL DEFAULT 0,
  `tin_vat` tinyint(1) NOT NULL DEFAULT 0,
  `tin_wht` tinyint(1) NOT NULL DEFAULT 0,
  `dou_orderqty` double NOT NULL DEFAULT 0,
  `dou_orderfoc` double NOT NULL DEFAULT 0,
  `int_poline` int NOT NULL DEFAULT 0,
  `dou_funcost` double NOT NULL DEFAULT 0,
  `dou_funsub` double NOT NULL DEFAULT 0,
  `dou_fundisdol` double NOT NULL DEFAULT 0,
  `dou_funtaxdol` double NOT NULL DEFAULT 0,
  `dou_funtaxdol1` double NOT NULL DEFAULT 0,
  `dou_funnet` double NOT NULL DEFAULT 0,
  `var_poid` varchar(50) DEFAULT NULL,
  PRIMARY KEY (`var_id`, `int_line`)
);
CREATE TABLE IF NOT EXISTS `dorvolio_ap_pr_det` LIKE `dorvolio_ap_po_det`;
ALTER TABLE `dorvolio_ap_pr_det` CHANGE COLUMN IF EXISTS `var_poid` `var_venid` varchar(50) DEFAULT NULL;

-- Lines of purchases, returns and debit notes, in the order AP_IN.Insert_Detail adds them:
-- after the amounts the source line (int_poline) and document (var_poid, of type var_potype),
-- what returns took of the line, the home-currency amounts, the lot, the job line and the
-- batch the posting gives the line.
CREATE TABLE IF NOT EXISTS `dorvolio_ap_in_det` (
  `var_id` varchar(50) NOT NULL,
  `var_type` varchar(100) DEFAULT NULL,
  `int_line` int NOT NULL,
  `var_itemid` varchar(50) DEFAULT NULL,
  `txt_desc` text DEFAULT NULL,
  `var_locid` varchar(50) DEFAULT NULL,
  `var_claid` varchar(50) DEFAULT NULL,
  `var_uomid` varchar(50) DEFAULT NULL,
  `dou_qty` double NOT NULL DEFAULT 0,
  `dou_cost` double NOT NULL DEFAULT 0,
  `dou_amt` double NOT NULL DEFAULT 0,
  `dou_disper` double NOT NULL DEFAULT 0,
  `dou_disdol` double NOT NULL DEFAULT 0,
  `dou_taxper` double NOT NULL DEFAULT 0,
  `dou_taxdol` double NOT NULL DEFAULT 0,
  `dou_taxper1` double NOT NULL DEFAULT 0,
  `dou_taxdol1` double NOT NULL DEFAULT 0,
  `dou_net` double NOT NULL DEFAULT 0,
  `dou_foc` double NOT NULL DEFAULT 0,
  `tin_vat` tinyint(1) NOT NULL DEFAULT 0,
  `tin_wht` tinyint(1) NOT NULL DEFAULT 0,
  `int_poline` int NOT NULL DEFAULT 0,
  `var_poid` varchar(50) DEFAULT NULL,
  `dou_orderqty` double NOT NULL DEFAULT 0,
  `dou_orderfoc` double NOT NULL DEFAULT 0,
  `dou_funcost` double NOT NULL DEFAULT 0,
  `dou_funsub` double NOT NULL DEFAULT 0,
  `dou_fundisdol` double NOT NULL DEFAULT 0,
  `dou_funtaxdol` double NOT NULL DEFAULT 0,
  `dou_funtaxdol1` double NOT NULL DEFAULT 0,
  `dou_funnet` double NOT NULL DEFAULT 0,
  `int_lotid` int NOT NULL DEFAULT 0,
  `var_potype` varchar(20) DEFAULT NULL,
  `var_jobid` varchar(50) DEFAULT NULL,
  `int_taskid` int NOT NULL DEFAULT 0,
  `int_planline` int NOT NULL DEFAULT 0,
  `int_batchno` int NOT NULL DEFAULT 0,
  PRIMARY KEY (`var_id`, `int_line`),
  KEY `var_poid` (`var_poid`, `int_poline`)
);
CREATE TABLE IF NOT EXISTS `dorvolio_ap_ret_det` LIKE `dorvolio_ap_in_det`;

-- Lines of debit notes, in the order AP_DN adds them (the home-currency amounts before the lot,
-- the job line and the line of the purchase, int_poline).
CREATE TABLE IF NOT EXISTS `dorvolio_ap_dn_det` (
  `var_id` varchar(50) NOT NULL,
  `var_type` varchar(100) DEFAULT NULL,
  `int_line` int NOT NULL,
  `var_itemid` varchar(50) DEFAULT NULL,
  `txt_desc` text DEFAULT NULL,
  `var_locid` varchar(50) DEFAULT NULL,
  `var_claid` varchar(50) DEFAULT NULL,
  `var_uomid` varchar(50) DEFAULT NULL,
  `dou_qty` double NOT NULL DEFAULT 0,
  `dou_cost` double NOT NULL DEFAULT 0,
  `dou_amt` double NOT NULL DEFAULT 0,
  `dou_disper` double NOT NULL DEFAULT 0,
  `dou_disdol` double NOT NULL DEFAULT 0,
  `dou_taxper` double NOT NULL DEFAULT 0,
  `dou_taxdol` double NOT NULL DEFAULT 0,
  `dou_taxper1` double NOT NULL DEFAULT 0,
  `dou_taxdol1` double NOT NULL DEFAULT 0,
  `dou_net` double NOT NULL DEFAULT 0,
  `dou_foc` double NOT NULL DEFAULT 0,
  `tin_vat` tinyint(1) NOT NULL DEFAULT 0,
  `tin_wht` tinyint(1) NOT NULL DEFAULT 0,
  `dou_funcost` double NOT NULL DEFAULT 0,
  `dou_funsub` double NOT NULL DEFAULT 0,
  `dou_fundisdol` double NOT NULL DEFAULT 0,
  `dou_funtaxdol` double NOT NULL DEFAULT 0,
  `dou_funtaxdol1` double NOT NULL DEFAULT 0,
  `dou_funnet` double NOT NULL DEFAULT 0,
  `int_lotid` int NOT NULL DEFAULT 0,
  `var_jobid` varchar(50) DEFAULT NULL,
  `int_taskid` int NOT NULL DEFAULT 0,
  `int_poline` int NOT NULL DEFAULT 0,
  `int_planline` int NOT NULL DEFAULT 0,
  PRIMARY KEY (`var_id`, `int_line`)
);

-- Additional cost of a purchase spread over its lines (AP_IN_COST): per line the cost of each
-- of the five kinds of additional cost, per unit and in all; int_keyno is the purchase line.
CREATE TABLE IF NOT EXISTS `dorvolio_ap_in_ac` (
  `var_id` varchar(50) NOT NULL,
  `int_line` int NOT NULL,
  `var_itemid` varchar(50) DEFAULT NULL,
  `var_locid` varchar(50) DEFAULT NULL,
  `var_claid` varchar(50) DEFAULT NULL,
  `dou_ac1` double NOT NULL DEFAULT 0,
  `dou_ac2` double NOT NULL DEFAULT 0,
  `dou_ac3` double NOT NULL DEFAULT 0,
  `dou_ac4` double NOT NULL DEFAULT 0,
  `dou_ac5` double NOT NULL DEFAULT 0,
  `dou_tac1` double NOT NULL DEFAULT 0,
  `dou_tac2` double NOT NULL DEFAULT 0,
  `dou_tac3` double NOT NULL DEFAULT 0,
  `dou_tac4` double NOT NULL DEFAULT 0,
  `dou_tac5` double NOT NULL DEFAULT 0,
  `int_keyno` int NOT NULL DEFAULT 0,
  PRIMARY KEY (`var_id`, `int_line`)
);

-- Payments. tin_paid: 0 a payment of AP_PY, 1 paid at purchase (AP_IN_PY), 2 applied at return,
-- 3 applied at debit note. var_accid is the cash or bank account; dou_amt cash, dou_app credits
-- applied, dou_disc discount taken, dou_net their sum; dou_funar the payables cleared at the
-- rates of the documents paid.
CREATE TABLE IF NOT EXISTS `dorvolio_ap_py` (
  `var_id` varchar(50) NOT NULL,
  `var_type` varchar(100) DEFAULT NULL,
  `var_accid` varchar(50) DEFAULT NULL,
  `var_venid` varchar(50) DEFAULT NULL,
  `var_claid` varchar(50) DEFAULT NULL,
  `var_name` varchar(255) DEFAULT NULL,
  `var_status` varchar(30) NOT NULL DEFAULT 'Open',
  `var_pmtstatus` varchar(30) DEFAULT NULL,
  `var_prefix` varchar(50) DEFAULT NULL,
  `var_ref` varchar(255) DEFAULT NULL,
  `var_desc` varchar(2000) DEFAULT NULL,
  `var_pmttype` varchar(50) DEFAULT NULL,
  `var_pmtref` varchar(255) DEFAULT NULL,
  `dat_date` datetime DEFAULT NULL,
  `dou_amt` double NOT NULL DEFAULT 0,
  `dou_app` double NOT NULL DEFAULT 0,
  `dou_disc` double NOT NULL DEFAULT 0,
  `dou_net` double NOT NULL DEFAULT 0,
  `tin_paid` tinyint NOT NULL DEFAULT 0,
  `var_cur` varchar(10) DEFAULT NULL,
  `dou_rate` double NOT NULL DEFAULT 1,
  `dou_rate1` double NOT NULL DEFAULT 1,
  `dou_funamt` double NOT NULL DEFAULT 0,
  `dou_funapp` double NOT NULL DEFAULT 0,
  `dou_fundisc` double NOT NULL DEFAULT 0,
  `dou_funnet` double NOT NULL DEFAULT 0,
  `dou_funar` double NOT NULL DEFAULT 0,
  `int_jid` int DEFAULT NULL,
  `var_create` varchar(50) DEFAULT NULL,
  `dat_create` datetime DEFAULT NULL,
  `var_modify` varchar(50) DEFAULT NULL,
  `dat_modify` datetime DEFAULT NULL,
  `var_post` varchar(50) DEFAULT NULL,
  `dat_post` datetime DEFAULT NULL,
  PRIMARY KEY (`var_id`)
);

-- A line of a payment, in the order AP_PY adds it: the purchase paid (or the account of a
-- prepayment line), discount taken, cash and credits applied, and the same in home currency.
CREATE TABLE IF NOT EXISTS `dorvolio_ap_py_det` (
  `var_id` varchar(50) NOT NULL,
  `int_line` int NOT NULL,
  `var_docid` varchar(50) DEFAULT NULL,
  `var_claid` varchar(50) DEFAULT NULL,
  `var_desc` varchar(2000) DEFAULT NULL,
  `dou_disc` double NOT NULL DEFAULT 0,
  `dou_amt` double NOT NULL DEFAULT 0,
  `dou_app` double NOT NULL DEFAULT 0,
  `dou_fundisc` double NOT NULL DEFAULT 0,
  `dou_funamt` double NOT NULL DEFAULT 0,
  `dou_funapp` double NOT NULL DEFAULT 0,
  PRIMARY KEY (`var_id`, `int_line`),
  KEY `var_docid` (`var_docid`)
);

-- A credit (return, debit note, prepayment: var_doctype/var_docid) or GL account applied to the
-- purchase var_num inside payment var_id (AP_PY_APP).
CREATE TABLE IF NOT EXISTS `dorvolio_ap_py_app` (
  `var_id` varchar(50) NOT NULL,
  `int_line` int NOT NULL,
  `var_num` varchar(50) DEFAULT NULL,
  `var_doctype` varchar(100) DEFAULT NULL,
  `var_docid` varchar(50) DEFAULT NULL,
  `var_claid` varchar(50) DEFAULT NULL,
  `var_desc` varchar(2000) DEFAULT NULL,
  `dou_app` double NOT NULL DEFAULT 0,
  `dou_funapp` double NOT NULL DEFAULT 0,
  PRIMARY KEY (`var_id`, `int_line`),
  KEY `var_docid` (`var_docid`)
);

-- Refunds received from a vendor (AP_RF): var_type the kind of credit refunded (Purchase Return,
-- Debit Note, Prepayment), var_accid the account the money goes to.
CREATE TABLE IF NOT EXISTS `dorvolio_ap_rf` (
  `var_id` varchar(50) NOT NULL,
  `var_type` varchar(100) DEFAULT NULL,
  `var_accid` varchar(50) DEFAULT NULL,
  `var_venid` varchar(50) DEFAULT NULL,
  `var_claid` varchar(50) DEFAULT NULL,
  `var_status` varchar(30) NOT NULL DEFAULT 'Open',
  `var_ref` varchar(255) DEFAULT NULL,
  `var_desc` varchar(2000) DEFAULT NULL,
  `var_pmttype` varchar(50) DEFAULT NULL,
  `var_pmtref` varchar(255) DEFAULT NULL,
  `dat_date` datetime DEFAULT NULL,
  `dou_amt` double NOT NULL DEFAULT 0,
  `dou_app` double NOT NULL DEFAULT 0,
  `dou_net` double NOT NULL DEFAULT 0,
  `var_cur` varchar(10) DEFAULT NULL,
  `dou_rate` double NOT NULL DEFAULT 1,
  `dou_rate1` double NOT NULL DEFAULT 1,
  `dou_funamt` double NOT NULL DEFAULT 0,
  `dou_funapp` double NOT NULL DEFAULT 0,
  `dou_funnet` double NOT NULL DEFAULT 0,
  `dou_funar` double NOT NULL DEFAULT 0,
  `int_jid` int DEFAULT NULL,
  `var_create` varchar(50) DEFAULT NULL,
  `dat_create` datetime DEFAULT NULL,
  `var_modify` varchar(50) DEFAULT NULL,
  `dat_modify` datetime DEFAULT NULL,
  `var_post` varchar(50) DEFAULT NULL,
  `dat_post` datetime DEFAULT NULL,
  PRIMARY KEY (`var_id`)
);

-- The credit documents a refund takes money back for.
CREATE TABLE IF NOT EXISTS `dorvolio_ap_rf_1` (
  `var_id` varchar(50) NOT NULL,
  `int_line` int NOT NULL,
  `var_refid` varchar(50) DEFAULT NULL,
  `var_claid` varchar(50) DEFAULT NULL,
  `var_desc` varchar(2000) DEFAULT NULL,
  `dou_amt` double NOT NULL DEFAULT 0,
  `dou_app` double NOT NULL DEFAULT 0,
  `dou_funamt` double NOT NULL DEFAULT 0,
  `dou_funapp` double NOT NULL DEFAULT 0,
  PRIMARY KEY (`var_id`, `int_line`),
  KEY `var_refid` (`var_refid`)
);

-- GL accounts a refund line applies part of its credit to (AP_RF_APP).
CREATE TABLE IF NOT EXISTS `dorvolio_ap_rf_2` (
  `var_id` varchar(50) NOT NULL,
  `var_refid` varchar(50) DEFAULT NULL,
  `int_line` int NOT NULL,
  `var_accid` varchar(50) DEFAULT NULL,
  `var_claid` varchar(50) DEFAULT NULL,
  `var_desc` varchar(2000) DEFAULT NULL,
  `dou_amt` double NOT NULL DEFAULT 0,
  `dou_funamt` double NOT NULL DEFAULT 0,
  PRIMARY KEY (`var_id`, `int_line`)
);

-- Lot numbers (AP_IN "Lot Number" column, AP_IN_LOT).
CREATE TABLE IF NOT EXISTS `dorvolio_sys_lot` (
  `int_lotid` int NOT NULL,
  `var_name` varchar(100) NOT NULL,
  PRIMARY KEY (`int_lotid`),
  UNIQUE KEY `var_name` (`var_name`)
);

-- Lines a repost or an unpost would leave (filled by the forms, read and emptied by
-- DORVOLIO_PRO_SYS_NEGATIVE): purchase lines with their batch, return and debit note lines.
CREATE TABLE IF NOT EXISTS `dorvolio_sys_tem_ap_in` (
  `var_id` varchar(50) NOT NULL,
  `int_line` int NOT NULL,
  `int_batchno` int NOT NULL DEFAULT 0,
  `var_itemid` varchar(50) DEFAULT NULL,
  `var_locid` varchar(50) DEFAULT NULL,
  `var_uomid` varchar(50) DEFAULT NULL,
  `dou_qty` double NOT NULL DEFAULT 0,
  PRIMARY KEY (`var_id`, `int_line`)
);

-- Stock: sl_ic_batch (kept by the 002 module and the other parts) holds what is on hand per
-- batch; the posting of a purchase gives each line a batch at its unit cost (home currency,
-- per base unit). sl_ic_tran keeps every movement a posting makes, so that an unpost can undo it.
ALTER TABLE `dorvolio_sl_ic_batch` ADD COLUMN IF NOT EXISTS `dou_cost` double NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS `dat_date` datetime DEFAULT NULL;
CREATE TABLE IF NOT EXISTS `dorvolio_sl_ic_tran` (
  `int_id` int NOT NULL AUTO_INCREMENT,
  `var_modid` varchar(20) NOT NULL,
  `var_docid` varchar(50) NOT NULL,
  `int_line` int NOT NULL DEFAULT 0,
  `var_itemid` varchar(50) NOT NULL,
  `var_locid` varchar(50) NOT NULL,
  `int_batchno` int NOT NULL DEFAULT 0,
  `int_lotid` int DEFAULT NULL,
  `dat_date` datetime DEFAULT NULL,
  `dou_qty` double NOT NULL DEFAULT 0,
  `dou_cost` double NOT NULL DEFAULT 0,
  PRIMARY KEY (`int_id`),
  KEY `var_docid` (`var_modid`, `var_docid`)
);

-- Planning lines of a job (JC_JOB): the purchase and sales lines charged to a job name one
-- (job, task, line) of type Item, Account or Text.
CREATE TABLE IF NOT EXISTS `dorvolio_jc_job_2` (
  `var_jobid` varchar(50) NOT NULL,
  `int_taskid` int NOT NULL,
  `int_planline` int NOT NULL,
  `var_type` varchar(20) DEFAULT NULL,
  `var_itemid` varchar(50) DEFAULT NULL,
  PRIMARY KEY (`var_jobid`, `int_taskid`, `int_planline`)
);

-- Transaction types of the purchase documents and of payments and refunds (LoadSysType).
INSERT IGNORE INTO `dorvolio_sys_type` (`var_id`, `var_name`, `int_sortor`) VALUES
  ('AP_IN_TT', 'Purchase Inventory', 1), ('AP_IN_TT', 'Apply to GL Account', 2),
  ('AP_PY_TT', 'Apply to Purchase Invoice', 1), ('AP_PY_TT', 'Prepayment', 2),
  ('AP_RF', 'Purchase Return', 1), ('AP_RF', 'Debit Note', 2), ('AP_RF', 'Prepayment', 3);

-- Document numbers (DORVOLIO_FUN_PREFIX; AP-PY also through DORVOLIO_FUN_PREFIX_CUSTOM).
INSERT IGNORE INTO `dorvolio_sys_prefix` (`var_modid`, `var_id`, `int_length`, `int_lastid`) VALUES
  ('AP-PR', 'PR', 5, 1), ('AP-PO', 'PO', 5, 1), ('AP-IN', 'PI', 5, 1), ('AP-RET', 'PRT', 5, 1),
  ('AP-DN', 'DN', 5, 1), ('AP-PY', 'PV', 5, 1), ('AP-RF', 'RFP', 5, 1);

-- Grid columns of the purchase documents per transaction type, in the order the forms read them
-- by position (quantity 6, unit cost 7, amount 8, discount 9-10, net 11 on item lines; amount
-- 4, discount 5-6, net 7 on account lines) and the order DORVOLIO_PRO_LOAD_DETAIL returns.
INSERT IGNORE INTO `dorvolio_sys_grid` (`var_modid`, `var_type`, `int_order`, `var_name`, `var_header`, `int_width`, `tin_visible`, `tin_readonly`, `var_coltype`, `var_format`, `tin_button`) VALUES
  ('AP-PO', 'Purchase Inventory', 0, 'Item Id', 'Item Id', 90, 1, 0, 'TEXT', NULL, 1),
  ('AP-PO', 'Purchase Inventory', 1, 'Item Name', 'Item Name', 160, 1, 1, 'TEXT', NULL, 0),
  ('AP-PO', 'Purchase Inventory', 2, 'Description', 'Description', 160, 1, 0, 'TEXT', NULL, 1),
  ('AP-PO', 'Purchase Inventory', 3, 'Location Id', 'Location', 80, 1, 0, 'TEXT', NULL, 1),
  ('AP-PO', 'Purchase Inventory', 4, 'Class Id', 'Class', 70, 1, 0, 'TEXT', NULL, 1),
  ('AP-PO', 'Purchase Inventory', 5, 'Uom Id', 'Unit', 60, 1, 0, 'TEXT', NULL, 1),
  ('AP-PO', 'Purchase Inventory', 6, 'Qty', 'Qty', 70, 1, 0, 'DOUBLE', 'N2', 0),
  ('AP-PO', 'Purchase Inventory', 7, 'Unit Cost', 'Unit Cost', 80, 1, 0, 'DOUBLE', 'N2', 0),
  ('AP-PO', 'Purchase Inventory', 8, 'Amount', 'Amount', 90, 1, 0, 'DOUBLE', 'N2', 0),
  ('AP-PO', 'Purchase Inventory', 9, 'Disc %', 'Disc %', 55, 1, 0, 'DOUBLE', 'N2', 0),
  ('AP-PO', 'Purchase Inventory', 10, 'Disc', 'Disc', 70, 1, 0, 'DOUBLE', 'N2', 0),
  ('AP-PO', 'Purchase Inventory', 11, 'Net', 'Net Amount', 90, 1, 1, 'DOUBLE', 'N2', 0),
  ('AP-PO', 'Purchase Inventory', 12, 'FOC', 'FOC', 55, 1, 0, 'DOUBLE', 'N2', 0),
  ('AP-PO', 'Purchase Inventory', 13, 'VAT', 'VAT', 40, 1, 0, 'CHECK', NULL, 0),
  ('AP-PO', 'Purchase Inventory', 14, 'WHT', 'WHT', 40, 1, 0, 'CHECK', NULL, 0),
  ('AP-PO', 'Purchase Inventory', 15, 'Order Qty', 'Order Qty', 60, 0, 1, 'DOUBLE', 'N2', 0),
  ('AP-PO', 'Purchase Inventory', 16, 'Order FOC', 'Order FOC', 60, 0, 1, 'DOUBLE', 'N2', 0),
  ('AP-PO', 'Purchase Inventory', 17, 'Line', 'Line', 40, 0, 1, 'INTEGER', NULL, 0),
  ('AP-PO', 'Purchase Inventory', 18, 'Num', 'Source', 80, 0, 1, 'TEXT', NULL, 0),
  ('AP-PO', 'Apply to GL Account', 0, 'Account Id', 'Account Id', 90, 1, 0, 'TEXT', NULL, 1),
  ('AP-PO', 'Apply to GL Account', 1, 'Account Name', 'Account Name', 180, 1, 1, 'TEXT', NULL, 0),
  ('AP-PO', 'Apply to GL Account', 2, 'Description', 'Description', 200, 1, 0, 'TEXT', NULL, 1),
  ('AP-PO', 'Apply to GL Account', 3, 'Class Id', 'Class', 70, 1, 0, 'TEXT', NULL, 1),
  ('AP-PO', 'Apply to GL Account', 4, 'Amount', 'Amount', 90, 1, 0, 'DOUBLE', 'N2', 0),
  ('AP-PO', 'Apply to GL Account', 5, 'Disc %', 'Disc %', 55, 1, 0, 'DOUBLE', 'N2', 0),
  ('AP-PO', 'Apply to GL Account', 6, 'Disc', 'Disc', 70, 1, 0, 'DOUBLE', 'N2', 0),
  ('AP-PO', 'Apply to GL Account', 7, 'Net', 'Net Amount', 90, 1, 1, 'DOUBLE', 'N2', 0),
  ('AP-PO', 'Apply to GL Account', 8, 'VAT', 'VAT', 40, 1, 0, 'CHECK', NULL, 0),
  ('AP-PO', 'Apply to GL Account', 9, 'WHT', 'WHT', 40, 1, 0, 'CHECK', NULL, 0),
  ('AP-PO', 'Apply to GL Account', 10, 'Line', 'Line', 40, 0, 1, 'INTEGER', NULL, 0),
  ('AP-PO', 'Apply to GL Account', 11, 'Num', 'Source', 80, 0, 1, 'TEXT', NULL, 0);

-- A request line names its vendor instead of a source.
INSERT IGNORE INTO `dorvolio_sys_grid` (`var_modid`, `var_type`, `int_order`, `var_name`, `var_header`, `int_width`, `tin_visible`, `tin_readonly`, `var_coltype`, `var_format`, `tin_button`)
SELECT 'AP-PR', var_type, int_order, var_name, var_header, int_width, tin_visible, tin_readonly, var_coltype, var_format, tin_button
  FROM dorvolio_sys_grid WHERE var_modid = 'AP-PO' AND var_name <> 'Num';
INSERT IGNORE INTO `dorvolio_sys_grid` (`var_modid`, `var_type`, `int_order`, `var_name`, `var_header`, `int_width`, `tin_visible`, `tin_readonly`, `var_coltype`, `var_format`, `tin_button`) VALUES
  ('AP-PR', 'Purchase Inventory', 18, 'Vendor Id', 'Vendor Id', 80, 1, 0, 'TEXT', NULL, 1),
  ('AP-PR', 'Purchase Inventory', 19, 'Vendor Name', 'Vendor Name', 150, 1, 1, 'TEXT', NULL, 0),
  ('AP-PR', 'Apply to GL Account', 11, 'Vendor Id', 'Vendor Id', 80, 1, 0, 'TEXT', NULL, 1),
  ('AP-PR', 'Apply to GL Account', 12, 'Vendor Name', 'Vendor Name', 150, 1, 1, 'TEXT', NULL, 0);

-- Purchases, returns and debit notes: the order columns, the lot and the job line.
INSERT IGNORE INTO `dorvolio_sys_grid` (`var_modid`, `var_type`, `int_order`, `var_name`, `var_header`, `int_width`, `tin_visible`, `tin_readonly`, `var_coltype`, `var_format`, `tin_button`)
SELECT M.var_modid, G.var_type, G.int_order, G.var_name, G.var_header, G.int_width, G.tin_visible, G.tin_readonly, G.var_coltype, G.var_format, G.tin_button
  FROM dorvolio_sys_grid G CROSS JOIN (SELECT 'AP-IN' AS var_modid UNION SELECT 'AP-RET') M
 WHERE G.var_modid = 'AP-PO' AND G.int_order < 15;
INSERT IGNORE INTO `dorvolio_sys_grid` (`var_modid`, `var_type`, `int_order`, `var_name`, `var_header`, `int_width`, `tin_visible`, `tin_readonly`, `var_coltype`, `var_format`, `tin_button`)
SELECT M.var_modid, G.var_type, G.int_order, G.var_name, G.var_header, G.int_width, G.tin_visible, G.tin_readonly, G.var_coltype, G.var_format, G.tin_button
  FROM (SELECT 'Purchase Inventory' AS var_type, 15 AS int_order, 'Lot' AS var_name, 'Lot' AS var_header, 40 AS int_width, 0 AS tin_visible, 1 AS tin_readonly, 'INTEGER' AS var_coltype, NULL AS var_format, 0 AS tin_button
        UNION ALL SELECT 'Purchase Inventory', 16, 'Lot Number', 'Lot Number', 90, 1, 0, 'TEXT', NULL, 0
        UNION ALL SELECT 'Purchase Inventory', 17, 'Order Qty', 'Order Qty', 60, 0, 1, 'DOUBLE', 'N2', 0
        UNION ALL SELECT 'Purchase Inventory', 18, 'Order FOC', 'Order FOC', 60, 0, 1, 'DOUBLE', 'N2', 0
        UNION ALL SELECT 'Purchase Inventory', 19, 'Line', 'Line', 40, 0, 1, 'INTEGER', NULL, 0
        UNION ALL SELECT 'Purchase Inventory', 20, 'Num', 'Source', 80, 1, 1, 'TEXT', NULL, 0
        UNION ALL SELECT 'Purchase Inventory', 21, 'NumType', 'Source Type', 60, 0, 1, 'TEXT', NULL, 0
        UNION ALL SELECT 'Purchase Inventory', 22, 'Job No.', 'Job No.', 70, 1, 0, 'TEXT', NULL, 1
        UNION ALL SELECT 'Purchase Inventory', 23, 'Job Task No.', 'Job Task No.', 60, 1, 0, 'INTEGER', NULL, 1
        UNION ALL SELECT 'Purchase Inventory', 24, 'Job Planning Line No.', 'Job Planning Line No.', 60, 1, 0, 'INTEGER', NULL, 1
        UNION ALL SELECT 'Apply to GL Account', 10, 'Line', 'Line', 40, 0, 1, 'INTEGER', NULL, 0
        UNION ALL SELECT 'Apply to GL Account', 11, 'Num', 'Source', 80, 1, 1, 'TEXT', NULL, 0
        UNION ALL SELECT 'Apply to GL Account', 12, 'NumType', 'Source Type', 60, 0, 1, 'TEXT', NULL, 0
        UNION ALL SELECT 'Apply to GL Account', 13, 'Job No.', 'Job No.', 70, 1, 0, 'TEXT', NULL, 1
        UNION ALL SELECT 'Apply to GL Account', 14, 'Job Task No.', 'Job Task No.', 60, 1, 0, 'INTEGER', NULL, 1
        UNION ALL SELECT 'Apply to GL Account', 15, 'Job Planning Line No.', 'Job Planning Line No.', 60, 1, 0, 'INTEGER', NULL, 1) G
  CROSS JOIN (SELECT 'AP-IN' AS var_modid UNION SELECT 'AP-RET') M;

-- The purchase forms in the rights catalogue, and every right of them for role 1 (ADMIN).
INSERT IGNORE INTO `dorvolio_sys_per_frm` (`var_modid`, `var_group`, `var_name`, `var_desc`, `int_sortor`, `tin_post`, `tin_repost`, `tin_delete_post`) VALUES
  ('AP_PR', 'Account Payable', 'Purchase Request', '', 401, 0, 0, 0),
  ('AP_PO', 'Account Payable', 'Purchase Order', '', 402, 0, 0, 0),
  ('AP_IN', 'Account Payable', 'Purchase / Receive Inventory', '', 403, 1, 1, 1),
  ('AP_RET', 'Account Payable', 'Purchase Return', '', 404, 1, 1, 1),
  ('AP_DN', 'Account Payable', 'Debit Note', '', 405, 1, 1, 1),
  ('AP_PY', 'Account Payable', 'Make Payment', '', 406, 1, 1, 1),
  ('AP_RF', 'Account Payable', 'Receive Refund', '', 407, 1, 1, 1);
INSERT IGNORE INTO `dorvolio_user_per_frm` (`int_id`, `var_modid`, `tin_view`, `tin_add`, `tin_edit`, `tin_delete`, `tin_preview`, `tin_post`, `tin_repost`, `tin_delete_post`, `tin_import`, `tin_export`)
SELECT 1, var_modid, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1 FROM dorvolio_sys_per_frm WHERE var_modid IN ('AP_PR', 'AP_PO', 'AP_IN', 'AP_RET', 'AP_DN', 'AP_PY', 'AP_RF');

-- The default accounts a purchase posting needs besides AP and IC, with the accounts they
-- start on: VAT paid, withholding tax withheld, discount received on payments, cash paid.
INSERT IGNORE INTO `dorvolio_sys_def_acc` (`var_id`, `var_name`, `var_sys_module`, `var_group`, `int_group_line`, `tin_req`, `int_sortor`) VALUES
  ('VAT-AP', 'VAT Paid', 'AP', 'Purchases', 2, 0, 51), ('WHT-AP', 'Withholding Tax Payable', 'AP', 'Purchases', 3, 0, 52),
  ('DISC-AP', 'Discount Received', 'AP', 'Purchases', 4, 0, 53), ('CASH-PMT', 'Cash Paid', 'AP', 'Purchases', 5, 0, 54);
INSERT IGNORE INTO `dorvolio_mt_acc` (`var_id`, `var_name`, `int_typeid`, `var_cur`, `var_desc`, `tin_inactive`) VALUES
  ('1300', 'VAT Paid', 4, 'USD', '', 0), ('2120', 'Withholding Tax Payable', 8, 'USD', '', 0), ('4300', 'Discount Received', 11, 'USD', '', 0);
INSERT IGNORE INTO `dorvolio_mt_acc_set` (`var_type`, `var_groupid`, `var_subgroupid`, `var_accid`) VALUES
  ('VAT-AP', 'DEFAULT', 'DEFAULT', '1300'), ('WHT-AP', 'DEFAULT', 'DEFAULT', '2120'), ('DISC-AP', 'DEFAULT', 'DEFAULT', '4300'),
  ('CASH-PMT', 'DEFAULT', 'DEFAULT', '1000');








-- Payment grids: the purchases open for payment (amount due is what other payments left,
-- remaining what this one leaves), and the accounts of a prepayment.
INSERT IGNORE INTO `dorvolio_sys_grid` (`var_modid`, `var_type`, `int_order`, `var_name`, `var_header`, `int_width`, `tin_visible`, `tin_readonly`, `var_coltype`, `var_format`, `tin_button`) VALUES
  ('AP-PY', 'Apply to Purchase Invoice', 0, 'Entry No', 'Purchase No', 90, 1, 1, 'TEXT', NULL, 0),
  ('AP-PY', 'Apply to Purchase Invoice', 1, 'Line', 'Line', 40, 0, 1, 'INTEGER', NULL, 0),
  ('AP-PY', 'Apply to Purchase Invoice', 2, 'Date', 'Date', 85, 1, 1, 'TEXT', NULL, 0),
  ('AP-PY', 'Apply to Purchase Invoice', 3, 'Amount', 'Amount', 90, 1, 1, 'DOUBLE', 'N2', 0),
  ('AP-PY', 'Apply to Purchase Invoice', 4, 'Due Date', 'Due Date', 85, 1, 1, 'TEXT', NULL, 0),
  ('AP-PY', 'Apply to Purchase Invoice', 5, 'Amount Due', 'Amount Due', 90, 1, 1, 'DOUBLE', 'N2', 0),
  ('AP-PY', 'Apply to Purchase Invoice', 6, 'Remaining', 'Remaining', 90, 1, 1, 'DOUBLE', 'N2', 0),
  ('AP-PY', 'Apply to Purchase Invoice', 7, 'Description', 'Description', 150, 1, 0, 'TEXT', NULL, 0),
  ('AP-PY', 'Apply to Purchase Invoice', 8, 'Discount', 'Discount', 80, 1, 0, 'DOUBLE', 'N2', 0),
  ('AP-PY', 'Apply to Purchase Invoice', 9, 'Payment', 'Payment', 90, 1, 0, 'DOUBLE', 'N2', 0),
  ('AP-PY', 'Apply to Purchase Invoice', 10, 'Pay', 'Pay', 40, 1, 0, 'CHECK', NULL, 0),
  ('AP-PY', 'Apply to Purchase Invoice', 11, 'Credit Applied', 'Credit Applied', 90, 1, 1, 'DOUBLE', 'N2', 0),
  ('AP-PY', 'Prepayment', 0, 'Account Id', 'Account Id', 90, 1, 0, 'TEXT', NULL, 1),
  ('AP-PY', 'Prepayment', 1, 'Account Name', 'Account Name', 180, 1, 1, 'TEXT', NULL, 0),
  ('AP-PY', 'Prepayment', 2, 'Class Id', 'Class', 70, 1, 0, 'TEXT', NULL, 1),
  ('AP-PY', 'Prepayment', 3, 'Description', 'Description', 200, 1, 0, 'TEXT', NULL, 1),
  ('AP-PY', 'Prepayment', 4, 'Amount', 'Amount', 90, 1, 0, 'DOUBLE', 'N2', 0);



-- Routines the purchase, sales and inventory sides share: the purchase modules (AP-...) go to
-- their _AP routine, the others as before.
DELIMITER $$





DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_UPDATE_PMT_STATUS_1`$$
CREATE PROCEDURE `DORVOLIO_PRO_UPDATE_PMT_STATUS_1`(IN P1 VARCHAR(20), IN P2 VARCHAR(50), IN P3 VARCHAR(10))
BEGIN
  IF P1 LIKE 'AP-%' THEN
    CALL DORVOLIO_PRO_UPDATE_PMT_STATUS_1_AP(P1, P2, P3);
  ELSE
    BEGIN
      IF P1 IN ('AR-QUO', 'AR-SO') THEN
        CALL DORVOLIO_PRO_UPDATE_PMT_STATUS_1_AR(P1, P2);
      END IF;
    END;
  END IF;
END$$




DROP FUNCTION IF EXISTS `DORVOLIO_FUN_AP_PY_PAID`$$
CREATE FUNCTION `DORVOLIO_FUN_AP_PY_PAID`(P1 VARCHAR(20), P2 VARCHAR(50), P3 INT) RETURNS DOUBLE
BEGIN
  IF P1 LIKE 'AP-%' THEN
    RETURN DORVOLIO_FUN_AP_PY_PAID_AP(P1, P2, P3);
  END IF;
  BEGIN
    IF P1 LIKE 'AR-%' THEN
      RETURN DORVOLIO_FUN_AR_PY_PAID(P1, P2, P3);
    END IF;
    RETURN 0;
  END;
END$$


DELIMITER ;

-- ---------------------------------------------------------------------------------------------
-- Import and export (005_ImportExport: SYS_IE, SYS_IE_ITE). P1 of DORVOLIO_PRO_IMP_EXP_1/_2 is
-- FormName.ToString; the names of one FORM_NAME value are one mode (ToString may give any of
-- them), which DORVOLIO_FUN_IMP_EXP_MODE returns.
-- ---------------------------------------------------------------------------------------------

DELIMITER $$


-- The masters whose import copies the sheet into the table as it is (SYS_IE.IMP_GENERAL): the
-- table of mode P1, or NULL.
DROP FUNCTION IF EXISTS `DORVOLIO_FUN_IMP_EXP_TABLE`$$
CREATE FUNCTION `DORVOLIO_FUN_IMP_EXP_TABLE`(P1 VARCHAR(50)) RETURNS VARCHAR(64) DETERMINISTIC
RETURN IF(P1 IN ('MT_CUR', 'MT_CLA', 'MT_LOC', 'MT_PRI_COD', 'MT_UOM', 'MT_CUS_ZONE', 'MT_POS', 'MT_EMP_GRO',
                 'MT_PMT_TERM', 'MT_PMT_METH', 'MT_HOL'), CONCAT('dorvolio_', LOWER(P1)), NULL)$$



DELIMITER ;

-- ---------------------------------------------------------------------------------------------
-- Excel reports of the report selector that SYS_IE writes itself (005_ImportExport
-- ImportExportForm.ClassProfitLoss/.ClassProfitLossPeriod): the profit and loss by class of a
-- month (M005D012) and of a range of months (M005D013), from the posted journal lines.
-- ---------------------------------------------------------------------------------------------

INSERT INTO `dorvolio_sys_per_rep` (`var_modid`, `var_group`, `var_name`, `var_desc`, `int_sortor`, `tin_exc`, `var_name_rep`, `var_sd1`, `var_sdso1`) VALUES
  ('M005D012', 'General Ledger', 'Profit and Loss by Class (Month)', 'Income statement of a month, one column per class', 412, 1, 'M005D012_M1', 'Profit and Loss by Class', 'Account'),
  ('M005D013', 'General Ledger', 'Profit and Loss by Class (Months)', 'Income statement of a range of months, one column per class', 413, 1, 'M005D013_M1', 'Profit and Loss by Class', 'Account')
ON DUPLICATE KEY UPDATE `tin_exc` = VALUES(`tin_exc`), `var_name_rep` = VALUES(`var_name_rep`), `var_sd1` = VALUES(`var_sd1`), `var_sdso1` = VALUES(`var_sdso1`);

INSERT IGNORE INTO `dorvolio_user_per_rep` (`int_id`, `var_modid`, `tin_view`) VALUES (1, 'M005D012', 1), (1, 'M005D013', 1);

INSERT IGNORE INTO `dorvolio_sys_dialog_con` (`var_id`, `int_line`, `var_name`, `var_value`, `tin_to`, `tin_all`, `tin_btn`) VALUES
  ('M005D012', 0, 'C_Year', '2020;2021;2022;2023;2024;2025;2026;2027;2028;2029;2030', 0, 0, 0),
  ('M005D012', 1, 'C_Month', 'January;February;March;April;May;June;July;August;September;October;November;December', 0, 0, 0),
  ('M005D012', 2, 'T_Account', NULL, 1, 1, 0),
  ('M005D012', 3, 'T_Class', NULL, 1, 1, 0),
  ('M005D013', 0, 'C_Year', '2020;2021;2022;2023;2024;2025;2026;2027;2028;2029;2030', 0, 0, 0),
  ('M005D013', 1, 'C_From Month', 'January;February;March;April;May;June;July;August;September;October;November;December', 0, 0, 0),
  ('M005D013', 2, 'C_To Month', 'January;February;March;April;May;June;July;August;September;October;November;December', 0, 0, 0),
  ('M005D013', 3, 'T_Account', NULL, 1, 1, 0),
  ('M005D013', 4, 'T_Class', NULL, 1, 1, 0);

DELIMITER $$

-- The income statement of year P1, months P2..P3 (names), accounts P4..P5 and classes P6..P7
-- (blank or "All" = no bound). T0: per account with posted lines, the section it adds to
-- (var_group1: Gross Profit, Other Revenues, Total Expenses, Total Tax on Profit), its account
-- type (var_type_name), R for revenue or E for expense (var_group5), then one column per class
-- (a line without class in "(No Class)" when the classes are not bounded) with the amount in the
-- home currency, revenue as credit less debit and expense as debit less credit. T1: the company.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_PL_CLASS`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_PL_CLASS`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 VARCHAR(50), IN P4 VARCHAR(50),
  IN P5 VARCHAR(50), IN P6 VARCHAR(50), IN P7 VARCHAR(50))
BEGIN
  DECLARE V_YEAR INT DEFAULT IF(P1 REGEXP '^[0-9]{4}$', CAST(P1 AS SIGNED), YEAR(CURDATE()));
  DECLARE V_FROM INT DEFAULT COALESCE(MONTH(STR_TO_DATE(CONCAT('1 ', P2, ' 2000'), '%e %M %Y')), 1);
  DECLARE V_TO INT DEFAULT COALESCE(MONTH(STR_TO_DATE(CONCAT('1 ', P3, ' 2000'), '%e %M %Y')), 12);
  DECLARE V_COLS TEXT;
  SELECT GROUP_CONCAT(CONCAT('SUM(IF(COALESCE(X.var_claid, '''') = ', QUOTE(var_id), ', X.amt * IF(S.var_group5 = ''R'', 1, -1), 0)) AS `', REPLACE(var_id, '`', ''), '`')
                      ORDER BY var_id SEPARATOR ', ')
    INTO V_COLS FROM dorvolio_mt_cla WHERE DORVOLIO_FUN_REP_RANGE(var_id, P6, P7);
  IF COALESCE(P6, '') IN ('', 'All') AND COALESCE(P7, '') IN ('', 'All') THEN
    SET V_COLS = CONCAT_WS(', ', V_COLS, 'SUM(IF(COALESCE(X.var_claid, '''') = '''', X.amt * IF(S.var_group5 = ''R'', 1, -1), 0)) AS `(No Class)`');
  END IF;
  SET @PL_SQL = CONCAT(
    'SELECT A.var_id, A.var_name, S.var_group1, T.var_name AS var_type_name, S.var_group5, A.int_typeid, ', V_COLS,
    ' FROM dorvolio_mt_acc A INNER JOIN dorvolio_mt_acc_type T ON T.var_id = A.int_typeid',
    ' INNER JOIN (SELECT 11 AS id, ''Gross Profit'' AS var_group1, ''R'' AS var_group5, 1 AS ord UNION ALL SELECT 12, ''Gross Profit'', ''E'', 2',
    ' UNION ALL SELECT 14, ''Other Revenues'', ''R'', 3 UNION ALL SELECT 13, ''Total Expenses'', ''E'', 4',
    ' UNION ALL SELECT 15, ''Total Tax on Profit'', ''E'', 5) S ON S.id = A.int_typeid',
    ' INNER JOIN (SELECT D.var_accid, D.var_claid, D.dou_credit - D.dou_debit AS amt FROM dorvolio_gl_je_det D',
    ' INNER JOIN dorvolio_gl_je H ON H.int_jid = D.int_jid WHERE H.var_status = ''Posted'' AND YEAR(H.dat_date) = ?',
    ' AND MONTH(H.dat_date) BETWEEN ? AND ?) X ON X.var_accid = A.var_id',
    ' WHERE DORVOLIO_FUN_REP_RANGE(A.var_id, ?, ?)',
    ' GROUP BY A.var_id, A.var_name, S.var_group1, T.var_name, S.var_group5, A.int_typeid, S.ord',
    ' ORDER BY S.ord, A.int_typeid, A.var_id');
  SET @PL_Y = V_YEAR, @PL_F = V_FROM, @PL_T = V_TO, @PL_A1 = P4, @PL_A2 = P5;
  PREPARE S FROM @PL_SQL; EXECUTE S USING @PL_Y, @PL_F, @PL_T, @PL_A1, @PL_A2; DEALLOCATE PREPARE S;
  SELECT COALESCE(var_name1, var_id) AS `Company` FROM dorvolio_mt_com LIMIT 1;
END$$

DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M005D012_M1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M005D012_M1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 VARCHAR(50), IN P4 VARCHAR(50), IN P5 VARCHAR(50), IN P6 VARCHAR(50))
BEGIN
  CALL DORVOLIO_PRO_REP_PL_CLASS(P1, P2, P2, P3, P4, P5, P6);
END$$

DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M005D013_M1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M005D013_M1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5),
  IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 VARCHAR(50), IN P4 VARCHAR(50), IN P5 VARCHAR(50), IN P6 VARCHAR(50), IN P7 VARCHAR(50))
BEGIN
  CALL DORVOLIO_PRO_REP_PL_CLASS(P1, P2, P3, P4, P5, P6, P7);
END$$

DELIMITER ;

-- ---------------------------------------------------------------------------------------------
-- Inventory control of 008_Lib3 (transfer IC_TF, internal usage IC_IU and its templates, UOM
-- conversion IC_ICUOM, production IC_IP, adjustment IC_IA) and the cash book of 009_Lib4 (cash
-- advance request CB_CAR, clearance CB_CAC): documents, stock moves at cost and their journals
-- ---------------------------------------------------------------------------------------------

-- Unit cost (base unit, home currency) of the stock a batch holds, and when it came in.
ALTER TABLE `dorvolio_sl_ic_batch` ADD COLUMN IF NOT EXISTS `dou_cost` double NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS `dat_date` datetime DEFAULT NULL;

-- Stock ledger: every move a posting made, in the base unit (dou_qty > 0 in, < 0 out), from or
-- into batch int_batchno, at unit cost dou_cost. Unposting gives the moves back to the batches.
CREATE TABLE IF NOT EXISTS `dorvolio_sl_ic_tran` (
  `int_id` int NOT NULL AUTO_INCREMENT,
  `var_modid` varchar(20) NOT NULL,
  `var_docid` varchar(50) NOT NULL,
  `int_line` int NOT NULL DEFAULT 0,
  `var_itemid` varchar(50) NOT NULL,
  `var_locid` varchar(50) NOT NULL,
  `int_batchno` int NOT NULL DEFAULT 0,
  `int_lotid` int DEFAULT NULL,
  `dou_qty` double NOT NULL DEFAULT 0,
  `dou_cost` double NOT NULL DEFAULT 0,
  `dat_date` datetime DEFAULT NULL,
  PRIMARY KEY (`int_id`),
  KEY `var_docid` (`var_modid`, `var_docid`),
  KEY `var_itemid` (`var_itemid`, `var_locid`)
);

-- Lot numbers (AP_IN creates them as it receives stock).
CREATE TABLE IF NOT EXISTS `dorvolio_sys_lot` (
  `int_lotid` int NOT NULL,
  `var_name` varchar(100) DEFAULT NULL,
  PRIMARY KEY (`int_lotid`)
);

-- Document headers of inventory control; var_status Open, Posted or Deleted; int_jid the
-- journal of a posted document.
CREATE TABLE IF NOT EXISTS `dorvolio_ic_tf` (
  `var_id` varchar(50) NOT NULL,
  `var_type` varchar(100) DEFAULT NULL,
  `var_ref` varchar(255) DEFAULT NULL,
  `var_desc` varchar(2000) DEFAULT NULL,
  `var_claid` varchar(50) DEFAULT NULL,
  `var_cur` varchar(10) DEFAULT NULL,
  `var_status` varchar(20) NOT NULL DEFAULT 'Open',
  `dat_date` datetime DEFAULT NULL,
  `int_jid` int DEFAULT NULL,
  `var_create` varchar(50) DEFAULT NULL,
  `dat_create` datetime DEFAULT NULL,
  `var_modify` varchar(50) DEFAULT NULL,
  `dat_modify` datetime DEFAULT NULL,
  `var_post` varchar(50) DEFAULT NULL,
  `dat_post` datetime DEFAULT NULL,
  PRIMARY KEY (`var_id`)
);
CREATE TABLE IF NOT EXISTS `dorvolio_ic_iu` LIKE `dorvolio_ic_tf`;
CREATE TABLE IF NOT EXISTS `dorvolio_ic_icuom` LIKE `dorvolio_ic_tf`;
CREATE TABLE IF NOT EXISTS `dorvolio_ic_ip` LIKE `dorvolio_ic_tf`;
CREATE TABLE IF NOT EXISTS `dorvolio_ic_ia` LIKE `dorvolio_ic_tf`;

-- Transfer lines, in the order IC_TF.Insert_Detail fills them: item (grid column 0), quantity
-- (8), unit (3), lot (4), lot number (5), item name (6), description (7), the highest line, the
-- locations to (1) and from (2) and the class (9).
CREATE TABLE IF NOT EXISTS `dorvolio_ic_tf_det` (
  `var_id` varchar(50) NOT NULL,
  `var_itemid` varchar(50) DEFAULT NULL,
  `dou_qty` double NOT NULL DEFAULT 0,
  `var_uomid` varchar(50) DEFAULT NULL,
  `int_lotid` int DEFAULT NULL,
  `var_lotname` varchar(100) DEFAULT NULL,
  `var_itemname` varchar(255) DEFAULT NULL,
  `var_desc` varchar(2000) DEFAULT NULL,
  `int_maxline` int DEFAULT NULL,
  `var_tolocid` varchar(50) DEFAULT NULL,
  `var_fromlocid` varchar(50) DEFAULT NULL,
  `var_claid` varchar(50) DEFAULT NULL,
  `int_line` int NOT NULL AUTO_INCREMENT,
  PRIMARY KEY (`int_line`),
  KEY `var_id` (`var_id`)
);

-- The lines a transfer is about to issue (item, location, quantity, unit), written by
-- IC_TF.Permission_Save for DORVOLIO_PRO_SYS_NEGATIVE, which empties it.
CREATE TABLE IF NOT EXISTS `dorvolio_sys_tem_ic` (
  `var_itemid` varchar(50) DEFAULT NULL,
  `var_locid` varchar(50) DEFAULT NULL,
  `dou_qty` double DEFAULT NULL,
  `var_uomid` varchar(50) DEFAULT NULL,
  `int_line` int NOT NULL AUTO_INCREMENT,
  PRIMARY KEY (`int_line`)
);

-- Transfer grid (GridProperty "IC-TF"); the column positions are the ones IC_TF's checks use.
INSERT IGNORE INTO `dorvolio_sys_grid` (`var_modid`, `var_type`, `int_order`, `var_name`, `var_header`, `int_width`, `tin_visible`, `tin_readonly`, `var_coltype`, `var_format`, `tin_button`) VALUES
  ('IC-TF', '', 0, 'Item Id', 'Item Id', 110, 1, 0, 'TEXT', NULL, 1),
  ('IC-TF', '', 1, 'To Location Id', 'To Location', 110, 1, 0, 'TEXT', NULL, 1),
  ('IC-TF', '', 2, 'From Location Id', 'From Location', 110, 1, 0, 'TEXT', NULL, 1),
  ('IC-TF', '', 3, 'Uom Id', 'UOM', 80, 1, 0, 'TEXT', NULL, 1),
  ('IC-TF', '', 4, 'Lot', 'Lot', 40, 0, 1, 'INTEGER', NULL, 0),
  ('IC-TF', '', 5, 'Lot Number', 'Lot Number', 100, 1, 0, 'TEXT', NULL, 1),
  ('IC-TF', '', 6, 'Item Name', 'Item Name', 200, 1, 1, 'TEXT', NULL, 0),
  ('IC-TF', '', 7, 'Description', 'Description', 200, 1, 0, 'TEXT', NULL, 1),
  ('IC-TF', '', 8, 'Quantity', 'Quantity', 90, 1, 0, 'DOUBLE', 'N2', 0),
  ('IC-TF', '', 9, 'Class Id', 'Class', 90, 1, 0, 'TEXT', NULL, 1);

INSERT IGNORE INTO `dorvolio_sys_type` (`var_id`, `var_name`, `int_sortor`) VALUES
  ('CB_CAR', 'Cash Advance Request', 1), ('CB_CAC', 'Apply to Cash Advance', 1);

DELIMITER $$

-- Base quantity of one unit P2 of item P1 (1 when the unit is not the item's).
DROP FUNCTION IF EXISTS `DORVOLIO_FUN_IC_CON`$$
CREATE FUNCTION `DORVOLIO_FUN_IC_CON`(P1 VARCHAR(50), P2 VARCHAR(50)) RETURNS DOUBLE
BEGIN
  RETURN COALESCE((SELECT NULLIF(dou_con, 0) FROM dorvolio_mt_ite_uom WHERE var_id = P1 AND var_uomid = P2 LIMIT 1), 1);
END$$

-- Unit cost (base unit) of item P1 at location P2: the average of its batches there that hold
-- stock, else of every location, else the cost of its last move, else 0.
DROP FUNCTION IF EXISTS `DORVOLIO_FUN_IC_COST`$$
CREATE FUNCTION `DORVOLIO_FUN_IC_COST`(P1 VARCHAR(50), P2 VARCHAR(50)) RETURNS DOUBLE
BEGIN
  RETURN COALESCE(
    (SELECT SUM(dou_qty * dou_cost) / SUM(dou_qty) FROM dorvolio_sl_ic_batch WHERE var_itemid = P1 AND var_locid = P2 AND dou_qty > 0 HAVING SUM(dou_qty) > 0),
    (SELECT SUM(dou_qty * dou_cost) / SUM(dou_qty) FROM dorvolio_sl_ic_batch WHERE var_itemid = P1 AND dou_qty > 0 HAVING SUM(dou_qty) > 0),
    (SELECT dou_cost FROM dorvolio_sl_ic_tran WHERE var_itemid = P1 ORDER BY int_id DESC LIMIT 1), 0);
END$$

-- Account of kind P1 (IC, IC-IA, IC-IU, COGS ...) for item P2: the item's own, else its
-- group's, else the default one of the general settings.
DROP FUNCTION IF EXISTS `DORVOLIO_FUN_IC_ACC`$$
CREATE FUNCTION `DORVOLIO_FUN_IC_ACC`(P1 VARCHAR(50), P2 VARCHAR(50)) RETURNS VARCHAR(50)
BEGIN
  RETURN COALESCE(
    (SELECT NULLIF(var_accid, '') FROM dorvolio_mt_acc_set WHERE var_type = P1 AND var_groupid = P2 LIMIT 1),
    (SELECT NULLIF(S.var_accid, '') FROM dorvolio_mt_acc_set S INNER JOIN dorvolio_mt_ite I ON I.var_groupid = S.var_groupid
      WHERE I.var_id = P2 AND S.var_type = CONCAT(P1, '-GRO') LIMIT 1),
    (SELECT NULLIF(var_accid, '') FROM dorvolio_mt_acc_set WHERE var_type = P1 AND var_groupid = 'DEFAULT' LIMIT 1));
END$$

-- Takes P7 base units of item P4 out of location P5 (lot P6 when not 0) for line P3 of document
-- P2 of module P1 dated P8: first in, first out over the batches that hold stock; what they
-- lack takes batch 0 of the location below zero at the item's cost. P9 returns the cost.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_IC_OUT`$$
CREATE PROCEDURE `DORVOLIO_PRO_IC_OUT`(IN P1 VARCHAR(20), IN P2 VARCHAR(50), IN P3 INT, IN P4 VARCHAR(50), IN P5 VARCHAR(50),
  IN P6 INT, IN P7 DOUBLE, IN P8 DATETIME, OUT P9 DOUBLE)
BEGIN
  DECLARE V_LEFT DOUBLE DEFAULT P7;
  DECLARE V_BATCH INT;
  DECLARE V_HAVE, V_COST, V_TAKE DOUBLE;
  DECLARE CONTINUE HANDLER FOR NOT FOUND SET V_BATCH = NULL;
  SET P9 = 0;
  WHILE V_LEFT > 0.0000001 DO
    SET V_BATCH = NULL;
    SELECT int_batchno, dou_qty, dou_cost INTO V_BATCH, V_HAVE, V_COST FROM dorvolio_sl_ic_batch
     WHERE var_itemid = P4 AND var_locid = P5 AND dou_qty > 0 AND (COALESCE(P6, 0) = 0 OR int_lotid = P6)
     ORDER BY int_batchno LIMIT 1;
    IF V_BATCH IS NULL THEN
      SET V_COST = DORVOLIO_FUN_IC_COST(P4, P5), V_TAKE = V_LEFT;
      IF NOT EXISTS (SELECT 1 FROM dorvolio_sl_ic_batch WHERE var_itemid = P4 AND var_locid = P5 AND int_batchno = 0) THEN
        INSERT INTO dorvolio_sl_ic_batch (var_itemid, var_locid, int_batchno, int_lotid, dou_qty, dou_cost, dat_date) VALUES (P4, P5, 0, NULLIF(P6, 0), 0, V_COST, P8);
      END IF;
      UPDATE dorvolio_sl_ic_batch SET dou_qty = dou_qty - V_TAKE WHERE var_itemid = P4 AND var_locid = P5 AND int_batchno = 0 LIMIT 1;
      INSERT INTO dorvolio_sl_ic_tran (var_modid, var_docid, int_line, var_itemid, var_locid, int_batchno, int_lotid, dou_qty, dou_cost, dat_date)
      VALUES (P1, P2, P3, P4, P5, 0, NULLIF(P6, 0), -V_TAKE, V_COST, P8);
    ELSE
      SET V_TAKE = LEAST(V_HAVE, V_LEFT);
      UPDATE dorvolio_sl_ic_batch SET dou_qty = dou_qty - V_TAKE
       WHERE var_itemid = P4 AND var_locid = P5 AND int_batchno = V_BATCH AND dou_qty > 0 AND (COALESCE(P6, 0) = 0 OR int_lotid = P6) LIMIT 1;
      INSERT INTO dorvolio_sl_ic_tran (var_modid, var_docid, int_line, var_itemid, var_locid, int_batchno, int_lotid, dou_qty, dou_cost, dat_date)
      VALUES (P1, P2, P3, P4, P5, V_BATCH, NULLIF(P6, 0), -V_TAKE, V_COST, P8);
    END IF;
    SET P9 = P9 + V_TAKE * V_COST, V_LEFT = V_LEFT - V_TAKE;
  END WHILE;
END$$

-- Puts P7 base units of item P4 at unit cost P8 into location P5 (lot P6) for line P3 of
-- document P2 of module P1 dated P9, as a new batch.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_IC_IN`$$
CREATE PROCEDURE `DORVOLIO_PRO_IC_IN`(IN P1 VARCHAR(20), IN P2 VARCHAR(50), IN P3 INT, IN P4 VARCHAR(50), IN P5 VARCHAR(50),
  IN P6 INT, IN P7 DOUBLE, IN P8 DOUBLE, IN P9 DATETIME)
BEGIN
  DECLARE V_BATCH INT;
  IF P7 > 0 THEN
    SET V_BATCH = GREATEST(COALESCE((SELECT MAX(int_batchno) FROM dorvolio_sl_ic_batch), 0),
                           COALESCE((SELECT MAX(int_batchno) FROM dorvolio_sl_ic_tran), 0)) + 1;
    INSERT INTO dorvolio_sl_ic_batch (var_itemid, var_locid, int_batchno, int_lotid, dou_qty, dou_cost, dat_date) VALUES (P4, P5, V_BATCH, NULLIF(P6, 0), P7, P8, P9);
    INSERT INTO dorvolio_sl_ic_tran (var_modid, var_docid, int_line, var_itemid, var_locid, int_batchno, int_lotid, dou_qty, dou_cost, dat_date)
    VALUES (P1, P2, P3, P4, P5, V_BATCH, NULLIF(P6, 0), P7, P8, P9);
  END IF;
END$$

-- A posted journal of document P2 of module P1 (dated P3, reference P4, memo P5, user P6);
-- P7 returns int_jid, which is also its var_id.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_GL_JE_ADD`$$
CREATE PROCEDURE `DORVOLIO_PRO_GL_JE_ADD`(IN P1 VARCHAR(20), IN P2 VARCHAR(50), IN P3 DATETIME, IN P4 VARCHAR(255), IN P5 VARCHAR(2000),
  IN P6 VARCHAR(50), OUT P7 INT)
BEGIN
  INSERT INTO dorvolio_gl_je (var_id, var_modid, var_docid, dat_date, var_ref, var_desc, var_cur, var_status, var_create, dat_create, var_post, dat_post)
  VALUES (CONCAT('~', P1, '~', P2), P1, P2, P3, P4, P5, (SELECT var_id FROM dorvolio_mt_cur WHERE tin_default = 1 LIMIT 1), 'Posted', P6, NOW(), P6, NOW());
  SET P7 = LAST_INSERT_ID();
  UPDATE dorvolio_gl_je SET var_id = CAST(P7 AS CHAR) WHERE int_jid = P7;
END$$

-- A line of journal P1: account P2, memo P3, amount P4 (above 0 debit, below 0 credit), class
-- P5. A zero amount writes nothing; an amount without an account is refused.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_GL_JE_LINE`$$
CREATE PROCEDURE `DORVOLIO_PRO_GL_JE_LINE`(IN P1 INT, IN P2 VARCHAR(50), IN P3 VARCHAR(2000), IN P4 DOUBLE, IN P5 VARCHAR(50))
BEGIN
  DECLARE V_MSG VARCHAR(255);
  IF ROUND(COALESCE(P4, 0), 6) <> 0 THEN
    IF COALESCE(P2, '') = '' THEN
      SET V_MSG = CONCAT('No account is set for: ', COALESCE(P3, ''));
      SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = V_MSG;
    END IF;
    INSERT INTO dorvolio_gl_je_det (int_jid, int_line, var_accid, var_desc, dou_debit, dou_credit, var_claid)
    VALUES (P1, (SELECT COALESCE(MAX(D.int_line), 0) + 1 FROM dorvolio_gl_je_det D WHERE D.int_jid = P1), P2, P3,
            IF(P4 > 0, P4, 0), IF(P4 < 0, -P4, 0), NULLIF(P5, ''));
  END IF;
END$$

-- Removes the journals of document P2 of module P1.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_GL_JE_DEL`$$
CREATE PROCEDURE `DORVOLIO_PRO_GL_JE_DEL`(IN P1 VARCHAR(20), IN P2 VARCHAR(50))
BEGIN
  DELETE D FROM dorvolio_gl_je_det D INNER JOIN dorvolio_gl_je J ON J.int_jid = D.int_jid WHERE J.var_modid = P1 AND J.var_docid = P2;
  DELETE FROM dorvolio_gl_je WHERE var_modid = P1 AND var_docid = P2;
END$$

-- Lookups of the documents: P1 part of the number, reference or memo ('' = all).
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_IC_TF`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_IC_TF`(IN P1 VARCHAR(255))
BEGIN
  SELECT var_id AS `Entry No`, dat_date AS `Date`, COALESCE(var_ref, '') AS `Reference`, COALESCE(var_desc, '') AS `Memo`, var_status AS `Status`
    FROM dorvolio_ic_tf
   WHERE COALESCE(P1, '') = '' OR var_id LIKE CONCAT('%', P1, '%') OR var_ref LIKE CONCAT('%', P1, '%') OR var_desc LIKE CONCAT('%', P1, '%')
   ORDER BY var_id;
END$$

-- Posts the Open transfer P1 for user P2: each line leaves its From location at cost and comes
-- into its To location at the same cost. Transfers write no journal.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_POST_IC_TF_1`$$
CREATE PROCEDURE `DORVOLIO_PRO_POST_IC_TF_1`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 INT, IN P4 INT, IN P5 INT)
BEGIN
  DECLARE V_DONE INT DEFAULT 0;
  DECLARE V_LINE, V_LOT INT;
  DECLARE V_ITEM, V_FROM, V_TO VARCHAR(50);
  DECLARE V_QTY, V_AMT DOUBLE;
  DECLARE V_DATE DATETIME;
  DECLARE C CURSOR FOR SELECT int_line, var_itemid, var_fromlocid, var_tolocid, NULLIF(int_lotid, 0), dou_qty * DORVOLIO_FUN_IC_CON(var_itemid, var_uomid)
                         FROM dorvolio_ic_tf_det WHERE var_id = P1 AND COALESCE(var_itemid, '') <> '' ORDER BY int_line;
  DECLARE CONTINUE HANDLER FOR NOT FOUND SET V_DONE = 1;
  DECLARE EXIT HANDLER FOR SQLEXCEPTION BEGIN ROLLBACK; RESIGNAL; END;
  START TRANSACTION;
  SELECT dat_date INTO V_DATE FROM dorvolio_ic_tf WHERE var_id = P1 AND var_status = 'Open' FOR UPDATE;
  IF V_DONE = 0 THEN
    OPEN C;
    L: LOOP
      FETCH C INTO V_LINE, V_ITEM, V_FROM, V_TO, V_LOT, V_QTY;
      IF V_DONE = 1 THEN LEAVE L; END IF;
      IF V_QTY > 0 THEN
        CALL DORVOLIO_PRO_IC_OUT('IC-TF', P1, V_LINE, V_ITEM, V_FROM, V_LOT, V_QTY, V_DATE, V_AMT);
        CALL DORVOLIO_PRO_IC_IN('IC-TF', P1, V_LINE, V_ITEM, V_TO, V_LOT, V_QTY, V_AMT / V_QTY, V_DATE);
      END IF;
    END LOOP;
    CLOSE C;
    UPDATE dorvolio_ic_tf SET var_status = 'Posted', var_post = P2, dat_post = NOW() WHERE var_id = P1;
  END IF;
  COMMIT;
END$$

-- P3 = 1 posts the Posted transfer P1 again from its lines as they are now; P3 = 0 takes its
-- posting back and leaves it Open.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_POST_IC_TF_2`$$
CREATE PROCEDURE `DORVOLIO_PRO_POST_IC_TF_2`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 INT)
BEGIN
  CALL DORVOLIO_PRO_IC_UNDO('IC-TF', P1);
  UPDATE dorvolio_ic_tf SET var_status = 'Open', var_post = NULL, dat_post = NULL WHERE var_id = P1 AND var_status = 'Posted';
  IF P3 = 1 THEN CALL DORVOLIO_PRO_POST_IC_TF_1(P1, P2, -1, -1, -1); END IF;
END$$

DELIMITER ;

-- Cash advance clearance grid (GridProperty "CB-CAC"); CB_CAC reads the request (0), the date (2),
-- the balance (5), the cash returned (6), the amount spent (8) and the tick (9) by position.
INSERT IGNORE INTO `dorvolio_sys_grid` (`var_modid`, `var_type`, `int_order`, `var_name`, `var_header`, `int_width`, `tin_visible`, `tin_readonly`, `var_coltype`, `var_format`, `tin_button`) VALUES
  ('CB-CAC', 'Apply to Cash Advance', 0, 'COL_NUMA', 'Cash Advance No', 110, 1, 1, 'TEXT', NULL, 0),
  ('CB-CAC', 'Apply to Cash Advance', 1, 'COL_EMP', 'Employee Id', 90, 1, 1, 'TEXT', NULL, 0),
  ('CB-CAC', 'Apply to Cash Advance', 2, 'COL_DATE', 'Date', 90, 1, 1, 'TEXT', NULL, 0),
  ('CB-CAC', 'Apply to Cash Advance', 3, 'COL_REF', 'Reference', 100, 1, 1, 'TEXT', NULL, 0),
  ('CB-CAC', 'Apply to Cash Advance', 4, 'COL_DESC', 'Description', 180, 1, 1, 'TEXT', NULL, 0),
  ('CB-CAC', 'Apply to Cash Advance', 5, 'COL_BAL', 'Balance', 90, 1, 1, 'DOUBLE', 'N2', 0),
  ('CB-CAC', 'Apply to Cash Advance', 6, 'COL_AMOUNT', 'Cash Returned', 90, 1, 1, 'DOUBLE', 'N2', 0),
  ('CB-CAC', 'Apply to Cash Advance', 7, 'COL_TRANS_NO', 'Cash Advance', 60, 0, 1, 'TEXT', NULL, 0),
  ('CB-CAC', 'Apply to Cash Advance', 8, 'COL_SPENT', 'Spent', 90, 1, 0, 'DOUBLE', 'N2', 0),
  ('CB-CAC', 'Apply to Cash Advance', 9, 'COL_INDICATOR', 'Clear', 50, 1, 0, 'CHECK', NULL, 0);

DELIMITER $$


-- What cash advance request P1 has been spent on: the purchase invoices paid from it
-- (dorvolio_ap_in.var_carid), in its currency.
DROP FUNCTION IF EXISTS `DORVOLIO_FUN_CB_CAR_SPENT`$$
CREATE FUNCTION `DORVOLIO_FUN_CB_CAR_SPENT`(P1 VARCHAR(50)) RETURNS DOUBLE
BEGIN
  IF EXISTS (SELECT 1 FROM information_schema.columns WHERE table_schema = DATABASE() AND table_name = 'dorvolio_ap_in' AND column_name = 'var_carid') THEN
    RETURN COALESCE((SELECT SUM(dou_net) FROM dorvolio_ap_in WHERE var_carid = P1 AND var_status <> 'Deleted'), 0);
  END IF;
  RETURN 0;
END$$

-- What is left of cash advance request P1 once its purchases and the clearances other than P2
-- (not deleted) are taken off.
DROP FUNCTION IF EXISTS `DORVOLIO_FUN_CB_CAR_BAL`$$
CREATE FUNCTION `DORVOLIO_FUN_CB_CAR_BAL`(P1 VARCHAR(50), P2 VARCHAR(50)) RETURNS DOUBLE
BEGIN
  RETURN COALESCE((SELECT dou_amt FROM dorvolio_cb_car WHERE var_id = P1), 0) - DORVOLIO_FUN_CB_CAR_SPENT(P1)
       - COALESCE((SELECT SUM(D.dou_amount) FROM dorvolio_cb_cac_det D INNER JOIN dorvolio_cb_cac C ON C.var_id = D.var_id
                    WHERE D.var_doc = P1 AND C.var_status <> 'Deleted' AND C.var_id <> COALESCE(P2, '')), 0);
END$$

-- The documents that use cash advance request P2 (employee P3 on it; P4 = 1 to take its posting
-- back): its clearances and the purchases paid from it, or '' when none.
DROP FUNCTION IF EXISTS `DORVOLIO_FUN_EDIT_VEN_CUS_CB`$$
CREATE FUNCTION `DORVOLIO_FUN_EDIT_VEN_CUS_CB`(P1 VARCHAR(20), P2 VARCHAR(50), P3 VARCHAR(50), P4 INT) RETURNS TEXT
BEGIN
  DECLARE V_LIST TEXT DEFAULT '';
  IF P4 = 1 OR EXISTS (SELECT 1 FROM dorvolio_cb_car WHERE var_id = P2 AND COALESCE(var_empid, '') <> COALESCE(P3, '')) THEN
    SET V_LIST = COALESCE((SELECT GROUP_CONCAT(DISTINCT CONCAT('Cash Advance Clearance ', C.var_id) ORDER BY C.var_id SEPARATOR '\n')
                             FROM dorvolio_cb_cac_det D INNER JOIN dorvolio_cb_cac C ON C.var_id = D.var_id
                            WHERE D.var_doc = P2 AND C.var_status <> 'Deleted'), '');
    IF DORVOLIO_FUN_CB_CAR_SPENT(P2) <> 0 THEN
      SET V_LIST = CONCAT(V_LIST, IF(V_LIST = '', '', '\n'), 'Purchases paid from it');
    END IF;
  END IF;
  RETURN V_LIST;
END$$

-- Clearing status of the cash advance requests of document P2 (P1 CB-CAR: the request; CB-CAC:
-- those the clearance clears): Unpaid, Partially Paid or Fully Paid.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_UPDATE_PMT_STATUS_CB`$$
CREATE PROCEDURE `DORVOLIO_PRO_UPDATE_PMT_STATUS_CB`(IN P1 VARCHAR(20), IN P2 VARCHAR(50))
BEGIN
  UPDATE dorvolio_cb_car R
     SET R.var_pmtstatus = CASE WHEN ROUND(DORVOLIO_FUN_CB_CAR_BAL(R.var_id, ''), 6) <= 0 AND R.dou_amt > 0 THEN 'Fully Paid'
                                WHEN ROUND(DORVOLIO_FUN_CB_CAR_BAL(R.var_id, ''), 6) < R.dou_amt THEN 'Partially Paid' ELSE 'Unpaid' END
   WHERE (P1 = 'CB-CAR' AND R.var_id = P2)
      OR (P1 = 'CB-CAC' AND R.var_id IN (SELECT var_doc FROM dorvolio_cb_cac_det WHERE var_id = P2));
END$$

DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_CB_CAR`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_CB_CAR`(IN P1 VARCHAR(255))
BEGIN
  SELECT R.var_id AS `Entry No`, R.dat_date AS `Date`, COALESCE(R.var_empid, '') AS `Employee Id`, COALESCE(E.var_name, '') AS `Employee Name`,
         COALESCE(R.var_ref, '') AS `Reference`, R.dou_amt AS `Amount`, R.var_status AS `Status`
    FROM dorvolio_cb_car R LEFT JOIN dorvolio_mt_emp E ON E.var_id = R.var_empid
   WHERE COALESCE(P1, '') = '' OR R.var_id LIKE CONCAT('%', P1, '%') OR R.var_ref LIKE CONCAT('%', P1, '%') OR E.var_name LIKE CONCAT('%', P1, '%')
   ORDER BY R.var_id;
END$$

DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_CB_CAC`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_CB_CAC`(IN P1 VARCHAR(255))
BEGIN
  SELECT C.var_id AS `Entry No`, C.dat_date AS `Date`, COALESCE(C.var_empid, '') AS `Employee Id`, COALESCE(E.var_name, '') AS `Employee Name`,
         COALESCE(C.var_ref, '') AS `Reference`, C.dou_amt AS `Amount`, C.var_status AS `Status`
    FROM dorvolio_cb_cac C LEFT JOIN dorvolio_mt_emp E ON E.var_id = C.var_empid
   WHERE COALESCE(P1, '') = '' OR C.var_id LIKE CONCAT('%', P1, '%') OR C.var_ref LIKE CONCAT('%', P1, '%') OR E.var_name LIKE CONCAT('%', P1, '%')
   ORDER BY C.var_id;
END$$

-- The purchase invoices paid from the cash advance request P2 of the clearance P1.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_AP_IN_CB_CAC`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_AP_IN_CB_CAC`(IN P1 VARCHAR(50), IN P2 VARCHAR(50))
BEGIN
  IF EXISTS (SELECT 1 FROM information_schema.columns WHERE table_schema = DATABASE() AND table_name = 'dorvolio_ap_in' AND column_name = 'var_carid') THEN
    SELECT var_id AS `Entry No`, dat_date AS `Date`, COALESCE(var_ref, '') AS `Reference`, dou_net AS `Amount`, var_status AS `Status`
      FROM dorvolio_ap_in WHERE var_carid = P2 AND var_status <> 'Deleted' ORDER BY var_id;
  ELSE
    SELECT '' AS `Entry No`, NULL AS `Date`, '' AS `Reference`, 0 AS `Amount`, '' AS `Status` FROM DUAL WHERE FALSE;
  END IF;
END$$

-- Posts the Open cash advance request P1 for user P2: the advance account takes the cash paid
-- out (home amount).
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_POST_CB_CAR_1`$$
CREATE PROCEDURE `DORVOLIO_PRO_POST_CB_CAR_1`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 INT)
BEGIN
  DECLARE V_JID INT;
  DECLARE EXIT HANDLER FOR SQLEXCEPTION BEGIN ROLLBACK; RESIGNAL; END;
  START TRANSACTION;
  IF EXISTS (SELECT 1 FROM dorvolio_cb_car WHERE var_id = P1 AND var_status = 'Open') THEN
    BEGIN
      DECLARE V_DATE DATETIME; DECLARE V_REF VARCHAR(255); DECLARE V_DESC VARCHAR(2000); DECLARE V_ACC, V_PRE, V_CLA VARCHAR(50); DECLARE V_AMT DOUBLE;
      SELECT dat_date, var_ref, var_desc, var_accid, var_preaccid, var_claid, dou_funamt INTO V_DATE, V_REF, V_DESC, V_ACC, V_PRE, V_CLA, V_AMT
        FROM dorvolio_cb_car WHERE var_id = P1;
      CALL DORVOLIO_PRO_GL_JE_ADD('CB-CAR', P1, V_DATE, V_REF, V_DESC, P2, V_JID);
      CALL DORVOLIO_PRO_GL_JE_LINE(V_JID, V_PRE, CONCAT('Cash advance ', P1), V_AMT, V_CLA);
      CALL DORVOLIO_PRO_GL_JE_LINE(V_JID, V_ACC, CONCAT('Cash advance ', P1), -V_AMT, V_CLA);
      UPDATE dorvolio_cb_car SET var_status = 'Posted', int_jid = V_JID WHERE var_id = P1;
    END;
  END IF;
  COMMIT;
  CALL DORVOLIO_PRO_UPDATE_PMT_STATUS_CB('CB-CAR', P1);
END$$

-- P3 = 1 posts the Posted request P1 again as it is now; P3 = 0 takes its journal back and
-- leaves it Open.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_POST_CB_CAR_2`$$
CREATE PROCEDURE `DORVOLIO_PRO_POST_CB_CAR_2`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 INT)
BEGIN
  CALL DORVOLIO_PRO_GL_JE_DEL('CB-CAR', P1);
  UPDATE dorvolio_cb_car SET var_status = 'Open', int_jid = NULL WHERE var_id = P1 AND var_status = 'Posted';
  IF P3 = 1 THEN CALL DORVOLIO_PRO_POST_CB_CAR_1(P1, P2, -1); END IF;
END$$

-- Posts the Open clearance P1 for user P2: the cash account takes the cash returned, and the
-- advance account of each request cleared gives its part (home amounts at the clearance rate).
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_POST_CB_CAC_1`$$
CREATE PROCEDURE `DORVOLIO_PRO_POST_CB_CAC_1`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 INT)
BEGIN
  DECLARE V_JID INT;
  DECLARE EXIT HANDLER FOR SQLEXCEPTION BEGIN ROLLBACK; RESIGNAL; END;
  START TRANSACTION;
  IF EXISTS (SELECT 1 FROM dorvolio_cb_cac WHERE var_id = P1 AND var_status = 'Open') THEN
    BEGIN
      DECLARE V_DATE DATETIME; DECLARE V_REF VARCHAR(255); DECLARE V_DESC VARCHAR(2000); DECLARE V_ACC, V_CLA VARCHAR(50); DECLARE V_RATE, V_AMT DOUBLE;
      DECLARE V_DONE INT DEFAULT 0; DECLARE V_DOC, V_PRE VARCHAR(50);
      DECLARE C CURSOR FOR SELECT D.var_doc, R.var_preaccid, SUM(D.dou_amount) FROM dorvolio_cb_cac_det D LEFT JOIN dorvolio_cb_car R ON R.var_id = D.var_doc
                            WHERE D.var_id = P1 GROUP BY D.var_doc, R.var_preaccid;
      DECLARE CONTINUE HANDLER FOR NOT FOUND SET V_DONE = 1;
      SELECT dat_date, var_ref, var_desc, var_accid, var_claid, IF(dou_rate > 0, dou_rate, 1) INTO V_DATE, V_REF, V_DESC, V_ACC, V_CLA, V_RATE
        FROM dorvolio_cb_cac WHERE var_id = P1;
      CALL DORVOLIO_PRO_GL_JE_ADD('CB-CAC', P1, V_DATE, V_REF, V_DESC, P2, V_JID);
      OPEN C;
      L: LOOP
        FETCH C INTO V_DOC, V_PRE, V_AMT;
        IF V_DONE = 1 THEN LEAVE L; END IF;
        CALL DORVOLIO_PRO_GL_JE_LINE(V_JID, V_ACC, CONCAT('Clearance of ', V_DOC), ROUND(V_AMT * V_RATE, 6), V_CLA);
        CALL DORVOLIO_PRO_GL_JE_LINE(V_JID, V_PRE, CONCAT('Clearance of ', V_DOC), -ROUND(V_AMT * V_RATE, 6), V_CLA);
      END LOOP;
      CLOSE C;
      UPDATE dorvolio_cb_cac SET var_status = 'Posted', int_jid = V_JID WHERE var_id = P1;
    END;
  END IF;
  COMMIT;
  CALL DORVOLIO_PRO_UPDATE_PMT_STATUS_CB('CB-CAC', P1);
END$$

DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_POST_CB_CAC_2`$$
CREATE PROCEDURE `DORVOLIO_PRO_POST_CB_CAC_2`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 INT)
BEGIN
  CALL DORVOLIO_PRO_GL_JE_DEL('CB-CAC', P1);
  UPDATE dorvolio_cb_cac SET var_status = 'Open', int_jid = NULL WHERE var_id = P1 AND var_status = 'Posted';
  IF P3 = 1 THEN CALL DORVOLIO_PRO_POST_CB_CAC_1(P1, P2, -1); END IF;
  CALL DORVOLIO_PRO_UPDATE_PMT_STATUS_CB('CB-CAC', P1);
END$$

-- The grid rows of clearance P1 (P3 CB-CAC): each request it clears, with the balance left
-- before it, the cash returned, the request, the amount spent and the tick.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_PY_CB`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_PY_CB`(IN P1 VARCHAR(50))
BEGIN
  SELECT D.var_doc AS var_doc, R.dat_date AS dat_post, COALESCE(R.var_empid, '') AS var_tag, COALESCE(R.var_ref, '') AS var_note,
         COALESCE(R.var_desc, '') AS var_decs, ROUND(DORVOLIO_FUN_CB_CAR_BAL(D.var_doc, P1), 6) AS int_num, D.dou_amount AS dou_amount,
         D.var_doc AS var_id, ROUND(DORVOLIO_FUN_CB_CAR_BAL(D.var_doc, P1) - D.dou_amount, 6) AS dou_spent, TRUE AS tin_clear
    FROM dorvolio_cb_cac_det D LEFT JOIN dorvolio_cb_car R ON R.var_id = D.var_doc
   WHERE D.var_id = P1 ORDER BY D.int_line;
END$$

-- The posted requests of employee P1 that still have something left (clearance P2 not counted),
-- as the clearance grid shows them; nothing is cleared yet.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_PY_PRESS_CB`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_PY_PRESS_CB`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P4 INT)
BEGIN
  SELECT R.var_id AS var_doc, R.dat_date AS dat_post, COALESCE(R.var_empid, '') AS var_tag, COALESCE(R.var_ref, '') AS var_note,
         COALESCE(R.var_desc, '') AS var_decs, ROUND(DORVOLIO_FUN_CB_CAR_BAL(R.var_id, P2), COALESCE(P4, 2)) AS int_num, 0 AS dou_amount,
         R.var_id AS var_id, 0 AS dou_spent, FALSE AS tin_clear
    FROM dorvolio_cb_car R
   WHERE R.var_empid = P1 AND R.var_status = 'Posted' AND ROUND(DORVOLIO_FUN_CB_CAR_BAL(R.var_id, P2), 6) > 0
   ORDER BY R.dat_date, R.var_id;
END$$

DELIMITER ;

-- Internal usage lines, in the order IC_IU.Insert_Detail fills them.
CREATE TABLE IF NOT EXISTS `dorvolio_ic_iu_det` (
  `var_id` varchar(50) NOT NULL,
  `int_line` int NOT NULL,
  `var_itemid` varchar(50) DEFAULT NULL,
  `var_uomid` varchar(50) DEFAULT NULL,
  `var_app_batchno` varchar(50) DEFAULT NULL,
  `var_locid` varchar(50) DEFAULT NULL,
  `var_loc` varchar(50) DEFAULT NULL,
  `var_app_locid` varchar(50) DEFAULT NULL,
  `var_lotname` varchar(100) DEFAULT NULL,
  `dou_qty` double NOT NULL DEFAULT 0,
  `dou_quantity` double NOT NULL DEFAULT 0,
  `var_type` varchar(100) DEFAULT NULL,
  `var_claid` varchar(50) DEFAULT NULL,
  `var_accid` varchar(50) DEFAULT NULL,
  `var_desc` varchar(2000) DEFAULT NULL,
  `var_itemname` varchar(255) DEFAULT NULL,
  `var_cur` varchar(10) DEFAULT NULL,
  `dou_cost` double DEFAULT NULL,
  `dou_sub` double DEFAULT NULL,
  `var_app_acname` varchar(255) DEFAULT NULL,
  `var_app_itemid` varchar(50) DEFAULT NULL,
  `var_app_acid` varchar(50) DEFAULT NULL,
  `var_app_itemname` varchar(255) DEFAULT NULL,
  `var_accname` varchar(255) DEFAULT NULL,
  `int_lotid` int DEFAULT NULL,
  `var_jobid` varchar(50) DEFAULT NULL,
  `var_taskid` varchar(50) DEFAULT NULL,
  `var_planline` varchar(50) DEFAULT NULL,
  PRIMARY KEY (`var_id`, `int_line`)
);

-- UOM conversion lines, in the order IC_ICUOM.Insert_Detail fills them (int_key: its
-- transaction key).
CREATE TABLE IF NOT EXISTS `dorvolio_ic_icuom_det` (
  `var_id` varchar(50) NOT NULL,
  `var_itemid` varchar(50) DEFAULT NULL,
  `var_itemname` varchar(255) DEFAULT NULL,
  `var_locid` varchar(50) DEFAULT NULL,
  `var_claid` varchar(50) DEFAULT NULL,
  `var_uomid` varchar(50) DEFAULT NULL,
  `dou_qty` double NOT NULL DEFAULT 0,
  `var_toitemid` varchar(50) DEFAULT NULL,
  `var_tolocid` varchar(50) DEFAULT NULL,
  `var_touomid` varchar(50) DEFAULT NULL,
  `var_contype` varchar(50) DEFAULT NULL,
  `dou_factor` double NOT NULL DEFAULT 1,
  `var_toitemname` varchar(255) DEFAULT NULL,
  `var_desc` varchar(2000) DEFAULT NULL,
  `int_lotid` int DEFAULT NULL,
  `var_lotname` varchar(100) DEFAULT NULL,
  `dou_fromcon` double DEFAULT NULL,
  `dou_tocon` double DEFAULT NULL,
  `dou_toqty` double DEFAULT NULL,
  `dou_cost` double DEFAULT NULL,
  `int_key` int DEFAULT NULL,
  `int_line` int NOT NULL AUTO_INCREMENT,
  PRIMARY KEY (`int_line`),
  KEY `var_id` (`var_id`)
);

-- Production lines: int_man = 1 a component (the first grid), int_grd = 1 a product (the
-- second); then the columns of the grids, in their order.
CREATE TABLE IF NOT EXISTS `dorvolio_ic_ip_det` (
  `var_id` varchar(50) NOT NULL,
  `int_line` int NOT NULL,
  `int_grd` tinyint NOT NULL DEFAULT 0,
  `int_man` tinyint NOT NULL DEFAULT 0,
  `var_type` varchar(20) DEFAULT NULL,
  `var_itemid` varchar(50) DEFAULT NULL,
  `var_locid` varchar(50) DEFAULT NULL,
  `var_uomid` varchar(50) DEFAULT NULL,
  `dou_qty` double DEFAULT NULL,
  `var_itemname` varchar(255) DEFAULT NULL,
  `var_claid` varchar(50) DEFAULT NULL,
  `var_desc` varchar(2000) DEFAULT NULL,
  `dou_outqty` double DEFAULT NULL,
  `var_accid` varchar(50) DEFAULT NULL,
  `var_accname` varchar(255) DEFAULT NULL,
  `dou_costper` double DEFAULT NULL,
  `dou_cost` double DEFAULT NULL,
  `int_lotid` int DEFAULT NULL,
  `dou_amt` double DEFAULT NULL,
  `dou_outcost` double DEFAULT NULL,
  `var_lotname` varchar(100) DEFAULT NULL,
  PRIMARY KEY (`var_id`, `int_line`)
);

-- Adjustment lines, in the order IC_IA.DetailWriter.AddRow adds them.
CREATE TABLE IF NOT EXISTS `dorvolio_ic_ia_det` (
  `var_id` varchar(50) NOT NULL,
  `int_line` int NOT NULL,
  `var_itemid` varchar(50) DEFAULT NULL,
  `var_type` varchar(20) DEFAULT NULL,
  `var_batchno` varchar(50) DEFAULT NULL,
  `var_claid` varchar(50) DEFAULT NULL,
  `var_uomid` varchar(50) DEFAULT NULL,
  `var_locid` varchar(50) DEFAULT NULL,
  `dou_qty` double NOT NULL DEFAULT 0,
  `dou_cost` double NOT NULL DEFAULT 0,
  `int_poline` int DEFAULT NULL,
  `int_lotid` int DEFAULT NULL,
  `int_tempbatch` int DEFAULT NULL,
  `var_itemname` varchar(255) DEFAULT NULL,
  `var_desc` varchar(2000) DEFAULT NULL,
  `var_lotname` varchar(100) DEFAULT NULL,
  `dou_amt` double DEFAULT NULL,
  PRIMARY KEY (`var_id`, `int_line`)
);

-- Material-usage templates (IC_IU_TEM) and their lines as IC_IU_TEM.Insert_Detail adds them.
CREATE TABLE IF NOT EXISTS `dorvolio_ic_iu_form_1` (
  `var_id` varchar(50) NOT NULL,
  `var_name` varchar(255) DEFAULT NULL,
  `var_desc` varchar(2000) DEFAULT NULL,
  `var_create` varchar(50) DEFAULT NULL,
  `dat_create` datetime DEFAULT NULL,
  PRIMARY KEY (`var_id`)
);
CREATE TABLE IF NOT EXISTS `dorvolio_ic_iu_form_2` (
  `var_id` varchar(50) NOT NULL,
  `int_line` int NOT NULL,
  `var_itemid` varchar(50) DEFAULT NULL,
  `var_desc` varchar(2000) DEFAULT NULL,
  `var_uomid` varchar(50) DEFAULT NULL,
  `dou_qty` double NOT NULL DEFAULT 0,
  `int_poline` int DEFAULT NULL,
  PRIMARY KEY (`var_id`, `int_line`)
);

-- Lines staged for DORVOLIO_PRO_SYS_NEGATIVE by the forms' checks (emptied as it reads them).
CREATE TABLE IF NOT EXISTS `dorvolio_sys_tem_ic_iu` (
  `var_itemid` varchar(50) DEFAULT NULL,
  `var_locid` varchar(50) DEFAULT NULL,
  `var_uomid` varchar(50) DEFAULT NULL,
  `dou_qty` double DEFAULT NULL,
  `int_line` int NOT NULL AUTO_INCREMENT,
  PRIMARY KEY (`int_line`)
);
CREATE TABLE IF NOT EXISTS `dorvolio_sys_tem_ic_icuom` (
  `var_itemid` varchar(50) DEFAULT NULL,
  `var_locid` varchar(50) DEFAULT NULL,
  `var_uomid` varchar(50) DEFAULT NULL,
  `var_lot` varchar(100) DEFAULT NULL,
  `dou_qty` double DEFAULT NULL,
  `var_toitemid` varchar(50) DEFAULT NULL,
  `var_tolocid` varchar(50) DEFAULT NULL,
  `dat_date` datetime DEFAULT NULL,
  `int_line` int NOT NULL AUTO_INCREMENT,
  PRIMARY KEY (`int_line`)
);
-- dou_qty signed: below 0 taken out, above 0 put in.
CREATE TABLE IF NOT EXISTS `dorvolio_sys_tem_ic_ip` (
  `var_itemid` varchar(50) DEFAULT NULL,
  `var_locid` varchar(50) DEFAULT NULL,
  `dou_qty` double DEFAULT NULL,
  `var_uomid` varchar(50) DEFAULT NULL,
  `int_line` int NOT NULL AUTO_INCREMENT,
  PRIMARY KEY (`int_line`)
);
CREATE TABLE IF NOT EXISTS `dorvolio_sys_tem_ic_ia` LIKE `dorvolio_sys_tem_ic_ip`;

-- Job planning lines: what they are (var_desc, unit, quantity, cost, price) and whether they
-- are costs (var_linetype BUDGET) or sales (BILLABLE).
ALTER TABLE `dorvolio_jc_job_2` ADD COLUMN IF NOT EXISTS `var_desc` varchar(2000) DEFAULT NULL,
  ADD COLUMN IF NOT EXISTS `var_uomid` varchar(50) DEFAULT NULL, ADD COLUMN IF NOT EXISTS `dou_qty` double NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS `dou_cost` double NOT NULL DEFAULT 0, ADD COLUMN IF NOT EXISTS `dou_price` double NOT NULL DEFAULT 0,
  ADD COLUMN IF NOT EXISTS `var_linetype` varchar(20) NOT NULL DEFAULT 'BUDGET';

INSERT IGNORE INTO `dorvolio_sys_grid` (`var_modid`, `var_type`, `int_order`, `var_name`, `var_header`, `int_width`, `tin_visible`, `tin_readonly`, `var_coltype`, `var_format`, `tin_button`) VALUES
  ('IC-IU', '', 0, 'Item Id', 'Item Id', 100, 1, 0, 'TEXT', NULL, 1),
  ('IC-IU', '', 1, 'Item Name', 'Item Name', 160, 1, 1, 'TEXT', NULL, 0),
  ('IC-IU', '', 2, 'Description', 'Description', 160, 1, 0, 'TEXT', NULL, 1),
  ('IC-IU', '', 3, 'Usage Type', 'Usage Type', 140, 1, 0, 'TEXT', NULL, 1),
  ('IC-IU', '', 4, 'Location Id', 'Location', 90, 1, 0, 'TEXT', NULL, 1),
  ('IC-IU', '', 5, 'Uom Id', 'UOM', 70, 1, 0, 'TEXT', NULL, 1),
  ('IC-IU', '', 6, 'Quantity', 'Quantity', 80, 1, 0, 'DOUBLE', 'N2', 0),
  ('IC-IU', '', 7, 'Class Id', 'Class', 80, 1, 0, 'TEXT', NULL, 1),
  ('IC-IU', '', 8, 'Usage Acc. Id', 'Usage Acc. Id', 90, 1, 0, 'TEXT', NULL, 1),
  ('IC-IU', '', 9, 'Usage Acc. Name', 'Usage Acc. Name', 140, 1, 1, 'TEXT', NULL, 0),
  ('IC-IU', '', 10, 'Apply to Item Id', 'Apply to Item Id', 100, 1, 0, 'TEXT', NULL, 1),
  ('IC-IU', '', 11, 'Apply to Item Name', 'Apply to Item Name', 140, 1, 1, 'TEXT', NULL, 0),
  ('IC-IU', '', 12, 'Apply to AC Id', 'Apply to AC Id', 90, 1, 0, 'TEXT', NULL, 1),
  ('IC-IU', '', 13, 'Apply to AC Name', 'Apply to AC Name', 120, 1, 1, 'TEXT', NULL, 0),
  ('IC-IU', '', 14, 'Apply to Batch No', 'Apply to Batch No', 90, 1, 0, 'TEXT', NULL, 1),
  ('IC-IU', '', 15, 'Apply to Location Id', 'Apply to Location', 90, 1, 1, 'TEXT', NULL, 0),
  ('IC-IU', '', 16, 'Lot', 'Lot', 40, 0, 1, 'INTEGER', NULL, 0),
  ('IC-IU', '', 17, 'Lot Number', 'Lot Number', 90, 1, 0, 'TEXT', NULL, 1),
  ('IC-IU', '', 18, 'Job No.', 'Job No.', 80, 1, 0, 'TEXT', NULL, 1),
  ('IC-IU', '', 19, 'Job Task No.', 'Job Task No.', 80, 1, 0, 'TEXT', NULL, 1),
  ('IC-IU', '', 20, 'Job Planning Line No.', 'Job Planning Line No.', 90, 1, 0, 'TEXT', NULL, 1),
  ('IC-IU', '', 21, 'Unit Cost', 'Unit Cost', 80, 1, 1, 'DOUBLE', 'N2', 0),
  ('IC-IU', '', 22, 'Amount', 'Amount', 90, 1, 1, 'DOUBLE', 'N2', 0),
  ('IC-IU', '', 23, 'Line', 'Line', 40, 0, 1, 'INTEGER', NULL, 0),
  ('IC-IU', '', 24, 'Currency', 'Currency', 40, 0, 1, 'TEXT', NULL, 0),
  ('IC-IU-TEM', '', 0, 'Item Id', 'Item Id', 110, 1, 0, 'TEXT', NULL, 1),
  ('IC-IU-TEM', '', 1, 'Item Name', 'Item Name', 200, 1, 1, 'TEXT', NULL, 0),
  ('IC-IU-TEM', '', 2, 'Description', 'Description', 200, 1, 0, 'TEXT', NULL, 1),
  ('IC-IU-TEM', '', 3, 'Uom Id', 'UOM', 80, 1, 0, 'TEXT', NULL, 1),
  ('IC-IU-TEM', '', 4, 'Quantity', 'Quantity', 90, 1, 0, 'DOUBLE', 'N2', 0),
  ('IC-IU-TEM', '', 5, 'Line', 'Line', 40, 0, 1, 'INTEGER', NULL, 0),
  ('IC-ICUOM', '', 0, 'From Item Id', 'From Item Id', 100, 1, 0, 'TEXT', NULL, 1),
  ('IC-ICUOM', '', 1, 'From Item Name', 'From Item Name', 150, 1, 1, 'TEXT', NULL, 0),
  ('IC-ICUOM', '', 2, 'From Location Id', 'From Location', 90, 1, 0, 'TEXT', NULL, 1),
  ('IC-ICUOM', '', 3, 'Class Id', 'Class', 80, 1, 0, 'TEXT', NULL, 1),
  ('IC-ICUOM', '', 4, 'From Uom Id', 'From UOM', 70, 1, 0, 'TEXT', NULL, 1),
  ('IC-ICUOM', '', 5, 'To Item Id', 'To Item Id', 100, 1, 0, 'TEXT', NULL, 1),
  ('IC-ICUOM', '', 6, 'To Location Id', 'To Location', 90, 1, 0, 'TEXT', NULL, 1),
  ('IC-ICUOM', '', 7, 'To Uom Id', 'To UOM', 70, 1, 0, 'TEXT', NULL, 1),
  ('IC-ICUOM', '', 8, 'To Item Name', 'To Item Name', 150, 1, 1, 'TEXT', NULL, 0),
  ('IC-ICUOM', '', 9, 'From Uom Conversion', 'From UOM Conversion', 80, 1, 1, 'DOUBLE', 'N2', 0),
  ('IC-ICUOM', '', 10, 'To Uom Conversion', 'To UOM Conversion', 80, 1, 1, 'DOUBLE', 'N2', 0),
  ('IC-ICUOM', '', 11, 'Description', 'Description', 150, 1, 0, 'TEXT', NULL, 1),
  ('IC-ICUOM', '', 12, 'Quantity', 'Quantity', 80, 1, 0, 'DOUBLE', 'N2', 0),
  ('IC-ICUOM', '', 13, 'Conversion Type', 'Conversion Type', 110, 1, 0, 'TEXT', NULL, 1),
  ('IC-ICUOM', '', 14, 'Conversion Factor', 'Conversion Factor', 90, 1, 0, 'DOUBLE', 'N2', 0),
  ('IC-ICUOM', '', 15, 'Lot', 'Lot', 40, 0, 1, 'INTEGER', NULL, 0),
  ('IC-ICUOM', '', 16, 'Lot Number', 'Lot Number', 90, 1, 0, 'TEXT', NULL, 1),
  ('IC-IP', '', 0, 'Type', 'Type', 70, 1, 0, 'TEXT', NULL, 1),
  ('IC-IP', '', 1, 'Item Id', 'Item Id', 100, 1, 0, 'TEXT', NULL, 1),
  ('IC-IP', '', 2, 'Location Id', 'Location', 90, 1, 0, 'TEXT', NULL, 1),
  ('IC-IP', '', 3, 'Uom Id', 'UOM', 70, 1, 0, 'TEXT', NULL, 1),
  ('IC-IP', '', 4, 'Quantity', 'Component Qty', 90, 1, 0, 'DOUBLE', 'N2', 0),
  ('IC-IP', '', 5, 'Item Name', 'Item Name', 150, 1, 1, 'TEXT', NULL, 0),
  ('IC-IP', '', 6, 'Class Id', 'Class', 80, 1, 0, 'TEXT', NULL, 1),
  ('IC-IP', '', 7, 'Description', 'Description', 150, 1, 0, 'TEXT', NULL, 1),
  ('IC-IP', '', 8, 'Output Qty', 'Produced Qty', 90, 1, 0, 'DOUBLE', 'N2', 0),
  ('IC-IP', '', 9, 'Account Id', 'Account Id', 90, 1, 0, 'TEXT', NULL, 1),
  ('IC-IP', '', 10, 'Account Name', 'Account Name', 130, 1, 1, 'TEXT', NULL, 0),
  ('IC-IP', '', 11, 'Cost %', 'Cost %', 70, 1, 0, 'DOUBLE', 'N2', 0),
  ('IC-IP', '', 12, 'Unit Cost', 'Unit Cost', 80, 1, 1, 'DOUBLE', 'N2', 0),
  ('IC-IP', '', 13, 'Lot', 'Lot', 40, 0, 1, 'INTEGER', NULL, 0),
  ('IC-IP', '', 14, 'Amount', 'Amount', 90, 1, 0, 'DOUBLE', 'N2', 0),
  ('IC-IP', '', 15, 'Output Cost', 'Produced Cost', 90, 1, 1, 'DOUBLE', 'N2', 0),
  ('IC-IP', '', 16, 'Lot Number', 'Lot Number', 90, 1, 0, 'TEXT', NULL, 1),
  ('IC-IA', '', 0, 'Item Id', 'Item Id', 100, 1, 0, 'TEXT', NULL, 1),
  ('IC-IA', '', 1, 'Item Name', 'Item Name', 160, 1, 1, 'TEXT', NULL, 0),
  ('IC-IA', '', 2, 'Adjustment Type', 'Adjustment Type', 110, 1, 0, 'TEXT', NULL, 1),
  ('IC-IA', '', 3, 'Batch No', 'Batch No', 80, 1, 0, 'TEXT', NULL, 1),
  ('IC-IA', '', 4, 'Class Id', 'Class', 80, 1, 0, 'TEXT', NULL, 1),
  ('IC-IA', '', 5, 'Uom Id', 'UOM', 70, 1, 0, 'TEXT', NULL, 1),
  ('IC-IA', '', 6, 'Location Id', 'Location', 90, 1, 0, 'TEXT', NULL, 1),
  ('IC-IA', '', 7, 'Quantity', 'Quantity (+/-)', 90, 1, 0, 'DOUBLE', 'N2', 0),
  ('IC-IA', '', 8, 'Cost', 'Cost', 90, 1, 0, 'DOUBLE', 'N2', 0),
  ('IC-IA', '', 9, 'Description', 'Description', 160, 1, 0, 'TEXT', NULL, 1),
  ('IC-IA', '', 10, 'Lot', 'Lot', 40, 0, 1, 'INTEGER', NULL, 0),
  ('IC-IA', '', 11, 'Lot Number', 'Lot Number', 90, 1, 0, 'TEXT', NULL, 1),
  ('IC-IA', '', 12, 'Temporary Batch No', 'Temporary Batch No', 40, 0, 1, 'INTEGER', NULL, 0),
  ('IC-IA', '', 13, 'Line', 'Line', 40, 0, 1, 'INTEGER', NULL, 0);

DELIMITER $$

-- Gives back to the batches every move of document P2 of module P1 (quantities, and the value
-- a cost move added to a batch) and forgets the moves; batches its receipts made go when
-- nothing else moved them.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_IC_UNDO`$$
CREATE PROCEDURE `DORVOLIO_PRO_IC_UNDO`(IN P1 VARCHAR(20), IN P2 VARCHAR(50))
BEGIN
  UPDATE dorvolio_sl_ic_batch B
   INNER JOIN (SELECT var_itemid, var_locid, int_batchno, SUM(dou_qty) AS dou_qty, SUM(IF(dou_qty = 0, dou_cost, 0)) AS dou_value
                 FROM dorvolio_sl_ic_tran WHERE var_modid = P1 AND var_docid = P2 GROUP BY var_itemid, var_locid, int_batchno) T
      ON T.var_itemid = B.var_itemid AND T.var_locid = B.var_locid AND T.int_batchno = B.int_batchno
     SET B.dou_qty = B.dou_qty - T.dou_qty, B.dou_cost = B.dou_cost - T.dou_value;
  DELETE B FROM dorvolio_sl_ic_batch B
   INNER JOIN dorvolio_sl_ic_tran T ON T.var_modid = P1 AND T.var_docid = P2 AND T.dou_qty > 0
          AND T.var_itemid = B.var_itemid AND T.var_locid = B.var_locid AND T.int_batchno = B.int_batchno
   WHERE ABS(B.dou_qty) < 0.0000001
     AND NOT EXISTS (SELECT 1 FROM dorvolio_sl_ic_tran O WHERE O.int_batchno = B.int_batchno AND NOT (O.var_modid = P1 AND O.var_docid = P2));
  DELETE FROM dorvolio_sl_ic_tran WHERE var_modid = P1 AND var_docid = P2;
END$$

-- Adds the value P6 to batch P5 of item P3 at location P4 (the first batch there holding stock
-- when P5 is empty) for line of document P2 of module P1: its unit cost grows by P6 over its
-- quantity; the move keeps that growth (dou_qty 0). P7 returns the batch ('' or 0 for P5: the first).
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_IC_VALUE`$$
CREATE PROCEDURE `DORVOLIO_PRO_IC_VALUE`(IN P1 VARCHAR(20), IN P2 VARCHAR(50), IN P3 VARCHAR(50), IN P4 VARCHAR(50), IN P5 VARCHAR(50),
  IN P6 DOUBLE, IN P8 DATETIME, OUT P7 INT)
BEGIN
  DECLARE V_QTY DOUBLE;
  DECLARE V_MSG VARCHAR(255);
  SET P7 = NULL;
  SELECT int_batchno, dou_qty INTO P7, V_QTY FROM dorvolio_sl_ic_batch
   WHERE var_itemid = P3 AND var_locid = P4 AND dou_qty > 0 AND (COALESCE(NULLIF(P5, '0'), '') = '' OR int_batchno = P5)
   ORDER BY int_batchno LIMIT 1;
  IF P7 IS NULL THEN
    SET V_MSG = CONCAT('No stock of ', P3, ' at ', COALESCE(P4, ''), ' takes the cost.');
    SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = V_MSG;
  END IF;
  UPDATE dorvolio_sl_ic_batch SET dou_cost = dou_cost + P6 / V_QTY WHERE var_itemid = P3 AND var_locid = P4 AND int_batchno = P7;
  INSERT INTO dorvolio_sl_ic_tran (var_modid, var_docid, int_line, var_itemid, var_locid, int_batchno, dou_qty, dou_cost, dat_date)
  VALUES (P1, P2, 0, P3, P4, P7, 0, P6 / V_QTY, P8);
END$$

DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_IC_IU`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_IC_IU`(IN P1 VARCHAR(255))
BEGIN
  SELECT var_id AS `Entry No`, dat_date AS `Date`, COALESCE(var_ref, '') AS `Reference`, COALESCE(var_desc, '') AS `Memo`, var_status AS `Status`
    FROM dorvolio_ic_iu
   WHERE COALESCE(P1, '') = '' OR var_id LIKE CONCAT('%', P1, '%') OR var_ref LIKE CONCAT('%', P1, '%') OR var_desc LIKE CONCAT('%', P1, '%')
   ORDER BY var_id;
END$$

DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_IC_ICUOM`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_IC_ICUOM`(IN P1 VARCHAR(255))
BEGIN
  SELECT var_id AS `Entry No`, dat_date AS `Date`, COALESCE(var_ref, '') AS `Reference`, COALESCE(var_desc, '') AS `Memo`, var_status AS `Status`
    FROM dorvolio_ic_icuom
   WHERE COALESCE(P1, '') = '' OR var_id LIKE CONCAT('%', P1, '%') OR var_ref LIKE CONCAT('%', P1, '%') OR var_desc LIKE CONCAT('%', P1, '%')
   ORDER BY var_id;
END$$

DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_IC_IP`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_IC_IP`(IN P1 VARCHAR(255))
BEGIN
  SELECT var_id AS `Entry No`, dat_date AS `Date`, COALESCE(var_ref, '') AS `Reference`, COALESCE(var_desc, '') AS `Memo`, var_status AS `Status`
    FROM dorvolio_ic_ip
   WHERE COALESCE(P1, '') = '' OR var_id LIKE CONCAT('%', P1, '%') OR var_ref LIKE CONCAT('%', P1, '%') OR var_desc LIKE CONCAT('%', P1, '%')
   ORDER BY var_id;
END$$

DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_IC_IA`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_IC_IA`(IN P1 VARCHAR(255))
BEGIN
  SELECT var_id AS `Entry No`, dat_date AS `Date`, COALESCE(var_ref, '') AS `Reference`, COALESCE(var_desc, '') AS `Memo`, var_status AS `Status`
    FROM dorvolio_ic_ia
   WHERE COALESCE(P1, '') = '' OR var_id LIKE CONCAT('%', P1, '%') OR var_ref LIKE CONCAT('%', P1, '%') OR var_desc LIKE CONCAT('%', P1, '%')
   ORDER BY var_id;
END$$

DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_IC_IU_TEM`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_IC_IU_TEM`(IN P1 VARCHAR(255))
BEGIN
  SELECT var_id AS `Template No`, COALESCE(var_name, '') AS `Name`, COALESCE(var_desc, '') AS `Description`
    FROM dorvolio_ic_iu_form_1
   WHERE COALESCE(P1, '') = '' OR var_id LIKE CONCAT('%', P1, '%') OR var_name LIKE CONCAT('%', P1, '%')
   ORDER BY var_id;
END$$

-- Templates to pick from (IC_IU_TEM_GEN): a tick, then the template.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_TEMPLATE`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_TEMPLATE`(IN P1 VARCHAR(20))
BEGIN
  SELECT 0 AS `Select`, var_id AS `Template No`, COALESCE(var_name, '') AS `Name`, COALESCE(var_desc, '') AS `Description`
    FROM dorvolio_ic_iu_form_1 WHERE P1 = 'IC-IU' ORDER BY var_id;
END$$

-- The usage account of item P2 (P1 IC-IU): id and name, empty when none is set.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_ACC_DEF`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_ACC_DEF`(IN P1 VARCHAR(20), IN P2 VARCHAR(50), IN P3 VARCHAR(50))
BEGIN
  DECLARE V_ACC VARCHAR(50) DEFAULT COALESCE(DORVOLIO_FUN_IC_ACC(P1, P2), '');
  SELECT V_ACC AS var_accid, COALESCE((SELECT var_name FROM dorvolio_mt_acc WHERE var_id = V_ACC), '') AS var_name;
END$$

DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_JC_JOB`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_JC_JOB`(IN P1 VARCHAR(255))
BEGIN
  SELECT var_id AS `Job No.`, COALESCE(var_name, '') AS `Job Name`, COALESCE(var_desc, '') AS `Description`, var_status AS `Status`
    FROM dorvolio_jc_job
   WHERE var_status <> 'Deleted' AND (COALESCE(P1, '') = '' OR var_id LIKE CONCAT('%', P1, '%') OR var_name LIKE CONCAT('%', P1, '%'))
   ORDER BY var_id;
END$$

DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_JC_TASK`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_JC_TASK`(IN P1 VARCHAR(50), IN P2 VARCHAR(50))
BEGIN
  SELECT int_taskid AS `Job Task No.`, MIN(COALESCE(var_desc, '')) AS `Description`
    FROM dorvolio_jc_job_2
   WHERE var_jobid = P2 AND (COALESCE(P1, '') = '' OR CAST(int_taskid AS CHAR) LIKE CONCAT('%', P1, '%'))
   GROUP BY int_taskid ORDER BY int_taskid;
END$$

-- Planning lines of task P3 of job P2: P4 BUDGET (costs) or BILLABLE (sales).
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_JC_JPL`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_JC_JPL`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 VARCHAR(50), IN P4 VARCHAR(20))
BEGIN
  SELECT int_planline AS `Job Planning Line No.`, COALESCE(var_type, '') AS `Type`, COALESCE(var_itemid, '') AS `No.`,
         COALESCE(var_desc, '') AS `Description`, dou_qty AS `Quantity`
    FROM dorvolio_jc_job_2
   WHERE var_jobid = P2 AND CAST(int_taskid AS CHAR) = P3 AND var_linetype = COALESCE(NULLIF(P4, ''), var_linetype)
     AND (COALESCE(P1, '') = '' OR CAST(int_planline AS CHAR) LIKE CONCAT('%', P1, '%'))
   ORDER BY int_planline;
END$$

-- Default unit of item P3 for the inventory documents (P4 when given, else the item's default
-- unit) and, in T1, its unit cost in that unit.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_DEF_UOM_IC`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_DEF_UOM_IC`(IN P3 VARCHAR(50), IN P4 VARCHAR(50))
BEGIN
  DECLARE V_UOM VARCHAR(50) DEFAULT COALESCE(NULLIF(P4, ''), (SELECT var_uomid FROM dorvolio_mt_ite_uom WHERE var_id = P3 AND tin_def = 1 LIMIT 1),
                                            (SELECT var_uomid FROM dorvolio_mt_ite WHERE var_id = P3), '');
  SELECT V_UOM AS DEF_UOM, COALESCE((SELECT var_desc FROM dorvolio_mt_ite WHERE var_id = P3), '') AS DEF_DESC;
  SELECT ROUND(DORVOLIO_FUN_IC_COST(P3, '') * DORVOLIO_FUN_IC_CON(P3, V_UOM), 6) AS DEF_COST;
END$$


-- Lines of the inventory documents (P1 IC-...) and of job P3 (P1 JC-JOB: every line charged to
-- it), in the order of their grids.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_DETAIL_IC`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_DETAIL_IC`(IN P1 VARCHAR(20), IN P2 VARCHAR(100), IN P3 VARCHAR(255))
BEGIN
  IF P1 = 'IC-TF' THEN
    SELECT var_itemid, var_tolocid, var_fromlocid, var_uomid, int_lotid, var_lotname, var_itemname, var_desc, dou_qty, var_claid
      FROM dorvolio_ic_tf_det WHERE var_id = P3 ORDER BY int_line;
  ELSEIF P1 = 'IC-IU' THEN
    SELECT var_itemid, var_itemname, var_desc, var_type, var_locid, var_uomid, dou_qty, var_claid, var_accid, var_accname,
           NULLIF(var_app_itemid, '0') AS var_app_itemid, var_app_itemname, var_app_acid, var_app_acname, var_app_batchno, var_app_locid,
           int_lotid, var_lotname, var_jobid, var_taskid, var_planline, dou_cost, dou_sub, int_line, var_cur
      FROM dorvolio_ic_iu_det WHERE var_id = P3 ORDER BY int_line;
  ELSEIF P1 = 'IC-IU-TEM' THEN
    SELECT T.var_itemid, COALESCE(I.var_name, ''), T.var_desc, T.var_uomid, T.dou_qty, T.int_poline
      FROM dorvolio_ic_iu_form_2 T LEFT JOIN dorvolio_mt_ite I ON I.var_id = T.var_itemid WHERE T.var_id = P3 ORDER BY T.int_line;
  ELSEIF P1 = 'IC-ICUOM' THEN
    SELECT var_itemid, var_itemname, var_locid, var_claid, var_uomid, var_toitemid, var_tolocid, var_touomid, var_toitemname,
           dou_fromcon, dou_tocon, var_desc, dou_qty, var_contype, dou_factor, int_lotid, var_lotname
      FROM dorvolio_ic_icuom_det WHERE var_id = P3 ORDER BY int_line;
  ELSEIF P1 = 'IC-IP' THEN
    SELECT int_grd, int_man, var_type, var_itemid, var_locid, var_uomid, dou_qty, var_itemname, var_claid, var_desc, dou_outqty,
           var_accid, var_accname, dou_costper, dou_cost, int_lotid, dou_amt, dou_outcost, var_lotname
      FROM dorvolio_ic_ip_det WHERE var_id = P3 ORDER BY int_line;
  ELSEIF P1 = 'IC-IA' THEN
    SELECT var_itemid, var_itemname, var_type, var_batchno, var_claid, var_uomid, var_locid, dou_qty, dou_cost, var_desc,
           int_lotid, var_lotname, int_tempbatch, int_poline
      FROM dorvolio_ic_ia_det WHERE var_id = P3 ORDER BY int_line;
  ELSEIF P1 = 'JC-JOB' THEN
    BEGIN
      DECLARE V_SQL TEXT DEFAULT '';
      DECLARE V_DONE INT DEFAULT 0;
      DECLARE V_MOD, V_TBL, V_DESC, V_AMT VARCHAR(100);
      DECLARE C CURSOR FOR
        SELECT M.var_modid, M.var_tbl,
               (SELECT MIN(CONCAT('D.', X.column_name)) FROM information_schema.columns X WHERE X.table_schema = DATABASE()
                 AND X.table_name = CONCAT(M.var_tbl, '_det') AND X.column_name IN ('txt_desc', 'var_desc')),
               (SELECT MIN(CONCAT('D.', X.column_name)) FROM information_schema.columns X WHERE X.table_schema = DATABASE()
                 AND X.table_name = CONCAT(M.var_tbl, '_det') AND X.column_name IN ('dou_funnet', 'dou_sub'))
          FROM (SELECT 'AP-IN' AS var_modid, 'dorvolio_ap_in' AS var_tbl UNION ALL SELECT 'AP-RET', 'dorvolio_ap_ret'
                UNION ALL SELECT 'AP-DN', 'dorvolio_ap_dn' UNION ALL SELECT 'AR-IN', 'dorvolio_ar_in' UNION ALL SELECT 'AR-RET', 'dorvolio_ar_ret'
                UNION ALL SELECT 'AR-CN', 'dorvolio_ar_cn' UNION ALL SELECT 'IC-IU', 'dorvolio_ic_iu') M
         WHERE EXISTS (SELECT 1 FROM information_schema.columns X WHERE X.table_schema = DATABASE() AND X.table_name = CONCAT(M.var_tbl, '_det') AND X.column_name = 'var_jobid')
           AND EXISTS (SELECT 1 FROM information_schema.columns X WHERE X.table_schema = DATABASE() AND X.table_name = M.var_tbl AND X.column_name = 'dat_date');
      DECLARE CONTINUE HANDLER FOR NOT FOUND SET V_DONE = 1;
      OPEN C;
      L: LOOP
        FETCH C INTO V_MOD, V_TBL, V_DESC, V_AMT;
        IF V_DONE = 1 THEN LEAVE L; END IF;
        SET V_SQL = CONCAT(V_SQL, IF(V_SQL = '', '', ' UNION ALL '),
          'SELECT ''', V_MOD, ''' AS `Module ID`, H.var_id AS `Document No`, H.dat_date AS `Date`, H.var_status AS `Status`, ',
          'COALESCE(D.var_itemid, '''') AS `No.`, COALESCE(', COALESCE(V_DESC, 'NULL'), ', '''') AS `Description`, D.dou_qty AS `Quantity`, ',
          'COALESCE(', COALESCE(V_AMT, 'NULL'), ', 0) AS `Amount`, COALESCE(CAST(D.', IF(V_MOD = 'IC-IU', 'var_taskid', 'int_taskid'), ' AS CHAR), '''') AS `Job Task No.` ',
          'FROM ', V_TBL, '_det D INNER JOIN ', V_TBL, ' H ON H.var_id = D.var_id WHERE D.var_jobid = ', QUOTE(P3), ' AND H.var_status <> ''Deleted''');
      END LOOP;
      CLOSE C;
      IF V_SQL = '' THEN
        SELECT '' AS `Module ID`, '' AS `Document No` FROM DUAL WHERE FALSE;
      ELSE
        SET @JC_SQL = CONCAT(V_SQL, ' ORDER BY `Date`, `Document No`');
        PREPARE S FROM @JC_SQL;
        EXECUTE S;
        DEALLOCATE PREPARE S;
      END IF;
    END;
  END IF;
END$$

DELIMITER ;

DELIMITER $$

-- Posts the Open internal usage P1 for user P2: each line leaves its location at cost; "Apply to
-- GL Account" charges the usage account (the line's, else the item's IC-IU account), "Apply to
-- Item Costing" adds the cost to the batch of the item it applies to. The journal credits the
-- inventory account of the item used.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_POST_IC_IU_1`$$
CREATE PROCEDURE `DORVOLIO_PRO_POST_IC_IU_1`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 INT, IN P4 INT, IN P5 INT)
BEGIN
  DECLARE V_DONE INT DEFAULT 0;
  DECLARE V_JID, V_LINE, V_LOT, V_BATCH INT;
  DECLARE V_ITEM, V_LOC, V_UOM, V_ACC, V_CLA, V_APP, V_APPLOC, V_APPBAT VARCHAR(50);
  DECLARE V_TYPE VARCHAR(100);
  DECLARE V_NAME VARCHAR(255);
  DECLARE V_REF VARCHAR(255);
  DECLARE V_DESC VARCHAR(2000);
  DECLARE V_QTY, V_AMT DOUBLE;
  DECLARE V_DATE DATETIME;
  DECLARE C CURSOR FOR SELECT int_line, var_itemid, COALESCE(var_itemname, var_itemid), var_locid, var_uomid, dou_qty, var_type, var_accid, var_claid,
                              NULLIF(NULLIF(var_app_itemid, ''), '0'), var_app_locid, var_app_batchno, NULLIF(int_lotid, 0)
                         FROM dorvolio_ic_iu_det WHERE var_id = P1 AND COALESCE(var_itemid, '') <> '' ORDER BY int_line;
  DECLARE CONTINUE HANDLER FOR NOT FOUND SET V_DONE = 1;
  DECLARE EXIT HANDLER FOR SQLEXCEPTION BEGIN ROLLBACK; RESIGNAL; END;
  START TRANSACTION;
  SELECT dat_date, var_ref, var_desc INTO V_DATE, V_REF, V_DESC FROM dorvolio_ic_iu WHERE var_id = P1 AND var_status = 'Open' FOR UPDATE;
  IF V_DONE = 0 THEN
    CALL DORVOLIO_PRO_GL_JE_ADD('IC-IU', P1, V_DATE, V_REF, V_DESC, P2, V_JID);
    OPEN C;
    L: LOOP
      FETCH C INTO V_LINE, V_ITEM, V_NAME, V_LOC, V_UOM, V_QTY, V_TYPE, V_ACC, V_CLA, V_APP, V_APPLOC, V_APPBAT, V_LOT;
      IF V_DONE = 1 THEN LEAVE L; END IF;
      SET V_AMT = 0;
      IF V_QTY > 0 THEN
        CALL DORVOLIO_PRO_IC_OUT('IC-IU', P1, V_LINE, V_ITEM, V_LOC, V_LOT, V_QTY * DORVOLIO_FUN_IC_CON(V_ITEM, V_UOM), V_DATE, V_AMT);
        SET V_AMT = ROUND(V_AMT, 6);
      END IF;
      UPDATE dorvolio_ic_iu_det SET dou_cost = IF(V_QTY > 0, V_AMT / V_QTY, 0), dou_sub = V_AMT WHERE var_id = P1 AND int_line = V_LINE;
      IF V_TYPE = 'Apply to Item Costing' AND V_APP IS NOT NULL THEN
        IF V_AMT <> 0 THEN CALL DORVOLIO_PRO_IC_VALUE('IC-IU', P1, V_APP, V_APPLOC, V_APPBAT, V_AMT, V_DATE, V_BATCH); END IF;
        CALL DORVOLIO_PRO_GL_JE_LINE(V_JID, DORVOLIO_FUN_IC_ACC('IC', V_APP), CONCAT('Inventory of ', V_APP), V_AMT, V_CLA);
      ELSE
        CALL DORVOLIO_PRO_GL_JE_LINE(V_JID, COALESCE(NULLIF(V_ACC, ''), DORVOLIO_FUN_IC_ACC('IC-IU', V_ITEM)), CONCAT('Usage of ', V_NAME), V_AMT, V_CLA);
      END IF;
      CALL DORVOLIO_PRO_GL_JE_LINE(V_JID, DORVOLIO_FUN_IC_ACC('IC', V_ITEM), CONCAT('Inventory of ', V_NAME), -V_AMT, V_CLA);
    END LOOP;
    CLOSE C;
    UPDATE dorvolio_ic_iu SET var_status = 'Posted', var_post = P2, dat_post = NOW(),
           int_jid = IF(EXISTS (SELECT 1 FROM dorvolio_gl_je_det WHERE int_jid = V_JID), V_JID, NULL) WHERE var_id = P1;
    IF NOT EXISTS (SELECT 1 FROM dorvolio_gl_je_det WHERE int_jid = V_JID) THEN DELETE FROM dorvolio_gl_je WHERE int_jid = V_JID; END IF;
  END IF;
  COMMIT;
END$$

DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_POST_IC_IU_2`$$
CREATE PROCEDURE `DORVOLIO_PRO_POST_IC_IU_2`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 INT)
BEGIN
  CALL DORVOLIO_PRO_IC_UNDO('IC-IU', P1);
  CALL DORVOLIO_PRO_GL_JE_DEL('IC-IU', P1);
  UPDATE dorvolio_ic_iu SET var_status = 'Open', int_jid = NULL, var_post = NULL, dat_post = NULL WHERE var_id = P1 AND var_status = 'Posted';
  IF P3 = 1 THEN CALL DORVOLIO_PRO_POST_IC_IU_1(P1, P2, -1, -1, -1); END IF;
END$$


DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_POST_IC_ICUOM_2`$$
CREATE PROCEDURE `DORVOLIO_PRO_POST_IC_ICUOM_2`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 INT)
BEGIN
  CALL DORVOLIO_PRO_IC_UNDO('IC-ICUOM', P1);
  CALL DORVOLIO_PRO_GL_JE_DEL('IC-ICUOM', P1);
  UPDATE dorvolio_ic_icuom SET var_status = 'Open', int_jid = NULL, var_post = NULL, dat_post = NULL WHERE var_id = P1 AND var_status = 'Posted';
  IF P3 = 1 THEN CALL DORVOLIO_PRO_POST_IC_ICUOM_1(P1, P2, -1, -1, -1, -1); END IF;
END$$

-- Posts the Open production P1: the components (item lines at cost, account lines at their
-- amount) make its cost, which goes to the products by their Cost %; the journal debits the
-- products' inventory and credits the components' inventory and accounts.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_POST_IC_IP_1`$$
CREATE PROCEDURE `DORVOLIO_PRO_POST_IC_IP_1`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 INT, IN P4 INT, IN P5 INT, IN P6 INT)
BEGIN
  DECLARE V_DONE INT DEFAULT 0;
  DECLARE V_JID, V_LINE, V_LOT, V_GRD, V_LEFT INT;
  DECLARE V_TYPE, V_ITEM, V_LOC, V_UOM, V_ACC, V_CLA VARCHAR(50);
  DECLARE V_REF VARCHAR(255);
  DECLARE V_DESC VARCHAR(2000);
  DECLARE V_QTY, V_OUTQTY, V_PER, V_AMT, V_TOTAL, V_SHARE, V_GIVEN DOUBLE DEFAULT 0;
  DECLARE V_DATE DATETIME;
  DECLARE C CURSOR FOR SELECT int_line, int_grd, var_type, var_itemid, var_locid, var_uomid, COALESCE(dou_qty, 0), COALESCE(dou_outqty, 0),
                              var_accid, COALESCE(dou_costper, 0), COALESCE(dou_amt, 0), var_claid, NULLIF(int_lotid, 0)
                         FROM dorvolio_ic_ip_det WHERE var_id = P1 ORDER BY int_grd, int_line;
  DECLARE CONTINUE HANDLER FOR NOT FOUND SET V_DONE = 1;
  DECLARE EXIT HANDLER FOR SQLEXCEPTION BEGIN ROLLBACK; RESIGNAL; END;
  START TRANSACTION;
  SELECT dat_date, var_ref, var_desc INTO V_DATE, V_REF, V_DESC FROM dorvolio_ic_ip WHERE var_id = P1 AND var_status = 'Open' FOR UPDATE;
  IF V_DONE = 0 THEN
    SET V_LEFT = (SELECT COUNT(*) FROM dorvolio_ic_ip_det WHERE var_id = P1 AND int_grd = 1 AND var_type = 'Item');
    CALL DORVOLIO_PRO_GL_JE_ADD('IC-IP', P1, V_DATE, V_REF, V_DESC, P2, V_JID);
    OPEN C;
    L: LOOP
      FETCH C INTO V_LINE, V_GRD, V_TYPE, V_ITEM, V_LOC, V_UOM, V_QTY, V_OUTQTY, V_ACC, V_PER, V_AMT, V_CLA, V_LOT;
      IF V_DONE = 1 THEN LEAVE L; END IF;
      IF V_GRD = 0 AND V_TYPE = 'Item' AND V_QTY > 0 THEN
        CALL DORVOLIO_PRO_IC_OUT('IC-IP', P1, V_LINE, V_ITEM, V_LOC, V_LOT, V_QTY * DORVOLIO_FUN_IC_CON(V_ITEM, V_UOM), V_DATE, V_AMT);
        SET V_AMT = ROUND(V_AMT, 6), V_TOTAL = V_TOTAL + V_AMT;
        UPDATE dorvolio_ic_ip_det SET dou_cost = V_AMT / V_QTY, dou_amt = V_AMT WHERE var_id = P1 AND int_line = V_LINE;
        CALL DORVOLIO_PRO_GL_JE_LINE(V_JID, DORVOLIO_FUN_IC_ACC('IC', V_ITEM), CONCAT('Component ', V_ITEM), -V_AMT, V_CLA);
      ELSEIF V_GRD = 0 AND V_TYPE = 'Account' THEN
        SET V_TOTAL = V_TOTAL + V_AMT;
        CALL DORVOLIO_PRO_GL_JE_LINE(V_JID, V_ACC, CONCAT('Production ', P1), -V_AMT, V_CLA);
      ELSEIF V_GRD = 1 AND V_TYPE = 'Item' THEN
        SET V_LEFT = V_LEFT - 1;
        SET V_SHARE = IF(V_LEFT = 0, V_TOTAL - V_GIVEN, ROUND(V_TOTAL * V_PER / 100, 6)), V_GIVEN = V_GIVEN + V_SHARE;
        IF V_OUTQTY > 0 THEN
          CALL DORVOLIO_PRO_IC_IN('IC-IP', P1, V_LINE, V_ITEM, V_LOC, V_LOT, V_OUTQTY * DORVOLIO_FUN_IC_CON(V_ITEM, V_UOM),
                                  V_SHARE / (V_OUTQTY * DORVOLIO_FUN_IC_CON(V_ITEM, V_UOM)), V_DATE);
        END IF;
        UPDATE dorvolio_ic_ip_det SET dou_cost = IF(V_OUTQTY > 0, V_SHARE / V_OUTQTY, 0), dou_outcost = V_SHARE WHERE var_id = P1 AND int_line = V_LINE;
        CALL DORVOLIO_PRO_GL_JE_LINE(V_JID, DORVOLIO_FUN_IC_ACC('IC', V_ITEM), CONCAT('Product ', V_ITEM), V_SHARE, V_CLA);
      END IF;
    END LOOP;
    CLOSE C;
    UPDATE dorvolio_ic_ip SET var_status = 'Posted', var_post = P2, dat_post = NOW(),
           int_jid = IF(EXISTS (SELECT 1 FROM dorvolio_gl_je_det WHERE int_jid = V_JID), V_JID, NULL) WHERE var_id = P1;
    IF NOT EXISTS (SELECT 1 FROM dorvolio_gl_je_det WHERE int_jid = V_JID) THEN DELETE FROM dorvolio_gl_je WHERE int_jid = V_JID; END IF;
  END IF;
  COMMIT;
END$$

DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_POST_IC_IP_2`$$
CREATE PROCEDURE `DORVOLIO_PRO_POST_IC_IP_2`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 INT)
BEGIN
  CALL DORVOLIO_PRO_IC_UNDO('IC-IP', P1);
  CALL DORVOLIO_PRO_GL_JE_DEL('IC-IP', P1);
  UPDATE dorvolio_ic_ip SET var_status = 'Open', int_jid = NULL, var_post = NULL, dat_post = NULL WHERE var_id = P1 AND var_status = 'Posted';
  IF P3 = 1 THEN CALL DORVOLIO_PRO_POST_IC_IP_1(P1, P2, -1, -1, -1, -1); END IF;
END$$

-- Posts the Open adjustment P1: a Quantity (or Both) line puts its quantity in at its Cost (the
-- item's cost when none) or, below zero, takes it out at cost; a Cost line adds its Cost to the
-- value of the batch. The difference goes to the item's IC-IA account.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_POST_IC_IA_1`$$
CREATE PROCEDURE `DORVOLIO_PRO_POST_IC_IA_1`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 INT, IN P4 INT, IN P5 INT, IN P6 INT)
BEGIN
  DECLARE V_DONE INT DEFAULT 0;
  DECLARE V_JID, V_LINE, V_LOT, V_BATCH INT;
  DECLARE V_ITEM, V_TYPE, V_BAT, V_UOM, V_LOC, V_CLA VARCHAR(50);
  DECLARE V_REF VARCHAR(255);
  DECLARE V_DESC VARCHAR(2000);
  DECLARE V_QTY, V_COST, V_CON, V_UNIT, V_AMT DOUBLE;
  DECLARE V_DATE DATETIME;
  DECLARE C CURSOR FOR SELECT int_line, var_itemid, COALESCE(var_type, 'Quantity'), var_batchno, var_uomid, var_locid, dou_qty, dou_cost, NULLIF(int_lotid, 0), var_claid
                         FROM dorvolio_ic_ia_det WHERE var_id = P1 AND COALESCE(var_itemid, '') <> '' ORDER BY int_line;
  DECLARE CONTINUE HANDLER FOR NOT FOUND SET V_DONE = 1;
  DECLARE EXIT HANDLER FOR SQLEXCEPTION BEGIN ROLLBACK; RESIGNAL; END;
  START TRANSACTION;
  SELECT dat_date, var_ref, var_desc INTO V_DATE, V_REF, V_DESC FROM dorvolio_ic_ia WHERE var_id = P1 AND var_status = 'Open' FOR UPDATE;
  IF V_DONE = 0 THEN
    CALL DORVOLIO_PRO_GL_JE_ADD('IC-IA', P1, V_DATE, V_REF, V_DESC, P2, V_JID);
    OPEN C;
    L: LOOP
      FETCH C INTO V_LINE, V_ITEM, V_TYPE, V_BAT, V_UOM, V_LOC, V_QTY, V_COST, V_LOT, V_CLA;
      IF V_DONE = 1 THEN LEAVE L; END IF;
      SET V_CON = DORVOLIO_FUN_IC_CON(V_ITEM, V_UOM), V_AMT = 0;
      IF V_TYPE = 'Cost' THEN
        IF V_COST <> 0 THEN
          CALL DORVOLIO_PRO_IC_VALUE('IC-IA', P1, V_ITEM, V_LOC, V_BAT, V_COST, V_DATE, V_BATCH);
          SET V_AMT = V_COST;
        END IF;
      ELSEIF V_QTY > 0 THEN
        SET V_UNIT = IF(V_COST > 0, V_COST / V_CON, DORVOLIO_FUN_IC_COST(V_ITEM, V_LOC));
        CALL DORVOLIO_PRO_IC_IN('IC-IA', P1, V_LINE, V_ITEM, V_LOC, V_LOT, V_QTY * V_CON, V_UNIT, V_DATE);
        SET V_AMT = ROUND(V_QTY * V_CON * V_UNIT, 6);
      ELSEIF V_QTY < 0 THEN
        CALL DORVOLIO_PRO_IC_OUT('IC-IA', P1, V_LINE, V_ITEM, V_LOC, V_LOT, -V_QTY * V_CON, V_DATE, V_AMT);
        SET V_AMT = -ROUND(V_AMT, 6);
      END IF;
      UPDATE dorvolio_ic_ia_det SET dou_amt = V_AMT WHERE var_id = P1 AND int_line = V_LINE;
      CALL DORVOLIO_PRO_GL_JE_LINE(V_JID, DORVOLIO_FUN_IC_ACC('IC', V_ITEM), CONCAT('Inventory of ', V_ITEM), V_AMT, V_CLA);
      CALL DORVOLIO_PRO_GL_JE_LINE(V_JID, DORVOLIO_FUN_IC_ACC('IC-IA', V_ITEM), CONCAT('Adjustment of ', V_ITEM), -V_AMT, V_CLA);
    END LOOP;
    CLOSE C;
    UPDATE dorvolio_ic_ia SET var_status = 'Posted', var_post = P2, dat_post = NOW(),
           int_jid = IF(EXISTS (SELECT 1 FROM dorvolio_gl_je_det WHERE int_jid = V_JID), V_JID, NULL) WHERE var_id = P1;
    IF NOT EXISTS (SELECT 1 FROM dorvolio_gl_je_det WHERE int_jid = V_JID) THEN DELETE FROM dorvolio_gl_je WHERE int_jid = V_JID; END IF;
  END IF;
  COMMIT;
END$$

DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_POST_IC_IA_2`$$
CREATE PROCEDURE `DORVOLIO_PRO_POST_IC_IA_2`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 INT)
BEGIN
  CALL DORVOLIO_PRO_IC_UNDO('IC-IA', P1);
  CALL DORVOLIO_PRO_GL_JE_DEL('IC-IA', P1);
  UPDATE dorvolio_ic_ia SET var_status = 'Open', int_jid = NULL, var_post = NULL, dat_post = NULL WHERE var_id = P1 AND var_status = 'Posted';
  IF P3 = 1 THEN CALL DORVOLIO_PRO_POST_IC_IA_1(P1, P2, -1, -1, -1, -1); END IF;
END$$

-- The IC-... branches of DORVOLIO_PRO_SYS_NEGATIVE (see there): item, location and the quantity
-- after, in the base unit.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_SYS_NEGATIVE_IC`$$
CREATE PROCEDURE `DORVOLIO_PRO_SYS_NEGATIVE_IC`(IN P1 VARCHAR(20), IN P2 VARCHAR(50), IN P3 VARCHAR(20))
BEGIN
  DECLARE V_STAGED INT DEFAULT P3 IN ('SAVE', 'REPOST');
  SELECT M.var_itemid AS `Item Id`, M.var_locid AS `Location Id`,
         ROUND(COALESCE((SELECT SUM(B.dou_qty) FROM dorvolio_sl_ic_batch B WHERE B.var_itemid = M.var_itemid AND B.var_locid = M.var_locid), 0) + SUM(M.dou_qty), 6) AS `Quantity After`
    FROM (SELECT var_itemid, var_locid, -dou_qty * DORVOLIO_FUN_IC_CON(var_itemid, var_uomid) AS dou_qty FROM dorvolio_sys_tem_ic WHERE P1 = 'IC-TF' AND V_STAGED
          UNION ALL SELECT var_itemid, var_fromlocid, -dou_qty * DORVOLIO_FUN_IC_CON(var_itemid, var_uomid) FROM dorvolio_ic_tf_det WHERE P1 = 'IC-TF' AND P3 = 'POST' AND var_id = P2
          UNION ALL SELECT var_itemid, var_locid, -dou_qty * DORVOLIO_FUN_IC_CON(var_itemid, var_uomid) FROM dorvolio_sys_tem_ic_iu WHERE P1 = 'IC-IU' AND V_STAGED
          UNION ALL SELECT var_itemid, var_locid, -dou_qty * DORVOLIO_FUN_IC_CON(var_itemid, var_uomid) FROM dorvolio_ic_iu_det WHERE P1 = 'IC-IU' AND P3 = 'POST' AND var_id = P2
          UNION ALL SELECT var_itemid, var_locid, -dou_qty * DORVOLIO_FUN_IC_CON(var_itemid, var_uomid) FROM dorvolio_sys_tem_ic_icuom WHERE P1 = 'IC-ICUOM' AND V_STAGED
          UNION ALL SELECT var_itemid, var_locid, -dou_qty * DORVOLIO_FUN_IC_CON(var_itemid, var_uomid) FROM dorvolio_ic_icuom_det WHERE P1 = 'IC-ICUOM' AND P3 = 'POST' AND var_id = P2
          UNION ALL SELECT var_itemid, var_locid, dou_qty * DORVOLIO_FUN_IC_CON(var_itemid, var_uomid) FROM dorvolio_sys_tem_ic_ip WHERE P1 = 'IC-IP' AND V_STAGED
          UNION ALL SELECT var_itemid, var_locid, IF(int_grd = 1, dou_outqty, -dou_qty) * DORVOLIO_FUN_IC_CON(var_itemid, var_uomid) FROM dorvolio_ic_ip_det
                     WHERE P1 = 'IC-IP' AND P3 = 'POST' AND var_id = P2 AND var_type = 'Item'
          UNION ALL SELECT var_itemid, var_locid, dou_qty * DORVOLIO_FUN_IC_CON(var_itemid, var_uomid) FROM dorvolio_sys_tem_ic_ia WHERE P1 = 'IC-IA' AND V_STAGED
          UNION ALL SELECT var_itemid, var_locid, dou_qty * DORVOLIO_FUN_IC_CON(var_itemid, var_uomid) FROM dorvolio_ic_ia_det
                     WHERE P1 = 'IC-IA' AND P3 = 'POST' AND var_id = P2 AND COALESCE(var_type, '') <> 'Cost'
          UNION ALL SELECT var_itemid, var_locid, -dou_qty FROM dorvolio_sl_ic_tran WHERE var_modid = P1 AND var_docid = P2 AND P3 IN ('REPOST', 'DELETEPOST')) M
   WHERE COALESCE(M.var_itemid, '') <> '' AND COALESCE(M.var_locid, '') <> ''
   GROUP BY M.var_itemid, M.var_locid
  HAVING SUM(M.dou_qty) < 0 AND `Quantity After` < -0.0000001;
  IF V_STAGED THEN
    CASE P1
      WHEN 'IC-TF' THEN DELETE FROM dorvolio_sys_tem_ic;
      WHEN 'IC-IU' THEN DELETE FROM dorvolio_sys_tem_ic_iu;
      WHEN 'IC-ICUOM' THEN DELETE FROM dorvolio_sys_tem_ic_icuom;
      WHEN 'IC-IP' THEN DELETE FROM dorvolio_sys_tem_ic_ip;
      WHEN 'IC-IA' THEN DELETE FROM dorvolio_sys_tem_ic_ia;
      ELSE BEGIN END;
    END CASE;
  END IF;
END$$

DELIMITER ;

-- The shared routines, with the inventory (IC-..., JC-JOB) and cash book (CB-...) branches in
-- front of the branches they had.
DELIMITER $$


DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_DEF_UOM`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_DEF_UOM`(IN P1 VARCHAR(20), IN P2 VARCHAR(50), IN P3 VARCHAR(50), IN P4 VARCHAR(50), IN P5 VARCHAR(50), IN P6 VARCHAR(255))
BEGIN
  IF P1 LIKE 'IC-%' THEN
    CALL DORVOLIO_PRO_LOAD_DEF_UOM_IC(P3, P4);
  ELSE
    BEGIN
  IF P1 LIKE 'AP-%' THEN
    CALL DORVOLIO_PRO_LOAD_DEF_UOM_AP(P2, P3, P4, SUBSTRING_INDEX(COALESCE(P6, ''), ';', 1));
  ELSE
    BEGIN
      IF P1 LIKE 'AR-%' THEN
        CALL DORVOLIO_PRO_LOAD_DEF_UOM_AR(P2, P3, P4, P5, P6);
      END IF;
    END;
  END IF;
    END;
  END IF;
END$$

DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_UPDATE_PMT_STATUS`$$
CREATE PROCEDURE `DORVOLIO_PRO_UPDATE_PMT_STATUS`(IN P1 VARCHAR(20), IN P2 VARCHAR(50), IN P3 VARCHAR(10))
BEGIN
  IF P1 LIKE 'CB-%' THEN
    CALL DORVOLIO_PRO_UPDATE_PMT_STATUS_CB(P1, P2);
  ELSE
    BEGIN
  IF P1 LIKE 'AP-%' THEN
    CALL DORVOLIO_PRO_UPDATE_PMT_STATUS_AP(P1, P2, P3);
  ELSE
    BEGIN
      IF P1 LIKE 'AR-%' THEN
        CALL DORVOLIO_PRO_UPDATE_PMT_STATUS_AR(P1, P2);
      END IF;
    END;
  END IF;
    END;
  END IF;
END$$

DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_SYS_NEGATIVE`$$
CREATE PROCEDURE `DORVOLIO_PRO_SYS_NEGATIVE`(IN P1 VARCHAR(20), IN P2 VARCHAR(50), IN P3 VARCHAR(20))
BEGIN
  IF P1 LIKE 'IC-%' THEN
    CALL DORVOLIO_PRO_SYS_NEGATIVE_IC(P1, P2, P3);
  ELSE
    BEGIN
  IF P1 LIKE 'AP-%' THEN
    CALL DORVOLIO_PRO_SYS_NEGATIVE_AP(P1, P2, P3);
  ELSE
    BEGIN
      IF P1 LIKE 'AR-%' THEN
        CALL DORVOLIO_PRO_SYS_NEGATIVE_AR(P1, P2, P3);
      ELSE
        SELECT NULL AS `Item`, NULL AS `Location`, NULL AS `Short` FROM DUAL WHERE FALSE;
      END IF;
    END;
  END IF;
    END;
  END IF;
END$$

DROP FUNCTION IF EXISTS `DORVOLIO_FUN_EDIT_VEN_CUS`$$
CREATE FUNCTION `DORVOLIO_FUN_EDIT_VEN_CUS`(P1 VARCHAR(20), P2 VARCHAR(50), P3 VARCHAR(50), P4 INT) RETURNS TEXT
BEGIN
  IF P1 LIKE 'CB-%' THEN
    RETURN DORVOLIO_FUN_EDIT_VEN_CUS_CB(P1, P2, P3, P4);
  END IF;
  BEGIN
  IF P1 LIKE 'AP-%' THEN
    RETURN DORVOLIO_FUN_EDIT_VEN_CUS_AP(P1, P2, P3, P4);
  END IF;
  BEGIN
    IF P1 LIKE 'AR-%' THEN
      RETURN DORVOLIO_FUN_EDIT_CUS(P1, P2, P3, P4);
    END IF;
    RETURN '';
  END;
  END;
END$$



DELIMITER ;

-- Sales documents, continued: invoice lines written without a cost, school-fee or job value keep
-- them empty; an order line names its quotation (Num) while it is being made from one.
ALTER TABLE `dorvolio_ar_in_det` MODIFY COLUMN `dou_funcost` double DEFAULT NULL,
  MODIFY COLUMN `int_sequence` int DEFAULT NULL, MODIFY COLUMN `int_numterm` int DEFAULT NULL;
INSERT IGNORE INTO `dorvolio_sys_grid` (`var_modid`, `var_type`, `int_order`, `var_name`, `var_header`, `int_width`, `tin_visible`, `tin_readonly`, `var_coltype`, `var_format`, `tin_button`) VALUES
  ('AR-SO', 'General Item Sale', 19, 'Num', 'Quotation', 80, 0, 1, 'TEXT', NULL, 0),
  ('AR-SO', 'Apply to GL Account', 11, 'Num', 'Quotation', 80, 0, 1, 'TEXT', NULL, 0);

-- Receipts name their cash account CASH-REC (AR_PY); job planning lines the invoice checks (the
-- same definition as the purchase side's).
INSERT IGNORE INTO `dorvolio_mt_acc_set` (`var_type`, `var_groupid`, `var_subgroupid`, `var_accid`) VALUES ('CASH-REC', 'DEFAULT', 'DEFAULT', '1000');
CREATE TABLE IF NOT EXISTS `dorvolio_jc_job_2` (
  `var_jobid` varchar(50) NOT NULL,
  `int_taskid` int NOT NULL,
  `int_planline` int NOT NULL,
  `var_type` varchar(20) DEFAULT NULL,
  `var_itemid` varchar(50) DEFAULT NULL,
  PRIMARY KEY (`var_jobid`, `int_taskid`, `int_planline`)
);

DELIMITER $$

-- The lines of sales document P3 ('id' or 'id;user') of module P1 (AR-QUO, AR-SO, AR-IN) and type
-- P2 in the columns of its grid (dorvolio_sys_grid: a quotation's 19 or 11, an order's 20 or 12,
-- an invoice's 37 or 16), then its ship-to address name.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_DETAIL_AR`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_DETAIL_AR`(IN P1 VARCHAR(20), IN P2 VARCHAR(100), IN P3 VARCHAR(255))
BEGIN
  DECLARE V_ID VARCHAR(50) DEFAULT SUBSTRING_INDEX(COALESCE(P3, ''), ';', 1);
  DROP TEMPORARY TABLE IF EXISTS dorvolio_tmp_ar_det;
  CREATE TEMPORARY TABLE dorvolio_tmp_ar_det AS
    SELECT * FROM dorvolio_ar_quo_det WHERE P1 = 'AR-QUO' AND var_id = V_ID
    UNION ALL SELECT * FROM dorvolio_ar_so_det WHERE P1 = 'AR-SO' AND var_id = V_ID;
  -- The union widens the flags to TINYINT(4); as TINYINT(1) they read as ticks in the grids.
  ALTER TABLE dorvolio_tmp_ar_det MODIFY tin_vat TINYINT(1), MODIFY tin_wht TINYINT(1);
  IF P1 IN ('AR-QUO', 'AR-SO') AND P2 = 'Apply to GL Account' THEN
    SELECT D.var_itemid, COALESCE(A.var_name, '') AS var_name, COALESCE(D.txt_desc, '') AS txt_desc, COALESCE(D.var_claid, '') AS var_claid,
           D.dou_amt, D.dou_disper, D.dou_disdol, D.dou_net, D.tin_vat, D.tin_wht, D.int_poline
      FROM dorvolio_tmp_ar_det D
      LEFT JOIN dorvolio_mt_acc A ON A.var_id = D.var_itemid
     ORDER BY D.int_line;
  ELSEIF P1 IN ('AR-QUO', 'AR-SO') THEN
    SELECT D.var_itemid, COALESCE(I.var_name, '') AS var_name, COALESCE(D.txt_desc, '') AS txt_desc, COALESCE(D.var_locid, '') AS var_locid,
           COALESCE(D.var_claid, '') AS var_claid, COALESCE(D.var_uomid, '') AS var_uomid, D.dou_qty, D.dou_price, D.dou_amt, D.dou_disper,
           D.dou_disdol, D.dou_net, D.dou_foc, D.tin_vat, D.tin_wht, D.dou_orderqty, D.dou_orderfoc, D.int_poline, D.dou_comprice
      FROM dorvolio_tmp_ar_det D
      LEFT JOIN dorvolio_mt_ite I ON I.var_id = D.var_itemid
     ORDER BY D.int_line;
  ELSEIF P2 = 'Apply to GL Account' THEN
    SELECT D.var_itemid, COALESCE(A.var_name, '') AS var_name, COALESCE(D.txt_desc, '') AS txt_desc, COALESCE(D.var_claid, '') AS var_claid,
           D.dou_amt, D.dou_disper, D.dou_disdol, D.dou_net, D.tin_vat, D.tin_wht, D.int_poline,
           COALESCE(D.var_poid, '') AS var_poid, COALESCE(D.var_potype, '') AS var_potype, COALESCE(D.var_jobid, '') AS var_jobid,
           NULLIF(D.int_taskid, 0) AS int_taskid, NULLIF(D.int_planline, 0) AS int_planline
      FROM dorvolio_ar_in_det D LEFT JOIN dorvolio_mt_acc A ON A.var_id = D.var_itemid
     WHERE D.var_id = V_ID ORDER BY D.int_line;
  ELSE
    SELECT D.var_itemid, COALESCE(I.var_name, '') AS var_name, COALESCE(D.txt_desc, '') AS txt_desc, COALESCE(D.var_locid, '') AS var_locid,
           COALESCE(D.var_claid, '') AS var_claid, COALESCE(D.var_uomid, '') AS var_uomid, D.dou_qty, D.dou_price, D.dou_amt, D.dou_disper,
           D.dou_disdol, D.dou_net, D.dou_foc, D.tin_vat, D.tin_wht, D.dou_orderqty, D.dou_orderfoc, D.int_poline, D.dou_comprice,
           COALESCE(D.var_poid, '') AS var_poid, COALESCE(D.var_potype, '') AS var_potype, NULLIF(D.int_lotid, 0) AS int_lotid,
           COALESCE(L.var_name, '') AS var_lot, COALESCE(D.var_jobid, '') AS var_jobid, NULLIF(D.int_taskid, 0) AS int_taskid,
           NULLIF(D.int_planline, 0) AS int_planline, COALESCE(D.var_progtype, '') AS var_progtype, COALESCE(D.var_grade, '') AS var_grade,
           COALESCE(D.var_session, '') AS var_session, NULLIF(D.int_sequence, 0) AS int_sequence, COALESCE(D.var_termstart, '') AS var_termstart,
           DATE_FORMAT(D.dat_start, '%Y-%m-%d') AS dat_start, DATE_FORMAT(D.dat_accstart, '%Y-%m-%d') AS dat_accstart,
           COALESCE(D.var_termend, '') AS var_termend, DATE_FORMAT(D.dat_end, '%Y-%m-%d') AS dat_end,
           DATE_FORMAT(D.dat_accend, '%Y-%m-%d') AS dat_accend, NULLIF(D.int_numterm, 0) AS int_numterm
      FROM dorvolio_ar_in_det D LEFT JOIN dorvolio_mt_ite I ON I.var_id = D.var_itemid LEFT JOIN dorvolio_sys_lot L ON L.int_lotid = D.int_lotid
     WHERE D.var_id = V_ID ORDER BY D.int_line;
  END IF;
  DROP TEMPORARY TABLE IF EXISTS dorvolio_tmp_ar_det;
  SELECT COALESCE(S.var_name, '')
    FROM (SELECT var_cusid, var_shipid FROM dorvolio_ar_quo WHERE P1 = 'AR-QUO' AND var_id = V_ID
          UNION ALL SELECT var_cusid, var_shipid FROM dorvolio_ar_so WHERE P1 = 'AR-SO' AND var_id = V_ID
          UNION ALL SELECT var_cusid, var_shipid FROM dorvolio_ar_in WHERE P1 = 'AR-IN' AND var_id = V_ID) H
         INNER JOIN dorvolio_mt_ship_addr S ON S.var_type = 'MT-CUS' AND S.var_num = H.var_cusid AND S.var_id = H.var_shipid;
END$$

-- Invoiced status of quotation or order P2 (P1 AR-QUO, AR-SO): Fully Received when nothing is
-- left to invoice (or, for a quotation, to order), Partially Received when some is, Unpaid when
-- none is yet; an order passes the question on to its quotation.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_UPDATE_PMT_STATUS_1_AR`$$
CREATE PROCEDURE `DORVOLIO_PRO_UPDATE_PMT_STATUS_1_AR`(IN P1 VARCHAR(20), IN P2 VARCHAR(50))
BEGIN
  DECLARE V_LEFT, V_ALL DOUBLE;
  DECLARE V_QUO VARCHAR(50);
  SET @@SESSION.max_sp_recursion_depth = 4;
  CALL DORVOLIO_PRO_AR_ORDER_OPEN(P1, P2, '');
  SELECT COALESCE(SUM(GREATEST(dou_orderqty, 0) + GREATEST(dou_orderfoc, 0)), 0), COALESCE(SUM(dou_qty + dou_foc), 0)
    INTO V_LEFT, V_ALL FROM dorvolio_tmp_ar_open;
  DROP TEMPORARY TABLE IF EXISTS dorvolio_tmp_ar_open;
  SET @S = IF(V_ALL = 0 OR V_LEFT >= V_ALL, 'Unpaid', IF(V_LEFT <= 0, 'Fully Received', 'Partially Received'));
  IF P1 = 'AR-QUO' THEN
    UPDATE dorvolio_ar_quo SET var_pmtstatus = @S WHERE var_id = P2;
  ELSE
    UPDATE dorvolio_ar_so SET var_pmtstatus = @S WHERE var_id = P2;
    SELECT NULLIF(var_so, '') INTO V_QUO FROM dorvolio_ar_so WHERE var_id = P2;
    IF V_QUO IS NOT NULL THEN
      CALL DORVOLIO_PRO_UPDATE_PMT_STATUS_1_AR('AR-QUO', V_QUO);
    END IF;
  END IF;
END$$


DELIMITER ;

-- Receipts of customers (AR_PY, AR_PY_APP, AR_PY_HIS_1/2): the grids, the invoices open for a
-- receipt, the credits a receipt can apply, its posting.
INSERT IGNORE INTO `dorvolio_sys_grid` (`var_modid`, `var_type`, `int_order`, `var_name`, `var_header`, `int_width`, `tin_visible`, `tin_readonly`, `var_coltype`, `var_format`, `tin_button`) VALUES
  ('AR-PY', 'Apply to Sale Invoice', 0, 'Entry No', 'Invoice No', 90, 1, 1, 'TEXT', NULL, 0),
  ('AR-PY', 'Apply to Sale Invoice', 1, 'Line', 'Line', 40, 0, 1, 'INTEGER', NULL, 0),
  ('AR-PY', 'Apply to Sale Invoice', 2, 'Date', 'Date', 85, 1, 1, 'TEXT', NULL, 0),
  ('AR-PY', 'Apply to Sale Invoice', 3, 'Amount', 'Amount', 90, 1, 1, 'DOUBLE', 'N2', 0),
  ('AR-PY', 'Apply to Sale Invoice', 4, 'Due Date', 'Due Date', 85, 1, 1, 'TEXT', NULL, 0),
  ('AR-PY', 'Apply to Sale Invoice', 5, 'Amount Due', 'Amount Due', 90, 1, 1, 'DOUBLE', 'N2', 0),
  ('AR-PY', 'Apply to Sale Invoice', 6, 'Remaining', 'Remaining', 90, 1, 1, 'DOUBLE', 'N2', 0),
  ('AR-PY', 'Apply to Sale Invoice', 7, 'Description', 'Description', 150, 1, 0, 'TEXT', NULL, 0),
  ('AR-PY', 'Apply to Sale Invoice', 8, 'Discount', 'Discount', 80, 1, 0, 'DOUBLE', 'N2', 0),
  ('AR-PY', 'Apply to Sale Invoice', 9, 'Payment', 'Payment', 90, 1, 0, 'DOUBLE', 'N2', 0),
  ('AR-PY', 'Apply to Sale Invoice', 10, 'Pay', 'Pay', 40, 1, 0, 'CHECK', NULL, 0),
  ('AR-PY', 'Apply to Sale Invoice', 11, 'Credit Applied', 'Credit Applied', 90, 1, 1, 'DOUBLE', 'N2', 0),
  ('AR-PY', 'Prepayment', 0, 'Num', 'Num', 40, 0, 1, 'TEXT', NULL, 0),
  ('AR-PY', 'Prepayment', 1, 'Line', 'Line', 40, 0, 1, 'INTEGER', NULL, 0),
  ('AR-PY', 'Prepayment', 2, 'Account Id', 'Account Id', 90, 1, 0, 'TEXT', NULL, 1),
  ('AR-PY', 'Prepayment', 3, 'Account Name', 'Account Name', 180, 1, 1, 'TEXT', NULL, 0),
  ('AR-PY', 'Prepayment', 4, 'Class Id', 'Class', 70, 1, 0, 'TEXT', NULL, 1),
  ('AR-PY', 'Prepayment', 5, 'Description', 'Description', 200, 1, 0, 'TEXT', NULL, 1),
  ('AR-PY', 'Prepayment', 6, 'Amount', 'Amount', 90, 1, 0, 'DOUBLE', 'N2', 0);

DELIMITER $$

-- What receipts other than P2 left open of the invoices of customer P1 (posted, or those on
-- receipt P2), and what P2 takes of them, in the grid's columns of AR_PY.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_AR_PY_OPEN`$$
CREATE PROCEDURE `DORVOLIO_PRO_AR_PY_OPEN`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P4 INT)
BEGIN
  DROP TEMPORARY TABLE IF EXISTS dorvolio_tmp_ar_press;
  CREATE TEMPORARY TABLE dorvolio_tmp_ar_press (`Entry No` VARCHAR(50) PRIMARY KEY, `Line` INT, `Date` DATETIME, `Amount` DOUBLE, `Due Date` DATETIME,
    `Amount Due` DOUBLE, `Remaining` DOUBLE, `Description` VARCHAR(2000), `Discount` DOUBLE, `Payment` DOUBLE, `Pay` TINYINT(1), `Credit Applied` DOUBLE);
  INSERT INTO dorvolio_tmp_ar_press
  SELECT I.var_id, 0, I.dat_date, I.dou_net, I.dat_due,
         ROUND(I.dou_net - COALESCE((SELECT SUM(D.dou_amt + D.dou_app + D.dou_disc) FROM dorvolio_ar_py_det D INNER JOIN dorvolio_ar_py H ON H.var_id = D.var_id
                                      WHERE D.var_docid = I.var_id AND H.var_status <> 'Deleted' AND H.var_id <> P2), 0), COALESCE(P4, 2)),
         0, COALESCE(M.var_desc, I.var_ref, ''), COALESCE(M.dou_disc, 0), COALESCE(M.dou_amt, 0), COALESCE(M.dou_amt, 0) > 0, COALESCE(M.dou_app, 0)
    FROM dorvolio_ar_in I
    LEFT JOIN (SELECT var_docid, MIN(var_desc) AS var_desc, SUM(dou_disc) AS dou_disc, SUM(dou_amt) AS dou_amt, SUM(dou_app) AS dou_app
                 FROM dorvolio_ar_py_det WHERE var_id = P2 GROUP BY var_docid) M ON M.var_docid = I.var_id
   WHERE I.var_cusid = P1 AND (I.var_status = 'Posted' OR M.var_docid IS NOT NULL);
  UPDATE dorvolio_tmp_ar_press SET `Remaining` = ROUND(`Amount Due` - `Discount` - `Payment` - `Credit Applied`, COALESCE(P4, 2));
  DELETE FROM dorvolio_tmp_ar_press WHERE `Amount Due` <= 0 AND `Discount` + `Payment` + `Credit Applied` = 0;
  SET @AR_LINE = 0;
  UPDATE dorvolio_tmp_ar_press SET `Line` = (@AR_LINE := @AR_LINE + 1) ORDER BY `Date`, `Entry No`;
END$$

-- The invoices customer P1 has open for receipt P2 (or ***NEW***), oldest first, in the receipt
-- grid's columns (T0), and the credits and accounts P2 applies to them (T1, DT_TEMP of AR_PY).
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_PY_PRESS_AR`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_PY_PRESS_AR`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P4 INT)
BEGIN
  CALL DORVOLIO_PRO_AR_PY_OPEN(P1, P2, P4);
  SELECT * FROM dorvolio_tmp_ar_press ORDER BY `Line`;
  SELECT * FROM dorvolio_ar_py_app WHERE var_id = P2 ORDER BY int_line;
  DROP TEMPORARY TABLE IF EXISTS dorvolio_tmp_ar_press;
END$$

-- Receipt P1 of type P2: T0 its lines in the grid's columns (the invoices it pays, or the accounts
-- of a prepayment), T1 the credits and accounts it applies, T2 the document that made it
-- (tin_paid: 1 an invoice, 2 a return, 3 a credit note).
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_PY_AR`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_PY_AR`(IN P1 VARCHAR(50), IN P2 VARCHAR(100))
BEGIN
  DECLARE V_CUS VARCHAR(50);
  SELECT var_cusid INTO V_CUS FROM dorvolio_ar_py WHERE var_id = P1;
  IF P2 = 'Apply to Sale Invoice' THEN
    CALL DORVOLIO_PRO_AR_PY_OPEN(V_CUS, P1, 6);
    SELECT P.* FROM dorvolio_tmp_ar_press P
     WHERE EXISTS (SELECT 1 FROM dorvolio_ar_py_det D WHERE D.var_id = P1 AND D.var_docid = P.`Entry No`)
     ORDER BY P.`Line`;
    DROP TEMPORARY TABLE IF EXISTS dorvolio_tmp_ar_press;
  ELSE
    SELECT P1 AS `Num`, D.int_line AS `Line`, D.var_accid AS `Account Id`, COALESCE(A.var_name, '') AS `Account Name`,
           COALESCE(D.var_claid, '') AS `Class Id`, COALESCE(D.var_desc, '') AS `Description`, D.dou_amt AS `Amount`
      FROM dorvolio_ar_py_det D LEFT JOIN dorvolio_mt_acc A ON A.var_id = D.var_accid
     WHERE D.var_id = P1 ORDER BY D.int_line;
  END IF;
  SELECT * FROM dorvolio_ar_py_app WHERE var_id = P1 ORDER BY int_line;
  SELECT tin_paid FROM dorvolio_ar_py WHERE var_id = P1 AND tin_paid <> 0;
END$$




-- Posted receipt P1: P3 = 1 posts it again as it now stands, P3 = 0 deletes the posting.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_POST_AR_PY_2`$$
CREATE PROCEDURE `DORVOLIO_PRO_POST_AR_PY_2`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 INT)
BEGIN
  CALL DORVOLIO_PRO_AR_UNPOST('AR-PY', P1);
  UPDATE dorvolio_ar_py SET var_status = 'Open', int_jid = NULL, var_post = NULL, dat_post = NULL WHERE var_id = P1 AND var_status <> 'Deleted';
  IF P3 = 1 THEN
    CALL DORVOLIO_PRO_POST_AR_PY_1(P1, P2, -1, -1);
  ELSE
    CALL DORVOLIO_PRO_UPDATE_PMT_STATUS_AR('AR-PY', P1);
  END IF;
END$$

DELIMITER ;

DELIMITER $$




-- Payments made on document P2 of module P1, one row each, the amount last (AP_PY_HIS_1/2,
-- CB_CAC_HIS; CB-CAR: the clearances of a cash advance request). For MT-CUS, MT-EMP (the
-- invoices of a customer or sales representative) and MT-VEN (of a vendor), P2 is the party
-- (MT_IN_HIS): one row per posted invoice with its original amount and the payments to date.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_PY_HIS`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_PY_HIS`(IN P1 VARCHAR(20), IN P2 VARCHAR(50))
BEGIN
  IF P1 IN ('AR-IN', 'AR-RET', 'AR-CN', 'AR-PY') THEN
    CALL DORVOLIO_PRO_LOAD_PY_HIS_AR(P1, P2);
  ELSE
    BEGIN
      IF P1 LIKE 'AP-%' THEN
        CALL DORVOLIO_PRO_LOAD_PY_HIS_AP(P1, P2);
      ELSE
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
        END;
      END IF;
    END;
  END IF;
END$$

DELIMITER ;

-- ---------------------------------------------------------------------------------------------
-- Import and export (005_ImportExport), continued: the procedures with the modes of the items
-- (SYS_IE_ITE sheet 1, Item List and Inventory Balance), the vendors and the purchase orders.
-- ---------------------------------------------------------------------------------------------


-- ===== AR: sales return lines, refunds, instalment schedules, shared dispatchers =====

-- Lines of sales returns, in the order AR_RET adds them (AR_RET_F DetailState.DetailWriter.AddReturnRow): the unit cost
-- of the invoice line before the line number, the invoice line (int_poline) and invoice
-- (var_poid) it returns, home-currency amounts, lot and job line last.
CREATE TABLE IF NOT EXISTS `dorvolio_ar_ret_det` (
  `var_id` varchar(50) NOT NULL,
  `dou_cost` double NOT NULL DEFAULT 0,
  `int_line` int NOT NULL,
  `var_itemid` varchar(50) DEFAULT NULL,
  `txt_desc` text DEFAULT NULL,
  `var_locid` varchar(50) DEFAULT NULL,
  `var_claid` varchar(50) DEFAULT NULL,
  `var_uomid` varchar(50) DEFAULT NULL,
  `dou_qty` double NOT NULL DEFAULT 0,
  `dou_price` double NOT NULL DEFAULT 0,
  `dou_amt` double NOT NULL DEFAULT 0,
  `dou_disper` double NOT NULL DEFAULT 0,
  `dou_disdol` double NOT NULL DEFAULT 0,
  `dou_taxper` double NOT NULL DEFAULT 0,
  `dou_taxdol` double NOT NULL DEFAULT 0,
  `dou_taxper1` double NOT NULL DEFAULT 0,
  `dou_taxdol1` double NOT NULL DEFAULT 0,
  `dou_net` double NOT NULL DEFAULT 0,
  `dou_foc` double NOT NULL DEFAULT 0,
  `tin_vat` tinyint(1) NOT NULL DEFAULT 0,
  `tin_wht` tinyint(1) NOT NULL DEFAULT 0,
  `dou_orderqty` double DEFAULT NULL,
  `int_poline` int NOT NULL DEFAULT 0,
  `var_poid` varchar(50) DEFAULT NULL,
  `dou_funprice` double NOT NULL DEFAULT 0,
  `dou_funcost` double NOT NULL DEFAULT 0,
  `dou_funsub` double NOT NULL DEFAULT 0,
  `dou_fundisdol` double NOT NULL DEFAULT 0,
  `dou_funtaxdol` double NOT NULL DEFAULT 0,
  `dou_funtaxdol1` double NOT NULL DEFAULT 0,
  `dou_funnet` double NOT NULL DEFAULT 0,
  `int_lotid` int NOT NULL DEFAULT 0,
  `var_jobid` varchar(50) DEFAULT NULL,
  `int_taskid` int NOT NULL DEFAULT 0,
  `int_planline` int NOT NULL DEFAULT 0,
  PRIMARY KEY (`var_id`, `int_line`)
);

-- Refunds to customers (AR_RF, AR_RF_APP), as the purchase side's: the credits refunded
-- (var_refid: return, credit note or prepayment) and the GL accounts a line applies part of its
-- credit to.
CREATE TABLE IF NOT EXISTS `dorvolio_ar_rf` LIKE `dorvolio_ap_rf`;
ALTER TABLE `dorvolio_ar_rf` CHANGE COLUMN IF EXISTS `var_venid` `var_cusid` varchar(50) DEFAULT NULL;
CREATE TABLE IF NOT EXISTS `dorvolio_ar_rf_1` LIKE `dorvolio_ap_rf_1`;
CREATE TABLE IF NOT EXISTS `dorvolio_ar_rf_2` LIKE `dorvolio_ap_rf_2`;
DELETE FROM `dorvolio_sys_type` WHERE `var_id` = 'AR_RF' AND `var_name` = 'Sales Return';
INSERT IGNORE INTO `dorvolio_sys_type` (`var_id`, `var_name`, `int_sortor`) VALUES ('AR_RF', 'Sale Return', 1);

DELIMITER $$

-- Instalment schedules of invoice P3: P1 'AR-PY-SD1' (AR_PY_SD_LIS1): T0 the instalments (Line,
-- Date, the eight amounts, Status and the schedule Code), T1 the settings, T2 the holidays;
-- P1 'AR-PY-SD' (AR_PY_SD_LIS2): T0 one row a schedule in its grid's columns, as Edit Last Payment
-- reads them back (Type One-time when no period is kept, the payment's figure and unit as '10 %'),
-- T1 the principal, interest and total of all instalments, T2 the settings, T3 the holidays.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_DETAIL_AR_SD`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_DETAIL_AR_SD`(IN P1 VARCHAR(20), IN P3 VARCHAR(255))
BEGIN
  IF P1 = 'AR-PY-SD1' THEN
    SELECT D.int_line AS `Line`, D.dat_date AS `Date`, D.dou_principal AS `Principal (P)`, D.dou_interest AS `Interest (I)`,
           D.dou_total AS `Total Due`, D.dou_paid AS `Paid Amt`, D.dou_wave AS `Waived`,
           ROUND(D.dou_total - D.dou_paid - D.dou_wave, 6) AS `Outstanding`, D.dou_balance AS `Principal Balance`,
           D.dou_balance_after AS `Balance After`,
           IF(D.dou_paid + D.dou_wave <= 0, 'Unpaid', IF(D.dou_paid + D.dou_wave >= D.dou_total - 0.000001, 'Fully Paid', 'Partially Paid')) AS `Status`,
           D.int_id AS `Code`
      FROM dorvolio_ar_py_sd_det D WHERE D.var_id = P3 ORDER BY D.dat_date, D.int_line;
  ELSE
    SELECT S.int_id AS `Num`, S.dat_start AS `Date`, COALESCE(S.var_desc, '') AS `Description`, IF(COALESCE(S.var_period, '') = '', 'One-time', 'Recurring') AS `Type`,
           COALESCE(S.var_cal_type, '') AS `Payment Calculation Type`, COALESCE(S.var_period, '') AS `Installment Period`,
           S.int_term AS `No. of Period (Term)`, COALESCE(S.var_pmttype, '') AS `Payment Type`, CONCAT(S.dou_type_amt, ' ', COALESCE(S.var_per, '')) AS `Payment (Amount or %)`,
           S.dou_rate AS `Interest Rate (p.a)`, COALESCE(S.var_method, '') AS `Interest Accrual Method`,
           COALESCE(T.dou_total, 0) AS `Payment Amt`, COALESCE(T.dou_paid, 0) AS `Paid Amt`, ROUND(COALESCE(T.dou_total - T.dou_paid, 0), 6) AS `Balance Due`
      FROM dorvolio_ar_py_sd S
      LEFT JOIN (SELECT int_id, SUM(dou_total) AS dou_total, SUM(dou_paid) AS dou_paid FROM dorvolio_ar_py_sd_det WHERE var_id = P3 GROUP BY int_id) T ON T.int_id = S.int_id
     WHERE S.var_id = P3 ORDER BY S.int_id;
    SELECT COALESCE(SUM(dou_principal), 0), COALESCE(SUM(dou_interest), 0), COALESCE(SUM(dou_total), 0) FROM dorvolio_ar_py_sd_det WHERE var_id = P3;
  END IF;
  SELECT var_id, COALESCE(var_name, '') AS var_name FROM dorvolio_sys_config;
  SELECT dat_date, COALESCE(var_name, '') AS var_name FROM dorvolio_mt_hol ORDER BY dat_date;
END$$


-- Invoice P1's instalments again: the unpaid ones of each schedule are worked out anew from what
-- is still owed (P2 decimals), equal principal over the same number of instalments, and their
-- balances with them.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_UPDATE_AR_PY_SD_REGEN`$$
CREATE PROCEDURE `DORVOLIO_PRO_UPDATE_AR_PY_SD_REGEN`(IN P1 VARCHAR(50), IN P2 INT)
BEGIN
  DECLARE V_LEFT DOUBLE;
  DECLARE V_N, V_LAST INT;
  DROP TEMPORARY TABLE IF EXISTS dorvolio_tmp_ar_sd;
  CREATE TEMPORARY TABLE dorvolio_tmp_ar_sd AS
    SELECT int_line, dou_principal FROM dorvolio_ar_py_sd_det WHERE var_id = P1 AND dou_paid + dou_wave = 0 ORDER BY dat_date, int_line;
  SELECT COALESCE(SUM(dou_principal), 0), COUNT(*), MAX(int_line) INTO V_LEFT, V_N, V_LAST FROM dorvolio_tmp_ar_sd;
  IF V_N > 0 THEN
    UPDATE dorvolio_ar_py_sd_det D INNER JOIN dorvolio_tmp_ar_sd T ON T.int_line = D.int_line
       SET D.dou_principal = IF(D.int_line = V_LAST,
                                ROUND(V_LEFT - ROUND(V_LEFT / V_N, P2) * (V_N - 1), P2), ROUND(V_LEFT / V_N, P2)),
           D.dou_total = ROUND(D.dou_principal + D.dou_interest, P2)
     WHERE D.var_id = P1;
    SELECT dou_balance INTO @AR_BAL FROM dorvolio_ar_py_sd_det WHERE var_id = P1 AND dou_paid + dou_wave = 0 ORDER BY dat_date, int_line LIMIT 1;
    UPDATE dorvolio_ar_py_sd_det SET dou_balance = ROUND(@AR_BAL, P2), dou_balance_after = ROUND(@AR_BAL := @AR_BAL - dou_principal, P2)
     WHERE var_id = P1 AND dou_paid + dou_wave = 0 ORDER BY dat_date, int_line;
  END IF;
  DROP TEMPORARY TABLE IF EXISTS dorvolio_tmp_ar_sd;
END$$

-- Rounds the unpaid instalments of invoice P1 (P2 as AR_PY_SD_ROUND lists it: 0 nearest, 1 up,
-- 2 down) to a multiple of P4, the last one taking the difference so the total stays, and works
-- their balances again; P3 decimals. Undo (P2 0 of DORVOLIO_PRO_UPDATE_AR_PY_SD_ROUND_UNDO) spreads
-- the principal evenly again.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_UPDATE_AR_PY_SD_ROUND`$$
CREATE PROCEDURE `DORVOLIO_PRO_UPDATE_AR_PY_SD_ROUND`(IN P1 VARCHAR(50), IN P2 INT, IN P3 INT, IN P4 DOUBLE)
BEGIN
  DECLARE V_TOTAL DOUBLE;
  DECLARE V_LAST INT;
  DECLARE V_STEP DOUBLE DEFAULT IF(COALESCE(P4, 0) <= 0, 1, P4);
  SELECT COALESCE(SUM(dou_principal), 0), MAX(int_line) INTO V_TOTAL, V_LAST
    FROM dorvolio_ar_py_sd_det WHERE var_id = P1 AND dou_paid + dou_wave = 0;
  UPDATE dorvolio_ar_py_sd_det
     SET dou_principal = ROUND(CASE P2 WHEN 1 THEN CEILING(dou_principal / V_STEP) WHEN 2 THEN FLOOR(dou_principal / V_STEP)
                                    ELSE ROUND(dou_principal / V_STEP) END * V_STEP, P3)
   WHERE var_id = P1 AND dou_paid + dou_wave = 0 AND int_line <> V_LAST;
  UPDATE dorvolio_ar_py_sd_det
     SET dou_principal = ROUND(V_TOTAL - (SELECT * FROM (SELECT COALESCE(SUM(dou_principal), 0) FROM dorvolio_ar_py_sd_det
                                                        WHERE var_id = P1 AND dou_paid + dou_wave = 0 AND int_line <> V_LAST) X), P3)
   WHERE var_id = P1 AND int_line = V_LAST;
  UPDATE dorvolio_ar_py_sd_det SET dou_total = ROUND(dou_principal + dou_interest, P3) WHERE var_id = P1 AND dou_paid + dou_wave = 0;
  SELECT dou_balance INTO @AR_BAL FROM dorvolio_ar_py_sd_det WHERE var_id = P1 AND dou_paid + dou_wave = 0 ORDER BY dat_date, int_line LIMIT 1;
  UPDATE dorvolio_ar_py_sd_det SET dou_balance = ROUND(@AR_BAL, P3), dou_balance_after = ROUND(@AR_BAL := @AR_BAL - dou_principal, P3)
   WHERE var_id = P1 AND dou_paid + dou_wave = 0 ORDER BY dat_date, int_line;
END$$

DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_UPDATE_AR_PY_SD_ROUND_UNDO`$$
CREATE PROCEDURE `DORVOLIO_PRO_UPDATE_AR_PY_SD_ROUND_UNDO`(IN P1 VARCHAR(50), IN P2 INT, IN P3 INT)
BEGIN
  CALL DORVOLIO_PRO_UPDATE_AR_PY_SD_REGEN(P1, P3);
END$$

-- What the instalment receipts (tin_paid_sd = 1) of invoice P1 paid, set on its instalments in date
-- order (P2 decimals; P3, P4 the receipt just made and its waiver, already stored).
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_UPDATE_AR_PY_SD_PAY_ALL`$$
CREATE PROCEDURE `DORVOLIO_PRO_UPDATE_AR_PY_SD_PAY_ALL`(IN P1 VARCHAR(50), IN P2 INT, IN P3 VARCHAR(50), IN P4 DOUBLE)
BEGIN
  DECLARE V_LEFT DOUBLE;
  SELECT COALESCE(SUM(H.dou_net), 0) INTO V_LEFT FROM dorvolio_ar_py H
   WHERE H.tin_paid_sd = 1 AND H.var_status <> 'Deleted' AND EXISTS (SELECT 1 FROM dorvolio_ar_py_det D WHERE D.var_id = H.var_id AND D.var_docid = P1);
  UPDATE dorvolio_ar_py_sd_det SET dou_paid = 0 WHERE var_id = P1;
  SET @AR_LEFT = V_LEFT;
  UPDATE dorvolio_ar_py_sd_det
     SET dou_paid = ROUND(LEAST(GREATEST(dou_total - dou_wave, 0), GREATEST(@AR_LEFT, 0)), P2),
         dou_total = dou_total + 0 * (@AR_LEFT := @AR_LEFT - LEAST(GREATEST(dou_total - dou_wave, 0), GREATEST(@AR_LEFT, 0)))
   WHERE var_id = P1 ORDER BY dat_date, int_line;
END$$


-- Defaults of a receipt or refund of module P1 for customer P2 and document P3: T0 the customer's
-- payment method, T1 the cash account (id, name), T2 what is still open on invoice P3 (AR-IN, for
-- the receipt made at sale), T3 what return, credit note or prepayment P3 still has to refund.
-- AR-PY-SD (P2 'instalment;customer;date'): T0 the method, T1 the accounts by TYPE (CASH-RCP and
-- its -INTEREST, -PENALTY, -ROUNDING kinds), T2 the principal, interest, penalty and rounding
-- due of that instalment; AR-PY-SD1: T0 the same amounts for every unpaid instalment.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_REFUND_DEF_AR`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_REFUND_DEF_AR`(IN P1 VARCHAR(20), IN P2 VARCHAR(255), IN P3 VARCHAR(50))
BEGIN
  DECLARE V_CUS VARCHAR(50) DEFAULT IF(P1 LIKE 'AR-PY-SD%', SUBSTRING_INDEX(SUBSTRING_INDEX(P2, ';', 2), ';', -1), P2);
  DECLARE V_LINE INT DEFAULT IF(P1 LIKE 'AR-PY-SD%', CAST(SUBSTRING_INDEX(P2, ';', 1) AS SIGNED), 0);
  DECLARE V_KIND VARCHAR(20) DEFAULT IF(P1 IN ('AR-CN', 'AR-RET', 'AR-PY'), 'CASH-PMT', 'CASH-RCP');
  IF P1 <> 'AR-PY-SD1' THEN
    SELECT COALESCE(var_pmttype, '') FROM dorvolio_mt_cus WHERE var_id = V_CUS
    UNION ALL SELECT '' FROM DUAL WHERE NOT EXISTS (SELECT 1 FROM dorvolio_mt_cus WHERE var_id = V_CUS) LIMIT 1;
  END IF;
  IF P1 = 'AR-PY-SD' THEN
    SELECT K.TYPE, COALESCE(A.var_id, '') AS ID, COALESCE(A.var_name, '') AS NAME
      FROM (SELECT 'CASH-RCP' AS TYPE UNION ALL SELECT 'CASH-RCP-INTEREST' UNION ALL SELECT 'CASH-RCP-PENALTY' UNION ALL SELECT 'CASH-RCP-ROUNDING') K
      LEFT JOIN dorvolio_mt_acc A ON A.var_id = DORVOLIO_FUN_AR_ACC(K.TYPE, '', '');
  ELSEIF P1 <> 'AR-PY-SD1' THEN
    SELECT A.var_id, COALESCE(A.var_name, '') FROM dorvolio_mt_acc A
     WHERE A.var_id = COALESCE(DORVOLIO_FUN_AR_ACC(V_KIND, '', ''), DORVOLIO_FUN_AR_ACC('CASH-RCP', '', ''));
    SELECT ROUND(COALESCE((SELECT dou_net FROM dorvolio_ar_in WHERE var_id = P3), 0) - DORVOLIO_FUN_AR_PY_PAID('AR-IN', P3, 6), 6);
    SELECT ROUND(COALESCE(CASE P1 WHEN 'AR-RET' THEN (SELECT dou_net FROM dorvolio_ar_ret WHERE var_id = P3)
                                   WHEN 'AR-CN' THEN (SELECT dou_net FROM dorvolio_ar_cn WHERE var_id = P3)
                                   WHEN 'AR-PY' THEN (SELECT dou_amt FROM dorvolio_ar_py WHERE var_id = P3) END, 0)
                 - DORVOLIO_FUN_AR_PY_PAID(P1, P3, 6), 6);
  END IF;
  IF P1 LIKE 'AR-PY-SD%' THEN
    SELECT COALESCE(ROUND(SUM(D.dou_principal - LEAST(D.dou_paid + D.dou_wave, D.dou_principal)), 6), 0) AS C_PRINCIPAL,
           COALESCE(ROUND(SUM(GREATEST(D.dou_interest - GREATEST(D.dou_paid + D.dou_wave - D.dou_principal, 0), 0)), 6), 0) AS C_INTEREST,
           0 AS C_PENALTY, 0 AS C_ROUNDING
      FROM dorvolio_ar_py_sd_det D
     WHERE D.var_id = P3 AND D.dou_paid + D.dou_wave < D.dou_total AND (P1 = 'AR-PY-SD1' OR D.int_line = V_LINE);
  END IF;
END$$

-- The refund lines name the credit they refund in var_refid.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_PY_APP_PRESS_AR`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_PY_APP_PRESS_AR`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 VARCHAR(50), IN P5 INT)
BEGIN
  SELECT C.var_doctype AS `Type`, C.var_id AS `Entry No`,
         ROUND(C.dou_net - COALESCE((SELECT SUM(A.dou_app) FROM dorvolio_ar_py_app A INNER JOIN dorvolio_ar_py H ON H.var_id = A.var_id
                                      WHERE A.var_docid = C.var_id AND A.var_doctype = C.var_doctype AND H.var_status <> 'Deleted' AND H.var_id <> P2), 0)
                         - COALESCE((SELECT SUM(R.dou_amt + R.dou_app) FROM dorvolio_ar_rf_1 R INNER JOIN dorvolio_ar_rf H ON H.var_id = R.var_id
                                      WHERE R.var_refid = C.var_id AND H.var_status <> 'Deleted'), 0), COALESCE(P5, 2)) AS `Balance`
    FROM (SELECT 'Sales Return' AS var_doctype, var_id, dou_net, dat_date FROM dorvolio_ar_ret WHERE var_cusid = P1 AND var_status = 'Posted'
          UNION ALL SELECT 'Credit Note', var_id, dou_net, dat_date FROM dorvolio_ar_cn WHERE var_cusid = P1 AND var_status = 'Posted'
          UNION ALL SELECT 'Prepayment', var_id, dou_amt, dat_date FROM dorvolio_ar_py WHERE var_cusid = P1 AND var_status = 'Posted' AND var_type = 'Prepayment') C
   HAVING `Balance` > 0
   ORDER BY C.dat_date, C.var_id;
END$$

-- Receipts and refunds made on sales document P2 of type P1: for an invoice (AR-IN) each receipt
-- with the credits it applied, the discount and the cash; for a return, credit note or
-- prepayment (AR-RET, AR-CN, AR-PY) the receipts that applied it and the refunds of it.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_PY_HIS_AR`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_PY_HIS_AR`(IN P1 VARCHAR(20), IN P2 VARCHAR(50))
BEGIN
  IF P1 = 'AR-IN' THEN
    SELECT H.var_id AS `Entry No`, H.dat_date AS `Date`, COALESCE(H.var_ref, '') AS `Reference`, COALESCE(H.var_type, '') AS `Type`,
           H.var_status AS `Status`, SUM(D.dou_app) AS `Applied`, SUM(D.dou_disc) AS `Discount`, SUM(D.dou_amt) AS `Cash`
      FROM dorvolio_ar_py_det D INNER JOIN dorvolio_ar_py H ON H.var_id = D.var_id
     WHERE D.var_docid = P2 AND H.var_status <> 'Deleted'
     GROUP BY H.var_id, H.dat_date, H.var_ref, H.var_type, H.var_status ORDER BY H.dat_date, H.var_id;
  ELSE
    SELECT 'AR-PY' AS `Module`, H.var_id AS `Entry No`, H.dat_date AS `Date`, COALESCE(H.var_ref, '') AS `Reference`,
           H.var_status AS `Status`, A.dou_app AS `Amount`
      FROM dorvolio_ar_py_app A INNER JOIN dorvolio_ar_py H ON H.var_id = A.var_id
     WHERE A.var_docid = P2 AND A.var_doctype <> 'Apply to GL Account' AND H.var_status <> 'Deleted'
    UNION ALL
    SELECT 'AR-RF', H.var_id, H.dat_date, COALESCE(H.var_ref, ''), H.var_status, R.dou_amt
      FROM dorvolio_ar_rf_1 R INNER JOIN dorvolio_ar_rf H ON H.var_id = R.var_id
     WHERE R.var_refid = P2 AND H.var_status <> 'Deleted'
     ORDER BY 3, 2;
  END IF;
END$$

-- The documents that use sales document P2 of type P1 (customer P3), one a line: a change of
-- customer (P4 = 0) or the delete of its posting (P4 = 1) is refused while there is one.
DROP FUNCTION IF EXISTS `DORVOLIO_FUN_EDIT_CUS`$$
CREATE FUNCTION `DORVOLIO_FUN_EDIT_CUS`(P1 VARCHAR(20), P2 VARCHAR(50), P3 VARCHAR(50), P4 INT) RETURNS TEXT
BEGIN
  DECLARE V TEXT DEFAULT '';
  DECLARE V_CUS VARCHAR(50);
  IF P1 = 'AR-IN' THEN
    SELECT var_cusid INTO V_CUS FROM dorvolio_ar_in WHERE var_id = P2;
    IF P4 = 1 OR COALESCE(V_CUS, '') <> COALESCE(P3, '') THEN
      SELECT COALESCE(GROUP_CONCAT(DISTINCT CONCAT('- Receive Payment: ', H.var_id) SEPARATOR '\n'), '') INTO V
        FROM dorvolio_ar_py H INNER JOIN dorvolio_ar_py_det D ON D.var_id = H.var_id
       WHERE D.var_docid = P2 AND H.var_status <> 'Deleted' AND H.tin_paid <> 1;
      SET V = CONCAT(V, COALESCE((SELECT GROUP_CONCAT(DISTINCT CONCAT('\n- Sales Return: ', H.var_id) SEPARATOR '')
                                    FROM dorvolio_ar_ret H WHERE H.var_po = P2 AND H.var_status <> 'Deleted'), ''));
    END IF;
  ELSEIF P1 IN ('AR-RET', 'AR-CN') AND P4 = 1 THEN
    SELECT COALESCE(GROUP_CONCAT(DISTINCT CONCAT('- Receive Payment: ', H.var_id) SEPARATOR '\n'), '') INTO V
      FROM dorvolio_ar_py H INNER JOIN dorvolio_ar_py_app A ON A.var_id = H.var_id
     WHERE A.var_docid = P2 AND H.var_status <> 'Deleted' AND H.tin_paid NOT IN (2, 3);
    SET V = CONCAT(V, COALESCE((SELECT GROUP_CONCAT(DISTINCT CONCAT('\n- Refund: ', H.var_id) SEPARATOR '')
                                  FROM dorvolio_ar_rf H INNER JOIN dorvolio_ar_rf_1 R ON R.var_id = H.var_id
                                 WHERE R.var_refid = P2 AND H.var_status <> 'Deleted'), ''));
  END IF;
  RETURN TRIM(LEADING '\n' FROM V);
END$$

DELIMITER ;

DELIMITER $$

DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_DETAIL`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_DETAIL`(IN P1 VARCHAR(20), IN P2 VARCHAR(100), IN P3 VARCHAR(255))
BEGIN
  IF P1 LIKE 'IC-%' OR P1 = 'JC-JOB' THEN
    CALL DORVOLIO_PRO_LOAD_DETAIL_IC(P1, P2, P3);
  ELSE
    BEGIN
  IF P1 LIKE 'AP-%' THEN
    CALL DORVOLIO_PRO_LOAD_DETAIL_AP(P1, P2, P3);
  ELSE
    BEGIN
      IF P1 LIKE 'AR-%' THEN
        CALL DORVOLIO_PRO_LOAD_DETAIL_AR_ALL(P1, P2, P3);
      END IF;
    END;
  END IF;
    END;
  END IF;
END$$

DELIMITER ;

DELIMITER $$

DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_REFUND_DEF`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_REFUND_DEF`(IN P1 VARCHAR(20), IN P2 VARCHAR(50), IN P3 VARCHAR(50))
BEGIN
  IF P1 LIKE 'AR-%' THEN
    CALL DORVOLIO_PRO_LOAD_REFUND_DEF_AR(P1, P2, P3);
  ELSE
    BEGIN
      IF P1 LIKE 'AP-%' THEN
        CALL DORVOLIO_PRO_LOAD_REFUND_DEF_AP(P1, P2, P3);
      ELSE
        BEGIN

        END;
      END IF;
    END;
  END IF;
END$$

DELIMITER ;

-- ===== AR: credit notes (lines, grids, loading, posting), stock checks of notes and returns =====

-- Lines of credit notes. The first 27 columns are in the order AR_CN writes an "Apply to GL
-- Account" line (AR_CN.LineClosures DetailWriter.AddAccountLine, by position: account,
-- description, class, one unit at the amount, taxes, home amounts, the line number kept in the
-- grid and the job line); an item line ("General Item Sale") is written by name and also fills
-- the item columns after them.
CREATE TABLE IF NOT EXISTS `dorvolio_ar_cn_det` (
  `var_id` varchar(50) NOT NULL,
  `int_line` int NOT NULL,
  `var_accid` varchar(50) DEFAULT NULL,
  `txt_desc` text DEFAULT NULL,
  `var_claid` varchar(50) DEFAULT NULL,
  `dou_qty` double NOT NULL DEFAULT 0,
  `dou_price` double NOT NULL DEFAULT 0,
  `dou_amt` double NOT NULL DEFAULT 0,
  `dou_disper` double NOT NULL DEFAULT 0,
  `dou_disdol` double NOT NULL DEFAULT 0,
  `dou_taxper` double NOT NULL DEFAULT 0,
  `dou_taxdol` double NOT NULL DEFAULT 0,
  `dou_taxper1` double NOT NULL DEFAULT 0,
  `dou_taxdol1` double NOT NULL DEFAULT 0,
  `dou_net` double NOT NULL DEFAULT 0,
  `tin_vat` tinyint(1) NOT NULL DEFAULT 0,
  `tin_wht` tinyint(1) NOT NULL DEFAULT 0,
  `dou_funprice` double NOT NULL DEFAULT 0,
  `dou_funsub` double NOT NULL DEFAULT 0,
  `dou_fundisdol` double NOT NULL DEFAULT 0,
  `dou_funtaxdol` double NOT NULL DEFAULT 0,
  `dou_funtaxdol1` double NOT NULL DEFAULT 0,
  `dou_funround` double NOT NULL DEFAULT 0,
  `int_lineno` int NOT NULL DEFAULT 0,
  `var_jobid` varchar(50) DEFAULT NULL,
  `int_taskid` int NOT NULL DEFAULT 0,
  `int_planline` int NOT NULL DEFAULT 0,
  `var_itemid` varchar(50) DEFAULT NULL,
  `var_locid` varchar(50) DEFAULT NULL,
  `var_uomid` varchar(50) DEFAULT NULL,
  `dou_foc` double NOT NULL DEFAULT 0,
  `dou_comprice` double NOT NULL DEFAULT 0,
  `int_lotid` int NOT NULL DEFAULT 0,
  `dou_funcost` double NOT NULL DEFAULT 0,
  `dou_funnet` double NOT NULL DEFAULT 0,
  PRIMARY KEY (`var_id`, `int_line`)
);

-- Stock-check rows of credit notes and returns (AR_CN, AR_RET write them before a repost or the
-- deletion of a posting; DORVOLIO_PRO_SYS_NEGATIVE reads and empties them): line, item, location,
-- unit, quantity (with FOC), lot.
CREATE TABLE IF NOT EXISTS `dorvolio_sys_tem_ar_cn` (
  `int_line` int NOT NULL DEFAULT 0,
  `var_itemid` varchar(50) DEFAULT NULL,
  `var_locid` varchar(50) DEFAULT NULL,
  `var_uomid` varchar(50) DEFAULT NULL,
  `dou_qty` double NOT NULL DEFAULT 0,
  `int_lotid` int NOT NULL DEFAULT 0,
  `int_id` int NOT NULL AUTO_INCREMENT,
  PRIMARY KEY (`int_id`)
);

-- Prefix of credit notes (AR_CN numbers them CN00001 ...) is set above; their grids are the
-- invoice's, without the source columns, the job line after the lot.
INSERT IGNORE INTO `dorvolio_sys_grid` (`var_modid`, `var_type`, `int_order`, `var_name`, `var_header`, `int_width`, `tin_visible`, `tin_readonly`, `var_coltype`, `var_format`, `tin_button`)
SELECT 'AR-CN', G.var_type, G.int_order, G.var_name, G.var_header, G.int_width, G.tin_visible, G.tin_readonly, G.var_coltype, G.var_format, G.tin_button
  FROM dorvolio_sys_grid G
 WHERE G.var_modid = 'AR-QUO';
INSERT IGNORE INTO `dorvolio_sys_grid` (`var_modid`, `var_type`, `int_order`, `var_name`, `var_header`, `int_width`, `tin_visible`, `tin_readonly`, `var_coltype`, `var_format`, `tin_button`) VALUES
  ('AR-CN', 'General Item Sale', 19, 'Lot', 'Lot', 40, 0, 1, 'INTEGER', NULL, 0),
  ('AR-CN', 'General Item Sale', 20, 'Lot Number', 'Lot Number', 90, 1, 0, 'TEXT', NULL, 1),
  ('AR-CN', 'General Item Sale', 21, 'Job No.', 'Job No.', 70, 1, 0, 'TEXT', NULL, 1),
  ('AR-CN', 'General Item Sale', 22, 'Job Task No.', 'Job Task No.', 60, 1, 0, 'INTEGER', NULL, 1),
  ('AR-CN', 'General Item Sale', 23, 'Job Planning Line No.', 'Job Planning Line No.', 60, 1, 0, 'INTEGER', NULL, 1),
  ('AR-CN', 'Apply to GL Account', 11, 'Job No.', 'Job No.', 70, 1, 0, 'TEXT', NULL, 1),
  ('AR-CN', 'Apply to GL Account', 12, 'Job Task No.', 'Job Task No.', 60, 1, 0, 'INTEGER', NULL, 1),
  ('AR-CN', 'Apply to GL Account', 13, 'Job Planning Line No.', 'Job Planning Line No.', 60, 1, 0, 'INTEGER', NULL, 1);

DELIMITER $$

-- Lines of credit note P3 in the columns of its grid P2, then its ship-to address name.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_DETAIL_AR_CN`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_DETAIL_AR_CN`(IN P2 VARCHAR(100), IN P3 VARCHAR(255))
BEGIN
  DECLARE V_ID VARCHAR(50) DEFAULT SUBSTRING_INDEX(COALESCE(P3, ''), ';', 1);
  IF P2 = 'Apply to GL Account' THEN
    SELECT D.var_accid, COALESCE(A.var_name, '') AS var_name, COALESCE(D.txt_desc, '') AS txt_desc, COALESCE(D.var_claid, '') AS var_claid,
           D.dou_amt, D.dou_disper, D.dou_disdol, D.dou_net, D.tin_vat, D.tin_wht, D.int_lineno,
           COALESCE(D.var_jobid, '') AS var_jobid, NULLIF(D.int_taskid, 0) AS int_taskid, NULLIF(D.int_planline, 0) AS int_planline
      FROM dorvolio_ar_cn_det D LEFT JOIN dorvolio_mt_acc A ON A.var_id = D.var_accid
     WHERE D.var_id = V_ID ORDER BY D.int_line;
  ELSE
    SELECT D.var_itemid, COALESCE(I.var_name, '') AS var_name, COALESCE(D.txt_desc, '') AS txt_desc, COALESCE(D.var_locid, '') AS var_locid,
           COALESCE(D.var_claid, '') AS var_claid, COALESCE(D.var_uomid, '') AS var_uomid, D.dou_qty, D.dou_price, D.dou_amt, D.dou_disper,
           D.dou_disdol, D.dou_net, D.dou_foc, D.tin_vat, D.tin_wht, 0 AS dou_orderqty, 0 AS dou_orderfoc, D.int_lineno, D.dou_comprice,
           NULLIF(D.int_lotid, 0) AS int_lotid, COALESCE(L.var_name, '') AS var_lot, COALESCE(D.var_jobid, '') AS var_jobid,
           NULLIF(D.int_taskid, 0) AS int_taskid, NULLIF(D.int_planline, 0) AS int_planline
      FROM dorvolio_ar_cn_det D LEFT JOIN dorvolio_mt_ite I ON I.var_id = D.var_itemid LEFT JOIN dorvolio_sys_lot L ON L.int_lotid = D.int_lotid
     WHERE D.var_id = V_ID ORDER BY D.int_line;
  END IF;
  SELECT COALESCE(S.var_name, '') FROM dorvolio_ar_cn H
         INNER JOIN dorvolio_mt_ship_addr S ON S.var_type = 'MT-CUS' AND S.var_num = H.var_cusid AND S.var_id = H.var_shipid
   WHERE H.var_id = V_ID;
END$$

-- The lines of sales document P3 of module P1 and type P2 (see DORVOLIO_PRO_LOAD_DETAIL_AR_DOC);
-- the schedules of an invoice (AR-PY-SD, AR-PY-SD1) from DORVOLIO_PRO_LOAD_DETAIL_AR_SD.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_DETAIL_AR_ALL`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_DETAIL_AR_ALL`(IN P1 VARCHAR(20), IN P2 VARCHAR(100), IN P3 VARCHAR(255))
BEGIN
  IF P1 IN ('AR-PY-SD', 'AR-PY-SD1') THEN
    CALL DORVOLIO_PRO_LOAD_DETAIL_AR_SD(P1, P3);
  ELSEIF P1 = 'AR-CN' THEN
    CALL DORVOLIO_PRO_LOAD_DETAIL_AR_CN(P2, P3);
  ELSE
    CALL DORVOLIO_PRO_LOAD_DETAIL_AR(P1, P2, P3);
  END IF;
END$$

-- Puts quantity P_QTY (base unit) of item P_ITEM back into stock at location P_LOC (lot P_LOT) in
-- new batch P_BATCH at home unit cost P_UNIT, for line P_LINE of document P_DOC of module P_MOD.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_AR_STOCK_IN`$$
CREATE PROCEDURE `DORVOLIO_PRO_AR_STOCK_IN`(IN P_MOD VARCHAR(20), IN P_DOC VARCHAR(50), IN P_LINE INT, IN P_ITEM VARCHAR(50),
                                           IN P_LOC VARCHAR(50), IN P_LOT INT, IN P_QTY DOUBLE, IN P_UNIT DOUBLE, IN P_DATE DATETIME, IN P_BATCH INT)
BEGIN
  INSERT INTO dorvolio_sl_ic_batch (var_itemid, var_locid, int_batchno, int_lotid, dou_qty, dou_cost, dat_date)
  VALUES (P_ITEM, P_LOC, P_BATCH, COALESCE(P_LOT, 0), P_QTY, P_UNIT, P_DATE);
  INSERT INTO dorvolio_sl_ic_tran (var_modid, var_docid, int_line, var_itemid, var_locid, int_batchno, int_lotid, dat_date, dou_qty, dou_cost)
  VALUES (P_MOD, P_DOC, P_LINE, P_ITEM, P_LOC, P_BATCH, COALESCE(P_LOT, 0), P_DATE, P_QTY, P_UNIT);
END$$

-- Posts the Open credit note P1 for user P2 (P3..P7 -1). The customer's receivable goes down
-- (credit) against the sales of each line (its item's revenue account, or the line's account on
-- "Apply to GL Account" notes, net of discount), the VAT and specific tax given back; the stock of
-- item lines comes back in at the item's cost, inventory against cost of goods sold.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_POST_AR_CN_1`$$
CREATE PROCEDURE `DORVOLIO_PRO_POST_AR_CN_1`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 INT, IN P4 INT, IN P5 INT, IN P6 INT, IN P7 INT)
BEGIN
  DECLARE V_DONE INT DEFAULT 0;
  DECLARE V_TYPE, V_CUS, V_CUSGRO VARCHAR(100);
  DECLARE V_DATE DATETIME;
  DECLARE V_LINE, V_LOT, V_JID, V_BATCH INT;
  DECLARE V_ITEM, V_LOC, V_UOM, V_CLA, V_GRO VARCHAR(50);
  DECLARE V_QTY, V_UNIT DOUBLE;
  DECLARE C CURSOR FOR
    SELECT D.int_line, D.var_itemid, COALESCE(D.var_locid, ''), COALESCE(D.var_uomid, ''), COALESCE(D.var_claid, ''),
           (D.dou_qty + D.dou_foc) * COALESCE(U.dou_con, 1), D.int_lotid, COALESCE(I.var_groupid, '')
      FROM dorvolio_ar_cn_det D INNER JOIN dorvolio_mt_ite I ON I.var_id = D.var_itemid
      LEFT JOIN dorvolio_mt_ite_uom U ON U.var_id = D.var_itemid AND U.var_uomid = D.var_uomid
     WHERE D.var_id = P1 AND D.dou_qty + D.dou_foc <> 0 AND COALESCE(I.var_type, '') NOT IN ('Service', 'Non-Inventory Part');
  DECLARE CONTINUE HANDLER FOR NOT FOUND SET V_DONE = 1;
  SELECT H.var_type, H.var_cusid, COALESCE(C.var_groupid, ''), H.dat_date INTO V_TYPE, V_CUS, V_CUSGRO, V_DATE
    FROM dorvolio_ar_cn H LEFT JOIN dorvolio_mt_cus C ON C.var_id = H.var_cusid
   WHERE H.var_id = P1 AND H.var_status = 'Open';
  IF V_CUS IS NULL THEN
    SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = 'Only an Open credit note can be posted.';
  END IF;
  DROP TEMPORARY TABLE IF EXISTS dorvolio_tmp_ar_je;
  CREATE TEMPORARY TABLE dorvolio_tmp_ar_je (int_sort INT, var_accid VARCHAR(50), var_desc VARCHAR(2000), var_claid VARCHAR(50), dou_debit DOUBLE, dou_credit DOUBLE);
  IF V_TYPE <> 'Apply to GL Account' THEN
    SELECT GREATEST(COALESCE((SELECT MAX(int_batchno) FROM dorvolio_sl_ic_batch), 0), COALESCE((SELECT MAX(int_batchno) FROM dorvolio_sl_ic_tran), 0)) + 1 INTO V_BATCH;
    OPEN C;
    L: LOOP
      FETCH C INTO V_LINE, V_ITEM, V_LOC, V_UOM, V_CLA, V_QTY, V_LOT, V_GRO;
      IF V_DONE = 1 THEN LEAVE L; END IF;
      SET V_UNIT = DORVOLIO_FUN_ITEM_COST(V_ITEM, '', V_LOC, V_DATE);
      CALL DORVOLIO_PRO_AR_STOCK_IN('AR-CN', P1, V_LINE, V_ITEM, V_LOC, V_LOT, V_QTY, V_UNIT, V_DATE, V_BATCH);
      UPDATE dorvolio_ar_cn_det SET dou_funcost = ROUND(V_QTY * V_UNIT, 6) WHERE var_id = P1 AND int_line = V_LINE;
      INSERT INTO dorvolio_tmp_ar_je VALUES (4, DORVOLIO_FUN_AR_ACC('IC', V_ITEM, V_GRO), CONCAT('Cost of ', V_ITEM), V_CLA, V_QTY * V_UNIT, 0),
                                            (5, DORVOLIO_FUN_AR_ACC('COGS', V_ITEM, V_GRO), CONCAT('Cost of ', V_ITEM), V_CLA, 0, V_QTY * V_UNIT);
    END LOOP;
    CLOSE C;
  END IF;
  INSERT INTO dorvolio_tmp_ar_je
  SELECT 1, DORVOLIO_FUN_AR_ACC('AR', V_CUS, V_CUSGRO), CONCAT('Credit note ', P1), H.var_claid,
         0, SUM(D.dou_funnet + D.dou_funtaxdol + D.dou_funtaxdol1)
    FROM dorvolio_ar_cn H INNER JOIN dorvolio_ar_cn_det D ON D.var_id = H.var_id WHERE H.var_id = P1 GROUP BY H.var_claid;
  INSERT INTO dorvolio_tmp_ar_je
  SELECT 2, IF(V_TYPE = 'Apply to GL Account', D.var_accid, DORVOLIO_FUN_AR_ACC('REVENUE', D.var_itemid, I.var_groupid)),
         COALESCE(NULLIF(D.txt_desc, ''), COALESCE(D.var_itemid, D.var_accid)), D.var_claid, D.dou_funnet, 0
    FROM dorvolio_ar_cn_det D LEFT JOIN dorvolio_mt_ite I ON I.var_id = D.var_itemid WHERE D.var_id = P1;
  INSERT INTO dorvolio_tmp_ar_je
  SELECT 3, DORVOLIO_FUN_AR_ACC('VAT-AR', '', ''), 'VAT', '', SUM(dou_funtaxdol), 0 FROM dorvolio_ar_cn_det WHERE var_id = P1
  UNION ALL
  SELECT 3, DORVOLIO_FUN_AR_ACC('ST-AR', '', ''), 'Specific tax', '', SUM(dou_funtaxdol1), 0 FROM dorvolio_ar_cn_det WHERE var_id = P1;
  CALL DORVOLIO_PRO_AR_JOURNAL('AR-CN', P1, V_DATE, CONCAT('Credit note ', P1, ' to ', V_CUS), P2, V_JID);
  DROP TEMPORARY TABLE IF EXISTS dorvolio_tmp_ar_je;
  UPDATE dorvolio_ar_cn SET var_status = 'Posted', int_jid = V_JID, var_post = P2, dat_post = NOW(),
                            var_pmtstatus = COALESCE(var_pmtstatus, 'Unpaid')
   WHERE var_id = P1;
END$$

-- Posted credit note P1: P3 = 1 posts it again as it now stands, P3 = 0 deletes the posting.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_POST_AR_CN_2`$$
CREATE PROCEDURE `DORVOLIO_PRO_POST_AR_CN_2`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 INT)
BEGIN
  CALL DORVOLIO_PRO_AR_UNPOST('AR-CN', P1);
  UPDATE dorvolio_ar_cn_det SET dou_funcost = 0 WHERE var_id = P1;
  UPDATE dorvolio_ar_cn SET var_status = 'Open', int_jid = NULL, var_post = NULL, dat_post = NULL WHERE var_id = P1 AND var_status <> 'Deleted';
  IF P3 = 1 THEN
    CALL DORVOLIO_PRO_POST_AR_CN_1(P1, P2, -1, -1, -1, -1, -1);
  END IF;
END$$

DELIMITER ;

CREATE TABLE IF NOT EXISTS `dorvolio_sys_tem_ar_ret` LIKE `dorvolio_sys_tem_ar_cn`;

DELIMITER $$

-- Items the posting (P3 POST, REPOST, SAVE, DELETEPOST) of sales document P2 of module P1 would
-- take below zero: item, location and the quantity missing (base unit). An invoice takes its
-- lines out (SAVE and REPOST: the lines the form has just written to dorvolio_sys_tem_ar_in). A
-- credit note or return brought its lines in: deleting its posting takes them out again, and a
-- repost takes out what the lines now in dorvolio_sys_tem_ar_cn / _ret no longer bring. The
-- stock-check rows read are emptied.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_SYS_NEGATIVE_AR`$$
CREATE PROCEDURE `DORVOLIO_PRO_SYS_NEGATIVE_AR`(IN P1 VARCHAR(20), IN P2 VARCHAR(50), IN P3 VARCHAR(20))
BEGIN
  DROP TEMPORARY TABLE IF EXISTS dorvolio_tmp_ar_need;
  CREATE TEMPORARY TABLE dorvolio_tmp_ar_need AS
    SELECT D.var_itemid, D.var_locid, (D.dou_qty + D.dou_foc) * COALESCE(U.dou_con, 1) AS dou_qty
      FROM dorvolio_ar_in_det D LEFT JOIN dorvolio_mt_ite_uom U ON U.var_id = D.var_itemid AND U.var_uomid = D.var_uomid
     WHERE P1 = 'AR-IN' AND P3 = 'POST' AND D.var_id = P2
    UNION ALL
    SELECT T.var_itemid, T.var_locid, T.dou_qty + T.dou_foc
      FROM dorvolio_sys_tem_ar_in T WHERE P1 = 'AR-IN' AND P3 <> 'POST' AND T.var_id = P2
    UNION ALL
    SELECT T.var_itemid, T.var_locid, T.dou_qty
      FROM dorvolio_sl_ic_tran T WHERE P1 IN ('AR-CN', 'AR-RET') AND P3 IN ('REPOST', 'DELETEPOST') AND T.var_modid = P1 AND T.var_docid = P2
    UNION ALL
    SELECT T.var_itemid, T.var_locid, -T.dou_qty * COALESCE(U.dou_con, 1)
      FROM (SELECT * FROM dorvolio_sys_tem_ar_cn WHERE P1 = 'AR-CN' UNION ALL SELECT * FROM dorvolio_sys_tem_ar_ret WHERE P1 = 'AR-RET') T
      LEFT JOIN dorvolio_mt_ite_uom U ON U.var_id = T.var_itemid AND U.var_uomid = T.var_uomid
     WHERE P3 = 'REPOST';
  IF P1 = 'AR-IN' AND P3 <> 'POST' THEN
    DELETE FROM dorvolio_sys_tem_ar_in WHERE var_id = P2;
  ELSEIF P1 = 'AR-CN' THEN
    DELETE FROM dorvolio_sys_tem_ar_cn;
  ELSEIF P1 = 'AR-RET' THEN
    DELETE FROM dorvolio_sys_tem_ar_ret;
  END IF;
  SELECT N.var_itemid AS `Item`, N.var_locid AS `Location`,
         ROUND(SUM(N.dou_qty) - COALESCE((SELECT SUM(B.dou_qty) FROM dorvolio_sl_ic_batch B WHERE B.var_itemid = N.var_itemid AND B.var_locid = N.var_locid), 0)
               + IF(P1 = 'AR-IN', COALESCE((SELECT SUM(T.dou_qty) FROM dorvolio_sl_ic_tran T WHERE T.var_modid = P1 AND T.var_docid = P2 AND T.var_itemid = N.var_itemid
                                             AND T.var_locid = N.var_locid), 0), 0), 6) AS `Short`
    FROM dorvolio_tmp_ar_need N INNER JOIN dorvolio_mt_ite I ON I.var_id = N.var_itemid
   WHERE COALESCE(I.var_type, '') NOT IN ('Service', 'Non-Inventory Part')
   GROUP BY N.var_itemid, N.var_locid
  HAVING `Short` > 0;
  DROP TEMPORARY TABLE IF EXISTS dorvolio_tmp_ar_need;
END$$

DELIMITER ;

DELIMITER $$

-- The account of kind P1 (AP, IC, VAT-AP, WHT-AP, DISC-AP, CASH-PMT ...) for record P2 (vendor,
-- item) of group P3: the record's own (P2, 'NA'), else its group's (P1-GRO, P3), else the
-- default (DEFAULT, DEFAULT) of dorvolio_mt_acc_set. NULL when none is set.
DROP FUNCTION IF EXISTS `DORVOLIO_FUN_AP_ACC`$$
CREATE FUNCTION `DORVOLIO_FUN_AP_ACC`(P1 VARCHAR(50), P2 VARCHAR(50), P3 VARCHAR(50)) RETURNS VARCHAR(50)
BEGIN
  RETURN COALESCE(
    (SELECT NULLIF(var_accid, '') FROM dorvolio_mt_acc_set WHERE var_type = P1 AND var_groupid = COALESCE(P2, '') AND var_subgroupid = 'NA' LIMIT 1),
    (SELECT NULLIF(var_accid, '') FROM dorvolio_mt_acc_set WHERE var_type = CONCAT(P1, '-GRO') AND var_groupid = COALESCE(P3, '') AND var_subgroupid = 'NA' LIMIT 1),
    (SELECT NULLIF(var_accid, '') FROM dorvolio_mt_acc_set WHERE var_type = P1 AND var_groupid = 'DEFAULT' AND var_subgroupid = 'DEFAULT' LIMIT 1));
END$$

-- Currency P1 ('' = the home currency) of area P2 (AP, AR, GL) on date P3: the rate in force
-- (C_RATE multiplies document amounts into home amounts, C_VALUE is the rate as typed), its
-- direction (C_TYPE), whether it is the home currency (C_DEF) and its decimals.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_CUR_RATE_DEC_NEW`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_CUR_RATE_DEC_NEW`(IN P1 VARCHAR(10), IN P2 VARCHAR(10), IN P3 VARCHAR(20))
BEGIN
  DECLARE V_CUR VARCHAR(10);
  DECLARE V_HOME VARCHAR(10);
  DECLARE V_DEF TINYINT(1);
  SELECT var_id INTO V_HOME FROM dorvolio_mt_cur WHERE tin_default = 1 LIMIT 1;
  SET V_CUR = IF(COALESCE(P1, '') = '', V_HOME, P1);
  SET V_DEF = (V_CUR = V_HOME);
  SELECT C.var_id AS C_CUR,
         IF(C.var_id = V_HOME, 1, COALESCE((SELECT R.dou_rate FROM dorvolio_mt_cur_rate R WHERE R.var_id = C.var_id AND R.var_modid = P2 AND R.dat_date <= DATE(P3) ORDER BY R.dat_date DESC LIMIT 1), 1)) AS C_RATE,
         IF(C.var_id = V_HOME, 1, COALESCE((SELECT R.dou_rate1 FROM dorvolio_mt_cur_rate R WHERE R.var_id = C.var_id AND R.var_modid = P2 AND R.dat_date <= DATE(P3) ORDER BY R.dat_date DESC LIMIT 1), 1)) AS C_VALUE,
         COALESCE(C.var_type, '') AS C_TYPE, V_DEF AS C_DEF,
         COALESCE(H.int_qty, 2) AS C_DEC_QTY, COALESCE(D.int_cost, 2) AS C_DEC_UC, COALESCE(D.int_price, 2) AS C_DEC_UP,
         COALESCE(D.int_amt, 2) AS C_DEC_AMT, COALESCE(D.int_per, 2) AS C_DEC_PER, COALESCE(D.int_rate, 4) AS C_DEC_RATE
    FROM dorvolio_mt_cur C LEFT JOIN dorvolio_sys_decimal D ON D.var_id = C.var_id LEFT JOIN dorvolio_sys_decimal H ON H.var_id = V_HOME
   WHERE C.var_id = V_CUR;
END$$

-- Lookups of the purchase documents: P1 part of the number, reference or vendor ('' = all).
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_AP_DOC_LIST`$$
CREATE PROCEDURE `DORVOLIO_PRO_AP_DOC_LIST`(IN P_TABLE VARCHAR(30), IN P_WHO VARCHAR(20), IN P1 VARCHAR(255))
BEGIN
  SET @SQL = CONCAT('SELECT T1.var_id AS `Entry No`, T1.dat_date AS `Date`, COALESCE(T1.var_ref, '''') AS `Reference`, ',
    IF(P_WHO = 'var_empid', 'COALESCE(T1.var_empid, '''') AS `Employee Id`, COALESCE(T2.var_name, '''') AS `Employee Name`, ',
                            'COALESCE(T1.var_venid, '''') AS `Vendor Id`, COALESCE(T2.var_name, '''') AS `Vendor Name`, '),
    'COALESCE(T1.var_type, '''') AS `Type`, T1.var_status AS `Status`, COALESCE(T1.var_cur, '''') AS `Currency`, ',
    'T1.dou_net AS `Amount` ',
    'FROM ', P_TABLE, ' T1 LEFT JOIN ', IF(P_WHO = 'var_empid', 'dorvolio_mt_emp', 'dorvolio_mt_ven'), ' T2 ON T2.var_id = T1.', P_WHO,
    ' WHERE (? = '''' OR T1.var_id LIKE ? OR T1.var_ref LIKE ? OR T1.', P_WHO, ' LIKE ? OR T2.var_name LIKE ?) ORDER BY T1.var_id');
  SET @P = COALESCE(P1, ''), @L = CONCAT('%', COALESCE(P1, ''), '%');
  PREPARE S FROM @SQL;
  EXECUTE S USING @P, @L, @L, @L, @L;
  DEALLOCATE PREPARE S;
END$$

DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_AP_PR`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_AP_PR`(IN P1 VARCHAR(255))
BEGIN
  CALL DORVOLIO_PRO_AP_DOC_LIST('dorvolio_ap_pr', 'var_empid', P1);
END$$
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_AP_PO`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_AP_PO`(IN P1 VARCHAR(255))
BEGIN
  CALL DORVOLIO_PRO_AP_DOC_LIST('dorvolio_ap_po', 'var_venid', P1);
END$$
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_AP_IN`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_AP_IN`(IN P1 VARCHAR(255))
BEGIN
  CALL DORVOLIO_PRO_AP_DOC_LIST('dorvolio_ap_in', 'var_venid', P1);
END$$
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_AP_RET`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_AP_RET`(IN P1 VARCHAR(255))
BEGIN
  CALL DORVOLIO_PRO_AP_DOC_LIST('dorvolio_ap_ret', 'var_venid', P1);
END$$
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_AP_DN`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_AP_DN`(IN P1 VARCHAR(255))
BEGIN
  CALL DORVOLIO_PRO_AP_DOC_LIST('dorvolio_ap_dn', 'var_venid', P1);
END$$
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_AP_PY`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_AP_PY`(IN P1 VARCHAR(255))
BEGIN
  CALL DORVOLIO_PRO_AP_DOC_LIST('dorvolio_ap_py', 'var_venid', P1);
END$$
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_AP_RF`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_AP_RF`(IN P1 VARCHAR(255))
BEGIN
  CALL DORVOLIO_PRO_AP_DOC_LIST('dorvolio_ap_rf', 'var_venid', P1);
END$$

-- Shipping addresses of P3, a vendor (P2 'MT-VEN') or customer (P2 'MT-CUS').
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_MT_SHIP_ADDR`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_MT_SHIP_ADDR`(IN P1 VARCHAR(255), IN P2 VARCHAR(20), IN P3 VARCHAR(50))
BEGIN
  SELECT var_id AS `Address Id`, COALESCE(var_name, '') AS `Name`, COALESCE(var_addr, '') AS `Address`, tin_default AS `Default`
    FROM dorvolio_mt_ship_addr
   WHERE var_type = P2 AND var_num = P3
     AND (COALESCE(P1, '') = '' OR var_id LIKE CONCAT('%', P1, '%') OR var_name LIKE CONCAT('%', P1, '%'))
   ORDER BY var_id;
END$$

-- Kinds of additional cost.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_SYS_ADD_COST`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_SYS_ADD_COST`(IN P1 VARCHAR(255), IN P2 VARCHAR(10))
BEGIN
  SELECT var_id AS `AC Id`, COALESCE(var_name, '') AS `AC Name`
    FROM dorvolio_sys_add_cost
   WHERE (COALESCE(P1, '') = '' OR var_id LIKE CONCAT('%', P1, '%') OR var_name LIKE CONCAT('%', P1, '%'))
     AND (COALESCE(P2, '') <> 'TRUE' OR tin_inactive = 0)
   ORDER BY int_line, var_id;
END$$

-- Batches of item P2 on hand (P1 part of the batch number).
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_SL_IC_BATCH`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_SL_IC_BATCH`(IN P1 VARCHAR(255), IN P2 VARCHAR(50), IN P3 VARCHAR(10))
BEGIN
  SELECT int_batchno AS `Batch No`, var_locid AS `Location Id`, SUM(dou_qty) AS `Quantity`, MAX(dou_cost) AS `Unit Cost`
    FROM dorvolio_sl_ic_batch
   WHERE var_itemid = P2 AND dou_qty > 0 AND (COALESCE(P1, '') = '' OR int_batchno LIKE CONCAT('%', P1, '%'))
   GROUP BY int_batchno, var_locid
   ORDER BY int_batchno;
END$$

-- Lots of item P3 on hand at location P2.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_SL_IC_LOT`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_SL_IC_LOT`(IN P1 VARCHAR(255), IN P2 VARCHAR(50), IN P3 VARCHAR(50))
BEGIN
  SELECT L.int_lotid AS `Lot`, L.var_name AS `Lot Number`, SUM(B.dou_qty) AS `Quantity`
    FROM dorvolio_sl_ic_batch B INNER JOIN dorvolio_sys_lot L ON L.int_lotid = B.int_lotid
   WHERE B.var_locid = P2 AND B.var_itemid = P3 AND B.dou_qty > 0
     AND (COALESCE(P1, '') = '' OR L.var_name LIKE CONCAT('%', P1, '%'))
   GROUP BY L.int_lotid, L.var_name
   ORDER BY L.var_name;
END$$

-- The last batch of item P1 and its location (additional costs are added to it).
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_BATCH`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_BATCH`(IN P1 VARCHAR(50))
BEGIN
  SELECT COALESCE(MAX(B.int_batchno), 0) AS `Batch No`,
         COALESCE((SELECT B2.var_locid FROM dorvolio_sl_ic_batch B2 WHERE B2.var_itemid = P1 ORDER BY B2.int_batchno DESC LIMIT 1), '') AS `Location Id`
    FROM dorvolio_sl_ic_batch B WHERE B.var_itemid = P1;
END$$

-- Defaults of item P3 on a purchase line of vendor P2 in currency P6: T0 the unit (P4, or the
-- item's purchase unit), description and VAT/WHT ticks; T1 the unit cost, the last one paid for
-- the item in that unit and currency (that vendor's first).
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_DEF_UOM_AP`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_DEF_UOM_AP`(IN P2 VARCHAR(50), IN P3 VARCHAR(50), IN P4 VARCHAR(50), IN P6 VARCHAR(50))
BEGIN
  DECLARE V_UOM VARCHAR(50);
  SET V_UOM = COALESCE(NULLIF(P4, ''),
                       (SELECT var_uomid FROM dorvolio_mt_ite_uom WHERE var_id = P3 AND tin_pur = 1 ORDER BY tin_def DESC, int_line LIMIT 1),
                       (SELECT var_uomid FROM dorvolio_mt_ite WHERE var_id = P3), '');
  SELECT V_UOM AS DEF_UOM, COALESCE(NULLIF(I.var_desc_pur, ''), I.var_name, '') AS DEF_DESC,
         I.tin_vat AS DEF_VAT, I.tin_wht AS DEF_WHT
    FROM dorvolio_mt_ite I WHERE I.var_id = P3;
  SELECT D.dou_cost AS DEF_COST
    FROM dorvolio_ap_in_det D INNER JOIN dorvolio_ap_in H ON H.var_id = D.var_id
   WHERE D.var_itemid = P3 AND D.var_uomid = V_UOM AND H.var_cur = P6 AND H.var_status <> 'Deleted'
     AND D.var_type = 'Purchase Inventory'
   ORDER BY H.var_venid = P2 DESC, H.dat_date DESC, D.int_line DESC LIMIT 1;
END$$

DELIMITER ;

DELIMITER $$

-- The lines of purchase document P3 ('id' or 'id;user') of module P1 (AP-PR, AP-PO, AP-IN, AP-RET, AP-DN)
-- and type P2, in the columns of its grid (dorvolio_sys_grid).
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_DETAIL_AP`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_DETAIL_AP`(IN P1 VARCHAR(20), IN P2 VARCHAR(100), IN P3 VARCHAR(255))
BEGIN
  DECLARE V_ID VARCHAR(50) DEFAULT SUBSTRING_INDEX(COALESCE(P3, ''), ';', 1);
  DROP TEMPORARY TABLE IF EXISTS tmp_ap_det;
  DROP TEMPORARY TABLE IF EXISTS tmp_ap_podet;
  -- The lines of either table in one (a copy of its shape keeps the ticks boolean).
  CREATE TEMPORARY TABLE tmp_ap_podet LIKE dorvolio_ap_po_det;
  INSERT INTO tmp_ap_podet SELECT * FROM dorvolio_ap_po_det WHERE P1 = 'AP-PO' AND var_id = V_ID;
  INSERT INTO tmp_ap_podet SELECT * FROM dorvolio_ap_pr_det WHERE P1 = 'AP-PR' AND var_id = V_ID;
  CREATE TEMPORARY TABLE tmp_ap_det LIKE dorvolio_ap_in_det;
  INSERT INTO tmp_ap_det SELECT * FROM dorvolio_ap_in_det WHERE P1 = 'AP-IN' AND var_id = V_ID;
  INSERT INTO tmp_ap_det SELECT * FROM dorvolio_ap_ret_det WHERE P1 = 'AP-RET' AND var_id = V_ID;
  IF P1 IN ('AP-PO', 'AP-PR') AND P2 = 'Apply to GL Account' THEN
    SELECT D.var_itemid, COALESCE(A.var_name, ''), COALESCE(D.txt_desc, ''), COALESCE(D.var_claid, ''), D.dou_amt, D.dou_disper,
           D.dou_disdol, D.dou_net, D.tin_vat, D.tin_wht, D.int_poline, COALESCE(D.var_poid, '')
      FROM tmp_ap_podet D LEFT JOIN dorvolio_mt_acc A ON A.var_id = D.var_itemid
     ORDER BY D.int_line;
  ELSEIF P1 = 'AP-PO' THEN
    SELECT D.var_itemid, COALESCE(I.var_name, ''), COALESCE(D.txt_desc, ''), COALESCE(D.var_locid, ''), COALESCE(D.var_claid, ''),
           COALESCE(D.var_uomid, ''), D.dou_qty, D.dou_cost, D.dou_amt, D.dou_disper, D.dou_disdol, D.dou_net, D.dou_foc,
           D.tin_vat, D.tin_wht, D.dou_orderqty, D.dou_orderfoc, D.int_poline, COALESCE(D.var_poid, '')
      FROM dorvolio_ap_po_det D LEFT JOIN dorvolio_mt_ite I ON I.var_id = D.var_itemid
     WHERE D.var_id = V_ID ORDER BY D.int_line;
  ELSEIF P1 = 'AP-PR' THEN
    SELECT D.var_itemid, COALESCE(I.var_name, ''), COALESCE(D.txt_desc, ''), COALESCE(D.var_locid, ''), COALESCE(D.var_claid, ''),
           COALESCE(D.var_uomid, ''), D.dou_qty, D.dou_cost, D.dou_amt, D.dou_disper, D.dou_disdol, D.dou_net, D.dou_foc,
           D.tin_vat, D.tin_wht, D.dou_orderqty, D.dou_orderfoc, D.int_poline, COALESCE(D.var_venid, ''), COALESCE(V.var_name, '')
      FROM dorvolio_ap_pr_det D LEFT JOIN dorvolio_mt_ite I ON I.var_id = D.var_itemid LEFT JOIN dorvolio_mt_ven V ON V.var_id = D.var_venid
     WHERE D.var_id = V_ID ORDER BY D.int_line;
  ELSEIF P1 IN ('AP-IN', 'AP-RET') AND P2 = 'Apply to GL Account' THEN
    SELECT D.var_itemid, COALESCE(A.var_name, ''), COALESCE(D.txt_desc, ''), COALESCE(D.var_claid, ''), D.dou_amt, D.dou_disper,
           D.dou_disdol, D.dou_net, D.tin_vat, D.tin_wht, D.int_poline, COALESCE(D.var_poid, ''), COALESCE(D.var_potype, ''),
           COALESCE(D.var_jobid, ''), D.int_taskid, D.int_planline
      FROM tmp_ap_det D LEFT JOIN dorvolio_mt_acc A ON A.var_id = D.var_itemid
     ORDER BY D.int_line;
  ELSEIF P1 = 'AP-DN' AND P2 = 'Apply to GL Account' THEN
    SELECT D.var_itemid, COALESCE(A.var_name, ''), COALESCE(D.txt_desc, ''), COALESCE(D.var_claid, ''), D.dou_amt, D.dou_disper,
           D.dou_disdol, D.dou_net, D.tin_vat, D.tin_wht, COALESCE(D.var_jobid, ''), NULLIF(D.int_taskid, 0), D.int_poline, NULLIF(D.int_planline, 0)
      FROM dorvolio_ap_dn_det D LEFT JOIN dorvolio_mt_acc A ON A.var_id = D.var_itemid
     WHERE D.var_id = V_ID ORDER BY D.int_line;
  ELSEIF P1 = 'AP-DN' THEN
    SELECT D.var_itemid, COALESCE(I.var_name, ''), COALESCE(D.txt_desc, ''), COALESCE(D.var_locid, ''), COALESCE(D.var_claid, ''),
           COALESCE(D.var_uomid, ''), D.dou_qty, D.dou_cost, D.dou_amt, D.dou_disper, D.dou_disdol, D.dou_net, D.dou_foc,
           D.tin_vat, D.tin_wht, NULLIF(D.int_lotid, 0), COALESCE(L.var_name, ''), COALESCE(D.var_jobid, ''), NULLIF(D.int_taskid, 0),
           D.int_poline, NULLIF(D.int_planline, 0)
      FROM dorvolio_ap_dn_det D LEFT JOIN dorvolio_mt_ite I ON I.var_id = D.var_itemid LEFT JOIN dorvolio_sys_lot L ON L.int_lotid = D.int_lotid
     WHERE D.var_id = V_ID ORDER BY D.int_line;
  ELSEIF P1 IN ('AP-IN', 'AP-RET') THEN
    SELECT D.var_itemid, COALESCE(I.var_name, ''), COALESCE(D.txt_desc, ''), COALESCE(D.var_locid, ''), COALESCE(D.var_claid, ''),
           COALESCE(D.var_uomid, ''), D.dou_qty, D.dou_cost, D.dou_amt, D.dou_disper, D.dou_disdol, D.dou_net, D.dou_foc,
           D.tin_vat, D.tin_wht, NULLIF(D.int_lotid, 0), COALESCE(L.var_name, ''), D.dou_orderqty, D.dou_orderfoc,
           D.int_poline, COALESCE(D.var_poid, ''), COALESCE(D.var_potype, ''), COALESCE(D.var_jobid, ''), NULLIF(D.int_taskid, 0),
           NULLIF(D.int_planline, 0)
      FROM tmp_ap_det D
      LEFT JOIN dorvolio_mt_ite I ON I.var_id = D.var_itemid LEFT JOIN dorvolio_sys_lot L ON L.int_lotid = D.int_lotid
     ORDER BY D.int_line;
  END IF;
  DROP TEMPORARY TABLE IF EXISTS tmp_ap_det;
  DROP TEMPORARY TABLE IF EXISTS tmp_ap_podet;
END$$

DELIMITER ;

DELIMITER $$



-- Recomputes var_pmtstatus (Unpaid, Partially Paid, Fully Paid) of document P2 of type P1 and
-- of the documents it pays or credits, and for a purchase or return the fulfilment of its
-- sources (DORVOLIO_PRO_UPDATE_PMT_STATUS_1). P3 (currency) is not needed.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_UPDATE_PMT_STATUS_AP`$$
CREATE PROCEDURE `DORVOLIO_PRO_UPDATE_PMT_STATUS_AP`(IN P1 VARCHAR(20), IN P2 VARCHAR(50), IN P3 VARCHAR(10))
BEGIN
  DECLARE V_DONE INT DEFAULT 0;
  DECLARE V_TYPE VARCHAR(20);
  DECLARE V_ID VARCHAR(50);
  DECLARE C CURSOR FOR
    SELECT 'AP-IN', D.var_docid FROM dorvolio_ap_py_det D WHERE D.var_id = P2 AND P1 IN ('AP-PY', 'AP-RF')
    UNION SELECT CASE A.var_doctype WHEN 'Purchase Return' THEN 'AP-RET' WHEN 'Debit Note' THEN 'AP-DN' ELSE 'AP-PY' END, A.var_docid
            FROM dorvolio_ap_py_app A WHERE A.var_id = P2 AND P1 = 'AP-PY' AND A.var_doctype <> 'Apply to GL Account'
    UNION SELECT CASE H.var_type WHEN 'Purchase Return' THEN 'AP-RET' WHEN 'Debit Note' THEN 'AP-DN' ELSE 'AP-PY' END, R.var_refid
            FROM dorvolio_ap_rf_1 R INNER JOIN dorvolio_ap_rf H ON H.var_id = R.var_id WHERE R.var_id = P2 AND P1 = 'AP-RF'
    UNION SELECT 'AP-IN', var_po FROM dorvolio_ap_ret WHERE var_id = P2 AND P1 = 'AP-RET' AND COALESCE(var_po, '') <> ''
    UNION SELECT 'AP-IN', var_po FROM dorvolio_ap_dn WHERE var_id = P2 AND P1 = 'AP-DN' AND COALESCE(var_po, '') <> ''
    UNION SELECT 'AP-IN', var_id FROM dorvolio_ap_in WHERE var_po = P2 AND P1 = 'AP-PO';
  DECLARE CONTINUE HANDLER FOR NOT FOUND SET V_DONE = 1;
  IF P1 IN ('AP-IN', 'AP-RET', 'AP-DN', 'AP-PY') THEN
    CALL DORVOLIO_PRO_AP_PMT_STATUS(P1, P2);
  END IF;
  OPEN C;
  L: LOOP
    FETCH C INTO V_TYPE, V_ID;
    IF V_DONE = 1 THEN LEAVE L; END IF;
    CALL DORVOLIO_PRO_AP_PMT_STATUS(V_TYPE, V_ID);
  END LOOP;
  CLOSE C;
  IF P1 IN ('AP-IN', 'AP-RET') THEN
    CALL DORVOLIO_PRO_UPDATE_PMT_STATUS_1_AP(P1, P2, P3);
  END IF;
  IF P1 = 'AP-PO' THEN
    UPDATE dorvolio_ap_po H SET H.var_pmtstatus =
      (SELECT IF(COUNT(*) = 0 OR SUM(I.var_pmtstatus = 'Unpaid') = COUNT(*), 'Unpaid', IF(SUM(I.var_pmtstatus = 'Fully Paid') = COUNT(*), 'Fully Paid', 'Partially Paid'))
         FROM dorvolio_ap_in I WHERE I.var_po = H.var_id AND I.var_status <> 'Deleted')
     WHERE H.var_id = P2;
  END IF;
END$$

-- Received quantities of the lines of order or request P2 (P1 'AP-PO' or 'AP-PR') into their
-- dou_orderqty/dou_orderfoc, and its status Open, Partially Received or Fully Received (a
-- cancelled or deleted one keeps its status).
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_AP_ORDER_STATUS`$$
CREATE PROCEDURE `DORVOLIO_PRO_AP_ORDER_STATUS`(IN P1 VARCHAR(20), IN P2 VARCHAR(50))
BEGIN
  IF P1 = 'AP-PO' THEN
    UPDATE dorvolio_ap_po_det D SET
      D.dou_orderqty = COALESCE((SELECT SUM(IF(D.var_type = 'Apply to GL Account', 1, I.dou_qty)) FROM dorvolio_ap_in_det I INNER JOIN dorvolio_ap_in H ON H.var_id = I.var_id
                                  WHERE H.var_status <> 'Deleted' AND I.var_potype = 'AP-PO' AND I.var_poid = D.var_id AND I.int_poline = D.int_poline), 0),
      D.dou_orderfoc = COALESCE((SELECT SUM(I.dou_foc) FROM dorvolio_ap_in_det I INNER JOIN dorvolio_ap_in H ON H.var_id = I.var_id
                                  WHERE H.var_status <> 'Deleted' AND I.var_potype = 'AP-PO' AND I.var_poid = D.var_id AND I.int_poline = D.int_poline), 0)
     WHERE D.var_id = P2;
    UPDATE dorvolio_ap_po H SET H.var_status =
      (SELECT IF(SUM(D.dou_orderqty + D.dou_orderfoc) <= 0, 'Open', IF(SUM(D.dou_orderqty < D.dou_qty OR D.dou_orderfoc < D.dou_foc) = 0, 'Fully Received', 'Partially Received'))
         FROM dorvolio_ap_po_det D WHERE D.var_id = H.var_id)
     WHERE H.var_id = P2 AND H.var_status IN ('Open', 'Partially Received', 'Fully Received')
       AND EXISTS (SELECT 1 FROM dorvolio_ap_po_det D WHERE D.var_id = H.var_id);
  ELSEIF P1 = 'AP-PR' THEN
    UPDATE dorvolio_ap_pr_det D SET
      D.dou_orderqty = COALESCE((SELECT SUM(IF(D.var_type = 'Apply to GL Account', 1, O.dou_qty)) FROM dorvolio_ap_po_det O INNER JOIN dorvolio_ap_po H ON H.var_id = O.var_id
                                  WHERE H.var_status <> 'Deleted' AND O.var_poid = D.var_id AND O.int_poline = D.int_poline), 0)
                     + COALESCE((SELECT SUM(IF(D.var_type = 'Apply to GL Account', 1, I.dou_qty)) FROM dorvolio_ap_in_det I INNER JOIN dorvolio_ap_in H ON H.var_id = I.var_id
                                  WHERE H.var_status <> 'Deleted' AND I.var_potype = 'AP-PR' AND I.var_poid = D.var_id AND I.int_poline = D.int_poline), 0),
      D.dou_orderfoc = COALESCE((SELECT SUM(O.dou_foc) FROM dorvolio_ap_po_det O INNER JOIN dorvolio_ap_po H ON H.var_id = O.var_id
                                  WHERE H.var_status <> 'Deleted' AND O.var_poid = D.var_id AND O.int_poline = D.int_poline), 0)
                     + COALESCE((SELECT SUM(I.dou_foc) FROM dorvolio_ap_in_det I INNER JOIN dorvolio_ap_in H ON H.var_id = I.var_id
                                  WHERE H.var_status <> 'Deleted' AND I.var_potype = 'AP-PR' AND I.var_poid = D.var_id AND I.int_poline = D.int_poline), 0)
     WHERE D.var_id = P2;
    UPDATE dorvolio_ap_pr H SET H.var_status =
      (SELECT IF(SUM(D.dou_orderqty + D.dou_orderfoc) <= 0, 'Open', IF(SUM(D.dou_orderqty < D.dou_qty OR D.dou_orderfoc < D.dou_foc) = 0, 'Fully Received', 'Partially Received'))
         FROM dorvolio_ap_pr_det D WHERE D.var_id = H.var_id)
     WHERE H.var_id = P2 AND H.var_status IN ('Open', 'Partially Received', 'Fully Received')
       AND EXISTS (SELECT 1 FROM dorvolio_ap_pr_det D WHERE D.var_id = H.var_id);
  END IF;
END$$

-- Order fulfilment after document P2 of type P1 is saved, deleted, posted or unposted: an order
-- or request itself and the requests its lines come from; a purchase (or 'AP-RET' with a
-- purchase id) the orders and requests of its lines and the quantities returned of its lines
-- (dou_orderqty/dou_orderfoc of the purchase lines).
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_UPDATE_PMT_STATUS_1_AP`$$
CREATE PROCEDURE `DORVOLIO_PRO_UPDATE_PMT_STATUS_1_AP`(IN P1 VARCHAR(20), IN P2 VARCHAR(50), IN P3 VARCHAR(10))
BEGIN
  DECLARE V_DONE INT DEFAULT 0;
  DECLARE V_TYPE VARCHAR(20);
  DECLARE V_ID VARCHAR(50);
  DECLARE C CURSOR FOR
    SELECT P1, P2 FROM DUAL WHERE P1 IN ('AP-PO', 'AP-PR')
    UNION SELECT 'AP-PR', D.var_poid FROM dorvolio_ap_po_det D INNER JOIN dorvolio_ap_pr R ON R.var_id = D.var_poid WHERE D.var_id = P2 AND P1 = 'AP-PO'
    UNION SELECT DISTINCT D.var_potype, D.var_poid FROM dorvolio_ap_in_det D WHERE D.var_id = P2 AND P1 IN ('AP-IN', 'AP-RET') AND D.var_potype IN ('AP-PO', 'AP-PR');
  DECLARE CONTINUE HANDLER FOR NOT FOUND SET V_DONE = 1;
  OPEN C;
  L: LOOP
    FETCH C INTO V_TYPE, V_ID;
    IF V_DONE = 1 THEN LEAVE L; END IF;
    CALL DORVOLIO_PRO_AP_ORDER_STATUS(V_TYPE, V_ID);
  END LOOP;
  CLOSE C;
  IF P1 IN ('AP-IN', 'AP-RET') THEN
    UPDATE dorvolio_ap_in_det D SET
      D.dou_orderqty = COALESCE((SELECT SUM(R.dou_qty) FROM dorvolio_ap_ret_det R INNER JOIN dorvolio_ap_ret H ON H.var_id = R.var_id
                                  WHERE H.var_status <> 'Deleted' AND R.var_poid = D.var_id AND R.int_poline = D.int_line), 0),
      D.dou_orderfoc = COALESCE((SELECT SUM(R.dou_foc) FROM dorvolio_ap_ret_det R INNER JOIN dorvolio_ap_ret H ON H.var_id = R.var_id
                                  WHERE H.var_status <> 'Deleted' AND R.var_poid = D.var_id AND R.int_poline = D.int_line), 0)
     WHERE D.var_id IN (SELECT P2 FROM DUAL WHERE P1 = 'AP-IN' UNION SELECT var_po FROM dorvolio_ap_ret WHERE var_id = P2 AND P1 = 'AP-RET');
  END IF;
END$$

DELIMITER ;

DELIMITER $$

-- The documents that use purchase document P2 of type P1 (but the payment made with a purchase),
-- one a line ('' when none): with
-- P4 = 0 only when its vendor would change from the stored one to P3 (a change is then
-- refused), with P4 = 1 in any case (its posting can then not be deleted).
DROP FUNCTION IF EXISTS `DORVOLIO_FUN_EDIT_VEN_CUS_AP`$$
CREATE FUNCTION `DORVOLIO_FUN_EDIT_VEN_CUS_AP`(P1 VARCHAR(20), P2 VARCHAR(50), P3 VARCHAR(50), P4 INT) RETURNS TEXT
BEGIN
  DECLARE V_VEN VARCHAR(50);
  DECLARE V TEXT;
  SET V_VEN = CASE P1 WHEN 'AP-IN' THEN (SELECT var_venid FROM dorvolio_ap_in WHERE var_id = P2)
                      WHEN 'AP-RET' THEN (SELECT var_venid FROM dorvolio_ap_ret WHERE var_id = P2)
                      WHEN 'AP-DN' THEN (SELECT var_venid FROM dorvolio_ap_dn WHERE var_id = P2)
                      ELSE (SELECT var_venid FROM dorvolio_ap_py WHERE var_id = P2) END;
  IF V_VEN IS NULL OR (P4 = 0 AND V_VEN = COALESCE(P3, '')) THEN
    RETURN '';
  END IF;
  SELECT GROUP_CONCAT(X.var_doc ORDER BY X.var_doc SEPARATOR '\n') INTO V
    FROM (SELECT CONCAT('Purchase Return ', var_id) AS var_doc FROM dorvolio_ap_ret WHERE P1 = 'AP-IN' AND var_po = P2 AND var_status <> 'Deleted'
          UNION SELECT CONCAT('Debit Note ', var_id) FROM dorvolio_ap_dn WHERE P1 = 'AP-IN' AND var_po = P2 AND var_status <> 'Deleted'
          UNION SELECT CONCAT('Payment ', H.var_id) FROM dorvolio_ap_py_det D INNER JOIN dorvolio_ap_py H ON H.var_id = D.var_id
                 WHERE P1 = 'AP-IN' AND D.var_docid = P2 AND H.var_status <> 'Deleted' AND H.tin_paid <> 1
          UNION SELECT CONCAT('Payment ', H.var_id) FROM dorvolio_ap_py_app A INNER JOIN dorvolio_ap_py H ON H.var_id = A.var_id
                 WHERE P1 IN ('AP-RET', 'AP-DN', 'AP-PY') AND A.var_docid = P2 AND A.var_doctype <> 'Apply to GL Account' AND H.var_status <> 'Deleted' AND H.var_id <> P2
          UNION SELECT CONCAT('Refund ', H.var_id) FROM dorvolio_ap_rf_1 R INNER JOIN dorvolio_ap_rf H ON H.var_id = R.var_id
                 WHERE P1 IN ('AP-RET', 'AP-DN', 'AP-PY') AND R.var_refid = P2 AND H.var_status <> 'Deleted') X;
  RETURN COALESCE(V, '');
END$$

DELIMITER ;

DELIMITER $$

-- The lines of the source documents P2 (a quoted list such as 'PO00001','PO00002') still open
-- for document P3 ('id', 'id;user' or 'id;vendor'; its own lines do not count as taken), in
-- currency P4. Modes P1:
--  AP-IN-PO-PI, AP-IN-PR-PI  order or request lines to receive, in the purchase grid's columns;
--                            the open quantity and FOC are dou_orderqty and dou_orderfoc, the
--                            source NumType, var_id and int_poline (the save checks read these)
--  AP-IN-PO-GL, AP-IN-PR-GL  account lines not yet on a purchase, in the account grid's columns
--  AP-PR-PI, AP-PR-GL        request lines not yet ordered for an order of vendor P3 (second part)
--  AP-IN                     purchase lines to return (DORVOLIO_PRO_LOAD_ORDER_AP_IN)
--  AP-DN-GS, AP-DN-GL        the item or account lines of the purchase a debit note is made from
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_ORDER_AP`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_ORDER_AP`(IN P1 VARCHAR(30), IN P2 TEXT, IN P3 VARCHAR(255), IN P4 VARCHAR(10))
BEGIN
  DECLARE V_LIST TEXT DEFAULT REPLACE(COALESCE(P2, ''), '''', '');
  DECLARE V_ID VARCHAR(50) DEFAULT SUBSTRING_INDEX(COALESCE(P3, ''), ';', 1);
  DECLARE V_VEN VARCHAR(50) DEFAULT IF(LOCATE(';', COALESCE(P3, '')) > 0, SUBSTRING_INDEX(P3, ';', -1), '');
  IF P1 = 'AP-IN' THEN
    CALL DORVOLIO_PRO_LOAD_ORDER_AP_IN(P2, P3, P4);
  ELSEIF P1 = 'AP-DN-GS' THEN
    SELECT D.var_itemid, COALESCE(I.var_name, ''), COALESCE(D.txt_desc, ''), COALESCE(D.var_locid, ''), COALESCE(D.var_claid, ''),
           COALESCE(D.var_uomid, ''), D.dou_qty, D.dou_cost, D.dou_amt, D.dou_disper, D.dou_disdol, D.dou_net, D.dou_foc,
           D.tin_vat, D.tin_wht, NULLIF(D.int_lotid, 0), COALESCE(L.var_name, ''), COALESCE(D.var_jobid, ''), NULLIF(D.int_taskid, 0),
           D.int_line, NULLIF(D.int_planline, 0)
      FROM dorvolio_ap_in_det D LEFT JOIN dorvolio_mt_ite I ON I.var_id = D.var_itemid LEFT JOIN dorvolio_sys_lot L ON L.int_lotid = D.int_lotid
     WHERE FIND_IN_SET(D.var_id, V_LIST) AND D.var_type = 'Purchase Inventory' ORDER BY D.var_id, D.int_line;
  ELSEIF P1 = 'AP-DN-GL' THEN
    SELECT D.var_itemid, COALESCE(A.var_name, ''), COALESCE(D.txt_desc, ''), COALESCE(D.var_claid, ''), D.dou_amt, D.dou_disper,
           D.dou_disdol, D.dou_net, D.tin_vat, D.tin_wht, COALESCE(D.var_jobid, ''), NULLIF(D.int_taskid, 0), D.int_line, NULLIF(D.int_planline, 0)
      FROM dorvolio_ap_in_det D LEFT JOIN dorvolio_mt_acc A ON A.var_id = D.var_itemid
     WHERE FIND_IN_SET(D.var_id, V_LIST) AND D.var_type = 'Apply to GL Account' ORDER BY D.var_id, D.int_line;
  END IF;
  DROP TEMPORARY TABLE IF EXISTS tmp_ap_src;
  CREATE TEMPORARY TABLE tmp_ap_src LIKE dorvolio_ap_po_det;
  ALTER TABLE tmp_ap_src ADD COLUMN NumType VARCHAR(10) NOT NULL DEFAULT 'AP-PO' FIRST, DROP PRIMARY KEY;
  INSERT INTO tmp_ap_src
  SELECT 'AP-PO', D.* FROM dorvolio_ap_po_det D INNER JOIN dorvolio_ap_po H ON H.var_id = D.var_id
   WHERE P1 LIKE 'AP-IN-PO-%' AND FIND_IN_SET(D.var_id, V_LIST) AND H.var_status IN ('Open', 'Partially Received', 'Fully Received');
  INSERT INTO tmp_ap_src
  SELECT 'AP-PR', D.* FROM dorvolio_ap_pr_det D INNER JOIN dorvolio_ap_pr H ON H.var_id = D.var_id
   WHERE (P1 LIKE 'AP-IN-PR-%' OR P1 LIKE 'AP-PR-%') AND FIND_IN_SET(D.var_id, V_LIST) AND H.var_status IN ('Open', 'Partially Received', 'Fully Received')
     AND (V_VEN = '' OR P1 LIKE 'AP-IN-%' OR COALESCE(D.var_venid, '') = V_VEN);
  -- What other documents took of each line: purchases (and, for requests, orders).
  DROP TEMPORARY TABLE IF EXISTS tmp_ap_taken;
  CREATE TEMPORARY TABLE tmp_ap_taken AS
    SELECT I.var_potype AS NumType, I.var_poid, I.int_poline, SUM(I.dou_qty) AS dou_qty, SUM(I.dou_foc) AS dou_foc, COUNT(*) AS int_count
      FROM dorvolio_ap_in_det I INNER JOIN dorvolio_ap_in H ON H.var_id = I.var_id
     WHERE H.var_status <> 'Deleted' AND I.var_id <> V_ID AND FIND_IN_SET(I.var_poid, V_LIST)
     GROUP BY I.var_potype, I.var_poid, I.int_poline
    UNION ALL
    SELECT 'AP-PR', O.var_poid, O.int_poline, SUM(O.dou_qty), SUM(O.dou_foc), COUNT(*)
      FROM dorvolio_ap_po_det O INNER JOIN dorvolio_ap_po H ON H.var_id = O.var_id
     WHERE H.var_status <> 'Deleted' AND O.var_id <> V_ID AND FIND_IN_SET(O.var_poid, V_LIST)
     GROUP BY O.var_poid, O.int_poline;
  -- The open quantity and FOC of each source line, and how many lines took of it.
  DROP TEMPORARY TABLE IF EXISTS tmp_ap_open;
  CREATE TEMPORARY TABLE tmp_ap_open AS
    SELECT S.NumType, S.var_id, S.int_line, GREATEST(S.dou_qty - COALESCE(SUM(T.dou_qty), 0), 0) AS dou_orderqty,
           GREATEST(S.dou_foc - COALESCE(SUM(T.dou_foc), 0), 0) AS dou_orderfoc, COUNT(T.int_count) AS int_taken
      FROM tmp_ap_src S LEFT JOIN tmp_ap_taken T ON T.NumType = S.NumType AND T.var_poid = S.var_id AND T.int_poline = S.int_poline
     GROUP BY S.NumType, S.var_id, S.int_line;
  IF P1 IN ('AP-IN-PO-PI', 'AP-IN-PR-PI') THEN
    SELECT S.var_itemid, COALESCE(I.var_name, '') AS var_name, COALESCE(S.txt_desc, '') AS txt_desc, COALESCE(S.var_locid, '') AS var_locid,
           COALESCE(S.var_claid, '') AS var_claid, COALESCE(S.var_uomid, '') AS var_uomid, Q.dou_orderqty, S.dou_cost,
           ROUND(Q.dou_orderqty * S.dou_cost, 6) AS dou_amt, S.dou_disper, ROUND(Q.dou_orderqty * S.dou_cost * S.dou_disper / 100, 2) AS dou_disdol,
           ROUND(Q.dou_orderqty * S.dou_cost, 6) - ROUND(Q.dou_orderqty * S.dou_cost * S.dou_disper / 100, 2) AS dou_net, Q.dou_orderfoc,
           S.tin_vat, S.tin_wht, NULL AS int_lotid, '' AS var_lotname, 0 AS dou_retqty, 0 AS dou_retfoc, S.int_poline, S.var_id, S.NumType,
           '' AS var_jobid, NULL AS int_taskid, NULL AS int_planline
      FROM tmp_ap_open Q INNER JOIN tmp_ap_src S ON S.NumType = Q.NumType AND S.var_id = Q.var_id AND S.int_line = Q.int_line
      LEFT JOIN dorvolio_mt_ite I ON I.var_id = S.var_itemid
     WHERE S.var_type = 'Purchase Inventory' AND (Q.dou_orderqty > 0 OR Q.dou_orderfoc > 0 OR V_ID IN (SELECT var_id FROM dorvolio_ap_in))
     ORDER BY S.var_id, S.int_line;
  ELSEIF P1 IN ('AP-IN-PO-GL', 'AP-IN-PR-GL') THEN
    SELECT S.var_itemid, COALESCE(A.var_name, '') AS var_name, COALESCE(S.txt_desc, '') AS txt_desc, COALESCE(S.var_claid, '') AS var_claid,
           S.dou_amt, S.dou_disper, S.dou_disdol, S.dou_net, S.tin_vat, S.tin_wht, S.int_poline, S.var_id, S.NumType,
           '' AS var_jobid, NULL AS int_taskid, NULL AS int_planline
      FROM tmp_ap_open Q INNER JOIN tmp_ap_src S ON S.NumType = Q.NumType AND S.var_id = Q.var_id AND S.int_line = Q.int_line
      LEFT JOIN dorvolio_mt_acc A ON A.var_id = S.var_itemid
     WHERE S.var_type = 'Apply to GL Account' AND Q.int_taken = 0
     ORDER BY S.var_id, S.int_line;
  ELSEIF P1 IN ('AP-PR-PI', 'AP-PR-GL') THEN
    SELECT S.var_itemid AS P_INVENTID, COALESCE(I.var_name, A.var_name, '') AS P_INVENTNAME, COALESCE(S.txt_desc, '') AS P_INVENTDESC,
           IF(S.var_type = 'Apply to GL Account', S.dou_amt, ROUND(Q.dou_orderqty * S.dou_cost, 6)) AS P_AMOUNT, S.dou_disper AS P_DIS_PER,
           Q.dou_orderqty AS P_QTY, S.dou_cost AS P_COST,
           IF(S.var_type = 'Apply to GL Account', S.dou_disdol, ROUND(Q.dou_orderqty * S.dou_cost * S.dou_disper / 100, 2)) AS P_DIS_DOL,
           COALESCE(S.var_locid, '') AS P_LOC, COALESCE(S.var_claid, '') AS P_CLA, COALESCE(S.var_uomid, '') AS P_UOM, Q.dou_orderfoc AS P_FOC,
           S.tin_vat AS P_VAT, S.tin_wht AS P_WHT,
           S.var_id, S.int_poline, S.var_itemid, COALESCE(S.var_locid, '') AS var_locid, COALESCE(S.var_uomid, '') AS var_uomid
      FROM tmp_ap_open Q INNER JOIN tmp_ap_src S ON S.NumType = Q.NumType AND S.var_id = Q.var_id AND S.int_line = Q.int_line
      LEFT JOIN dorvolio_mt_ite I ON I.var_id = S.var_itemid AND S.var_type <> 'Apply to GL Account'
      LEFT JOIN dorvolio_mt_acc A ON A.var_id = S.var_itemid AND S.var_type = 'Apply to GL Account'
     WHERE S.var_type = IF(P1 = 'AP-PR-GL', 'Apply to GL Account', 'Purchase Inventory')
       AND IF(S.var_type = 'Apply to GL Account', Q.int_taken = 0, Q.dou_orderqty > 0 OR Q.dou_orderfoc > 0)
     ORDER BY S.var_id, S.int_line;
  END IF;
  DROP TEMPORARY TABLE IF EXISTS tmp_ap_src;
  DROP TEMPORARY TABLE IF EXISTS tmp_ap_taken;
  DROP TEMPORARY TABLE IF EXISTS tmp_ap_open;
END$$

DELIMITER ;

DELIMITER $$

-- The lines of purchases P2 (quoted list) a return takes back, in the return grid's columns (T1;
-- T0 the purchases): for a saved return P3 ('id;user') its own lines, otherwise the item lines
-- of the purchases with what other returns left of them (open quantity dou_orderqty and FOC
-- dou_orderfoc, the purchase in var_id and its line in int_poline; the save checks read these).
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_ORDER_AP_IN`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_ORDER_AP_IN`(IN P2 TEXT, IN P3 VARCHAR(255), IN P4 VARCHAR(10))
BEGIN
  DECLARE V_LIST TEXT DEFAULT REPLACE(COALESCE(P2, ''), '''', '');
  DECLARE V_ID VARCHAR(50) DEFAULT SUBSTRING_INDEX(COALESCE(P3, ''), ';', 1);
  SELECT H.var_id, H.var_venid, H.dat_date, H.var_cur, H.dou_net FROM dorvolio_ap_in H WHERE FIND_IN_SET(H.var_id, V_LIST);
  IF LOCATE(';', COALESCE(P3, '')) > 0 AND EXISTS (SELECT 1 FROM dorvolio_ap_ret_det WHERE var_id = V_ID) THEN
    SELECT D.var_itemid, COALESCE(I.var_name, '') AS var_name, COALESCE(D.txt_desc, '') AS txt_desc, COALESCE(D.var_locid, '') AS var_locid,
           COALESCE(D.var_claid, '') AS var_claid, COALESCE(D.var_uomid, '') AS var_uomid, D.dou_qty AS dou_orderqty, D.dou_cost, D.dou_amt, D.dou_disper,
           D.dou_disdol, D.dou_net, D.dou_foc AS dou_orderfoc, D.tin_vat, D.tin_wht, NULLIF(D.int_lotid, 0) AS int_lotid, COALESCE(L.var_name, '') AS var_lotname,
           D.dou_orderqty AS dou_retqty, D.dou_orderfoc AS dou_retfoc, D.int_poline, COALESCE(D.var_poid, '') AS var_id, 'AP-IN' AS NumType,
           COALESCE(D.var_jobid, '') AS var_jobid, NULLIF(D.int_taskid, 0) AS int_taskid, NULLIF(D.int_planline, 0) AS int_planline
      FROM dorvolio_ap_ret_det D LEFT JOIN dorvolio_mt_ite I ON I.var_id = D.var_itemid LEFT JOIN dorvolio_sys_lot L ON L.int_lotid = D.int_lotid
     WHERE D.var_id = V_ID ORDER BY D.int_line;
  ELSE
    SELECT D.var_itemid, COALESCE(I.var_name, '') AS var_name, COALESCE(D.txt_desc, '') AS txt_desc, COALESCE(D.var_locid, '') AS var_locid,
           COALESCE(D.var_claid, '') AS var_claid, COALESCE(D.var_uomid, '') AS var_uomid, Q.dou_orderqty, D.dou_cost,
           ROUND(Q.dou_orderqty * D.dou_cost, 6) AS dou_amt, D.dou_disper, ROUND(Q.dou_orderqty * D.dou_cost * D.dou_disper / 100, 2) AS dou_disdol,
           ROUND(Q.dou_orderqty * D.dou_cost, 6) - ROUND(Q.dou_orderqty * D.dou_cost * D.dou_disper / 100, 2) AS dou_net, Q.dou_orderfoc, D.tin_vat, D.tin_wht,
           NULLIF(D.int_lotid, 0) AS int_lotid, COALESCE(L.var_name, '') AS var_lotname, 0 AS dou_retqty, 0 AS dou_retfoc, D.int_line AS int_poline,
           D.var_id, 'AP-IN' AS NumType, COALESCE(D.var_jobid, '') AS var_jobid, NULLIF(D.int_taskid, 0) AS int_taskid, NULLIF(D.int_planline, 0) AS int_planline
      FROM (SELECT D.var_id, D.int_line,
                   D.dou_qty - COALESCE((SELECT SUM(R.dou_qty) FROM dorvolio_ap_ret_det R INNER JOIN dorvolio_ap_ret H ON H.var_id = R.var_id
                                          WHERE H.var_status <> 'Deleted' AND H.var_id <> V_ID AND R.var_poid = D.var_id AND R.int_poline = D.int_line), 0) AS dou_orderqty,
                   D.dou_foc - COALESCE((SELECT SUM(R.dou_foc) FROM dorvolio_ap_ret_det R INNER JOIN dorvolio_ap_ret H ON H.var_id = R.var_id
                                          WHERE H.var_status <> 'Deleted' AND H.var_id <> V_ID AND R.var_poid = D.var_id AND R.int_poline = D.int_line), 0) AS dou_orderfoc
              FROM dorvolio_ap_in_det D WHERE FIND_IN_SET(D.var_id, V_LIST) AND D.var_type = 'Purchase Inventory') Q
      INNER JOIN dorvolio_ap_in_det D ON D.var_id = Q.var_id AND D.int_line = Q.int_line
      LEFT JOIN dorvolio_mt_ite I ON I.var_id = D.var_itemid LEFT JOIN dorvolio_sys_lot L ON L.int_lotid = D.int_lotid
     WHERE Q.dou_orderqty > 0 OR Q.dou_orderfoc > 0
     ORDER BY D.var_id, D.int_line;
  END IF;
END$$

DELIMITER ;

DELIMITER $$

-- Writes the journal of document P2 of module P1 from the lines the posting put in the
-- temporary table tmp_ap_je (account, class, description, debit, credit; home currency), one
-- line per account and class, as dorvolio_gl_je shows a posted document's journal (var_id =
-- int_jid, status Posted), and gives its int_jid in P_JID. A line without an account, or
-- debits that differ from credits, refuse the posting.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_AP_JOURNAL`$$
CREATE PROCEDURE `DORVOLIO_PRO_AP_JOURNAL`(IN P1 VARCHAR(20), IN P2 VARCHAR(50), IN P_DATE DATETIME, IN P_REF VARCHAR(255),
                                          IN P_DESC VARCHAR(2000), IN P_UID VARCHAR(50), OUT P_JID INT)
BEGIN
  DECLARE V_MISSING VARCHAR(100);
  DECLARE V_MSG VARCHAR(255);
  SELECT var_desc INTO V_MISSING FROM tmp_ap_je WHERE COALESCE(var_accid, '') = '' AND ROUND(dou_debit - dou_credit, 6) <> 0 LIMIT 1;
  IF V_MISSING IS NOT NULL THEN
    SET V_MSG = CONCAT('No account is set for ', V_MISSING, '.');
    SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = V_MSG;
  END IF;
  IF (SELECT ROUND(COALESCE(SUM(dou_debit) - SUM(dou_credit), 0), 4) FROM tmp_ap_je) <> 0 THEN
    SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = 'The journal of the posting is not in balance.';
  END IF;
  INSERT INTO dorvolio_gl_je (var_id, var_modid, var_docid, dat_date, var_ref, var_desc, var_cur, var_status, var_create, dat_create, var_post, dat_post)
  VALUES (CONCAT('#', UUID_SHORT()), P1, P2, P_DATE, P_REF, P_DESC, (SELECT var_id FROM dorvolio_mt_cur WHERE tin_default = 1 LIMIT 1),
          'Posted', P_UID, NOW(), P_UID, NOW());
  SET P_JID = LAST_INSERT_ID();
  UPDATE dorvolio_gl_je SET var_id = CAST(P_JID AS CHAR) WHERE int_jid = P_JID;
  SET @AP_LINE = 0;
  INSERT INTO dorvolio_gl_je_det (int_jid, int_line, var_accid, var_desc, dou_debit, dou_credit, var_claid)
  SELECT P_JID, (@AP_LINE := @AP_LINE + 1), var_accid, var_desc, IF(dou_net > 0, dou_net, 0), IF(dou_net < 0, -dou_net, 0), var_claid
    FROM (SELECT var_accid, COALESCE(var_claid, '') AS var_claid, MIN(var_desc) AS var_desc, ROUND(SUM(dou_debit) - SUM(dou_credit), 6) AS dou_net, MIN(int_sort) AS int_sort
            FROM tmp_ap_je GROUP BY var_accid, COALESCE(var_claid, '')) J
   WHERE dou_net <> 0
   ORDER BY int_sort, dou_net DESC;
END$$

-- Takes journal P1 of a posting away.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_AP_JOURNAL_DEL`$$
CREATE PROCEDURE `DORVOLIO_PRO_AP_JOURNAL_DEL`(IN P1 INT)
BEGIN
  DELETE FROM dorvolio_gl_je_det WHERE int_jid = P1;
  DELETE FROM dorvolio_gl_je WHERE int_jid = P1;
END$$

-- Undoes the stock movements of document P2 of module P1 (sl_ic_tran) on the batches.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_AP_STOCK_DEL`$$
CREATE PROCEDURE `DORVOLIO_PRO_AP_STOCK_DEL`(IN P1 VARCHAR(20), IN P2 VARCHAR(50))
BEGIN
  UPDATE dorvolio_sl_ic_batch B INNER JOIN
         (SELECT var_itemid, var_locid, int_batchno, COALESCE(int_lotid, 0) AS int_lotid, SUM(dou_qty) AS dou_qty
            FROM dorvolio_sl_ic_tran WHERE var_modid = P1 AND var_docid = P2 GROUP BY var_itemid, var_locid, int_batchno, COALESCE(int_lotid, 0)) T
      ON T.var_itemid = B.var_itemid AND T.var_locid = B.var_locid AND T.int_batchno = B.int_batchno AND T.int_lotid = COALESCE(B.int_lotid, 0)
     SET B.dou_qty = B.dou_qty - T.dou_qty;
  DELETE B FROM dorvolio_sl_ic_batch B
   WHERE ROUND(B.dou_qty, 6) = 0 AND EXISTS (SELECT 1 FROM dorvolio_sl_ic_tran T WHERE T.var_modid = P1 AND T.var_docid = P2
                                                AND T.var_itemid = B.var_itemid AND T.var_locid = B.var_locid AND T.int_batchno = B.int_batchno);
  DELETE FROM dorvolio_sl_ic_tran WHERE var_modid = P1 AND var_docid = P2;
END$$


-- Takes the posting of purchase P1 away (user P2): its journal, its stock and the posting of the
-- payment made at the purchase; P3 = 1 posts it again (the caller has saved it back as Open),
-- P3 = 0 leaves it Open.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_POST_AP_IN_2`$$
CREATE PROCEDURE `DORVOLIO_PRO_POST_AP_IN_2`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 INT)
BEGIN
  DECLARE V_JID INT;
  SELECT int_jid INTO V_JID FROM dorvolio_ap_in WHERE var_id = P1;
  CALL DORVOLIO_PRO_AP_JOURNAL_DEL(V_JID);
  CALL DORVOLIO_PRO_AP_STOCK_DEL('AP-IN', P1);
  BEGIN
    DECLARE V_DONE INT DEFAULT 0;
    DECLARE V_PY VARCHAR(50);
    DECLARE C CURSOR FOR SELECT DISTINCT H.var_id FROM dorvolio_ap_py H INNER JOIN dorvolio_ap_py_det D ON D.var_id = H.var_id
                          WHERE D.var_docid = P1 AND H.tin_paid = 1 AND H.var_status = 'Posted';
    DECLARE CONTINUE HANDLER FOR NOT FOUND SET V_DONE = 1;
    OPEN C;
    L: LOOP
      FETCH C INTO V_PY;
      IF V_DONE = 1 THEN LEAVE L; END IF;
      CALL DORVOLIO_PRO_POST_AP_PY_2(V_PY, P2, 0);
    END LOOP;
    CLOSE C;
  END;
  UPDATE dorvolio_ap_in SET var_status = 'Open', int_jid = NULL, var_post = NULL, dat_post = NULL WHERE var_id = P1 AND var_status <> 'Deleted';
  IF P3 = 1 THEN
    CALL DORVOLIO_PRO_POST_AP_IN_1(P1, P2, -1, -1, -1, -1, -1);
  END IF;
END$$

DELIMITER ;

DELIMITER $$

-- Stock that action P3 (SAVE, POST, REPOST, DELETEPOST) on purchase document P2 of module P1
-- (AP-IN, AP-RET, AP-DN) would take below zero, as item, location and the quantity after (base
-- unit). A purchase's repost counts the lines the form staged in dorvolio_sys_tem_ap_in (and
-- empties it), a return or debit note its stored lines going out; REPOST and DELETEPOST first
-- give back what the document's posting moved. Nothing when the setting STOCK_NEGATIVE allows it.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_SYS_NEGATIVE_AP`$$
CREATE PROCEDURE `DORVOLIO_PRO_SYS_NEGATIVE_AP`(IN P1 VARCHAR(20), IN P2 VARCHAR(50), IN P3 VARCHAR(20))
BEGIN
  SELECT M.var_itemid AS `Item Id`, M.var_locid AS `Location Id`,
         ROUND(COALESCE((SELECT SUM(B.dou_qty) FROM dorvolio_sl_ic_batch B WHERE B.var_itemid = M.var_itemid AND B.var_locid = M.var_locid), 0) + SUM(M.dou_qty), 6) AS `Quantity After`
    FROM (SELECT T.var_itemid, T.var_locid, T.dou_qty * COALESCE(U.dou_con, 1) AS dou_qty
            FROM dorvolio_sys_tem_ap_in T LEFT JOIN dorvolio_mt_ite_uom U ON U.var_id = T.var_itemid AND U.var_uomid = T.var_uomid
           WHERE P1 = 'AP-IN' AND P3 = 'REPOST' AND T.var_id = P2
          UNION ALL
          SELECT D.var_itemid, D.var_locid, -(D.dou_qty + D.dou_foc) * COALESCE(U.dou_con, 1)
            FROM dorvolio_ap_ret_det D LEFT JOIN dorvolio_mt_ite_uom U ON U.var_id = D.var_itemid AND U.var_uomid = D.var_uomid
           WHERE P1 = 'AP-RET' AND P3 <> 'DELETEPOST' AND D.var_id = P2 AND D.var_type = 'Purchase Inventory'
          UNION ALL
          SELECT D.var_itemid, D.var_locid, -(D.dou_qty + D.dou_foc) * COALESCE(U.dou_con, 1)
            FROM dorvolio_ap_dn_det D LEFT JOIN dorvolio_mt_ite_uom U ON U.var_id = D.var_itemid AND U.var_uomid = D.var_uomid
           WHERE P1 = 'AP-DN' AND P3 <> 'DELETEPOST' AND D.var_id = P2 AND D.var_type = 'Purchase Inventory'
          UNION ALL
          SELECT var_itemid, var_locid, -dou_qty FROM dorvolio_sl_ic_tran WHERE var_modid = P1 AND var_docid = P2 AND P3 IN ('REPOST', 'DELETEPOST')) M
   WHERE COALESCE(M.var_itemid, '') <> '' AND COALESCE((SELECT var_name FROM dorvolio_sys_config WHERE var_id = 'STOCK_NEGATIVE'), 'FALSE') <> 'TRUE'
   GROUP BY M.var_itemid, M.var_locid
  HAVING SUM(M.dou_qty) < 0 AND `Quantity After` < -0.0000001;
  DELETE FROM dorvolio_sys_tem_ap_in WHERE var_id = P2;
  DELETE FROM dorvolio_sys_tem_ap_ret WHERE var_id = P2;
  DELETE FROM dorvolio_sys_tem_ap_dn WHERE var_id = P2;
END$$

DELIMITER ;

-- Payment grids: the purchases open for payment (amount due is what other payments left,
-- remaining what this one leaves), and the accounts of a prepayment.
INSERT IGNORE INTO `dorvolio_sys_grid` (`var_modid`, `var_type`, `int_order`, `var_name`, `var_header`, `int_width`, `tin_visible`, `tin_readonly`, `var_coltype`, `var_format`, `tin_button`) VALUES
  ('AP-PY', 'Apply to Purchase Invoice', 0, 'Entry No', 'Purchase No', 90, 1, 1, 'TEXT', NULL, 0),
  ('AP-PY', 'Apply to Purchase Invoice', 1, 'Line', 'Line', 40, 0, 1, 'INTEGER', NULL, 0),
  ('AP-PY', 'Apply to Purchase Invoice', 2, 'Date', 'Date', 85, 1, 1, 'TEXT', NULL, 0),
  ('AP-PY', 'Apply to Purchase Invoice', 3, 'Amount', 'Amount', 90, 1, 1, 'DOUBLE', 'N2', 0),
  ('AP-PY', 'Apply to Purchase Invoice', 4, 'Due Date', 'Due Date', 85, 1, 1, 'TEXT', NULL, 0),
  ('AP-PY', 'Apply to Purchase Invoice', 5, 'Amount Due', 'Amount Due', 90, 1, 1, 'DOUBLE', 'N2', 0),
  ('AP-PY', 'Apply to Purchase Invoice', 6, 'Remaining', 'Remaining', 90, 1, 1, 'DOUBLE', 'N2', 0),
  ('AP-PY', 'Apply to Purchase Invoice', 7, 'Description', 'Description', 150, 1, 0, 'TEXT', NULL, 0),
  ('AP-PY', 'Apply to Purchase Invoice', 8, 'Discount', 'Discount', 80, 1, 0, 'DOUBLE', 'N2', 0),
  ('AP-PY', 'Apply to Purchase Invoice', 9, 'Payment', 'Payment', 90, 1, 0, 'DOUBLE', 'N2', 0),
  ('AP-PY', 'Apply to Purchase Invoice', 10, 'Pay', 'Pay', 40, 1, 0, 'CHECK', NULL, 0),
  ('AP-PY', 'Apply to Purchase Invoice', 11, 'Credit Applied', 'Credit Applied', 90, 1, 1, 'DOUBLE', 'N2', 0),
  ('AP-PY', 'Prepayment', 0, 'Account Id', 'Account Id', 90, 1, 0, 'TEXT', NULL, 1),
  ('AP-PY', 'Prepayment', 1, 'Account Name', 'Account Name', 180, 1, 1, 'TEXT', NULL, 0),
  ('AP-PY', 'Prepayment', 2, 'Class Id', 'Class', 70, 1, 0, 'TEXT', NULL, 1),
  ('AP-PY', 'Prepayment', 3, 'Description', 'Description', 200, 1, 0, 'TEXT', NULL, 1),
  ('AP-PY', 'Prepayment', 4, 'Amount', 'Amount', 90, 1, 0, 'DOUBLE', 'N2', 0);



-- Lines a return would take out, staged by AP_RET while checking (its purchase line and source).
CREATE TABLE IF NOT EXISTS `dorvolio_sys_tem_ap_ret` (
  `var_id` varchar(50) NOT NULL,
  `int_line` int NOT NULL AUTO_INCREMENT,
  `int_poline` int NOT NULL DEFAULT 0,
  `var_taxid` varchar(50) DEFAULT NULL,
  PRIMARY KEY (`int_line`),
  KEY `var_id` (`var_id`)
);

-- Lines a debit note would take out, staged by AP_DN while checking.
CREATE TABLE IF NOT EXISTS `dorvolio_sys_tem_ap_dn` (
  `var_id` varchar(50) NOT NULL,
  `int_line` int NOT NULL AUTO_INCREMENT,
  `var_itemid` varchar(50) DEFAULT NULL,
  `var_locid` varchar(50) DEFAULT NULL,
  `dou_qty` double NOT NULL DEFAULT 0,
  `dou_foc` double NOT NULL DEFAULT 0,
  `int_lotid` int NOT NULL DEFAULT 0,
  PRIMARY KEY (`int_line`),
  KEY `var_id` (`var_id`)
);

-- Debit notes in the grids: as purchases, with the job line after the lot and the line of the
-- purchase (Line) before the planning line, as AP_DN saves them.
INSERT IGNORE INTO `dorvolio_sys_grid` (`var_modid`, `var_type`, `int_order`, `var_name`, `var_header`, `int_width`, `tin_visible`, `tin_readonly`, `var_coltype`, `var_format`, `tin_button`)
SELECT 'AP-DN', var_type, int_order, var_name, var_header, int_width, tin_visible, tin_readonly, var_coltype, var_format, tin_button
  FROM dorvolio_sys_grid WHERE var_modid = 'AP-IN' AND (var_type = 'Purchase Inventory' AND int_order < 17 OR var_type = 'Apply to GL Account' AND int_order < 10);
INSERT IGNORE INTO `dorvolio_sys_grid` (`var_modid`, `var_type`, `int_order`, `var_name`, `var_header`, `int_width`, `tin_visible`, `tin_readonly`, `var_coltype`, `var_format`, `tin_button`) VALUES
  ('AP-DN', 'Purchase Inventory', 17, 'Job No.', 'Job No.', 70, 1, 0, 'TEXT', NULL, 1),
  ('AP-DN', 'Purchase Inventory', 18, 'Job Task No.', 'Job Task No.', 60, 1, 0, 'INTEGER', NULL, 1),
  ('AP-DN', 'Purchase Inventory', 19, 'Line', 'Line', 40, 0, 1, 'INTEGER', NULL, 0),
  ('AP-DN', 'Purchase Inventory', 20, 'Job Planning Line No.', 'Job Planning Line No.', 60, 1, 0, 'INTEGER', NULL, 1),
  ('AP-DN', 'Apply to GL Account', 10, 'Job No.', 'Job No.', 70, 1, 0, 'TEXT', NULL, 1),
  ('AP-DN', 'Apply to GL Account', 11, 'Job Task No.', 'Job Task No.', 60, 1, 0, 'INTEGER', NULL, 1),
  ('AP-DN', 'Apply to GL Account', 12, 'Line', 'Line', 40, 0, 1, 'INTEGER', NULL, 0),
  ('AP-DN', 'Apply to GL Account', 13, 'Job Planning Line No.', 'Job Planning Line No.', 60, 1, 0, 'INTEGER', NULL, 1);

DELIMITER $$

-- Posts the Open return (P_MOD 'AP-RET') or debit note ('AP-DN') P1 for user P2: its item lines
-- (quantity and FOC in base units) leave stock at their location, oldest batch first
-- (DORVOLIO_PRO_AR_STOCK_OUT); the journal debits the vendor's payables and WHT, and credits
-- inventory (item lines, the value sent back) or the lines' accounts (account lines) and VAT
-- input. The document becomes Posted with its journal in int_jid.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_AP_POST_CREDIT`$$
CREATE PROCEDURE `DORVOLIO_PRO_AP_POST_CREDIT`(IN P_MOD VARCHAR(20), IN P1 VARCHAR(50), IN P2 VARCHAR(50))
BEGIN
  DECLARE V_DONE INT DEFAULT 0;
  DECLARE V_LINE, V_LOT, V_JID INT;
  DECLARE V_ITEM, V_LOC, V_VEN, V_CLA VARCHAR(50);
  DECLARE V_QTY, V_COST, V_NET DOUBLE;
  DECLARE V_DATE DATETIME;
  DECLARE V_REF VARCHAR(255);
  DECLARE V_DESC VARCHAR(2000);
  DECLARE C CURSOR FOR
    SELECT D.int_line, D.var_itemid, D.var_locid, D.int_lotid, (D.dou_qty + D.dou_foc) * COALESCE(U.dou_con, 1), D.dou_funnet
      FROM tmp_ap_lines D LEFT JOIN dorvolio_mt_ite_uom U ON U.var_id = D.var_itemid AND U.var_uomid = D.var_uomid
     WHERE D.var_type = 'Purchase Inventory' AND COALESCE(D.var_itemid, '') <> '' AND D.dou_qty + D.dou_foc <> 0;
  DECLARE CONTINUE HANDLER FOR NOT FOUND SET V_DONE = 1;
  DROP TEMPORARY TABLE IF EXISTS tmp_ap_head;
  CREATE TEMPORARY TABLE tmp_ap_head AS
    SELECT var_venid, dat_date, var_ref, var_desc, var_claid FROM dorvolio_ap_ret WHERE P_MOD = 'AP-RET' AND var_id = P1 AND var_status = 'Open'
    UNION ALL SELECT var_venid, dat_date, var_ref, var_desc, var_claid FROM dorvolio_ap_dn WHERE P_MOD = 'AP-DN' AND var_id = P1 AND var_status = 'Open';
  IF NOT EXISTS (SELECT 1 FROM tmp_ap_head) THEN
    SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = 'Only an open document can be posted.';
  END IF;
  SELECT var_venid, dat_date, var_ref, var_desc, var_claid INTO V_VEN, V_DATE, V_REF, V_DESC, V_CLA FROM tmp_ap_head LIMIT 1;
  DROP TEMPORARY TABLE IF EXISTS tmp_ap_lines;
  CREATE TEMPORARY TABLE tmp_ap_lines AS
    SELECT var_type, int_line, var_itemid, var_locid, var_uomid, int_lotid, dou_qty, dou_foc, var_claid, txt_desc, dou_funnet, dou_funtaxdol, dou_funtaxdol1
      FROM dorvolio_ap_ret_det WHERE P_MOD = 'AP-RET' AND var_id = P1
    UNION ALL
    SELECT var_type, int_line, var_itemid, var_locid, var_uomid, int_lotid, dou_qty, dou_foc, var_claid, txt_desc, dou_funnet, dou_funtaxdol, dou_funtaxdol1
      FROM dorvolio_ap_dn_det WHERE P_MOD = 'AP-DN' AND var_id = P1;
  OPEN C;
  L: LOOP
    FETCH C INTO V_LINE, V_ITEM, V_LOC, V_LOT, V_QTY, V_NET;
    IF V_DONE = 1 THEN LEAVE L; END IF;
    CALL DORVOLIO_PRO_AR_STOCK_OUT(P_MOD, P1, V_LINE, V_ITEM, V_LOC, V_LOT, V_QTY, V_DATE, V_COST);
    -- No account takes a purchase return's price difference (dorvolio_mt_acc_set names none), so
    -- the stock leaves at the line's net, the value the journal credits to inventory.
    UPDATE dorvolio_sl_ic_tran SET dou_cost = V_NET / V_QTY WHERE var_modid = P_MOD AND var_docid = P1 AND int_line = V_LINE;
  END LOOP;
  CLOSE C;
  DROP TEMPORARY TABLE IF EXISTS tmp_ap_je;
  CREATE TEMPORARY TABLE tmp_ap_je (int_sort INT, var_accid VARCHAR(50), var_claid VARCHAR(50), var_desc VARCHAR(2000), dou_debit DOUBLE, dou_credit DOUBLE);
  INSERT INTO tmp_ap_je
  SELECT 1, DORVOLIO_FUN_AP_ACC('AP', V_VEN, (SELECT var_groupid FROM dorvolio_mt_ven WHERE var_id = V_VEN)), V_CLA, CONCAT('payables of vendor ', COALESCE(V_VEN, '')),
         SUM(dou_funnet + dou_funtaxdol - dou_funtaxdol1), 0 FROM tmp_ap_lines;
  INSERT INTO tmp_ap_je
  SELECT 2, IF(D.var_type = 'Apply to GL Account', D.var_itemid, DORVOLIO_FUN_AP_ACC('IC', D.var_itemid, I.var_groupid)),
         COALESCE(NULLIF(D.var_claid, ''), V_CLA),
         IF(D.var_type = 'Apply to GL Account', COALESCE(D.txt_desc, ''), CONCAT('inventory of item ', COALESCE(D.var_itemid, ''))), 0, D.dou_funnet
    FROM tmp_ap_lines D LEFT JOIN dorvolio_mt_ite I ON I.var_id = D.var_itemid;
  INSERT INTO tmp_ap_je
  SELECT 3, DORVOLIO_FUN_AP_ACC('VAT-AP', '', ''), V_CLA, 'VAT input (VAT-AP)', 0, SUM(dou_funtaxdol) FROM tmp_ap_lines
  UNION ALL
  SELECT 4, DORVOLIO_FUN_AP_ACC('WHT-AP', '', ''), V_CLA, 'withholding tax (WHT-AP)', SUM(dou_funtaxdol1), 0 FROM tmp_ap_lines;
  CALL DORVOLIO_PRO_AP_JOURNAL(P_MOD, P1, V_DATE, V_REF, V_DESC, P2, V_JID);
  DROP TEMPORARY TABLE IF EXISTS tmp_ap_je;
  DROP TEMPORARY TABLE IF EXISTS tmp_ap_lines;
  DROP TEMPORARY TABLE IF EXISTS tmp_ap_head;
  IF P_MOD = 'AP-RET' THEN
    UPDATE dorvolio_ap_ret SET var_status = 'Posted', int_jid = V_JID, var_post = P2, dat_post = NOW() WHERE var_id = P1;
  ELSE
    UPDATE dorvolio_ap_dn SET var_status = 'Posted', int_jid = V_JID, var_post = P2, dat_post = NOW() WHERE var_id = P1;
  END IF;
END$$

-- Posts return P1 (user P2; P3..P7 -1): DORVOLIO_PRO_AP_POST_CREDIT.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_POST_AP_RET_1`$$
CREATE PROCEDURE `DORVOLIO_PRO_POST_AP_RET_1`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 INT, IN P4 INT, IN P5 INT, IN P6 INT, IN P7 INT)
BEGIN
  CALL DORVOLIO_PRO_AP_POST_CREDIT('AP-RET', P1, P2);
END$$

-- Posts debit note P1 (user P2; P3..P7 -1): DORVOLIO_PRO_AP_POST_CREDIT.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_POST_AP_DN_1`$$
CREATE PROCEDURE `DORVOLIO_PRO_POST_AP_DN_1`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 INT, IN P4 INT, IN P5 INT, IN P6 INT, IN P7 INT)
BEGIN
  CALL DORVOLIO_PRO_AP_POST_CREDIT('AP-DN', P1, P2);
END$$

-- Takes the posting of return P1 away (its stock comes back, its journal goes); P3 = 1 posts it again.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_POST_AP_RET_2`$$
CREATE PROCEDURE `DORVOLIO_PRO_POST_AP_RET_2`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 INT)
BEGIN
  DECLARE V_JID INT;
  SELECT int_jid INTO V_JID FROM dorvolio_ap_ret WHERE var_id = P1;
  CALL DORVOLIO_PRO_AP_JOURNAL_DEL(V_JID);
  CALL DORVOLIO_PRO_AP_STOCK_DEL('AP-RET', P1);
  UPDATE dorvolio_ap_ret SET var_status = 'Open', int_jid = NULL, var_post = NULL, dat_post = NULL WHERE var_id = P1 AND var_status <> 'Deleted';
  IF P3 = 1 THEN
    CALL DORVOLIO_PRO_AP_POST_CREDIT('AP-RET', P1, P2);
  END IF;
END$$

-- Takes the posting of debit note P1 away; P3 = 1 posts it again.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_POST_AP_DN_2`$$
CREATE PROCEDURE `DORVOLIO_PRO_POST_AP_DN_2`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 INT)
BEGIN
  DECLARE V_JID INT;
  SELECT int_jid INTO V_JID FROM dorvolio_ap_dn WHERE var_id = P1;
  CALL DORVOLIO_PRO_AP_JOURNAL_DEL(V_JID);
  CALL DORVOLIO_PRO_AP_STOCK_DEL('AP-DN', P1);
  UPDATE dorvolio_ap_dn SET var_status = 'Open', int_jid = NULL, var_post = NULL, dat_post = NULL WHERE var_id = P1 AND var_status <> 'Deleted';
  IF P3 = 1 THEN
    CALL DORVOLIO_PRO_AP_POST_CREDIT('AP-DN', P1, P2);
  END IF;
END$$

DELIMITER ;

DELIMITER $$

-- The item lines of purchase P1 with the additional costs AP_IN_COST spread over them (T0, the
-- last six columns the purchase cost and AC1..AC5), and the names of the kinds of cost (T1).
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_AP_IN_AC`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_AP_IN_AC`(IN P1 VARCHAR(50))
BEGIN
  SELECT D.var_id AS `Entry No`, D.int_line AS `Key Number`, D.var_itemid AS `Item ID`, COALESCE(I.var_name, '') AS `Item Name`,
         COALESCE(D.var_locid, '') AS `Location ID`, COALESCE(D.var_claid, '') AS `Class ID`, D.dou_qty + D.dou_foc AS `Quantity`,
         D.dou_funnet AS `Purchase Cost`, COALESCE(A.dou_tac1, 0) AS `AC1`, COALESCE(A.dou_tac2, 0) AS `AC2`, COALESCE(A.dou_tac3, 0) AS `AC3`,
         COALESCE(A.dou_tac4, 0) AS `AC4`, COALESCE(A.dou_tac5, 0) AS `AC5`
    FROM dorvolio_ap_in_det D LEFT JOIN dorvolio_mt_ite I ON I.var_id = D.var_itemid
    LEFT JOIN dorvolio_ap_in_ac A ON A.var_id = D.var_id AND A.int_keyno = D.int_line
   WHERE D.var_id = P1 AND D.var_type = 'Purchase Inventory'
   ORDER BY D.int_line;
  SELECT var_id, COALESCE(var_name, '') FROM dorvolio_sys_add_cost ORDER BY int_line, var_id;
END$$

DELIMITER ;

-- Routines the purchase, sales and inventory sides share: the purchase modules (AP-...) go to
-- their _AP routine, the others as before.

-- Payment grids: the purchases open for payment (amount due is what other payments left,
-- remaining what this one leaves), and the accounts of a prepayment.
INSERT IGNORE INTO `dorvolio_sys_grid` (`var_modid`, `var_type`, `int_order`, `var_name`, `var_header`, `int_width`, `tin_visible`, `tin_readonly`, `var_coltype`, `var_format`, `tin_button`) VALUES
  ('AP-PY', 'Apply to Purchase Invoice', 0, 'Entry No', 'Purchase No', 90, 1, 1, 'TEXT', NULL, 0),
  ('AP-PY', 'Apply to Purchase Invoice', 1, 'Line', 'Line', 40, 0, 1, 'INTEGER', NULL, 0),
  ('AP-PY', 'Apply to Purchase Invoice', 2, 'Date', 'Date', 85, 1, 1, 'TEXT', NULL, 0),
  ('AP-PY', 'Apply to Purchase Invoice', 3, 'Amount', 'Amount', 90, 1, 1, 'DOUBLE', 'N2', 0),
  ('AP-PY', 'Apply to Purchase Invoice', 4, 'Due Date', 'Due Date', 85, 1, 1, 'TEXT', NULL, 0),
  ('AP-PY', 'Apply to Purchase Invoice', 5, 'Amount Due', 'Amount Due', 90, 1, 1, 'DOUBLE', 'N2', 0),
  ('AP-PY', 'Apply to Purchase Invoice', 6, 'Remaining', 'Remaining', 90, 1, 1, 'DOUBLE', 'N2', 0),
  ('AP-PY', 'Apply to Purchase Invoice', 7, 'Description', 'Description', 150, 1, 0, 'TEXT', NULL, 0),
  ('AP-PY', 'Apply to Purchase Invoice', 8, 'Discount', 'Discount', 80, 1, 0, 'DOUBLE', 'N2', 0),
  ('AP-PY', 'Apply to Purchase Invoice', 9, 'Payment', 'Payment', 90, 1, 0, 'DOUBLE', 'N2', 0),
  ('AP-PY', 'Apply to Purchase Invoice', 10, 'Pay', 'Pay', 40, 1, 0, 'CHECK', NULL, 0),
  ('AP-PY', 'Apply to Purchase Invoice', 11, 'Credit Applied', 'Credit Applied', 90, 1, 1, 'DOUBLE', 'N2', 0),
  ('AP-PY', 'Prepayment', 0, 'Account Id', 'Account Id', 90, 1, 0, 'TEXT', NULL, 1),
  ('AP-PY', 'Prepayment', 1, 'Account Name', 'Account Name', 180, 1, 1, 'TEXT', NULL, 0),
  ('AP-PY', 'Prepayment', 2, 'Class Id', 'Class', 70, 1, 0, 'TEXT', NULL, 1),
  ('AP-PY', 'Prepayment', 3, 'Description', 'Description', 200, 1, 0, 'TEXT', NULL, 1),
  ('AP-PY', 'Prepayment', 4, 'Amount', 'Amount', 90, 1, 0, 'DOUBLE', 'N2', 0);

DELIMITER $$


-- Payment P1 of type P2: T0 the header, T1 its lines in the grid's columns (the
-- purchases paid, or the accounts of a prepayment), T2 how it was made (tin_paid).
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_PY_AP`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_PY_AP`(IN P1 VARCHAR(50), IN P2 VARCHAR(100))
BEGIN
  DECLARE V_VEN VARCHAR(50);
  SELECT var_venid INTO V_VEN FROM dorvolio_ap_py WHERE var_id = P1;
  SELECT * FROM dorvolio_ap_py WHERE var_id = P1;
  IF P2 = 'Apply to Purchase Invoice' THEN
    DROP TEMPORARY TABLE IF EXISTS tmp_ap_press;
    CREATE TEMPORARY TABLE tmp_ap_press (`Entry No` VARCHAR(50) PRIMARY KEY, `Line` INT, `Date` DATETIME, `Amount` DOUBLE, `Due Date` DATETIME,
      `Amount Due` DOUBLE, `Remaining` DOUBLE, `Description` VARCHAR(2000), `Discount` DOUBLE, `Payment` DOUBLE, `Pay` TINYINT(1), `Credit Applied` DOUBLE);
    INSERT INTO tmp_ap_press
    SELECT D.var_docid, MIN(D.int_line), I.dat_date, I.dou_net, I.dat_due,
           I.dou_net - COALESCE((SELECT SUM(X.dou_amt + X.dou_app + X.dou_disc) FROM dorvolio_ap_py_det X INNER JOIN dorvolio_ap_py H ON H.var_id = X.var_id
                                  WHERE X.var_docid = D.var_docid AND H.var_status <> 'Deleted' AND H.var_id <> P1), 0),
           0, MIN(D.var_desc), SUM(D.dou_disc), SUM(D.dou_amt), SUM(D.dou_amt) > 0, SUM(D.dou_app)
      FROM dorvolio_ap_py_det D INNER JOIN dorvolio_ap_in I ON I.var_id = D.var_docid
     WHERE D.var_id = P1 GROUP BY D.var_docid, I.dat_date, I.dou_net, I.dat_due;
    UPDATE tmp_ap_press SET `Remaining` = `Amount Due` - `Discount` - `Payment` - `Credit Applied`;
    SELECT * FROM tmp_ap_press ORDER BY `Line`;
    DROP TEMPORARY TABLE IF EXISTS tmp_ap_press;
  ELSE
    SELECT D.var_docid AS `Account Id`, COALESCE(A.var_name, '') AS `Account Name`, COALESCE(D.var_claid, '') AS `Class Id`,
           COALESCE(D.var_desc, '') AS `Description`, D.dou_amt AS `Amount`
      FROM dorvolio_ap_py_det D LEFT JOIN dorvolio_mt_acc A ON A.var_id = D.var_docid
     WHERE D.var_id = P1 ORDER BY D.int_line;
  END IF;
  SELECT tin_paid FROM dorvolio_ap_py WHERE var_id = P1 AND tin_paid <> 0;
END$$

-- Credits of vendor P1 that payment P2 can apply to purchase P3 (P5 decimals):
-- posted returns, debit notes and prepayments with what other payments and refunds left of them.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_PY_APP_PRESS_AP`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_PY_APP_PRESS_AP`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 VARCHAR(50), IN P5 INT)
BEGIN
  SELECT C.var_doctype AS `Type`, C.var_id AS `Entry No`,
         ROUND(C.dou_net - COALESCE((SELECT SUM(A.dou_app) FROM dorvolio_ap_py_app A INNER JOIN dorvolio_ap_py H ON H.var_id = A.var_id
                                      WHERE A.var_docid = C.var_id AND A.var_doctype = C.var_doctype AND H.var_status <> 'Deleted' AND H.var_id <> P2), 0)
                         - COALESCE((SELECT SUM(R.dou_amt + R.dou_app) FROM dorvolio_ap_rf_1 R INNER JOIN dorvolio_ap_rf H ON H.var_id = R.var_id
                                      WHERE R.var_refid = C.var_id AND H.var_status <> 'Deleted'), 0), COALESCE(P5, 2)) AS `Balance`
    FROM (SELECT 'Purchase Return' AS var_doctype, var_id, dou_net, dat_date FROM dorvolio_ap_ret WHERE var_venid = P1 AND var_status = 'Posted'
          UNION ALL SELECT 'Debit Note', var_id, dou_net, dat_date FROM dorvolio_ap_dn WHERE var_venid = P1 AND var_status = 'Posted'
          UNION ALL SELECT 'Prepayment', var_id, dou_net, dat_date FROM dorvolio_ap_py WHERE var_venid = P1 AND var_status = 'Posted' AND var_type = 'Prepayment') C
   HAVING `Balance` > 0
   ORDER BY C.dat_date, C.var_id;
END$$

-- Payments and refunds made on purchase document P2 of type P1: for a purchase (AP-IN) each
-- payment with the credits it applied, the discount and the cash; for a return, debit note or
-- prepayment (AP-RET, AP-DN, AP-PY) the payments that applied it and the refunds of it.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_PY_HIS_AP`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_PY_HIS_AP`(IN P1 VARCHAR(20), IN P2 VARCHAR(50))
BEGIN
  IF P1 = 'AP-IN' THEN
    SELECT H.var_id AS `Entry No`, H.dat_date AS `Date`, COALESCE(H.var_ref, '') AS `Reference`, COALESCE(H.var_type, '') AS `Type`,
           H.var_status AS `Status`, SUM(D.dou_app) AS `Applied`, SUM(D.dou_disc) AS `Discount`, SUM(D.dou_amt) AS `Cash`
      FROM dorvolio_ap_py_det D INNER JOIN dorvolio_ap_py H ON H.var_id = D.var_id
     WHERE D.var_docid = P2
     GROUP BY H.var_id, H.dat_date, H.var_ref, H.var_type, H.var_status
     ORDER BY H.dat_date, H.var_id;
  ELSE
    SELECT 'AP-PY' AS `Module`, H.var_id AS `Entry No`, H.dat_date AS `Date`, COALESCE(H.var_ref, '') AS `Reference`, H.var_status AS `Status`,
           SUM(A.dou_app) AS `Amount`
      FROM dorvolio_ap_py_app A INNER JOIN dorvolio_ap_py H ON H.var_id = A.var_id
     WHERE A.var_docid = P2 AND A.var_doctype = CASE P1 WHEN 'AP-RET' THEN 'Purchase Return' WHEN 'AP-DN' THEN 'Debit Note' ELSE 'Prepayment' END
     GROUP BY H.var_id, H.dat_date, H.var_ref, H.var_status
    UNION ALL
    SELECT 'AP-RF', H.var_id, H.dat_date, COALESCE(H.var_ref, ''), H.var_status, SUM(R.dou_amt + R.dou_app)
      FROM dorvolio_ap_rf_1 R INNER JOIN dorvolio_ap_rf H ON H.var_id = R.var_id
     WHERE R.var_refid = P2
     GROUP BY H.var_id, H.dat_date, H.var_ref, H.var_status
     ORDER BY 3, 2;
  END IF;
END$$

-- Posts the Open payment P1 for user P2 (P3, P4 -1). Paying purchases: debit the vendor's
-- payables with what the lines clear, credit the cash account with the cash, the discount
-- received (DISC-AP) with the discount, and for the credits applied the account of each: a GL
-- account itself, the account a prepayment was paid to, the payables for a return or debit
-- note. A prepayment: debit its accounts, credit the cash account. The payment becomes Posted.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_POST_AP_PY_1`$$
CREATE PROCEDURE `DORVOLIO_PRO_POST_AP_PY_1`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 INT, IN P4 INT)
BEGIN
  DECLARE V_JID INT;
  DECLARE V_VEN, V_ACC, V_CLA, V_TYPE, V_AP VARCHAR(50);
  DECLARE V_DATE DATETIME;
  DECLARE V_REF VARCHAR(255);
  DECLARE V_DESC VARCHAR(2000);
  DECLARE V_RATE DOUBLE;
  IF NOT EXISTS (SELECT 1 FROM dorvolio_ap_py WHERE var_id = P1 AND var_status = 'Open') THEN
    SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = 'Only an open payment can be posted.';
  END IF;
  SELECT H.var_venid, H.var_accid, H.var_claid, H.var_type, H.dat_date, H.var_ref, H.var_desc, IF(H.dou_rate > 0, H.dou_rate, 1)
    INTO V_VEN, V_ACC, V_CLA, V_TYPE, V_DATE, V_REF, V_DESC, V_RATE FROM dorvolio_ap_py H WHERE H.var_id = P1;
  SET V_AP = DORVOLIO_FUN_AP_ACC('AP', V_VEN, (SELECT var_groupid FROM dorvolio_mt_ven WHERE var_id = V_VEN));
  DROP TEMPORARY TABLE IF EXISTS tmp_ap_je;
  CREATE TEMPORARY TABLE tmp_ap_je (int_sort INT, var_accid VARCHAR(50), var_claid VARCHAR(50), var_desc VARCHAR(2000), dou_debit DOUBLE, dou_credit DOUBLE);
  IF V_TYPE = 'Apply to Purchase Invoice' THEN
    INSERT INTO tmp_ap_je
    SELECT 1, V_AP, COALESCE(NULLIF(D.var_claid, ''), V_CLA), CONCAT('payables of vendor ', V_VEN), D.dou_funamt + D.dou_fundisc + D.dou_funapp, 0
      FROM dorvolio_ap_py_det D WHERE D.var_id = P1
    UNION ALL
    SELECT 2, V_ACC, V_CLA, 'cash paid', 0, SUM(D.dou_funamt) FROM dorvolio_ap_py_det D WHERE D.var_id = P1
    UNION ALL
    SELECT 3, DORVOLIO_FUN_AP_ACC('DISC-AP', '', ''), V_CLA, 'discount received (DISC-AP)', 0, SUM(D.dou_fundisc) FROM dorvolio_ap_py_det D WHERE D.var_id = P1
    UNION ALL
    SELECT 4, CASE A.var_doctype WHEN 'Apply to GL Account' THEN A.var_docid
                                 WHEN 'Prepayment' THEN (SELECT X.var_docid FROM dorvolio_ap_py_det X WHERE X.var_id = A.var_docid ORDER BY X.int_line LIMIT 1)
                                 ELSE V_AP END,
           COALESCE(NULLIF(A.var_claid, ''), V_CLA), CONCAT(A.var_doctype, ' ', COALESCE(A.var_docid, '')), 0, A.dou_funapp
      FROM dorvolio_ap_py_app A WHERE A.var_id = P1;
  ELSE
    INSERT INTO tmp_ap_je
    SELECT 1, D.var_docid, COALESCE(NULLIF(D.var_claid, ''), V_CLA), COALESCE(NULLIF(D.var_desc, ''), 'prepayment'), D.dou_funamt, 0
      FROM dorvolio_ap_py_det D WHERE D.var_id = P1
    UNION ALL
    SELECT 2, V_ACC, V_CLA, 'cash paid', 0, SUM(D.dou_funamt) FROM dorvolio_ap_py_det D WHERE D.var_id = P1;
  END IF;
  CALL DORVOLIO_PRO_AP_JOURNAL('AP-PY', P1, V_DATE, V_REF, V_DESC, P2, V_JID);
  DROP TEMPORARY TABLE IF EXISTS tmp_ap_je;
  UPDATE dorvolio_ap_py SET var_status = 'Posted', int_jid = V_JID, var_post = P2, dat_post = NOW() WHERE var_id = P1;
  CALL DORVOLIO_PRO_UPDATE_PMT_STATUS_AP('AP-PY', P1, '');
END$$

-- Takes the posting of payment P1 away (user P2); P3 = 1 posts it again.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_POST_AP_PY_2`$$
CREATE PROCEDURE `DORVOLIO_PRO_POST_AP_PY_2`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 INT)
BEGIN
  DECLARE V_JID INT;
  SELECT int_jid INTO V_JID FROM dorvolio_ap_py WHERE var_id = P1;
  CALL DORVOLIO_PRO_AP_JOURNAL_DEL(V_JID);
  UPDATE dorvolio_ap_py SET var_status = 'Open', int_jid = NULL, var_post = NULL, dat_post = NULL WHERE var_id = P1 AND var_status <> 'Deleted';
  IF P3 = 1 THEN
    CALL DORVOLIO_PRO_POST_AP_PY_1(P1, P2, -1, -1);
  ELSE
    CALL DORVOLIO_PRO_UPDATE_PMT_STATUS_AP('AP-PY', P1, '');
  END IF;
END$$

DELIMITER ;

DELIMITER $$

-- Defaults of a refund or a payment made from document P3 of type P1 (AP-IN, AP-RET, AP-DN,
-- AP-PY) of vendor P2: T0 the vendor's payment method, T1 the cash account (CASH-PMT to pay a
-- purchase, CASH-RCP to receive a refund), T2 what is still to pay on a purchase, T3 what is
-- still to refund of a credit.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_REFUND_DEF_AP`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_REFUND_DEF_AP`(IN P1 VARCHAR(20), IN P2 VARCHAR(50), IN P3 VARCHAR(50))
BEGIN
  DECLARE V_TYPE VARCHAR(20) DEFAULT IF(P1 = 'AP-IN', 'CASH-PMT', 'CASH-RCP');
  SELECT COALESCE(var_pmttype, '') FROM dorvolio_mt_ven WHERE var_id = P2;
  SELECT A.var_id, COALESCE(A.var_name, '') FROM dorvolio_mt_acc A
   WHERE A.var_id = DORVOLIO_FUN_AP_ACC(V_TYPE, '', '');
  SELECT ROUND(I.dou_net - DORVOLIO_FUN_AP_PY_PAID_AP('AP-IN', I.var_id, 6), 6) FROM dorvolio_ap_in I WHERE I.var_id = P3 AND P1 = 'AP-IN';
  SELECT ROUND(C.dou_net - DORVOLIO_FUN_AP_PY_PAID_AP(P1, C.var_id, 6), 6)
    FROM (SELECT var_id, dou_net FROM dorvolio_ap_ret WHERE var_id = P3 AND P1 = 'AP-RET'
          UNION ALL SELECT var_id, dou_net FROM dorvolio_ap_dn WHERE var_id = P3 AND P1 = 'AP-DN'
          UNION ALL SELECT var_id, dou_net FROM dorvolio_ap_py WHERE var_id = P3 AND P1 = 'AP-PY') C;
END$$

DELIMITER ;

-- Payment and refund procedures the purchase (AP), sales (AR) and cash book (CB) sides share:
-- each side's rows come from its own procedure, chosen by the parameter naming the side.
DELIMITER $$

-- Payment P1 of type P2 (P3 'AP-PY'): T0 the header, T1 its lines in the grid's columns (the
-- purchases paid, or the accounts of a prepayment), T2 how it was made (tin_paid).
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_PY`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_PY`(IN P1 VARCHAR(50), IN P2 VARCHAR(100), IN P3 VARCHAR(20))
BEGIN
  IF P3 = 'AR-PY' THEN
    CALL DORVOLIO_PRO_LOAD_PY_AR(P1, P2);
  ELSEIF P3 = 'CB-CAC' THEN
    CALL DORVOLIO_PRO_LOAD_PY_CB(P1);
  ELSE
    CALL DORVOLIO_PRO_LOAD_PY_AP(P1, P2);
  END IF;
END$$

-- The posted purchases of vendor P1 that payment P2 (or ***NEW***) may pay, oldest first, in the
-- payment grid's columns (T0), and the credits and accounts P2 applies to them (T1, DT_TEMP of
-- AP_PY). P3 'AP-PY'; P4 amount decimals.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_PY_PRESS`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_PY_PRESS`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 VARCHAR(20), IN P4 INT)
BEGIN
  IF P3 = 'AR-PY' THEN
    CALL DORVOLIO_PRO_LOAD_PY_PRESS_AR(P1, P2, P4);
  ELSEIF P3 = 'CB-CAC' THEN
    CALL DORVOLIO_PRO_LOAD_PY_PRESS_CB(P1, P2, P4);
  ELSE
    CALL DORVOLIO_PRO_LOAD_PY_PRESS_AP(P1, P2, P4);
  END IF;
END$$

-- Credits of vendor P1 that payment P2 can apply to purchase P3 (P4 'AP-PY'; P5 decimals):
-- posted returns, debit notes and prepayments with what other payments and refunds left of them.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_PY_APP_PRESS`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_PY_APP_PRESS`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 VARCHAR(50), IN P4 VARCHAR(20), IN P5 INT)
BEGIN
  IF P4 = 'AR-PY' THEN
    CALL DORVOLIO_PRO_LOAD_PY_APP_PRESS_AR(P1, P2, P3, P5);
  ELSE
    CALL DORVOLIO_PRO_LOAD_PY_APP_PRESS_AP(P1, P2, P3, P5);
  END IF;
END$$

DELIMITER ;

-- Receive refund (AP_RF): the vendor pays back a posted purchase return, debit note or
-- prepayment. Grid of AP_RF (and AR_RF, which uses the same): one line a credit.
INSERT IGNORE INTO `dorvolio_sys_grid` (`var_modid`, `var_type`, `int_order`, `var_name`, `var_header`, `int_width`, `tin_visible`, `tin_readonly`, `var_coltype`, `var_format`, `tin_button`) VALUES
  ('AP-RF', 'AP-RF', 0, 'Entry No', 'Entry No', 90, 1, 1, 'TEXT', NULL, 0),
  ('AP-RF', 'AP-RF', 1, 'Reference', 'Reference', 90, 1, 1, 'TEXT', NULL, 0),
  ('AP-RF', 'AP-RF', 2, 'Date', 'Date', 85, 1, 1, 'TEXT', NULL, 0),
  ('AP-RF', 'AP-RF', 3, 'Amount', 'Amount', 90, 1, 1, 'DOUBLE', 'N2', 0),
  ('AP-RF', 'AP-RF', 4, 'Currency', 'Currency', 50, 1, 1, 'TEXT', NULL, 0),
  ('AP-RF', 'AP-RF', 5, 'Balance', 'Balance', 90, 1, 1, 'DOUBLE', 'N2', 0),
  ('AP-RF', 'AP-RF', 6, 'Remaining', 'Remaining', 90, 1, 1, 'DOUBLE', 'N2', 0),
  ('AP-RF', 'AP-RF', 7, 'Description', 'Description', 150, 1, 0, 'TEXT', NULL, 0),
  ('AP-RF', 'AP-RF', 8, 'Applied', 'Applied to GL', 90, 1, 1, 'DOUBLE', 'N2', 0),
  ('AP-RF', 'AP-RF', 9, 'Refund Amount', 'Refund Amount', 90, 1, 0, 'DOUBLE', 'N2', 0),
  ('AP-RF', 'AP-RF', 10, 'Refund', 'Refund', 45, 1, 0, 'CHECK', NULL, 0);

DELIMITER $$

-- The credits of type P_TYPE (Purchase Return, Debit Note, Prepayment) of vendor P_VEN in the
-- grid's columns, oldest first: Balance what payments and other refunds than P_ID left of it,
-- Description, Applied and Refund Amount what refund P_ID takes of it, Remaining what is left
-- after that. P_ONLY 1: only the credits of refund P_ID, else also every posted credit still
-- open. P_DEC amount decimals.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_AP_RF_LINES`$$
CREATE PROCEDURE `DORVOLIO_PRO_AP_RF_LINES`(IN P_VEN VARCHAR(50), IN P_ID VARCHAR(50), IN P_TYPE VARCHAR(100), IN P_DEC INT, IN P_ONLY INT)
BEGIN
  DROP TEMPORARY TABLE IF EXISTS tmp_ap_rf;
  CREATE TEMPORARY TABLE tmp_ap_rf (`Entry No` VARCHAR(50) PRIMARY KEY, `Reference` VARCHAR(255), `Date` DATETIME, `Amount` DOUBLE, `Currency` VARCHAR(10),
    `Balance` DOUBLE, `Remaining` DOUBLE, `Description` VARCHAR(2000), `Applied` DOUBLE, `Refund Amount` DOUBLE, `Refund` TINYINT(1));
  INSERT INTO tmp_ap_rf
  SELECT C.var_id, COALESCE(C.var_ref, ''), C.dat_date, C.dou_net, COALESCE(C.var_cur, ''),
         ROUND(C.dou_net - COALESCE((SELECT SUM(A.dou_app) FROM dorvolio_ap_py_app A INNER JOIN dorvolio_ap_py H ON H.var_id = A.var_id
                                      WHERE A.var_docid = C.var_id AND A.var_doctype = P_TYPE AND H.var_status <> 'Deleted'), 0)
                         - COALESCE((SELECT SUM(R.dou_amt + R.dou_app) FROM dorvolio_ap_rf_1 R INNER JOIN dorvolio_ap_rf H ON H.var_id = R.var_id
                                      WHERE R.var_refid = C.var_id AND H.var_type = P_TYPE AND H.var_status <> 'Deleted' AND H.var_id <> P_ID), 0), COALESCE(P_DEC, 2)),
         0, COALESCE(M.var_desc, ''), COALESCE(M.dou_app, 0), COALESCE(M.dou_amt, 0), COALESCE(M.dou_amt, 0) > 0
    FROM (SELECT var_id, var_ref, dat_date, dou_net, var_cur, var_status FROM dorvolio_ap_ret WHERE var_venid = P_VEN AND P_TYPE = 'Purchase Return'
          UNION ALL SELECT var_id, var_ref, dat_date, dou_net, var_cur, var_status FROM dorvolio_ap_dn WHERE var_venid = P_VEN AND P_TYPE = 'Debit Note'
          UNION ALL SELECT var_id, var_ref, dat_date, dou_net, var_cur, var_status FROM dorvolio_ap_py
                     WHERE var_venid = P_VEN AND var_type = 'Prepayment' AND P_TYPE = 'Prepayment') C
    LEFT JOIN (SELECT var_refid, MIN(var_desc) AS var_desc, SUM(dou_app) AS dou_app, SUM(dou_amt) AS dou_amt
                 FROM dorvolio_ap_rf_1 WHERE var_id = P_ID GROUP BY var_refid) M ON M.var_refid = C.var_id
   WHERE M.var_refid IS NOT NULL OR (P_ONLY = 0 AND C.var_status = 'Posted');
  UPDATE tmp_ap_rf SET `Remaining` = ROUND(`Balance` - `Applied` - `Refund Amount`, COALESCE(P_DEC, 2));
  DELETE FROM tmp_ap_rf WHERE `Balance` <= 0 AND `Applied` + `Refund Amount` = 0;
  SELECT * FROM tmp_ap_rf ORDER BY `Date`, `Entry No`;
  DROP TEMPORARY TABLE IF EXISTS tmp_ap_rf;
END$$

-- The credits of vendor P1 that refund P2 (or ***NEW***) of type P3 can take back (T0, P4
-- decimals) and the accounts it applies them to (T1, dorvolio_ap_rf_2 rows: DT_TEMP of AP_RF).
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_RF_PRESS_AP`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_RF_PRESS_AP`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 VARCHAR(100), IN P4 INT)
BEGIN
  CALL DORVOLIO_PRO_AP_RF_LINES(P1, P2, P3, P4, 0);
  SELECT * FROM dorvolio_ap_rf_2 WHERE var_id = P2 ORDER BY int_line;
END$$

-- Refund P1 (type P2): T0 its credits in the grid's columns, T1 its accounts.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_RF_AP`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_RF_AP`(IN P1 VARCHAR(50), IN P2 VARCHAR(100))
BEGIN
  DECLARE V_VEN VARCHAR(50);
  DECLARE V_TYPE VARCHAR(100);
  DECLARE V_DEC INT;
  SELECT H.var_venid, COALESCE(NULLIF(P2, ''), H.var_type), COALESCE(D.int_amt, 2) INTO V_VEN, V_TYPE, V_DEC
    FROM dorvolio_ap_rf H LEFT JOIN dorvolio_sys_decimal D ON D.var_id = H.var_cur WHERE H.var_id = P1;
  CALL DORVOLIO_PRO_AP_RF_LINES(V_VEN, P1, V_TYPE, V_DEC, 1);
  SELECT * FROM dorvolio_ap_rf_2 WHERE var_id = P1 ORDER BY int_line;
END$$

-- Posts the Open refund P1 for user P2: debit the cash account with the refund and the accounts
-- of dorvolio_ap_rf_2 with what they take, credit what each credit was booked to (the vendor's
-- payables for a return or debit note, the account a prepayment was paid to) with both, all at
-- the refund's rate. The refund becomes Posted and its credits Partially or Fully Paid.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_POST_AP_RF_1`$$
CREATE PROCEDURE `DORVOLIO_PRO_POST_AP_RF_1`(IN P1 VARCHAR(50), IN P2 VARCHAR(50))
BEGIN
  DECLARE V_JID INT;
  DECLARE V_VEN, V_ACC, V_CLA, V_AP VARCHAR(50);
  DECLARE V_TYPE VARCHAR(100);
  DECLARE V_DATE DATETIME;
  DECLARE V_REF VARCHAR(255);
  DECLARE V_DESC VARCHAR(2000);
  IF NOT EXISTS (SELECT 1 FROM dorvolio_ap_rf WHERE var_id = P1 AND var_status = 'Open') THEN
    SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = 'Only an open refund can be posted.';
  END IF;
  SELECT H.var_venid, H.var_accid, COALESCE(H.var_claid, ''), H.var_type, H.dat_date, H.var_ref, H.var_desc
    INTO V_VEN, V_ACC, V_CLA, V_TYPE, V_DATE, V_REF, V_DESC FROM dorvolio_ap_rf H WHERE H.var_id = P1;
  SET V_AP = DORVOLIO_FUN_AP_ACC('AP', V_VEN, (SELECT var_groupid FROM dorvolio_mt_ven WHERE var_id = V_VEN));
  DROP TEMPORARY TABLE IF EXISTS tmp_ap_je;
  CREATE TEMPORARY TABLE tmp_ap_je (int_sort INT, var_accid VARCHAR(50), var_claid VARCHAR(50), var_desc VARCHAR(2000), dou_debit DOUBLE, dou_credit DOUBLE);
  INSERT INTO tmp_ap_je
  SELECT 1, V_ACC, V_CLA, 'cash refunded', SUM(R.dou_funamt), 0 FROM dorvolio_ap_rf_1 R WHERE R.var_id = P1
  UNION ALL
  SELECT 2, G.var_accid, COALESCE(NULLIF(G.var_claid, ''), V_CLA), COALESCE(NULLIF(G.var_desc, ''), CONCAT('applied from ', G.var_refid)), G.dou_funamt, 0
    FROM dorvolio_ap_rf_2 G WHERE G.var_id = P1
  UNION ALL
  SELECT 3, IF(V_TYPE = 'Prepayment', (SELECT X.var_docid FROM dorvolio_ap_py_det X WHERE X.var_id = R.var_refid ORDER BY X.int_line LIMIT 1), V_AP),
         COALESCE(NULLIF(R.var_claid, ''), V_CLA), CONCAT(V_TYPE, ' ', R.var_refid), 0,
         R.dou_funamt + COALESCE((SELECT SUM(G.dou_funamt) FROM dorvolio_ap_rf_2 G WHERE G.var_id = P1 AND G.var_refid = R.var_refid), 0)
    FROM dorvolio_ap_rf_1 R WHERE R.var_id = P1;
  CALL DORVOLIO_PRO_AP_JOURNAL('AP-RF', P1, V_DATE, V_REF, V_DESC, P2, V_JID);
  DROP TEMPORARY TABLE IF EXISTS tmp_ap_je;
  UPDATE dorvolio_ap_rf SET var_status = 'Posted', int_jid = V_JID, var_post = P2, dat_post = NOW() WHERE var_id = P1;
  CALL DORVOLIO_PRO_UPDATE_PMT_STATUS_AP('AP-RF', P1, '');
END$$

-- Takes the posting of refund P1 away (user P2); P3 = 1 posts it again.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_POST_AP_RF_2`$$
CREATE PROCEDURE `DORVOLIO_PRO_POST_AP_RF_2`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 INT)
BEGIN
  DECLARE V_JID INT;
  SELECT int_jid INTO V_JID FROM dorvolio_ap_rf WHERE var_id = P1;
  CALL DORVOLIO_PRO_AP_JOURNAL_DEL(V_JID);
  UPDATE dorvolio_ap_rf SET var_status = 'Open', int_jid = NULL, var_post = NULL, dat_post = NULL WHERE var_id = P1 AND var_status <> 'Deleted';
  IF P3 = 1 THEN
    CALL DORVOLIO_PRO_POST_AP_RF_1(P1, P2);
  ELSE
    CALL DORVOLIO_PRO_UPDATE_PMT_STATUS_AP('AP-RF', P1, '');
  END IF;
END$$

-- The refund procedures AP_RF and AR_RF share: the sales side (P3/P5 1, P4 'AR-RF') goes to
-- its _AR procedure, the purchase side to its _AP one.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_RF`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_RF`(IN P1 VARCHAR(50), IN P2 VARCHAR(100), IN P3 INT)
BEGIN
  IF P3 = 1 THEN
    CALL DORVOLIO_PRO_LOAD_RF_AR(P1, P2);
  ELSE
    CALL DORVOLIO_PRO_LOAD_RF_AP(P1, P2);
  END IF;
END$$

DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_RF_PRESS`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_RF_PRESS`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 VARCHAR(100), IN P4 INT, IN P5 INT)
BEGIN
  IF P5 = 1 THEN
    CALL DORVOLIO_PRO_LOAD_RF_PRESS_AR(P1, P2, P3, P4);
  ELSE
    CALL DORVOLIO_PRO_LOAD_RF_PRESS_AP(P1, P2, P3, P4);
  END IF;
END$$

DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_POST_REFUND_1`$$
CREATE PROCEDURE `DORVOLIO_PRO_POST_REFUND_1`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 INT, IN P4 INT, IN P5 INT)
BEGIN
  IF P5 = 1 THEN
    CALL DORVOLIO_PRO_POST_REFUND_AR_1(P1, P2);
  ELSE
    CALL DORVOLIO_PRO_POST_AP_RF_1(P1, P2);
  END IF;
END$$

DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_POST_REFUND_2`$$
CREATE PROCEDURE `DORVOLIO_PRO_POST_REFUND_2`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 INT, IN P4 VARCHAR(20))
BEGIN
  IF P4 = 'AR-RF' THEN
    CALL DORVOLIO_PRO_POST_REFUND_AR_2(P1, P2, P3);
  ELSE
    CALL DORVOLIO_PRO_POST_AP_RF_2(P1, P2, P3);
  END IF;
END$$

DELIMITER ;

-- ---------------------------------------------------------------------------------------------
-- Due instalments to collect (007_Lib2/src/AR_PY_SD_PAY.vb, a tile of the home screen SYS_HOME):
-- the unpaid instalments of the posted invoices due by P4, of customer P2 and invoice P3 ('' =
-- all; P1 the user). In invoice and instalment order: the window refuses to pay an instalment
-- while an earlier one of the same invoice is listed above it.
-- ---------------------------------------------------------------------------------------------
DELIMITER $$
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_REMINDER_FOR_PAY`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_REMINDER_FOR_PAY`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 VARCHAR(50), IN P4 DATE)
BEGIN
  SELECT T.var_id AS `Invoice No`, D.int_line AS `Payment No`, D.dat_date AS `Due Date`, T.var_cusid AS `Customer ID`,
         COALESCE(C.var_name, '') AS `Customer Name`, D.dou_total AS `Amount`, D.dou_paid + D.dou_wave AS `Paid`,
         D.dou_total - D.dou_paid - D.dou_wave AS `Balance`
    FROM dorvolio_ar_py_sd_det D INNER JOIN dorvolio_ar_in T ON T.var_id = D.var_id
         LEFT JOIN dorvolio_mt_cus C ON C.var_id = T.var_cusid
   WHERE T.var_status = 'Posted' AND D.dou_paid + D.dou_wave < D.dou_total AND DATE(D.dat_date) <= P4
     AND D.int_id = (SELECT MAX(X.int_id) FROM dorvolio_ar_py_sd_det X WHERE X.var_id = D.var_id)
     AND (COALESCE(P2, '') = '' OR T.var_cusid = P2) AND (COALESCE(P3, '') = '' OR T.var_id = P3)
   ORDER BY T.var_id, D.dat_date, D.int_line;
END$$
DELIMITER ;

-- ===== AR: receipts settle each line's cash, discount and credit applied =====

DELIMITER $$

-- Posts the Open receipt P1 for user P2 (P3, P4 -1) as before; the receivable settled is each line's
-- cash, discount and credit applied (a receipt taken with the invoice, AR_IN_PY, keeps no net).
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_POST_AR_PY_1`$$
CREATE PROCEDURE `DORVOLIO_PRO_POST_AR_PY_1`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 INT, IN P4 INT)
BEGIN
  DECLARE V_TYPE, V_CUS, V_CUSGRO, V_ACC, V_CLA VARCHAR(100);
  DECLARE V_DATE DATETIME;
  DECLARE V_JID INT;
  SELECT H.var_type, H.var_cusid, COALESCE(C.var_groupid, ''), H.var_accid, COALESCE(H.var_claid, ''), H.dat_date
    INTO V_TYPE, V_CUS, V_CUSGRO, V_ACC, V_CLA, V_DATE
    FROM dorvolio_ar_py H LEFT JOIN dorvolio_mt_cus C ON C.var_id = H.var_cusid
   WHERE H.var_id = P1 AND H.var_status = 'Open';
  IF V_CUS IS NULL THEN
    SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = 'Only an Open receipt can be posted.';
  END IF;
  DROP TEMPORARY TABLE IF EXISTS dorvolio_tmp_ar_je;
  CREATE TEMPORARY TABLE dorvolio_tmp_ar_je (int_sort INT, var_accid VARCHAR(50), var_desc VARCHAR(2000), var_claid VARCHAR(50), dou_debit DOUBLE, dou_credit DOUBLE);
  IF V_TYPE = 'Apply to Sale Invoice' THEN
    INSERT INTO dorvolio_tmp_ar_je
    SELECT 1, V_ACC, CONCAT('Receipt ', P1), V_CLA, SUM(dou_funamt), 0 FROM dorvolio_ar_py_det WHERE var_id = P1
    UNION ALL SELECT 2, DORVOLIO_FUN_AR_ACC('DISC-AR', '', ''), 'Discount allowed', V_CLA, SUM(dou_fundisc), 0 FROM dorvolio_ar_py_det WHERE var_id = P1
    UNION ALL SELECT 3, IF(A.var_doctype = 'Apply to GL Account', A.var_docid,
                           IF(A.var_doctype = 'Prepayment', (SELECT var_accid FROM dorvolio_ar_py WHERE var_id = A.var_docid), DORVOLIO_FUN_AR_ACC('AR', V_CUS, V_CUSGRO))),
                     CONCAT(A.var_doctype, ' ', A.var_docid), COALESCE(A.var_claid, V_CLA), A.dou_funapp, 0
                FROM dorvolio_ar_py_app A WHERE A.var_id = P1
    UNION ALL SELECT 4, DORVOLIO_FUN_AR_ACC('AR', V_CUS, V_CUSGRO), CONCAT('Receipt ', P1), V_CLA, 0, SUM(dou_funamt + dou_fundisc + dou_funapp) FROM dorvolio_ar_py_det WHERE var_id = P1;
  ELSE
    INSERT INTO dorvolio_tmp_ar_je
    SELECT 1, var_accid, COALESCE(NULLIF(var_desc, ''), CONCAT('Receipt ', P1)), var_claid, dou_funamt, 0 FROM dorvolio_ar_py_det WHERE var_id = P1
    UNION ALL SELECT 2, V_ACC, CONCAT('Prepayment ', P1), V_CLA, 0, SUM(dou_funamt) FROM dorvolio_ar_py_det WHERE var_id = P1;
  END IF;
  CALL DORVOLIO_PRO_AR_JOURNAL('AR-PY', P1, V_DATE, CONCAT('Receipt ', P1, ' from ', V_CUS), P2, V_JID);
  DROP TEMPORARY TABLE IF EXISTS dorvolio_tmp_ar_je;
  UPDATE dorvolio_ar_py SET var_status = 'Posted', int_jid = V_JID, var_post = P2, dat_post = NOW() WHERE var_id = P1;
  CALL DORVOLIO_PRO_UPDATE_PMT_STATUS_AR('AR-PY', P1);
END$$

DELIMITER ;

-- ===== AR: pay refund (AR_RF) lines, loading and posting; refunds in payment status =====

-- Pay refund (AR_RF): the customer is paid back a posted sales return, credit note or
-- prepayment, or its credit is applied to GL accounts. AR_RF uses the grid of AP_RF
-- (GridProperty "AP-RF": Entry No, Reference, Date, Amount, Currency, Balance, Remaining,
-- Description, Applied, Refund Amount, Refund).

DELIMITER $$

-- The credits of type P_TYPE (Sale Return, Credit Note, Prepayment) of customer P_CUS in the
-- grid's columns, oldest first: Balance what receipts and other refunds than P_ID left of it,
-- Description, Applied and Refund Amount what refund P_ID takes of it, Remaining what is left
-- after that. P_ONLY 1: only the credits of refund P_ID, else also every posted credit still
-- open. P_DEC amount decimals.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_AR_RF_LINES`$$
CREATE PROCEDURE `DORVOLIO_PRO_AR_RF_LINES`(IN P_CUS VARCHAR(50), IN P_ID VARCHAR(50), IN P_TYPE VARCHAR(100), IN P_DEC INT, IN P_ONLY INT)
BEGIN
  DROP TEMPORARY TABLE IF EXISTS dorvolio_tmp_ar_rf;
  CREATE TEMPORARY TABLE dorvolio_tmp_ar_rf (`Entry No` VARCHAR(50) PRIMARY KEY, `Reference` VARCHAR(255), `Date` DATETIME, `Amount` DOUBLE, `Currency` VARCHAR(10),
    `Balance` DOUBLE, `Remaining` DOUBLE, `Description` VARCHAR(2000), `Applied` DOUBLE, `Refund Amount` DOUBLE, `Refund` TINYINT(1));
  INSERT INTO dorvolio_tmp_ar_rf
  SELECT C.var_id, COALESCE(C.var_ref, ''), C.dat_date, C.dou_net, COALESCE(C.var_cur, ''),
         ROUND(C.dou_net - COALESCE((SELECT SUM(A.dou_app) FROM dorvolio_ar_py_app A INNER JOIN dorvolio_ar_py H ON H.var_id = A.var_id
                                      WHERE A.var_docid = C.var_id AND A.var_doctype IN (P_TYPE, IF(P_TYPE = 'Sale Return', 'Sales Return', P_TYPE))
                                        AND H.var_status <> 'Deleted'), 0)
                         - COALESCE((SELECT SUM(R.dou_amt + R.dou_app) FROM dorvolio_ar_rf_1 R INNER JOIN dorvolio_ar_rf H ON H.var_id = R.var_id
                                      WHERE R.var_refid = C.var_id AND H.var_type = P_TYPE AND H.var_status <> 'Deleted' AND H.var_id <> P_ID), 0), COALESCE(P_DEC, 2)),
         0, COALESCE(M.var_desc, ''), COALESCE(M.dou_app, 0), COALESCE(M.dou_amt, 0), COALESCE(M.dou_amt, 0) > 0
    FROM (SELECT var_id, var_ref, dat_date, dou_net, var_cur, var_status FROM dorvolio_ar_ret WHERE var_cusid = P_CUS AND P_TYPE = 'Sale Return'
          UNION ALL SELECT var_id, var_ref, dat_date, dou_net, var_cur, var_status FROM dorvolio_ar_cn WHERE var_cusid = P_CUS AND P_TYPE = 'Credit Note'
          UNION ALL SELECT var_id, var_ref, dat_date, COALESCE(NULLIF(dou_net, 0), dou_amt), var_cur, var_status FROM dorvolio_ar_py
                     WHERE var_cusid = P_CUS AND var_type = 'Prepayment' AND P_TYPE = 'Prepayment') C
    LEFT JOIN (SELECT var_refid, MIN(var_desc) AS var_desc, SUM(dou_app) AS dou_app, SUM(dou_amt) AS dou_amt
                 FROM dorvolio_ar_rf_1 WHERE var_id = P_ID GROUP BY var_refid) M ON M.var_refid = C.var_id
   WHERE M.var_refid IS NOT NULL OR (P_ONLY = 0 AND C.var_status = 'Posted');
  UPDATE dorvolio_tmp_ar_rf SET `Remaining` = ROUND(`Balance` - `Applied` - `Refund Amount`, COALESCE(P_DEC, 2));
  DELETE FROM dorvolio_tmp_ar_rf WHERE `Balance` <= 0 AND `Applied` + `Refund Amount` = 0;
  SELECT * FROM dorvolio_tmp_ar_rf ORDER BY `Date`, `Entry No`;
  DROP TEMPORARY TABLE IF EXISTS dorvolio_tmp_ar_rf;
END$$

-- The credits of customer P1 that refund P2 (or ***NEW***) of type P3 can take back (T0, P4
-- decimals) and the accounts it applies them to (T1, dorvolio_ar_rf_2 rows: DT_TEMP of AR_RF).
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_RF_PRESS_AR`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_RF_PRESS_AR`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 VARCHAR(100), IN P4 INT)
BEGIN
  CALL DORVOLIO_PRO_AR_RF_LINES(P1, P2, P3, P4, 0);
  SELECT * FROM dorvolio_ar_rf_2 WHERE var_id = P2 ORDER BY int_line;
END$$

-- Refund P1 (type P2): T0 its credits in the grid's columns, T1 its accounts.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_RF_AR`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_RF_AR`(IN P1 VARCHAR(50), IN P2 VARCHAR(100))
BEGIN
  DECLARE V_CUS VARCHAR(50);
  DECLARE V_TYPE VARCHAR(100);
  DECLARE V_DEC INT;
  SELECT H.var_cusid, COALESCE(NULLIF(P2, ''), H.var_type), COALESCE(D.int_amt, 2) INTO V_CUS, V_TYPE, V_DEC
    FROM dorvolio_ar_rf H LEFT JOIN dorvolio_sys_decimal D ON D.var_id = H.var_cur WHERE H.var_id = P1;
  CALL DORVOLIO_PRO_AR_RF_LINES(V_CUS, P1, V_TYPE, V_DEC, 1);
  SELECT * FROM dorvolio_ar_rf_2 WHERE var_id = P1 ORDER BY int_line;
END$$

-- Posts the Open refund P1 for user P2: credit the cash account with the refund and the
-- accounts of dorvolio_ar_rf_2 with what they take, debit what each credit was booked to (the
-- customer's receivable for a return or credit note, the account a prepayment was received on)
-- with both, all at the refund's rate. The refund becomes Posted and its credits Partially or
-- Fully Paid.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_POST_REFUND_AR_1`$$
CREATE PROCEDURE `DORVOLIO_PRO_POST_REFUND_AR_1`(IN P1 VARCHAR(50), IN P2 VARCHAR(50))
BEGIN
  DECLARE V_JID INT;
  DECLARE V_CUS, V_ACC, V_CLA, V_AR VARCHAR(50);
  DECLARE V_TYPE VARCHAR(100);
  DECLARE V_DATE DATETIME;
  IF NOT EXISTS (SELECT 1 FROM dorvolio_ar_rf WHERE var_id = P1 AND var_status = 'Open') THEN
    SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = 'Only an Open refund can be posted.';
  END IF;
  SELECT H.var_cusid, H.var_accid, COALESCE(H.var_claid, ''), H.var_type, H.dat_date
    INTO V_CUS, V_ACC, V_CLA, V_TYPE, V_DATE FROM dorvolio_ar_rf H WHERE H.var_id = P1;
  SET V_AR = DORVOLIO_FUN_AR_ACC('AR', V_CUS, (SELECT var_groupid FROM dorvolio_mt_cus WHERE var_id = V_CUS));
  DROP TEMPORARY TABLE IF EXISTS dorvolio_tmp_ar_je;
  CREATE TEMPORARY TABLE dorvolio_tmp_ar_je (int_sort INT, var_accid VARCHAR(50), var_desc VARCHAR(2000), var_claid VARCHAR(50), dou_debit DOUBLE, dou_credit DOUBLE);
  INSERT INTO dorvolio_tmp_ar_je
  SELECT 1, IF(V_TYPE = 'Prepayment', (SELECT X.var_accid FROM dorvolio_ar_py X WHERE X.var_id = R.var_refid), V_AR),
         CONCAT(V_TYPE, ' ', R.var_refid), COALESCE(NULLIF(R.var_claid, ''), V_CLA),
         R.dou_funamt + COALESCE((SELECT SUM(G.dou_funamt) FROM dorvolio_ar_rf_2 G WHERE G.var_id = P1 AND G.var_refid = R.var_refid), 0), 0
    FROM dorvolio_ar_rf_1 R WHERE R.var_id = P1
  UNION ALL
  SELECT 2, G.var_accid, COALESCE(NULLIF(G.var_desc, ''), CONCAT('applied from ', G.var_refid)), COALESCE(NULLIF(G.var_claid, ''), V_CLA), 0, G.dou_funamt
    FROM dorvolio_ar_rf_2 G WHERE G.var_id = P1
  UNION ALL
  SELECT 3, V_ACC, CONCAT('Refund ', P1), V_CLA, 0, SUM(R.dou_funamt) FROM dorvolio_ar_rf_1 R WHERE R.var_id = P1;
  CALL DORVOLIO_PRO_AR_JOURNAL('AR-RF', P1, V_DATE, CONCAT('Refund ', P1, ' to ', V_CUS), P2, V_JID);
  DROP TEMPORARY TABLE IF EXISTS dorvolio_tmp_ar_je;
  UPDATE dorvolio_ar_rf SET var_status = 'Posted', int_jid = V_JID, var_post = P2, dat_post = NOW() WHERE var_id = P1;
  CALL DORVOLIO_PRO_UPDATE_PMT_STATUS_AR('AR-RF', P1);
END$$

-- Takes the posting of refund P1 away (user P2); P3 = 1 posts it again.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_POST_REFUND_AR_2`$$
CREATE PROCEDURE `DORVOLIO_PRO_POST_REFUND_AR_2`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 INT)
BEGIN
  CALL DORVOLIO_PRO_AR_UNPOST('AR-RF', P1);
  UPDATE dorvolio_ar_rf SET var_status = 'Open', int_jid = NULL, var_post = NULL, dat_post = NULL WHERE var_id = P1 AND var_status <> 'Deleted';
  IF P3 = 1 THEN
    CALL DORVOLIO_PRO_POST_REFUND_AR_1(P1, P2);
  ELSE
    CALL DORVOLIO_PRO_UPDATE_PMT_STATUS_AR('AR-RF', P1);
  END IF;
END$$

-- Payment status of sales document P2 of module P1 as before; a refund (AR-RF) passes the
-- question on to the returns and credit notes it pays back.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_UPDATE_PMT_STATUS_AR`$$
CREATE PROCEDURE `DORVOLIO_PRO_UPDATE_PMT_STATUS_AR`(IN P1 VARCHAR(20), IN P2 VARCHAR(50))
BEGIN
  DECLARE V_DONE INT DEFAULT 0;
  DECLARE V_TYPE VARCHAR(20);
  DECLARE V_DOC VARCHAR(50);
  DECLARE C CURSOR FOR
    SELECT 'AR-IN', var_docid FROM dorvolio_ar_py_det WHERE P1 = 'AR-PY' AND var_id = P2 AND COALESCE(var_docid, '') <> ''
    UNION SELECT IF(var_doctype = 'Sales Return', 'AR-RET', 'AR-CN'), var_docid FROM dorvolio_ar_py_app
     WHERE P1 = 'AR-PY' AND var_id = P2 AND var_doctype IN ('Sales Return', 'Credit Note')
    UNION SELECT 'AR-IN', var_num FROM dorvolio_ar_py_app WHERE P1 = 'AR-PY' AND var_id = P2 AND COALESCE(var_num, '') <> ''
    UNION SELECT CONCAT('#', var_potype), var_poid FROM dorvolio_ar_in_det
     WHERE P1 = 'AR-IN' AND var_id = P2 AND var_potype IN ('AR-QUO', 'AR-SO') AND COALESCE(var_poid, '') <> ''
    UNION SELECT CASE H.var_type WHEN 'Credit Note' THEN 'AR-CN' WHEN 'Prepayment' THEN '-' ELSE 'AR-RET' END, R.var_refid
      FROM dorvolio_ar_rf_1 R INNER JOIN dorvolio_ar_rf H ON H.var_id = R.var_id WHERE P1 = 'AR-RF' AND R.var_id = P2;
  DECLARE CONTINUE HANDLER FOR NOT FOUND SET V_DONE = 1;
  SET @@SESSION.max_sp_recursion_depth = 4;
  IF P1 NOT IN ('AR-PY', 'AR-RF', '-') THEN
    SET @PAID = DORVOLIO_FUN_AR_PY_PAID(P1, P2, 6);
    SET @S = NULL;
    SET @SQL = CONCAT('SELECT IF(? <= 0, ''Unpaid'', IF(? >= ROUND(dou_net, 6) - 0.000001, ''Fully Paid'', ''Partially Paid'')) INTO @S FROM ',
                      IF(P1 = 'AR-RET', 'dorvolio_ar_ret', IF(P1 = 'AR-CN', 'dorvolio_ar_cn', 'dorvolio_ar_in')), ' WHERE var_id = ?');
    SET @ID = P2;
    PREPARE S FROM @SQL;
    EXECUTE S USING @PAID, @PAID, @ID;
    DEALLOCATE PREPARE S;
    SET @SQL = CONCAT('UPDATE ', IF(P1 = 'AR-RET', 'dorvolio_ar_ret', IF(P1 = 'AR-CN', 'dorvolio_ar_cn', 'dorvolio_ar_in')),
                      ' SET var_pmtstatus = @S WHERE var_id = ?');
    PREPARE S FROM @SQL;
    EXECUTE S USING @ID;
    DEALLOCATE PREPARE S;
  END IF;
  OPEN C;
  L: LOOP
    FETCH C INTO V_TYPE, V_DOC;
    IF V_DONE = 1 THEN LEAVE L; END IF;
    IF V_TYPE = '-' THEN
      ITERATE L;
    ELSEIF V_TYPE LIKE '#%' THEN
      CALL DORVOLIO_PRO_UPDATE_PMT_STATUS_1_AR(SUBSTRING(V_TYPE, 2), V_DOC);
    ELSE
      CALL DORVOLIO_PRO_UPDATE_PMT_STATUS_AR(V_TYPE, V_DOC);
    END IF;
  END LOOP;
  CLOSE C;
END$$


-- What has been received or applied on sales document P2 of module P1 as before; a refund's
-- amount applied to accounts also uses up the credit it comes from.
DROP FUNCTION IF EXISTS `DORVOLIO_FUN_AR_PY_PAID`$$
CREATE FUNCTION `DORVOLIO_FUN_AR_PY_PAID`(P1 VARCHAR(20), P2 VARCHAR(50), P3 INT) RETURNS DOUBLE
BEGIN
  DECLARE V DOUBLE DEFAULT 0;
  IF P1 = 'AR-IN' THEN
    SELECT COALESCE(SUM(D.dou_amt + D.dou_app + D.dou_disc), 0) INTO V
      FROM dorvolio_ar_py_det D INNER JOIN dorvolio_ar_py H ON H.var_id = D.var_id
     WHERE D.var_docid = P2 AND H.var_status <> 'Deleted';
  ELSEIF P1 IN ('AR-RET', 'AR-CN') THEN
    SELECT COALESCE(SUM(A.dou_app), 0) INTO V
      FROM dorvolio_ar_py_app A INNER JOIN dorvolio_ar_py H ON H.var_id = A.var_id
     WHERE A.var_docid = P2 AND A.var_doctype IN ('Sale Return', 'Sales Return', 'Credit Note') AND H.var_status <> 'Deleted';
    SET V = V + COALESCE((SELECT SUM(R.dou_amt + R.dou_app) FROM dorvolio_ar_rf_1 R INNER JOIN dorvolio_ar_rf H ON H.var_id = R.var_id
                           WHERE R.var_refid = P2 AND H.var_status <> 'Deleted'), 0);
  ELSEIF P1 = 'AR-PY' THEN
    SELECT COALESCE(SUM(A.dou_app), 0) INTO V
      FROM dorvolio_ar_py_app A INNER JOIN dorvolio_ar_py H ON H.var_id = A.var_id
     WHERE A.var_docid = P2 AND A.var_doctype = 'Prepayment' AND H.var_status <> 'Deleted';
    SET V = V + COALESCE((SELECT SUM(R.dou_amt + R.dou_app) FROM dorvolio_ar_rf_1 R INNER JOIN dorvolio_ar_rf H ON H.var_id = R.var_id
                           WHERE R.var_refid = P2 AND H.var_status <> 'Deleted'), 0);
  ELSEIF P1 = 'AR-PY-SD1' THEN
    SELECT COALESCE(MAX(I.dou_net), 0) - COALESCE(SUM(IF(H.tin_paid_sd = 1, 0, D.dou_amt + D.dou_app + D.dou_disc)), 0) INTO V
      FROM dorvolio_ar_in I LEFT JOIN dorvolio_ar_py_det D ON D.var_docid = I.var_id
      LEFT JOIN dorvolio_ar_py H ON H.var_id = D.var_id AND H.var_status <> 'Deleted'
     WHERE I.var_id = P2 AND (D.var_id IS NULL OR H.var_id IS NOT NULL);
  END IF;
  RETURN ROUND(V, COALESCE(P3, 2));
END$$


DELIMITER ;

-- ===== AR: shipments (AR_SM, AR_SM_LIS): documents to ship, their lines; LOAD_ORDER sends every AR-% to _LOAD_ORDER_AR_ALL =====

DELIMITER $$

-- The item lines of the posted sales documents (P_TYPE AR-IN, AR-RET or AR-CN) listed in P_IDS
-- ('A','B', or one id) in the columns of the shipment grid (AR_SM): document, line, item,
-- description, unit, quantity (with FOC), shipped by other shipments than P_SM, and to ship now
-- (what is left).
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_AR_SM_LINES`$$
CREATE PROCEDURE `DORVOLIO_PRO_AR_SM_LINES`(IN P_TYPE VARCHAR(20), IN P_IDS TEXT, IN P_SM VARCHAR(50))
BEGIN
  DECLARE V_IDS TEXT DEFAULT REPLACE(REPLACE(COALESCE(P_IDS, ''), '''', ''), ' ', '');
  SELECT L.var_id AS `Document`, L.int_line AS `Line`, L.var_itemid AS `Item Id`, COALESCE(L.txt_desc, '') AS `Description`,
         COALESCE(L.var_uomid, '') AS `Uom Id`, L.dou_qty AS `Qty`,
         COALESCE(S.dou_qty, 0) AS `Shipped`, GREATEST(ROUND(L.dou_qty - COALESCE(S.dou_qty, 0), 6), 0) AS `Ship Now`
    FROM (SELECT D.var_id, D.int_line, D.var_itemid, D.txt_desc, D.var_uomid, D.dou_qty + D.dou_foc AS dou_qty
            FROM dorvolio_ar_in_det D WHERE P_TYPE = 'AR-IN' AND FIND_IN_SET(D.var_id, V_IDS) AND COALESCE(D.var_uomid, '') <> ''
          UNION ALL
          SELECT D.var_id, D.int_line, D.var_itemid, D.txt_desc, D.var_uomid, D.dou_qty + D.dou_foc
            FROM dorvolio_ar_ret_det D WHERE P_TYPE = 'AR-RET' AND FIND_IN_SET(D.var_id, V_IDS)
          UNION ALL
          SELECT D.var_id, D.int_line, D.var_itemid, D.txt_desc, D.var_uomid, D.dou_qty + D.dou_foc
            FROM dorvolio_ar_cn_det D WHERE P_TYPE = 'AR-CN' AND FIND_IN_SET(D.var_id, V_IDS) AND COALESCE(D.var_itemid, '') <> '') L
    LEFT JOIN (SELECT T.var_poid, T.int_poline, SUM(T.dou_qty) AS dou_qty
                 FROM dorvolio_ar_sm_det T INNER JOIN dorvolio_ar_sm H ON H.var_id = T.var_id
                WHERE H.var_type = P_TYPE AND H.var_status <> 'Deleted' AND H.var_id <> COALESCE(P_SM, '')
                GROUP BY T.var_poid, T.int_poline) S ON S.var_poid = L.var_id AND S.int_poline = L.int_line
   ORDER BY L.var_id, L.int_line;
END$$


-- Documents to ship (AR_SM_LIS; P1 'AR-SM'): the posted sales invoices, returns and credit notes
-- with item lines, of customer P2 (all when blank), dated between dat_df and dat_dt unless the
-- range var_range is All, whose shipping is P3 (All, Unshipped, Partially Shipped, Fully
-- Shipped): type, number, reference, date, customer, amount and shipping status.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_DIALOG_ORDER`$$
CREATE PROCEDURE `DORVOLIO_PRO_DIALOG_ORDER`(IN var_column VARCHAR(100), IN var_range VARCHAR(50), IN dat_df DATETIME, IN dat_dt DATETIME,
                                            IN P1 VARCHAR(20), IN P2 VARCHAR(50), IN P3 VARCHAR(50), IN P4 VARCHAR(255))
BEGIN
  SELECT X.* FROM (
    SELECT D.typ AS `Type`, D.var_id AS `Entry No`, COALESCE(D.var_ref, '') AS `Reference`, D.dat_date AS `Date`,
           D.var_cusid AS `Customer Id`, COALESCE(C.var_name, '') AS `Customer Name`, D.dou_net AS `Amount`,
           CASE WHEN COALESCE(S.dou_qty, 0) <= 0 THEN 'Unshipped' WHEN S.dou_qty >= Q.dou_qty - 0.000001 THEN 'Fully Shipped' ELSE 'Partially Shipped' END AS `Ship Status`
      FROM (SELECT 'AR-IN' AS typ, var_id, var_ref, dat_date, var_cusid, dou_net FROM dorvolio_ar_in WHERE var_status = 'Posted' AND var_type <> 'Apply to GL Account'
            UNION ALL SELECT 'AR-RET', var_id, var_ref, dat_date, var_cusid, dou_net FROM dorvolio_ar_ret WHERE var_status = 'Posted'
            UNION ALL SELECT 'AR-CN', var_id, var_ref, dat_date, var_cusid, dou_net FROM dorvolio_ar_cn WHERE var_status = 'Posted' AND var_type <> 'Apply to GL Account') D
      INNER JOIN (SELECT 'AR-IN' AS typ, var_id, SUM(dou_qty + dou_foc) AS dou_qty FROM dorvolio_ar_in_det GROUP BY var_id
                  UNION ALL SELECT 'AR-RET', var_id, SUM(dou_qty + dou_foc) FROM dorvolio_ar_ret_det GROUP BY var_id
                  UNION ALL SELECT 'AR-CN', var_id, SUM(dou_qty + dou_foc) FROM dorvolio_ar_cn_det WHERE COALESCE(var_itemid, '') <> '' GROUP BY var_id) Q
              ON Q.typ = D.typ AND Q.var_id = D.var_id AND Q.dou_qty > 0
      LEFT JOIN (SELECT H.var_type, T.var_poid, SUM(T.dou_qty) AS dou_qty FROM dorvolio_ar_sm_det T INNER JOIN dorvolio_ar_sm H ON H.var_id = T.var_id
                  WHERE H.var_status <> 'Deleted' GROUP BY H.var_type, T.var_poid) S ON S.var_type = D.typ AND S.var_poid = D.var_id
      LEFT JOIN dorvolio_mt_cus C ON C.var_id = D.var_cusid
     WHERE COALESCE(P1, 'AR-SM') = 'AR-SM' AND (COALESCE(P2, '') = '' OR D.var_cusid = P2)
       AND (COALESCE(var_range, 'All') IN ('All', '') OR DATE(D.dat_date) BETWEEN DATE(dat_df) AND DATE(dat_dt))) X
   WHERE COALESCE(P3, 'All') IN ('All', '') OR X.`Ship Status` = P3
   ORDER BY X.`Date`, X.`Entry No`;
END$$

DELIMITER ;

DELIMITER $$

-- The purchase branch first as before; every sales P1 goes to _LOAD_ORDER_AR_ALL.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_ORDER`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_ORDER`(IN P1 VARCHAR(20), IN P2 TEXT, IN P3 VARCHAR(255), IN P4 VARCHAR(10))
BEGIN
  IF P1 LIKE 'AP-%' THEN
    CALL DORVOLIO_PRO_LOAD_ORDER_AP(P1, P2, P3, P4);
  ELSE
    BEGIN
      IF P1 LIKE 'AR-%' THEN
        CALL DORVOLIO_PRO_LOAD_ORDER_AR_ALL(P1, P2, P3, P4);
      END IF;
    END;
  END IF;
END$$

DELIMITER ;

-- ---------------------------------------------------------------------------------------------
-- Settings. General Setting's default-account grid: the account column is named
-- `Account Id`, the name its lookup button and F12 list answer to (MT_GEN_SET, FL_ACC_SET_DEF).
DELIMITER $$
-- General settings: T0 default accounts (caption, account, name, mapping type, module, group,
-- group line, required), T1 additional COGS types, T2 settings, T3 hierarchy levels, T4 the
-- account groups.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_MT_GEN_SET`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_MT_GEN_SET`()
BEGIN
  SELECT COALESCE(D.var_name, D.var_id) AS `Account Setting`, COALESCE(S.var_accid, '') AS `Account Id`,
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
DELIMITER ;

-- Where each master is used (SysInUsed), run again now that the document tables of the later
-- blocks exist (same statement as the masters block).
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

-- Change key of a vendor or employee also moves its odd-term and T&C templates (kept in var_cusid with their type).
DELIMITER $$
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
    UPDATE dorvolio_mt_tem_tc SET var_cusid = P3 WHERE var_cusid = P4 AND P2 <> 'var_cusid' AND var_type = IF(P2 = 'var_venid', 'Vendor', 'Employee');
    UPDATE dorvolio_mt_tem_odd SET var_cusid = P3 WHERE var_cusid = P4 AND P2 <> 'var_cusid' AND var_type = IF(P2 = 'var_venid', 'Vendor', 'Employee');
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


-- AR sales return (AR_RET): grid, lines from the sale, posting.
INSERT IGNORE INTO `dorvolio_sys_grid` (`var_modid`, `var_type`, `int_order`, `var_name`, `var_header`, `int_width`, `tin_visible`, `tin_readonly`, `var_coltype`, `var_format`, `tin_button`) VALUES
  ('AR-RET', 'General Item Sale', 0, 'Item Id', 'Item Id', 90, 1, 1, 'TEXT', NULL, 0),
  ('AR-RET', 'General Item Sale', 1, 'Item Name', 'Item Name', 160, 1, 1, 'TEXT', NULL, 0),
  ('AR-RET', 'General Item Sale', 2, 'Description', 'Description', 160, 1, 0, 'TEXT', NULL, 0),
  ('AR-RET', 'General Item Sale', 3, 'Location Id', 'Location', 80, 1, 0, 'TEXT', NULL, 1),
  ('AR-RET', 'General Item Sale', 4, 'Class Id', 'Class', 70, 1, 0, 'TEXT', NULL, 1),
  ('AR-RET', 'General Item Sale', 5, 'Uom Id', 'Unit', 60, 1, 1, 'TEXT', NULL, 0),
  ('AR-RET', 'General Item Sale', 6, 'Qty', 'Qty', 70, 1, 0, 'DOUBLE', 'N2', 0),
  ('AR-RET', 'General Item Sale', 7, 'Price', 'Unit Price', 80, 1, 0, 'DOUBLE', 'N2', 0),
  ('AR-RET', 'General Item Sale', 8, 'Amount', 'Amount', 90, 1, 0, 'DOUBLE', 'N2', 0),
  ('AR-RET', 'General Item Sale', 9, 'Disc %', 'Disc %', 55, 1, 0, 'DOUBLE', 'N2', 0),
  ('AR-RET', 'General Item Sale', 10, 'Disc', 'Disc', 70, 1, 0, 'DOUBLE', 'N2', 0),
  ('AR-RET', 'General Item Sale', 11, 'Net', 'Net Amount', 90, 1, 1, 'DOUBLE', 'N2', 0),
  ('AR-RET', 'General Item Sale', 12, 'FOC', 'FOC', 55, 1, 0, 'DOUBLE', 'N2', 0),
  ('AR-RET', 'General Item Sale', 13, 'VAT', 'VAT', 40, 1, 0, 'CHECK', NULL, 0),
  ('AR-RET', 'General Item Sale', 14, 'WHT', 'ST', 40, 1, 0, 'CHECK', NULL, 0),
  ('AR-RET', 'General Item Sale', 15, 'Lot', 'Lot', 40, 0, 1, 'INTEGER', NULL, 0),
  ('AR-RET', 'General Item Sale', 16, 'Lot Number', 'Lot Number', 90, 1, 1, 'TEXT', NULL, 0),
  ('AR-RET', 'General Item Sale', 17, 'Line', 'Line', 40, 0, 1, 'INTEGER', NULL, 0),
  ('AR-RET', 'General Item Sale', 18, 'Num', 'Invoice', 80, 1, 1, 'TEXT', NULL, 0),
  ('AR-RET', 'General Item Sale', 19, 'Order Qty', 'Returnable Qty', 70, 1, 1, 'DOUBLE', 'N2', 0),
  ('AR-RET', 'General Item Sale', 20, 'Order FOC', 'Returnable FOC', 70, 0, 1, 'DOUBLE', 'N2', 0),
  ('AR-RET', 'General Item Sale', 21, 'NumType', 'Source Type', 60, 0, 1, 'TEXT', NULL, 0),
  ('AR-RET', 'General Item Sale', 22, 'Cost', 'Unit Cost', 80, 0, 1, 'DOUBLE', 'N2', 0),
  ('AR-RET', 'General Item Sale', 23, 'Sold Qty', 'Sold Qty', 70, 0, 1, 'DOUBLE', 'N2', 0),
  ('AR-RET', 'General Item Sale', 24, 'Sold FOC', 'Sold FOC', 70, 0, 1, 'DOUBLE', 'N2', 0),
  ('AR-RET', 'General Item Sale', 25, 'Job No.', 'Job No.', 70, 1, 0, 'TEXT', NULL, 1),
  ('AR-RET', 'General Item Sale', 26, 'Job Task No.', 'Job Task No.', 60, 1, 0, 'INTEGER', NULL, 1),
  ('AR-RET', 'General Item Sale', 27, 'Job Planning Line No.', 'Job Planning Line No.', 60, 1, 0, 'INTEGER', NULL, 1);

DELIMITER $$
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_ORDER_AR_RET`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_ORDER_AR_RET`(IN P2 TEXT, IN P3 VARCHAR(255), IN P4 VARCHAR(10))
BEGIN
  -- P2 the invoices ('INV1','INV2'), P3 the return: 'SRT00001;' gives the return's own lines, else
  -- the invoices' lines with what is left to return (other returns not deleted taken off).
  DECLARE V_LIST TEXT DEFAULT REPLACE(REPLACE(COALESCE(P2, ''), '''', ''), ' ', '');
  DECLARE V_ID VARCHAR(50) DEFAULT SUBSTRING_INDEX(COALESCE(P3, ''), ';', 1);
  SELECT H.var_id, H.var_cusid, H.dat_date, H.var_cur, H.dou_net FROM dorvolio_ar_in H WHERE FIND_IN_SET(H.var_id, V_LIST) > 0;
  IF LOCATE(';', COALESCE(P3, '')) > 0 THEN
    SELECT D.var_itemid AS `Item Id`, COALESCE(I.var_name, '') AS `Item Name`, COALESCE(D.txt_desc, '') AS `Description`,
           COALESCE(D.var_locid, '') AS `Location Id`, COALESCE(D.var_claid, '') AS `Class Id`, COALESCE(D.var_uomid, '') AS `Uom Id`,
           D.dou_qty AS `Qty`, D.dou_price AS `Price`, D.dou_amt AS `Amount`, D.dou_disper AS `Disc %`, D.dou_disdol AS `Disc`, D.dou_net AS `Net`,
           D.dou_foc AS `FOC`, D.tin_vat AS `VAT`, D.tin_wht AS `WHT`, NULLIF(D.int_lotid, 0) AS `Lot`, COALESCE(L.var_name, '') AS `Lot Number`,
           D.int_poline AS `Line`, COALESCE(D.var_poid, '') AS `Num`, COALESCE(D.dou_orderqty, 0) AS `Order Qty`, 0 AS `Order FOC`, 'AR-IN' AS `NumType`,
           D.dou_cost AS `Cost`, 0 AS `Sold Qty`, 0 AS `Sold FOC`, COALESCE(D.var_jobid, '') AS `Job No.`, NULLIF(D.int_taskid, 0) AS `Job Task No.`,
           NULLIF(D.int_planline, 0) AS `Job Planning Line No.`,
           COALESCE(D.var_poid, '') AS var_id, D.int_poline, D.var_itemid, COALESCE(D.var_locid, '') AS var_locid, COALESCE(D.var_uomid, '') AS var_uomid,
           COALESCE(D.dou_orderqty, 0) AS dou_orderqty, 0 AS dou_orderfoc
      FROM dorvolio_ar_ret_det D LEFT JOIN dorvolio_mt_ite I ON I.var_id = D.var_itemid LEFT JOIN dorvolio_sys_lot L ON L.int_lotid = D.int_lotid
     WHERE D.var_id = V_ID ORDER BY D.int_line;
    SELECT COALESCE(S.var_name, '') FROM dorvolio_ar_ret H
      INNER JOIN dorvolio_mt_ship_addr S ON S.var_num = H.var_cusid AND S.var_id = H.var_shipid AND S.var_type = 'MT-CUS' WHERE H.var_id = V_ID;
  ELSE
    SELECT D.var_itemid AS `Item Id`, COALESCE(I.var_name, '') AS `Item Name`, COALESCE(D.txt_desc, '') AS `Description`,
           COALESCE(D.var_locid, '') AS `Location Id`, COALESCE(D.var_claid, '') AS `Class Id`, COALESCE(D.var_uomid, '') AS `Uom Id`,
           Q.dou_left AS `Qty`, D.dou_price AS `Price`, ROUND(Q.dou_left * D.dou_price, 6) AS `Amount`, D.dou_disper AS `Disc %`,
           ROUND(Q.dou_left * D.dou_price * D.dou_disper / 100, 2) AS `Disc`,
           ROUND(Q.dou_left * D.dou_price, 6) - ROUND(Q.dou_left * D.dou_price * D.dou_disper / 100, 2) AS `Net`, Q.dou_leftfoc AS `FOC`,
           D.tin_vat AS `VAT`, D.tin_wht AS `WHT`, NULLIF(D.int_lotid, 0) AS `Lot`, COALESCE(L.var_name, '') AS `Lot Number`,
           D.int_line AS `Line`, D.var_id AS `Num`, Q.dou_left AS `Order Qty`, Q.dou_leftfoc AS `Order FOC`, 'AR-IN' AS `NumType`,
           ROUND(COALESCE(D.dou_funcost / NULLIF(D.dou_qty + D.dou_foc, 0), 0), 6) AS `Cost`, D.dou_qty AS `Sold Qty`, D.dou_foc AS `Sold FOC`,
           COALESCE(D.var_jobid, '') AS `Job No.`, NULLIF(D.int_taskid, 0) AS `Job Task No.`, NULLIF(D.int_planline, 0) AS `Job Planning Line No.`,
           D.var_id, D.int_line AS int_poline, D.var_itemid, COALESCE(D.var_locid, '') AS var_locid, COALESCE(D.var_uomid, '') AS var_uomid,
           Q.dou_left AS dou_orderqty, Q.dou_leftfoc AS dou_orderfoc
      FROM (SELECT D.var_id, D.int_line,
                   D.dou_qty - COALESCE((SELECT SUM(R.dou_qty) FROM dorvolio_ar_ret_det R INNER JOIN dorvolio_ar_ret H ON H.var_id = R.var_id
                                          WHERE H.var_status <> 'Deleted' AND H.var_id <> V_ID AND R.var_poid = D.var_id AND R.int_poline = D.int_line), 0) AS dou_left,
                   D.dou_foc - COALESCE((SELECT SUM(R.dou_foc) FROM dorvolio_ar_ret_det R INNER JOIN dorvolio_ar_ret H ON H.var_id = R.var_id
                                          WHERE H.var_status <> 'Deleted' AND H.var_id <> V_ID AND R.var_poid = D.var_id AND R.int_poline = D.int_line), 0) AS dou_leftfoc
              FROM dorvolio_ar_in_det D INNER JOIN dorvolio_ar_in H ON H.var_id = D.var_id
             WHERE FIND_IN_SET(D.var_id, V_LIST) > 0 AND H.var_type <> 'Apply to GL Account' AND COALESCE(D.var_itemid, '') <> '') Q
      INNER JOIN dorvolio_ar_in_det D ON D.var_id = Q.var_id AND D.int_line = Q.int_line
      LEFT JOIN dorvolio_mt_ite I ON I.var_id = D.var_itemid LEFT JOIN dorvolio_sys_lot L ON L.int_lotid = D.int_lotid
     WHERE Q.dou_left > 0 OR Q.dou_leftfoc > 0
     ORDER BY D.var_id, D.int_line;
    SELECT COALESCE(S.var_name, '') FROM dorvolio_ar_in H
      INNER JOIN dorvolio_mt_ship_addr S ON S.var_num = H.var_cusid AND S.var_id = H.var_shipid AND S.var_type = 'MT-CUS'
     WHERE FIND_IN_SET(H.var_id, V_LIST) > 0 LIMIT 1;
  END IF;
END$$

-- The sales lines a form loads from other documents: shipments (P1 AR-SM-IN, AR-SM-RET,
-- AR-SM-CN: the lines of documents P2 for shipment P3) here, the rest in _LOAD_ORDER_AR.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_ORDER_AR_ALL`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_ORDER_AR_ALL`(IN P1 VARCHAR(20), IN P2 TEXT, IN P3 VARCHAR(255), IN P4 VARCHAR(10))
BEGIN
  IF P1 LIKE 'AR-SM-%' THEN
    CALL DORVOLIO_PRO_AR_SM_LINES(CONCAT('AR-', SUBSTRING(P1, 7)), P2, P3);
  ELSEIF P1 = 'AR-RET' THEN
    CALL DORVOLIO_PRO_LOAD_ORDER_AR_RET(P2, P3, P4);
  ELSE
    CALL DORVOLIO_PRO_LOAD_ORDER_AR(P1, P2, P3, P4);
  END IF;
END$$


DELIMITER ;

-- AR: lines taken from a quotation or order keep their VAT and ST ticks.
DELIMITER $$
-- What is still open on quotation or order lines, that is their quantity less what the invoices
-- (or the orders made from a quotation) took of them, other than document P3.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_AR_ORDER_OPEN`$$
CREATE PROCEDURE `DORVOLIO_PRO_AR_ORDER_OPEN`(IN P_TYPE VARCHAR(10), IN P_IDS TEXT, IN P3 VARCHAR(255))
BEGIN
  DECLARE V_ID VARCHAR(50) DEFAULT SUBSTRING_INDEX(COALESCE(P3, ''), ';', 1);
  DROP TEMPORARY TABLE IF EXISTS dorvolio_tmp_ar_open;
  CREATE TEMPORARY TABLE dorvolio_tmp_ar_open AS
    SELECT P_TYPE AS NumType, D.var_id, D.int_line, D.int_poline, D.var_itemid, D.txt_desc, D.var_locid, D.var_claid, D.var_uomid, D.dou_qty,
           D.dou_price, D.dou_amt, D.dou_disper, D.dou_disdol, D.dou_net, D.dou_foc, D.tin_vat, D.tin_wht, D.dou_comprice,
           D.dou_qty AS dou_orderqty, D.dou_foc AS dou_orderfoc
      FROM dorvolio_ar_quo_det D INNER JOIN dorvolio_ar_quo H ON H.var_id = D.var_id
     WHERE P_TYPE = 'AR-QUO' AND FIND_IN_SET(D.var_id, P_IDS) > 0 AND H.var_status NOT IN ('Deleted', 'Close - Lost')
    UNION ALL
    SELECT P_TYPE, D.var_id, D.int_line, D.int_poline, D.var_itemid, D.txt_desc, D.var_locid, D.var_claid, D.var_uomid, D.dou_qty,
           D.dou_price, D.dou_amt, D.dou_disper, D.dou_disdol, D.dou_net, D.dou_foc, D.tin_vat, D.tin_wht, D.dou_comprice, D.dou_qty, D.dou_foc
      FROM dorvolio_ar_so_det D INNER JOIN dorvolio_ar_so H ON H.var_id = D.var_id
     WHERE P_TYPE = 'AR-SO' AND FIND_IN_SET(D.var_id, P_IDS) > 0 AND H.var_status NOT IN ('Deleted', 'Cancelled');
  -- The union widens the flags to TINYINT(4); as TINYINT(1) they read as ticks in the grids.
  ALTER TABLE dorvolio_tmp_ar_open MODIFY tin_vat TINYINT(1), MODIFY tin_wht TINYINT(1);
  
  UPDATE dorvolio_tmp_ar_open O
     SET O.dou_orderqty = O.dou_orderqty - COALESCE((SELECT SUM(D.dou_qty) FROM dorvolio_ar_in_det D INNER JOIN dorvolio_ar_in H ON H.var_id = D.var_id
                                                     WHERE D.var_potype = O.NumType AND D.var_poid = O.var_id AND D.int_poline = O.int_poline
                                                       AND D.var_itemid = O.var_itemid AND H.var_status <> 'Deleted' AND H.var_id <> V_ID), 0),
         O.dou_orderfoc = O.dou_orderfoc - COALESCE((SELECT SUM(D.dou_foc) FROM dorvolio_ar_in_det D INNER JOIN dorvolio_ar_in H ON H.var_id = D.var_id
                                                     WHERE D.var_potype = O.NumType AND D.var_poid = O.var_id AND D.int_poline = O.int_poline
                                                       AND D.var_itemid = O.var_itemid AND H.var_status <> 'Deleted' AND H.var_id <> V_ID), 0);
  
  UPDATE dorvolio_tmp_ar_open O
     SET O.dou_orderqty = O.dou_orderqty - COALESCE((SELECT SUM(D.dou_qty) FROM dorvolio_ar_so_det D INNER JOIN dorvolio_ar_so H ON H.var_id = D.var_id
                                                     WHERE H.var_so = O.var_id AND D.int_poline = O.int_poline AND D.var_itemid = O.var_itemid
                                                       AND H.var_status NOT IN ('Deleted', 'Cancelled') AND H.var_id <> V_ID), 0),
         O.dou_orderfoc = O.dou_orderfoc - COALESCE((SELECT SUM(D.dou_foc) FROM dorvolio_ar_so_det D INNER JOIN dorvolio_ar_so H ON H.var_id = D.var_id
                                                     WHERE H.var_so = O.var_id AND D.int_poline = O.int_poline AND D.var_itemid = O.var_itemid
                                                       AND H.var_status NOT IN ('Deleted', 'Cancelled') AND H.var_id <> V_ID), 0)
   WHERE O.NumType = 'AR-QUO';
END$$
DELIMITER ;

-- AR: the return and shipment statuses the sales documents show.
DELIMITER $$
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_AR_RET_STATUS`$$
CREATE PROCEDURE `DORVOLIO_PRO_AR_RET_STATUS`(IN P1 VARCHAR(50))
BEGIN
  -- Return status of the invoices return P1 takes lines from: what the posted returns took back
  -- of what was sold.
  UPDATE dorvolio_ar_in H
         INNER JOIN (SELECT D.var_id, SUM(D.dou_qty + D.dou_foc) AS dou_sold,
                            SUM(COALESCE((SELECT SUM(R.dou_qty + R.dou_foc) FROM dorvolio_ar_ret_det R INNER JOIN dorvolio_ar_ret T ON T.var_id = R.var_id
                                           WHERE T.var_status = 'Posted' AND R.var_poid = D.var_id AND R.int_poline = D.int_line), 0)) AS dou_ret
                       FROM dorvolio_ar_in_det D
                      WHERE D.var_id IN (SELECT var_poid FROM dorvolio_ar_ret_det WHERE var_id = P1)
                      GROUP BY D.var_id) S ON S.var_id = H.var_id
     SET H.var_retpmtstatus = IF(S.dou_ret <= 0, NULL, IF(S.dou_ret >= S.dou_sold - 0.000001, 'Fully Returned', 'Partially Returned'));
END$$

DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_AR_SM_STATUS`$$
CREATE PROCEDURE `DORVOLIO_PRO_AR_SM_STATUS`(IN P1 VARCHAR(50))
BEGIN
  -- Shipment status of the documents shipment P1 takes lines from, as the shipment listing
  -- (DORVOLIO_PRO_DIALOG_ORDER) tells it.
  DROP TEMPORARY TABLE IF EXISTS dorvolio_tmp_ar_sm;
  CREATE TEMPORARY TABLE dorvolio_tmp_ar_sm AS
  SELECT H.var_type, T.var_poid, SUM(IF(H.var_status <> 'Deleted', T.dou_qty, 0)) AS dou_qty
    FROM dorvolio_ar_sm_det T INNER JOIN dorvolio_ar_sm H ON H.var_id = T.var_id
   WHERE (H.var_type, T.var_poid) IN (SELECT H2.var_type, T2.var_poid FROM dorvolio_ar_sm_det T2 INNER JOIN dorvolio_ar_sm H2 ON H2.var_id = T2.var_id WHERE H2.var_id = P1)
   GROUP BY H.var_type, T.var_poid;
  UPDATE dorvolio_ar_in D INNER JOIN dorvolio_tmp_ar_sm S ON S.var_type = 'AR-IN' AND S.var_poid = D.var_id
     SET D.var_shippmtstatus = CASE WHEN S.dou_qty <= 0 THEN 'Unshipped'
                                    WHEN S.dou_qty >= (SELECT SUM(Q.dou_qty + Q.dou_foc) FROM dorvolio_ar_in_det Q WHERE Q.var_id = D.var_id) - 0.000001 THEN 'Fully Shipped'
                                    ELSE 'Partially Shipped' END;
  UPDATE dorvolio_ar_ret D INNER JOIN dorvolio_tmp_ar_sm S ON S.var_type = 'AR-RET' AND S.var_poid = D.var_id
     SET D.var_shippmtstatus = CASE WHEN S.dou_qty <= 0 THEN 'Unshipped'
                                    WHEN S.dou_qty >= (SELECT SUM(Q.dou_qty + Q.dou_foc) FROM dorvolio_ar_ret_det Q WHERE Q.var_id = D.var_id) - 0.000001 THEN 'Fully Shipped'
                                    ELSE 'Partially Shipped' END;
  UPDATE dorvolio_ar_cn D INNER JOIN dorvolio_tmp_ar_sm S ON S.var_type = 'AR-CN' AND S.var_poid = D.var_id
     SET D.var_shippmtstatus = CASE WHEN S.dou_qty <= 0 THEN 'Unshipped'
                                    WHEN S.dou_qty >= (SELECT SUM(Q.dou_qty + Q.dou_foc) FROM dorvolio_ar_cn_det Q WHERE Q.var_id = D.var_id AND COALESCE(Q.var_itemid, '') <> '') - 0.000001 THEN 'Fully Shipped'
                                    ELSE 'Partially Shipped' END;
  DROP TEMPORARY TABLE IF EXISTS dorvolio_tmp_ar_sm;
END$$

DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_POST_AR_RET_1`$$
CREATE PROCEDURE `DORVOLIO_PRO_POST_AR_RET_1`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 INT, IN P4 INT, IN P5 INT, IN P6 INT, IN P7 INT)
BEGIN
  -- Reverses the sale: the goods come back in at the cost the sale took them out at (the invoice
  -- line's cost, else the item's cost), the receivable is credited, the sales return account,
  -- VAT and ST debited, stock debited and cost of sales credited.
  DECLARE V_DONE INT DEFAULT 0;
  DECLARE V_CUS, V_CUSGRO VARCHAR(100);
  DECLARE V_DATE DATETIME;
  DECLARE V_LINE, V_LOT, V_JID, V_BATCH INT;
  DECLARE V_ITEM, V_LOC, V_CLA, V_GRO VARCHAR(50);
  DECLARE V_QTY, V_UNIT DOUBLE;
  DECLARE C CURSOR FOR
    SELECT D.int_line, D.var_itemid, COALESCE(D.var_locid, ''), COALESCE(D.var_claid, ''),
           (D.dou_qty + D.dou_foc) * COALESCE(U.dou_con, 1), D.int_lotid, COALESCE(I.var_groupid, ''),
           (SELECT N.dou_funcost / NULLIF((N.dou_qty + N.dou_foc) * COALESCE(NU.dou_con, 1), 0) FROM dorvolio_ar_in_det N
              LEFT JOIN dorvolio_mt_ite_uom NU ON NU.var_id = N.var_itemid AND NU.var_uomid = N.var_uomid
             WHERE N.var_id = D.var_poid AND N.int_line = D.int_poline AND N.var_itemid = D.var_itemid)
      FROM dorvolio_ar_ret_det D INNER JOIN dorvolio_mt_ite I ON I.var_id = D.var_itemid
      LEFT JOIN dorvolio_mt_ite_uom U ON U.var_id = D.var_itemid AND U.var_uomid = D.var_uomid
     WHERE D.var_id = P1 AND D.dou_qty + D.dou_foc <> 0 AND COALESCE(I.var_type, '') NOT IN ('Service', 'Non-Inventory Part');
  DECLARE CONTINUE HANDLER FOR NOT FOUND SET V_DONE = 1;
  SELECT H.var_cusid, COALESCE(C.var_groupid, ''), H.dat_date INTO V_CUS, V_CUSGRO, V_DATE
    FROM dorvolio_ar_ret H LEFT JOIN dorvolio_mt_cus C ON C.var_id = H.var_cusid
   WHERE H.var_id = P1 AND H.var_status = 'Open';
  IF V_CUS IS NULL THEN
    SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = 'Only an Open sale return can be posted.';
  END IF;
  DROP TEMPORARY TABLE IF EXISTS dorvolio_tmp_ar_je;
  CREATE TEMPORARY TABLE dorvolio_tmp_ar_je (int_sort INT, var_accid VARCHAR(50), var_desc VARCHAR(2000), var_claid VARCHAR(50), dou_debit DOUBLE, dou_credit DOUBLE);
  SELECT GREATEST(COALESCE((SELECT MAX(int_batchno) FROM dorvolio_sl_ic_batch), 0), COALESCE((SELECT MAX(int_batchno) FROM dorvolio_sl_ic_tran), 0)) + 1 INTO V_BATCH;
  OPEN C;
  L: LOOP
    FETCH C INTO V_LINE, V_ITEM, V_LOC, V_CLA, V_QTY, V_LOT, V_GRO, V_UNIT;
    IF V_DONE = 1 THEN LEAVE L; END IF;
    SET V_UNIT = COALESCE(V_UNIT, DORVOLIO_FUN_ITEM_COST(V_ITEM, '', V_LOC, V_DATE));
    CALL DORVOLIO_PRO_AR_STOCK_IN('AR-RET', P1, V_LINE, V_ITEM, V_LOC, V_LOT, V_QTY, V_UNIT, V_DATE, V_BATCH);
    UPDATE dorvolio_ar_ret_det SET dou_funcost = ROUND(V_QTY * V_UNIT, 6) WHERE var_id = P1 AND int_line = V_LINE;
    INSERT INTO dorvolio_tmp_ar_je VALUES (4, DORVOLIO_FUN_AR_ACC('IC', V_ITEM, V_GRO), CONCAT('Cost of ', V_ITEM), V_CLA, V_QTY * V_UNIT, 0),
                                          (5, DORVOLIO_FUN_AR_ACC('COGS', V_ITEM, V_GRO), CONCAT('Cost of ', V_ITEM), V_CLA, 0, V_QTY * V_UNIT);
  END LOOP;
  CLOSE C;
  INSERT INTO dorvolio_tmp_ar_je
  SELECT 1, DORVOLIO_FUN_AR_ACC('AR', V_CUS, V_CUSGRO), CONCAT('Sale return ', P1), H.var_claid,
         0, SUM(D.dou_funnet + D.dou_funtaxdol + D.dou_funtaxdol1)
    FROM dorvolio_ar_ret H INNER JOIN dorvolio_ar_ret_det D ON D.var_id = H.var_id WHERE H.var_id = P1 GROUP BY H.var_claid;
  INSERT INTO dorvolio_tmp_ar_je
  SELECT 2, DORVOLIO_FUN_AR_ACC('REVENUE_RETURN', D.var_itemid, I.var_groupid),
         COALESCE(NULLIF(D.txt_desc, ''), D.var_itemid), D.var_claid, D.dou_funnet, 0
    FROM dorvolio_ar_ret_det D LEFT JOIN dorvolio_mt_ite I ON I.var_id = D.var_itemid WHERE D.var_id = P1;
  INSERT INTO dorvolio_tmp_ar_je
  SELECT 3, DORVOLIO_FUN_AR_ACC('VAT-AR', '', ''), 'VAT', '', SUM(dou_funtaxdol), 0 FROM dorvolio_ar_ret_det WHERE var_id = P1
  UNION ALL
  SELECT 3, DORVOLIO_FUN_AR_ACC('ST-AR', '', ''), 'Specific tax', '', SUM(dou_funtaxdol1), 0 FROM dorvolio_ar_ret_det WHERE var_id = P1;
  CALL DORVOLIO_PRO_AR_JOURNAL('AR-RET', P1, V_DATE, CONCAT('Sale return ', P1, ' from ', V_CUS), P2, V_JID);
  DROP TEMPORARY TABLE IF EXISTS dorvolio_tmp_ar_je;
  UPDATE dorvolio_ar_ret SET var_status = 'Posted', int_jid = V_JID, var_post = P2, dat_post = NOW(),
                             var_pmtstatus = COALESCE(var_pmtstatus, 'Unpaid')
   WHERE var_id = P1;
  CALL DORVOLIO_PRO_AR_RET_STATUS(P1);
END$$

DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_POST_AR_RET_2`$$
CREATE PROCEDURE `DORVOLIO_PRO_POST_AR_RET_2`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 INT)
BEGIN
  -- Unposts the return (stock and journal out again); P3 = 1 posts it again (repost).
  CALL DORVOLIO_PRO_AR_UNPOST('AR-RET', P1);
  UPDATE dorvolio_ar_ret_det SET dou_funcost = 0 WHERE var_id = P1;
  UPDATE dorvolio_ar_ret SET var_status = 'Open', int_jid = NULL, var_post = NULL, dat_post = NULL WHERE var_id = P1 AND var_status <> 'Deleted';
  CALL DORVOLIO_PRO_AR_RET_STATUS(P1);
  IF P3 = 1 THEN
    CALL DORVOLIO_PRO_POST_AR_RET_1(P1, P2, -1, -1, -1, -1, -1);
  END IF;
END$$
DELIMITER ;

-- Usage lines generated from templates are new lines, numbered after the
-- lines already in the document (int_line 0, which IC_IU.Insert_Detail counts from).
DELIMITER $$
-- Usage lines generated from templates P6 (a quoted list 'T1','T2') with class P2, location P3,
-- job P4 and task P5, in the order of the internal usage grid.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_GEN_TEM`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_GEN_TEM`(IN P1 VARCHAR(20), IN P2 VARCHAR(50), IN P3 VARCHAR(50), IN P4 VARCHAR(50), IN P5 VARCHAR(50), IN P6 TEXT)
BEGIN
  SELECT T.var_itemid, COALESCE(I.var_name, '') AS var_itemname, T.var_desc, 'Apply to GL Account' AS var_type, NULLIF(P3, '') AS var_locid,
         T.var_uomid, T.dou_qty, NULLIF(P2, '') AS var_claid, DORVOLIO_FUN_IC_ACC('IC-IU', T.var_itemid) AS var_accid,
         (SELECT A.var_name FROM dorvolio_mt_acc A WHERE A.var_id = DORVOLIO_FUN_IC_ACC('IC-IU', T.var_itemid)) AS var_accname,
         NULL AS var_app_itemid, NULL AS var_app_itemname, NULL AS var_app_acid, NULL AS var_app_acname, NULL AS var_app_batchno,
         NULL AS var_app_locid, NULL AS int_lotid, NULL AS var_lotname, NULLIF(P4, '') AS var_jobid, NULLIF(P5, '') AS var_taskid,
         NULL AS var_planline, NULL AS dou_cost, NULL AS dou_sub, 0 AS int_line
    FROM dorvolio_ic_iu_form_2 T LEFT JOIN dorvolio_mt_ite I ON I.var_id = T.var_itemid
   WHERE P1 = 'IC-IU' AND FIND_IN_SET(T.var_id, REPLACE(REPLACE(COALESCE(P6, ''), '''', ''), ' ', '')) > 0
   ORDER BY T.var_id, T.int_line;
END$$
DELIMITER ;

-- A UOM conversion always keeps its journal (the To item's inventory debited, the
-- From item's credited, at the cost moved), so View Journal on it opens that journal.
DELIMITER $$
-- Posts the Open UOM conversion P1: each line takes its quantity of the From item out of the From
-- location at cost and puts the converted quantity (Big To Small: times the factor; Small To
-- Big: divided by it) of the To item into the To location at the same cost.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_POST_IC_ICUOM_1`$$
CREATE PROCEDURE `DORVOLIO_PRO_POST_IC_ICUOM_1`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 INT, IN P4 INT, IN P5 INT, IN P6 INT)
BEGIN
  DECLARE V_DONE INT DEFAULT 0;
  DECLARE V_JID, V_LINE, V_LOT INT;
  DECLARE V_ITEM, V_LOC, V_UOM, V_TITEM, V_TLOC, V_TUOM, V_TYPE, V_CLA VARCHAR(50);
  DECLARE V_REF VARCHAR(255);
  DECLARE V_DESC VARCHAR(2000);
  DECLARE V_QTY, V_FACTOR, V_TQTY, V_AMT DOUBLE;
  DECLARE V_DATE DATETIME;
  DECLARE C CURSOR FOR SELECT int_line, var_itemid, var_locid, var_uomid, dou_qty, var_toitemid, var_tolocid, var_touomid, var_contype,
                              IF(dou_factor > 0, dou_factor, 1), NULLIF(int_lotid, 0), var_claid
                         FROM dorvolio_ic_icuom_det WHERE var_id = P1 AND COALESCE(var_itemid, '') <> '' ORDER BY int_line;
  DECLARE CONTINUE HANDLER FOR NOT FOUND SET V_DONE = 1;
  DECLARE EXIT HANDLER FOR SQLEXCEPTION BEGIN ROLLBACK; RESIGNAL; END;
  START TRANSACTION;
  SELECT dat_date, var_ref, var_desc INTO V_DATE, V_REF, V_DESC FROM dorvolio_ic_icuom WHERE var_id = P1 AND var_status = 'Open' FOR UPDATE;
  IF V_DONE = 0 THEN
    CALL DORVOLIO_PRO_GL_JE_ADD('IC-ICUOM', P1, V_DATE, V_REF, V_DESC, P2, V_JID);
    OPEN C;
    L: LOOP
      FETCH C INTO V_LINE, V_ITEM, V_LOC, V_UOM, V_QTY, V_TITEM, V_TLOC, V_TUOM, V_TYPE, V_FACTOR, V_LOT, V_CLA;
      IF V_DONE = 1 THEN LEAVE L; END IF;
      IF V_QTY > 0 THEN
        CALL DORVOLIO_PRO_IC_OUT('IC-ICUOM', P1, V_LINE, V_ITEM, V_LOC, V_LOT, V_QTY * DORVOLIO_FUN_IC_CON(V_ITEM, V_UOM), V_DATE, V_AMT);
        SET V_AMT = ROUND(V_AMT, 6), V_TQTY = IF(V_TYPE = 'Small To Big', V_QTY / V_FACTOR, V_QTY * V_FACTOR);
        CALL DORVOLIO_PRO_IC_IN('IC-ICUOM', P1, V_LINE, V_TITEM, V_TLOC, NULL, V_TQTY * DORVOLIO_FUN_IC_CON(V_TITEM, V_TUOM),
                                V_AMT / (V_TQTY * DORVOLIO_FUN_IC_CON(V_TITEM, V_TUOM)), V_DATE);
        UPDATE dorvolio_ic_icuom_det SET dou_toqty = V_TQTY, dou_cost = V_AMT WHERE var_id = P1 AND int_line = V_LINE;
        CALL DORVOLIO_PRO_GL_JE_LINE(V_JID, DORVOLIO_FUN_IC_ACC('IC', V_TITEM), CONCAT('Inventory of ', V_TITEM), V_AMT, V_CLA);
        CALL DORVOLIO_PRO_GL_JE_LINE(V_JID, DORVOLIO_FUN_IC_ACC('IC', V_ITEM), CONCAT('Inventory of ', V_ITEM), -V_AMT, V_CLA);
      END IF;
    END LOOP;
    CLOSE C;
    UPDATE dorvolio_ic_icuom SET var_status = 'Posted', var_post = P2, dat_post = NOW(),
           int_jid = IF(EXISTS (SELECT 1 FROM dorvolio_gl_je_det WHERE int_jid = V_JID), V_JID, NULL) WHERE var_id = P1;
    IF NOT EXISTS (SELECT 1 FROM dorvolio_gl_je_det WHERE int_jid = V_JID) THEN DELETE FROM dorvolio_gl_je WHERE int_jid = V_JID; END IF;
  END IF;
  COMMIT;
END$$
DELIMITER ;

-- ---------------------------------------------------------------------------------------------
-- Reports: the default signature lines of every printed document (int_line 0), which
-- the print forms list for a new template and print when a template has none of its own.
INSERT IGNORE INTO dorvolio_sys_sign (var_id, int_line, int_sortor, var_desc1, var_desc2, var_empid, tin_display, tin_per1, tin_per2, tin_per3)
SELECT M.var_modid, 0, S.n, S.d, '', '', 1, 1, 0, 1
  FROM dorvolio_sys_pro_pri_mod M
 CROSS JOIN (SELECT 1 AS n, 'Prepared by' AS d UNION ALL SELECT 2, 'Checked by' UNION ALL SELECT 3, 'Approved by') S;

-- Reports: the print forms' templates. ADMIN, whose roles and templates the user list
-- does not let anyone assign, gets every template of the module and may switch between them.
DELIMITER $$
-- The templates of module P1 a print form offers user P3 (T0: int_line, var_name, var_desc, tin_per1
-- = may choose another, tin_per2 = may change the options, tin_focus = the one to start with) and
-- the signature rows of the module's templates (T1, in the grid's column order; int_line 0 = the
-- rows of no template). P4, the form's Tag, is set while a template is edited (ADD, EDIT, COPY):
-- then every template of the module is offered, with its own tin_per. P2 (role) is not needed.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_FL_USER_PRO_PRI_1`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_FL_USER_PRO_PRI_1`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 VARCHAR(50), IN P4 VARCHAR(20))
BEGIN
  IF COALESCE(P4, '') IN ('ADD', 'EDIT', 'COPY') THEN
    SELECT T.int_line, T.var_name, T.var_desc, 1 AS tin_per1, T.tin_per AS tin_per2, 0 AS tin_focus
      FROM dorvolio_sys_pro_pri_2 T WHERE T.var_modid = P1 ORDER BY T.int_line;
  ELSEIF UPPER(COALESCE(P3, '')) = 'ADMIN' THEN
    SELECT T.int_line, T.var_name, T.var_desc, 1 AS tin_per1, T.tin_per AS tin_per2, COALESCE(MAX(U.tin_default), 0) AS tin_focus
      FROM dorvolio_sys_pro_pri_2 T
      LEFT JOIN dorvolio_user_pro_pri U ON U.var_modid = T.var_modid AND U.int_line = T.int_line
     WHERE T.var_modid = P1
     GROUP BY T.int_line, T.var_name, T.var_desc, T.tin_per
     ORDER BY T.int_line;
  ELSE
    SELECT T.int_line, T.var_name, T.var_desc, MAX(U.tin_per) AS tin_per1, T.tin_per AS tin_per2, MAX(U.tin_default) AS tin_focus
      FROM dorvolio_sys_pro_pri_2 T
     INNER JOIN dorvolio_user_pro_pri U ON U.var_modid = T.var_modid AND U.int_line = T.int_line
     INNER JOIN dorvolio_user_pro_pri_link L ON L.int_id = U.int_id AND L.var_id = P3
     INNER JOIN dorvolio_sys_pro_pri G ON G.int_id = U.int_id AND G.tin_inactive = 0
     WHERE T.var_modid = P1
     GROUP BY T.int_line, T.var_name, T.var_desc, T.tin_per
     ORDER BY T.int_line;
  END IF;
  SELECT tin_display, var_desc1, var_desc2, var_empid, tin_per1, tin_per2, tin_per3, int_line
    FROM dorvolio_sys_sign WHERE var_id = P1 ORDER BY int_line, int_sortor;
END$$
DELIMITER ;

-- Reports: a statement's running balance also counts the refunds (the partner's credit
-- paid back in cash or applied to an account: amount + applied).

-- ---------------------------------------------------------------------------------------------
-- Import and export (005_ImportExport), continued: customers, employees, item groups, accounts,
-- the sales and inventory documents, journals and card types (the modes each importer reads).
-- ---------------------------------------------------------------------------------------------


-- ---------------------------------------------------------------------------------------------
-- Tax lists and returns of the report selector that SYS_IE writes (its tax report pieces in
-- ImportExportForm): the purchase and sale records (M007D001/M007D002) and the VAT return over
-- its template (M007D006), from the posted purchase and sales invoices of the month P1
-- (criterion MP_Month).
-- ---------------------------------------------------------------------------------------------

INSERT INTO `dorvolio_sys_per_rep` (`var_modid`, `var_group`, `var_name`, `var_desc`, `int_sortor`, `tin_exc`, `var_name_rep`, `var_sd1`, `var_sdso1`) VALUES
  ('M007D001', 'Tax', 'Purchase Record', 'Purchase invoices of a month with their VAT', 701, 1, 'M007D001_M1', 'Purchase Record', 'Date'),
  ('M007D002', 'Tax', 'Sale Record', 'Sales invoices of a month with their VAT', 702, 1, 'M007D002_M1', 'Sale Record', 'Date'),
  ('M007D006', 'Tax', 'VAT Return', 'Value added tax return of a month', 706, 1, 'M007D006_M1', 'VAT Return', 'Date')
ON DUPLICATE KEY UPDATE `tin_exc` = VALUES(`tin_exc`), `var_name_rep` = VALUES(`var_name_rep`), `var_sd1` = VALUES(`var_sd1`), `var_sdso1` = VALUES(`var_sdso1`);

INSERT IGNORE INTO `dorvolio_user_per_rep` (`int_id`, `var_modid`, `tin_view`) VALUES (1, 'M007D001', 1), (1, 'M007D002', 1), (1, 'M007D006', 1);

-- P1 the month; the return's P2 (K_Turnover) is 0 when the month had no turnover to declare.
INSERT IGNORE INTO `dorvolio_sys_dialog_con` (`var_id`, `int_line`, `var_name`, `var_value`, `tin_to`, `tin_all`, `tin_btn`) VALUES
  ('M007D001', 0, 'MP_Month', NULL, 0, 0, 0),
  ('M007D002', 0, 'MP_Month', NULL, 0, 0, 0),
  ('M007D006', 0, 'MP_Month', NULL, 0, 0, 0),
  ('M007D006', 1, 'K_Turnover', NULL, 0, 0, 0);

DELIMITER $$

-- The company heading of the tax sheets: 0 id, 1 name, 2 second name, 3-4 address lines, 5-6
-- phones, 7 fax, 8 phone, 9 email, 10 website, 11 VAT TIN (as "branch-number"), 12 report
-- header, 13 logo, 14 description, 15 address, 16-22 the return's registration boxes (blank:
-- the company record does not keep them).
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_SYS_HEADER`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_SYS_HEADER`()
BEGIN
  SELECT var_id, COALESCE(var_name1, '') AS var_name1, COALESCE(var_name2, '') AS var_name2, COALESCE(var_addr1, '') AS var_addr1,
         COALESCE(var_addr2, '') AS var_addr2, COALESCE(var_tel1, '') AS var_tel1, COALESCE(var_tel2, '') AS var_tel2,
         COALESCE(var_fax, '') AS var_fax, COALESCE(var_tel1, '') AS var_phone, COALESCE(var_email, '') AS var_email,
         COALESCE(var_website, '') AS var_website,
         IF(LOCATE('-', COALESCE(var_taxid, '')) > 0, var_taxid, CONCAT('-', COALESCE(var_taxid, ''))) AS var_taxid,
         COALESCE(var_repheader, '') AS var_repheader, COALESCE(var_logo1, '') AS var_logo1, COALESCE(var_desc, '') AS var_desc,
         TRIM(CONCAT(COALESCE(var_addr1, ''), ' ', COALESCE(var_addr2, ''))) AS var_addr,
         '' AS var_box1, '' AS var_box2, '' AS var_box3, '' AS var_box4, '' AS var_box5, '' AS var_box6, '' AS var_box7
    FROM dorvolio_mt_com LIMIT 1;
END$$

-- The rate of the tax sheets' KHR amounts: riels per unit of home currency, from the latest rate of
-- the currency KHR (kept as home currency per riel; no row: none kept).
DROP PROCEDURE IF EXISTS `TAX_EXCHANG_RATE`$$
CREATE PROCEDURE `TAX_EXCHANG_RATE`()
BEGIN
  SELECT 1 / NULLIF(dou_rate, 0) FROM dorvolio_mt_cur_rate WHERE var_id = 'KHR' ORDER BY dat_date DESC, var_modid = 'GL' DESC LIMIT 1;
END$$

-- Purchase record: the posted purchase invoices of the month of P1, in home currency. Local
-- purchases are those of vendors billing in the home currency, imports the others. With P2 (the
-- VAT return) one row an invoice in the return's columns: F9 taxable value, F10 VAT, F11/F13 the
-- local VAT and taxable value, F14/F16 those of imports, F17 1 when part is not taxable, F18 that
-- part.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M007D001_M1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M007D001_M1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5), IN P1 DATE, IN P2 VARCHAR(5))
BEGIN
  DROP TEMPORARY TABLE IF EXISTS tmp_tax_doc;
  CREATE TEMPORARY TABLE tmp_tax_doc AS
  SELECT H.dat_date, COALESCE(NULLIF(H.var_ref, ''), H.var_id) AS var_ref, H.var_id, COALESCE(V.var_name, H.var_venid) AS var_party,
         COALESCE(V.var_tax, '') AS var_tax, COALESCE(H.var_desc, '') AS var_desc,
         COALESCE(V.var_cur, H.var_cur) = (SELECT var_id FROM dorvolio_mt_cur WHERE tin_default = 1 LIMIT 1) AS tin_local,
         (SELECT COALESCE(SUM(D.dou_qty), 0) FROM dorvolio_ap_in_det D WHERE D.var_id = H.var_id) AS dou_qty,
         (SELECT COALESCE(SUM(IF(D.tin_vat, 0, D.dou_funnet)), 0) FROM dorvolio_ap_in_det D WHERE D.var_id = H.var_id) AS dou_free,
         (SELECT COALESCE(SUM(IF(D.tin_vat, D.dou_funnet, 0)), 0) FROM dorvolio_ap_in_det D WHERE D.var_id = H.var_id) AS dou_taxable,
         H.dou_funtaxdol AS dou_vat
    FROM dorvolio_ap_in H LEFT JOIN dorvolio_mt_ven V ON V.var_id = H.var_venid
   WHERE H.var_status = 'Posted' AND H.dat_date BETWEEN DATE_FORMAT(P1, '%Y-%m-01') AND LAST_DAY(P1);
  IF P2 IS NULL THEN
    SELECT DATE_FORMAT(dat_date, '%d-%b-%Y') AS `Date`, var_ref AS `Invoice No`, var_party AS `Supplier`, var_tax AS `VAT No`, var_desc AS `Description`,
           dou_qty AS `Qty`, dou_free AS `Purchase`, IF(tin_local, dou_taxable, 0) AS `Taxable Value`, IF(tin_local, dou_vat, 0) AS `VAT`,
           IF(tin_local, 0, dou_taxable) AS `Import Taxable`, IF(tin_local, 0, dou_vat) AS `Import VAT`,
           dou_free + dou_taxable + dou_vat AS `Total`, var_id AS `PV No`
      FROM tmp_tax_doc ORDER BY dat_date, var_id;
  ELSE
    SELECT dat_date AS F1, var_ref AS F2, var_party AS F3, var_tax AS F4, var_desc AS F5, dou_qty AS F6, dou_free AS F7,
           dou_free + dou_taxable + dou_vat AS F8, dou_taxable AS F9, dou_vat AS F10, IF(tin_local, dou_vat, 0) AS F11, 0 AS F12,
           IF(tin_local, dou_taxable, 0) AS F13, IF(tin_local, 0, dou_vat) AS F14, 0 AS F15, IF(tin_local, 0, dou_taxable) AS F16,
           dou_free <> 0 AS F17, dou_free AS F18
      FROM tmp_tax_doc ORDER BY dat_date, var_id;
  END IF;
  DROP TEMPORARY TABLE IF EXISTS tmp_tax_doc;
END$$

-- Sale record: the posted sales invoices of the month of P1, in home currency: exports (customers
-- billed in another currency, with their KHR value at the rate of TAX_EXCHANG_RATE), sales to
-- taxable persons (customers with a VAT number) and to others. With P2 (the VAT return) one row
-- an invoice: F18 the sales, F19 their VAT, F20 the part not taxable, F21 the taxable part.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M007D002_M1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M007D002_M1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5), IN P1 DATE, IN P2 VARCHAR(5))
BEGIN
  DECLARE R DOUBLE DEFAULT COALESCE((SELECT 1 / NULLIF(dou_rate, 0) FROM dorvolio_mt_cur_rate WHERE var_id = 'KHR' ORDER BY dat_date DESC, var_modid = 'GL' DESC LIMIT 1), 1);
  DROP TEMPORARY TABLE IF EXISTS tmp_tax_doc;
  CREATE TEMPORARY TABLE tmp_tax_doc AS
  SELECT H.dat_date, H.var_id, COALESCE(C.var_name, H.var_cusid) AS var_party, COALESCE(C.var_tax, '') AS var_tax,
         COALESCE(H.var_desc, '') AS var_desc,
         COALESCE(C.var_cur, H.var_cur) = (SELECT var_id FROM dorvolio_mt_cur WHERE tin_default = 1 LIMIT 1) AS tin_local,
         (SELECT COALESCE(SUM(D.dou_qty), 0) FROM dorvolio_ar_in_det D WHERE D.var_id = H.var_id) AS dou_qty,
         (SELECT COALESCE(SUM(IF(D.tin_vat, 0, D.dou_funnet)), 0) FROM dorvolio_ar_in_det D WHERE D.var_id = H.var_id) AS dou_free,
         (SELECT COALESCE(SUM(IF(D.tin_vat, D.dou_funnet, 0)), 0) FROM dorvolio_ar_in_det D WHERE D.var_id = H.var_id) AS dou_taxable,
         H.dou_funtaxdol AS dou_vat
    FROM dorvolio_ar_in H LEFT JOIN dorvolio_mt_cus C ON C.var_id = H.var_cusid
   WHERE H.var_status = 'Posted' AND H.dat_date BETWEEN DATE_FORMAT(P1, '%Y-%m-01') AND LAST_DAY(P1);
  IF P2 IS NULL THEN
    SELECT DATE_FORMAT(dat_date, '%d-%b-%Y') AS `Date`, var_id AS `Invoice No`, var_party AS `Client`, var_tax AS `VAT No`, var_desc AS `Description`,
           dou_qty AS `Qty`, dou_free AS `Exempt Sales`, IF(tin_local, 0, dou_taxable) AS `Export USD`, IF(tin_local, 0, R) AS `Custom Rate`,
           IF(tin_local, 0, dou_taxable * R) AS `Export KHR`, IF(tin_local AND var_tax <> '', dou_taxable, 0) AS `Taxable Person Sales`,
           IF(tin_local AND var_tax <> '', dou_vat, 0) AS `Taxable Person VAT`, IF(tin_local AND var_tax = '', dou_taxable, 0) AS `Other Sales`,
           IF(tin_local AND var_tax = '', dou_vat, 0) AS `Other VAT`, dou_free + dou_taxable + dou_vat AS `Total`
      FROM tmp_tax_doc ORDER BY dat_date, var_id;
  ELSE
    SELECT dat_date AS F1, var_id AS F2, var_party AS F3, var_tax AS F4, var_desc AS F5, dou_qty AS F6,
           dou_free + dou_taxable AS F18, dou_vat AS F19, dou_free AS F20, dou_taxable AS F21
      FROM tmp_tax_doc ORDER BY dat_date, var_id;
  END IF;
  DROP TEMPORARY TABLE IF EXISTS tmp_tax_doc;
END$$

DELIMITER ;

-- Withholding tax list (M007D003): the tax withheld on the posted purchase invoices of the month
-- of P1, one row an invoice, M1 the resident vendors (billing in the home currency), M2 the
-- others; amounts in home currency and in KHR at the rate of TAX_EXCHANG_RATE. The first column is
-- the line of the return's summary the payment belongs to, by its rate: resident 15% services,
-- 6% interest on fixed deposits, 4% on savings, 10% rentals, any other rate interest (2);
-- non-resident 14% management and technical services (3).
INSERT INTO `dorvolio_sys_per_rep` (`var_modid`, `var_group`, `var_name`, `var_desc`, `int_sortor`, `tin_exc`, `var_name_rep`, `var_sd1`, `var_sdso1`) VALUES
  ('M007D003', 'Tax', 'Withholding Tax', 'Tax withheld on purchase invoices of a month', 703, 1, 'M007D003_M1', 'Withholding Tax', 'Date')
ON DUPLICATE KEY UPDATE `tin_exc` = VALUES(`tin_exc`), `var_name_rep` = VALUES(`var_name_rep`), `var_sd1` = VALUES(`var_sd1`), `var_sdso1` = VALUES(`var_sdso1`);
INSERT IGNORE INTO `dorvolio_user_per_rep` (`int_id`, `var_modid`, `tin_view`) VALUES (1, 'M007D003', 1);
INSERT IGNORE INTO `dorvolio_sys_dialog_con` (`var_id`, `int_line`, `var_name`, `var_value`, `tin_to`, `tin_all`, `tin_btn`) VALUES
  ('M007D003', 0, 'MP_Month', NULL, 0, 0, 0);

DELIMITER $$

DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_TAX_WHT`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_TAX_WHT`(IN P1 DATE, IN P_RESIDENT TINYINT)
BEGIN
  DECLARE R DOUBLE DEFAULT COALESCE((SELECT 1 / NULLIF(dou_rate, 0) FROM dorvolio_mt_cur_rate WHERE var_id = 'KHR' ORDER BY dat_date DESC, var_modid = 'GL' DESC LIMIT 1), 1);
  SELECT CASE WHEN P_RESIDENT = 0 THEN '3' WHEN H.dou_taxper1 = 15 THEN '1' WHEN H.dou_taxper1 = 6 THEN '3' WHEN H.dou_taxper1 = 4 THEN '4'
              WHEN H.dou_taxper1 = 10 THEN '5' ELSE '2' END AS `Code`,
         COALESCE(V.var_name, H.var_venid) AS `Name`, COALESCE(H.var_type, '') AS `Type`, COALESCE(H.var_desc, '') AS `Object`,
         COALESCE(NULLIF(H.var_ref, ''), H.var_id) AS `Invoice`,
         (SELECT COALESCE(SUM(D.dou_funnet), 0) FROM dorvolio_ap_in_det D WHERE D.var_id = H.var_id AND D.tin_wht = 1) * 1e0 AS `USD1`,
         (SELECT COALESCE(SUM(D.dou_funnet), 0) FROM dorvolio_ap_in_det D WHERE D.var_id = H.var_id AND D.tin_wht = 1) * R AS `KHR1`,
         H.dou_taxper1 * 1e0 AS `Tax_Rate`, H.dou_funtaxdol1 * 1e0 AS `USD`, H.dou_funtaxdol1 * R AS `KHR`
    FROM dorvolio_ap_in H LEFT JOIN dorvolio_mt_ven V ON V.var_id = H.var_venid
   WHERE H.var_status = 'Posted' AND H.dou_funtaxdol1 <> 0 AND H.dat_date BETWEEN DATE_FORMAT(P1, '%Y-%m-01') AND LAST_DAY(P1)
     AND (COALESCE(V.var_cur, H.var_cur) = (SELECT var_id FROM dorvolio_mt_cur WHERE tin_default = 1 LIMIT 1)) = (P_RESIDENT = 1)
   ORDER BY H.dat_date, H.var_id;
END$$



DELIMITER ;

-- ---------------------------------------------------------------------------------------------
-- Import and export (005_ImportExport): the employee columns ImportEmployees writes (salary and
-- overtime salary; birth, start, end and hold dates, which it stores as dates).
-- ---------------------------------------------------------------------------------------------
ALTER TABLE dorvolio_mt_emp ADD COLUMN IF NOT EXISTS num_info1 DOUBLE NULL, ADD COLUMN IF NOT EXISTS num_info2 DOUBLE NULL,
  MODIFY COLUMN int_info1 DATETIME NULL, MODIFY COLUMN int_info2 DATETIME NULL, MODIFY COLUMN int_info3 DATETIME NULL,
  MODIFY COLUMN int_info4 DATETIME NULL;

-- ---------------------------------------------------------------------------------------------
-- Import and export (005_ImportExport): sales orders. The columns of the sheets and the fields
-- they stand for (the export writes them, ImportArSalesOrders reads them back); the lookups its
-- checks name (business partners, employees, price codes, locations, chart, items) as views of
-- the masters.
-- ---------------------------------------------------------------------------------------------
CREATE TABLE IF NOT EXISTS dorvolio_sys_imp_exp_col (
  var_modid VARCHAR(50) NOT NULL, var_sheet VARCHAR(20) NOT NULL, int_line INT NOT NULL, var_col VARCHAR(100) NOT NULL,
  var_field VARCHAR(64) NOT NULL, PRIMARY KEY (var_modid, var_sheet, int_line));
INSERT IGNORE INTO dorvolio_sys_imp_exp_col VALUES
  ('AR_SO', 'SHEET1', 1, 'Entry No', 'var_id'), ('AR_SO', 'SHEET1', 2, 'Type', 'var_type'), ('AR_SO', 'SHEET1', 3, 'Customer ID', 'var_cusid'),
  ('AR_SO', 'SHEET1', 4, 'Employee ID', 'var_empid'), ('AR_SO', 'SHEET1', 5, 'Price Code', 'var_pricecode'), ('AR_SO', 'SHEET1', 6, 'Class ID', 'var_claid'),
  ('AR_SO', 'SHEET1', 7, 'Term', 'var_term'), ('AR_SO', 'SHEET1', 8, 'Date (dd-MMM-YYYY)', 'dat_date'), ('AR_SO', 'SHEET1', 9, 'Due Date (dd-MMM-YYYY)', 'dat_due'),
  ('AR_SO', 'SHEET1', 10, 'Reference', 'var_ref'), ('AR_SO', 'SHEET1', 11, 'Remark', 'var_desc'), ('AR_SO', 'SHEET1', 12, 'PO Number', 'var_po'),
  ('AR_SO', 'SHEET1', 13, 'Ship To Address ID', 'var_shipid'), ('AR_SO', 'SHEET1', 14, 'Ship To Address', 'var_shipaddr'), ('AR_SO', 'SHEET1', 15, 'Currency', 'var_cur'),
  ('AR_SO', 'SHEET1', 16, 'Exchange Rate', 'dou_rate'), ('AR_SO', 'SHEET1', 17, 'Sub Total', 'dou_sub'), ('AR_SO', 'SHEET1', 18, 'Discount %', 'dou_disper'),
  ('AR_SO', 'SHEET1', 19, 'Discount $', 'dou_disdol'), ('AR_SO', 'SHEET1', 20, 'VAT %', 'dou_taxper'), ('AR_SO', 'SHEET1', 21, 'VAT $', 'dou_taxdol'),
  ('AR_SO', 'SHEET1', 22, 'SCT %', 'dou_taxper1'), ('AR_SO', 'SHEET1', 23, 'SCT $', 'dou_taxdol1'), ('AR_SO', 'SHEET1', 24, 'Grand Total', 'dou_net'),
  ('AR_SO', 'SHEET2', 1, 'Entry No', 'var_id'), ('AR_SO', 'SHEET2', 2, 'Line', 'int_line'), ('AR_SO', 'SHEET2', 3, 'Account ID', ''),
  ('AR_SO', 'SHEET2', 4, 'Item ID', 'var_itemid'), ('AR_SO', 'SHEET2', 5, 'Description', 'txt_desc'), ('AR_SO', 'SHEET2', 6, 'Location ID', 'var_locid'),
  ('AR_SO', 'SHEET2', 7, 'Class ID', 'var_claid'), ('AR_SO', 'SHEET2', 8, 'Uom ID', 'var_uomid'), ('AR_SO', 'SHEET2', 9, 'Quantity', 'dou_qty'),
  ('AR_SO', 'SHEET2', 10, 'FOC', 'dou_foc'), ('AR_SO', 'SHEET2', 11, 'Price', 'dou_price'), ('AR_SO', 'SHEET2', 12, 'Sub Total', 'dou_amt'),
  ('AR_SO', 'SHEET2', 13, 'Discount %', 'dou_disper'), ('AR_SO', 'SHEET2', 14, 'Discount $', 'dou_disdol'), ('AR_SO', 'SHEET2', 15, 'VAT $', 'dou_taxdol'),
  ('AR_SO', 'SHEET2', 16, 'SCT $', 'dou_taxdol1'), ('AR_SO', 'SHEET2', 17, 'Grand Total', 'dou_net'), ('AR_SO', 'SHEET2', 18, 'VAT', 'tin_vat'),
  ('AR_SO', 'SHEET2', 19, 'WHT', 'tin_wht');
CREATE OR REPLACE VIEW dorvolio_bp AS SELECT var_id, 1 AS int_type_id FROM dorvolio_mt_cus WHERE tin_inactive = 0
  UNION ALL SELECT var_id, 2 FROM dorvolio_mt_ven WHERE tin_inactive = 0;
CREATE OR REPLACE VIEW dorvolio_employee AS SELECT var_id FROM dorvolio_mt_emp WHERE tin_inactive = 0;
CREATE OR REPLACE VIEW dorvolio_price AS SELECT var_id FROM dorvolio_mt_pri_cod;
CREATE OR REPLACE VIEW dorvolio_loc AS SELECT var_id, IF(tin_inactive = 0, 1, 0) AS int_status FROM dorvolio_mt_loc;
CREATE OR REPLACE VIEW dorvolio_chart AS SELECT var_id, IF(tin_inactive = 0, 1, 0) AS int_status, 1 AS ysnPosting FROM dorvolio_mt_acc;
CREATE OR REPLACE VIEW dorvolio_item AS SELECT var_id FROM dorvolio_mt_ite WHERE tin_inactive = 0;

-- Import and export (005_ImportExport): quotations, in the sales orders' columns; their SHEET1
-- also has the Location ID ImportArQuote reads (no field of the quotation).
INSERT IGNORE INTO dorvolio_sys_imp_exp_col SELECT 'AR_QUO', var_sheet, int_line, var_col, var_field FROM dorvolio_sys_imp_exp_col WHERE var_modid = 'AR_SO';
INSERT IGNORE INTO dorvolio_sys_imp_exp_col VALUES ('AR_QUO', 'SHEET1', 25, 'Location ID', '');

-- Import and export (005_ImportExport): purchase invoices, the columns ImportApInventory checks
-- and the fields they stand for.
INSERT IGNORE INTO dorvolio_sys_imp_exp_col VALUES
  ('AP_IN', 'SHEET1', 1, 'Entry No', 'var_id'), ('AP_IN', 'SHEET1', 2, 'Type', 'var_type'), ('AP_IN', 'SHEET1', 3, 'Vendor ID', 'var_venid'),
  ('AP_IN', 'SHEET1', 4, 'Class ID', 'var_claid'), ('AP_IN', 'SHEET1', 5, 'Term', 'var_term'), ('AP_IN', 'SHEET1', 6, 'Date (dd-MMM-YYYY)', 'dat_date'),
  ('AP_IN', 'SHEET1', 7, 'Due Date (dd-MMM-YYYY)', 'dat_due'), ('AP_IN', 'SHEET1', 8, 'Reference', 'var_ref'), ('AP_IN', 'SHEET1', 9, 'Remark', 'var_desc'),
  ('AP_IN', 'SHEET1', 10, 'PO Number', 'var_po'), ('AP_IN', 'SHEET1', 11, 'Currency', 'var_cur'), ('AP_IN', 'SHEET1', 12, 'Exchange Rate', 'dou_rate'),
  ('AP_IN', 'SHEET1', 13, 'Sub Total', 'dou_sub'), ('AP_IN', 'SHEET1', 14, 'Discount %', 'dou_disper'), ('AP_IN', 'SHEET1', 15, 'Discount $', 'dou_disdol'),
  ('AP_IN', 'SHEET1', 16, 'VAT %', 'dou_taxper'), ('AP_IN', 'SHEET1', 17, 'VAT $', 'dou_taxdol'), ('AP_IN', 'SHEET1', 18, 'WHT %', 'dou_taxper1'),
  ('AP_IN', 'SHEET1', 19, 'WHT $', 'dou_taxdol1'), ('AP_IN', 'SHEET1', 20, 'Grand Total', 'dou_net'),
  ('AP_IN', 'SHEET2', 1, 'Entry No', 'var_id'), ('AP_IN', 'SHEET2', 2, 'Line', 'int_line'), ('AP_IN', 'SHEET2', 3, 'Account ID', ''),
  ('AP_IN', 'SHEET2', 4, 'Item ID', 'var_itemid'), ('AP_IN', 'SHEET2', 5, 'Description', 'txt_desc'), ('AP_IN', 'SHEET2', 6, 'Location ID', 'var_locid'),
  ('AP_IN', 'SHEET2', 7, 'Class ID', 'var_claid'), ('AP_IN', 'SHEET2', 8, 'Uom ID', 'var_uomid'), ('AP_IN', 'SHEET2', 9, 'Quantity', 'dou_qty'),
  ('AP_IN', 'SHEET2', 10, 'FOC', 'dou_foc'), ('AP_IN', 'SHEET2', 11, 'Cost', 'dou_cost'), ('AP_IN', 'SHEET2', 12, 'Sub Total', 'dou_amt'),
  ('AP_IN', 'SHEET2', 13, 'Discount %', 'dou_disper'), ('AP_IN', 'SHEET2', 14, 'Discount $', 'dou_disdol'), ('AP_IN', 'SHEET2', 15, 'VAT $', 'dou_taxdol'),
  ('AP_IN', 'SHEET2', 16, 'WHT $', 'dou_taxdol1'), ('AP_IN', 'SHEET2', 17, 'Grand Total', 'dou_net'), ('AP_IN', 'SHEET2', 18, 'VAT', 'tin_vat'),
  ('AP_IN', 'SHEET2', 19, 'WHT', 'tin_wht'), ('AP_IN', 'SHEET2', 20, 'PO Number', 'var_poid'), ('AP_IN', 'SHEET2', 21, 'PO Line No', 'int_poline'),
  ('AP_IN', 'SHEET2', 22, 'Received', '');

-- POS: an open shift of the seeded user ADMIN (the sale screen shows it; no window
-- opens or closes shifts), and the titles of the bill charge dialog when it edits VAT, specific
-- tax or service charge (POS_CHANGE_DIS_INV renames itself so; Load_Language reads these rows).
INSERT IGNORE INTO `pos_shift` (`var_id`, `var_uid_in`, `dat_in`, `var_status`) VALUES ('1', 'ADMIN', NOW(), 'Open');
INSERT IGNORE INTO `dorvolio_sys_lang` (`var_lang`, `var_form`, `int_type`, `var_keyword`, `var_text`) VALUES
  ('EN', 'POS_CHANGE_VAT', 0, 'L_TITLE', 'Change VAT'), ('EN', 'POS_CHANGE_ST', 0, 'L_TITLE', 'Change Specific Tax'),
  ('EN', 'POS_CHANGE_SVC', 0, 'L_TITLE', 'Change Service Charge');
-- ... and its two captions there.
INSERT IGNORE INTO `dorvolio_sys_lang` (`var_lang`, `var_form`, `int_type`, `var_keyword`, `var_text`) VALUES
  ('EN', 'POS_CHANGE_VAT', 0, 'L_DISPER', 'VAT Percent'), ('EN', 'POS_CHANGE_VAT', 0, 'L_DISDOL', 'VAT Amount'),
  ('EN', 'POS_CHANGE_ST', 0, 'L_DISPER', 'Specific Tax Percent'), ('EN', 'POS_CHANGE_ST', 0, 'L_DISDOL', 'Specific Tax Amount'),
  ('EN', 'POS_CHANGE_SVC', 0, 'L_DISPER', 'Service Charge Percent'), ('EN', 'POS_CHANGE_SVC', 0, 'L_DISDOL', 'Service Charge Amount');

-- Purchases paid from a cash advance (AP_IN "Cash Advance No.", dorvolio_ap_in.var_carid; the
-- request's DORVOLIO_FUN_CB_CAR_SPENT counts them as spent): the posting settles the payables
-- against the request's advance account (var_preaccid) instead of leaving them owed, the purchase
-- counts as paid by the advance (payment status, Paid on AP_IN, open purchases of AP_PY), and a
-- purchase's status refresh refreshes the request's too. Replaces POST_AP_IN_1, FUN_AP_PY_PAID_AP,
-- AP_PMT_STATUS and LOAD_PY_PRESS_AP, the rest of each kept.
DELIMITER $$
-- Posts the Open purchase P1 for user P2 (P3..P7 are -1). Item lines receive their quantity
-- and FOC (in base units) at location into a new batch at their net home cost plus the
-- additional cost AP_IN_COST spread over them (dorvolio_ap_in_ac, int_keyno = line). The
-- journal debits inventory (item lines with their additional cost), the lines' accounts
-- (account lines) and VAT input, and credits WHT, the vendor's payables and, for each kind
-- AC1..AC5 of additional cost, its account (COGS-AC1..5, else COGS). The purchase becomes
-- Posted with its journal in int_jid.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_POST_AP_IN_1`$$
CREATE PROCEDURE `DORVOLIO_PRO_POST_AP_IN_1`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 INT, IN P4 INT, IN P5 INT, IN P6 INT, IN P7 INT)
BEGIN
  DECLARE V_BATCH INT;
  DECLARE V_JID INT;
  DECLARE V_VEN VARCHAR(50);
  DECLARE V_DATE DATETIME;
  DECLARE V_REF VARCHAR(255);
  DECLARE V_DESC VARCHAR(2000);
  DECLARE V_CLA VARCHAR(50);
  DECLARE V_CAR VARCHAR(50);
  IF NOT EXISTS (SELECT 1 FROM dorvolio_ap_in WHERE var_id = P1 AND var_status = 'Open') THEN
    SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = 'Only an open purchase can be posted.';
  END IF;
  SELECT var_venid, dat_date, var_ref, var_desc, var_claid, NULLIF(var_carid, '') INTO V_VEN, V_DATE, V_REF, V_DESC, V_CLA, V_CAR FROM dorvolio_ap_in WHERE var_id = P1;
  SELECT GREATEST(COALESCE((SELECT MAX(int_batchno) FROM dorvolio_sl_ic_batch), 0), COALESCE((SELECT MAX(int_batchno) FROM dorvolio_sl_ic_tran), 0)) + 1 INTO V_BATCH;
  -- Stock in.
  UPDATE dorvolio_ap_in_det SET int_batchno = V_BATCH WHERE var_id = P1 AND var_type = 'Purchase Inventory';
  INSERT INTO dorvolio_sl_ic_tran (var_modid, var_docid, int_line, var_itemid, var_locid, int_batchno, int_lotid, dat_date, dou_qty, dou_cost)
  SELECT 'AP-IN', D.var_id, D.int_line, D.var_itemid, D.var_locid, V_BATCH, NULLIF(D.int_lotid, 0), V_DATE,
         (D.dou_qty + D.dou_foc) * COALESCE(U.dou_con, 1),
         IF((D.dou_qty + D.dou_foc) * COALESCE(U.dou_con, 1) = 0, 0, (D.dou_funnet + COALESCE(A.dou_tac, 0)) / ((D.dou_qty + D.dou_foc) * COALESCE(U.dou_con, 1)))
    FROM dorvolio_ap_in_det D LEFT JOIN dorvolio_mt_ite_uom U ON U.var_id = D.var_itemid AND U.var_uomid = D.var_uomid
    LEFT JOIN (SELECT int_keyno, SUM(dou_tac1 + dou_tac2 + dou_tac3 + dou_tac4 + dou_tac5) AS dou_tac FROM dorvolio_ap_in_ac WHERE var_id = P1 GROUP BY int_keyno) A ON A.int_keyno = D.int_line
   WHERE D.var_id = P1 AND D.var_type = 'Purchase Inventory' AND COALESCE(D.var_itemid, '') <> '';
  INSERT INTO dorvolio_sl_ic_batch (var_itemid, var_locid, int_batchno, int_lotid, dou_qty, dou_cost, dat_date)
  SELECT var_itemid, var_locid, int_batchno, int_lotid, SUM(dou_qty), IF(SUM(dou_qty) = 0, 0, SUM(dou_qty * dou_cost) / SUM(dou_qty)), V_DATE
    FROM dorvolio_sl_ic_tran WHERE var_modid = 'AP-IN' AND var_docid = P1
   GROUP BY var_itemid, var_locid, int_batchno, int_lotid;
  -- Journal.
  DROP TEMPORARY TABLE IF EXISTS tmp_ap_je;
  CREATE TEMPORARY TABLE tmp_ap_je (int_sort INT, var_accid VARCHAR(50), var_claid VARCHAR(50), var_desc VARCHAR(2000), dou_debit DOUBLE, dou_credit DOUBLE);
  INSERT INTO tmp_ap_je
  SELECT 1, IF(D.var_type = 'Apply to GL Account', D.var_itemid, DORVOLIO_FUN_AP_ACC('IC', D.var_itemid, I.var_groupid)),
         COALESCE(NULLIF(D.var_claid, ''), V_CLA),
         IF(D.var_type = 'Apply to GL Account', COALESCE(D.txt_desc, ''), CONCAT('inventory of item ', COALESCE(D.var_itemid, ''))),
         D.dou_funnet + IF(D.var_type = 'Purchase Inventory', COALESCE(A.dou_tac, 0), 0), 0
    FROM dorvolio_ap_in_det D LEFT JOIN dorvolio_mt_ite I ON I.var_id = D.var_itemid
    LEFT JOIN (SELECT int_keyno, SUM(dou_tac1 + dou_tac2 + dou_tac3 + dou_tac4 + dou_tac5) AS dou_tac FROM dorvolio_ap_in_ac WHERE var_id = P1 GROUP BY int_keyno) A ON A.int_keyno = D.int_line
   WHERE D.var_id = P1;
  INSERT INTO tmp_ap_je
  SELECT 5, COALESCE(DORVOLIO_FUN_AP_ACC(CONCAT('COGS-', K.k), '', ''), DORVOLIO_FUN_AP_ACC('COGS', '', '')), V_CLA, CONCAT('additional cost ', K.k), 0,
         SUM(CASE K.k WHEN 'AC1' THEN A.dou_tac1 WHEN 'AC2' THEN A.dou_tac2 WHEN 'AC3' THEN A.dou_tac3 WHEN 'AC4' THEN A.dou_tac4 ELSE A.dou_tac5 END)
    FROM dorvolio_ap_in_ac A INNER JOIN dorvolio_ap_in_det D ON D.var_id = A.var_id AND D.int_line = A.int_keyno AND D.var_type = 'Purchase Inventory'
   CROSS JOIN (SELECT 'AC1' AS k UNION ALL SELECT 'AC2' UNION ALL SELECT 'AC3' UNION ALL SELECT 'AC4' UNION ALL SELECT 'AC5') K
   WHERE A.var_id = P1 GROUP BY K.k;
  INSERT INTO tmp_ap_je
  SELECT 2, DORVOLIO_FUN_AP_ACC('VAT-AP', '', ''), V_CLA, 'VAT input (VAT-AP)', SUM(dou_funtaxdol), 0 FROM dorvolio_ap_in_det WHERE var_id = P1
  UNION ALL
  SELECT 3, DORVOLIO_FUN_AP_ACC('WHT-AP', '', ''), V_CLA, 'withholding tax (WHT-AP)', 0, SUM(dou_funtaxdol1) FROM dorvolio_ap_in_det WHERE var_id = P1;
  INSERT INTO tmp_ap_je
  SELECT 4, DORVOLIO_FUN_AP_ACC('AP', V_VEN, V.var_groupid), V_CLA, CONCAT('payables of vendor ', COALESCE(V_VEN, '')), 0,
         (SELECT SUM(D.dou_funnet + D.dou_funtaxdol - D.dou_funtaxdol1) FROM dorvolio_ap_in_det D WHERE D.var_id = P1)
    FROM (SELECT 1) X LEFT JOIN dorvolio_mt_ven V ON V.var_id = V_VEN;
  -- Paid from a cash advance (var_carid, which the advance counts as spent): the payables are
  -- settled against the advance account of the request (var_preaccid, debited when it was paid out).
  IF V_CAR IS NOT NULL THEN
    INSERT INTO tmp_ap_je
    SELECT 4, DORVOLIO_FUN_AP_ACC('AP', V_VEN, V.var_groupid), V_CLA, CONCAT('payables of vendor ', COALESCE(V_VEN, '')),
           (SELECT SUM(D.dou_funnet + D.dou_funtaxdol - D.dou_funtaxdol1) FROM dorvolio_ap_in_det D WHERE D.var_id = P1), 0
      FROM (SELECT 1) X LEFT JOIN dorvolio_mt_ven V ON V.var_id = V_VEN
    UNION ALL
    SELECT 6, R.var_preaccid, V_CLA, CONCAT('paid from cash advance ', V_CAR), 0,
           (SELECT SUM(D.dou_funnet + D.dou_funtaxdol - D.dou_funtaxdol1) FROM dorvolio_ap_in_det D WHERE D.var_id = P1)
      FROM dorvolio_cb_car R WHERE R.var_id = V_CAR;
  END IF;
  CALL DORVOLIO_PRO_AP_JOURNAL('AP-IN', P1, V_DATE, V_REF, V_DESC, P2, V_JID);
  DROP TEMPORARY TABLE IF EXISTS tmp_ap_je;
  UPDATE dorvolio_ap_in SET var_status = 'Posted', int_jid = V_JID, var_post = P2, dat_post = NOW() WHERE var_id = P1;
  -- The payment made at the purchase (AP_IN_PY, tin_paid = 1) is posted with it.
  BEGIN
    DECLARE V_DONE INT DEFAULT 0;
    DECLARE V_PY VARCHAR(50);
    DECLARE C CURSOR FOR SELECT DISTINCT H.var_id FROM dorvolio_ap_py H INNER JOIN dorvolio_ap_py_det D ON D.var_id = H.var_id
                          WHERE D.var_docid = P1 AND H.tin_paid = 1 AND H.var_status = 'Open';
    DECLARE CONTINUE HANDLER FOR NOT FOUND SET V_DONE = 1;
    OPEN C;
    L: LOOP
      FETCH C INTO V_PY;
      IF V_DONE = 1 THEN LEAVE L; END IF;
      CALL DORVOLIO_PRO_POST_AP_PY_1(V_PY, P2, -1, -1);
    END LOOP;
    CLOSE C;
  END;
END$$

-- What has been paid or applied so far on document P2 of type P1, in its own currency rounded
-- to P3 decimals: on a purchase the cash, discount and credits of the payments that are not
-- deleted; on a return, debit note or prepayment what payments applied of it and what
-- refunds took back.
DROP FUNCTION IF EXISTS `DORVOLIO_FUN_AP_PY_PAID_AP`$$
CREATE FUNCTION `DORVOLIO_FUN_AP_PY_PAID_AP`(P1 VARCHAR(20), P2 VARCHAR(50), P3 INT) RETURNS DOUBLE
BEGIN
  DECLARE V DOUBLE DEFAULT 0;
  IF P1 = 'AP-IN' THEN
    SELECT COALESCE(SUM(D.dou_amt + D.dou_app + D.dou_disc), 0) INTO V
      FROM dorvolio_ap_py_det D INNER JOIN dorvolio_ap_py H ON H.var_id = D.var_id
     WHERE D.var_docid = P2 AND H.var_status <> 'Deleted';
    -- A purchase paid from a cash advance (var_carid) is paid by it in full.
    SET V = V + COALESCE((SELECT dou_net FROM dorvolio_ap_in WHERE var_id = P2 AND COALESCE(var_carid, '') <> '' AND var_status <> 'Deleted'), 0);
  ELSE
    SELECT COALESCE(SUM(A.dou_app), 0) INTO V
      FROM dorvolio_ap_py_app A INNER JOIN dorvolio_ap_py H ON H.var_id = A.var_id
     WHERE A.var_docid = P2 AND A.var_doctype = CASE P1 WHEN 'AP-RET' THEN 'Purchase Return' WHEN 'AP-DN' THEN 'Debit Note' ELSE 'Prepayment' END
       AND H.var_status <> 'Deleted';
    SET V = V + COALESCE((SELECT SUM(R.dou_amt + R.dou_app) FROM dorvolio_ap_rf_1 R INNER JOIN dorvolio_ap_rf H ON H.var_id = R.var_id
                           WHERE R.var_refid = P2 AND H.var_status <> 'Deleted'), 0);
  END IF;
  RETURN ROUND(V, COALESCE(P3, 2));
END$$

-- Payment status of one document from what is paid on it.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_AP_PMT_STATUS`$$
CREATE PROCEDURE `DORVOLIO_PRO_AP_PMT_STATUS`(IN P1 VARCHAR(20), IN P2 VARCHAR(50))
BEGIN
  DECLARE V_NET DOUBLE;
  DECLARE V_PAID DOUBLE;
  DECLARE V_STATUS VARCHAR(30);
  DECLARE V_DEC INT;
  SET V_NET = CASE P1 WHEN 'AP-IN' THEN (SELECT dou_net FROM dorvolio_ap_in WHERE var_id = P2)
                      WHEN 'AP-RET' THEN (SELECT dou_net FROM dorvolio_ap_ret WHERE var_id = P2)
                      WHEN 'AP-DN' THEN (SELECT dou_net FROM dorvolio_ap_dn WHERE var_id = P2)
                      ELSE (SELECT dou_net FROM dorvolio_ap_py WHERE var_id = P2) END;
  SET V_DEC = COALESCE((SELECT D.int_amt FROM dorvolio_sys_decimal D WHERE D.var_id =
                         CASE P1 WHEN 'AP-IN' THEN (SELECT var_cur FROM dorvolio_ap_in WHERE var_id = P2)
                                 WHEN 'AP-RET' THEN (SELECT var_cur FROM dorvolio_ap_ret WHERE var_id = P2)
                                 WHEN 'AP-DN' THEN (SELECT var_cur FROM dorvolio_ap_dn WHERE var_id = P2)
                                 ELSE (SELECT var_cur FROM dorvolio_ap_py WHERE var_id = P2) END), 2);
  SET V_PAID = DORVOLIO_FUN_AP_PY_PAID_AP(P1, P2, V_DEC);
  SET V_STATUS = IF(V_PAID <= 0, 'Unpaid', IF(V_PAID >= ROUND(COALESCE(V_NET, 0), V_DEC), 'Fully Paid', 'Partially Paid'));
  CASE P1
    WHEN 'AP-IN' THEN UPDATE dorvolio_ap_in SET var_pmtstatus = V_STATUS WHERE var_id = P2;
    WHEN 'AP-RET' THEN UPDATE dorvolio_ap_ret SET var_pmtstatus = V_STATUS WHERE var_id = P2;
    WHEN 'AP-DN' THEN UPDATE dorvolio_ap_dn SET var_pmtstatus = V_STATUS WHERE var_id = P2;
    ELSE UPDATE dorvolio_ap_py SET var_pmtstatus = V_STATUS WHERE var_id = P2 AND var_type = 'Prepayment';
  END CASE;
  -- The cash advance a purchase was paid from counts it as spent.
  IF P1 = 'AP-IN' THEN
    CALL DORVOLIO_PRO_UPDATE_PMT_STATUS_CB('CB-CAR', (SELECT var_carid FROM dorvolio_ap_in WHERE var_id = P2));
  END IF;
END$$

-- The posted purchases of vendor P1 that payment P2 (or ***NEW***) may pay, oldest first, in the
-- payment grid's columns (T0), and the credits and accounts P2 applies to them (T1, DT_TEMP of
-- AP_PY). P4 amount decimals.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_LOAD_PY_PRESS_AP`$$
CREATE PROCEDURE `DORVOLIO_PRO_LOAD_PY_PRESS_AP`(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P4 INT)
BEGIN
  DROP TEMPORARY TABLE IF EXISTS tmp_ap_press;
  CREATE TEMPORARY TABLE tmp_ap_press (`Entry No` VARCHAR(50) PRIMARY KEY, `Line` INT, `Date` DATETIME, `Amount` DOUBLE, `Due Date` DATETIME,
    `Amount Due` DOUBLE, `Remaining` DOUBLE, `Description` VARCHAR(2000), `Discount` DOUBLE, `Payment` DOUBLE, `Pay` TINYINT(1), `Credit Applied` DOUBLE);
  INSERT INTO tmp_ap_press
  SELECT I.var_id, 0, I.dat_date, I.dou_net, I.dat_due,
         ROUND(I.dou_net - COALESCE((SELECT SUM(D.dou_amt + D.dou_app + D.dou_disc) FROM dorvolio_ap_py_det D INNER JOIN dorvolio_ap_py H ON H.var_id = D.var_id
                                      WHERE D.var_docid = I.var_id AND H.var_status <> 'Deleted' AND H.var_id <> P2), 0)
                - IF(COALESCE(I.var_carid, '') <> '', I.dou_net, 0), COALESCE(P4, 2)),
         0, COALESCE(M.var_desc, I.var_ref, ''), COALESCE(M.dou_disc, 0), COALESCE(M.dou_amt, 0), COALESCE(M.dou_amt, 0) > 0, COALESCE(M.dou_app, 0)
    FROM dorvolio_ap_in I
    LEFT JOIN (SELECT var_docid, MIN(var_desc) AS var_desc, SUM(dou_disc) AS dou_disc, SUM(dou_amt) AS dou_amt, SUM(dou_app) AS dou_app
                 FROM dorvolio_ap_py_det WHERE var_id = P2 GROUP BY var_docid) M ON M.var_docid = I.var_id
   WHERE I.var_venid = P1 AND I.var_status = 'Posted';
  UPDATE tmp_ap_press SET `Remaining` = ROUND(`Amount Due` - `Discount` - `Payment` - `Credit Applied`, COALESCE(P4, 2));
  DELETE FROM tmp_ap_press WHERE `Amount Due` <= 0 AND `Discount` + `Payment` + `Credit Applied` = 0;
  SET @AP_LINE = 0;
  UPDATE tmp_ap_press SET `Line` = (@AP_LINE := @AP_LINE + 1) ORDER BY `Date`, `Entry No`;
  SELECT * FROM tmp_ap_press ORDER BY `Line`;
  SELECT * FROM dorvolio_ap_py_app WHERE var_id = P2 ORDER BY int_line;
  DROP TEMPORARY TABLE IF EXISTS tmp_ap_press;
END$$
DELIMITER ;

-- ---------------------------------------------------------------------------------------------
-- Tax lists and returns of the report selector that SYS_IE writes (its tax report pieces in
-- ImportExportForm), the rest: the tax on salary list (M007D004) and return (M007D008), the
-- prepayment on profit return (M007D005) and the withholding tax return (M007D007). Criteria:
-- P1 the month (MP_Month); the returns' P2 (a check box, "0" or "1") asks the procedures for the
-- return's F-columns, where the lists (P2 not given) get their titled columns.
-- ---------------------------------------------------------------------------------------------

INSERT INTO `dorvolio_sys_per_rep` (`var_modid`, `var_group`, `var_name`, `var_desc`, `int_sortor`, `tin_exc`, `var_name_rep`, `var_sd1`, `var_sdso1`) VALUES
  ('M007D004', 'Tax', 'Tax on Salary', 'Tax on the salaries of a month', 704, 1, 'M007D004_M1', 'Tax on Salary', 'Date'),
  ('M007D005', 'Tax', 'Prepayment on Profit Return', 'Prepayment of profit tax on the turnover of a month', 705, 1, 'M007D005_M1', 'Prepayment on Profit Return', 'Date'),
  ('M007D007', 'Tax', 'Withholding Tax Return', 'Withholding tax return of a month', 707, 1, 'M007D007_M1', 'Withholding Tax Return', 'Date'),
  ('M007D008', 'Tax', 'Tax on Salary Return', 'Tax on salary return of a month', 708, 1, 'M007D008_M1', 'Tax on Salary Return', 'Date')
ON DUPLICATE KEY UPDATE `tin_exc` = VALUES(`tin_exc`), `var_name_rep` = VALUES(`var_name_rep`), `var_sd1` = VALUES(`var_sd1`), `var_sdso1` = VALUES(`var_sdso1`);

INSERT IGNORE INTO `dorvolio_user_per_rep` (`int_id`, `var_modid`, `tin_view`) VALUES (1, 'M007D004', 1), (1, 'M007D005', 1), (1, 'M007D007', 1), (1, 'M007D008', 1);

INSERT IGNORE INTO `dorvolio_sys_dialog_con` (`var_id`, `int_line`, `var_name`, `var_value`, `tin_to`, `tin_all`, `tin_btn`) VALUES
  ('M007D004', 0, 'MP_Month', NULL, 0, 0, 0),
  ('M007D005', 0, 'MP_Month', NULL, 0, 0, 0),
  ('M007D005', 1, 'K_Turnover', NULL, 0, 0, 0),
  ('M007D007', 0, 'MP_Month', NULL, 0, 0, 0),
  ('M007D007', 1, 'K_Withholding', NULL, 0, 0, 0),
  ('M007D008', 0, 'MP_Month', NULL, 0, 0, 0),
  ('M007D008', 1, 'K_Salary', NULL, 0, 0, 0);

DELIMITER $$

-- Tax on salary of the month of P1, one row an employee: the active employees with a salary
-- (num_info1 salary, num_info2 overtime salary, in home currency) employed in the month (start
-- date int_info2, end date int_info3). The employee record keeps no residency, spouse or children:
-- every employee counts as resident, with no dependants' allowance. The tax is worked out on the
-- month's salary in KHR (rate of TAX_EXCHANG_RATE) by the monthly brackets: up to 1,500,000 0%,
-- to 2,000,000 5%, to 8,500,000 10%, to 12,500,000 15%, above 20%. `Function` is the bracket
-- (1 for 0% ... 5 for 20%), the line of the list's summary the employee is counted in.
-- With P2 (the return) the return's columns: F04/F10/F11/F25 the tax, F09/F13 the salary, F16/F20
-- the dependants, F17/F21 their allowance, F18/F24 the tax base.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M007D004_M1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M007D004_M1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5), IN P1 DATE, IN P2 VARCHAR(5))
BEGIN
  DECLARE R DOUBLE DEFAULT COALESCE((SELECT 1 / NULLIF(dou_rate, 0) FROM dorvolio_mt_cur_rate WHERE var_id = 'KHR' ORDER BY dat_date DESC, var_modid = 'GL' DESC LIMIT 1), 1);
  DROP TEMPORARY TABLE IF EXISTS tmp_tax_sal;
  CREATE TEMPORARY TABLE tmp_tax_sal AS
  SELECT var_id, COALESCE(var_name, var_id) AS var_name, (COALESCE(num_info1, 0) + COALESCE(num_info2, 0)) * 1e0 AS dou_usd,
         (COALESCE(num_info1, 0) + COALESCE(num_info2, 0)) * R AS dou_khr, 0 AS int_spouse, 0 AS int_children, 0e0 AS dou_allow,
         0e0 AS dou_base, 0 AS int_rate, 0e0 AS dou_tax
    FROM dorvolio_mt_emp
   WHERE COALESCE(tin_inactive, 0) = 0 AND COALESCE(num_info1, 0) + COALESCE(num_info2, 0) > 0
     AND (int_info2 IS NULL OR int_info2 <= LAST_DAY(P1)) AND (int_info3 IS NULL OR int_info3 >= DATE_FORMAT(P1, '%Y-%m-01'));
  UPDATE tmp_tax_sal SET dou_allow = (int_spouse + int_children) * 150000;
  UPDATE tmp_tax_sal SET dou_base = GREATEST(dou_khr - dou_allow, 0);
  UPDATE tmp_tax_sal SET int_rate = CASE WHEN dou_base <= 1500000 THEN 0 WHEN dou_base <= 2000000 THEN 5 WHEN dou_base <= 8500000 THEN 10
                                         WHEN dou_base <= 12500000 THEN 15 ELSE 20 END;
  UPDATE tmp_tax_sal SET dou_tax = ROUND(dou_base * int_rate / 100 - CASE int_rate WHEN 5 THEN 75000 WHEN 10 THEN 175000 WHEN 15 THEN 600000
                                                                                      WHEN 20 THEN 1225000 ELSE 0 END);
  IF P2 IS NULL THEN
    SELECT ROW_NUMBER() OVER (ORDER BY var_id) AS `No`, var_name AS `Name_Of_Employee`, '' AS `Nationality`, int_rate DIV 5 + 1 AS `Function`,
           dou_usd AS `USD`, dou_khr AS `KHR`, int_spouse AS `Spouse`, int_children AS `Children`, dou_allow AS `Allowance`,
           dou_base AS `Salary_Tax_Calculation_Base`, int_rate AS `Tax_Rate`, dou_tax AS `Tax_On_Salary`
      FROM tmp_tax_sal ORDER BY var_id;
  ELSE
    SELECT var_id AS F01, var_name AS F02, int_rate AS F03, dou_tax AS F04, dou_khr AS F09, dou_tax AS F10, dou_tax AS F11,
           dou_khr AS F13, int_spouse + int_children AS F16, dou_allow AS F17, dou_base AS F18, int_spouse + int_children AS F20,
           dou_allow AS F21, dou_base AS F24, dou_tax AS F25
      FROM tmp_tax_sal ORDER BY var_id;
  END IF;
  DROP TEMPORARY TABLE IF EXISTS tmp_tax_sal;
END$$

-- Tax on salary of non-resident employees and on fringe benefits: the employee record keeps
-- neither residency nor fringe benefits, so no rows; the columns of the list (P2 not given) and of
-- the return.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M007D004_M2`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M007D004_M2`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5), IN P1 DATE, IN P2 VARCHAR(5))
BEGIN
  IF P2 IS NULL THEN
    SELECT 0 AS `No`, '' AS `Name_Of_Employee`, '' AS `Nationality`, 0 AS `Function`, 0e0 AS `USD`, 0e0 AS `KHR`, 0 AS `Tax_Rate`,
           0e0 AS `Tax_On_Salary`, '' AS `S_Or_F`, '' AS `PV_No`, '' AS `Remarks`
      FROM dorvolio_mt_emp WHERE FALSE;
  ELSE
    SELECT 0e0 AS F04, 0e0 AS F05, 0e0 AS F06, 0e0 AS F16, 0e0 AS F17, 0e0 AS F18, 0e0 AS F21, 0e0 AS F22 FROM dorvolio_mt_emp WHERE FALSE;
  END IF;
END$$

-- Prepayment on profit of the month of P1: 1% of the turnover (net of VAT) of the posted sales
-- invoices of the month, one row an invoice, in KHR at the rate of TAX_EXCHANG_RATE, in the
-- return's columns: F09/F13 the turnover, F16/F20 its part not taxable, F17/F21 its taxable part,
-- F18/F24 the base of the prepayment, F04/F10/F11/F25 the prepayment.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M007D005_M1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M007D005_M1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5), IN P1 DATE, IN P2 VARCHAR(5))
BEGIN
  DECLARE R DOUBLE DEFAULT COALESCE((SELECT 1 / NULLIF(dou_rate, 0) FROM dorvolio_mt_cur_rate WHERE var_id = 'KHR' ORDER BY dat_date DESC, var_modid = 'GL' DESC LIMIT 1), 1);
  SELECT T.var_id AS F01, T.dat_date AS F02, 1 AS F03, ROUND(T.dou_turn * R / 100) AS F04, T.dou_turn * R AS F09,
         ROUND(T.dou_turn * R / 100) AS F10, ROUND(T.dou_turn * R / 100) AS F11, T.dou_turn * R AS F13, T.dou_free * R AS F16,
         (T.dou_turn - T.dou_free) * R AS F17, T.dou_turn * R AS F18, T.dou_free * R AS F20, (T.dou_turn - T.dou_free) * R AS F21,
         T.dou_turn * R AS F24, ROUND(T.dou_turn * R / 100) AS F25
    FROM (SELECT H.var_id, H.dat_date,
                 (SELECT COALESCE(SUM(D.dou_funnet), 0) FROM dorvolio_ar_in_det D WHERE D.var_id = H.var_id) AS dou_turn,
                 (SELECT COALESCE(SUM(IF(D.tin_vat, 0, D.dou_funnet)), 0) FROM dorvolio_ar_in_det D WHERE D.var_id = H.var_id) AS dou_free
            FROM dorvolio_ar_in H
           WHERE H.var_status = 'Posted' AND H.dat_date BETWEEN DATE_FORMAT(P1, '%Y-%m-01') AND LAST_DAY(P1)) T
   ORDER BY T.dat_date, T.var_id;
END$$

-- Withholding tax return of the month of P1 (resident vendors for M1, the others for M2), two rows
-- an invoice: vatact '' the payment, vatact 'DEP' the tax withheld on it, each in the column of
-- its line of the return (the `Code` of the withholding tax list): resident F01-F05 lines 1-5,
-- the tax also in F02/F05/F08/F11/F14, F06/F17 the whole tax, F07 the whole payment; non-resident
-- F02-F05 lines 1-4, the tax also in F09/F12/F15/F18.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_TAX_WHT_RETURN`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_TAX_WHT_RETURN`(IN P1 DATE, IN P_RESIDENT TINYINT)
BEGIN
  DROP TEMPORARY TABLE IF EXISTS tmp_tax_wht;
  CREATE TEMPORARY TABLE tmp_tax_wht AS
  SELECT H.var_id, H.dat_date, CASE WHEN P_RESIDENT = 0 THEN 3 WHEN H.dou_taxper1 = 15 THEN 1 WHEN H.dou_taxper1 = 6 THEN 3
                                    WHEN H.dou_taxper1 = 4 THEN 4 WHEN H.dou_taxper1 = 10 THEN 5 ELSE 2 END AS int_line,
         (SELECT COALESCE(SUM(D.dou_funnet), 0) FROM dorvolio_ap_in_det D WHERE D.var_id = H.var_id AND D.tin_wht = 1) * 1e0 AS dou_paid,
         H.dou_funtaxdol1 * 1e0 AS dou_tax
    FROM dorvolio_ap_in H LEFT JOIN dorvolio_mt_ven V ON V.var_id = H.var_venid
   WHERE H.var_status = 'Posted' AND H.dou_funtaxdol1 <> 0 AND H.dat_date BETWEEN DATE_FORMAT(P1, '%Y-%m-01') AND LAST_DAY(P1)
     AND (COALESCE(V.var_cur, H.var_cur) = (SELECT var_id FROM dorvolio_mt_cur WHERE tin_default = 1 LIMIT 1)) = (P_RESIDENT = 1);
  IF P_RESIDENT = 1 THEN
    SELECT * FROM (
      SELECT var_id, dat_date, '' AS vatact, IF(int_line = 1, dou_paid, 0) AS F01, IF(int_line = 2, dou_paid, 0) AS F02,
             IF(int_line = 3, dou_paid, 0) AS F03, IF(int_line = 4, dou_paid, 0) AS F04, IF(int_line = 5, dou_paid, 0) AS F05, 0e0 AS F06,
             dou_paid AS F07, 0e0 AS F08, 0e0 AS F11, 0e0 AS F14, 0e0 AS F15, 0e0 AS F17
        FROM tmp_tax_wht
      UNION ALL
      SELECT var_id, dat_date, 'DEP', IF(int_line = 1, dou_tax, 0), IF(int_line = 1, dou_tax, 0), IF(int_line = 3, dou_tax, 0),
             IF(int_line = 4, dou_tax, 0), IF(int_line = 2, dou_tax, 0), dou_tax, 0e0, IF(int_line = 3, dou_tax, 0),
             IF(int_line = 4, dou_tax, 0), IF(int_line = 5, dou_tax, 0), 0e0, dou_tax
        FROM tmp_tax_wht) W ORDER BY dat_date, var_id, vatact;
  ELSE
    SELECT * FROM (
      SELECT var_id, dat_date, '' AS vatact, IF(int_line = 1, dou_paid, 0) AS F02, IF(int_line = 2, dou_paid, 0) AS F03,
             IF(int_line = 3, dou_paid, 0) AS F04, IF(int_line = 4, dou_paid, 0) AS F05, 0e0 AS F06, 0e0 AS F09, 0e0 AS F12, 0e0 AS F15, 0e0 AS F18
        FROM tmp_tax_wht
      UNION ALL
      SELECT var_id, dat_date, 'DEP', IF(int_line = 1, dou_tax, 0), IF(int_line = 2, dou_tax, 0), IF(int_line = 3, dou_tax, 0),
             IF(int_line = 4, dou_tax, 0), 0e0, IF(int_line = 1, dou_tax, 0), IF(int_line = 2, dou_tax, 0), IF(int_line = 3, dou_tax, 0),
             IF(int_line = 4, dou_tax, 0)
        FROM tmp_tax_wht) W ORDER BY dat_date, var_id, vatact;
  END IF;
  DROP TEMPORARY TABLE IF EXISTS tmp_tax_wht;
END$$

-- The withholding tax list (M007D003, P2 not given) and, with P2, the return's columns (M007D007).
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M007D003_M1`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M007D003_M1`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5), IN P1 DATE, IN P2 VARCHAR(5))
BEGIN
  IF P2 IS NULL THEN
    CALL DORVOLIO_PRO_REP_TAX_WHT(P1, 1);
  ELSE
    CALL DORVOLIO_PRO_REP_TAX_WHT_RETURN(P1, 1);
  END IF;
END$$

DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_M007D003_M2`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_M007D003_M2`(IN D1 VARCHAR(50), IN D2 VARCHAR(5), IN D3 VARCHAR(10), IN D4 VARCHAR(50), IN D5 VARCHAR(5), IN P1 DATE, IN P2 VARCHAR(5))
BEGIN
  IF P2 IS NULL THEN
    CALL DORVOLIO_PRO_REP_TAX_WHT(P1, 0);
  ELSE
    CALL DORVOLIO_PRO_REP_TAX_WHT_RETURN(P1, 0);
  END IF;
END$$

DELIMITER ;

-- ---------------------------------------------------------------------------------------------
-- Import and export (005_ImportExport): main items. MT_ITE_MAIN's Import and Export (FORM_NAME
-- MT_ITE_MAIN, the value of MT_ITE_MAIN_IMP) are a mode of their own, no longer the item form's:
-- DORVOLIO_FUN_IMP_EXP_MODE and DORVOLIO_PRO_IMP_EXP_2 replaced (every earlier branch kept), the
-- export writing the sheets of the main-item import.
-- ---------------------------------------------------------------------------------------------

DELIMITER $$

DROP FUNCTION IF EXISTS `DORVOLIO_FUN_IMP_EXP_MODE`$$
CREATE FUNCTION `DORVOLIO_FUN_IMP_EXP_MODE`(P1 VARCHAR(100)) RETURNS VARCHAR(50) DETERMINISTIC
RETURN CASE
  WHEN P1 IN ('MT_PMT_TERM', 'Payment_Term', 'SYS_PMT_TERM_IMP') THEN 'MT_PMT_TERM'
  WHEN P1 IN ('MT_PMT_METH', 'Master', 'SYS_PMT_METH_IMP') THEN 'MT_PMT_METH'
  WHEN P1 IN ('Account', 'MT_ACC', 'GL_ACC_IMP') THEN 'MT_ACC'
  WHEN P1 IN ('UnitOfMeasure', 'UM', 'MT_UOM_IMP') THEN 'MT_UOM'
  WHEN P1 IN ('Location', 'MT_LOC_IMP') THEN 'MT_LOC'
  WHEN P1 IN ('Class', 'MT_CLA_IMP') THEN 'MT_CLA'
  WHEN P1 IN ('MT_CUR', 'MT_CUR_IMP') THEN 'MT_CUR'
  WHEN P1 IN ('MT_POS', 'MT_POS_IMP') THEN 'MT_POS'
  WHEN P1 IN ('PriceCode', 'MT_PRI_COD_IMP') THEN 'MT_PRI_COD'
  WHEN P1 IN ('EmployeeGroup', 'MT_EMP_GRO', 'MT_EMP_GRO_IMP') THEN 'MT_EMP_GRO'
  WHEN P1 IN ('Employee', 'MT_EMP', 'MT_EMP_IMP') THEN 'MT_EMP'
  WHEN P1 IN ('VendorGroup', 'VEN_GRO', 'MT_VEN_GRO', 'MT_VEN_GRO_IMP') THEN 'MT_VEN_GRO'
  WHEN P1 IN ('Vendor', 'M_VEN', 'MT_VEN', 'MT_VEN_IMP') THEN 'MT_VEN'
  WHEN P1 IN ('CustomerGroup', 'MT_CUS_GRO', 'MT_CUS_GRO_IMP') THEN 'MT_CUS_GRO'
  WHEN P1 IN ('MT_CUS_ZONE', 'CT_CUS_ZONE', 'MT_CUS_ZONE_IMP') THEN 'MT_CUS_ZONE'
  WHEN P1 IN ('Customer', 'MT_CUS_IMP') THEN 'MT_CUS'
  WHEN P1 IN ('ItemImport', 'MT_ITE') THEN 'MT_ITE'
  WHEN P1 IN ('ItemImport_1', 'MT_ITE_1') THEN 'MT_ITE_1'
  WHEN P1 IN ('MT_ITE_MAIN', 'MT_ITE_MAIN_IMP') THEN 'MT_ITE_MAIN'
  WHEN P1 IN ('Holiday', 'MT_HOL_IMP') THEN 'MT_HOL'
  WHEN P1 IN ('MT_USER_LOG', 'FL_USER_LOG') THEN 'FL_USER_LOG'
  WHEN P1 IN ('ApPurchaseRequest', 'AP_PR', 'AP_PR_IMP') THEN 'AP_PR'
  WHEN P1 IN ('ApPurchaseOrder', 'AP_PO', 'AP_PO_IMP') THEN 'AP_PO'
  WHEN P1 IN ('ApInvoice', 'AP_IN', 'AP_IN_IMP') THEN 'AP_IN'
  WHEN P1 IN ('ApDebitNote', '_AP_DN', 'AP_DN', 'AP_DN_IMP') THEN 'AP_DN'
  WHEN P1 IN ('ArQuotation', 'QUO', 'AR_QUO', 'AR_QUO_IMP') THEN 'AR_QUO'
  WHEN P1 IN ('ArSalesOrder', 'AR_SO', 'AR_SO_IMP') THEN 'AR_SO'
  WHEN P1 IN ('ArInvoice', 'AR_AR_IN', 'AR_IN', 'AR_IN_IMP') THEN 'AR_IN'
  WHEN P1 IN ('ArCreditNote', 'AR_CN', 'AR_CN_IMP') THEN 'AR_CN'
  WHEN P1 IN ('InventoryTransfer', 'IC_TF', 'IC_TF_IMP') THEN 'IC_TF'
  WHEN P1 IN ('JournalEntryImport', 'GL_JE', 'GL_JE_IMP') THEN 'GL_JE'
  WHEN P1 IN ('ItemGroup', 'MT_ITE_GRO', 'MT_ITE_GRO_IMP') THEN 'MT_ITE_GRO'
  WHEN P1 IN ('AR_IN_POS', 'POS_ARIN_IMP') THEN 'AR_IN_POS'
  WHEN P1 IN ('FixedAssetItem', 'FA_ITE', 'MT_LOC_ITE_IMP') THEN 'FA_ITE'
  WHEN P1 LIKE '%\_IMP' THEN LEFT(P1, CHAR_LENGTH(P1) - 4)
  ELSE P1
END$$


DELIMITER ;

-- s3-ie2: main-item import (IMP_MT_ITE_MAIN). DORVOLIO_PRO_IMP_EXP_1 again, every branch kept, with
-- the MT_ITE_MAIN mode's lookup tables; DORVOLIO_PRO_IMP_EXP_2 again, every branch kept, its
-- MT_ITE_MAIN SHEET1 naming the category from sm_typ (the type MT_ITE_MAIN stores in int_category);
-- DORVOLIO_PRO_EXE_MT_ITE_MAIN_DEL_IMP.
DELIMITER $$
-- What an import checks against (P1 = FormName.ToString).
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_IMP_EXP_1`$$
CREATE PROCEDURE `DORVOLIO_PRO_IMP_EXP_1`(IN P1 VARCHAR(100))
BEGIN
  DECLARE M VARCHAR(50) DEFAULT DORVOLIO_FUN_IMP_EXP_MODE(P1);
  DECLARE T VARCHAR(64) DEFAULT DORVOLIO_FUN_IMP_EXP_TABLE(M);
  IF T IS NOT NULL THEN
    -- T0: the ids there are (the first column of the table).
    SET @IMP_EXP_SQL = CONCAT('SELECT `', (SELECT column_name FROM information_schema.columns WHERE table_schema = DATABASE()
                              AND table_name = T AND ordinal_position = 1), '` FROM `', T, '`');
    PREPARE S FROM @IMP_EXP_SQL; EXECUTE S; DEALLOCATE PREPARE S;
  ELSEIF M IN ('MT_VEN_GRO', 'MT_CUS_GRO') THEN
    -- T0 the groups, T1 those with an account (AP-GRO / AR-GRO), T2 the accounts as
    -- ('GL_ACCOUNT', P1, account).
    IF M = 'MT_VEN_GRO' THEN SELECT var_id FROM dorvolio_mt_ven_gro; ELSE SELECT var_id FROM dorvolio_mt_cus_gro; END IF;
    SELECT var_groupid FROM dorvolio_mt_acc_set WHERE var_type = IF(M = 'MT_VEN_GRO', 'AP-GRO', 'AR-GRO') AND var_subgroupid = 'NA';
    SELECT 'GL_ACCOUNT' AS var_type, P1 AS var_form, var_id FROM dorvolio_mt_acc WHERE tin_inactive = 0;
  ELSEIF M IN ('AP_PO', 'AP_PR') THEN
    -- T0 orders or requests (id, status), T1 vendors with their currency, T2 classes, T3 employees,
    -- T4 locations, T5 items, T6 units of the items, T7 decimals of each currency, T8 those of
    -- the home currency, T9 payment terms.
    IF M = 'AP_PR' THEN SELECT var_id, var_status FROM dorvolio_ap_pr; ELSE SELECT var_id, var_status FROM dorvolio_ap_po; END IF;
    SELECT var_id, var_name, var_cur FROM dorvolio_mt_ven WHERE tin_inactive = 0;
    SELECT var_id, var_name FROM dorvolio_mt_cla WHERE tin_inactive = 0;
    SELECT var_id, var_name FROM dorvolio_mt_emp WHERE tin_inactive = 0;
    SELECT var_id, var_name FROM dorvolio_mt_loc WHERE tin_inactive = 0;
    SELECT var_id, var_name FROM dorvolio_mt_ite WHERE tin_inactive = 0;
    SELECT var_id, var_uomid FROM dorvolio_mt_ite_uom;
    SELECT var_id, int_amt, int_qty, int_cost, int_price FROM dorvolio_sys_decimal;
    SELECT D.int_qty, D.int_cost, D.int_amt FROM dorvolio_sys_decimal D INNER JOIN dorvolio_mt_cur C ON C.var_id = D.var_id AND C.tin_default = 1;
    SELECT var_id, var_name FROM dorvolio_mt_pmt_term WHERE tin_inactive = 0;
  ELSEIF M = 'MT_ITE' THEN
    -- Items (SYS_IE_ITE, SHEET1): T0 the items, T1 their base units, T2 the account mappings,
    -- T3 units, T4 item groups, T5 accounts, T6 vendors, T7 the additional costs (their names
    -- head the extra COGS columns), T8 the numbering formats of items by format id ('DEFAULT' the
    -- module's own), T9 the items' optional fields (id, name: the columns of SHEET5), T10 their
    -- values (field, item), T11 the default accounts of the groups.
    SELECT var_id AS `Item ID`, var_itemcode AS `Item Code`, var_barcode AS `Barcode`, var_create, dat_create FROM dorvolio_mt_ite;
    SELECT var_id, var_uomid, tin_pur, tin_sal FROM dorvolio_mt_ite_uom WHERE tin_def = 1;
    SELECT var_type, var_groupid, var_subgroupid FROM dorvolio_mt_acc_set;
    SELECT var_id, var_name FROM dorvolio_mt_uom;
    SELECT var_id, var_name FROM dorvolio_mt_ite_gro;
    SELECT var_id, var_name FROM dorvolio_mt_acc;
    SELECT var_id, var_name FROM dorvolio_mt_ven;
    SELECT var_id, var_name FROM dorvolio_sys_add_cost ORDER BY int_line;
    SELECT IF(var_modid = 'MT-ITE', 'DEFAULT', var_modid) AS `Prefix ID`, var_id, int_length, int_lastid
      FROM dorvolio_sys_prefix WHERE var_modid = 'MT-ITE' OR var_type = 'MT-ITE';
    SELECT int_id, var_name FROM dorvolio_mt_of WHERE tin_ite = 1;
    SELECT int_id, var_num FROM dorvolio_mt_of_value WHERE var_modid = 'MT_ITE';
    SELECT var_type, var_groupid, var_subgroupid, var_accid FROM dorvolio_mt_acc_set WHERE var_type LIKE '%-GRO';
  ELSEIF M = 'MT_ITE_IMP_ITE_UOM' THEN
    -- Units of the items (SYS_IE_ITE, SHEET2): T0 those on file (item, unit), T1 the items with
    -- their base unit, T2 the units.
    SELECT var_id, var_uomid FROM dorvolio_mt_ite_uom;
    SELECT var_id, var_uomid FROM dorvolio_mt_ite;
    SELECT var_id, var_name FROM dorvolio_mt_uom;
  ELSEIF M = 'MT_ITE_IMP_ITE_ASS' THEN
    -- Assemblies (SHEET3): T0 the components on file, T1 the items with their type, T2 the units
    -- of the items.
    SELECT var_id, var_itemid, var_uomid_ass, var_uomid FROM dorvolio_mt_ite_ass;
    SELECT var_id, var_type FROM dorvolio_mt_ite;
    SELECT var_id, var_uomid FROM dorvolio_mt_ite_uom;
  ELSEIF M = 'MT_ITE_IMP_ITE_PRI' THEN
    -- Prices (SHEET4): T0 those on file, T1 the items, T2 the units of the items, T3 the price
    -- codes (the price columns), T4 the currencies.
    SELECT var_id, var_pricecode, var_uomid, var_cur FROM dorvolio_mt_ite_pri;
    SELECT var_id, var_name FROM dorvolio_mt_ite;
    SELECT var_id, var_uomid FROM dorvolio_mt_ite_uom;
    SELECT var_id, var_name FROM dorvolio_mt_pri_cod;
    SELECT var_id, var_name FROM dorvolio_mt_cur;
  ELSEIF M = 'MT_VEN' THEN
    -- Vendors: T0 vendors, T1 account mappings, T2 currencies, T3 terms, T4 payment methods,
    -- T5 vendor groups, T6 accounts, T7 the MT-VEN numbering, T8 the vendors' optional fields
    -- (id, name), T9 their values (field, vendor).
    SELECT var_id, var_name FROM dorvolio_mt_ven;
    SELECT var_type, var_groupid, var_subgroupid FROM dorvolio_mt_acc_set;
    SELECT var_id, var_name FROM dorvolio_mt_cur;
    SELECT var_id, var_name FROM dorvolio_mt_pmt_term;
    SELECT var_id, var_name FROM dorvolio_mt_pmt_meth;
    SELECT var_id, var_name FROM dorvolio_mt_ven_gro;
    SELECT var_id, var_name FROM dorvolio_mt_acc;
    SELECT var_id, int_length, int_lastid FROM dorvolio_sys_prefix WHERE var_modid = 'MT-VEN';
    SELECT int_id, var_name FROM dorvolio_mt_of WHERE tin_ven = 1;
    SELECT int_id, var_num FROM dorvolio_mt_of_value WHERE var_modid = 'MT_VEN';
  ELSEIF M = 'AP_DN' THEN
    -- Debit notes, as the purchase orders (T7 with the rate decimals too).
    SELECT var_id, var_status FROM dorvolio_ap_dn;
    SELECT var_id, var_name, var_cur FROM dorvolio_mt_ven WHERE tin_inactive = 0;
    SELECT var_id, var_name FROM dorvolio_mt_cla WHERE tin_inactive = 0;
    SELECT var_id, var_name FROM dorvolio_mt_emp WHERE tin_inactive = 0;
    SELECT var_id, var_name FROM dorvolio_mt_loc WHERE tin_inactive = 0;
    SELECT var_id, var_name FROM dorvolio_mt_ite WHERE tin_inactive = 0;
    SELECT var_id, var_uomid FROM dorvolio_mt_ite_uom;
    SELECT var_id, int_amt, int_qty, int_cost, int_price, int_rate FROM dorvolio_sys_decimal;
    SELECT D.int_qty, D.int_cost, D.int_amt FROM dorvolio_sys_decimal D INNER JOIN dorvolio_mt_cur C ON C.var_id = D.var_id AND C.tin_default = 1;
    SELECT var_id, var_name FROM dorvolio_mt_pmt_term WHERE tin_inactive = 0;
  ELSEIF M = 'IC_TF' THEN
    -- Transfers: T0 transfers (id, status), T1 classes, T2 locations, T3 items, T4 units of the
    -- items, T5 the home currency with its quantity decimals.
    SELECT var_id, var_status FROM dorvolio_ic_tf;
    SELECT var_id, var_name FROM dorvolio_mt_cla WHERE tin_inactive = 0;
    SELECT var_id, var_name FROM dorvolio_mt_loc WHERE tin_inactive = 0;
    SELECT var_id, var_name FROM dorvolio_mt_ite WHERE tin_inactive = 0;
    SELECT var_id, var_uomid FROM dorvolio_mt_ite_uom;
    SELECT C.var_id, COALESCE(D.int_qty, 5) AS int_qty FROM dorvolio_mt_cur C LEFT JOIN dorvolio_sys_decimal D ON D.var_id = C.var_id WHERE C.tin_default = 1;
  ELSEIF M IN ('AR_CN', 'AR_IN') THEN
    -- Credit notes and sales invoices: T0 the documents (id, status), T1 customers with their currency, T2 classes, T3
    -- accounts, T4 locations, T5 items, T6 units of the items, T7 decimals of each currency, T8
    -- those of the home currency, T9 payment terms, T10 employees, T11 price codes.
    IF M = 'AR_CN' THEN SELECT var_id, var_status FROM dorvolio_ar_cn; ELSE SELECT var_id, var_status FROM dorvolio_ar_in; END IF;
    SELECT var_id, var_name, var_cur FROM dorvolio_mt_cus WHERE tin_inactive = 0;
    SELECT var_id, var_name FROM dorvolio_mt_cla WHERE tin_inactive = 0;
    SELECT var_id, var_name FROM dorvolio_mt_acc WHERE tin_inactive = 0;
    SELECT var_id, var_name FROM dorvolio_mt_loc WHERE tin_inactive = 0;
    SELECT var_id, var_name FROM dorvolio_mt_ite WHERE tin_inactive = 0;
    SELECT var_id, var_uomid FROM dorvolio_mt_ite_uom;
    SELECT var_id, int_amt, int_qty, int_cost, int_price, int_rate FROM dorvolio_sys_decimal;
    SELECT D.int_qty, D.int_price, D.int_amt FROM dorvolio_sys_decimal D INNER JOIN dorvolio_mt_cur C ON C.var_id = D.var_id AND C.tin_default = 1;
    SELECT var_id, var_name FROM dorvolio_mt_pmt_term WHERE tin_inactive = 0;
    SELECT var_id, var_name FROM dorvolio_mt_emp WHERE tin_inactive = 0;
    SELECT var_id, var_name FROM dorvolio_mt_pri_cod;
  ELSEIF M = 'GL_JE' THEN
    -- Journals: T0 journals (int_jid, status), T1 classes, T2 accounts with their currency, T3
    -- currencies (the home one marked), T4 decimals of each currency.
    SELECT int_jid, var_status FROM dorvolio_gl_je;
    SELECT var_id, var_name FROM dorvolio_mt_cla WHERE tin_inactive = 0;
    SELECT var_id, var_cur FROM dorvolio_mt_acc WHERE tin_inactive = 0;
    SELECT var_id, tin_default FROM dorvolio_mt_cur;
    SELECT var_id, int_amt FROM dorvolio_sys_decimal;
  ELSEIF M = 'POS_CARD_TYPE' THEN
    -- Membership card types: T0 the types, T1 accounts, T2 items, T3 units of the items, T4
    -- currencies, T5/T6 the items of their discount and payment lists, T7 their point
    -- conversions, T8 their item points, T9 the account settings.
    SELECT var_id FROM pos_card_type;
    SELECT var_id, var_name FROM dorvolio_mt_acc;
    SELECT var_id, var_name FROM dorvolio_mt_ite;
    SELECT var_id, var_uomid FROM dorvolio_mt_ite_uom;
    SELECT var_id, var_name FROM dorvolio_mt_cur;
    SELECT var_typeid, var_itemid, var_uomid FROM pos_card_ite_dis;
    SELECT var_typeid, var_itemid, var_uomid FROM pos_card_ite_pmt;
    SELECT var_typeid, var_curid FROM pos_card_point_conv;
    SELECT var_typeid, var_itemid, var_uomid FROM pos_card_ite_pri_point;
    SELECT var_type, var_groupid, var_subgroupid FROM dorvolio_mt_acc_set;
  ELSEIF M = 'MT_CUS' THEN
    -- Customers: T0 customers, T1 account mappings, T2 currencies, T3 price codes, T4 customer
    -- groups (id, P1), T5 accounts, T6 terms, T7 payment methods, T8 the MT-CUS numbering, T9 the
    -- customers' optional fields (id, name), T10 their values (field, customer).
    SELECT var_id, var_name FROM dorvolio_mt_cus;
    SELECT var_type, var_groupid, var_subgroupid FROM dorvolio_mt_acc_set;
    SELECT var_id, var_name FROM dorvolio_mt_cur;
    SELECT var_id, var_name FROM dorvolio_mt_pri_cod;
    SELECT var_id, P1 AS var_form FROM dorvolio_mt_cus_gro;
    SELECT var_id, var_name FROM dorvolio_mt_acc;
    SELECT var_id, var_name FROM dorvolio_mt_pmt_term;
    SELECT var_id, var_name FROM dorvolio_mt_pmt_meth;
    SELECT var_id, int_length, int_lastid FROM dorvolio_sys_prefix WHERE var_modid = 'MT-CUS';
    SELECT int_id, var_name FROM dorvolio_mt_of WHERE tin_cus = 1;
    SELECT int_id, var_num FROM dorvolio_mt_of_value WHERE var_modid = 'MT_CUS';
  ELSEIF M = 'MT_ACC' THEN
    -- Accounts: T0 the accounts, T1 the account types (code as text, id, Currency 1 = the type
    -- keeps a currency), T2 currencies.
    SELECT var_id FROM dorvolio_mt_acc;
    SELECT CAST(var_id AS CHAR) AS code, var_id, CAST(tin_currency AS SIGNED) AS Currency FROM dorvolio_mt_acc_type;
    SELECT var_id FROM dorvolio_mt_cur;
  ELSEIF M = 'MT_EMP' THEN
    -- Employees (ImportEmployees): T0 the employees in the table's columns, the Employee No
    -- (var_info4) their id where none is kept; T1 employee groups, T2 positions, T3 currencies,
    -- T4 the MT-EMP numbering.
    SET @IMP_EXP_SQL = CONCAT('SELECT ', (SELECT GROUP_CONCAT(IF(column_name = 'var_info4', 'COALESCE(NULLIF(var_info4, ''''), var_id) AS var_info4',
                              CONCAT('`', column_name, '`')) ORDER BY ordinal_position) FROM information_schema.columns
                              WHERE table_schema = DATABASE() AND table_name = 'dorvolio_mt_emp'), ' FROM dorvolio_mt_emp');
    PREPARE S FROM @IMP_EXP_SQL; EXECUTE S; DEALLOCATE PREPARE S;
    SELECT var_id FROM dorvolio_mt_emp_gro;
    SELECT var_id FROM dorvolio_mt_pos;
    SELECT var_id FROM dorvolio_mt_cur;
    SELECT var_id, int_length, int_lastid FROM dorvolio_sys_prefix WHERE var_modid = 'MT-EMP';
  ELSEIF M = 'MT_ITE_GRO' THEN
    -- Item groups: T0 the groups, T1 the item types, T2 accounts, T3 the account columns of the
    -- sheet (column, setting type, subgroup, as the item group form keeps them), T4 the account
    -- settings.
    SELECT var_id FROM dorvolio_mt_ite_gro;
    SELECT var_name FROM dorvolio_sys_type WHERE var_id = 'IC_TYPE';
    SELECT var_id, var_name FROM dorvolio_mt_acc;
    SELECT * FROM (SELECT 'Inventory' AS col, 'IC-GRO' AS var_type, 'NA' AS var_subgroupid UNION ALL SELECT 'Sale', 'REVENUE-GRO', 'NA'
      UNION ALL SELECT 'Sale Return', 'REVENUE_RETURN-GRO', 'NA' UNION ALL SELECT 'COGS', 'COGS-GRO', 'NA' UNION ALL SELECT 'AC1', 'COGS-GRO', 'AC1'
      UNION ALL SELECT 'AC2', 'COGS-GRO', 'AC2' UNION ALL SELECT 'AC3', 'COGS-GRO', 'AC3' UNION ALL SELECT 'AC4', 'COGS-GRO', 'AC4'
      UNION ALL SELECT 'AC5', 'COGS-GRO', 'AC5' UNION ALL SELECT 'Inventory Adjustment', 'IC-IA-GRO', 'NA'
      UNION ALL SELECT 'Internal Usage', 'IC-IU-GRO', 'NA' UNION ALL SELECT 'Unearned Revenue', 'UNEARNED_REVENUE-GRO', 'NA'
      UNION ALL SELECT 'Deferred Discount', 'DEFERRED_DISCOUNT-GRO', 'NA' UNION ALL SELECT 'Accumulated Depreciation', 'FA_ACCU_DEPRE-GRO', 'NA'
      UNION ALL SELECT 'Depreciation Expense', 'FA_DEPRE_EXP-GRO', 'NA') C;
    SELECT var_type, var_groupid, var_subgroupid FROM dorvolio_mt_acc_set;
  ELSEIF M = 'AR_SO' THEN
    -- Sales orders: T0 the orders (id, status, then the whole row), T1 customers with their
    -- currency, T2 classes, T3 accounts, T4 locations, T5 items, T6 units of the items, T7 decimals
    -- of each currency, T8 those of the home currency, T9 payment terms, T10 employees, T11 price
    -- codes, T12 the sheets' columns (sheet, column, field), T13 the order lines.
    SELECT S.var_id, S.var_status, S.* FROM dorvolio_ar_so S;
    SELECT var_id, var_name, var_cur FROM dorvolio_mt_cus WHERE tin_inactive = 0;
    SELECT var_id, var_name FROM dorvolio_mt_cla WHERE tin_inactive = 0;
    SELECT var_id, var_name FROM dorvolio_mt_acc WHERE tin_inactive = 0;
    SELECT var_id, var_name FROM dorvolio_mt_loc WHERE tin_inactive = 0;
    SELECT var_id, var_name FROM dorvolio_mt_ite WHERE tin_inactive = 0;
    SELECT var_id, var_uomid FROM dorvolio_mt_ite_uom;
    SELECT var_id, int_amt, int_qty, int_cost, int_price, int_rate FROM dorvolio_sys_decimal;
    SELECT D.int_qty, D.int_price, D.int_amt FROM dorvolio_sys_decimal D INNER JOIN dorvolio_mt_cur C ON C.var_id = D.var_id AND C.tin_default = 1;
    SELECT var_id, var_name FROM dorvolio_mt_pmt_term WHERE tin_inactive = 0;
    SELECT var_id, var_name FROM dorvolio_mt_emp WHERE tin_inactive = 0;
    SELECT var_id, var_name FROM dorvolio_mt_pri_cod;
    SELECT var_sheet, var_col, var_field FROM dorvolio_sys_imp_exp_col WHERE var_modid = M ORDER BY var_sheet, int_line;
    SELECT * FROM dorvolio_ar_so_det;
  ELSEIF M = 'AR_QUO' THEN
    -- Quotations (ImportArQuote, whose checks compare the sheet's values trimmed and padded:
    -- price codes and classes to 6 characters, a blank class as 000000; idno the value looked up):
    -- T0 the quotations (id, status, then the whole row), T1 units, T2 customers, T3 employees,
    -- T4 price codes, T5 classes, T6 payment terms (with a blank one), T7 items, T8 decimals of
    -- the home currency, T9 locations, T10 classes, T11 accounts (with a blank one), T12 the
    -- sheets' columns (sheet, column, field), T13 the quotation lines.
    SELECT Q.var_id, Q.var_status, Q.* FROM dorvolio_ar_quo Q;
    SELECT var_id AS idno FROM dorvolio_mt_uom;
    SELECT var_id AS idno, var_cur FROM dorvolio_mt_cus WHERE tin_inactive = 0;
    SELECT var_id AS idno FROM dorvolio_mt_emp WHERE tin_inactive = 0;
    SELECT IF(CHAR_LENGTH(var_id) >= 6, var_id, LPAD(var_id, 6, '0')) AS idno FROM dorvolio_mt_pri_cod;
    SELECT IF(CHAR_LENGTH(var_id) >= 6, var_id, LPAD(var_id, 6, '0')) AS idno FROM dorvolio_mt_cla WHERE tin_inactive = 0 UNION SELECT '000000';
    SELECT var_id AS idno, var_name FROM dorvolio_mt_pmt_term WHERE tin_inactive = 0 UNION SELECT '', '';
    SELECT var_id AS idno FROM dorvolio_mt_ite WHERE tin_inactive = 0;
    SELECT D.int_qty, D.int_price, D.int_amt FROM dorvolio_sys_decimal D INNER JOIN dorvolio_mt_cur C ON C.var_id = D.var_id AND C.tin_default = 1;
    SELECT var_id AS idno FROM dorvolio_mt_loc WHERE tin_inactive = 0;
    SELECT var_id AS idno FROM dorvolio_mt_cla WHERE tin_inactive = 0;
    SELECT var_id AS idno FROM dorvolio_mt_acc WHERE tin_inactive = 0 UNION SELECT '';
    SELECT var_sheet, var_col, var_field FROM dorvolio_sys_imp_exp_col WHERE var_modid = M ORDER BY var_sheet, int_line;
    SELECT * FROM dorvolio_ar_quo_det;
  ELSEIF M = 'AP_IN' THEN
    -- Purchase invoices (ImportApInventory): T0 the invoices (id, status, then the whole row), T1
    -- vendors with their currency, T2 classes, T3 accounts, T4 locations, T5 items, T6 units of
    -- the items, T7 decimals of each currency, T8 those of the home currency, T9 payment terms,
    -- T10 lots (name, id), T11 the sheets' columns (sheet, column, field), T12 the invoice lines
    -- (id, line, then the whole row).
    SELECT I.var_id, I.var_status, I.* FROM dorvolio_ap_in I;
    SELECT var_id, var_name, var_cur FROM dorvolio_mt_ven WHERE tin_inactive = 0;
    SELECT var_id, var_name FROM dorvolio_mt_cla WHERE tin_inactive = 0;
    SELECT var_id, var_name FROM dorvolio_mt_acc WHERE tin_inactive = 0;
    SELECT var_id, var_name FROM dorvolio_mt_loc WHERE tin_inactive = 0;
    SELECT var_id, var_name FROM dorvolio_mt_ite WHERE tin_inactive = 0;
    SELECT var_id, var_uomid FROM dorvolio_mt_ite_uom;
    SELECT var_id, int_amt, int_qty, int_cost, int_price, int_rate FROM dorvolio_sys_decimal;
    SELECT D.int_qty, D.int_cost, D.int_amt FROM dorvolio_sys_decimal D INNER JOIN dorvolio_mt_cur C ON C.var_id = D.var_id AND C.tin_default = 1;
    SELECT var_id, var_name FROM dorvolio_mt_pmt_term WHERE tin_inactive = 0;
    SELECT var_name, int_lotid FROM dorvolio_sys_lot;
    SELECT var_sheet, var_col, var_field FROM dorvolio_sys_imp_exp_col WHERE var_modid = M ORDER BY var_sheet, int_line;
    SELECT D.var_id, D.int_line, D.* FROM dorvolio_ap_in_det D;
  ELSEIF M = 'MT_ITE_MAIN' THEN
    -- Main items (IMP_MT_ITE_MAIN): T0 the main items (id, creator, date created), then the items
    -- (whose codes and barcodes may stay their own), T1 the categories (the types of sm_typ,
    -- MT_ITE_MAIN's Category box: id, name), T2 units, T3 item groups, T4 the item number
    -- prefixes by their key (var_modid, 'DEFAULT' the item prefix MT-ITE): key, prefix, digits,
    -- next number, T5 the items (id, code, barcode, creator, date created), T6 the attribute
    -- names (the name stored, the name of the sheet's column), T7 the items of each main item,
    -- T8 the main items' numbering (no prefix, the number after the highest, as MT_ITE_MAIN
    -- numbers a new one), T9 the settings (DEFAULTCURRENCY, DEFAULTPRICECODE).
    SELECT var_id, var_create, dat_create AS dat_created FROM sm_ite
    UNION ALL SELECT var_id, var_create, dat_create FROM dorvolio_mt_ite WHERE var_id NOT IN (SELECT var_id FROM sm_ite);
    SELECT MIN(tin_id) AS int_id, var_name FROM sm_typ WHERE COALESCE(var_name, '') <> '' GROUP BY var_name;
    SELECT var_id FROM dorvolio_mt_uom WHERE COALESCE(tin_inactive, 0) = 0;
    SELECT var_id FROM dorvolio_mt_ite_gro WHERE COALESCE(tin_inactive, 0) = 0;
    SELECT var_modid, var_id, int_length, int_lastid FROM dorvolio_sys_prefix WHERE var_modid = 'MT-ITE' OR var_type = 'MT-ITE'
    UNION ALL SELECT 'DEFAULT', var_id, int_length, int_lastid FROM dorvolio_sys_prefix WHERE var_modid = 'MT-ITE';
    SELECT var_id, COALESCE(var_itemcode, '') AS var_itemcode, COALESCE(var_barcode, '') AS var_barcode, var_create, dat_create FROM dorvolio_mt_ite;
    SELECT var_name AS var_attr, var_name FROM (SELECT var_name FROM sm_ite_attr UNION SELECT var_name FROM sm_opt_det UNION SELECT var_name FROM sm_typ) N
     WHERE COALESCE(var_name, '') <> '';
    SELECT var_web_id, var_dorvolio_id FROM sm_ite_det;
    SELECT '' AS var_id, CAST(COALESCE(MAX(CAST(var_id AS UNSIGNED)), 0) + 1 AS SIGNED) AS int_lastid, 1 AS int_length FROM sm_ite;
    SELECT var_id, var_name FROM dorvolio_sys_config;
  END IF;
END$$

-- An export (P1 = FormName.ToString plus the list chosen, P2..P3 the range of ids, 'All' = no
-- end): one table per sheet, with the columns the same form's import reads.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_IMP_EXP_2`$$
CREATE PROCEDURE `DORVOLIO_PRO_IMP_EXP_2`(IN P1 VARCHAR(100), IN P2 VARCHAR(255), IN P3 VARCHAR(255))
BEGIN
  DECLARE M VARCHAR(50) DEFAULT DORVOLIO_FUN_IMP_EXP_MODE(P1);
  DECLARE T VARCHAR(64) DEFAULT DORVOLIO_FUN_IMP_EXP_TABLE(M);
  DECLARE F VARCHAR(255) DEFAULT IF(COALESCE(P2, 'All') IN ('All', ''), NULL, P2);
  DECLARE L VARCHAR(255) DEFAULT IF(COALESCE(P3, 'All') IN ('All', ''), NULL, P3);
  IF T IS NOT NULL THEN
    SET @IMP_EXP_KEY = (SELECT column_name FROM information_schema.columns WHERE table_schema = DATABASE()
                         AND table_name = T AND ordinal_position = 1);
    SET @IMP_EXP_F = F, @IMP_EXP_L = L;
    SET @IMP_EXP_SQL = CONCAT('SELECT * FROM `', T, '` WHERE (? IS NULL OR `', @IMP_EXP_KEY, '` >= ?) AND (? IS NULL OR `',
                              @IMP_EXP_KEY, '` <= ?) ORDER BY `', @IMP_EXP_KEY, '`');
    PREPARE S FROM @IMP_EXP_SQL; EXECUTE S USING @IMP_EXP_F, @IMP_EXP_F, @IMP_EXP_L, @IMP_EXP_L; DEALLOCATE PREPARE S;
  ELSEIF M = 'MT_VEN_GRO' THEN
    SELECT G.var_id AS `Vendor Group Code`, G.var_name AS `Vendor Group Name`, G.var_desc AS `Remark`, G.tin_inactive AS `Inactive`,
           COALESCE(A.var_accid, '') AS `Payable Account`
      FROM dorvolio_mt_ven_gro G LEFT JOIN dorvolio_mt_acc_set A ON A.var_type = 'AP-GRO' AND A.var_groupid = G.var_id AND A.var_subgroupid = 'NA'
     WHERE (F IS NULL OR G.var_id >= F) AND (L IS NULL OR G.var_id <= L) ORDER BY G.var_id;
  ELSEIF M = 'MT_CUS_GRO' THEN
    SELECT G.var_id AS `Customer Group Code`, G.var_name AS `Customer Group Name`, G.var_desc AS `Remark`, G.tin_inactive AS `Inactive`,
           COALESCE(A.var_accid, '') AS `Receivable Account`
      FROM dorvolio_mt_cus_gro G LEFT JOIN dorvolio_mt_acc_set A ON A.var_type = 'AR-GRO' AND A.var_groupid = G.var_id AND A.var_subgroupid = 'NA'
     WHERE (F IS NULL OR G.var_id >= F) AND (L IS NULL OR G.var_id <= L) ORDER BY G.var_id;
  ELSEIF M = 'AP_PO' THEN
    -- SHEET1 the orders, SHEET2 their lines (Grand Total = the line after its discount).
    SELECT var_id AS `Entry No`, var_type AS `Type`, var_venid AS `Vendor ID`, COALESCE(var_claid, '') AS `Class ID`,
           COALESCE(var_term, '') AS `Term`, dat_date AS `Date (dd-MMM-YYYY)`, dat_due AS `Due Date (dd-MMM-YYYY)`,
           dou_rate AS `Exchange Rate`, COALESCE(var_ref, '') AS `Reference`, COALESCE(var_desc, '') AS `Remark`,
           dou_disper AS `Discount %`, dou_taxper AS `VAT %`, dou_taxper1 AS `WHT %`
      FROM dorvolio_ap_po WHERE var_status = 'Open' AND (F IS NULL OR var_id >= F) AND (L IS NULL OR var_id <= L) ORDER BY var_id;
    SELECT D.var_id AS `Entry No`, D.int_poline AS `PO Line No`, D.var_itemid AS `Item ID`, COALESCE(D.txt_desc, '') AS `Description`,
           D.var_locid AS `Location ID`, COALESCE(D.var_claid, '') AS `Class ID`, D.var_uomid AS `Uom ID`, D.dou_qty AS `Quantity`,
           D.dou_foc AS `FOC`, D.dou_cost AS `Cost`, D.dou_amt AS `Sub Total`, D.dou_disper AS `Discount %`, D.dou_disdol AS `Discount $`,
           D.dou_net AS `Grand Total`, CAST(D.tin_vat AS SIGNED) AS `VAT (0 OR 1)`, CAST(D.tin_wht AS SIGNED) AS `WHT (0 OR 1)`
      FROM dorvolio_ap_po H INNER JOIN dorvolio_ap_po_det D ON D.var_id = H.var_id
     WHERE H.var_status = 'Open' AND (F IS NULL OR H.var_id >= F) AND (L IS NULL OR H.var_id <= L) ORDER BY D.var_id, D.int_line;
  ELSEIF M = 'AP_PR' THEN
    -- SHEET1 the requests, SHEET2 their lines, each with the vendor picked for it.
    SELECT var_id AS `Entry No`, var_type AS `Type`, var_empid AS `Employee ID`, COALESCE(var_claid, '') AS `Class ID`,
           dat_date AS `Date (dd-MMM-YYYY)`, dat_due AS `Due Date (dd-MMM-YYYY)`, dou_rate AS `Exchange Rate`, COALESCE(var_ref, '') AS `Reference`,
           COALESCE(var_desc, '') AS `Remark`, dou_disper AS `Discount %`, dou_taxper AS `VAT %`, dou_taxper1 AS `WHT %`
      FROM dorvolio_ap_pr WHERE var_status = 'Open' AND (F IS NULL OR var_id >= F) AND (L IS NULL OR var_id <= L) ORDER BY var_id;
    SELECT D.var_id AS `Entry No`, D.int_poline AS `PO Line No`, D.var_itemid AS `Item ID`, COALESCE(D.txt_desc, '') AS `Description`,
           D.var_locid AS `Location ID`, COALESCE(D.var_claid, '') AS `Class ID`, D.var_uomid AS `Uom ID`, D.dou_qty AS `Quantity`,
           D.dou_foc AS `FOC`, D.dou_cost AS `Cost`, D.dou_amt AS `Sub Total`, D.dou_disper AS `Discount %`, D.dou_disdol AS `Discount $`,
           D.dou_net AS `Grand Total`, CAST(D.tin_vat AS SIGNED) AS `VAT (0 OR 1)`, CAST(D.tin_wht AS SIGNED) AS `WHT (0 OR 1)`, D.var_venid AS `Vendor ID`
      FROM dorvolio_ap_pr H INNER JOIN dorvolio_ap_pr_det D ON D.var_id = H.var_id
     WHERE H.var_status = 'Open' AND (F IS NULL OR H.var_id >= F) AND (L IS NULL OR H.var_id <= L) ORDER BY D.var_id, D.int_line;
  ELSEIF M = 'MT_ITE' THEN
    -- Item List: the sheets as SYS_IE_ITE imports them. SHEET1 the items, the extra COGS columns
    -- headed by the names of the additional costs AC1..AC5; SHEET2 the units other than the base
    -- one; SHEET3 the components of the assemblies; SHEET4 the prices of an item's unit and
    -- currency, one column per price code; SHEET5 the values of the items' optional fields, one
    -- column per field.
    SET @IMP_EXP_SQL = 'SELECT I.var_id AS `Item ID`, I.var_itemcode AS `Item Code`, I.var_barcode AS `Barcode`, I.var_type AS `Item Type`,
        I.var_name AS `Item Name`, I.var_name_other AS `Item Name (Second Language)`, I.var_uomid AS `UOM Code`,
        I.var_groupid AS `Item Group Code`, I.dou_order_pt AS `Reorder Point`, I.dou_order_qty AS `Reorder Quantity`, I.var_img AS `Image`,
        I.var_desc_pur AS `Purchase Description`, I.var_desc_sal AS `Sales Description`, I.var_desc AS `Additional Information`,
        CAST(I.tin_no_disc AS SIGNED) AS `No Sales Discount`, CAST(I.tin_no_sal AS SIGNED) AS `No Sellable`, CAST(I.tin_vat AS SIGNED) AS `VAT`,
        CAST(I.tin_wht AS SIGNED) AS `WHT`, CAST(I.tin_sct AS SIGNED) AS `SCT`, CAST(I.tin_lot AS SIGNED) AS `Require Lot Number`,
        CAST(I.tin_inactive AS SIGNED) AS `Inactive`, I.var_venid AS `Preffered Vendor ID`,
        IF(COALESCE(I.var_prefix, '''') IN ('''', ''MT-ITE''), ''DEFAULT'', I.var_prefix) AS `Prefix ID`, I.var_leasing_1 AS `Project`,
        I.var_leasing_2 AS `House Type`, I.var_leasing_3 AS `House No`, I.var_leasing_4 AS `Street No`';
    SET @IMP_EXP_SQL = CONCAT(@IMP_EXP_SQL, (SELECT GROUP_CONCAT(CONCAT(', (SELECT var_accid FROM dorvolio_mt_acc_set WHERE var_type = ', QUOTE(T.t),
        ' AND var_groupid = I.var_id AND var_subgroupid = ', QUOTE(T.s), ') AS `', REPLACE(T.c, '`', ''), '`') ORDER BY T.o SEPARATOR '')
      FROM (SELECT 1 AS o, 'IC' AS t, 'NA' AS s, 'Inventory (Asset)' AS c UNION ALL SELECT 2, 'REVENUE', 'NA', 'Sale'
            UNION ALL SELECT 3, 'REVENUE_RETURN', 'NA', 'Sale Return' UNION ALL SELECT 4, 'COGS', 'NA', 'Cost of Goods Sold (COGS)'
            UNION ALL SELECT 4 + int_line, 'COGS', var_id, var_name FROM dorvolio_sys_add_cost WHERE var_id IN ('AC1', 'AC2', 'AC3', 'AC4', 'AC5')
            UNION ALL SELECT 10, 'IC-IU', 'NA', 'Internal Usage Expense' UNION ALL SELECT 11, 'IC-IA', 'NA', 'Inventory Adjustment Expense'
            UNION ALL SELECT 12, 'UNEARNED_REVENUE', 'NA', 'Unearned Revenue' UNION ALL SELECT 13, 'DEFERRED_DISCOUNT', 'NA', 'Deferred Discount'
            UNION ALL SELECT 14, 'FA_ACCU_DEPRE', 'NA', 'Accumulated Depreciation' UNION ALL SELECT 15, 'FA_DEPRE_EXP', 'NA', 'Depreciation Expense') T),
      ' FROM dorvolio_mt_ite I WHERE (? IS NULL OR I.var_id >= ?) AND (? IS NULL OR I.var_id <= ?) ORDER BY I.var_id');
    SET @IMP_EXP_F = F, @IMP_EXP_L = L;
    PREPARE S FROM @IMP_EXP_SQL; EXECUTE S USING @IMP_EXP_F, @IMP_EXP_F, @IMP_EXP_L, @IMP_EXP_L; DEALLOCATE PREPARE S;
    SELECT var_id AS `Item ID`, var_uomid AS `UOM Code`, dou_con AS `Conversion`, CAST(tin_pur AS SIGNED) AS `Purchases`,
           CAST(tin_sal AS SIGNED) AS `Sales`, int_level AS `Level`
      FROM dorvolio_mt_ite_uom WHERE tin_def = 0 AND (F IS NULL OR var_id >= F) AND (L IS NULL OR var_id <= L) ORDER BY var_id, int_line;
    SELECT var_id AS `Assembly Item ID`, var_itemid AS `Component Item ID`, var_uomid_ass AS `Assembly UOM Code`,
           var_uomid AS `Component UOM Code`, dou_qty AS `Quantity`
      FROM dorvolio_mt_ite_ass WHERE (F IS NULL OR var_id >= F) AND (L IS NULL OR var_id <= L) ORDER BY var_id, int_line;
    SET @IMP_EXP_SQL = CONCAT('SELECT P.var_id AS `Item ID`, I.var_name AS `Item Name`, P.var_uomid AS `UOM Code`, P.var_cur AS `Currency Code`',
      COALESCE((SELECT GROUP_CONCAT(CONCAT(', MAX(IF(P.var_pricecode = ', QUOTE(var_id), ', P.dou_price, NULL)) AS `', REPLACE(var_id, '`', ''), '`')
        ORDER BY var_id SEPARATOR '') FROM dorvolio_mt_pri_cod), ''),
      ' FROM dorvolio_mt_ite_pri P INNER JOIN dorvolio_mt_ite I ON I.var_id = P.var_id WHERE COALESCE(P.var_prog_type, '''') = ''''',
      ' AND (? IS NULL OR P.var_id >= ?) AND (? IS NULL OR P.var_id <= ?) GROUP BY P.var_id, I.var_name, P.var_uomid, P.var_cur',
      ' ORDER BY P.var_id, P.var_uomid, P.var_cur');
    PREPARE S FROM @IMP_EXP_SQL; EXECUTE S USING @IMP_EXP_F, @IMP_EXP_F, @IMP_EXP_L, @IMP_EXP_L; DEALLOCATE PREPARE S;
    SET @IMP_EXP_SQL = CONCAT('SELECT I.var_id AS `Item ID`, I.var_name AS `Item Name`',
      COALESCE((SELECT GROUP_CONCAT(CONCAT(', (SELECT var_value FROM dorvolio_mt_of_value WHERE int_id = ', int_id,
        ' AND var_modid = ''MT_ITE'' AND var_num = I.var_id) AS `', REPLACE(var_name, '`', ''), '`') ORDER BY int_sortor, int_id SEPARATOR '')
        FROM dorvolio_mt_of WHERE tin_ite = 1), ''),
      ' FROM dorvolio_mt_ite I WHERE (? IS NULL OR I.var_id >= ?) AND (? IS NULL OR I.var_id <= ?) ORDER BY I.var_id');
    PREPARE S FROM @IMP_EXP_SQL; EXECUTE S USING @IMP_EXP_F, @IMP_EXP_F, @IMP_EXP_L, @IMP_EXP_L; DEALLOCATE PREPARE S;
  ELSEIF M = 'MT_ITE_1' THEN
    -- Inventory Balance: the stock on hand of each item by location, in its base unit.
    SELECT I.var_id AS `Item ID`, I.var_name AS `Item Name`, I.var_uomid AS `UOM Code`, B.var_locid AS `Location ID`,
           SUM(B.dou_qty) AS `Quantity`, SUM(B.dou_qty * B.dou_cost) AS `Cost`
      FROM dorvolio_mt_ite I INNER JOIN dorvolio_sl_ic_batch B ON B.var_itemid = I.var_id
     WHERE (F IS NULL OR I.var_id >= F) AND (L IS NULL OR I.var_id <= L)
     GROUP BY I.var_id, I.var_name, I.var_uomid, B.var_locid HAVING SUM(B.dou_qty) <> 0 ORDER BY I.var_id, B.var_locid;
  ELSEIF M = 'MT_VEN' THEN
    -- SHEET1 the vendors (New = 1 asks the import for a new Vendor ID), SHEET2 the values of
    -- their optional fields, one column per field.
    SELECT 0 AS `New`, V.var_id AS `Vendor ID`, V.var_name AS `Name`, V.var_name_other AS `Name (Second Language)`,
           V.var_name_con AS `Contact Person`, V.var_tel1 AS `Phone`, V.var_tel2 AS `Phone 2`, V.var_fax AS `Fax`, V.var_web AS `Website`,
           V.var_email AS `Email`, V.var_addr AS `Address`, V.var_desc AS `Description`, V.var_groupid AS `Vendor Group Code`,
           COALESCE(A.var_accid, V.var_accid) AS `Payable Account`, V.var_tax AS `Tax ID`, V.var_term AS `Payment Term Code`,
           V.var_pmttype AS `Payment Method Code`, V.var_cur AS `Currency Code`, V.dou_limit AS `Credit Limit`, V.tin_inactive AS `Inactive`
      FROM dorvolio_mt_ven V LEFT JOIN dorvolio_mt_acc_set A ON A.var_type = 'AP' AND A.var_groupid = V.var_id AND A.var_subgroupid = 'NA'
     WHERE (F IS NULL OR V.var_id >= F) AND (L IS NULL OR V.var_id <= L) ORDER BY V.var_id;
    SET @IMP_EXP_SQL = CONCAT('SELECT V.var_id AS `Vendor ID`',
      COALESCE((SELECT GROUP_CONCAT(CONCAT(', (SELECT var_value FROM dorvolio_mt_of_value WHERE int_id = ', int_id,
        ' AND var_modid = ''MT_VEN'' AND var_num = V.var_id) AS `', REPLACE(var_name, '`', ''), '`') ORDER BY int_sortor, int_id SEPARATOR '')
        FROM dorvolio_mt_of WHERE tin_ven = 1), ''),
      ' FROM dorvolio_mt_ven V WHERE (? IS NULL OR V.var_id >= ?) AND (? IS NULL OR V.var_id <= ?) ORDER BY V.var_id');
    SET @IMP_EXP_F = F, @IMP_EXP_L = L;
    PREPARE S FROM @IMP_EXP_SQL; EXECUTE S USING @IMP_EXP_F, @IMP_EXP_F, @IMP_EXP_L, @IMP_EXP_L; DEALLOCATE PREPARE S;
  ELSEIF M = 'AP_DN' THEN
    -- SHEET1 the open debit notes, SHEET2 their lines (as the purchase orders, with the PO Number).
    SELECT var_id AS `Entry No`, var_type AS `Type`, var_venid AS `Vendor ID`, COALESCE(var_claid, '') AS `Class ID`,
           COALESCE(var_term, '') AS `Term`, dat_date AS `Date (dd-MMM-YYYY)`, dat_due AS `Due Date (dd-MMM-YYYY)`,
           dou_rate AS `Exchange Rate`, COALESCE(var_ref, '') AS `Reference`, COALESCE(var_desc, '') AS `Remark`,
           COALESCE(var_po, '') AS `PO Number`, dou_disper AS `Discount %`, dou_taxper AS `VAT %`, dou_taxper1 AS `WHT %`
      FROM dorvolio_ap_dn WHERE var_status = 'Open' AND (F IS NULL OR var_id >= F) AND (L IS NULL OR var_id <= L) ORDER BY var_id;
    SELECT D.var_id AS `Entry No`, D.var_itemid AS `Item ID`, COALESCE(D.txt_desc, '') AS `Description`, D.var_locid AS `Location ID`,
           COALESCE(D.var_claid, '') AS `Class ID`, D.var_uomid AS `Uom ID`, D.dou_qty AS `Quantity`, D.dou_foc AS `FOC`, D.dou_cost AS `Cost`,
           D.dou_amt AS `Sub Total`, D.dou_disper AS `Discount %`, D.dou_disdol AS `Discount $`, D.dou_net AS `Grand Total`,
           CAST(D.tin_vat AS SIGNED) AS `VAT (0 OR 1)`, CAST(D.tin_wht AS SIGNED) AS `WHT (0 OR 1)`
      FROM dorvolio_ap_dn H INNER JOIN dorvolio_ap_dn_det D ON D.var_id = H.var_id
     WHERE H.var_status = 'Open' AND (F IS NULL OR H.var_id >= F) AND (L IS NULL OR H.var_id <= L) ORDER BY D.var_id, D.int_line;
  ELSEIF M = 'IC_TF' THEN
    -- SHEET1 the open transfers, SHEET2 their lines.
    SELECT var_id AS `Entry No`, var_type AS `Type`, COALESCE(var_claid, '') AS `Class ID`, COALESCE(var_ref, '') AS `Reference`,
           COALESCE(var_desc, '') AS `Remark`, dat_date AS `Date (dd-MMM-YYYY)`
      FROM dorvolio_ic_tf WHERE var_status = 'Open' AND (F IS NULL OR var_id >= F) AND (L IS NULL OR var_id <= L) ORDER BY var_id;
    SELECT D.var_id AS `Entry No`, D.var_itemid AS `Item ID`, COALESCE(D.var_desc, '') AS `Description`, D.var_fromlocid AS `From Location ID`,
           D.var_tolocid AS `To Location ID`, COALESCE(D.var_claid, '') AS `Class ID`, D.var_uomid AS `Uom ID`, D.dou_qty AS `Quantity`
      FROM dorvolio_ic_tf H INNER JOIN dorvolio_ic_tf_det D ON D.var_id = H.var_id
     WHERE H.var_status = 'Open' AND (F IS NULL OR H.var_id >= F) AND (L IS NULL OR H.var_id <= L) ORDER BY D.var_id, D.int_line;
  ELSEIF M = 'AR_CN' THEN
    -- SHEET1 the open credit notes, SHEET2 their lines (SCT in the second tax).
    SELECT var_id AS `Entry No`, var_type AS `Type`, var_cusid AS `Customer ID`, COALESCE(var_empid, '') AS `Employee ID`,
           COALESCE(var_pricecode, '') AS `Price Code`, COALESCE(var_claid, '') AS `Class ID`, COALESCE(var_term, '') AS `Term`,
           dat_date AS `Date (dd-MMM-YYYY)`, dat_due AS `Due Date (dd-MMM-YYYY)`, dou_rate AS `Exchange Rate`, COALESCE(var_ref, '') AS `Reference`,
           COALESCE(var_desc, '') AS `Remark`, COALESCE(var_po, '') AS `PO Number`, COALESCE(var_so, '') AS `Quotation / SO Number`,
           COALESCE(var_shipid, '') AS `Ship To Address ID`, COALESCE(var_shipaddr, '') AS `Ship To Address`, dou_disper AS `Discount %`,
           dou_taxper AS `VAT %`, dou_taxper1 AS `SCT %`
      FROM dorvolio_ar_cn WHERE var_status = 'Open' AND (F IS NULL OR var_id >= F) AND (L IS NULL OR var_id <= L) ORDER BY var_id;
    SELECT D.var_id AS `Entry No`, COALESCE(D.var_accid, '') AS `Account ID`, COALESCE(D.var_itemid, '') AS `Item ID`, COALESCE(D.txt_desc, '') AS `Description`,
           COALESCE(D.var_locid, '') AS `Location ID`, COALESCE(D.var_claid, '') AS `Class ID`, COALESCE(D.var_uomid, '') AS `Uom ID`,
           D.dou_qty AS `Quantity`, D.dou_foc AS `FOC`, D.dou_price AS `Price`, D.dou_comprice AS `Comparative Price`, D.dou_amt AS `Sub Total`,
           D.dou_disper AS `Discount %`, D.dou_disdol AS `Discount $`, D.dou_net AS `Grand Total`, CAST(D.tin_vat AS SIGNED) AS `VAT (0 OR 1)`,
           CAST(D.tin_wht AS SIGNED) AS `SCT (0 OR 1)`
      FROM dorvolio_ar_cn H INNER JOIN dorvolio_ar_cn_det D ON D.var_id = H.var_id
     WHERE H.var_status = 'Open' AND (F IS NULL OR H.var_id >= F) AND (L IS NULL OR H.var_id <= L) ORDER BY D.var_id, D.int_line;
  ELSEIF M = 'GL_JE' THEN
    -- SHEET1 the open general journals (Entry No = int_jid), SHEET2 their lines (Ord Amount the
    -- debit less the credit).
    SELECT int_jid AS `Entry No`, var_id AS `Journal No`, 'GL-JE' AS `Source`, var_cur AS `Currency ID`, dat_date AS `Date (dd-MMM-YYYY)`,
           COALESCE(var_ref, '') AS `Reference`, COALESCE(var_desc, '') AS `Remark`
      FROM dorvolio_gl_je WHERE var_modid = 'GL-JE' AND var_status = 'Open' AND (F IS NULL OR int_jid >= F) AND (L IS NULL OR int_jid <= L) ORDER BY int_jid;
    SELECT D.int_jid AS `Entry No`, D.var_accid AS `Account ID`, COALESCE(D.var_claid, '') AS `Class ID`, COALESCE(D.var_desc, '') AS `Description`,
           D.dou_debit AS `Debit`, D.dou_credit AS `Credit`, D.dou_debit - D.dou_credit AS `Ord Amount`, 1 AS `Rate`
      FROM dorvolio_gl_je H INNER JOIN dorvolio_gl_je_det D ON D.int_jid = H.int_jid
     WHERE H.var_modid = 'GL-JE' AND H.var_status = 'Open' AND (F IS NULL OR H.int_jid >= F) AND (L IS NULL OR H.int_jid <= L) ORDER BY D.int_jid, D.int_line;
  ELSEIF M = 'AR_IN' THEN
    -- SHEET1 the open sales invoices, SHEET2 their lines (SCT in the second tax; a GL account line
    -- keeps its account in the item column).
    SELECT var_id AS `Entry No`, var_type AS `Type`, var_cusid AS `Customer ID`, COALESCE(var_empid, '') AS `Employee ID`,
           COALESCE(var_pricecode, '') AS `Price Code`, COALESCE(var_claid, '') AS `Class ID`, COALESCE(var_term, '') AS `Term`,
           dat_date AS `Date (dd-MMM-YYYY)`, dat_due AS `Due Date (dd-MMM-YYYY)`, dou_rate AS `Exchange Rate`, COALESCE(var_ref, '') AS `Reference`,
           COALESCE(var_desc, '') AS `Remark`, COALESCE(var_po, '') AS `PO Number`, COALESCE(var_so, '') AS `Quotation / SO Number`,
           COALESCE(var_shipid, '') AS `Ship To Address ID`, COALESCE(var_shipaddr, '') AS `Ship To Address`, COALESCE(var_prefix, '') AS `Prefix ID`,
           dou_disper AS `Discount %`, dou_taxper AS `VAT %`, dou_taxper1 AS `SCT %`
      FROM dorvolio_ar_in WHERE var_status = 'Open' AND (F IS NULL OR var_id >= F) AND (L IS NULL OR var_id <= L) ORDER BY var_id;
    SELECT D.var_id AS `Entry No`, IF(H.var_type = 'Apply to GL Account', COALESCE(D.var_itemid, ''), '') AS `Account ID`,
           IF(H.var_type = 'Apply to GL Account', '', COALESCE(D.var_itemid, '')) AS `Item ID`, COALESCE(D.txt_desc, '') AS `Description`,
           COALESCE(D.var_locid, '') AS `Location ID`, COALESCE(D.var_claid, '') AS `Class ID`, COALESCE(D.var_uomid, '') AS `Uom ID`,
           D.dou_qty AS `Quantity`, D.dou_foc AS `FOC`, D.dou_price AS `Price`, D.dou_comprice AS `Comparative Price`, D.dou_amt AS `Sub Total`,
           D.dou_disper AS `Discount %`, D.dou_disdol AS `Discount $`, D.dou_net AS `Grand Total`, CAST(D.tin_vat AS SIGNED) AS `VAT (0 OR 1)`,
           CAST(D.tin_wht AS SIGNED) AS `SCT (0 OR 1)`
      FROM dorvolio_ar_in H INNER JOIN dorvolio_ar_in_det D ON D.var_id = H.var_id
     WHERE H.var_status = 'Open' AND (F IS NULL OR H.var_id >= F) AND (L IS NULL OR H.var_id <= L) ORDER BY D.var_id, D.int_line;
  ELSEIF M = 'POS_CARD_TYPE' THEN
    -- SHEET1 the card types (a type with no discount type applies to all items), their four
    -- accounts and their flags as TRUE/FALSE; SHEET2/SHEET3 the items of the discount and payment
    -- lists, SHEET4 the point conversions, SHEET5 the item points.
    SELECT T.var_id AS `Card Type ID`, T.var_name AS `Name`, COALESCE(T.var_desc, '') AS `Description`, T.dou_disper AS `Discount %`,
           T.dou_amt AS `Amount`, T.dou_point AS `Point`, COALESCE(NULLIF(T.var_dis_type, ''), 'ALL ITEMS') AS `Discount Type`,
           COALESCE(NULLIF(T.var_pmt_type, ''), 'ALL ITEMS') AS `Payment Type`,
           COALESCE((SELECT var_accid FROM dorvolio_mt_acc_set WHERE var_type = 'MEM-CARD-PAY' AND var_groupid = T.var_id AND var_subgroupid = 'DEFAULT'), '') AS `Card Payable Account`,
           COALESCE((SELECT var_accid FROM dorvolio_mt_acc_set WHERE var_type = 'MEM-CARD-POINT' AND var_groupid = T.var_id AND var_subgroupid = 'DEFAULT'), '') AS `Saving Point Account`,
           COALESCE((SELECT var_accid FROM dorvolio_mt_acc_set WHERE var_type = 'MEM-CARD-DIS' AND var_groupid = T.var_id AND var_subgroupid = 'DEFAULT'), '') AS `Discount Account`,
           COALESCE((SELECT var_accid FROM dorvolio_mt_acc_set WHERE var_type = 'MEM-CARD-SVC' AND var_groupid = T.var_id AND var_subgroupid = 'DEFAULT'), '') AS `Service Charge Account`,
           IF(T.tin_refill, 'TRUE', 'FALSE') AS `Refill`, IF(T.tin_refill_point, 'TRUE', 'FALSE') AS `Refill Point`,
           IF(T.tin_adjust, 'TRUE', 'FALSE') AS `Adjust`, IF(T.tin_adjust_point, 'TRUE', 'FALSE') AS `Adjust Point`,
           IF(T.tin_transfer, 'TRUE', 'FALSE') AS `Transfer`, IF(T.tin_transfer_point, 'TRUE', 'FALSE') AS `Transfer Point`,
           IF(T.tin_refund, 'TRUE', 'FALSE') AS `Refund`, IF(T.tin_refund_point, 'TRUE', 'FALSE') AS `Refund Point`,
           IF(T.tin_amt_neg, 'TRUE', 'FALSE') AS `Negative Amount`, IF(T.tin_point_neg, 'TRUE', 'FALSE') AS `Negative Point`,
           IF(T.tin_inactive, 'TRUE', 'FALSE') AS `Inactive`
      FROM pos_card_type T WHERE (F IS NULL OR T.var_id >= F) AND (L IS NULL OR T.var_id <= L) ORDER BY T.var_id;
    SELECT D.var_typeid AS `Card Type ID`, D.var_itemid AS `Item ID`, COALESCE(I.var_name, '') AS `Item Name`, D.var_uomid AS `UOM ID`
      FROM pos_card_ite_dis D LEFT JOIN dorvolio_mt_ite I ON I.var_id = D.var_itemid
     WHERE (F IS NULL OR D.var_typeid >= F) AND (L IS NULL OR D.var_typeid <= L) ORDER BY D.var_typeid, D.var_itemid;
    SELECT D.var_typeid AS `Card Type ID`, D.var_itemid AS `Item ID`, COALESCE(I.var_name, '') AS `Item Name`, D.var_uomid AS `UOM ID`
      FROM pos_card_ite_pmt D LEFT JOIN dorvolio_mt_ite I ON I.var_id = D.var_itemid
     WHERE (F IS NULL OR D.var_typeid >= F) AND (L IS NULL OR D.var_typeid <= L) ORDER BY D.var_typeid, D.var_itemid;
    SELECT var_typeid AS `Card Type ID`, var_curid AS `Currency ID`, dou_amt AS `Amount`, dou_point AS `Point`
      FROM pos_card_point_conv WHERE (F IS NULL OR var_typeid >= F) AND (L IS NULL OR var_typeid <= L) ORDER BY var_typeid, var_curid;
    SELECT D.var_typeid AS `Card Type ID`, D.var_itemid AS `Item ID`, COALESCE(I.var_name, '') AS `Item Name`, D.var_uomid AS `UOM ID`, D.dou_point AS `Point`
      FROM pos_card_ite_pri_point D LEFT JOIN dorvolio_mt_ite I ON I.var_id = D.var_itemid
     WHERE (F IS NULL OR D.var_typeid >= F) AND (L IS NULL OR D.var_typeid <= L) ORDER BY D.var_typeid, D.var_itemid;
  ELSEIF M = 'MT_CUS' THEN
    -- SHEET1 the customers in the columns ImportCustomers reads by position.
    SELECT var_id AS `Customer ID`, var_name AS `Name`, var_addr AS `Address`, var_addr5 AS `City`, var_name_con AS `Contact Person`,
           var_tel1 AS `Phone`, var_fax AS `Fax`, var_cur AS `Currency Code`, var_groupid AS `Customer Group Code`,
           var_accid AS `Receivable Account`, var_pricecode AS `Price Code`, var_term AS `Payment Term Code`,
           var_pmttype AS `Payment Method Code`
      FROM dorvolio_mt_cus WHERE (F IS NULL OR var_id >= F) AND (L IS NULL OR var_id <= L) ORDER BY var_id;
  ELSEIF M = 'MT_ACC' THEN
    -- SHEET1 the accounts as ImportAccounts reads them (Currency only on the types that keep one).
    SELECT A.var_id AS `Account Code`, A.var_name AS `Name`, A.int_typeid AS `Account Type ID`,
           IF(T.tin_currency = 1, A.var_cur, '') AS `Currency`, COALESCE(A.var_desc, '') AS `Description`,
           CAST(A.tin_inactive AS SIGNED) AS `Inactive`
      FROM dorvolio_mt_acc A LEFT JOIN dorvolio_mt_acc_type T ON T.var_id = A.int_typeid
     WHERE (F IS NULL OR A.var_id >= F) AND (L IS NULL OR A.var_id <= L) ORDER BY A.var_id;
  ELSEIF M = 'MT_EMP' THEN
    -- SHEET1 the employees in the columns EmpInfo reads by position (0-12), then their group and
    -- position, which the import checks.
    SELECT var_id AS `Employee ID`, COALESCE(NULLIF(var_info1, ''), var_name) AS `Employee Name Eng`,
           COALESCE(NULLIF(var_info4, ''), var_id) AS `Employee No`, COALESCE(var_desc, '') AS `Gender`, COALESCE(var_info5, '') AS `ID No`,
           COALESCE(var_ref1, '') AS `Tax ID`, COALESCE(var_ref2, '') AS `Tax Code`, COALESCE(num_info1, 0) AS `Salary`,
           COALESCE(num_info2, 0) AS `OT Salary`, int_info1 AS `Date of Birth`, int_info2 AS `Start Date`, int_info3 AS `End Date`,
           int_info4 AS `Hold Date`, COALESCE(var_groupid, '') AS `Employee Group Code`, COALESCE(var_posid, '') AS `Position Code`
      FROM dorvolio_mt_emp WHERE (F IS NULL OR var_id >= F) AND (L IS NULL OR var_id <= L) ORDER BY var_id;
  ELSEIF M = 'MT_ITE_GRO' THEN
    -- SHEET1 the groups as ImportItemGroups reads them, their accounts in the columns of its T3.
    SELECT G.var_id AS `Item Group Code`, G.var_name AS `Name`, COALESCE(G.var_type, '') AS `Item Group Type`,
           COALESCE(G.var_desc, '') AS `Description`, COALESCE(G.var_img, '') AS `Img`, CAST(G.tin_pos AS SIGNED) AS `Show on POS`,
           CAST(G.tin_inactive AS SIGNED) AS `Inactive`,
           (SELECT var_accid FROM dorvolio_mt_acc_set WHERE var_groupid = G.var_id AND var_type = 'IC-GRO' AND var_subgroupid = 'NA') AS `Inventory`,
           (SELECT var_accid FROM dorvolio_mt_acc_set WHERE var_groupid = G.var_id AND var_type = 'REVENUE-GRO' AND var_subgroupid = 'NA') AS `Sale`,
           (SELECT var_accid FROM dorvolio_mt_acc_set WHERE var_groupid = G.var_id AND var_type = 'REVENUE_RETURN-GRO' AND var_subgroupid = 'NA') AS `Sale Return`,
           (SELECT var_accid FROM dorvolio_mt_acc_set WHERE var_groupid = G.var_id AND var_type = 'COGS-GRO' AND var_subgroupid = 'NA') AS `COGS`,
           (SELECT var_accid FROM dorvolio_mt_acc_set WHERE var_groupid = G.var_id AND var_type = 'COGS-GRO' AND var_subgroupid = 'AC1') AS `AC1`,
           (SELECT var_accid FROM dorvolio_mt_acc_set WHERE var_groupid = G.var_id AND var_type = 'COGS-GRO' AND var_subgroupid = 'AC2') AS `AC2`,
           (SELECT var_accid FROM dorvolio_mt_acc_set WHERE var_groupid = G.var_id AND var_type = 'COGS-GRO' AND var_subgroupid = 'AC3') AS `AC3`,
           (SELECT var_accid FROM dorvolio_mt_acc_set WHERE var_groupid = G.var_id AND var_type = 'COGS-GRO' AND var_subgroupid = 'AC4') AS `AC4`,
           (SELECT var_accid FROM dorvolio_mt_acc_set WHERE var_groupid = G.var_id AND var_type = 'COGS-GRO' AND var_subgroupid = 'AC5') AS `AC5`,
           (SELECT var_accid FROM dorvolio_mt_acc_set WHERE var_groupid = G.var_id AND var_type = 'IC-IA-GRO' AND var_subgroupid = 'NA') AS `Inventory Adjustment`,
           (SELECT var_accid FROM dorvolio_mt_acc_set WHERE var_groupid = G.var_id AND var_type = 'IC-IU-GRO' AND var_subgroupid = 'NA') AS `Internal Usage`,
           (SELECT var_accid FROM dorvolio_mt_acc_set WHERE var_groupid = G.var_id AND var_type = 'UNEARNED_REVENUE-GRO' AND var_subgroupid = 'NA') AS `Unearned Revenue`,
           (SELECT var_accid FROM dorvolio_mt_acc_set WHERE var_groupid = G.var_id AND var_type = 'DEFERRED_DISCOUNT-GRO' AND var_subgroupid = 'NA') AS `Deferred Discount`,
           (SELECT var_accid FROM dorvolio_mt_acc_set WHERE var_groupid = G.var_id AND var_type = 'FA_ACCU_DEPRE-GRO' AND var_subgroupid = 'NA') AS `Accumulated Depreciation`,
           (SELECT var_accid FROM dorvolio_mt_acc_set WHERE var_groupid = G.var_id AND var_type = 'FA_DEPRE_EXP-GRO' AND var_subgroupid = 'NA') AS `Depreciation Expense`
      FROM dorvolio_mt_ite_gro G WHERE (F IS NULL OR G.var_id >= F) AND (L IS NULL OR G.var_id <= L) ORDER BY G.var_id;
  ELSEIF M IN ('AR_SO', 'AR_QUO', 'AP_IN') THEN
    -- SHEET1 the open orders (quotations, purchase invoices), SHEET2 their lines, in the columns of dorvolio_sys_imp_exp_col.
    SET @IMP_EXP_F = F, @IMP_EXP_L = L;
    SET @IMP_EXP_SQL = CONCAT('SELECT ', (SELECT GROUP_CONCAT(IF(var_field = '', CONCAT('NULL AS `', var_col, '`'), CONCAT('H.`', var_field, '` AS `', var_col, '`')) ORDER BY int_line)
      FROM dorvolio_sys_imp_exp_col WHERE var_modid = M AND var_sheet = 'SHEET1'), ' FROM dorvolio_', LOWER(M), ' H WHERE H.var_status = ''Open''
      AND (? IS NULL OR H.var_id >= ?) AND (? IS NULL OR H.var_id <= ?) ORDER BY H.var_id');
    PREPARE S FROM @IMP_EXP_SQL; EXECUTE S USING @IMP_EXP_F, @IMP_EXP_F, @IMP_EXP_L, @IMP_EXP_L; DEALLOCATE PREPARE S;
    SET @IMP_EXP_SQL = CONCAT('SELECT ', (SELECT GROUP_CONCAT(IF(var_field = '', CONCAT('NULL AS `', var_col, '`'), CONCAT('D.`', var_field, '` AS `', var_col, '`'))
      ORDER BY int_line) FROM dorvolio_sys_imp_exp_col WHERE var_modid = M AND var_sheet = 'SHEET2'),
      ' FROM dorvolio_', LOWER(M), ' H INNER JOIN dorvolio_', LOWER(M), '_det D ON D.var_id = H.var_id WHERE H.var_status = ''Open''
      AND (? IS NULL OR H.var_id >= ?) AND (? IS NULL OR H.var_id <= ?) ORDER BY D.var_id, D.int_line');
    PREPARE S FROM @IMP_EXP_SQL; EXECUTE S USING @IMP_EXP_F, @IMP_EXP_F, @IMP_EXP_L, @IMP_EXP_L; DEALLOCATE PREPARE S;
  ELSEIF M = 'MT_ITE_MAIN' THEN
    -- Main items (MT_ITE_MAIN's Export), the sheets IMP_MT_ITE_MAIN reads: SHEET1 the main items,
    -- SHEET2 their items (the fixed columns, then one column an attribute), SHEET3 their
    -- specifications and packages, SHEET4 their pictures.
    SELECT S.var_id AS `Master Item ID`, S.var_name AS `Master Item Name`, S.var_uomid AS `Uom ID`, COALESCE(S.var_groupid, '') AS `Group ID`,
           COALESCE((SELECT C.var_name FROM sm_typ C WHERE C.tin_id = S.int_category), '') AS `Last Category Name`,
           CAST(COALESCE(S.tin_inactive, 0) AS SIGNED) AS `Inactive`, COALESCE(S.var_prefix, '') AS `Prefix Item Detail`
      FROM sm_ite S WHERE (F IS NULL OR S.var_id >= F) AND (L IS NULL OR S.var_id <= L) ORDER BY S.var_id;
    SET @IMP_EXP_F = F, @IMP_EXP_L = L;
    SET @IMP_EXP_SQL = CONCAT('SELECT D.var_web_id AS `Master Item ID`, D.var_dorvolio_id AS `Item ID`, D.var_name AS `Item Name`,
        COALESCE(I.var_itemcode, '''') AS `Item Code`, COALESCE(I.var_barcode, '''') AS `Barcode`, CAST(COALESCE(D.tin_inventory, 0) AS SIGNED) AS `Inventory`,
        CAST(COALESCE(D.tin_delivery, 0) AS SIGNED) AS `Delivery`, COALESCE(D.dou_min_delivery, 0) AS `Min Delivery`, COALESCE(D.dou_max_delivery, 0) AS `Max Delivery`,
        COALESCE((SELECT P.dou_price FROM dorvolio_mt_ite_pri P WHERE P.var_id = D.var_dorvolio_id ORDER BY P.int_line LIMIT 1), 0) AS `Price`,
        COALESCE(I.var_img, '''') AS `Image Name`',
      COALESCE((SELECT GROUP_CONCAT(CONCAT(', COALESCE((SELECT A.var_value FROM sm_ite_attr A WHERE A.var_web_id = D.var_web_id AND A.var_dorvolio_id = D.var_dorvolio_id AND A.var_name = ',
        QUOTE(N.var_name), ' LIMIT 1), '''') AS `', REPLACE(N.var_name, '`', ''), '`') ORDER BY N.var_name SEPARATOR '')
        FROM (SELECT DISTINCT var_name FROM sm_ite_attr WHERE COALESCE(var_name, '') <> '') N), ''),
      ' FROM sm_ite_det D LEFT JOIN dorvolio_mt_ite I ON I.var_id = D.var_dorvolio_id WHERE (? IS NULL OR D.var_web_id >= ?) AND (? IS NULL OR D.var_web_id <= ?)
        ORDER BY D.var_web_id, D.var_dorvolio_id');
    PREPARE S FROM @IMP_EXP_SQL; EXECUTE S USING @IMP_EXP_F, @IMP_EXP_F, @IMP_EXP_L, @IMP_EXP_L; DEALLOCATE PREPARE S;
    SELECT var_id AS `Master Item ID`, var_key AS `Name`, var_value AS `Value`, var_type AS `Type`
      FROM sm_ite_spec WHERE (F IS NULL OR var_id >= F) AND (L IS NULL OR var_id <= L) ORDER BY var_id, var_type, var_key;
    SELECT var_web_id AS `Master Item ID`, var_name AS `Picture`, CAST(COALESCE(tin_isthumb, 0) AS SIGNED) AS `Thumbnail`
      FROM sm_ite_thumb WHERE (F IS NULL OR var_web_id >= F) AND (L IS NULL OR var_web_id <= L) ORDER BY var_web_id, var_name;
  END IF;
END$$

DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_EXE_MT_ITE_MAIN_DEL_IMP`$$
CREATE PROCEDURE `DORVOLIO_PRO_EXE_MT_ITE_MAIN_DEL_IMP`(IN P1 LONGTEXT, IN P2 VARCHAR(50))
BEGIN
  -- Before IMP_MT_ITE_MAIN writes the main items of its sheet again (P1 their ids, each quoted
  -- and escaped as in SQL: '1','2'; P2 the user), the rows it adds anew go, as MT_ITE_MAIN's save
  -- takes them away: their items, attributes, specifications and pictures, the items (with the
  -- base unit and default price rows the import writes); the main items record who replaced them.
  DECLARE PC VARCHAR(50) DEFAULT COALESCE((SELECT var_name FROM dorvolio_sys_config WHERE var_id = 'DEFAULTPRICECODE'), '');
  DECLARE CU VARCHAR(50) DEFAULT COALESCE((SELECT var_name FROM dorvolio_sys_config WHERE var_id = 'DEFAULTCURRENCY'), 'USD');
  DROP TEMPORARY TABLE IF EXISTS TMP_MT_ITE_MAIN_DEL;
  CREATE TEMPORARY TABLE TMP_MT_ITE_MAIN_DEL (var_id VARCHAR(50) PRIMARY KEY, var_uomid VARCHAR(50));
  INSERT INTO TMP_MT_ITE_MAIN_DEL SELECT var_id, var_uomid FROM sm_ite
   WHERE LOCATE(CONCAT(',''', REPLACE(REPLACE(var_id, '\\', '\\\\'), '''', ''''''), ''','), CONCAT(',', P1, ',')) > 0;
  DELETE U FROM dorvolio_mt_ite_uom U INNER JOIN dorvolio_mt_ite I ON I.var_id = U.var_id INNER JOIN TMP_MT_ITE_MAIN_DEL T ON T.var_id = I.var_mainid
   WHERE U.var_uomid = T.var_uomid;
  DELETE P FROM dorvolio_mt_ite_pri P INNER JOIN dorvolio_mt_ite I ON I.var_id = P.var_id INNER JOIN TMP_MT_ITE_MAIN_DEL T ON T.var_id = I.var_mainid
   WHERE P.var_uomid = T.var_uomid AND P.var_pricecode = PC AND P.var_cur = CU;
  DELETE I FROM dorvolio_mt_ite I INNER JOIN TMP_MT_ITE_MAIN_DEL T ON T.var_id = I.var_mainid;
  DELETE D FROM sm_ite_det D INNER JOIN TMP_MT_ITE_MAIN_DEL T ON T.var_id = D.var_web_id;
  DELETE A FROM sm_ite_attr A INNER JOIN TMP_MT_ITE_MAIN_DEL T ON T.var_id = A.var_web_id;
  DELETE S FROM sm_ite_spec S INNER JOIN TMP_MT_ITE_MAIN_DEL T ON T.var_id = S.var_id;
  DELETE H FROM sm_ite_thumb H INNER JOIN TMP_MT_ITE_MAIN_DEL T ON T.var_id = H.var_web_id;
  UPDATE sm_ite S INNER JOIN TMP_MT_ITE_MAIN_DEL T ON T.var_id = S.var_id SET S.var_modify = P2, S.dat_modify = NOW();
  DROP TEMPORARY TABLE TMP_MT_ITE_MAIN_DEL;
END$$

DELIMITER ;

-- s3-itemain: MT_ITE_MAIN's types (sm_typ): the category radio buttons of its Category box, and
-- the first type's values (the rows whose tin_level is that type's tin_id), the tree whose ticked
-- nodes make the main item's products. The main item's header (T0 of DORVOLIO_PRO_LOAD_MT_ITE_MAIN)
-- now also ticks its category radio button (R_ + sm_ite.int_category) when it is reopened.
INSERT IGNORE INTO `sm_typ` (`tin_id`, `var_name`, `tin_level`, `var_value`, `var_relation_id`) VALUES
  (1, 'T-Shirt', 0, 'T-Shirt', 0),
  (2, 'Small', 1, 'Small', 1),
  (3, 'Large', 1, 'Large', 1);

DELIMITER $$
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
  SELECT var_id, CONCAT('R_', int_category), '1' FROM sm_ite WHERE var_id = P1 AND COALESCE(int_category, 0) <> 0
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
DELIMITER ;

-- Reminders: a document is settled when its payment status is Fully Paid (the status the payments write).
DELIMITER $$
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
                   'T.var_status = ''Posted'' AND COALESCE(T.var_pmtstatus, '''') <> ''Fully Paid'' AND DATE(T.dat_due) BETWEEN CURDATE() AND CURDATE() + INTERVAL @DORVOLIO_DAY DAY' AS cond
            UNION ALL SELECT 'SYS2', 'AR-IN', 'dorvolio_ar_in', 'var_cusid', 'dorvolio_mt_cus', 1,
                   'T.var_status = ''Posted'' AND COALESCE(T.var_pmtstatus, '''') <> ''Fully Paid'' AND DATE(T.dat_due) BETWEEN CURDATE() AND CURDATE() + INTERVAL @DORVOLIO_DAY DAY'
            UNION ALL SELECT 'SYS3', 'AP-IN', 'dorvolio_ap_in', 'var_venid', 'dorvolio_mt_ven', 1,
                   'T.var_status = ''Posted'' AND COALESCE(T.var_pmtstatus, '''') <> ''Fully Paid'' AND DATE(T.dat_due) <= CURDATE() - INTERVAL @DORVOLIO_DAY DAY'
            UNION ALL SELECT 'SYS4', 'AR-IN', 'dorvolio_ar_in', 'var_cusid', 'dorvolio_mt_cus', 1,
                   'T.var_status = ''Posted'' AND COALESCE(T.var_pmtstatus, '''') <> ''Fully Paid'' AND DATE(T.dat_due) <= CURDATE() - INTERVAL @DORVOLIO_DAY DAY'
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

-- Reports: in a vendor statement a posted purchase paid from a cash advance (var_carid,
-- settled against the advance when posted) is followed by a 'Cash Advance' line that settles it
-- (reference: the advance), and leaves nothing outstanding; on a date and document the purchase
-- comes before its settling line.
DELIMITER $$
-- Customer (AR-CS) or vendor (AP-VS) statement of partner P2 (the print form's P1, P4..P10):
-- T0 the partner, T1 its transactions with the running balance (P5 statement date; P6 = 1: the
-- period P8..P9 only, with the balance before it first when P10 = 1), T2 its open invoices as of
-- the statement date with what is left to pay and the days past due.
DROP PROCEDURE IF EXISTS `DORVOLIO_PRO_REP_RPT_CS`$$
CREATE PROCEDURE `DORVOLIO_PRO_REP_RPT_CS`(IN P1 VARCHAR(20), IN P2 VARCHAR(50), IN P5 DATETIME, IN P6 VARCHAR(5), IN P8 DATETIME, IN P9 DATETIME, IN P10 VARCHAR(5))
BEGIN
  DECLARE V_FROM DATE DEFAULT IF(P6 = '1', DATE(P8), '1000-01-01');
  DECLARE V_TO DATE DEFAULT IF(P6 = '1', DATE(P9), DATE(P5));
  DECLARE V_OPEN DOUBLE DEFAULT 0;
  DROP TEMPORARY TABLE IF EXISTS tmp_rep_cs;
  CREATE TEMPORARY TABLE tmp_rep_cs (dat_date DATETIME, var_type VARCHAR(50), var_id VARCHAR(50), var_ref VARCHAR(255), dou_amt DOUBLE);
  IF P1 = 'AP-VS' THEN
    SELECT var_id AS `Vendor Id`, var_name AS `Vendor Name`, P5 AS `Statement Date` FROM dorvolio_mt_ven WHERE var_id = P2;
    INSERT INTO tmp_rep_cs SELECT dat_date, 'Invoice', var_id, var_ref, dou_net FROM dorvolio_ap_in WHERE var_venid = P2 AND var_status <> 'Deleted';
    INSERT INTO tmp_rep_cs SELECT dat_date, 'Return', var_id, var_ref, -dou_net FROM dorvolio_ap_ret WHERE var_venid = P2 AND var_status <> 'Deleted';
    INSERT INTO tmp_rep_cs SELECT dat_date, 'Debit Note', var_id, var_ref, -dou_net FROM dorvolio_ap_dn WHERE var_venid = P2 AND var_status <> 'Deleted';
    INSERT INTO tmp_rep_cs SELECT dat_date, 'Payment', var_id, var_ref, -(dou_amt + dou_disc) FROM dorvolio_ap_py WHERE var_venid = P2 AND var_status <> 'Deleted';
    INSERT INTO tmp_rep_cs SELECT dat_date, 'Cash Advance', var_id, var_carid, -dou_net FROM dorvolio_ap_in WHERE var_venid = P2 AND var_status = 'Posted' AND COALESCE(var_carid, '') <> '';
    INSERT INTO tmp_rep_cs SELECT dat_date, 'Refund', var_id, var_ref, dou_amt + dou_app FROM dorvolio_ap_rf WHERE var_venid = P2 AND var_status <> 'Deleted';
  ELSE
    SELECT var_id AS `Customer Id`, var_name AS `Customer Name`, P5 AS `Statement Date` FROM dorvolio_mt_cus WHERE var_id = P2;
    INSERT INTO tmp_rep_cs SELECT dat_date, 'Invoice', var_id, var_ref, dou_net FROM dorvolio_ar_in WHERE var_cusid = P2 AND var_status <> 'Deleted';
    INSERT INTO tmp_rep_cs SELECT dat_date, 'Return', var_id, var_ref, -dou_net FROM dorvolio_ar_ret WHERE var_cusid = P2 AND var_status <> 'Deleted';
    INSERT INTO tmp_rep_cs SELECT dat_date, 'Credit Note', var_id, var_ref, -dou_net FROM dorvolio_ar_cn WHERE var_cusid = P2 AND var_status <> 'Deleted';
    INSERT INTO tmp_rep_cs SELECT dat_date, 'Receipt', var_id, var_ref, -(dou_amt + dou_disc) FROM dorvolio_ar_py WHERE var_cusid = P2 AND var_status <> 'Deleted';
    INSERT INTO tmp_rep_cs SELECT dat_date, 'Refund', var_id, var_ref, dou_amt + dou_app FROM dorvolio_ar_rf WHERE var_cusid = P2 AND var_status <> 'Deleted';
  END IF;
  SELECT COALESCE(SUM(dou_amt), 0) INTO V_OPEN FROM tmp_rep_cs WHERE P6 = '1' AND P10 = '1' AND DATE(dat_date) < V_FROM;
  SELECT NULL AS `Date`, 'Opening Balance' AS `Type`, NULL AS `Document No`, NULL AS `Reference`, V_OPEN AS `Amount`, V_OPEN AS `Balance`
    FROM DUAL WHERE P6 = '1' AND P10 = '1'
  UNION ALL
  SELECT dat_date, var_type, var_id, var_ref, dou_amt, V_OPEN + SUM(dou_amt) OVER (ORDER BY dat_date, var_id, dou_amt DESC)
    FROM tmp_rep_cs WHERE DATE(dat_date) BETWEEN V_FROM AND V_TO;
  IF P1 = 'AP-VS' THEN
    SELECT I.var_id AS `Document No`, I.dat_date AS `Date`, I.dat_due AS `Due Date`, I.var_cur AS `Currency`, I.dou_net AS `Amount`,
           I.dou_net - COALESCE(SUM(D.dou_amt + D.dou_app + D.dou_disc), 0) - IF(I.var_status = 'Posted' AND COALESCE(I.var_carid, '') <> '', I.dou_net, 0) AS `Balance`,
           GREATEST(DATEDIFF(P5, I.dat_due), 0) AS `Days Past Due`
      FROM dorvolio_ap_in I
      LEFT JOIN (dorvolio_ap_py_det D INNER JOIN dorvolio_ap_py Y ON Y.var_id = D.var_id AND Y.var_status <> 'Deleted' AND DATE(Y.dat_date) <= DATE(P5))
        ON D.var_docid = I.var_id
     WHERE I.var_venid = P2 AND I.var_status <> 'Deleted' AND DATE(I.dat_date) <= DATE(P5)
     GROUP BY I.var_id, I.dat_date, I.dat_due, I.var_cur, I.dou_net, I.var_status, I.var_carid
    HAVING ROUND(`Balance`, 6) <> 0
     ORDER BY I.dat_date, I.var_id;
  ELSE
    SELECT I.var_id AS `Document No`, I.dat_date AS `Date`, I.dat_due AS `Due Date`, I.var_cur AS `Currency`, I.dou_net AS `Amount`,
           I.dou_net - COALESCE(SUM(D.dou_amt + D.dou_app + D.dou_disc), 0) AS `Balance`, GREATEST(DATEDIFF(P5, I.dat_due), 0) AS `Days Past Due`
      FROM dorvolio_ar_in I
      LEFT JOIN (dorvolio_ar_py_det D INNER JOIN dorvolio_ar_py Y ON Y.var_id = D.var_id AND Y.var_status <> 'Deleted' AND DATE(Y.dat_date) <= DATE(P5))
        ON D.var_docid = I.var_id
     WHERE I.var_cusid = P2 AND I.var_status <> 'Deleted' AND DATE(I.dat_date) <= DATE(P5)
     GROUP BY I.var_id, I.dat_date, I.dat_due, I.var_cur, I.dou_net
    HAVING ROUND(`Balance`, 6) <> 0
     ORDER BY I.dat_date, I.var_id;
  END IF;
  DROP TEMPORARY TABLE IF EXISTS tmp_rep_cs;
END$$
DELIMITER ;
