-- The tables the page and ImportDocument read and write.
CREATE TABLE IF NOT EXISTS DocumentType (
  DocumentTypeID INT NOT NULL,
  ShopID INT NOT NULL,
  LangID INT NOT NULL,
  DocumentTypeName VARCHAR(100) NOT NULL,
  DocumentTypeHeader VARCHAR(20) NOT NULL,
  PRIMARY KEY (DocumentTypeID, ShopID, LangID)
);

CREATE TABLE IF NOT EXISTS Document (
  DocumentID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  ShopID INT NOT NULL,
  DocumentTypeID INT NOT NULL,
  DocumentNumber INT NOT NULL,
  DocumentYear INT NOT NULL,
  DocumentMonth INT NOT NULL,
  DocumentDate DATE NOT NULL,
  StaffID INT NOT NULL,
  VendorCode VARCHAR(50) NOT NULL,
  InvoiceNo VARCHAR(50) NOT NULL
);

CREATE TABLE IF NOT EXISTS DocDetail (
  DocumentID INT NOT NULL,
  ShopID INT NOT NULL,
  MaterialCode VARCHAR(50) NOT NULL,
  Qty DECIMAL(18,4) NOT NULL,
  Price DECIMAL(18,4) NOT NULL
);

CREATE TABLE IF NOT EXISTS Vendors (
  VendorCode VARCHAR(50) NOT NULL PRIMARY KEY,
  VendorName VARCHAR(200) NOT NULL
);

CREATE TABLE IF NOT EXISTS Materials (
  MaterialCode VARCHAR(50) NOT NULL PRIMARY KEY,
  MaterialName VARCHAR(200) NOT NULL
);

-- The lines of an uploaded file, under their batch.
CREATE TABLE IF NOT EXISTS dummymaterialforcratedocument (
  batch_no VARCHAR(36) NOT NULL,
  file_name VARCHAR(255) NOT NULL,
  po_no VARCHAR(50) NOT NULL,
  po_date DATE NOT NULL,
  invoice_no VARCHAR(50) NOT NULL,
  invoice_date DATE NOT NULL,
  vendor_code VARCHAR(50) NOT NULL,
  vendor_name VARCHAR(200) NOT NULL,
  material_code VARCHAR(50) NOT NULL,
  qty DECIMAL(18,4) NOT NULL,
  price DECIMAL(18,4) NOT NULL
);

-- One row per invoice of a batch; doc_status 2 success, 11 unknown material, 22 unknown vendor, 33 invoice already received.
CREATE TABLE IF NOT EXISTS log_receivedocument (
  batch_no VARCHAR(36) NOT NULL,
  po_no VARCHAR(50) NOT NULL,
  po_date DATE NOT NULL,
  invoice_no VARCHAR(50) NOT NULL,
  invoice_date DATE NOT NULL,
  vendor_code VARCHAR(50) NOT NULL,
  vendor_name VARCHAR(200) NOT NULL,
  amount DECIMAL(18,4) NOT NULL,
  doc_status INT NULL,
  documentid INT NULL,
  documentshopid INT NULL
);
