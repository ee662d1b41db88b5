-- Sample data: four prepaid cards, a few sales paid by card, cash and credit card, and two
-- purchase documents received against two purchase orders.

INSERT INTO Provinces VALUES (10, 1, 'Bangkok'), (10, 2, 'กรุงเทพมหานคร'), (50, 2, 'เชียงใหม่');
INSERT INTO Staffs VALUES (1, 'สมชาย', 'ใจดี'), (2, 'Malee', 'Wong');
INSERT INTO Members VALUES
  (1, 'M001', 'สมศรี', 'มีสุข', '12 ถนนสุขุมวิท', 'แขวงคลองเตย', 'เขตคลองเตย', 10, '10110', '02-111-1111', '081-111-1111'),
  (2, 'M002', 'วิชัย', 'รักดี', '99 ถนนนิมมานเหมินท์', NULL, 'อำเภอเมือง', 50, '50200', '053-222-222', NULL),
  (3, 'M003', 'Anna', 'Lee', '5 Silom Road', NULL, 'Bang Rak', 10, '10500', '02-333-3333', '089-333-3333');

INSERT INTO PrepaidCardInfo VALUES
  (1, 9, '9000000001', 450.00, '2027-12-31', 1, 0),
  (2, 9, '9000000002', 1250.50, '2027-06-30', 2, 0),
  (3, 9, '9000000003', 80.00, '2026-01-31', 3, 0),
  (4, 9, '9000000004', 300.00, NULL, -1, 0),
  (5, 9, '9000000005', 999.00, '2027-01-31', 3, 1);

INSERT INTO PrepaidCardHistory (CardID, PayTypeID, Amount, HistoryDateTime, TransactionID, ComputerID, StaffID) VALUES
  (1, 9, 500.00, '2024-03-01 10:00:00', 0, 0, 1),
  (1, 9, -50.00, '2024-04-05 12:30:00', 102, 2, 2),
  (2, 9, 1500.00, '2024-03-02 09:15:00', 0, 0, 1),
  (2, 9, -249.50, '2024-04-06 16:45:00', 103, 2, 1),
  (3, 9, 80.00, '2024-03-03 11:00:00', 0, 0, 2),
  (4, 9, 300.00, '2024-03-04 14:20:00', 0, 0, 1);

INSERT INTO Products VALUES
  (11, 'เติมเงิน AIS 20'), (12, 'เติมเงิน DTAC 35'), (13, 'บัตรทางด่วน'),
  (14, 'โทรศัพท์มือถือ'), (15, 'ชุดโปรโมชั่น');

INSERT INTO OrderTransaction VALUES
  (102, 2, 2, '2024-04-05', 5.00, 'RC', 2567, 4, 102),
  (103, 2, 2, '2024-04-06', 0.00, 'RC', 2567, 4, 103),
  (201, 1, 2, '2024-04-05', 0.00, 'RC', 2567, 4, 201),
  (202, 1, 2, '2024-03-15', 0.00, 'RC', 2567, 3, 202),
  (203, 1, 2, '2024-04-10', 0.00, 'RC', 2567, 4, 203),
  (204, 1, 2, '2024-04-20', 0.00, 'RC', 2567, 4, 204),
  (205, 1, 3, '2024-04-21', 0.00, 'RC', 2567, 4, 205);

INSERT INTO OrderDetail VALUES
  (102, 2, 1, 11, 1, 0, 20.00),
  (102, 2, 2, 12, 1, 0, 35.00),
  (103, 2, 1, 13, 1, 0, 249.50),
  (201, 1, 1, 14, 1, 0, 1250.00),
  (201, 1, 2, 11, 2, 0, 40.00),
  (201, 1, 3, 15, 1, -1, 99.00);

INSERT INTO OrderDiscountDetail VALUES
  (102, 2, 1, 20.00), (102, 2, 2, 35.00), (103, 2, 1, 249.50),
  (201, 1, 1, 1190.00), (201, 1, 2, 40.00), (201, 1, 3, 0.00);

INSERT INTO PayType VALUES (1, 'เงินสด'), (2, 'บัตรเครดิต'), (9, 'บัตรเติมเงิน');
INSERT INTO BankName VALUES (1, 'กสิกรไทย'), (2, 'ไทยพาณิชย์'), (3, 'กรุงเทพ');
INSERT INTO CreditCardType VALUES (1, 'VISA'), (2, 'MasterCard');

INSERT INTO PayDetail VALUES
  (1, 102, 2, 9, 50.00, NULL, NULL, NULL, NULL, NULL),
  (2, 103, 2, 9, 249.50, NULL, NULL, NULL, NULL, NULL),
  (3, 201, 1, 2, 1000.00, '4111********1111', 12, 2027, 1, 1),
  (4, 201, 1, 1, 230.00, NULL, NULL, NULL, NULL, NULL),
  (5, 202, 1, 2, 2500.00, '4222********2222', 6, 2026, 1, 1),
  (6, 203, 1, 2, 750.25, '5333********3333', 1, 2028, 2, 2),
  (7, 204, 1, 2, 300.00, '4444********4444', 3, 2027, 1, 2),
  (8, 205, 1, 2, 999.00, '4555********5555', 9, 2027, 1, 1);

INSERT INTO VendorGroup VALUES (1, 'ผู้ค้าส่ง', 0), (2, 'ผู้ผลิต', 0), (3, 'เลิกใช้', 1);
INSERT INTO Vendors VALUES (1, 1, 'บริษัท สยามเทรด จำกัด'), (2, 1, 'ร้านสมบูรณ์'), (3, 2, 'Acme Cards Co.');
-- One ProductLevel row and one Property row: the vendor reports list ProductLevel pd and Property pt
-- in FROM without joining them, so each further row would multiply their sums.
INSERT INTO ProductLevel VALUES (1, 'บัตรเติมเงิน', 1);
INSERT INTO DocumentType VALUES (1, 1, 'PO'), (2, 1, 'RR');
INSERT INTO Property VALUES (1);

INSERT INTO Document VALUES
  (1, 1, 3, 2024, 7, '2024-03-01', 0, 1, 1),
  (2, 1, 3, 2024, 8, '2024-03-02', 0, 3, 1),
  (3, 2, 3, 2024, 15, '2024-03-05', 1, 1, 1),
  (4, 2, 4, 2024, 16, '2024-04-02', 2, 3, 1);

INSERT INTO DocDetail (DocumentID, ProductAmount, ProductPricePerUnit, ProductDiscount) VALUES
  (3, 10, 50.00, 20.00), (3, 5, 17.00, 0.00), (4, 100, 12.50, 0.00);
