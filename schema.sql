-- The page's database, its user and the tables that the page's classes read. Run as MariaDB's root: mysql < schema.sql
CREATE DATABASE IF NOT EXISTS inventory CHARACTER SET utf8mb4;
CREATE USER IF NOT EXISTS 'inventory'@'localhost' IDENTIFIED BY 'inventory';
CREATE USER IF NOT EXISTS 'inventory'@'127.0.0.1' IDENTIFIED BY 'inventory';
GRANT ALL ON inventory.* TO 'inventory'@'localhost';
GRANT ALL ON inventory.* TO 'inventory'@'127.0.0.1';
USE inventory;

-- The number formats of each language (LangID 1 English, 2 Thai).
CREATE TABLE IF NOT EXISTS formatparam (LangID INT PRIMARY KEY, MaterialQtyFormat VARCHAR(50) NOT NULL);
INSERT IGNORE INTO formatparam VALUES (1, '#,##0.000'), (2, '#,##0.000');

-- The documents that a staff member holds open.
CREATE TABLE IF NOT EXISTS currentaccessdocument (StaffID INT NOT NULL, DocumentTypeID INT NOT NULL, DocumentID INT NOT NULL, ShopID INT NOT NULL);

CREATE TABLE IF NOT EXISTS shop_data (ShopID INT PRIMARY KEY, ShopName VARCHAR(100) NOT NULL);
-- The inventories that each staff role may use.
CREATE TABLE IF NOT EXISTS staffroleinventory (StaffRoleID INT NOT NULL, ShopID INT NOT NULL, PRIMARY KEY (StaffRoleID, ShopID));

CREATE TABLE IF NOT EXISTS material (MaterialID INT PRIMARY KEY, MaterialCode VARCHAR(50) NOT NULL, MaterialName VARCHAR(200) NOT NULL,
  UnitLargeName VARCHAR(50) NOT NULL);
-- The standard recipe of a prefinished material: the amount of each raw material that one unit of it takes.
CREATE TABLE IF NOT EXISTS prefinishstandardmaterial (PrefinishMaterialID INT NOT NULL, MaterialID INT NOT NULL, Amount DECIMAL(18,4) NOT NULL,
  PRIMARY KEY (PrefinishMaterialID, MaterialID));

-- A prefinish document, and the quantity of each prefinished material that it makes.
CREATE TABLE IF NOT EXISTS prefinishdocument (DocumentID INT NOT NULL, ShopID INT NOT NULL, PRIMARY KEY (DocumentID, ShopID));
CREATE TABLE IF NOT EXISTS prefinishdocdetail (DocumentID INT NOT NULL, ShopID INT NOT NULL, MaterialID INT NOT NULL, Amount DECIMAL(18,4) NOT NULL);
