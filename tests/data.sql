-- Test data for the stand-in database: code tables, two batches of year 113 and the payments of the
-- travel batch T113001.
INSERT INTO codDepartName VALUES ('D01', '人事室'), ('D02', '會計室'), ('D03', '資訊室');
INSERT INTO codPlanCode VALUES (113, 'A01', '一般行政'), (113, 'B02', '資訊管理'), (112, 'A01', '一般行政112');
INSERT INTO codOutlayCode VALUES (113, 'O01', '國內旅費'), (113, 'O02', '加班費'), (113, 'O03', '國外旅費'), (112, 'O01', '國內旅費112');

INSERT INTO actPayeeMain VALUES (113, 1, 'T113001', '1'), (113, 2, 'O113002', '2');

-- Batch 1, travel. Line 2 is drawn on another plan; line 3 has no kind; line 4 is rejected.
INSERT INTO actPayeeDtl VALUES
  (113, 1, 1, 'E001', '王小明', 'D01', '11', 3, '2024/03/05', '2024/03/06', 113, 'A01', 'O01', 1000, '0', 1, 1),
  (113, 1, 2, 'E002', '李大華', 'D02', '12', 3, '2024/03/10', '2024/03/15', 113, 'A01', 'O03', 5000, NULL, 1, 2),
  (113, 1, 3, 'E003', '陳美玲', 'D01', NULL, 4, '2024/04/01', '2024/04/02', 113, 'B02', 'O01', 800, '0', 1, 3),
  (113, 1, 4, 'E004', '林志強', 'D03', '11', 2, '2024/02/20', '2024/02/21', 113, 'A01', 'O01', 1200, '1', 1, 4),
  (113, 1, 5, 'E001', '王小明', 'D01', '11', 4, '2024/04/10', '2024/04/12', 112, 'A01', 'O01', 600, '0', 1, 5);

-- Batch 2, overtime: twelve employees of D02 in month 3 (100 to 1200).
INSERT INTO actPayeeDtl
SELECT 113, 2, n, 'E1' || lpad(n::text, 2, '0'), '加班員' || n, 'D02', '21', 3, NULL, NULL, 113, 'A01', 'O02', 100 * n, '0', NULL, NULL
FROM generate_series(1, 12) AS n;

-- Payments of T113001: pay 1 and 5 match their lines, pay 2 is on plan B02, pay 3 pays 700 of 800,
-- pay 4 pays the rejected line on another outlay.
INSERT INTO actMain VALUES (113, 1, '113動支001');
INSERT INTO actPay SELECT 113, 1, 113, n, 'T113001' FROM generate_series(1, 5) AS n;
INSERT INTO actPayVisa VALUES
  (113, 1, NULL, 113, 1, 113, 'A01', 'O01', 1000), (113, 1, NULL, 113, 2, 113, 'B02', 'O03', 5000),
  (113, 1, NULL, 113, 3, 113, 'B02', 'O01', 700), (113, 1, NULL, 113, 4, 113, 'A01', 'O02', 1200),
  (113, 1, NULL, 113, 5, 112, 'A01', 'O01', 600);
