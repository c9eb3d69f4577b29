-- Stand-in for the project's SQL Server database, which can't be had here: the PostgreSQL tables and
-- table functions that the project's SQL reads, the payee kinds, the report menu and the field
-- dictionary of search category "2". It holds no batch data. Dates are text as 2024/03/15.
-- Names are unquoted, so PostgreSQL folds them to lower case as the project's unquoted SQL does;
-- the functions' columns keep the names that the project's SQL writes in [ ].
CREATE SCHEMA dbo;

CREATE TABLE codDepartName (depDepartCode varchar(10) PRIMARY KEY, depDepartName varchar(50));
CREATE TABLE codPlanCode (codCodeVer smallint, plnPlanCode varchar(20), plnPlanName varchar(100),
  PRIMARY KEY (codCodeVer, plnPlanCode));
CREATE TABLE codOutlayCode (codCodeVer smallint, oulOutlayCode varchar(20), oulOutlayName varchar(100),
  PRIMARY KEY (codCodeVer, oulOutlayCode));
CREATE TABLE codActPayeeKind (apkKindCode varchar(10) PRIMARY KEY, apkKindName varchar(50),
  apkParentCode varchar(10), apkKindLevel varchar(2), apkAceKind varchar(2), apkUseFlag varchar(1),
  apkSortNo varchar(5), apkRemark varchar(100));

-- A batch (aceKind 1 travel, 2 overtime) and its lines. A line records the payment that it is
-- drawn on (acmYear = aceYear, acmNo, acpPayNo) in actPayVisa.
CREATE TABLE actPayeeMain (aceYear smallint, aceNo integer, aceWordNum varchar(10), aceKind varchar(2),
  PRIMARY KEY (aceYear, aceNo));
CREATE TABLE actPayeeDtl (aceYear smallint, aceNo integer, acnSerNo integer, acnPayCode varchar(10),
  acnEmpName varchar(50), acnDepCode varchar(10), acnSubKind varchar(10), acnMonth smallint,
  acdTrlSDate varchar(10), acdTrlEDate varchar(10), acvOutlayYear smallint, acvPlanCode varchar(20),
  acvOutlayCode varchar(20), acnMoney numeric(12), acnRejectFlag varchar(1), acmNo integer, acpPayNo integer,
  PRIMARY KEY (aceYear, aceNo, acnSerNo));

-- Payments: actMain is the payment document, actPay its payments (acpGroupNo is the batch's
-- aceWordNum), actPayVisa the codes and amount of each payment (acmNoPrv: the document it follows).
CREATE TABLE actMain (acmYear smallint, acmNo integer, acmWordNum varchar(20), PRIMARY KEY (acmYear, acmNo));
CREATE TABLE actPay (acmYear smallint, acmNo integer, acpPayYear smallint, acpPayNo integer, acpGroupNo varchar(10),
  PRIMARY KEY (acmYear, acmNo, acpPayYear, acpPayNo));
CREATE TABLE actPayVisa (acmYear smallint, acmNo integer, acmNoPrv integer, acpPayYear smallint, acpPayNo integer,
  acvOutlayYear smallint, acvPlanCode varchar(20), acvOutlayCode varchar(20), acvMoney numeric(12));

-- The reports offered for a batch's kind (FrmPrintMenu).
CREATE TABLE rptReportMenu (rptAceKind varchar(2), rptSortNo integer, rptTitleName varchar(50), rptFileName varchar(50));

CREATE TABLE seaBaseFieldData (seaCateCode varchar(5), seaFieldName varchar(50), seaFieldSQL varchar(200),
  seaSelectFlag varchar(1), seaWhereFlag varchar(1), seaOrderFlag varchar(1), seaGroupFlag varchar(1));

-- One row a batch line of the year.
CREATE FUNCTION dbo.fn_GetActPayeeDataDT(parAceYear integer)
RETURNS TABLE ("批號" varchar, "年度" smallint, "系統號" integer, "月份" smallint, "員工代碼" varchar,
  "員工姓名" varchar, "部門代碼" varchar, "部門名稱" varchar, "費用子類代碼" varchar, "費用子類名稱" varchar,
  "出差起始日期" varchar, "出差結束日期" varchar, "科目年度別" smallint, "整批作業計畫代碼" varchar,
  "計畫名稱" varchar, "整批作業用途別代碼" varchar, "用途別名稱" varchar, "應付金額" numeric,
  "動支計畫代碼" varchar, "動支用途別代碼" varchar, "動支金額" numeric, "退件旗標" varchar)
