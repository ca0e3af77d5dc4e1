-- Example company database for 001's tree, gallery and balance (SQLite; see README).
-- {dir} stands for this folder's absolute path: replace it before loading, e.g.
--   sed "s#{dir}#$PWD#g" company.sql | sqlite3 /tmp/company.db
-- Only the tables and columns that 001's queries (DBResource/HANA.resx) read.

-- The client's own tables.
CREATE TABLE OADP ("AttachPath" TEXT);
CREATE TABLE OCRD ("CardCode" TEXT, "CardName" TEXT, "CardType" TEXT);
CREATE TABLE OUSR ("USER_CODE" TEXT, "U_NAME" TEXT);
CREATE TABLE OITM ("ItemCode" TEXT, "ItemName" TEXT, "U_VALRABEX_MOD" TEXT, "U_VALRABEX_SIZE" TEXT,
    "U_VALRABEX_VAR" TEXT, "U_VALRABEX_COL" TEXT, "U_VALRABEX_SIZEVO" INTEGER);
CREATE TABLE OWOR ("DocEntry" INTEGER, "ItemCode" TEXT, "PlannedQty" INTEGER, "CmpltQty" INTEGER,
    "RjctQty" INTEGER, "U_VALRABEX_CUTTIC" TEXT);

-- Styles, their pictures and the values of their properties.
CREATE TABLE "@VALRABEX_MODEL" ("Code" TEXT, "Name" TEXT, "U_ModCode" TEXT, "U_ModDesc" TEXT, "U_Season" TEXT,
    "U_Year" TEXT, "U_CollCode" TEXT, "U_AmbCode" TEXT, "U_Brand" TEXT, "U_Division" TEXT, "U_Customer" TEXT,
    "U_Vendor" TEXT, "U_Designer" TEXT, "U_Drop" TEXT, "U_Owner" TEXT, "U_ProdLine" TEXT, "U_ModGrp" TEXT,
    "U_Status" TEXT, "U_RawType" TEXT, "U_Pic" TEXT, "U_Price" NUMERIC, "U_Currency" TEXT, "U_SalesPrice" NUMERIC,
    "U_SalesCurr" TEXT);
CREATE TABLE "@VALRABEX_MODELIMG" ("Code" TEXT, "LineId" INTEGER, "U_File" TEXT);
CREATE TABLE "@VALRABEX_SEASON" ("Code" TEXT, "Name" TEXT);
CREATE TABLE "@VALRABEX_YEAR" ("Code" TEXT, "Name" TEXT);
CREATE TABLE "@VALRABEX_COLLECTION" ("Code" TEXT, "Name" TEXT);
CREATE TABLE "@VALRABEX_SUBCOLL" ("Code" TEXT, "Name" TEXT);
CREATE TABLE "@VALRABEX_BRAND" ("Code" TEXT, "Name" TEXT);
CREATE TABLE "@VALRABEX_DIVISION" ("Code" TEXT, "Name" TEXT);
CREATE TABLE "@VALRABEX_DESIGNER" ("Code" TEXT, "Name" TEXT);
CREATE TABLE "@VALRABEX_DROP" ("Code" TEXT, "Name" TEXT);
CREATE TABLE "@VALRABEX_PRODLINE" ("Code" TEXT, "Name" TEXT);
CREATE TABLE "@VALRABEX_MODGROUP" ("Code" TEXT, "Name" TEXT);
CREATE TABLE "@VALRABEX_STYLE_STATUS" ("Code" TEXT, "Name" TEXT);
CREATE TABLE "@VALRABEX_RAWTYPE" ("Code" TEXT, "Name" TEXT);

-- Each user's tree levels (U_Order > 0, in that order) and the properties the style cards show.
CREATE TABLE "@VALRABEX_TREEPROP" ("Code" TEXT, "Name" TEXT, "U_User" TEXT, "U_PropCode" INTEGER,
    "U_Order" INTEGER, "U_Visible" TEXT);

-- A cutting ticket's operations and the quantities of each operation per item.
CREATE TABLE "@VALRABEX_CUTTIC1" ("DocEntry" INTEGER, "LineId" INTEGER, "U_ItemCode" TEXT, "U_ItemName" TEXT);
CREATE TABLE "@VALRABEX_CUTTIC2" ("DocEntry" INTEGER, "LineId" INTEGER, "U_OperCode" TEXT, "U_ItemCode" TEXT,
    "U_PlanQty" INTEGER, "U_RecQty" INTEGER, "U_BadQty" INTEGER);

