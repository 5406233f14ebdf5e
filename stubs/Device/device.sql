-- The handheld's database (stand-in for its SQL CE file): the tables that Upload Records
-- fills and Download Records reads. Make a device with:
--   mkdir -p "device/My Documents" && sqlite3 "device/My Documents/AMS.sdf" < stubs/Device/device.sql
CREATE TABLE Item (ItemID INTEGER PRIMARY KEY, ItemNo nvarchar(20), ItemDescriptionCode int, ItemSize nvarchar(20), ItemLength nvarchar(20), ItemNoOfLegs nvarchar(2), ItemWWL nvarchar(5), ItemLocationCode int NOT NULL, ItemCertificateNo nvarchar(20), ItemLastTaggedCode int NOT NULL, ItemisRepaired bit, ItemisOutOfService bit, ItemInitials nvarchar(20), ItemBarcode nvarchar(20), ItemSerialNo nvarchar(20), ItemLastScanned nvarchar(20));
CREATE TABLE Location (LocationID INTEGER PRIMARY KEY, LocationCode int NOT NULL, LocationDescription nvarchar(50) NOT NULL);
CREATE TABLE Description (DescriptionID INTEGER PRIMARY KEY, DescriptionCode int NOT NULL, DescriptionDescription nvarchar(50) NOT NULL);
CREATE TABLE ScannedItems (ScannedItemsID INTEGER PRIMARY KEY, ScannedItemsItemID int NOT NULL REFERENCES Item (ItemID));
