-- Tables and columns that the purchase report reads.
CREATE TABLE document (DocumentID INT, ShopID INT, DocumentTypeID INT, DocumentNumber VARCHAR(50), DocumentRefNumber VARCHAR(50), InvoiceRef VARCHAR(50),
  DocumentDate DATETIME, DocumentStatus INT, DocumentNote VARCHAR(255), VendorID INT, VendorGroupID INT, TermOfPayment INT, CreditDay INT,
  DocumentInventoryID INT, DocumentToInventoryID INT, DocumentFromInventoryID INT, DueDate DATETIME,
  InsertStaffID INT, InsertDate DATETIME, UpdateStaffID INT, UpdateDate DATETIME, ApproveDocStaffID INT, ApproveDate DATETIME, CancelStaffID INT, CancelDate DATETIME,
  PRIMARY KEY (DocumentID, ShopID)) DEFAULT CHARSET=utf8mb4;
CREATE TABLE documenttype (DocumentTypeID INT PRIMARY KEY, DocumentTypeName VARCHAR(100)) DEFAULT CHARSET=utf8mb4;
CREATE TABLE documentdetail (DocumentID INT, ShopID INT, DocDetailID INT, MaterialID INT, SupplierMaterialCode VARCHAR(50),
  Amount DECIMAL(18,4), PricePerUnit DECIMAL(18,4), MaterialDiscount DECIMAL(18,4), MaterialVAT DECIMAL(18,4), MaterialVATType INT,
  PRIMARY KEY (DocumentID, ShopID, DocDetailID)) DEFAULT CHARSET=utf8mb4;
CREATE TABLE material (MaterialID INT PRIMARY KEY, MaterialCode VARCHAR(50), MaterialName VARCHAR(255), UnitName VARCHAR(50)) DEFAULT CHARSET=utf8mb4;
CREATE TABLE vendorgroup (VendorGroupID INT PRIMARY KEY, ShopID INT) DEFAULT CHARSET=utf8mb4;
CREATE TABLE vendor (VendorID INT, VendorGroupID INT, VendorCode VARCHAR(50), VendorName VARCHAR(255), VendorAddress1 VARCHAR(255), VendorAddress2 VARCHAR(255),
  VendorCity VARCHAR(100), VendorProvinceID INT, VendorZipCode VARCHAR(20), VendorTelephone VARCHAR(50), VendorFax VARCHAR(50),
  PRIMARY KEY (VendorID, VendorGroupID)) DEFAULT CHARSET=utf8mb4;
CREATE TABLE province (ProvinceID INT, LangID INT, ProvinceName VARCHAR(100), PRIMARY KEY (ProvinceID, LangID)) DEFAULT CHARSET=utf8mb4;
CREATE TABLE productlevel (ProductLevelID INT PRIMARY KEY, ProductLevelName VARCHAR(255)) DEFAULT CHARSET=utf8mb4;
CREATE TABLE staffroleinventory (StaffRoleID INT, ProductLevelID INT, PRIMARY KEY (StaffRoleID, ProductLevelID)) DEFAULT CHARSET=utf8mb4;
CREATE TABLE staff (StaffID INT PRIMARY KEY, StaffFirstName VARCHAR(100), StaffLastName VARCHAR(100)) DEFAULT CHARSET=utf8mb4;
CREATE TABLE company (ShopID INT PRIMARY KEY, CompanyName VARCHAR(255), CompanyAddress1 VARCHAR(255), CompanyAddress2 VARCHAR(255), CompanyCity VARCHAR(100),
  CompanyProvinceID INT, CompanyZipCode VARCHAR(20), CompanyTelephone VARCHAR(50), CompanyFax VARCHAR(50), CompanyTaxID VARCHAR(50)) DEFAULT CHARSET=utf8mb4;
CREATE TABLE programpropertyvalue (ProgramTypeID INT, PropertyTypeID INT, PropertyID INT, ShopID INT, PropertyValue INT,
  PRIMARY KEY (ProgramTypeID, PropertyTypeID, PropertyID, ShopID)) DEFAULT CHARSET=utf8mb4;