INSERT INTO OADP VALUES ('{dir}/attachments');
INSERT INTO OCRD VALUES ('C001', 'Harbor Stores', 'C'), ('V001', 'Mill Textiles', 'S');
INSERT INTO OUSR VALUES ('manager', 'Main Manager'), ('anna', 'Anna Designer');
INSERT INTO "@VALRABEX_SEASON" VALUES ('SS25', 'Spring 2025'), ('FW25', 'Fall 2025');
INSERT INTO "@VALRABEX_BRAND" VALUES ('NORD', 'Nordwind'), ('SOL', 'Sol');
INSERT INTO "@VALRABEX_COLLECTION" VALUES ('BASIC', 'Basics'), ('CITY', 'City');
INSERT INTO "@VALRABEX_RAWTYPE" VALUES ('FAB', 'Fabric');

INSERT INTO "@VALRABEX_MODEL" ("Code", "U_ModCode", "U_ModDesc", "U_Season", "U_CollCode", "U_Brand", "U_Customer",
    "U_Owner", "U_RawType", "U_Pic", "U_Price", "U_Currency", "U_SalesPrice", "U_SalesCurr") VALUES
    ('1', 'M001', 'Rain jacket', 'SS25', 'CITY', 'NORD', 'C001', 'manager', NULL, '{dir}/pictures/red.png', 40, 'EUR', 89, 'EUR'),
    ('2', 'M002', 'Linen shirt', 'SS25', 'BASIC', 'SOL', 'C001', 'anna', NULL, '{dir}/pictures/blue.png', 15, 'EUR', 39, 'EUR'),
    ('3', 'M003', 'Wool coat', 'FW25', 'CITY', 'NORD', NULL, 'manager', NULL, '{dir}/pictures/green.png', 80, 'EUR', 199, 'EUR'),
    ('4', 'M004', 'Sample tee', NULL, NULL, NULL, NULL, 'anna', NULL, NULL, 5, 'EUR', 12, 'EUR'),
    ('5', 'R001', 'Cotton twill', 'SS25', NULL, NULL, NULL, 'manager', 'FAB', NULL, 3, 'EUR', 0, 'EUR');
INSERT INTO "@VALRABEX_MODELIMG" VALUES ('1', 1, 'front.png'), ('1', 2, 'back.png'), ('2', 1, 'front.png'), ('3', 1, 'front.png');

INSERT INTO "@VALRABEX_TREEPROP" VALUES
    ('1', '1', 'manager', 1, 1, 'Y'), ('2', '2', 'manager', 6, 2, 'Y'), ('3', '3', 'manager', 5, 0, 'Y'),
    ('4', '4', 'manager', 10, 0, 'Y'), ('5', '5', 'manager', 15, 3, 'N');

INSERT INTO OITM VALUES
    ('M001-S-RED', 'Rain jacket S red', 'M001', 'S', 'RED', 'RED', 1),
    ('M001-M-RED', 'Rain jacket M red', 'M001', 'M', 'RED', 'RED', 2),
    ('M001-L-RED', 'Rain jacket L red', 'M001', 'L', 'RED', 'RED', 3),
    ('M002-M-BLU', 'Linen shirt M blue', 'M002', 'M', 'BLU', 'BLU', 1),
    ('M002-M-WHT', 'Linen shirt M white', 'M002', 'M', 'WHT', 'WHT', 1);
INSERT INTO OWOR VALUES
    (1, 'M001-S-RED', 10, 10, 0, '1'), (2, 'M001-M-RED', 20, 15, 1, '1'), (3, 'M001-L-RED', 10, 0, 0, '1'),
    (4, 'M002-M-BLU', 12, 12, 0, '1'), (5, 'M002-M-WHT', 12, 6, 0, '1');
INSERT INTO "@VALRABEX_CUTTIC1" VALUES (1, 1, 'CUT', 'Cutting'), (1, 2, 'SEW', 'Sewing');
INSERT INTO "@VALRABEX_CUTTIC2" VALUES
    (1, 1, 'CUT', 'M001-S-RED', 10, 10, 0), (1, 2, 'CUT', 'M001-M-RED', 20, 19, 1), (1, 3, 'CUT', 'M001-L-RED', 10, 10, 0),
    (1, 4, 'SEW', 'M001-S-RED', 10, 10, 0), (1, 5, 'SEW', 'M001-M-RED', 20, 15, 1), (1, 6, 'SEW', 'M001-L-RED', 10, 0, 0),
    (1, 7, 'CUT', 'M002-M-BLU', 12, 12, 0), (1, 8, 'CUT', 'M002-M-WHT', 12, 12, 0),
    (1, 9, 'SEW', 'M002-M-BLU', 12, 12, 0), (1, 10, 'SEW', 'M002-M-WHT', 12, 6, 0);
