-- Sample rows with which example/receive.txt imports into shop 1: the header of shop 1's receive documents (type 39),
-- and the vendors and materials that the example names.
INSERT IGNORE INTO DocumentType (DocumentTypeID, ShopID, LangID, DocumentTypeName, DocumentTypeHeader) VALUES (39, 1, 1, 'Receive Order', 'RO');
INSERT IGNORE INTO Vendors (VendorCode, VendorName) VALUES ('V001', 'บริษัท ผักสด จำกัด'), ('V002', 'Fresh Meat Co., Ltd.');
INSERT IGNORE INTO Materials (MaterialCode, MaterialName) VALUES ('M001', 'ผักกาดขาว'), ('M002', 'แครอท'), ('M003', 'เนื้อหมู');
