-- Tables of the back office, as its pages' SQL reads them. The server runs with
-- lower_case_table_names=1 (the pages spell some tables in two cases) and utf8mb4 (Thai text).

CREATE TABLE Members (
  MemberID INT NOT NULL PRIMARY KEY,
  MemberCode VARCHAR(20) NOT NULL,
  MemberFirstName VARCHAR(100) NOT NULL,
  MemberLastName VARCHAR(100) NOT NULL,
  MemberAddress1 VARCHAR(200) NULL,
  MemberAddress2 VARCHAR(200) NULL,
  MemberCity VARCHAR(100) NULL,
  MemberProvince INT NULL,
  MemberZipCode VARCHAR(10) NULL,
  MemberTelephone VARCHAR(30) NULL,
  MemberMobile VARCHAR(30) NULL
);

CREATE TABLE Provinces (
  ProvinceID INT NOT NULL,
  LangID INT NOT NULL,
  ProvinceName VARCHAR(100) NOT NULL,
  PRIMARY KEY (ProvinceID, LangID)
);

CREATE TABLE Staffs (
  StaffID INT NOT NULL PRIMARY KEY,
  StaffFirstName VARCHAR(100) NOT NULL,
  StaffLastName VARCHAR(100) NOT NULL
);

-- A card with no member has MemberID <= 0.
CREATE TABLE PrepaidCardInfo (
  CardID INT NOT NULL,
  PayTypeID INT NOT NULL,
  CardNo VARCHAR(30) NOT NULL,
  CurrentAmountMoney DECIMAL(12,2) NOT NULL DEFAULT 0,
  ExpireDate DATETIME NULL,
  MemberID INT NOT NULL DEFAULT 0,
  Deleted TINYINT NOT NULL DEFAULT 0,
  PRIMARY KEY (CardID, PayTypeID)
);

-- A top-up has TransactionID = 0 and ComputerID = 0; a purchase names its sale.
CREATE TABLE PrepaidCardHistory (
  HistoryID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  CardID INT NOT NULL,
  PayTypeID INT NOT NULL,
  Amount DECIMAL(12,2) NOT NULL,
  HistoryDateTime DATETIME NOT NULL,
  TransactionID INT NOT NULL DEFAULT 0,
  ComputerID INT NOT NULL DEFAULT 0,
  StaffID INT NOT NULL
);

-- One row per sale; the Receipt* columns are its receipt number.
CREATE TABLE OrderTransaction (
  TransactionID INT NOT NULL,
  ComputerID INT NOT NULL,
  TransactionStatusID INT NOT NULL,
  SaleDate DATE NOT NULL,
  OtherAmountDiscount DECIMAL(12,2) NOT NULL DEFAULT 0,
  ReceiptHeader VARCHAR(10) NOT NULL,
  ReceiptYear INT NOT NULL,
  ReceiptMonth INT NOT NULL,
  ReceiptNumber INT NOT NULL,
  PRIMARY KEY (TransactionID, ComputerID)
);

CREATE TABLE Products (
  ProductID INT NOT NULL PRIMARY KEY,
  ProductName VARCHAR(200) NOT NULL
);

-- ProductSetType -1 marks a line that is not sold on its own.
CREATE TABLE OrderDetail (
  TransactionID INT NOT NULL,
  ComputerID INT NOT NULL,
  OrderDetailID INT NOT NULL,
  ProductID INT NOT NULL,
  Amount DECIMAL(12,2) NOT NULL,
  ProductSetType INT NOT NULL DEFAULT 0,
  TotalRetailPrice DECIMAL(12,2) NOT NULL,
  PRIMARY KEY (TransactionID, ComputerID, OrderDetailID)
);

CREATE TABLE OrderDiscountDetail (
  TransactionID INT NOT NULL,
  ComputerID INT NOT NULL,
  OrderDetailID INT NOT NULL,
  SalePrice DECIMAL(12,2) NOT NULL,
  PRIMARY KEY (TransactionID, ComputerID, OrderDetailID)
);

CREATE TABLE PayType (
  TypeID INT NOT NULL PRIMARY KEY,
  PayType VARCHAR(100) NOT NULL
);

-- PayTypeID 2 is a credit card; CreditCardType and BankName then hold the ids below.
CREATE TABLE PayDetail (
  PayDetailID INT NOT NULL PRIMARY KEY,
  TransactionID INT NOT NULL,
  ComputerID INT NOT NULL,
  PayTypeID INT NOT NULL,
  Amount DECIMAL(12,2) NOT NULL,
  CreditCardNo VARCHAR(30) NULL,
  ExpireMonth INT NULL,
  ExpireYear INT NULL,
  CreditCardType INT NULL,
  BankName INT NULL
);

CREATE TABLE BankName (
  BankNameID INT NOT NULL PRIMARY KEY,
  BankName VARCHAR(100) NOT NULL
);

CREATE TABLE CreditCardType (
  CCTypeID INT NOT NULL PRIMARY KEY,
  CreditCardType VARCHAR(50) NOT NULL
);

CREATE TABLE VendorGroup (
  VendorGroupID INT NOT NULL PRIMARY KEY,
  VendorGroupName VARCHAR(100) NOT NULL,
  Deleted TINYINT NOT NULL DEFAULT 0
);

CREATE TABLE Vendors (
  VendorID INT NOT NULL PRIMARY KEY,
  VendorGroupID INT NOT NULL,
  VendorName VARCHAR(200) NOT NULL
);

CREATE TABLE ProductLevel (
  ProductLevelID INT NOT NULL PRIMARY KEY,
  ProductLevelName VARCHAR(100) NOT NULL,
  IsInv TINYINT NOT NULL DEFAULT 0
);

-- DocumentTypeID 1 is a purchase order, 2 the goods received against it (DocumentIDRef).
CREATE TABLE DocumentType (
  DocumentTypeID INT NOT NULL,
  LangID INT NOT NULL,
  DocumentTypeHeader VARCHAR(10) NOT NULL,
  PRIMARY KEY (DocumentTypeID, LangID)
);

CREATE TABLE Document (
  DocumentID INT NOT NULL PRIMARY KEY,
  DocumentTypeID INT NOT NULL,
  DocumentMonth INT NOT NULL,
  DocumentYear INT NOT NULL,
  DocumentNumber INT NOT NULL,
  DocumentDate DATE NOT NULL,
  DocumentIDRef INT NOT NULL DEFAULT 0,
  VendorID INT NOT NULL,
  ProductLevelID INT NOT NULL
);

CREATE TABLE DocDetail (
  DocDetailID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  DocumentID INT NOT NULL,
  ProductAmount DECIMAL(12,2) NOT NULL,
  ProductPricePerUnit DECIMAL(12,2) NOT NULL,
  ProductDiscount DECIMAL(12,2) NOT NULL DEFAULT 0
);

-- One row of shop settings. YearSetting 1 shows document years in the Buddhist era (+543).
CREATE TABLE Property (
  YearSetting INT NOT NULL
);