LANGUAGE sql STABLE AS $$
  SELECT M.aceWordNum, D.aceYear, D.aceNo, D.acnMonth, D.acnPayCode, D.acnEmpName, D.acnDepCode,
    DN.depDepartName, D.acnSubKind, K.apkKindName, D.acdTrlSDate, D.acdTrlEDate, D.acvOutlayYear,
    D.acvPlanCode, P.plnPlanName, D.acvOutlayCode, O.oulOutlayName, D.acnMoney,
    PV.acvPlanCode, PV.acvOutlayCode, PV.acvMoney, D.acnRejectFlag
  FROM actPayeeDtl D
  JOIN actPayeeMain M ON M.aceYear = D.aceYear AND M.aceNo = D.aceNo
  LEFT JOIN codDepartName DN ON DN.depDepartCode = D.acnDepCode
  LEFT JOIN codActPayeeKind K ON K.apkKindCode = D.acnSubKind
  LEFT JOIN codPlanCode P ON P.codCodeVer = D.acvOutlayYear AND P.plnPlanCode = D.acvPlanCode
  LEFT JOIN codOutlayCode O ON O.codCodeVer = D.acvOutlayYear AND O.oulOutlayCode = D.acvOutlayCode
  LEFT JOIN actPayVisa PV ON PV.acmYear = D.aceYear AND PV.acmNo = D.acmNo AND PV.acpPayNo = D.acpPayNo
  WHERE D.aceYear = parAceYear
$$;

-- The search page's rows: the lines of the year that are not rejected.
CREATE FUNCTION dbo."fn_GetActPayeeDataDTForSearch"(parAceYear integer)
RETURNS TABLE ("批號" varchar, "年度" smallint, "月份" smallint, "員工代碼" varchar, "員工姓名" varchar,
  "部門代碼" varchar, "部門名稱" varchar, "費用子類代碼" varchar, "費用子類名稱" varchar, "科目年度別" smallint,
  "計畫代碼" varchar, "計畫名稱" varchar, "用途別代碼" varchar, "用途別名稱" varchar,
  "出差起始日期" varchar, "出差結束日期" varchar, "應付金額" numeric)
LANGUAGE sql STABLE AS $$
  SELECT "批號", "年度", "月份", "員工代碼", "員工姓名", "部門代碼", "部門名稱", "費用子類代碼", "費用子類名稱",
    "科目年度別", "整批作業計畫代碼", "計畫名稱", "整批作業用途別代碼", "用途別名稱", "出差起始日期",
    "出差結束日期", "應付金額"
  FROM dbo.fn_GetActPayeeDataDT(parAceYear)
  WHERE COALESCE("退件旗標", '0') = '0'
$$;

INSERT INTO codActPayeeKind (apkKindCode, apkKindName, apkParentCode, apkKindLevel, apkAceKind, apkUseFlag) VALUES
  ('1', '出差費', NULL, '1', '1', '1'), ('11', '國內出差', '1', '2', '1', '1'), ('12', '國外出差', '1', '2', '1', '1'),
  ('2', '加班費', NULL, '1', '2', '1'), ('21', '平日加班', '2', '2', '2', '1'), ('22', '假日加班', '2', '2', '2', '1');

INSERT INTO rptReportMenu VALUES
  ('1', 1, '出差人員清冊', 'Bat01.xls'), ('1', 2, '出差科目明細表', 'Bat02.xls'), ('2', 1, '加班人員清冊', 'Bat01.xls');

-- Every column of fn_GetActPayeeDataDTForSearch once. Only the amount is not groupable: with a
-- Group By it is summed.
INSERT INTO seaBaseFieldData (seaCateCode, seaFieldName, seaFieldSQL, seaSelectFlag, seaWhereFlag, seaOrderFlag, seaGroupFlag)
SELECT '2', f, '[' || f || ']', '1', w, '1', CASE WHEN f = '應付金額' THEN '0' ELSE '1' END
FROM (VALUES (1, '批號', '0'), (2, '年度', '0'), (3, '月份', '1'), (4, '員工代碼', '1'), (5, '員工姓名', '1'),
  (6, '部門代碼', '1'), (7, '部門名稱', '0'), (8, '費用子類代碼', '1'), (9, '費用子類名稱', '0'),
  (10, '科目年度別', '1'), (11, '計畫代碼', '1'), (12, '計畫名稱', '0'), (13, '用途別代碼', '1'),
  (14, '用途別名稱', '0'), (15, '出差起始日期', '1'), (16, '出差結束日期', '1'), (17, '應付金額', '0')) AS v(n, f, w)
ORDER BY n;
