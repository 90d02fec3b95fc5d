-- Stand-in server content: the accounting system's UFSystem catalog, only the tables and columns
-- that the program reads. The ADO stand-in makes UFSystem.db from this script beside it.
create table UA_Account (cAcc_Id text, cAcc_Name text);
insert into UA_Account values ('001', '示范公司'), ('002', '测试公司');
-- One row per unit, year and subsystem; year 9999 holds when each subsystem came into use.
create table UA_Account_sub (cAcc_Id text, iYear integer, cSub_Id text, dSubSysUsed text);
insert into UA_Account_sub values
  ('001', 2015, 'gl', '2015-01-01'), ('001', 2015, 'ar', '2015-01-01'), ('001', 9999, 'gl', '2015-01-01'),
  ('002', 2016, 'gl', '2016-03-01'), ('002', 9999, 'gl', '2016-03-01');
