-- Test data: purchase document 1 of shop 1, with a zero line, a supplier material code and VAT types 1 and 2.
REPLACE INTO documenttype VALUES (1, 'Purchase Order');
REPLACE INTO document VALUES (1, 1, 1, 'PO-0001', 'REF-7', 'INV-9', '2026-12-01', 1, 'Urgent', 1, 1, 2, 30, 1, 2, NULL, '2026-12-31 10:00',
  1, '2026-12-01 09:00', 2, '2026-12-02 09:30', NULL, NULL, NULL, NULL);
REPLACE INTO documentdetail VALUES (1, 1, 1, 1, NULL, 2, 100, 10, 13.30, 1), (1, 1, 2, 2, 'SUP-2', 0, 50, 0, 0, 1), (1, 1, 3, 3, 'SUP-3', 1, 107, 0, 7, 2);
REPLACE INTO material VALUES (1, 'M001', 'Rice', 'Bag'), (2, 'M002', 'Oil', 'Bottle'), (3, 'M003', 'Salt', 'Pack');
REPLACE INTO vendorgroup VALUES (1, 2);
REPLACE INTO vendor VALUES (1, 1, 'V001', 'Siam Supply', '12 Rama IV Rd', 'Floor 3', 'Pathum Wan', 10, '10330', '02-111-1111', '02-111-1112');
REPLACE INTO province VALUES (10, 1, 'Bangkok'), (10, 2, 'กรุงเทพมหานคร');
REPLACE INTO productlevel VALUES (1, 'Main Store'), (2, 'Kitchen');
REPLACE INTO staffroleinventory VALUES (1, 1);
REPLACE INTO staff VALUES (1, 'Anan', 'Srisuk'), (2, 'Boon', 'Chaiyo');
REPLACE INTO company VALUES (1, 'Head Office Co.', '1 Silom Rd', '', 'Bang Rak', 10, '10500', '02-222-2222', '02-222-2223', '0105550000001'),
  (2, 'Group Shop Co.', '9 Sukhumvit Rd', '', 'Khlong Toei', 10, '10110', '02-333-3333', '02-333-3334', '0105550000002');
DELETE FROM programpropertyvalue WHERE ProgramTypeID = 3 AND PropertyTypeID = 1 AND PropertyID = 16 AND ShopID = 0;
