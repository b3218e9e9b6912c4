-- The database of the purchase request page (MariaDB): its tables, then the starting data.
-- Sign-in of the starting data: staff code manager, password manager (may approve and cancel), staff code clerk, password clerk (may not).

CREATE TABLE productlevel (productlevelid INT PRIMARY KEY, productlevelname VARCHAR(100) NOT NULL, ipaddress VARCHAR(50) NOT NULL, databasename VARCHAR(50) NOT NULL);
CREATE TABLE account (accountid INT PRIMARY KEY, accountname VARCHAR(100) NOT NULL);
CREATE TABLE staffs (staffid INT PRIMARY KEY, staffroleid INT NOT NULL, staffcode VARCHAR(50) NOT NULL UNIQUE, staffpassword VARCHAR(64) NOT NULL,
  stafffirstname VARCHAR(100) NOT NULL, stafflastname VARCHAR(100) NOT NULL, inventoryid INT NOT NULL);
-- permissionitemid: 18 purchase documents, 19 approve, 20 cancel
CREATE TABLE staffpermission (staffroleid INT NOT NULL, permissionitemid INT NOT NULL, PRIMARY KEY (staffroleid, permissionitemid));
CREATE TABLE currentstaffaccessdocument (staffid INT NOT NULL, documentid INT NOT NULL, shopid INT NOT NULL);
CREATE TABLE vendorgroup (vendorgroupid INT PRIMARY KEY, vendorgroupname VARCHAR(100) NOT NULL, shopid INT NOT NULL);
-- termofpayment: 0 cash, 1 credit
CREATE TABLE vendors (vendorid INT PRIMARY KEY, vendorgroupid INT NOT NULL, vendorname VARCHAR(100) NOT NULL, termofpayment INT NOT NULL, creditday INT NOT NULL);
-- materialtaxtype and vattype: 0 N, 1 E, 2 V
CREATE TABLE materials (materialid INT PRIMARY KEY, materialcode VARCHAR(50) NOT NULL UNIQUE, materialname VARCHAR(100) NOT NULL, materialtaxtype INT NOT NULL, addamount DECIMAL(18,4) NOT NULL);
CREATE TABLE materialunit (unitid INT PRIMARY KEY, materialid INT NOT NULL, unitname VARCHAR(50) NOT NULL, defaultprice DECIMAL(18,4) NOT NULL, isdefault TINYINT NOT NULL);
CREATE TABLE mappingsuppliermaterialcode (materialcode VARCHAR(50) NOT NULL, suppliermaterialcode VARCHAR(50) NOT NULL);
CREATE TABLE setting (name VARCHAR(50) PRIMARY KEY, value DECIMAL(18,4) NOT NULL);
CREATE TABLE documenttype (documenttypeid INT PRIMARY KEY, documenttypename VARCHAR(100) NOT NULL, newdocumentonlyfromtemplate INT NOT NULL, caneditdocdetailonlyamount INT NOT NULL);
CREATE TABLE documenttemplate (templateid INT NOT NULL, shopid INT NOT NULL, documenttypeid INT NOT NULL, lockaddnewdocdetail INT NOT NULL, PRIMARY KEY (templateid, shopid));
CREATE TABLE documenttemplatedetail (templateid INT NOT NULL, shopid INT NOT NULL, materialid INT NOT NULL, unitid INT NOT NULL, amount DECIMAL(18,4) NOT NULL);
-- documentstatus: 0 working, 1 created, 2 approved, 99 cancelled
CREATE TABLE document (documentid INT AUTO_INCREMENT PRIMARY KEY, shopid INT NOT NULL, documenttypeid INT NOT NULL, documentnumber INT NOT NULL,
  documentdate DATE NOT NULL, documentstatus INT NOT NULL, insertstaffid INT NOT NULL, updatestaffid INT NOT NULL DEFAULT 0,
  approvestaffid INT NOT NULL DEFAULT 0, cancelstaffid INT NOT NULL DEFAULT 0, termofpayment INT NOT NULL DEFAULT 0, creditday INT NOT NULL DEFAULT 0,
  duedate DATETIME NULL, vendorid INT NOT NULL DEFAULT 0, vendorgroupid INT NOT NULL DEFAULT 0, vendorgroupshopid INT NOT NULL DEFAULT 0,
  invoiceref VARCHAR(100) NOT NULL DEFAULT '', documentnote VARCHAR(255) NOT NULL DEFAULT '', lockaddnewdocdetail INT NOT NULL DEFAULT 0,
  UNIQUE (documenttypeid, shopid, documentnumber));
CREATE TABLE docdetail (docdetailid INT AUTO_INCREMENT PRIMARY KEY, documentid INT NOT NULL, materialid INT NOT NULL, unitid INT NOT NULL,
  amount DECIMAL(18,4) NOT NULL, priceperunit DECIMAL(18,4) NOT NULL, discountamount DECIMAL(18,4) NOT NULL, discountpercent DECIMAL(18,4) NOT NULL, vattype INT NOT NULL);

INSERT INTO productlevel VALUES (1, 'Head Office', '127.0.0.1', 'purchaserequest'), (2, 'Branch 1', '127.0.0.1', 'purchaserequest');
INSERT INTO account VALUES (1, 'Head Office Co., Ltd.'), (2, 'Branch 1 Co., Ltd.');
INSERT INTO staffs VALUES (1, 1, 'manager', UPPER(SHA1('manager')), 'Somchai', 'Jaidee', 1), (2, 2, 'clerk', UPPER(SHA1('clerk')), 'Suda', 'Rakdee', 2);
INSERT INTO staffpermission VALUES (1, 18), (1, 19), (1, 20), (2, 18);
INSERT INTO vendorgroup VALUES (1, 'Local suppliers', 1), (2, 'Import suppliers', 1);
INSERT INTO vendors VALUES (1, 1, 'Fresh Market Co.', 1, 30), (2, 1, 'City Foods', 0, 0), (3, 2, 'Global Imports', 1, 45);
INSERT INTO materials VALUES (1, 'M001', 'Rice 5 kg', 0, 1), (2, 'M002', 'Cooking oil', 2, 2), (3, 'M003', 'Sugar', 1, 1);
INSERT INTO materialunit VALUES (1, 1, 'Bag', 150, 1), (2, 1, 'Sack of 10 bags', 1400, 0), (3, 2, 'Bottle', 55, 1), (4, 2, 'Case of 12', 600, 0),
  (5, 3, 'Kilogram', 30, 1), (6, 3, 'Sack of 50 kg', 1300, 0);
INSERT INTO mappingsuppliermaterialcode VALUES ('M001', 'SUP-R5'), ('M002', 'SUP-OIL1');
INSERT INTO setting VALUES ('QtyDecimal', 2), ('CurrencyDecimal', 2), ('VATPercent', 7), ('CanEditMultipleDocDetail', 1),
  ('AuthorizeWindowWhenApproveDocument', 0), ('SourceTypeForPrintCompanyAddress', 0);
INSERT INTO documenttype VALUES (63, 'Purchase Request', 0, 0);
INSERT INTO documenttemplate VALUES (1, 1, 63, 1);
INSERT INTO documenttemplatedetail VALUES (1, 1, 1, 1, 10), (1, 1, 3, 5, 20);
