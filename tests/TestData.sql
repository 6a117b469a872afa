-- Test data for 2026-12-15. Shift 1: two plain checks. Shift 2: every kind of line the report reads.
DELETE FROM shift; DELETE FROM ocheck; DELETE FROM orderh; DELETE FROM orderi; DELETE FROM invoice;
DELETE FROM menuitem; DELETE FROM tblinfo; DELETE FROM xxcode; DELETE FROM xxparam;

INSERT INTO shift (ShiftID, ShiftName, TimeB, TimeE) VALUES ('1', '早班', '08:00', '15:00'), ('2', '晚班', '15:00', '23:00');
INSERT INTO xxcode (CodeType, Code, CodeDscp) VALUES
  ('PayType', '1', '禮券'), ('PayType', '2', '信用卡'), ('PayType', '3', '公司招待'), ('PayType', 'A', '優惠券'),
  ('KPType', 'A', '廚房');
INSERT INTO tblinfo (TblName, TblType, TblSeat) VALUES ('T1', '內用', 4), ('T2', '內用', 4), ('W1', '外帶', 0);
INSERT INTO menuitem (TypeNo, ItemName, Price1) VALUES (1, '套餐', 150);

-- Shift 1: cash check with a department discount, card check.
INSERT INTO ocheck (CheckNo, CheckDate, OPDate, BillTime, ShiftID, ShiftName, POSID, UserID, OrderAmt, CustTotal, CheckAmt, CashAmt, PayType) VALUES
  ('S1-0000001', '2026-12-15', '2026-12-15', '12:00', '1', '早班', '01', 'U01', 900, 3, 900, 900, ''),
  ('S1-0000002', '2026-12-15', '2026-12-15', '13:00', '1', '早班', '01', 'U01', 500, 2, 500, 0, '2');
INSERT INTO orderh (OrderPID, CheckNo, OrderDate, OPDate, BillTime, TblName, OrderAmt) VALUES
  ('P11', 'S1-0000001', '2026-12-15', '2026-12-15', '12:00', 'T1', 900),
  ('P12', 'S1-0000002', '2026-12-15', '2026-12-15', '13:00', 'W1', 500);
INSERT INTO orderi (RefCheckNo, OrderDate, TypeNo, ItemName, ItemType, RefKPType, Price, Qty, Amt) VALUES
  ('S1-0000001', '2026-12-15', 1, '牛排', '', 'A', 500, 2, 1000),
  ('S1-0000001', '2026-12-15', 9, '部門折扣', '', 'A', -100, 1, -100),
  ('S1-0000002', '2026-12-15', 2, '沙拉', '', 'B', 250, 2, 500);

-- Shift 2: POS 01 (U01, U02) and POS 02 (U01, OPDate still NULL).
INSERT INTO ocheck (CheckNo, CheckDate, OPDate, BillTime, ShiftID, ShiftName, POSID, UserID, OrderAmt, CustTotal, CustCount01, CustCount02,
                    CheckAmt, CashAmt, DeductAmt, PayAmt1, PayAmt2, Discount, Remark, PayType) VALUES
  ('S2-0000001', '2026-12-15', '2026-12-15', '18:00', '2', '晚班', '01', 'U01', 1400, 4, 3, 1, 1250, 1250, 100, 0, 0, 50, '會員折扣', ''),
  ('S2-0000002', '2026-12-15', '2026-12-15', '19:00', '2', '晚班', '01', 'U02', 600, 2, 2, 0, 600, 100, 0, 200, 300, 0, '', 'X'),
  ('S2-0000003', '2026-12-15', NULL, '20:00', '2', '晚班', '02', 'U01', 400, 0, 0, 0, 400, 0, 0, 0, 0, 0, '', 'A');
INSERT INTO orderh (OrderPID, CheckNo, OrderDate, OPDate, BillTime, TblName, OrderAmt) VALUES
  ('P21', 'S2-0000001', '2026-12-15', '2026-12-15', '18:00', 'T1', 1400),
  ('P22', 'S2-0000002', '2026-12-15', '2026-12-15', '19:00', 'W1', 600),
  ('P23', 'S2-0000003', '2026-12-15', NULL, '20:00', 'T2', 400);
INSERT INTO orderi (RefCheckNo, OrderDate, TypeNo, ItemName, ItemType, RefKPType, PriceCap, Price, Qty, Amt, Remark) VALUES
  ('S2-0000001', '2026-12-15', 1, '牛排', 'S1', 'A', '', 500, 2, 1000, ''),
  ('S2-0000001', '2026-12-15', 1, '紅酒!', '', 'A', '', 200, 1, 200, ''),
  ('S2-0000001', '2026-12-15', 1, '招待甜點', '', 'B', '', 80, 1, 0, '生日'),
  ('S2-0000001', '2026-12-15', 1, '退湯', '', 'A', '', 60, -1, -60, '太鹹'),
  ('S2-0000001', '2026-12-15', 1, '飲料', '', '', '', 100, 1, 100, ''),
  ('S2-0000001', '2026-12-15', 1, '套餐', '', 'A', '券抵', 0, 2, 0, ''),
  ('S2-0000001', '2026-12-15', 9, '部門折扣', '', 'A', '', -100, 1, -100, ''),
  ('S2-0000001', '2026-12-15', 1, '試吃蛋糕', '', 'A', '', 50, 1, 50, ''),
  ('S2-0000001', '2026-12-15', 9, '停車折抵', '', '', '', -50, 1, -50, ''),
  ('S2-0000001', '2026-12-15', 9, '支出雜費', '', '', '', -30, 1, -30, '文具'),
  ('S2-0000001', '2026-12-15', 8, '儲值金', 'NI', 'NI', '', 300, 1, 300, ''),
  ('S2-0000002', '2026-12-15', 2, '沙拉', '', 'B', '', 300, 2, 600, ''),
  ('S2-0000003', '2026-12-15', 2, '咖啡', '', 'B', '', 100, 4, 400, '');
INSERT INTO invoice (InvNo, InvDate, CheckNo, POSID, InvAmt, DelMark, BNo, CardType, Remark) VALUES
  ('AB10000248', '2026-12-15', 'S2-0000001', '01', 500, '', '', '', ''),
  ('AB10000249', '2026-12-15', 'S2-0000001', '01', 650, '', '', '', ''),
  ('AB10000250', '2026-12-15', 'S2-0000002', '01', 600, '', '', 'VISA', ''),
  ('AB10000252', '2026-12-15', 'S2-0000002', '01', 100, 'V', '01', '', ''),
  ('AB10000253', '2026-12-15', 'S2-0000002', '01', 0, '', '', '', ''),
  ('AB10000253', '2026-12-15', 'S2-0000002', '01', 0, '', '', '', ''),
  ('AB10000255', '2026-12-15', 'S2-0000002', '01', 0, '', '', '', '信用卡'),
  ('CD20000001', '2026-12-15', 'S2-0000003', '02', 200, '', '', '', ''),
  ('CD20000002', '2026-12-15', 'S2-0000003', '02', 200, '', '', '', '');
UPDATE orderi SET DelMark = 't' WHERE ItemName = '試吃蛋糕';
