-- The program's own database, U8Data.mdb: made from this script beside the exe on a first start.
create table dwmc (单位编码 text, 单位名称 text);
create table kjnd (单位编码 text, 会计年度 integer, 会计期间 text);
create table kmts (单位编码 text, 年度 integer, 打印方向 text, 行数 integer, 样式 text, 一级科目 text, 科目编码 text, 科目名称 text,
  科目性质 integer, 辅助名称 text, 部门编码 text, 个人编码 text, 客户编码 text, 供应商编码 text, 大类编码 text, 项目编码 text,
  起始序号 integer, 条数 integer, 起页码 integer, 止页码 integer);
create table mxz (单位编码 text, 打印方向 text, 行数 integer, 样式 text, 序号 integer, 页号 integer, 科目编码 text, 个人 text,
  年度 integer, 月份 integer, 日期 integer, 凭证号 text, 摘要 text, 借方数量 real, 借方金额 real, 贷方数量 real, 贷方金额 real,
  方向 text, 结存数量 real, 余额 real, 单价 real, 结存单价 real);
create table MuLu (单位编码 text, 年度 integer, 级次 integer, 页号 integer, 目录 text, 页码 integer);
