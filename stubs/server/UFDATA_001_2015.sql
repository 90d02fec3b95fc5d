-- Stand-in server content: unit 001's catalog for 2015, only the tables and columns that the
-- program reads. The ADO stand-in makes UFDATA_001_2015.db from this script beside it.
create table AccInformation (cName text, cValue text);
insert into AccInformation values ('dGLFirstDate', '2015-01-01');

-- Accounts: bproperty 1 is debit-natured; bend 1 marks a leaf; the b* flags name the auxiliary kept.
create table code (ccode text, ccode_name text, igrade integer, bproperty integer, bend integer,
  bdept integer, bperson integer, bcus integer, bsup integer, bitem integer);
insert into code values
  ('1001', '库存现金', 1, 1, 1, 0, 0, 0, 0, 0),
  ('1122', '应收账款', 1, 1, 1, 0, 0, 1, 0, 0),
  ('1403', '原材料', 1, 1, 0, 0, 0, 0, 0, 0),
  ('140301', '钢材', 2, 1, 1, 0, 0, 0, 0, 0),
  ('140302', '木材', 2, 1, 1, 0, 0, 0, 0, 0),
  ('2202', '应付账款', 1, 0, 1, 0, 0, 0, 1, 0),
  ('5001', '生产成本', 1, 1, 1, 0, 0, 0, 0, 1),
  ('6602', '管理费用', 1, 1, 0, 0, 0, 0, 0, 0),
  ('660201', '办公费', 2, 1, 1, 1, 0, 0, 0, 0),
  ('660202', '差旅费', 2, 1, 1, 0, 1, 0, 0, 0);

-- Opening balances (period 1) by account, and by account and auxiliary item.
create table GL_accsum (ccode text, iperiod integer, mb real, nb_s real, cbegind_c text);
insert into GL_accsum values
  ('1001', 1, 5000, 0, '借'), ('1122', 1, 10000, 0, '借'), ('140301', 1, 5000, 100, '借'),
  ('140302', 1, 800, 0, '借'), ('2202', 1, 2000, 0, '贷'), ('5001', 1, 0, 0, '平'),
  ('660201', 1, 0, 0, '平'), ('660202', 1, 0, 0, '平');
create table GL_accass (ccode text, iperiod integer, mb real, nb_s real, cbegind_c text, cdept_id text,
  cperson_id text, ccus_id text, csup_id text, citem_class text, citem_id text);
insert into GL_accass values
  ('1122', 1, 10000, 0, '借', null, null, 'C01', null, null, null),
  ('1122', 1, 0, 0, '平', null, null, 'C02', null, null, null),
  ('2202', 1, 2000, 0, '贷', null, null, null, 'V01', null, null),
  ('5001', 1, 0, 0, '平', null, null, null, null, '00', '01'),
  ('660201', 1, 0, 0, '平', 'D01', null, null, null, null, null),
  ('660202', 1, 0, 0, '平', null, 'P01', null, null, null, null);

-- Voucher lines; iflag null and ibook 1 mark a booked, valid line.
create table GL_accvouch (iyear integer, ccode text, iperiod integer, dbill_date text, csign text, ino_id integer,
  inid integer, cdigest text, nd_s real, md real, nc_s real, mc real, iflag integer, ibook integer,
  cdept_id text, cperson_id text, ccus_id text, csup_id text, citem_class text, citem_id text);
insert into GL_accvouch values
  (2015, '1001', 1, '2015-01-05', '记', 1, 1, '提取现金', 0, 2000, 0, 0, null, 1, null, null, null, null, null, null),
  (2015, '1001', 1, '2015-01-10', '记', 2, 2, '付办公费', 0, 0, 0, 300, null, 1, null, null, null, null, null, null),
  (2015, '660201', 1, '2015-01-10', '记', 2, 1, '付办公费', 0, 300, 0, 0, null, 1, 'D01', null, null, null, null, null),
  (2015, '1001', 1, '2015-01-20', '记', 3, 2, '报销差旅费', 0, 0, 0, 800, null, 1, null, null, null, null, null, null),
  (2015, '660202', 1, '2015-01-20', '记', 3, 1, '报销差旅费', 0, 800, 0, 0, null, 1, null, 'P01', null, null, null, null),
  (2015, '1122', 1, '2015-01-12', '记', 4, 1, '销售货物', 0, 5000, 0, 0, null, 1, null, null, 'C01', null, null, null),
  (2015, '140301', 1, '2015-01-15', '记', 5, 1, '购入钢材', 20, 1000, 0, 0, null, 1, null, null, null, null, null, null),
  (2015, '2202', 1, '2015-01-15', '记', 5, 2, '购入钢材', 0, 0, 0, 1000, null, 1, null, null, null, 'V01', null, null),
  (2015, '1001', 2, '2015-02-03', '记', 1, 1, '提取现金', 0, 1000, 0, 0, null, 1, null, null, null, null, null, null),
  (2015, '1001', 2, '2015-02-15', '记', 2, 2, '付办公费', 0, 0, 0, 200, null, 1, null, null, null, null, null, null),
  (2015, '660201', 2, '2015-02-15', '记', 2, 1, '付办公费', 0, 200, 0, 0, null, 1, 'D01', null, null, null, null, null),
  (2015, '140301', 2, '2015-02-10', '记', 3, 2, '生产领用', 0, 0, 30, 1500, null, 1, null, null, null, null, null, null),
  (2015, '5001', 2, '2015-02-10', '记', 3, 1, '生产领用', 0, 1500, 0, 0, null, 1, null, null, null, null, '00', '01'),
  (2015, '1122', 2, '2015-02-20', '记', 4, 1, '销售货物', 0, 3000, 0, 0, null, 1, null, null, 'C02', null, null, null),
  (2015, '1001', 3, '2015-03-08', '记', 1, 2, '收回货款', 0, 500, 0, 0, null, 1, null, null, null, null, null, null),
  (2015, '1122', 3, '2015-03-08', '记', 1, 1, '收回货款', 0, 0, 0, 500, null, 1, null, null, 'C01', null, null, null),
  (2015, '660202', 3, '2015-03-31', '记', 3, 1, '结转费用', 0, 0, 0, 800, null, 1, null, 'P01', null, null, null, null),
  (2014, '1001', 3, '2014-03-08', '记', 9, 1, '上年凭证', 0, 999, 0, 0, null, 1, null, null, null, null, null, null),
  (2015, '1001', 3, '2015-03-09', '记', 2, 1, '作废凭证', 0, 999, 0, 0, 1, 1, null, null, null, null, null, null);

create table fitem (citem_class text, citem_name text, ctable text);
insert into fitem values ('00', '产品', 'fitemss00');
create table fitemss00 (citemcode text, citemname text);
insert into fitemss00 values ('01', '甲产品'), ('02', '乙产品');
create table Department (cDepCode text, cDepName text);
insert into Department values ('D01', '办公室'), ('D02', '财务部');
create table Person (cPersonCode text, cPersonName text);
insert into Person values ('P01', '张三');
create table Customer (cCusCode text, cCusName text);
insert into Customer values ('C01', '甲公司'), ('C02', '乙公司');
create table Vendor (cVenCode text, cVenName text);
insert into Vendor values ('V01', '丙公司');
